' Checks one parsed import record's list-type values (terms, ship method, currency, payment method
' and three account fields) against the name arrays held in QBAPIV3Cl and aQBCom, and handles the
' main form's help menus, company removal, move-to-folder option and folder-monitor timer.
' VerifyAllListsInLists reads each field with GetIfThere from sNdxAR and Flds, and appends every
' unmatched value to the shared Msg string. It also writes the found currency index into both the
' form field and the shared class field. Menu handlers open local documents or web pages through
' ShellExecute. The timer counts TimerRunningLng down before each DoFolderMonitor run.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports System.IO
Imports System.Math
Imports BRIRORO.QBAPIV3Cl
Imports Intuit.Ipp.Data
Imports System.Web
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Verify All Lists In Lists "
    ''' <summary>
    ''' Returns True when the verify checkbox is off or when no check added to Msg; otherwise it
    ''' keeps the default False. pOutReason is passed to AccountAddSubIIF and written to the exit
    ''' log.
    ''' </summary>
    Function VerifyAllListsInLists(Optional ByRef pType As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim TempString As String
        Dim AcntNm As String

        ' With verifying off, every check is skipped but the exit log still runs.
        If chkVerifyAll.Checked = False Then
            VerifyAllListsInLists = True
            GoTo VerifyAllListsInListsExit
        End If
        fnDebug("Verify all Entered ")
        ' Msg is shared rather than local, so it is reset here. Each failed check appends "Label
        ' (value) ", and an empty Msg at the end is the only success test.
        Msg = ""
5:
        ' An empty TempString means the terms field is blank or absent, and then the terms check
        ' passes.
        GetIfThere(TempString, sNdxAR, pgmFTERMS, Flds)
        If Len(TempString) > 0 Then
            ' When the term array is Nothing, no message is added and terms pass.
            If BRIRORO.QBAPIV3Cl.TermNameAR IsNot Nothing Then
                i = Array.IndexOf(BRIRORO.QBAPIV3Cl.TermNameAR, UCase(TempString))
                If i <= -1 Then i = 0
                ' Compares case-insensitively against entries 1 through TermNdx-1, with TermNdx
                ' used as the fill count rather than the array length.
                For i = 1 To (BRIRORO.QBAPIV3Cl.TermNdx - 1)
                    If UCase(TempString) = UCase(BRIRORO.QBAPIV3Cl.TermNameAR(i)) Then GoTo AfterTERMSMatch
                Next
                Msg = Msg & "Terms (" & TempString & ") "
            End If
        End If
AfterTERMSMatch:
        'tests for shipvia
        GetIfThere(TempString, sNdxAR, pgmfSHIPVIA, Flds)
        If Len(TempString) > 0 Then
            'scrolls thru the boxes to see if shipvia is there
            i = 0
            ' If ShipMethodNdx is 0 the loop never runs, so any non-blank ship method is reported.
            While i <= (aQBCom.ShipMethodNdx - 1)
                If UCase(TempString) = UCase(aQBCom.ShipMethodNamesAR(i)) Then GoTo AfterSHIPVIAMatch
                i = i + 1
            End While
            Msg = Msg & "shipmethod (" & TempString & ") "
        End If
AfterSHIPVIAMatch:
        'tests for currency
        GetIfThere(TempString, sNdxAR, pgmFNameCurrency, Flds)
        'we are just using a format here to store the variables.
        'Works because all of these vars are just a strings.
        BRIRORO.QBAPIV3Cl.ThisCurrencyNdx = -3
        ' Both indexes start at -3, so a blank or unmatched currency leaves -3 in both, which the
        ' exit log then shows.
        ThisCurrencyNdx = -3
        If TempString <> "" Then
            ' Three tries in turn: an exact IndexOf, then an IndexOf of the upper-cased value,
            ' then a scan comparing upper case on both sides. For example, "euro" against a stored
            ' "Euro" fails both IndexOf calls and is matched by the scan.
            i = Array.IndexOf(BRIRORO.QBAPIV3Cl.CompanyCurrencyNameAR, TempString)
            If i < 0 Then
                i = Array.IndexOf(BRIRORO.QBAPIV3Cl.CompanyCurrencyNameAR, TempString.ToUpper)
            End If
            If i < 0 Then
                TempString = TempString.ToUpper
                ' Length is read directly, so the currency array must already be set whenever a
                ' currency value is present. Indexes change only on a match.
                For i = 0 To BRIRORO.QBAPIV3Cl.CompanyCurrencyNameAR.Length - 1
                    If TempString = UCase(BRIRORO.QBAPIV3Cl.CompanyCurrencyNameAR(i)) Then
                        ThisCurrencyNdx = i
                        BRIRORO.QBAPIV3Cl.ThisCurrencyNdx = i
                        Exit For
                    End If
                Next
            Else
                ThisCurrencyNdx = i
                BRIRORO.QBAPIV3Cl.ThisCurrencyNdx = i
            End If
        End If
        'tests for paymentmethod
        GetIfThere(TempString, sNdxAR, pgmfPayMeth, Flds)
        If Len(TempString) > 0 Then
            'scrolls thru the boxes to see if paymentmethod is there
            i = 0
            If aQBCom.PaymentMethodNamesAR IsNot Nothing Then
                ' An exact hit gives the loop a start index that matches at once. With no hit, the
                ' scan starts at 0 and compares case-insensitively up to PaymentMethodNdx-1.
                i = Array.IndexOf(aQBCom.PaymentMethodNamesAR, TempString)
                If i < 0 Then
                    i = 0
                End If
                For i = i To (aQBCom.PaymentMethodNdx - 1)
                    If UCase(TempString) = UCase(aQBCom.PaymentMethodNamesAR(i)) Then GoTo AfterPAYMETHMatch
                Next
                Msg = Msg & "PaymentMethod (" & TempString & ") "
            End If
        End If
AfterPAYMETHMatch:

        'tests for acntname
        GetIfThere(TempString, sNdxAR, pgmfACCNT, Flds)
        If Len(TempString) > 0 Then
            ' AcntNm keeps the main account name for the asset and COGS lookups below. If the
            ' account field is blank, it stays Nothing.
            AcntNm = TempString
            'scrolls thru the boxes to see if acntname is there
            i = 0
            While i <= (BRIRORO.QBAPIV3Cl.AccountNdx - 1)
                If UCase(TempString) = UCase(BRIRORO.QBAPIV3Cl.AccountFNAR(i)) Then GoTo AfterACNTNAMEMatch
                i = i + 1
            End While
            ' With dynamic adding on, a missing account is passed to AccountAddSubIIF instead of
            ' being reported. A False result aborts the remaining checks only when retB equals
            ' vbCancel, and then the function stays False. Any other failure continues with no
            ' message added.
            If chkDynaAddAccnts.Checked Then
                If AccountAddSubIIF(sNdxAR, TempString, 10, "", CType(-4, AccountTypeEnum), "", "", "", Nothing, Nothing, "", pOutReason) = False Then
                    If retB = vbCancel Then GoTo VerifyAllListsInListsExit
                End If
            Else
                Msg = Msg & "Account (" & TempString & ") "
            End If
        End If
AfterACNTNAMEMatch:
        'tests for assetacct
        GetIfThere(TempString, sNdxAR, pgmfASSETACCNT, Flds)
        ' GetAccntFnFrom works out the asset account name from the main account name, the field
        ' and the value just read. Its result replaces TempString before the same search-or-add
        ' steps used for the main account.
        TempString = GetAccntFnFrom(AcntNm, sNdxAR, pgmfASSETACCNT, Flds, j, TempString)
        If Len(TempString) > 0 Then
            'scrolls thru the boxes to see if assetacct is there
            i = 0
            While i <= (BRIRORO.QBAPIV3Cl.AccountNdx - 1)
                If UCase(TempString) = UCase(BRIRORO.QBAPIV3Cl.AccountFNAR(i)) Then GoTo AfterASSETACCTMatch
                i = i + 1
            End While
            If chkDynaAddAccnts.Checked Then
                If AccountAddSubIIF(sNdxAR, TempString, 4, "", CType(-4, AccountTypeEnum), "", "", "", Nothing, Nothing, "", pOutReason) = False Then
                    If retB = vbCancel Then GoTo VerifyAllListsInListsExit
                End If
            Else
                Msg = Msg & "Account (" & TempString & ") "
            End If
        End If
AfterASSETACCTMatch:
        'tests for COGSacct
        GetIfThere(TempString, sNdxAR, pgmfCOGSACCNT, Flds)
        ' Same derivation as the asset account, applied to the COGS field.
        TempString = GetAccntFnFrom(AcntNm, sNdxAR, pgmfCOGSACCNT, Flds, j, TempString)
        If Len(TempString) > 0 Then
            'scrolls thru the boxes to see if COGSacct is there
            i = 0
            While i <= (BRIRORO.QBAPIV3Cl.AccountNdx - 1)
                If UCase(TempString) = UCase(BRIRORO.QBAPIV3Cl.AccountFNAR(i)) Then GoTo AfterCOGSACCTMatch
                i = i + 1
            End While
            If chkDynaAddAccnts.Checked Then
                If AccountAddSubIIF(sNdxAR, TempString, 11, "", CType(-4, AccountTypeEnum), "", "", "", Nothing, Nothing, "", pOutReason) = False Then
                    If retB = vbCancel Then GoTo VerifyAllListsInListsExit
                End If
            Else
                Msg = Msg & "Account (" & TempString & ") "
            End If
        End If
AfterCOGSACCTMatch:
        ' True is set only here. Any unmatched value leaves Msg non-empty and the result False.
        If Len(Msg) = 0 Then
            VerifyAllListsInLists = True
        End If
2:


' Every path ends here, including the early skip and a cancelled account add. The log records the
' result, pOutReason and both currency indexes so they can be compared.
VerifyAllListsInListsExit:
        TempString = " Currency Indexes=" & ThisCurrencyNdx & " aQB=" & BRIRORO.QBAPIV3Cl.ThisCurrencyNdx
        fnDebug("Verify All Lists In Lists Exit " & VerifyAllListsInLists & " " & pOutReason & TempString)

    End Function
#End Region


    Public Sub mnuAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAbout.Click
        ' The About dialog opens only when Logical_Form_Load, given 0 and the current status text,
        ' returns True.
        If frmAbout.Logical_Form_Load(0, lblMsg.Text) Then
            lblMsg.Text = "Display About "
            frmAbout.ShowDialog()

        Else
            L = L
        End If
    End Sub
    Public Sub mnuGo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuGo.Click
        ' The run starts only after MainComplete is set, so menu clicks before that point do
        ' nothing.
        If MainComplete Then
            DoCmdGoClick()
        End If

    End Sub
    Private Sub cmdDeleteCompany_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDeleteCompany.Click
        Dim i As Integer
        Dim TheCompany As String
        Dim TheFileNum As Integer
        ' Nothing is removed unless thisPV is at least 9, yet MainComplete is still set True at
        ' the end.
        If thisPV >= 9 Then
            If cboCompanyCurr.Items.Count = 0 Then Exit Sub
            retB = MsgBox("Are your sure you want to close and remove " & cboCompanyCurr.Text & " from the company list? It doesn't delete your QuickBooks data.", vbYesNo)
            ' 6 is the Yes result of MsgBox.
            If retB = 6 Then
                ' The current company name is saved so its entry can be found in
                ' QBCompanySelectedFromFormAR.
                TheCompany = QBCompanyName
                ' The per-company profile file name is the combo text with characters not allowed
                ' in file names turned into underscores, plus OAuthProfileFn. For example, "A/B
                ' Co" gives ProdPath & "A_B Co_" & OAuthProfileFn.
                TheFFN = ProdPath & MakeCleanFileName(cboCompanyCurr.Text, "\/:*?""<>|", "_") & "_" & OAuthProfileFn
                If My.Computer.FileSystem.FileExists(TheFFN) Then
                    Kill(TheFFN)
                End If
                cboCompanyCurr.Items.RemoveAt(cboCompanyCurr.SelectedIndex)

                ' When the array was never filled, it is rebuilt from the combo after the removal,
                ' so the removed company is already absent.
                If QBCompanySelectedFromFormAR Is Nothing Then
                    ReDim QBCompanySelectedFromFormAR(cboCompanyCurr.Items.Count - 1)
                    For i = 0 To cboCompanyCurr.Items.Count - 1
                        QBCompanySelectedFromFormAR(i) = cboCompanyCurr.Items(i).ToString
                    Next
                End If
                ' The matching entry is blanked rather than removed, and blanks are skipped when
                ' the file is written. MainComplete is cleared while the company is torn down.
                For i = 0 To QBCompanySelectedFromFormAR.Length - 1
                    If TheCompany = QBCompanySelectedFromFormAR(i) Then
                        QBCompanySelectedFromFormAR(i) = ""
                        MainComplete = False
                        Exit For
                    End If
                Next
                ' Output mode rewrites CompanyNames.Dat from scratch, with one line for each
                ' non-blank name.
                TheFFN = ProdPath & "CompanyNames.Dat"
                TheFileNum = FreeFile()
                FileOpen(TheFileNum, TheFFN, OpenMode.Output)
                For i = 0 To QBCompanySelectedFromFormAR.Length - 1
                    If QBCompanySelectedFromFormAR(i) <> "" Then
                        PrintLine(TheFileNum, QBCompanySelectedFromFormAR(i))
                    End If
                Next
                FileClose(TheFileNum)
                ' The profile at qbCommon.OAuthProfileFFn is deleted as well, and then the
                ' connection is closed through doCloseQB.
                TheFFN = qbCommon.OAuthProfileFFn
                If My.Computer.FileSystem.FileExists(TheFFN) Then
                    Kill(TheFFN)
                End If
                doCloseQB(Nothing, "")
                lblMsg.Text = "Company " & QBCompanyName & " removed from the list.  Re-connection/authorization will be required to access that company again."
                WriteLog("INFO" & vbTab & vbTab & vbTab & QBCompanyName & " company file removed from the program's list ", False, False, "", "", "", "", "", "", "")
            End If
        End If
        ' Reached on every path, including No and the thisPV guard, so MainComplete always ends
        ' True.
        MainComplete = True
    End Sub
    Private Sub mnuWriteReview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWriteReview.Click
        Dim tURLs As String = ""

        tURLs = "https://appcenter.intuit.com/IIFImporter?bvdisplaycode=9201-en_us&bvappcode=rr&bvproductid=b7pnw35ewv&bvpage=https%3A%2F%2Fintuitappcenter.ugc.bazaarvoice.com%2F9201-en_us%2Fb7pnw35ewv%2Fsubmitreview.htm%3Fauthsourcetype%3D__AUTHTYPE__%26campaignid%3DBV_REVIEW_DISPLAY%26format%3Dembedded%26innerreturn%3Dhttps%253A%252F%252Fintuitappcenter.ugc.bazaarvoice.com%252F9201-en_us%252Fb7pnw35ewv%252Freviews.djs%253Fformat%253Dembeddedhtml%26return%3Dhttps%253A%252F%252Fappcenter.intuit.com%252Fiifimporter%2523%26sessionparams%3D__BVSESSIONPARAMS__%26user%3D__USERID__&bvcontenttype=REVIEW_SUBMISSION&bvauthenticateuser=false#reviews"
        ' A return of 32 or less counts as failure. The URL then goes to the clipboard so it can
        ' be pasted into a browser.
        If ShellExecute(0, vbNullString, tURLs, vbNullString, AaaTeXEXEPath, SW_SHOWNORMAL) <= 32 Then
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(tURLs)
            MsgBox("Failed to pull up QuickBooks Reviews URL. It has been put into the clipboard so please bring up a web browser and just paste into the address line")
        End If
    End Sub
    Private Sub mnuFAQ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFAQ.Click
        Dim tFN As String
        Dim tFFN As String

        ' The FAQ uses the copy in ProdPath when it exists. Otherwise it opens the web copy
        ' without asking, unlike the two document menus below.
        tFN = "FAQ.pdf"
        tFFN = ProdPath & tFN
        If My.Computer.FileSystem.FileExists(tFFN) Then
            retB = ShellExecute(0, vbNullString, tFFN, vbNullString, AaaTeXEXEPath, SW_SHOWNORMAL)
        Else
            tFFN = "https://www.vendor-docs.example/doc/IIFImporter/" & tFN
            retB = ShellExecute(0, vbNullString, tFFN, vbNullString, AaaTeXEXEPath, SW_SHOWNORMAL)
        End If
    End Sub
    Public Sub mnuSeeDoc_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSeeDoc.Click
        Dim TempFn As String
        Dim TempFFn As String

        TempFn = "Operations.pdf"
        TempFFn = ProdPath & TempFn
        If My.Computer.FileSystem.FileExists(TempFFn) Then
            retB = ShellExecute(0, vbNullString, TempFFn, vbNullString, AaaTeXEXEPath, SW_SHOWNORMAL)
        Else
            ' Unlike the FAQ, the user is asked before the web copy is opened.
            retB = MsgBox(TempFn & " not available. Try downloading from our web site?", vbYesNo)
            If retB = vbYes Then
                TempFFn = "https://www.vendor-docs.example/doc/IIFImporter/" & TempFn
                retB = ShellExecute(0, vbNullString, TempFFn, vbNullString, AaaTeXEXEPath, SW_SHOWNORMAL)
            End If
        End If

    End Sub
    Public Sub mnuSeeReadMe_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSeeReadMe.Click
        Dim TempFn As String
        Dim TempFFn As String

        TempFn = "Readme.pdf"
        TempFFn = ProdPath & TempFn
        If My.Computer.FileSystem.FileExists(TempFFn) Then
            retB = ShellExecute(0, vbNullString, TempFFn, vbNullString, AaaTeXEXEPath, SW_SHOWNORMAL)
        Else
            retB = MsgBox(TempFn & " not available. Try downloading from our web site?", vbYesNo)
            If retB = vbYes Then
                ' TempFn is reused to hold the web address.
                TempFn = "https://www.vendor-docs.example/doc/IIFImporter/" & TempFn
                retB = ShellExecute(0, vbNullString, TempFn, vbNullString, AaaTeXEXEPath, SW_SHOWNORMAL)
            End If
        End If

    End Sub
    Public Sub mnuSettingsBasic_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSettingsBasic.Click
        ' The basic settings form is shown modeless, while frmSettings below is modal.
        If FormSettingsBase.Logical_Form_Load() Then
            FormSettingsBase.Show()
        End If
    End Sub
    Public Sub mnuViewSettings_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuViewSettings.Click
        If frmSettings.Logical_Form_Load() Then
            frmSettings.ShowDialog()
        End If
    End Sub

    Private Sub optDispMoveFile_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optDispMoveFile.CheckedChanged
        ' CheckedChanged fires on both check and uncheck, and only the check goes on. Nothing runs
        ' until MainComplete is True.
        If eventSender.Checked Then
            If MainComplete = True Then
                txtDispMoveToFolder.Text = Trim(txtDispMoveToFolder.Text)
                Dim tFolder As String = FolderAddDefault(txtDispMoveToFolder.Text)
                If optDispMoveFile.Checked Then
                    If tFolder = "" Then
                        Msg = "Move to folder cannot be blank "
                        retB = MsgBox(Msg, MsgBoxStyle.Information)
                        Exit Sub
                    End If
                    ' "%qbn%" is replaced by the company name. With a name "Acme" and the folder
                    ' "C:\Out\%qbn%", this existence check is skipped and the next block tests
                    ' "C:\Out\Acme" and offers to create it. With no placeholder, the folder must
                    ' already exist, or the handler warns and exits with the option left checked.
                    If QBCompanyName = "" OrElse InStr(tFolder, "%qbn%") = 0 Then
                        If Not My.Computer.FileSystem.DirectoryExists(tFolder) Then
                            Msg = txtDispMoveToFolder.Text & " does not exists"
                            retB = MsgBox(Msg, MsgBoxStyle.Information)
                            Exit Sub
                        End If
                    End If
                    ' With a blank company name and a placeholder, the placeholder becomes empty
                    ' and the shortened path is tested.
                    If QBCompanyName <> "" OrElse InStr(tFolder, "%qbn%") > 0 Then
                        tFolder = Replace(tFolder, "%qbn%", QBCompanyName)
                        If Not My.Computer.FileSystem.DirectoryExists(tFolder) Then
                            Msg = tFolder & " does not exists Create it?"
                            retB = MsgBox(Msg, MsgBoxStyle.YesNo)
                            If retB = MsgBoxResult.Yes Then My.Computer.FileSystem.CreateDirectory(tFolder)
                        End If
                    End If

                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' The timer is disabled first so a long DoFolderMonitor call cannot overlap another tick.
    ''' TimerRunningLng counts down in milliseconds by each Interval.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        Dim XXNullParam As String
        XXNullParam = ""
        Timer1.Enabled = False
        TimerRunningLng = TimerRunningLng - Timer1.Interval
        If TimerRunningLng <= 0 Then
            ' A False result from DoFolderMonitor leaves the timer disabled, which stops
            ' monitoring.
            If Not DoFolderMonitor("", XXNullParam) Then Exit Sub
            ' The seconds setting reloads the countdown, so "30" gives 30000 ms.
            TimerRunningLng = Val(txtFolderMonitoringSecs.Text) * 1000
        End If
        ' The timer runs again only while monitoring is checked. The label shows the milliseconds
        ' left over 1000, for example 30000 shown as "30".
        If chkFolderMonitoringActive.Checked Then
            lblMsg.Text = "Folder Monitor Timer Running, To Go=" & VB6.Format(TimerRunningLng / 1000, "#,##0") & " secs"
            Timer1.Enabled = True
        End If
    End Sub


End Class
