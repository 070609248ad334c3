' Handles the main form's actions for connecting to and closing the company file, for starting and
' stopping folder monitoring of import files, and for a few maintenance and test routines. Folder
' monitoring runs in one of two modes, chosen by the seconds text box. A positive value arms
' Timer1 with a millisecond count in TimerRunningLng, while "0" turns on the FileSystemWatcher FSW
' over the IIF folder instead. Connection state such as QBOpened, the company name and the OAuth
' realm profile lives in qbCommon, and the open and close paths are wrapped in SetCtls(False) and
' SetCtls(True). MainComplete is lowered around controls changed by code, and change handlers such
' as the country combo's act only while it is set.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.IO
Imports Microsoft.VisualBasic.Compatibility
Imports Intuit.Ipp.Data
Imports BRIRORO
Imports MiscSupport.Util

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
#End Region

    ''' <summary>
    ''' Test routine that builds an invoice header for a fixed customer and reference number, adds
    ''' one taxed line, sets transaction-level tax values and submits the request. Each step runs
    ''' only if the one before returned True, so the result is that of the last step reached.
    ''' pOutReason carries the failure text of whichever step failed.
    ''' </summary>
    Private Function TestCreateInvoiceWithTaxUSWorks(Optional ByVal pCFAR() As String = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        Dim L As Integer
        Dim LL As Integer
        Dim iLast As Integer
        Dim bRet As Boolean
        Dim LastRef As String
        Dim LastItem As String
        Dim LastQty As String
        Dim Qty As String
        Dim TaxRate As String
        Dim SItem As String
        Dim aLineSub As Intuit.Ipp.Data.Line
        Dim LastAmount As String
        Dim AcctClass As String
        Dim TestOnlyCreate As Boolean
        Dim CheckNRDup As Boolean
        Dim y As String
        Dim TaxGrp As Intuit.Ipp.Data.TaxLineDetail
        Dim ItemTaxCode As Intuit.Ipp.Data.TaxCode
        TaxGrp = New Intuit.Ipp.Data.TaxLineDetail
        ItemTaxCode = New Intuit.Ipp.Data.TaxCode
        aLineSub = New Intuit.Ipp.Data.Line

        TheName = "Doe, Jane"
        Item = "0"

        qbCommon.DoingTrns = "INVOICE"
        TheRefNo = "99999"
        ' Clears the shared IPPLineAR before the header is built and again after the test, so the
        ' test neither picks up line objects left by earlier work nor leaves its own behind.
        qbCommon.IPPLineAR = Nothing
        LastAmount = "100"
        Qty = "1"
        bRet = qbCommon.aQBCom.InvoiceAddSub(TheName, "09/30/2014", "", "", "", "", "", "", "", "", "", "", "", "", "", TheRefNo, False, False, False, "", "", Nothing, Nothing,
                          InvoiceAdd, True, "", "", "", "", "Tax", "Tax", "", 0, True, "", False, Nothing, False, Nothing, True, "", "", "", "", "", Date.MinValue, "", True, True, True, pOutReason)
        If bRet Then
            y = "Tax"
            ' The tax code name passed to the line call depends on whether automated sales tax is
            ' supported.
            If QBAPIV3Cl.AutomatedSalesTaxSupported = True Then y = "Sales Tax Code"

            bRet = qbCommon.aQBCom.InvoiceLineAddSub(TheName, IPPLineAR, TheDate, "", "", "", Item, True, Qty, LastAmount, TaxRate, Desc, "", True, "", "", "", "", "", "", "", AcctClass,
                                                     False, "", Memo, "", False, TheRefNo, Nothing, SItem, y, "", "", False, AcctClass, "", "", False, False, Nothing, "", "", pOutReason)
            If bRet = True Then
                LL = LL
                ' These values are set on the shared InvoiceAdd object after the line is added, so
                ' the request carries tax code ref 3 named "Tax6" with a total of 6.
                ' TotalTaxSpecified must be True, or the serializer leaves TotalTax out of the
                ' request.
                qbCommon.InvoiceAdd.TxnTaxDetail.TxnTaxCodeRef.Value = 3
                qbCommon.InvoiceAdd.TxnTaxDetail.TxnTaxCodeRef.name = "Tax6"
                qbCommon.InvoiceAdd.TxnTaxDetail.TotalTax = CDec("6")
                qbCommon.InvoiceAdd.TxnTaxDetail.TotalTaxSpecified = True

                ' Submits the invoice built up in qbCommon, with qbCommon.TxnId passed through to
                ' the request.
                bRet = qbCommon.qbDoRequest("Test Sub", True, True, False, qbCommon.OrLineCollection, False, False, False, "", qbCommon.TxnId, "", False, "", Nothing, Nothing, Nothing, Nothing, pOutReason)
                LL = LL
            Else
                LL = LL
            End If
        End If
        qbCommon.IPPLineAR = Nothing

        Return bRet
    End Function

    ''' <summary>
    ''' Bulk cleanup of records dated before deleteBeforeDt, in a fixed order: credit memos, vendor
    ''' credits, bills and checks first, then the deposit and purchase order queries, then invoices,
    ''' sales receipts and payments. Accounts are attempted only when the payment delete returns
    ''' False, and customers only when the account delete also returns False. The "Done" message
    ''' appears only on that path. The button stays disabled until the run ends, so a second click
    ''' cannot start an overlapping run.
    ''' </summary>
    Private Sub cmdDeletes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDeletes.Click
        Dim LL As Integer
        Dim TableListFromDBCollection As Collection
        Dim Jval, Cval, TrType As String
        Dim deleteBeforeDt As Date

        Jval = ""
        Cval = ""
        TrType = ""
        cmdDeletes.Enabled = False
        Stop

        ' One cutoff is shared by every step except the account delete, which passes its own later
        ' date literal.
        deleteBeforeDt = #12/31/2023#
        ' B is set to False just before the test, so the delete block always runs.
        B = False
        If Not B Then
            If Not DeleteSub("CreditMemo", qbCommon.CreditMemoCollection, "", "", Date.MinValue, deleteBeforeDt, "", TrType) Then LL = LL Else LL = LL
            If Not DeleteSub("VendorCredit", Nothing, "", "", Date.MinValue, deleteBeforeDt, "", TrType) Then LL = LL Else LL = LL
            If Not DeleteSub("Bill", qbCommon.BillCollection, "", "", Date.MinValue, deleteBeforeDt, "", TrType) Then LL = LL Else LL = LL
            If Not DeleteSub("Check", Nothing, "", "", Date.MinValue, deleteBeforeDt, "", TrType) Then LL = LL Else LL = LL

            If Not qbCommon.aQBCom.DepositQuerySub("", "", "", "", True, "", "", True, "", deleteBeforeDt, "", "", "", "", "", Nothing, True, 500, Nothing, "", False, False, qbCommon.DepositCollection, False, Nothing, Nothing, "", "", Nothing, "", "", "", "", Nothing, TrType) Then LL = LL Else LL = LL
            If Not qbCommon.aQBCom.PurchaseOrderQuerySub("", "", "", "", deleteBeforeDt, "", "", "", "", "", "", True, True, "", "", "", "0", qbCommon.DepositCollection, True, True, Nothing, True, "", "", Nothing, Nothing, "", "", False, 500, Nothing, TrType) Then LL = LL Else LL = LL
            If Not DeleteSub("Invoice", qbCommon.InvoiceCollection, "", "LORVETOR*", Date.MinValue, deleteBeforeDt, "", TrType) Then LL = LL Else LL = LL
            If Not DeleteSub("SalesReceipt", qbCommon.InvoiceCollection, "", "LORVETOR*", Date.MinValue, deleteBeforeDt, "", TrType) Then LL = LL Else LL = LL
            If Not DeleteSub("ReceivePayment", qbCommon.InvoiceCollection, "", "LORVETOR*", Date.MinValue, deleteBeforeDt, "", TrType) Then
                LL = LL
                If Not DeleteSub("ACCOUNT", TableListFromDBCollection, "", "LORVETOR*", Date.MinValue, #6/30/2024#, "", TrType) Then
                    LL = LL
                    If Not DeleteSub("Customer", qbCommon.ClassCollection, "", "LorveTor*", Date.MinValue, deleteBeforeDt, "", TrType) Then LL = LL Else LL = LL
                    lblMsg.Text = "Done " & lblMsg.Text
                Else
                    LL = LL
                End If
            Else
                LL = LL
            End If
        End If
        cmdDeletes.Enabled = True

    End Sub

    ''' <summary>
    ''' Splits the current company file path at backslashes. The last element goes to the file name
    ''' box, and the rest is joined back as the folder. Example: "C:\Books\co.qbw" gives the name
    ''' "co.qbw"; blanking that element and joining gives "C:\Books\" with a trailing backslash. A
    ''' path with no backslash leaves both boxes unchanged.
    ''' </summary>
    Private Sub cmdUserQBCurr_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUserQBCurr.Click
        If qbCommon.QBOpened AndAlso qbCommon.QBCompanyName <> "" AndAlso qbCommon.QBCompanyFileNameCurr <> "" Then
            sAR = Split(qbCommon.QBCompanyFileNameCurr, "\")
            sarCnt = UBound(sAR)
            If sarCnt > 0 Then
                txtQBFn.Text = sAR(sarCnt)
                sAR(sarCnt) = ""
                txtQBPth.Text = Join(sAR, "\")
            End If
        Else
            MsgBox("QuickBooks File Name not available")
        End If
    End Sub

    ''' <summary>
    ''' Runs the same CloseEnd shutdown path as the FormClosed handler.
    ''' </summary>
    Private Sub Form_Terminate_Renamed()
        CloseEnd("")


    End Sub

    Private Sub frmMain_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        CloseEnd("")
    End Sub

    ''' <summary>
    ''' Opens Explorer on the IIF folder. A command is built only when the label names a folder that
    ''' exists, and errors from Shell are ignored under On Error Resume Next.
    ''' </summary>
    Private Sub labIIFFolder_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles labIIFFolder.DoubleClick
        Dim sCmd As String
        On Error Resume Next

        If labIIFFolder.Text <> "" Then
            If My.Computer.FileSystem.DirectoryExists(labIIFFolder.Text) Then
                sCmd = WinDir & "\Explorer.exe /e, """ & labIIFFolder.Text & """"
            End If
        End If
        retB = Shell(sCmd, AppWinStyle.NormalFocus, False)
    End Sub

    ''' <summary>
    ''' Opens Explorer on ProdPath without checking that the folder exists; errors are ignored.
    ''' </summary>
    Private Sub lblWorkingFolder_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblWorkingFolder.DoubleClick
        Dim sCmd As String
        On Error Resume Next
        sCmd = WinDir & "\Explorer.exe /e, """ & ProdPath & """"
        retB = Shell(sCmd, AppWinStyle.NormalFocus, False)

    End Sub

    Public Sub mnuAddQBCompany_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAddQBCompany.Click
        qbCommon.QBOEAddCompany(Nothing)
    End Sub

    Public Sub mnuCacheControl_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCacheControl.Click
    End Sub

    Public Sub mnuCheckForUpdate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCheckForUpdate.Click
        frmProductUpdate.mnuCheckForUpdate_Click()
    End Sub

    Public Sub mnuInternalSettings_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuInternalSettings.Click
        frmInternal.Logical_Form_Load()
        frmInternal.Show()
    End Sub

    Public Sub mnuFolderMonitorStart_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFolderMonitorStart.Click
        DoStartFolderMonitoring("")
    End Sub

    ''' <summary>
    ''' If Timer1 is already running, only reports the current interval. Otherwise it offers to set
    ''' the active checkbox, then picks timer mode or watcher mode from the seconds box. Answering
    ''' No to activation exits with the default False. Every path that reaches TryExit returns True,
    ''' including the already-running and the not-set cases.
    ''' </summary>
    Private Function DoStartFolderMonitoring(Optional ByRef pOutReason As String = "") As Boolean
        Dim bContinue As Boolean
        bContinue = True
        If Timer1.Enabled Then
            lblMsg.Text = "Folder Monitoring already set to " & txtFolderMonitoringSecs.Text & " secs "
        Else
            ' The checkbox is set while MainComplete is False, so handlers that check the flag
            ' ignore this change made by code.
            If chkFolderMonitoringActive.Checked = False Then
                retB = MsgBox("Folder Monitoring not set to active, Activate Now?", MsgBoxStyle.YesNo)
                If retB <> MsgBoxResult.Yes Then
                    Exit Function
                Else
                    MainComplete = False
                    chkFolderMonitoringActive.Checked = True
                    MainComplete = True
                End If
            End If
            If txtFolderMonitoringSecs.Text <> "" AndAlso txtFolderMonitoringSecs.Text <> "0" Then
                ' Interval in milliseconds, for example "30" gives 30000. Val reads text such as
                ' "30x" as 30.
                TimerRunningLng = Val(txtFolderMonitoringSecs.Text) * 1000
                retB = MsgBox("Start a cycle now?", MsgBoxStyle.YesNo)
                If retB = MsgBoxResult.Yes Then
                    ' Answering Yes replaces the computed interval with 1 for the "Start a cycle
                    ' now" choice.
                    TimerRunningLng = 1
                End If
                Timer1.Enabled = True
                lblMsg.Text = "Time cycle set to " & txtFolderMonitoringSecs.Text & " secs "
                fnDebug(lblMsg.Text, 5, False, True, True, False, "")
                mnuFolderMonitorStart.Enabled = False
                mnuFolderMonitorStop.Enabled = Not mnuFolderMonitorStart.Enabled


            ElseIf txtFolderMonitoringSecs.Text = "0" Then
                ' Watcher mode: FSW watches the file list's folder, using the pattern box or
                ' "*.iif" by default. The default is written back to the box so later runs reuse
                ' it. Timer1 stays disabled in this mode.
                FSW.Path = filIIF.Path.Replace("\", IO.Path.DirectorySeparatorChar)
                If (txtPattern.Text <> "") Then
                    FSW.Filter = txtPattern.Text
                Else
                    FSW.Filter = "*.iif"
                    txtPattern.Text = FSW.Filter
                End If
                ' Raises events on changes to last access time, file names and directory names.
                FSW.NotifyFilter = NotifyFilters.LastAccess _
                Or NotifyFilters.FileName _
                Or NotifyFilters.DirectoryName
                FSW.EnableRaisingEvents = True
                lblMsg.Text = "Instanst Monitoring on for folder " & FSW.Path

            Else
                ' Reached only when the seconds box is empty. Shows the settings tab at index 6 so
                ' the interval can be entered.
                lblMsg.Text = "Time cycle is not set "
                MsgBox(lblMsg.Text)
                SSTab1.TabPages(6).Visible = True
                SSTab1.SelectedIndex = 6
                txtFolderMonitoringSecs.Focus()
            End If
        End If
        ' The active checkbox mirrors Timer1. In watcher mode the timer is off, so this leaves the
        ' checkbox unchecked even though FSW is running.
        MainComplete = False
        If Timer1.Enabled Then
            chkFolderMonitoringActive.Checked = True
        Else
            chkFolderMonitoringActive.Checked = False
        End If
        MainComplete = True
TryExit:
        DoStartFolderMonitoring = True
        fnDebug("Do Start Folder Monitoring Exit " & CStr(DoStartFolderMonitoring) & " " & pOutReason, 5, False, True, True, False, "")
    End Function

    Public Sub mnuFolderMonitorStop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFolderMonitorStop.Click
        DoFolderMontitorStop("")
    End Sub

    ''' <summary>
    ''' Turns off the watcher in every case, then the timer if it is running, and swaps the menu
    ''' items back so only Start is enabled. The checkbox is synced to the timer only outside "0"
    ''' mode, so in watcher mode it is left as it was. The function always returns True.
    ''' </summary>
    Private Function DoFolderMontitorStop(Optional ByRef pOutReason As String = "") As Boolean
        FSW.EnableRaisingEvents = False
        If Timer1.Enabled = False Then
            lblMsg.Text = "Folder Monitoring already stopped"
        Else
            Timer1.Enabled = False
            lblMsg.Text = "Folder Monitoring Timer Stopped "
        End If
        mnuFolderMonitorStart.Enabled = True
        mnuFolderMonitorStop.Enabled = Not mnuFolderMonitorStart.Enabled
        If txtFolderMonitoringSecs.Text <> "0" Then
            MainComplete = False
            If Timer1.Enabled Then
                chkFolderMonitoringActive.Checked = True
            Else
                chkFolderMonitoringActive.Checked = False
            End If
            MainComplete = True
        End If
TryExit:
        DoFolderMontitorStop = True
        fnDebug(lblMsg.Text, 5, False, True, True, False, "")

    End Function

    Public Sub mnuCloseQB_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCloseQB.Click
        doCloseQB(Nothing, "")
    End Sub

    ''' <summary>
    ''' Closes the company connection and may also disconnect. pDisconnect set to Nothing asks the
    ''' user; True or False answers the question without a prompt. When there is no realm profile,
    ''' or realmId is Nothing or 0, only the caption and message are reset and QBClose is not
    ''' called. Any exception is added to pOutReason with its inner message and stack trace, then
    ''' logged. SetCtls(True) after the Try runs whether or not an error occurred.
    ''' </summary>
    Private Sub doCloseQB(Optional ByVal pDisconnect As Object = Nothing, Optional ByVal pDoAsChkBoxDiscStr As String = "")
        Dim Resp As Boolean
        Const lce As String = "Do Close QB Entered"

        Dim pOutReason As String = ""

        Try
            fnDebug(lce & " " & QBAPIV3Cl.QBCompanyName, 5, False, True, True, False, "")

            If Not qbCommon.QBOpened Then lblMsg.Text = "QuickBooks Already Closed"

            Text = OrigCaption & " " & pvLevelsAR(thisPV) & " Edition "

            If qbCommon._ippRealmOAuthProfile Is Nothing OrElse qbCommon._ippRealmOAuthProfile.realmId Is Nothing OrElse qbCommon._ippRealmOAuthProfile.realmId = 0 Then
                L = L
            Else
                If pDisconnect Is Nothing Then
                    retB = MsgBox("Disconnect from " & AccntAP & " also?" & vbCrLf & vbCrLf &
                              "Company=" & qbCommon.QBCompanyName & vbCrLf & vbCrLf &
                              "Requires re-start of this app.", MsgBoxStyle.YesNo)
                Else
                    ' Maps the Boolean to vbYes or vbNo, so the prompted path and the direct path
                    ' share the test below.
                    If pDisconnect Then
                        retB = vbYes
                    Else
                        retB = vbNo
                    End If
                End If

                If retB = vbYes Then


                    fnDebug("Do Close QB - Disconnecting from " & QBAPIV3Cl.QBCompanyName, 5, False, True, True, False, "")
                    ' Runs the connect form's logic with these flags to disconnect. The realm
                    ' profile is checked again afterward to report whether the disconnect took
                    ' effect.
                    FormQBConnectDist.Logical_Form_Load(False, False, True, False, "", pOutReason)
                    If qbCommon._ippRealmOAuthProfile Is Nothing OrElse qbCommon._ippRealmOAuthProfile.realmId Is Nothing OrElse qbCommon._ippRealmOAuthProfile.realmId = 0 Then
                        lblMsg.Text = "Disconnected "
                    Else
                        lblMsg.Text = " Still Connected "
                    End If

                    SetCtls(False)

                    fnDebug("mnu Close QB - Disconneted / closing ", 5, False, True, True, False, "")

                    ' Both branches close through QBClose with the caller's checkbox string passed
                    ' unchanged. Only the disconnect branch updates the message and caption.
                    qbCommon.QBClose(False, pDoAsChkBoxDiscStr, pOutReason)
                    lblMsg.Text &= " QuickBooks Closed "
                    Text = OrigCaption & " " & pvLevelsAR(thisPV) & " Edition "
                Else
                    qbCommon.QBClose(False, pDoAsChkBoxDiscStr, pOutReason)
                End If

                QBSetConnDiscButtons(False)
            End If

        Catch ex As Exception
            pOutReason &= "do Close QB Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            If Not ex.StackTrace Is Nothing Then
                pOutReason &= " " & ex.StackTrace
            End If
            If MyTesting Then Stop
            fnDebug(pOutReason, 5, False, True, True, False, "")
        End Try
        SetCtls(True)
TryExit:
        fnDebug("Do Close QB Exit ", 5, False, True, True, False, "")
    End Sub

    Public Sub mnuListMappings_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuListMappings.Click
        If frmListMappings.Logical_Form_Load Then
            frmListMappings.ShowDialog()
        End If
    End Sub

    Public Sub mnuOpenQB_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOpenQB.Click
        doQBReopen("")
    End Sub

    ''' <summary>
    ''' Returns True when a company is already open or QBOpen succeeds. If no company is open, it
    ''' disables the controls and shows the connect dialog modally. Abort calls CloseEnd. Cancel
    ''' returns False through TryExit, which skips the logoff timer and caption setup.
    ''' </summary>
    Private Function BringUpConnectScreen(Optional ByRef pOutReason As String = "") As Boolean
        Dim bDoListsViaQuery As Object
        Dim drE As DialogResult

        BringUpConnectScreen = False
        If qbCommon.QBOpened = False Then
            SetCtls(False)
            lblMsg.Text = "Opening " & AccntAP
            lblMsg.Refresh()
            fnDebug("Bring Up Connect Screen Entered ", 5, False, True, True, False, "")


            drE = frmQBConnectDist.ShowDialog

            If drE = DialogResult.Abort Then
                fnDebug("Bring Up Connect screen - frm QB Connect Dist Aborting ", 5, False, True, True, False, "")
                CloseEnd("")
            ElseIf drE = DialogResult.Cancel Then
                pOutReason = "frm QB Connect Dist canceled "
                BringUpConnectScreen = False
                SetCtls(True)
                ' SetCtls(True) is called here because the GoTo jumps past the call before
                ' TryExit.
                GoTo TryExit
            End If
            If qbCommon.QBOpen("", "", True, False, "", False, True, pOutReason) Then
                lblMsg.Text = "QuickBooks Opened " & qbCommon.QBCompanyName
                BringUpConnectScreen = True
            Else
                lblMsg.Text = "Could not open QuickBooks"
            End If
        Else
            lblMsg.Text = "QuickBooks Already opened " & qbCommon.QBCompanyName
            BringUpConnectScreen = True
        End If

        If qbCommon.QBOpened Then
            ' Idle logoff is set in minutes and converted to milliseconds. For example, 15 gives
            ' 900000. A value of 0 leaves tmrLogoff as it was.
            If FormSettingsBase.nupQBLogoff.Value > 0 Then
                qbCommon.TimerIdleLogoff = FormSettingsBase.nupQBLogoff.Value * 60000
                Me.tmrLogoff.Enabled = True
            End If
        End If
        ' Clamps thisPV before it indexes pvLevelsAR, so a negative level never reaches the array.
        If thisPV < 0 Then thisPV = 0
        Me.Text = OrigCaption & " " & pvLevelsAR(thisPV) & " Edition " & qbCommon.QBCompanyName

    SetCtls(True)
TryExit:
        fnDebug("Bring up Connect Screen Exit " & BringUpConnectScreen & " " & pOutReason, 5, False, True, True, False, "")

    End Function

    ''' <summary>
    ''' Registration needs both an open company name and a fully initialized form (MainComplete).
    ''' Each missing condition gives its own status message and log entry.
    ''' </summary>
    Public Sub mnuRegister_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuRegister.Click
        If qbCommon.QBCompanyName = "" Then
            lblMsg.Text = "Connection to " & AccntAP & " company file must be opened and is required before activation "
            lblMsg.Refresh()
            fnDebug("mnu Reg name blank " & lblMsg.Text, 5, False, True, True, False, "")

        ElseIf Not MainComplete Then
            lblMsg.Text = "Please wait until fully intialized. You sould see Ready In the status line, lower left "
            lblMsg.Refresh()
            fnDebug("mnu Reg not main compl " & lblMsg.Text, 5, False, True, True, False, "")
        Else
            fnDebug("mnu Reg show frm Register " & lblMsg.Text, 5, False, True, True, False, "")
            frmRegister.ShowDialog()
        End If
    End Sub

    Private Sub cboQBCountry_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboQBCountry.TextChanged
        ' When the user picks an item, the text already matches the selected item, so only typed
        ' text that differs triggers the check. This keeps a selection from prompting twice.
        If MainComplete AndAlso cboQBCountry.Text <> cboQBCountry.GetItemText(cboQBCountry.SelectedItem) Then CheckCountryChange()
    End Sub

    Private Sub cboQBCountry_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboQBCountry.SelectedIndexChanged
        If MainComplete Then CheckCountryChange()
    End Sub

#Region "MainComplete Funcs"
    ''' <summary>
    ''' Asks before acting. No returns without saving or restarting. Yes marks the settings as
    ''' changed, saves them, logs the new country and restarts. CloseWmsg runs only if RestartMe
    ''' returns.
    ''' </summary>
    Public Function CheckCountryChange()
        Msg = "Changing Of qbCountry  requires a restart With saving the current settings. Do it now?"
        retB = MsgBox(Msg, MsgBoxStyle.YesNo)
        If retB = vbNo Then
            Exit Function
        End If
        iniChanged = True
        SaveSettings(Nothing, False, "", "", True, True, "")
        fnDebug("cbo qbCountry  Restart " & cboQBCountry.Text, 5, False, True, True, False, "")
        RestartMe()
        CloseWmsg("cbo qbCountry  change - Should Not occur - did restart")
    End Function

#End Region

End Class
