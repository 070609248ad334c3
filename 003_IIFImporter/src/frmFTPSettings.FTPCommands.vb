' Runs a form's FTP actions: listing remote files, picking which ones to download, downloading,
' uploading, deleting, renaming, listing remote folders, and loading control values from a control
' file. Each FTP action builds a new FTPClass from the URL, user and password boxes, disables the
' controls with SetCtls(False) and turns them back on with SetCtls(True) before returning. The
' download paths fill lstFTPFileIn through DoCmdGetFilesInFolderList and then read its items and
' check marks. Split results pass through the shared sAR and sarCnt fields, and errors are
' reported through ErrLogHandling.DoErrorsNoReturn.
Imports MisaRel

Partial Class frmFTPSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set on the first Load so that later Loads of the same form skip the one-time setup.
    ''' </summary>
    Private FirstLoadDone As Boolean

    ''' <summary>
    ''' Reads "name=value" lines from the control file and copies each value into the Text of the
    ''' control with that name in ControlCollection2Write. A missing file still returns True, so
    ''' callers must check pOutReason. On a trapped error it closes the file, reports, and returns
    ''' False if the report returns.
    ''' </summary>
    Public Function ReadCtlCollectionSub(Optional ByRef pOutReason As Object = Nothing) As Boolean
        Dim sLin As String = 0
        Dim CtlFN2R As Short = FreeFile()

        On Error GoTo ErrorHandler
        ' TheFFN is a shared field, so the last path read stays visible to other code in the
        ' class.
        TheFFN = OSCommon.CTLPath & CtlFN
        If Not My.Computer.FileSystem.FileExists(TheFFN) Then
            pOutReason = "FTP Control file not found " & TheFFN
            fnDebug(pOutReason, 5, False, True, True, False, "")
            GoTo NormalExit
        End If

        FileOpen(CtlFN2R, TheFFN, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)

        While Not EOF(CtlFN2R)
            sLin = LineInput(CtlFN2R)
            fnDebug("FTP Control file rec=" & sLin, 5, False, True, True, False, "")
            sAR = Split(sLin, "=")
            sarCnt = UBound(sAR)
            ' UBound is 1 only when a line has exactly one "="; "txtFTPUser=abc" gives
            ' {"txtFTPUser","abc"}, while "a=b=c" gives UBound 2 and the line is skipped, as is a
            ' line with no "=".
            If sarCnt = 1 Then
                If Not ControlCollection2Write Is Nothing Then
                    CTL = CType(ControlCollection2Write.Item(sAR(0)), Control)
                    ' The check against Nothing lets a name with no matching control pass without
                    ' changing anything.
                    If CTL IsNot Nothing Then
                        CTL.Text = sAR(1)
                    End If
                Else
                    fnDebug("Read Ctl Collection Sub - is nothing ", 5, False, True, True, False, "")
                End If
            End If
        End While
        FileClose(CtlFN2R)
NormalExit:
        ' The Return keeps the success path from falling into the error handler below.
        Return True
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Read Ctl Collection Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        FileClose(CtlFN2R)
        pOutReason = Msg
        ErrLogHandling.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, 7, True, False, True, True)
    End Function
    Private Sub frmFTPSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim x As Integer = 0
        Dim sTabPgTxt As String = 0
        On Error GoTo ErrorHandler

        lstFTPFileIn.Items.Clear()
        ' FirstLoadDone limits the ticking, caption and tab pruning to the first Load. The list clear and the
        ' label update run on every Load.
        If Not FirstLoadDone Then
            FirstLoadDone = True
            Text = "IIFImporter FTP Settings "
            For x = 0 To lstFolderToUse.Items.Count - 1
                lstFolderToUse.SetItemChecked(x, True)
            Next
            SetPVEnables(Me, ToolTip1, "for testing", True, False, False, "internal use")
            ' In testing the tab pruning is skipped, so every tab stays visible.
            If MyTesting Then GoTo NormalExit
            ' Over a copy: Mono's tab collection moves on past the tab after one removed.
            For Each TabPage In New ArrayList(SSTab1.TabPages)
                sTabPgTxt = TabPage.Text
                ' Compared by prefix: "TabPage3" and "Tab 2" are removed, but "Tabular" is kept
                ' because "Tab " needs the trailing space.
                If Strings.Left(sTabPgTxt, 4) = "Tab " _
                        Or Strings.Left(sTabPgTxt, 8) = "Internal" _
                        Or Strings.Left(sTabPgTxt, 7) = "TabPage" _
                        Or Strings.Left(sTabPgTxt, 8) = "Not Used" Then
                    SSTab1.TabPages.Remove(TabPage)
                End If
            Next
        End If
NormalExit:
        lblWorkingFolder.Text &= " " & OSCommon.ProdPath
        lblMsg.Text = vbNullString
Exit Sub
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Frm FTP Settings Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        ' The error is reported twice with different fifth-from-last flags, and then the form
        ' closes through CloseEnd.
        ErrLogHandling.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, 7, False, False, True, True)
        ErrLogHandling.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, 7, True, False, True, True)
        CloseEnd("")
    End Sub
    Private Sub cmdDownloadAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDownloadAll.Click

        DoCmdDownloadAll()
    End Sub
    ''' <summary>
    ''' Refreshes the remote list, selects files whose names come after a cutoff date, up to a
    ''' count, and hands them to DoFTPFileDownloadAndDispostionWhenIf. It returns True only when it
    ''' reaches the end; a bad last-file name or a non-positive count leaves it False with
    ''' pOutReason set.
    ''' </summary>
    Public Function DoCmdDownloadAll(Optional ByRef pOutReason As String = Nothing) As Boolean
        Dim x As Integer = 0
        Dim DtTmLngString As String = Nothing
        Dim sFFN As String = Nothing
        Dim RetRef As String = Nothing
        Dim NewFileNames() As String
        Dim filesDownloaded As Integer = 0
        Dim Filecount As Integer
        Dim sLngDateTime As DateTime
        Dim LastLngSelectDateTime As DateTime
        Dim RuleFlag As Boolean
        Dim NoOfFilestoDownload As Integer = 0

        On Error GoTo ErrorHandler

        lblMsg.Text = "Starting FTP Download "
        lblMsg.Refresh()

        If DoCmdGetFilesInFolderList(Nothing, pOutReason) Then

            filesDownloaded = 0
            ' Sized to the whole list, so any number of selected names fits before the final trim.
            ReDim NewFileNames(lstFTPFileIn.Items.Count - 1)
            lblMsg.Text = "Starting FTP Downloading of files count=" & Format(lstFTPFileIn.Items.Count, FormatLarge)
            lblMsg.Refresh()
            frmMain.lblMsg.Text = lblMsg.Text
            frmMain.lblMsg.Refresh()

            ' With "neither" chosen, or a blank rule, the cutoff stays the default Date (the
            ' earliest date) and the count stays 0, so no cap applies and every item is selected.
            If optFTPSourceSelectionFromNeither.Checked Then
                x = x
            ElseIf Trim(cboFTPSelectRule.Text) <> Nothing Then

                LastLngSelectDateTime = dtpFTPLastFile.Value
                ' Only the part of the last-file name before its first "." must be a date; a name
                ' with no "." gives UBound 0 and is rejected.
                If optFTPSourceSelectionFromNameIsDate.Checked And txtFTPLastFn.Text <> Nothing Then
                    sAR = Split(txtFTPLastFn.Text, ".")
                    sarCnt = UBound(sAR)
                    If sarCnt > 0 Then
                        DtTmLngString = sAR(0)
                        If IsDate(DtTmLngString) Then
                            LastLngSelectDateTime = CDate(DtTmLngString)
                        Else
                            pOutReason = "FTP Do cmd Command All file name is not a date " & txtFTPLastFn.Text
                            Msg = pOutReason
                            ErrLogHandling.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, 7, False, False, True, True)
                            GoTo NormalExit
                        End If
                    Else
                        pOutReason = "FTP Do cmd Command All file name is not of type date.nnn " & txtFTPLastFn.Text
                        Msg = pOutReason
                        ErrLogHandling.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, 7, False, False, True, True)
                        GoTo NormalExit
                    End If
                End If

                ' A typed count above zero overrides the rule; otherwise GetRuleMWFNoOfFiles
                ' computes the count from the cutoff and may set RuleFlag and pOutReason.
                If Val(txtFilesToDownload.Text) > 0 Then
                    NoOfFilestoDownload = Val(txtFilesToDownload.Text)
                Else
                    NoOfFilestoDownload = GetRuleMWFNoOfFiles(LastLngSelectDateTime, RuleFlag, pOutReason)
                    ' A reason from the rule is only shown here; the count check below decides
                    ' whether to go on.
                    If pOutReason <> Nothing Then
                        lblMsg.Text = pOutReason
                        lblMsg.Refresh()
                    End If
                End If
                If NoOfFilestoDownload <= 0 Then
                    pOutReason = "FTP Downloaded no of files to downloaded is not positive (" & NoOfFilestoDownload & ") "
                    GoTo NormalExit
                End If
            End If 'SourceSelection
            filesDownloaded = 0
            For Filecount = 0 To lstFTPFileIn.Items.Count - 1
                sFFN = lstFTPFileIn.Items(Filecount)
                sAR = Split(sFFN, ".")
                sarCnt = UBound(sAR)
                If sarCnt > 0 Then
                    sFFN = sAR(0)
                Else
                    ' A name with no "." is tested using the name itself.
                    sFFN = sAR(0)
                End If
                ' Date-named files are taken only when newer than the cutoff, while names that
                ' don't parse as dates are always taken.
                If IsDate(sFFN) Then

                    If CDate(sFFN) > LastLngSelectDateTime Then
                        NewFileNames(filesDownloaded) = lstFTPFileIn.Items(Filecount).ToString
                        lstFTPFileIn.SetItemChecked(Filecount, True)
                        ' The cap is checked before the increment: with a count of 3, the stores
                        ' go to slots 0, 1 and 2, and the loop exits at 2 >= 2 with
                        ' filesDownloaded = 2.
                        If filesDownloaded >= NoOfFilestoDownload - 1 And NoOfFilestoDownload > 0 Then
                            Exit For
                        End If
                        filesDownloaded += 1
                    End If
                Else
                    NewFileNames(filesDownloaded) = lstFTPFileIn.Items(Filecount).ToString
                    lstFTPFileIn.SetItemChecked(Filecount, True)
                    If filesDownloaded >= NoOfFilestoDownload - 1 And NoOfFilestoDownload > 0 Then
                        Exit For
                    End If
                    filesDownloaded += 1
                End If
            Next

            ' After an early exit filesDownloaded is the last index used, so the array keeps
            ' exactly the capped names; when the loop runs to its end it is the number selected,
            ' so one empty slot is left at the end (2 picks give 3 slots).
            ReDim Preserve NewFileNames(filesDownloaded)
            x = DoFTPFileDownloadAndDispostionWhenIf("DownloadEach", NewFileNames, Nothing)
        Else
            lblMsg.Text = "No Files to download " & pOutReason
        End If

        ' When ReturnNow is set, the control values are saved through WriteCtlCollectionSub and
        ' the form hides itself instead of staying open.
        If ReturnNow Then
            If Not WriteCtlCollectionSub(RetRef) Then
                fnDebug("Do Cmd Download All Write Ctls failed" & RetRef, 5, False, True, True, False, "")
            End If
            Hide()
        End If
        DoCmdDownloadAll = True
NormalExit:
        ' Every exit, including the error path through Resume, passes here so the controls are
        ' turned back on.
        SetCtls(True)
        Exit Function
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "do cmd Download New Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        ErrLogHandling.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, 7, True, False, True, True)
        Resume NormalExit
    End Function
    ''' <summary>
    ''' Only refreshes the remote list, then reports that there is nothing to download and returns
    ''' True.
    ''' </summary>
    Private Function DoCmdDownloadAllOld(Optional ByRef pOutReason As String = Nothing) As Boolean
        DoCmdGetFilesInFolderList(Nothing, pOutReason)
        DoCmdDownloadAllOld = True
        lblMsg.Text = "No Files to download "
NormalExit:
        SetCtls(True)
Exit Function
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "cmd Download New Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        ErrLogHandling.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, 7, True, False, True, True)
        Resume NormalExit
    End Function
    ''' <summary>
    ''' Downloads every listed file in one FTP.Download batch. It refills lstFTPFileIn, checks every
    ''' item and maps each name to a path in the data folder. Names that would land outside that
    ''' folder are logged and left as Nothing in both arrays.
    ''' </summary>
    Private Function DoCmdDownloadAllFTPCLass(Optional ByRef pOutReason As String = Nothing) As Boolean
        Dim x As Integer = 0
        Dim FName As String = Nothing
        Dim sFFN As String = Nothing

        On Error GoTo ErrorHandler
        SetCtls(False)
        FTP = New FTPClass
        lstFTPFileIn.Items.Clear()
        If Not DoCmdGetFilesInFolderList(Nothing, pOutReason) Then GoTo NormalExit

        For x = 0 To lstFTPFileIn.Items.Count - 1
            lstFTPFileIn.SetItemChecked(x, True)
        Next x

        If lstFTPFileIn.CheckedItems.Count = 0 Then
            lblMsg.Text = "Nothing Selected "
            GoTo NormalExit
        End If

        ' FName is still Nothing here, so nothing is added after the base URL.
        FTP.URLBase = slashAddBack(txtFTPURL.Text, "/") & FName
        FTP.UserName = txtFTPUser.Text
        FTP.Password = DecodePSWD(txtFTPPw.Text, "")

        Dim NewFileNames(), sNewFFNs() As String

        If lstFTPFileIn.Items.Count <= 0 Then             ' if well no files to download, get out
            lblMsg.Text = "No Files to download "
            GoTo NormalExit
        End If

        ' Both arrays use the list positions, so the remote name and the local path for one item
        ' share an index even when other items are skipped.
        ReDim NewFileNames(lstFTPFileIn.Items.Count - 1)
        ReDim sNewFFNs(lstFTPFileIn.Items.Count - 1)

        For x = 0 To lstFTPFileIn.Items.Count - 1
            If lstFTPFileIn.GetItemChecked(x) Then
                FName = lstFTPFileIn.Items.Item(x).ToString
                If IsFileInDataFolder(OSCommon.DataPath, FName) Then
                    sFFN = OSCommon.DataPath & FName
                    NewFileNames(x) = FName
                    sNewFFNs(x) = sFFN
                Else
                    fnDebug("Download skipped, local name leaves data folder " & FName, 5, False, True, True, False, "")
                End If
            End If
        Next x

        If FTP.Download(Nothing, Nothing, NewFileNames, sNewFFNs, pOutReason) Then
            ' The count shown is the whole list, including any names skipped by the folder check.
            lblMsg.Text = "Download complete count=" & lstFTPFileIn.Items.Count
        Else
            lblMsg.Text = "Download complete failed " & pOutReason
        End If

        DoCmdDownloadAllFTPCLass = True
NormalExit:
        SetCtls(True)
Exit Function
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "cmd Download New Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        ErrLogHandling.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, 7, True, False, True, True)
        Resume NormalExit
    End Function
    ''' <summary>
    ''' True only when folder plus name resolves to a file directly inside pFolder. With "C:\Data\",
    ''' "a.csv" gives directory "C:\Data", which matches the "_" probe and passes; "..\a.csv" gives
    ''' "C:\" and "sub\a.csv" gives "C:\Data\sub", and both fail. pFolder must end with a separator
    ''' for the probe to name the folder itself. Empty names and paths that GetFullPath rejects
    ''' return False.
    ''' </summary>
    Private Function IsFileInDataFolder(ByVal pFolder As String, ByVal pFileName As String) As Boolean
        Try
            If String.IsNullOrEmpty(pFileName) Then Return False
            Dim sTarget As String = System.IO.Path.GetFullPath(pFolder & pFileName)
            Dim sBase As String = System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(pFolder & "_"))
            Return String.Equals(System.IO.Path.GetDirectoryName(sTarget), sBase, StringComparison.OrdinalIgnoreCase)
        Catch
            Return False
        End Try
    End Function
    Private Sub CmdDownloadTest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdDownloadTest.Click
        Dim x As Integer = 0
        Dim OutReason As String = Nothing
        On Error GoTo ErrorHandler
        If MyTesting Then Stop
        SetCtls(False)
        FTP = New FTPClass
        FTP.URLBase = txtFTPURL.Text
        FTP.UserName = txtFTPUser.Text
        FTP.Password = DecodePSWD(txtFTPPw.Text, "")

        ' This form passes one remote and one local name with no arrays, the reverse of the batch
        ' call in DoCmdDownloadAllFTPCLass.
        Dim ss As Boolean = FTP.Download("IDS.csv", "z:\Temp\Text.Dat", Nothing, Nothing, OutReason)

        If ss = True Then
            x = x
        Else
            x = x
            lblMsg.Text = OutReason
        End If
NormalExit:
        SetCtls(True)
Exit Sub
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Cmd download test Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        ErrLogHandling.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, 7, False, False, True, True)
        Resume NormalExit
    End Sub
    Private Sub cmdUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpload.Click
        Dim x As Integer = 0
        Dim pOutReason As String = Nothing
        Dim pInLclPathFileName As String = Nothing
        SetCtls(False)
        ' The file named in the remote file box is sent from the data folder.
        pInLclPathFileName = OSCommon.DataPath & Trim(txtFTPRemoteFFn.Text)
        FTP = New FTPClass
        FTP.URLBase = txtFTPURL.Text
        FTP.UserName = txtFTPUser.Text
        FTP.Password = DecodePSWD(txtFTPPw.Text, "")
        ' Only a failure writes to lblMsg; after a success the earlier message is left as it was.
        Dim ret As Boolean = FTP.Upload(pOutReason, pInLclPathFileName)
        If ret = True Then
            x = x
        Else
            x = x
            lblMsg.Text = pOutReason
        End If
        SetCtls(True)
    End Sub
    Private Sub cmdDeleteFTPFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteFTPFile.Click

        DocmdDeleteFTPFile()
    End Sub
    Private Sub DocmdDeleteFTPFile()
        Dim FileToDelete As String = Nothing
        Dim OutReason As String = Nothing
        SetCtls(False)
        ' The trimmed value is written back so that the box shows exactly the name that is sent
        ' for deletion.
        txtFTPRemoteFFn.Text = txtFTPRemoteFFn.Text.Trim
        FileToDelete = txtFTPRemoteFFn.Text
        FTP = New FTPClass
        FTP.URLBase = txtFTPURL.Text
        FTP.UserName = txtFTPUser.Text
        FTP.Password = DecodePSWD(txtFTPPw.Text, "")
        If FTP.Delete(FileToDelete, False, OutReason) Then
            lblMsg.Text = "Deleted " & FileToDelete
        Else
            lblMsg.Text = OutReason & " trying to delete " & FileToDelete
        End If
        SetCtls(True)
    End Sub
    Private Sub cmdRenameFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRenameFile.Click
        Dim strNewFile As String = Nothing
        Dim OutErrMsg As String = Nothing
        SetCtls(False)
        txtFTPRemoteFFn.Text = txtFTPRemoteFFn.Text.Trim
        ' The new name is the old one with ".done" added, so "a.csv" becomes "a.csv.done".
        strNewFile = txtFTPRemoteFFn.Text & ".done"
        FTP = New FTPClass
        FTP.URLBase = txtFTPURL.Text
        FTP.UserName = txtFTPUser.Text
        FTP.Password = DecodePSWD(txtFTPPw.Text, "")
        If FTP.Rename(txtFTPRemoteFFn.Text, strNewFile, OutErrMsg, False, True) Then
            lblMsg.Text = "Renamed successed"
        Else
            lblMsg.Text = OutErrMsg
        End If
        SetCtls(True)
    End Sub
    Private Sub cmdGetDirectoriesInFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGetDirectoriesInFolder.Click

        DocmdGetDirectoriesInFolder()
    End Sub
    ''' <summary>
    ''' For each checked entry in lstFolderToUse, lists the subfolders under URL/entry/ and adds
    ''' each one not already present to lstCompanyFolders. The list is cleared only once, so
    ''' duplicates are removed across all checked entries. lblMsg ends up showing only the result
    ''' for the last entry.
    ''' </summary>
    Private Function DocmdGetDirectoriesInFolder(Optional ByRef pOutReason As String = Nothing) As Boolean
        Dim x As Integer = 0
        Dim pt As String = Nothing
        Dim OutErrMsg As String = Nothing
        Dim DirInCompanyList As Boolean
        Dim sFFN As String = Nothing
        Dim myDirectoriesToGet As String = Nothing
        Dim lCheckedItem As String
        On Error GoTo ErrorHandler
        SetCtls(False)
        lblMsg.Text = "Getting Directories "
        lblMsg.Refresh()
        lstCompanyFolders.Items.Clear()
        For x = 0 To lstFolderToUse.Items.Count - 1
            If lstFolderToUse.GetItemChecked(x) Then
                lCheckedItem = lstFolderToUse.Items(x)
                myDirectoriesToGet = lCheckedItem
                ' The first assignment is overwritten; the URL is always base URL, slash, entry,
                ' trailing slash.
                myDirectoriesToGet = slashAddBack(txtFTPURL.Text, "/") & lCheckedItem & "/"
                Dim NewDirectories As List(Of String) = DoGetDirectories(myDirectoriesToGet, OutErrMsg)
                ' An empty list and a list whose first item is Nothing both count as a failure for
                ' that entry, and the loop moves on to the next one.
                If NewDirectories.Count < 1 Then
                    lblMsg.Text = "Getting Directories Failed list count < 1"
                ElseIf NewDirectories(0) = Nothing Then
                    lblMsg.Text = "Getting Directories Failed " & OutErrMsg
                Else
                    lblMsg.Text = "Getting Directories worked "
                    For Each pt In NewDirectories
                        DirInCompanyList = False
                        ' A linear scan over the names added so far, so a name returned by two
                        ' entries appears only once.
                        For FolderIdx As Short = 0 To lstCompanyFolders.Items.Count - 1
                            If pt = lstCompanyFolders.Items(FolderIdx) Then
                                DirInCompanyList = True
                                Exit For
                            End If
                        Next FolderIdx
                        If Not DirInCompanyList Then
                            lstCompanyFolders.Items.Add(pt)
                        End If
                    Next
                End If 'NewDirectories.Count
                sFFN = OSCommon.DataPath & pt
                x = x
            End If
        Next
        DocmdGetDirectoriesInFolder = True
NormalExit:
        ' Logs the result on every exit, with False and the error text when the handler ran.
        fnDebug("Go cmd Get Directions In Folder exit " & DocmdGetDirectoriesInFolder & " " & pOutReason, 5, False, True, True, False, "")
        SetCtls(True)
Exit Function
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "do cmd Get Directories in folder_Click Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        pOutReason = Msg
        ErrLogHandling.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, 7, False, False, True, True)
        ErrLogHandling.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, 7, True, False, True, True)
        Resume NormalExit
    End Function
    Private Sub cmdGetDirectories_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGetDirectories.Click
        ' Delegates to DoCMDGetDirectories, so the work and its error reporting happen there.
        DoCMDGetDirectories()
Exit Sub
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "cmd Get Directories_Click Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        ErrLogHandling.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo, 7, True, False, True, True)
    End Sub
End Class
