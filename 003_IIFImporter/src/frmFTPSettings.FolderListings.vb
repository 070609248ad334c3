' Drives the FTP settings dialog: it lists server directories and remote files into list boxes,
' saves or closes the settings, and shows or masks the password. Each listing routine reads the
' URL, user and password from the text boxes and passes the password text through DecodePSWD. It
' then builds either an FTPClass instance, kept in the shared FTP variable, or an FTPClient, and
' fills lstFTPFolders or lstFTPFileIn. SetCtls(False) shows the wait cursor before the network
' work starts, and SetCtls(True) restores it on the normal exit path. Errors record their number
' and text in Ern and Erd and are reported through DoErrorsNoReturn or DoErrorsNoReturnCancelStop.
Imports System.Windows.Forms
Partial Public Class frmFTPSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts False, so the first click on the save button goes ahead.
    ''' </summary>
    Private dIsSaving As Boolean

    ''' <summary>
    ''' Fills lstFTPFolders with the directory names from DoGetDirectories and reports the outcome
    ''' in lblMsg; the list box is cleared inside DoGetDirectories, so an unsuccessful call leaves
    ''' it empty.
    ''' </summary>
    Private Sub DoCMDGetDirectories()
        'code is ready, but server does not seem to allow it
        Dim i As Integer
        Dim myFTPURL As String
        Dim OutReason As String
        Dim sl As List(Of String)

        On Error GoTo Err_Renamed

        Call SetCtls(False)
        lblMsg.Text = "Getting Directories "
        ' Refresh repaints the label at once, because the FTP call that follows runs on the UI
        ' thread and would otherwise hold up the redraw.
        lblMsg.Refresh()
        myFTPURL = Trim(txtFTPURL.Text)

        i = 0
        sl = DoGetDirectories(myFTPURL, OutReason)
        ' If sl comes back as Nothing, reading sl.Count raises an error that goes to Err_Renamed;
        ' a list whose first entry is vbNullString is reported with OutReason, and names are
        ' copied only when that first entry is non-empty.
        If sl.Count = 0 Then
            lblMsg.Text = "Getting Directories did not found any directories " & OutReason
        ElseIf sl.Count < 0 Then
            lblMsg.Text = "Getting Directories Failed list count < 0 " & OutReason
        ElseIf sl(0) = vbNullString Then
            lblMsg.Text = "Getting Directories Failed " & OutReason
        Else
            lblMsg.Text = "Getting Directories worked "
            For Each myFolder In sl
                lstFTPFolders.Items.Add(myFolder)
            Next
        End If

        Call SetCtls(True)
        Exit Sub

' In testing mode Stop breaks into the debugger and Resume retries the failing line; otherwise the
' error is reported and CloseEnd is called, and SetCtls(True) is not reached on this path.
Err_Renamed:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "do cmd Get Directories Err=" & Ern & " " & Erd

        If MyTesting = True Then Stop : Resume
        Call DoErrorsNoReturn(Msg, "CRITICAL" & vbTab + Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, True, False, True, True)
        Call CloseEnd("")
        Exit Sub

    End Sub   'DoCMDGetDirectories
    ''' <summary>
    ''' Clears lstFTPFolders, points a new FTPClass at pURL with the form's user, decoded password
    ''' and Windows-not checkbox, and returns whatever its GetDirectories yields; pOutReason is
    ''' ByRef so the caller sees the reason text.
    ''' </summary>
    Private Function DoGetDirectories(ByVal pURL As String,
                          Optional ByRef pOutReason As String = Nothing) As List(Of String)
        Dim dotLoc As Integer
        Dim folderNm As String = Nothing

        lstFTPFolders.Items.Clear()
        FTP = New MisaRel.FTPClass
        FTP.URLBase = pURL
        FTP.UserName = txtFTPUser.Text
        FTP.Password = DecodePSWD(txtFTPPw.Text, "")
        FTP.DoingWindowsNot = chkFTPWindowsNot.Checked
        Return FTP.GetDirectories(folderNm, pOutReason, True)

    End Function    'DoGetDirectories
    ''' <summary>
    ''' Lists the remote directory through an FTPClient and adds the matching file names to
    ''' lstFTPFileIn; it returns True only when both the directory listing and the filtered file set
    ''' come back as objects.
    ''' </summary>
    Private Function DoCmdGetFilesInFolderList(Optional ByVal pDate As String = Nothing,
                                                Optional ByRef pOutReason As String = Nothing) As Boolean
        'get all the files from the control e.g  *.iif
        Dim Rslt As Boolean
        Dim i As Integer
        Dim Msg As String = Nothing
        Dim fls As New List(Of String) 'layout name
        Dim FileExt As String
        Dim fltrDate As String
        Dim oFTPClient As CyleTra.FTPClient
        Dim fld As CyleTra.FTPdirectory
        Dim fls2 As CyleTra.FTPdirectory

        FileExt = txtFTPSourceSelectionExtension.Text
        fltrDate = dtpFTPSourceSelectionFromDateLast.Text
        '20220601 if date past do this date and clear the control date
        If pDate <> vbNullString Then fltrDate = pDate
        ' Cleared first so that a reason left over from an earlier call is never returned.
        pOutReason = Nothing

        Try
            Call SetCtls(False)

            lstFTPFileIn.Items.Clear()
            ' This also overrides pDate: with the option unchecked no date filter is applied, even
            ' when a date was passed in.
            If optFTPSourceSelectionFromDateLast.Checked = False Then fltrDate = vbNullString

            Msg = slashAddBack(txtFTPURL.Text, "/")
            Call Trim(txtFTPRemotePath.Text)
            ' Msg serves as scratch space here: it carries the decoded password into the FTPClient
            ' constructor and then "/" as the path given to ListDirectoryDetail.
            Msg = DecodePSWD(Trim(txtFTPPw.Text), "")
            oFTPClient = New CyleTra.FTPClient(Trim(txtFTPURL.Text), Trim(txtFTPUser.Text), Msg, True)
            Msg = "/"
            'if added the added remote path in the URL
            txtFTPRemotePath.Text = Trim(txtFTPRemotePath.Text)
            ' A non-blank remote path is set as the client's CurrentDirectory before the listing
            ' is requested; a blank one leaves the client's default.
            If txtFTPRemotePath.Text <> vbNullString Then oFTPClient.CurrentDirectory = txtFTPRemotePath.Text()
            fld = oFTPClient.ListDirectoryDetail(Msg, pOutReason)
            ' Nothing from ListDirectoryDetail means the directory could not be read, so
            ' pOutReason gets a prefix and Rslt stays False.
            If fld Is Nothing Then
                pOutReason = "No directory " & pOutReason
            Else
                ' GetFiles filters by the extension text and fltrDate; an empty fltrDate is passed
                ' whenever date filtering is off.
                fls2 = fld.GetFiles(FileExt, fltrDate, "")
                If fls2 Is Nothing Then
                    pOutReason = "ERROR No files " & pOutReason
                Else
                    ' Only each entry's Filename is listed; Rslt becomes True even when no file
                    ' matches and the loop runs zero times.
                    For i = 0 To fls2.Count - 1
                        i = i
                        Msg = fls2(i).Filename
                        i = i
                        lstFTPFileIn.Items.Add(Msg)
                    Next i
                    Rslt = True
                End If
            End If
        Catch ex As Exception
            ' The reason combines the error number, the exception message and any inner exception
            ' message, and is reported with InCntWorkingOn and TheName; Rslt stays False and
            ' SetCtls(True) still runs after End Try.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "FTP Do Com Returned  Err=" + CStr(Err.Number) + " " + ex.Message
            If Not ex.InnerException Is Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            Dim st = Microsoft.VisualBasic.Right(ex.StackTrace, 10)

            If MyTesting = True Then Stop
            Call DoErrorsNoReturn(pOutReason, "ERROR" & vbTab + CStr(InCntWorkingOn) + vbTab + TheName + vbTab + pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
            Exit Try
        End Try

        Call SetCtls(True)
        Return Rslt
    End Function   'DoCmdGetFilesInFolderList
    ''' <summary>
    ''' Passing Nothing leaves the date picker value in charge, used only when the date option is
    ''' checked.
    ''' </summary>
    Private Sub cmdGetFilesInFolderList_Click(sender As Object, e As EventArgs) Handles cmdGetFilesInFolderList.Click
        'default to find all files
        Call DoCmdGetFilesInFolderList(Nothing)

    End Sub    'cmdGetFilesInFolderList_Click
    ''' <summary>
    ''' Lists files at the base URL with FTPClass.GetFiles and appends the names to lstFTPFileIn
    ''' without clearing it first. Rslt is True whenever no error is raised, even when GetFiles
    ''' returns False, in which case the reason appears only in lblMsg.
    ''' </summary>
    Private Function DoCmdGetFilesInFolderListFTPClass(Optional ByRef pOutReason As String = Nothing) As Boolean
        'been quite some time since i used FTP Class - should be ok
        Dim i As Integer
        Dim FTPURLFull As String = Nothing
        Dim Rslt As Boolean
        Dim fls As New List(Of String) 'layout name

        On Error GoTo Err_Renamed

        Call SetCtls(False)
        FTP = New MisaRel.FTPClass
        FTPURLFull = slashAddBack(txtFTPURL.Text, "/")
        FTP.URLBase = FTPURLFull
        FTP.UserName = txtFTPUser.Text
        FTP.Password = DecodePSWD(txtFTPPw.Text, "")
        FTP.DoingWindowsNot = chkFTPWindowsNot.Checked

        If FTP.GetFiles(fls, Nothing, pOutReason, True, False, Nothing) = True Then
            i = 0
            For Each FileNm As String In fls
                lstFTPFileIn.Items.Add(FileNm)
            Next
        Else
            lblMsg.Text = "faild to get files " & pOutReason
        End If
        Rslt = True

        GoTo Exit_Renamed

' Sets Rslt False and resumes at Exit_Renamed, which clears the error state and still restores the
' cursor.
Err_Renamed:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "DoCmd Get Files In Folder List Err=" & Ern & " " & Erd

        If MyTesting = True Then Stop : Resume
        Call DoErrorsNoReturn(Msg, "ERROR" & vbTab + Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        Rslt = False
        Resume Exit_Renamed

Exit_Renamed:
        Call SetCtls(True)
        Return Rslt
    End Function  'DoCmdGetFilesInFolderListFTPClass

    ''' <summary>
    ''' The Boolean result is not used here; success or failure shows only in lblMsg or the error
    ''' dialog.
    ''' </summary>
    Private Sub cmdGetFiles_Click(sender As Object, e As EventArgs) Handles cmdGetFiles.Click
        Call DoCmdGetFilesInFolderListFTPClass()
    End Sub    'cmdGetFiles_Click

    Private Sub cmdGetFilesInFolderByPattern_Click(sender As Object, e As EventArgs) Handles cmdGetFilesInFolderByPattern.Click
        Call DoCmdGetFilesInFolderByPattern()

    End Sub    'cmdGetFilesInFolderByPattern_Click
    ''' <summary>
    ''' Clears lstFTPFileIn, fills it with the names whose ending matches txtInFileExt, and reports
    ''' the count; for example, three matches give "complete count=3".
    ''' </summary>
    Private Sub DoCmdGetFilesInFolderByPattern()
        Dim i As Integer
        Dim FTPURLFull As String = Nothing
        Dim Rslt As Boolean
        Dim fls As New List(Of String) 'layout name

        On Error GoTo Err_Renamed

        Call SetCtls(False)
        lblMsg.Text = "Getting Files with file extention "
        lblMsg.Refresh()

        lstFTPFileIn.Items.Clear()
        fls = GetFilesInFolderListWithEndExtension(txtInFileExt.Text)
        For Each FileNm As String In fls
            lstFTPFileIn.Items.Add(FileNm)
        Next
        Rslt = True

        lblMsg.Text = "Getting Files with pattern complete count=" & lstFTPFileIn.Items.Count
        GoTo Exit_Renamed

' Has no Resume, so after reporting, execution falls through into Exit_Renamed and the cursor is
' reset.
Err_Renamed:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "DoCmd Get Files In Folder By Pattern_Click Err=" & Ern & " " & Erd

        If MyTesting = True Then Stop : Resume
        Call DoErrorsNoReturn(Msg, "ERROR" & vbTab + Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        Rslt = False

Exit_Renamed:
        Call SetCtls(True)
    End Sub    'DoCmdGetFilesInFolderByPattern
    ''' <summary>
    ''' Returns the file names whose ending matches pFileExtNoDot. It does work only when a company
    ''' folder is selected or a remote path is typed; otherwise it returns an empty list.
    ''' </summary>
    Private Function GetFilesInFolderListWithEndExtension(ByVal pFileExtNoDot As String,
                                               Optional ByRef pOutReason As String = Nothing) As List(Of String)
        'returns list of files in folder list
        Dim i As Integer
        Dim FTPURLFull As String = Nothing
        Dim fExt As String = Nothing
        Dim fls As New List(Of String) 'all files
        Dim flsNameEndOk As New List(Of String) 'ones with correct extension

        On Error GoTo Err_Renamed
        lstFTPFileIn.Items.Clear()

        i = lstCompanyFolders.SelectedIndex
        If i > -1 Or txtFTPRemotePath.Text <> vbNullString Then
            'orig came with path of company directory
            If txtFTPRemotePath.Text <> vbNullString Then
                ' Leading slashes are trimmed from the remote path before it is appended, so
                ' "/data/in" is added as "data/in".
                FTPURLFull = slashAddBack(txtFTPURL.Text, "/") + Trim(txtFTPRemotePath.Text).TrimStart("/"c)
            Else
                ' Without a remote path, the selected lstFTPFolders item is appended to the URL
                ' text as typed.
                FTPURLFull = lstFTPFolders.SelectedItem
                FTPURLFull = txtFTPURL.Text + FTPURLFull + "/"   'wind servers are case insensitive so caps and lower 
                'are the same dir. Linux server is sensitive so caps and lower are different
            End If
            FTPURLFull = slashAddBack(FTPURLFull, "/")
            i = i

            FTP = New MisaRel.FTPClass
            FTP.URLBase = FTPURLFull
            FTP.UserName = txtFTPUser.Text
            FTP.Password = DecodePSWD(txtFTPPw.Text, "")
            FTP.DoingWindowsNot = chkFTPWindowsNot.Checked
            ' When GetFiles returns False, fls stays empty and the empty result list is returned
            ' with no reason set.
            If FTP.GetFiles(fls, Nothing, Nothing, True, False, Nothing) = True Then
                i = i
                For Each FileNm As String In fls
                    ' FTPURLFull is reused to hold the uppercased extension. The test matches only
                    ' the name's last characters, case-insensitively, so "iif" accepts
                    ' "REPORT.IIF", and a blank extension accepts every name.
                    FTPURLFull = Trim(pFileExtNoDot.ToUpper)
                    fExt = Trim(FileNm.ToUpper)
                    If FTPURLFull = vbNullString Or fExt.EndsWith(FTPURLFull) Then
                        flsNameEndOk.Add(FileNm)
                    End If
                Next
            Else
                i = i
            End If
        End If
        ' The caller also calls SetCtls afterwards; calling it twice with True leaves the cursor
        ' at its default.
        Call SetCtls(True)
        Return flsNameEndOk

' Sets pOutReason, reports with a Cancel choice, and returns a new empty list; the cursor is left
' for the caller to restore.
Err_Renamed:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Files In Folder List Err=" & Ern & " " & Erd

        If MyTesting = True Then Stop : Resume
        pOutReason = Msg
        Call DoErrorsNoReturnCancelStop(Msg, "ERROR" & vbTab + Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
        Return New List(Of String)
    End Function    'GetFilesInFolderList

    ''' <summary>
    ''' Only switches the form cursor between the wait cursor (False) and the default (True); no
    ''' controls are enabled or disabled.
    ''' </summary>
    Public Sub SetCtls(pTF As Boolean)
        If pTF = True Then
            Me.Cursor = Cursors.Default
        Else
            Me.Cursor = Cursors.WaitCursor
        End If
    End Sub    'SetCtls
    Private Sub cmdSaveSettings_Click(sender As Object, e As EventArgs) Handles cmdSaveSettings.Click
        ' dIsSaving blocks a second save while one is running; it is cleared only after
        ' SaveSettings returns.
        If dIsSaving = True Then Exit Sub
        dIsSaving = True
        cmdSaveSettings.Enabled = False 'just in case button still enabled after cancel
        iniChanged = True
        Call SaveSettings(Nothing, False, "", "", True, True, "")
        lblMsg.Text = "Settings Saved"
        cmdSaveSettings.Enabled = True
        dIsSaving = False
    End Sub    'cmdSave_Cl
    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        ' The entry is logged before On Error Resume Next, so any error after this point skips its
        ' line and the form still reaches Close.
        Call fnDebug("cmdClose FrmFTP _Click Entered ", 5, False, True, True, False, "")
        On Error Resume Next

        ' The trial notice is shown only when pvTrial is set and MyTesting is False.
        If pvTrial And MyTesting = False Then MsgBox(iTrialDaysLeft & " days left in trial. Please purchase a subscription from the Help, Buy/Subscribe me menu.")
        iniChanged = True
        Call SaveSettings(Nothing, False, "", "", True, True, "")
        ' Closing the dialog only hides it: the form instance, and so its field values, remain for
        ' the next time it is shown.
        Close()
    End Sub    'cmdClose_Click
    ''' <summary>
    ''' Wired to cmdReturn.Click despite its name.
    ''' </summary>
    Private Sub cmdQuit_Click(sender As Object, e As EventArgs) Handles cmdReturn.Click
        ' Closes without saving; unsaved edits stay in the controls.
        Close()
    End Sub    'cmdReturn 
    ''' <summary>
    ''' The user and password handlers apply the same rule: the frmMain download buttons are enabled
    ''' once all three boxes are non-empty, and clearing a box later does not disable them again.
    ''' </summary>
    Private Sub txtFTPURL_TextChanged(sender As Object, e As EventArgs) Handles txtFTPURL.TextChanged
        If txtFTPURL.Text <> vbNullString And txtFTPUser.Text <> vbNullString And txtFTPPw.Text <> vbNullString Then
            frmMain.cmdFTPDownloadOnly.Enabled = True
            frmMain.cmdFTPDownloadAndImport.Enabled = True
        End If
    End Sub    'txtFTPURL_TextChanged
    Private Sub txtFTPUser_TextChanged(sender As Object, e As EventArgs) Handles txtFTPUser.TextChanged
        If txtFTPURL.Text <> vbNullString And txtFTPUser.Text <> vbNullString And txtFTPPw.Text <> vbNullString Then
            frmMain.cmdFTPDownloadOnly.Enabled = True
            frmMain.cmdFTPDownloadAndImport.Enabled = True
        End If
    End Sub    'txtFTPUser_TextChanged
    Private Sub txtFTPPw_TextChanged(sender As Object, e As EventArgs) Handles txtFTPPw.TextChanged
        If txtFTPURL.Text <> vbNullString And txtFTPUser.Text <> vbNullString And txtFTPPw.Text <> vbNullString Then
            frmMain.cmdFTPDownloadOnly.Enabled = True
            frmMain.cmdFTPDownloadAndImport.Enabled = True
        End If
    End Sub    'txtFTPPw_TextChanged
    ''' <summary>
    ''' Returns 2 or 3 for the Monday/Wednesday/Friday lookback rule from the weekday of
    ''' pLastFileDate, and uses the Sunday/Tuesday/Thursday table when pIsDayBefore is True. A
    ''' weekday outside the chosen table still returns 2 but sets pOutReason, so the caller can tell
    ''' that the default was used.
    ''' </summary>
    Private Function GetRuleMWFNoOfFiles(ByVal pLastFileDate As Date,
                                 Optional ByVal pIsDayBefore As Boolean = False,
                                 Optional ByRef pOutReason As String = Nothing) As Short
        'only used for Mn We fri
        'MON WEDS FRI LOOKBACK rule
        Dim i As Integer
        Dim MonWedFri As Short
        ' The local variable is named DayOfWeek, so the enum is written as System.DayOfWeek in the
        ' comparisons.
        Dim DayOfWeek As Short

        ' DayOfWeek numbers run from Sunday = 0 to Saturday = 6. Example: a last file on a Sunday
        ' gives 3 when pIsDayBefore is True and 2 otherwise; a Friday gives 3 only when it is False.
        DayOfWeek = pLastFileDate.DayOfWeek()
        i = i
        pOutReason = Nothing
        If pIsDayBefore = True Then
            If DayOfWeek = System.DayOfWeek.Sunday Then
                MonWedFri = 3
            ElseIf DayOfWeek = System.DayOfWeek.Tuesday Then
                MonWedFri = 2
            ElseIf DayOfWeek = System.DayOfWeek.Thursday Then
                MonWedFri = 2
            Else
                i = i
                pOutReason = "Last day of week not matching Sun, Tues, Thurs - using 2"
                MonWedFri = 2
            End If    'DayOfWeek
        Else
            If DayOfWeek = System.DayOfWeek.Monday Then
                MonWedFri = 2
            ElseIf DayOfWeek = System.DayOfWeek.Friday Then
                MonWedFri = 3
            ElseIf DayOfWeek = System.DayOfWeek.Wednesday Then
                MonWedFri = 2
            Else
                i = i
                pOutReason = "Last day of week not matching Mon, Weds, Fri - using 2"
                MonWedFri = 2
            End If    'DayOfWeek
        End If    'pIsDayBefore
        Return MonWedFri
    End Function   'GetRuleMWFNoOfFIles   

    ''' <summary>
    ''' Checked shows the password text; unchecked masks it with "*".
    ''' </summary>
    Private Sub chkShowPW_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowPW.CheckedChanged
        If chkShowPW.Checked = True Then
            txtFTPPw.PasswordChar = ""
        Else
            txtFTPPw.PasswordChar = "*"
        End If
    End Sub    'chkShowPW_CheckedChanged
    ''' <summary>
    ''' Opens Windows Explorer on ProdPath using WinDir; with On Error Resume Next, a failed launch
    ''' is ignored.
    ''' </summary>
    Private Sub lblWorkingFolder_DoubleClick(sender As Object, e As EventArgs) Handles lblWorkingFolder.DoubleClick
        On Error Resume Next
        Dim Prog As String
        Prog = WinDir & "\Explorer.exe /e, """ & ProdPath & """"
        retB = Shell(Prog, vbNormalFocus)
    End Sub    'lblWorkingFolder_DoubleClick
    ''' <summary>
    ''' Every branch calls DoFTPFileDownloadAndDispostion with the same arguments, so its result is
    ''' returned whatever pWhen is and whichever option is checked. The import options compare pWhen
    ''' against "ImportloadEach" and "ImportloadAll".
    ''' </summary>
    Public Function DoFTPFileDownloadAndDispostionWhenIf(ByVal pWhen As String,
                                              Optional ByRef pFileNmsAR() As String = Nothing,
                                              Optional ByRef pOutReason As String = Nothing) As Integer
        'when - DownloadEach, DownloadAll, ImportEach, ImportAll, Never
        Dim QRslt As DialogResult
        On Error GoTo Err_Renamed
        Msg = "Do FTP File Download and Disposition When If Enter "
        Call fnDebug(Msg)

        If optFTPDispRenameFileDont.Checked = True Then
            'Yes, (selected to do this) check to see if its time to do it
            DoFTPFileDownloadAndDispostionWhenIf = DoFTPFileDownloadAndDispostion(pFileNmsAR, pOutReason)
        ElseIf (optFTPDispAfterDownloadEach.Checked = True And pWhen = "DownloadEach") Or
                    (optFTPDispAfterDownloadAll.Checked = True And pWhen = "DownloadAll") Or
                        (optFTPDispAfterImportEach.Checked = True And pWhen = "ImportloadEach") Or
                            (optFTPDispAfterImportAll.Checked = True And pWhen = "ImportloadAll") Then
            'do it only if user selected this  time e,g DownloadEach
            DoFTPFileDownloadAndDispostionWhenIf = DoFTPFileDownloadAndDispostion(pFileNmsAR, pOutReason)
        Else
            DoFTPFileDownloadAndDispostionWhenIf = DoFTPFileDownloadAndDispostion(pFileNmsAR, pOutReason)
        End If
' Reached both on normal completion and after an error Resume; it logs the return value and
' pOutReason.
exit_Renamed:
        Msg = "FTP File Disposition Exit " & DoFTPFileDownloadAndDispostionWhenIf & " " & pOutReason
        Call fnDebug(Msg)
        Exit Function

' After reporting, execution resumes at exit_Renamed, and the return value stays 0 unless the
' disposition call had already set it.
Err_Renamed:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do FTP File Download and Disposition When If Err=" & Ern & " " & Erd

        If MyTesting = True Then Stop : Resume
        Call DoErrorsNoReturn(Msg, "CRITICAL" & vbTab + Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        Resume exit_Renamed
    End Function   'DoFTPFileDownloadAndDispostionWhenIf
End Class
