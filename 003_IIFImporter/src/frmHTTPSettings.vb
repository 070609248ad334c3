' Settings dialog for downloading an IIF file over HTTP. Logical_Form_Load reads the saved
' settings into the controls once per form instance and can pick a starting tab. The download
' button passes the base URL, output folder, file name and credentials to HTTPDoDownload. That
' method works out the target path, puts the date-box text into the URL keywords and hands the
' transfer to GetWebFile. The date pickers and the date text boxes copy values to each other, and
' closing the form only hides it.
Imports System.ComponentModel
Public Class frmHTTPSettings
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Logical_Form_Load declares its own Static iniRead, which shadows this field, so this field
    ''' does not gate the one-time settings read.
    ''' </summary>
    Public iniRead As Boolean
    ''' <summary>
    ''' Placeholders that HTTPDoDownload replaces in the URL with the text of txtFromDate and
    ''' txtToDate; the match is case-sensitive, so "%FromDate%" stays in the URL unchanged.
    ''' </summary>
    Private Const KWFromDate As String = "%fromdate%"
    Private Const KWToDate As String = "%todate%"

    Private Sub frmHTTPSettings_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim s As String = ""
        Me.lblMsg.Text = ""
        Me.lblCopyRight.Text = My.Application.Info.Copyright.ToString
        Call SetPVEnables(Me, ToolTip1, "for testing", True, False, False, "internal use")
        If Not MyTesting Then
            ' Outside testing, tabs whose caption starts with "Tab ", "Internal", "TabPage" or
            ' "Not Used" are removed, so later tab indexes count only the tabs that remain. Over a
            ' copy: Mono's tab collection moves on past the tab after one removed.
            For Each TabPage In New ArrayList(Me.ssTab1.TabPages)
                s = TabPage.Text
                If Microsoft.VisualBasic.Left(s, 4) = "Tab " Or Microsoft.VisualBasic.Left(s, 8) = "Internal" Or Microsoft.VisualBasic.Left(s, 7) = "TabPage" Or _
                     Microsoft.VisualBasic.Left(s, 8) = "Not Used" Then
                    Me.ssTab1.TabPages.Remove(TabPage)
                End If
            Next TabPage
        End If
    End Sub
    ''' <summary>
    ''' Reads the settings on the first call only, then selects tab pTab when it exists. A negative
    ''' pTab leaves the current tab. On an error, pOutReason gets the message, and Resume Next
    ''' carries on to the end, so the result is still True.
    ''' </summary>
    Function Logical_Form_Load(Optional ByVal pTab As Short = 0, Optional ByRef pOutReason As String = "") As Boolean
        Dim TempArr As Object = Nothing
        Dim b As Boolean
        Static iniRead As Boolean = False
        Dim pError As Boolean

        On Error GoTo LFL_Err

        ' A Static local lives as long as this instance; because closing only hides the form,
        ' later calls skip the read.
        If iniRead = False Then
            Call CreateCtlCollection(Me, -3)
            b = ReadIni(Me, True, True, TempArr, False, "")
            iniRead = True
        End If
        If pTab > -1 Then
            ' Tab indexes count only the tabs left after Load removed some: with three tabs left,
            ' pTab 3 selects nothing.
            If pTab >= Me.ssTab1.TabCount Then

            Else
                Me.ssTab1.SelectTab(pTab)
            End If
        End If

        Logical_Form_Load = True
        Exit Function
LFL_Err:
        Ern = Err.Number : Erd = Err.Description
        Msg = "frm HTTP Settings LFL Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        pOutReason = Msg
        Call DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", _
              MsgBoxStyle.YesNo + MsgBoxStyle.Critical, vbNo, True, False)
        Resume Next
    End Function

    Private Sub cmdTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTest.Click
        Dim i As Integer
        Stop
        Dim argparamArray0() As String = {""}

        Me.txtHTTPOutFn.PasswordChar = ""
    End Sub

    ''' <summary>
    ''' eventSender is late-bound here; only the checkbox raises this event, so Checked resolves to
    ''' its state.
    ''' </summary>
    Private Sub chkShowPW_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkShowPW.CheckedChanged
        If eventSender.Checked Then
            txtHTTPPw.PasswordChar = ""
        Else
            txtHTTPPw.PasswordChar = "*"
        End If
    End Sub

    Private Sub lblWorkingFolder_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblWorkingFolder.DoubleClick
        On Error Resume Next
        Dim retval As Object, cmd As String
        ' Opens Explorer on the data folder; with On Error Resume Next, a failed launch is silent,
        ' and retB receives the process id Shell returns.
        cmd = WinDir & "\Explorer.exe /e, """ & DataPath & """"
        retB = Shell(cmd, AppWinStyle.NormalFocus)
    End Sub

    Private Sub cmdDownloadAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDownloadAll.Click
        Dim s As String
        Dim i As Integer = 0
        Me.txtBaseURL.Text = Trim(Me.txtBaseURL.Text)
        If Me.txtBaseURL.Text = "" Then
            MsgBox("Base URL is blank ")
            Exit Sub
        End If
        s = Me.txtBaseURL.Text
        ' lblMsg.Text is passed ByRef, so VB copies the failure reason back into the label; "Blank
        ' URL" is appended to whatever the label held before.
        If HTTPDoDownload(s, Me.txtHTTPOutPath.Text, Me.txtHTTPOutFn.Text, Me.txtHTTPUser.Text, Me.txtHTTPPw.Text,
            Me.lblMsg.Text) Then
            lblMsg.Text = "HTTP Downloads successful "
        Else
            i = i
        End If
    End Sub

    Function HTTPDoDownload(ByVal pURL As String, ByVal pPathOut As String, ByVal pFn As String, _
            Optional ByVal pUser As String = "", Optional ByVal pPW As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim i As Integer = 0
        Dim iPosn As Integer = 0, s As String = ""
        Dim pwd As String = Trim(pPW), user As String = Trim(pUser)

        On Error GoTo HDD_Err

        HTTPDoDownload = False

        pURL = Trim(pURL)
        If pURL = "" Then
            pOutReason &= "Blank URL "
            GoTo HDD_Exit
        End If

        ' A password needs a user name; a non-blank password is passed through DecodePSWD before
        ' use, and a blank one is sent as blank.
        If pwd <> "" Then
            If user = "" Then
                pOutReason = "User is Blank but Password is blank"
                GoTo HDD_Exit
            End If
            pwd = DecodePSWD(pwd)
        End If

        ' Cleared first so that after any early exit TheFFN is blank rather than the previous
        ' download's path.
        TheFFN = ""
        If pPathOut = "" Then pPathOut = DataPath
        If pFn = "" Then
            'Attempt retrieve
            s = pURL : iPosn = InStr(s, "?")
            If iPosn > 0 Then s = Trim(Microsoft.VisualBasic.Left(s, iPosn - 1))
            sAR = Split(s, "/")
            sarCnt = UBound(sAR)
            For i = 0 To sarCnt
                iPosn = InStr(UCase(sAR(i)), ".IIF")
                If iPosn > 0 Then
                    pFn = sAR(i) : Exit For
                End If
            Next i
        End If

        If pFn = "" Then
            pOutReason = "No file Name"
            GoTo HDD_Exit
        End If

        TheFFN = SlashAdd(pPathOut) & pFn
        ' Keywords are replaced after the file name is found, so the name comes from the URL as
        ' typed, and the dates only change the request.
        pURL = Replace(Replace(pURL, KWFromDate, Me.txtFromDate.Text), KWToDate, Me.txtToDate.Text)

        ' The async checkbox is passed through to GetWebFile; the return value and pOutReason are
        ' whatever GetWebFile reports.
        HTTPDoDownload = GetWebFile(pURL, TheFFN, user, pwd, chkHTTPAsync.Checked, True, False, "", pOutReason)
HDD_Exit:
        ' Every path, including Resume Next after an error, ends here, so each attempt logs its
        ' result and reason.
        Call fnDebug("HTTP Do Download All Exit " & HTTPDoDownload & " " & pOutReason)
        Exit Function
HDD_Err:
        Ern = Err.Number : Erd = Err.Description
        Msg = "HTTP Do Download All Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        ' VB errors 70 (permission denied) and 55 (file already open) are treated as a locked
        ' output file: if retB is vbYes after the prompt, Resume retries the statement that
        ' failed.
        If Ern = 70 Or Ern = 55 Then
            Msg = "File is locked by another process - Please release the file then hit OK, or No to Terminate, Cancel to abort"
            Call DoErrorsNoReturnCancelStop(Msg, "ERROR" & vbTab & Msg, "", vbYesNo, -4, False, False, True, True)
            If retB = vbYes Then Resume
        End If
        ' Any other error sets pOutReason, prompts, and then continues after the failing
        ' statement.
        Msg = "An Internal program has occurred " & vbCrLf & vbCrLf & Msg
        pOutReason = Msg
        Call DoErrorsNoReturnStdCancel(Msg, "CRITICAL", "YES to continue, NO to terminate, Cancel to cancel operation", _
              vbYesNoCancel + MsgBoxStyle.Critical, vbNo, False, False, True, 1, True, "")
        Resume Next
    End Function

   Private Sub cmdReturn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReturn.Click

        If pvTrial Then Call fnDebug("cmd return Trial ends in " & iTrialDaysLeft & " days", 5, False, True, True, False, "") : MsgBox("Trial ends in " & iTrialDaysLeft & " days")

        ' Closes the dialog without saving. A closed dialog is only hidden: the same instance and
        ' its unsaved values stay in memory.
        Me.Close()

    End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click

        If pvTrial Then Call fnDebug("cmd Close Trial ends in " & iTrialDaysLeft & " days", 5, False, True, True, False, "") : MsgBox("Trial ends in " & iTrialDaysLeft & " days")

        ' Saves, then closes the dialog; the form stays loaded for reuse.
        iniChanged = True : SaveSettings(Nothing, False, "", "", True, True, "")
        Me.Close()
    End Sub

    Private Sub frmHTTPSettings_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        Me.Hide()
    End Sub

    Private Sub frmHTTPSettings_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        ' The form is only hidden, so its instance and values survive for the next call. A close
        ' while shown as a dialog goes on (a dialog is hidden, not disposed, and the forms it
        ' disabled are enabled again); any other close is cancelled.
        eventArgs.Cancel = Not Modal
        Me.Hide()
    End Sub

    ''' <summary>
    ''' The picker's displayed text, not its Value, goes into the box, so the URL gets the date in
    ''' the picker's display format.
    ''' </summary>
    Private Sub dtpHTTPSourceSelectionFromDateLast_ValueChanged(sender As Object, e As EventArgs) Handles dtpHTTPSourceSelectionFromDateLast.ValueChanged
        Me.txtFromDate.Text = Me.dtpHTTPSourceSelectionFromDateLast.Text
    End Sub


    Private Sub dtpHTTPSourceSelectionToDate_ValueChanged(sender As Object, e As EventArgs) Handles dtpHTTPSourceSelectionToDate.ValueChanged
        Me.txtToDate.Text = Me.dtpHTTPSourceSelectionToDate.Text
    End Sub

    ''' <summary>
    ''' iniChanged is set before SaveSettings, the same order cmdClose uses, and the form stays
    ''' open.
    ''' </summary>
    Private Sub cmdSaveSettings_Click(sender As Object, e As EventArgs) Handles cmdSaveSettings.Click
        iniChanged = True
        Call SaveSettings(Nothing, False, "", "", True, True, "")
        Me.lblMsg.Text = "Settings have been saved "
    End Sub

    Private Sub txtFromDate_Validated(sender As Object, e As EventArgs) Handles txtFromDate.Validated
        If Me.txtToDate.Text <> "" Then
            If MainComplete Then
            Else
            End If
        End If
    End Sub

    ''' <summary>
    ''' A blank date is allowed, and dates are checked only once MainComplete is set. An unparsable
    ''' date cancels validation, which keeps focus in the box. A valid date moves the picker, and
    ''' the picker's ValueChanged writes its formatted text back here; if the date is unchanged, no
    ''' event fires and the typed text stays.
    ''' </summary>
    Private Sub txtFromDate_Validating(sender As Object, e As CancelEventArgs) Handles txtFromDate.Validating
        Me.txtFromDate.Text = Trim(Me.txtFromDate.Text)
        If Me.txtFromDate.Text <> "" Then '2.1.2961
            If MainComplete Then
                If IsDate(Me.txtFromDate.Text) = False Then '2.1.2961
                    MsgBox("Invalid date format ")
                    e.Cancel = True
                Else '2.1.2961
                    Me.dtpHTTPSourceSelectionFromDateLast.Value = CDate(Me.txtFromDate.Text) '2.1.2961
                End If
                Dim p As String = Me.dtpHTTPSourceSelectionFromDateLast.Text '2.1.2961
            End If
        End If
    End Sub


    ''' <summary>
    ''' Same rules as the from-date; TVX only exits the handler after a rejected date.
    ''' </summary>
    Private Sub txtToDate_Validating(sender As Object, e As CancelEventArgs) Handles txtToDate.Validating
        Me.txtToDate.Text = Trim(Me.txtToDate.Text)
        If Me.txtToDate.Text <> "" Then '2.1.2961
            If MainComplete Then
                If IsDate(Me.txtToDate.Text) = False Then '2.1.2961
                    MsgBox("Invalid date format ")
                    e.Cancel = True
                    GoTo TVX
                Else '2.1.2961
                    Me.dtpHTTPSourceSelectionToDate.Value = CDate(Me.txtToDate.Text) '2.1.2961
                End If
            End If
        End If
TVX:
    End Sub

    Private Sub lblWorkingFolder_Click(sender As Object, e As EventArgs) Handles lblWorkingFolder.Click

    End Sub
End Class
