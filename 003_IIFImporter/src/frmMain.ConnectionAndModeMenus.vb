' Handlers for the main form's menus and buttons. They connect to and disconnect from QuickBooks,
' restart the program to reconnect, run the idle-logoff countdown, back out imported transactions
' and list items, switch companies, and toggle between the tabbed expert layout and the navigation
' panel. The work is handed to shared routines such as doCloseQB, QBOpen, DoBackOutTrns and
' DoCmdGoClick, and results are reported through lblMsg and fnDebug. The handlers share form-wide
' state: the TimerIdleLogoff countdown, retB holding the last dialog answer, and the labels and
' controls that carry the chosen IIF folder and file between the two layouts.
Imports System.Threading
Imports System.Data.OleDb
Imports DevDefined.OAuth
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports Microsoft.VisualBasic.FileIO
Imports System.Reflection
Imports System.Net.Mail
Imports System.Web
Imports Microsoft.Build.Framework
Imports MisaRel
Imports System.Runtime.InteropServices.ComTypes
Imports Intuit.Ipp.Data
Imports System.Windows.Forms.VisualStyles
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.TextBox
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Window
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Button
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Button.CheckBox
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Menu
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Taskbar
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Window.SmallCaption
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.StartPanel
Imports System.Reflection.Emit
Imports Microsoft.Win32
Imports BRIRORO
Imports System.Data.SqlClient
Imports Intuit.Ipp.Core
Imports System.Math
Imports System.Security.Permissions
Imports Microsoft.VisualBasic.Logging
Imports Intuit.Ipp.QueryFilter
Imports System.Threading.Thread
Imports System.Data.Linq.SqlClient
Imports Newtonsoft.Json
Imports VB = Microsoft.VisualBasic


Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prompts for a tax code, offering "Non" as the default, and passes it to TaxCodeAddSub. The
    ''' label reports the code and the agency reference as they stand after the call, and it does so
    ''' only when TaxCodeAddSub returns True. This handler shows nothing itself on a False result.
    ''' </summary>
    Private Sub mnuCreateTaxCode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCreateTaxCode.Click
        Dim TaxCode As String = InputBox("Enter Tax Code ", , "Non")
        Dim TaxCodeRet As String = ""
        Dim TaxAgencyRef As String = ""
        If TaxCodeAddSub(TaxCode, "5", TaxAgencyRef, "", TaxCodeRet, "", False, False, True, lblMsg.Text) = True Then
            lblMsg.Text = "Tax Code Created " & TaxCode & " Agency=" & TaxAgencyRef
        End If
    End Sub

    ''' <summary>
    ''' The timer is switched off while the tick runs, so it cannot fire again while the modal
    ''' countdown dialog is open. Each tick subtracts the interval from TimerIdleLogoff. For
    ''' example, a 60000 ms interval and a remaining 120000 reach 0 on the second tick. During a
    ''' monitor run the timer is left disabled, because the re-enable step sits inside the Else
    ''' branch.
    ''' </summary>
    Private Sub tmrLogoff_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrLogoff.Tick
        tmrLogoff.Enabled = False
        TimerIdleLogoff -= tmrLogoff.Interval
        If DoingMonitorRun = True Then
        Else
            If TimerIdleLogoff <= 0 Then
                fnDebug("tmr Logoff Timed - doing countdown", 5, False, True, True, False, "")
                Dim LoggedOnOK As Boolean
                ' The countdown dialog can change TimerIdleLogoff, which is why the value is
                ' tested again after ShowDialog returns. If it is still zero or below, the
                ' connection is closed and the program ends.
                frmTimerLogoff.Logical_Form_Load()
                frmTimerLogoff.ShowDialog()
                fnDebug("tmr Logoff Timed - return " & TimerIdleLogoff, 5, False, True, True, False, "")
                If TimerIdleLogoff <= 0 Then
                    tmrLogoff.Enabled = False
                    If LoggedOnOK = True Then
                        Exit Sub
                    End If
                    fnDebug("tmr Logoff Timed - doing logoff " & TimerIdleLogoff, 5, False, True, True, False, "")

                    doCloseQB(False, "False")
                    ' The value -200 makes the logoff silent by skipping the restart message. Any
                    ' other value at or below zero shows the message before closing.
                    If TimerIdleLogoff <> -200 Then MsgBox("Timer Logoff - must restart this application to continue")
                    fnDebug("tmr Logoff Timed - closing app " & TimerIdleLogoff, 5, False, True, True, False, "")
                    CloseEnd("")
                Else
                    ' The dialog raised the countdown above zero, so it restarts from the setting,
                    ' which is in minutes. For example, 15 minutes gives 15 × 60000 = 900000 ms.
                    TimerIdleLogoff = CInt(FormSettingsBase.nupQBLogoff.Value * 60000)
                End If
            End If
            tmrLogoff.Enabled = True
        End If

    End Sub

    Private Sub mnuDisconnectFromQB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDisconnectFromQB.Click
        fnDebug("mnu Disconnect Entered ", 5, False, True, True, False, "")
        doCloseQB(Nothing, "")
    End Sub

    Private Sub mnuDeleteINI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteINI.Click
        doDeleteINI(True, True, "")
    End Sub

    ''' <summary>
    ''' Fills the shared ErrLogFldsAR with 21 slots, indices 0 to 20, and places the values in fixed
    ''' slots: severity in 1, record number in 2, ID in 3, message in 4 and amount in 7. Joining
    ''' with tabs keeps empty slots as empty columns, so "ERROR", 12, "C1", "Bad" gives
    ''' "\tERROR\t12\tC1\tBad\t\t\t" plus the amount and thirteen more tabs. pRefNo is only passed
    ''' on to WriteLog. When pWriteIt is False, the array is filled but nothing is written. The
    ''' result is always True, and pOutReason is never set.
    ''' </summary>
    Public Function ErrLogFldBldWriteSub(ByVal pMsg As String, ByVal pRecNo As Integer, ByVal pID As String,
                                         ByVal pSev As String, ByVal pRefNo As String,
                                         Optional ByVal pAmt As String = "",
                                         Optional ByVal pWriteIt As Boolean = True,
                                         Optional ByRef pOutReason As String = "") As Boolean

        ErrLogFldsAR = New String(20) {}
        ErrLogFldsAR(4) = pMsg
        ErrLogFldsAR(3) = pID
        ' pRecNo is an Integer and is converted to its text form when stored in the String array.
        ErrLogFldsAR(2) = pRecNo
        ErrLogFldsAR(1) = pSev
        ErrLogFldsAR(7) = pAmt
        If pWriteIt Then
            WriteLog(VB.Join(ErrLogFldsAR, vbTab), False, False, "", pAmt, pRefNo, "", "", "", "")
        End If
        Return True
    End Function

    Private Sub mnuUsers_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuUsers.Click
        frmUsersWhich.ShowDialog()
    End Sub
    ''' <summary>
    ''' Asks two separate questions. Cancel on the first skips both back-outs. No on the first still
    ''' leads to the list-item question. SetTPID is handed to both routines, and the WARNING log
    ''' line with SetTPID is written only when the list back-out was chosen.
    ''' </summary>
    Private Sub mnuBackOut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuBackOut.Click
        Dim SetTPID As String = ""
        If BackOutSupported = False Then
            MsgBox("This function is not available")
        Else
            Msg = "Backing out. Do you want to back out Transactions? "
            retB = MsgBox(Msg, MsgBoxStyle.YesNoCancel)
            If retB <> MsgBoxResult.Cancel Then
                If retB = MsgBoxResult.Yes Then
                    lblMsg.Text = "Backing out Transactions"
                    lblMsg.Refresh()
                    If DoBackOutTrns(SetTPID) = True Then
                        iNop = iNop
                    Else
                        iNop = iNop
                    End If
                End If
                Msg = "Backing out. Do you want to back out list items i.e. Customers, Items, etc.? "
                retB = MsgBox(Msg, MsgBoxStyle.YesNoCancel)
                If retB = MsgBoxResult.Yes Then
                    lblMsg.Text = "Backing (Inactivating) out Lists items"
                    lblMsg.Refresh()
                    If BackOutList("", SetTPID) = True Then
                        iNop = iNop
                    Else
                        iNop = iNop
                    End If
                    lblMsg.Text = "Back out complete - see log for details"
                    lblMsg.Refresh()
                    WriteLog("WARNING" & vbTab & vbTab & vbTab & SetTPID, False, False, "", "", "", "", "", "", "")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' doQBReopen may end this program after starting a new copy. The local Msg receives its reason
    ''' text.
    ''' </summary>
    Private Sub cmdManageConnection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdManageConnection.Click
        Dim Msg As String = ""
        doQBReopen(Msg)
    End Sub
    ''' <summary>
    ''' Runs the connection form's load logic first, then reads the realm profile to report the
    ''' state. OrElse stops the test at the first missing piece, so realmId is never read from a
    ''' Nothing profile. QBOpen runs afterwards in every case, and " QuickBooks Opened " is appended
    ''' without checking its outcome.
    ''' </summary>
    Private Sub mnuConnectToQB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuConnectToQB.Click
        Dim Msg As String = ""
        fnDebug("mnu onnectToQB click entered" & QBAPIV3Cl.QBCompanyName, 5, False, True, True, False, "")
        FormQBConnectDist.Logical_Form_Load(False, False, True, False, "", Msg)
        If _ippRealmOAuthProfile Is Nothing OrElse _ippRealmOAuthProfile.realmId Is Nothing OrElse _ippRealmOAuthProfile.realmId = 0 Then
            lblMsg.Text = "Disconnected "
        Else
            lblMsg.Text = " Still Connected "
        End If
        SetCtls(False)
        fnDebug("mnu onnectToQB click Exiting ", 5, False, True, True, False, "")
        QBOpen("", "", True, False, "", False, True, Msg)
        lblMsg.Text += " QuickBooks Opened "

        ' The caption is rebuilt from OrigCaption plus the edition name found in pvLevelsAR at
        ' index thisPV. The connect and disconnect buttons then follow QBOpened.
        Text = OrigCaption & " " & pvLevelsAR(thisPV) & " Edition "
        QBSetConnDiscButtons(QBOpened)
    End Sub

    ''' <summary>
    ''' Diagnostic lookup of one customer by full colon-separated name, done two ways. First a
    ''' direct query fills qbCommon.CustomerRet. Then GetCustomerNdx looks the name up and gives an
    ''' index into QBAPIV3Cl.CustomerIDAR. ThisCustomerNdx is set to -19 beforehand, so CustomerIDAR
    ''' is read after the query only if the query moved the index to 0 or above.
    ''' </summary>
    Private Sub cmdQueryTest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdQueryTest.Click
        Dim Msg As String
        Dim OutReason As String
        Dim NewId As String

        Dim AlreadyGotLock As String = ""
        QBAPIV3Cl.ThisCustomerNdx = -19
        Msg = InputBox("Enter full customer name i.e. Name1:Name2:Name3")
        If Msg <> "" Then
            lblMsg.Text = "Doing customer query for " & Msg
            fnDebug(lblMsg.Text, 5, False, True, True, False, "")
            NewId = ""
            qbCommon.CustomerRet = Nothing
            QBAPIV3Cl.QBAPICustomerQuerySub(Msg, Nothing, qbCommon.CustomerRet, "", "", "", 0, Date.MinValue, Date.MinValue, False, False, Date.MinValue, AlreadyGotLock)
            If qbCommon.CustomerRet IsNot Nothing Then NewId = qbCommon.CustomerRet.Id
            If NewId = "" Then
                lblMsg.Text += " Customer (" & Msg & ") not found " & OutReason
                fnDebug(lblMsg.Text, 5, False, True, True, False, "")
                MsgBox(lblMsg.Text)
            Else
                Dim temp As String
                If QBAPIV3Cl.ThisCustomerNdx >= 0 Then temp = QBAPIV3Cl.CustomerIDAR(QBAPIV3Cl.ThisCustomerNdx)
                lblMsg.Text += " Customer (" & Msg & ")  found Ndx=" & QBAPIV3Cl.ThisCustomerNdx & _
                    " Id=" & NewId
                fnDebug(lblMsg.Text, 5, False, True, True, False, "")
                MsgBox(lblMsg.Text)
            End If
        End If
        ' This second lookup sits outside the name check, so it runs whether or not a name was
        ' entered. A negative index ends the handler with a message. Otherwise the ID is taken
        ' from CustomerIDAR at that index.
        QBAPIV3Cl.ThisCustomerNdx = QBAPIV3Cl.GetCustomerNdx(Msg, True, False, "", True, "", "", Nothing, "", "", False, "", False, OutReason)
        If QBAPIV3Cl.ThisCustomerNdx < 0 Then
            lblMsg.Text = "Customer (" & Msg & ") not found " & OutReason
            fnDebug(lblMsg.Text, 5, False, True, True, False, "")
            MsgBox(lblMsg.Text)
            Exit Sub
        End If
        NewId = QBAPIV3Cl.CustomerIDAR(QBAPIV3Cl.ThisCustomerNdx)
        lblMsg.Text = "Customer (" & Msg & ")  found Ndx=" & QBAPIV3Cl.ThisCustomerNdx & _
            " Id=" & NewId
        fnDebug(lblMsg.Text, 5, False, True, True, False, "")
        MsgBox(lblMsg.Text)
    End Sub

    ''' <summary>
    ''' Offers to restart the program to reconnect. The answer is read from the shared retB, which
    ''' DoErrorsNoReturn is expected to set from its Yes/No prompt. Any answer other than Yes leaves
    ''' the program running and the connection untouched.
    ''' </summary>
    Private Sub doQBReopen(Optional ByRef pOutReason As String = "")
        pOutReason = ""
        iNop = iNop
        pOutReason = "Reconnect to " & AccntAP & " request restart of this app. Do this now?"
        DoErrorsNoReturn(pOutReason, "INFO" & vbTab & vbTab & vbTab & pOutReason, "", MsgBoxStyle.YesNo, 7, True, False, True, True)
        Dim EXEPath As String
        If retB = vbYes Then
            EXEPath = AppPath
            If VB.Right(EXEPath, 1) <> "\" Then EXEPath = EXEPath & "\"
            EXEPath = EXEPath & My.Application.Info.AssemblyName

            If retB = vbYes Then
                Dim Filename As String
                Dim ShellCmd As String
                ' CloseSS and QBClose run before the new copy is launched, so this instance has
                ' released them first.
                CloseSS()
                QBClose(False, "", "")
                Filename = AppPath
                If VB.Right(Filename, 1) <> "\" Then Filename = Filename & IO.Path.DirectorySeparatorChar
                ' EXEPath is cleared, so the command is folder plus the exe plus " restarting". For
                ' example "C:\App\" with "Importer" gives "C:\App\Importer.exe restarting" (Shell
                ' under Mono adds no ".exe").
                EXEPath = ""
                ShellCmd = Filename & EXEPath & My.Application.Info.AssemblyName & ".exe restarting" & EXEPath
                fnDebug("cmd Manage Connection Click, Shelling " & ShellCmd, 5, False, True, True, False, "")
                ' Wait is False, so Shell returns at once. CloseEnd then ends this instance and
                ' leaves the new one running.
                Call Shell(ShellCmd, AppWinStyle.NormalFocus, False, -1)
                CloseEnd("")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Needs more than one entry in cboCompanyCurr. DoChangeCompany follows the prompt directly,
    ''' and this handler does not test the answer itself.
    ''' </summary>
    Private Sub SwitchCompanyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwitchCompanyToolStripMenuItem.Click
        If cboCompanyCurr.Items.Count > 1 Then
            DoErrorsNoReturnStd("Switch companies ", "INFO", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, True, False, True, 1, True, "")
            DoChangeCompany(True, "", False, True, "", "", "")
        Else
            lblMsg.Text = "You only have 1 company activated so cannot switch to another"
        End If
    End Sub
    ''' <summary>
    ''' Selects the combo entry that matches the current company name, ignoring case through UCase,
    ''' and stops at the first match. It does nothing when thisPV is below 9, when the name is
    ''' empty, or when no entry matches. pOutReason is never set.
    ''' </summary>
    Private Sub PopulateCBOCompanyCurr(Optional ByRef pOutReason As String = "")
        Dim LclQBCN As String = ""
        Dim i As Integer
        If thisPV < 9 Then Exit Sub

        LclQBCN = UCase(qbCommon.QBCompanyName)
        If qbCommon.QBCompanyName <> "" Then
            If cboCompanyCurr.Items.Count > 0 Then
                For i = 0 To cboCompanyCurr.Items.Count - 1
                    If LclQBCN = UCase(cboCompanyCurr.Items(i).ToString) Then
                        cboCompanyCurr.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If
        End If

    End Sub
    Private Sub LinkToIntuitsIIFFormatsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkToIntuitsIIFFormatsToolStripMenuItem.Click
        Dim url As String = "http://support.quickbooks.intuit.com/support/pages/inproducthelp/core/qb2k12/contentpackage/core/iif/info_iif_reference.html?family=pro"
        Dim nop As Integer
        ' Opens the IIF reference page with ShellExecute. The final argument 1 is the standard
        ' Win32 show-normal window state.
        retB = ShellExecute(nop, Nothing, url, Nothing, AaaTeXEXEPath, 1)


    End Sub

    Private Sub ExpertModeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExpertModeToolStripMenuItem.Click
        SetExpertMode(True)
    End Sub
    ''' <summary>
    ''' True shows the tabbed SSTab1 and hides the navigation panel. False does the reverse.
    ''' chkNormalMode is kept as the opposite of pTF so that it matches the visible layout.
    ''' </summary>
    Private Sub SetExpertMode(ByVal pTF As Boolean)
        pnlNavigate.Visible = Not pTF
        SSTab1.Visible = pTF
        chkNormalMode.Checked = Not pTF
    End Sub

    Private Sub NormalModeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NormalModeToolStripMenuItem.Click
        SetExpertMode(False)

    End Sub

    Private Sub cmdExpertMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExpertMode.Click
        SetExpertMode(True)
    End Sub


    ''' <summary>
    ''' Copies the folder and file chosen in the expert controls onto the navigation labels before
    ''' switching, so the panel shows the current selection. Switching to expert mode copies nothing
    ''' back.
    ''' </summary>
    Private Sub cmdNormalMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNormalMode.Click
        lblNavigateFolderName.Text = labIIFFolder.Text
        lblNavigateFileName.Text = filIIF.FileName
        SetExpertMode(False)
    End Sub
    ''' <summary>
    ''' Reuses the results window when it is already visible. Otherwise it shows it without
    ''' blocking, and only when its load logic returns True. On failure, the load's reason is shown
    ''' in lblMsgCurr instead.
    ''' </summary>
    Private Sub cmdQB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdQB.Click
        Dim Msg As String = ""

        If frmImportResults.Visible = True Then
            frmImportResults.BringToFront()
        Else
            If frmImportResults.Logical_Form_Load(Msg) = True Then
                frmImportResults.Show()
            Else
                lblMsgCurr.Text = Msg
            End If
        End If
    End Sub
    Private Sub cmdNavigateBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNavigateBrowse.Click
        fnDebug("cmd cmdNavigateBrowse B4 lblNavigateFolderName=" & lblNavigateFolderName.Text & _
            " filIIF=" & filIIF.Text & " labIIFFolder=" & labIIFFolder.Text, 5, False, True, True, False, "")
        ' The browse routine starts from the navigation folder. Its outcome is read back from the
        ' form's controls: the text "Canceled" in lblNavigateFileName marks a cancelled browse,
        ' and otherwise filIIF and labIIFFolder hold the choice, which is copied to the navigation
        ' labels.
        DoDispFolderBrowse(lblNavigateFolderName.Text, "")
        fnDebug("cmd cmdNavigateBrowse after lblNavigateFolderName=" & lblNavigateFolderName.Text & _
            " filIIF=" & filIIF.Text & " labIIFFolder=" & labIIFFolder.Text, 5, False, True, True, False, "")

        If lblNavigateFileName.Text = "Canceled" Then
            lblMsg.Text = lblNavigateFileName.Text
        Else
            lblNavigateFileName.Text = filIIF.Text
            lblNavigateFolderName.Text = labIIFFolder.Text

            If lblNavigateFileName.Text <> "" Then
                lblMsg.Text = lblNavigateFileName.Text & " selected "
            End If
        End If
        ' Go is enabled after every browse, including a cancelled one.
        cmdNavigateGo.Enabled = True
    End Sub
    Private Sub cmdNavigateGo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNavigateGo.Click
        DoCmdGoClick()
    End Sub
    Private Sub pnlNavigate_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles pnlNavigate.Paint
        ' The tooltip is set again on every paint, so it shows the company name current at that
        ' moment.
        ToolTip1.SetToolTip(Me.cmdQB, "See Import Results." & vbCrLf & "Connected to" & qbCommon.QBCompanyName)
    End Sub

    ''' <summary>
    ''' Checks the value only once MainComplete is True, so values set while the form is still
    ''' loading skip the check. The text is trimmed, and blank is accepted. Other values must pass
    ''' CheckNumerics with a range of 0 to 99999. Setting Cancel keeps focus in the box until the
    ''' value is fixed.
    ''' </summary>
    Private Sub txtRoundingErrAccept_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtRoundingErrAccept.Validating
        Dim ErrMsg As String = ""

        If MainComplete = True Then
            txtRoundingErrAccept.Text = Trim(txtRoundingErrAccept.Text)
            If txtRoundingErrAccept.Text <> "" Then
                If CheckNumerics(txtRoundingErrAccept.Text, 0, 99999, True, True, True, -5, False, ErrMsg) = False Then
                    MsgBox("Invalid Numeric " & ErrMsg)
                    eventArgs.Cancel = True
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' The error log is closed only on Yes, before the download link is opened through
    ''' ShellExecute. On No, nothing is changed.
    ''' </summary>
    Private Sub mnuTroubleShooting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTroubleShooting.Click
        Dim URL As String = "https://www.vendor-downloads.example/downloads/TroubleShooting.exe"
        retB = MsgBox("Download LorveTor's TroubleShooting program to gather troubleshooting files?" & vbCrLf & vbCrLf & URL, MsgBoxStyle.YesNo)
        If retB = vbYes Then
            CloseErrLog()
            MsgBox("Please Download, run and follow the directions by the numbers." & vbCrLf & _
                   "Please make sure the date/time range covers the date/times in question")
            Dim nop As Integer
            retB = ShellExecute(nop, Nothing, URL, Nothing, LorveTorPath, 1)
        End If
    End Sub

    ''' <summary>
    ''' Files dropped on the form are passed as the drag event to the form's DoDragDrop routine.
    ''' </summary>
    Private Sub frmMain_DragDrop(sender As Object, e As DragEventArgs) Handles Me.DragDrop
        DoDragDrop(e, "")
    End Sub

End Class
