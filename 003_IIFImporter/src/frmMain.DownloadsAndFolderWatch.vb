' Runs the main form's download, import, folder-watch, help and purchase actions. Download
' handlers hand work to frmFTPSettings or frmHTTPSettings and then pass the downloaded files to
' PreDoIt for import, with SetCtls(False) and SetCtls(True) disabling and restoring the controls
' around the work. Folder monitoring either arms the FileSystemWatcher FSW for instant Created
' events or turns it off and offers to start Timer1 for periodic runs; FSW_Created lists the new
' file in filIIF and runs DoFolderMonitor under a lock. Form-level fields such as sAR, sarCnt,
' retB, TheFFN and lblMsg are shared and overwritten by whichever handler runs next.
Imports System.IO

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads CtlFile.dat from CTLPath line by line and applies any line of the form name=date whose
    ''' name equals dtpScanCM.Name to that picker. Later valid lines overwrite earlier ones, so the
    ''' last valid one wins. A missing file or a bad line is only logged, and pOutReason is never
    ''' written. The shared TheFFN is left holding the control file path.
    ''' </summary>
    Private Sub ReadCTLFile(Optional ByRef pOutReason As String = "")
        Dim FFN As Integer
        FFN = FreeFile()
        Dim FFNCR As Integer
        FFNCR = FreeFile()
        Dim sLine As String
        sLine = ""
        TheFFN = CTLPath & "CtlFile.dat"
        Dim dbgMsg As String
        If My.Computer.FileSystem.FileExists(TheFFN) Then
            dbgMsg = "RCF, file found " & TheFFN
            fnDebug(dbgMsg, 5, False, True, True, False, "")

            FileOpen(FFN, TheFFN, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
            While Not EOF(FFN)
                sLine = LineInput(FFN)

                dbgMsg = "RCF, data " & sLine
                fnDebug(dbgMsg, 5, False, True, True, False, "")
                ' A date that itself contains "=" splits into three or more parts, so UBound is 2
                ' or more and the line is logged as invalid. For example "x=1/2/2020=y" gives
                ' sarCnt 2 and is rejected.
                sAR = Split(sLine, "=")
                sarCnt = UBound(sAR)
                If sarCnt = 1 AndAlso sAR(0) = dtpScanCM.Name AndAlso IsDate(sAR(1)) Then
                    dtpScanCM.Value = CDate(sAR(1))
                    dbgMsg = "RCF, data=" & sAR(1)
                    fnDebug(dbgMsg, 5, False, True, True, False, "")
                Else
                    dbgMsg = "RCF, Invalid record "
                    fnDebug(dbgMsg, 5, False, True, True, False, "")
                End If

            End While

            ' Closing releases the number from FreeFile so that later FreeFile calls can hand it
            ' out again.
            FileClose(FFN)
        Else
            dbgMsg = "RCF, file not found " & TheFFN
            fnDebug(dbgMsg, 5, False, True, True, False, "")
        End If ''' CTL File
    End Sub

    Private Sub cmdRefresh_Click(sender As Object, e As EventArgs) Handles cmdRefresh.Click
        ' Rereads the folder so that files added outside the program show up in the list.
        filIIF.Refresh()
    End Sub

    Private Sub GoToSupportWebSiteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GoToSupportWebSiteToolStripMenuItem.Click
        Dim Scratch As String = "https://www.vendor.example/Support.htm"
        ' ShellExecute passes the web address to the shell, which opens it in the default browser.
        ' retB receives the result but nothing here checks it.
        retB = ShellExecute(0, vbNullString, Scratch, vbNullString, LorveTorWorkingPath, SW_NORMAL)
        L = L
    End Sub

    Private Sub GtoToContactUsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GtoToContactUsToolStripMenuItem.Click
        Dim Scratch As String = "https://www.vendor.example/Contact.php"
        retB = ShellExecute(0, vbNullString, Scratch, vbNullString, LorveTorWorkingPath, SW_NORMAL)
        L = L
    End Sub

    ''' <summary>
    ''' Calls SetCtls(True) a second time after the worker has already done so, so the controls stay
    ''' enabled whatever path the worker took.
    ''' </summary>
    Private Sub cmdFTPDownloadAndImport_Click(sender As Object, e As EventArgs) Handles cmdFTPDownloadAndImport.Click
        Dim pReason As String
        pReason = ""
        DoCmdFTPDownloadAndImport(pReason)
        SetCtls(True)
    End Sub

    ''' <summary>
    ''' Downloads every FTP file, lists exactly those files in filIIF, selects them and imports them
    ''' with PreDoIt. The return value is True on every path, including a failed download or an
    ''' empty list. Failures show only in lblMsg, and PreDoIt's reason comes back through
    ''' pOutReason. ReturnNow is raised only for the download and cleared after End With, which the
    ''' GoTo exits also reach.
    ''' </summary>
    Function DoCmdFTPDownloadAndImport(Optional ByRef pOutReason As String = "") As Boolean
        DoCmdFTPDownloadAndImport = False
        Dim I As Integer
        Dim pReason As String
        pReason = ""
        pOutReason = ""
        SetCtls(False)
        fnDebug("cmd FTP Download AndAlso Import Entered ", 5, False, True, True, False, "")
        With frmFTPSettings
            .ReturnNow = True
            If Not .DoCmdDownloadAll(pReason) Then
                lblMsg.Text = pReason
                GoTo GetOut
            End If

            'make sure downloaded files are selected
            I = I
            ' The files came down into the data folder, which PreDoIt then reads them from.
            filIIF.Path = DataPath
            filIIF.Items.Clear()
            Dim LimitOuter As Integer
            LimitOuter = .lstFTPFileIn.Items.Count - 1
            For I = 0 To LimitOuter
                filIIF.Items.Add(.lstFTPFileIn.Items(I).ToString)
                filIIF.SetSelected(I, True)
            Next
            If filIIF.SelectedItems.Count = 0 Then
                lblMsg.Text = "Nothing to import "
                GoTo GetOut
            End If

            fnDebug("cmdFTPDownloadAndImport download complete ", 5, False, True, True, False, "")
            ' The clipboard is turned off for this import if either the settings checkbox or the
            ' stop-on-none option is checked.
            bClipBoardDisabled = (FormSettingsBase.chkClipboardDisabled.Checked) OrElse (optStopOnNone.Checked)
            SetCtls(False)
            ' A blank start row defaults to "1" before PreDoIt reads it.
            If txtRowStart.Text = "" Then
                txtRowStart.Text = "1"
            End If

            ' PreDoIt's result does not change the flow. CloseSS still runs next, and the reason
            ' reaches the exit log through pOutReason.
            If Not PreDoIt(pOutReason) Then
                I = I
            End If

            ' Runs only after an import attempt, because both GoTo GetOut exits jump past it.
            CloseSS()
GetOut:
        End With
        frmFTPSettings.ReturnNow = False
        DoCmdFTPDownloadAndImport = True
        SetCtls(True)
        fnDebug("Do Cmd FTP Download and Import Exit " & DoCmdFTPDownloadAndImport & " " & pOutReason, 5, False, True, True, False, "")
    End Function

    Private Sub cmdFTPDownloadOnly_Click(sender As Object, e As EventArgs) Handles cmdFTPDownloadOnly.Click
        DoFTPDownloadONly()
        SetCtls(True)
    End Sub

    ''' <summary>
    ''' Downloads like the import path, but it does not rebuild filIIF from lstFTPFileIn and never
    ''' calls SetCtls(False). It selects whatever items the listing already holds, and nothing is
    ''' imported.
    ''' </summary>
    Private Sub DoFTPDownloadONly()
        Dim I As Integer
        Dim pReason As String = ""
        fnDebug("cmdFTPDownloadAndImport Entered ", 5, False, True, True, False, "")
        With frmFTPSettings
            .ReturnNow = True
            If Not .DoCmdDownloadAll(pReason) Then
                lblMsg.Text = pReason
                GoTo GetOut
            End If

            'make sure downloaded files are selected
            Dim LimitOuter As Integer
            LimitOuter = filIIF.Items.Count - 1
            For I = 0 To LimitOuter
                filIIF.SetSelected(I, True)
            Next
            If filIIF.SelectedItems.Count = 0 Then
                lblMsg.Text = "Nothing to import "
                GoTo GetOut
            End If
            I = I
GetOut:
        End With
        frmFTPSettings.ReturnNow = False
        SetCtls(True)
    End Sub

    Private Sub FTPDownloadAndImportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FTPDownloadAndImportToolStripMenuItem.Click
        Dim pReason As String
        pReason = ""
        DoCmdFTPDownloadAndImport(pReason)
        SetCtls(True)
    End Sub

    Private Sub FTPDownloadONLYToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FTPDownloadONLYToolStripMenuItem.Click
        DoFTPDownloadONly()
        SetCtls(True)
    End Sub

    Private Sub HTTPDownloadAndImportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HTTPDownloadAndImportToolStripMenuItem.Click
        Dim pReason As String
        pReason = ""
        ' PreDoIt imports FileToImport, here the downloaded file, when nothing is selected in filIIF.
        If DoHTTPDownloadONly() Then
            ' Clearing the selection first makes sure no leftover selection is imported in place
            ' of FileToImport.
            filIIF.ClearSelected()
            FileToImport = TheFFN
            PreDoIt(pReason)
        End If
        SetCtls(True)
    End Sub

    Private Sub HTTPDownloadONLYToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HTTPDownloadONLYToolStripMenuItem.Click
        DoHTTPDownloadONly()
        SetCtls(True)
    End Sub

    ''' <summary>
    ''' Returns False, the default Boolean value, when the HTTP settings form fails to load.
    ''' Otherwise it returns HTTPDoDownload's result, using the URL, output path, file name and
    ''' credentials from that form's text boxes.
    ''' </summary>
    Private Function DoHTTPDownloadONly() As Boolean
        With frmHTTPSettings
            If .Logical_Form_Load(0, "") Then
                DoHTTPDownloadONly = .HTTPDoDownload(.txtBaseURL.Text, .txtHTTPOutPath.Text, .txtHTTPOutFn.Text, .txtHTTPUser.Text, .txtHTTPPw.Text, lblMsg.Text)
            End If
        End With
    End Function

    Private Sub chkFoldersAreRemote_CheckedChanged(sender As Object, e As EventArgs) Handles chkFoldersAreRemote.CheckedChanged
        ' The remote-folder group is shown only while the box is checked.
        grpRemoteFolders.Visible = chkFoldersAreRemote.Checked
    End Sub

    ''' <summary>
    ''' FTP takes precedence: when both remote boxes are checked, only the FTP dialog opens because
    ''' of the jump to TheEnd. Me.Show runs on every path.
    ''' </summary>
    Private Sub cmdRemoteConfig_Click(sender As Object, e As EventArgs) Handles cmdRemoteConfig.Click
        If chkRemoteFoldersFTP.Checked Then
            If frmFTPSettings.Logical_Form_Load() Then
                frmFTPSettings.ShowDialog()
            End If
            GoTo TheEnd
        End If
        If chkRemoteFoldersHTTP.Checked Then
            With frmHTTPSettings
                If .Logical_Form_Load(0, "") Then
                    frmHTTPSettings.ShowDialog()
                End If
            End With
        End If

TheEnd:
        Me.Show()
    End Sub

    Private Sub FTPSettingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FTPSettingToolStripMenuItem.Click
        If frmFTPSettings.Logical_Form_Load() Then
            frmFTPSettings.ShowDialog()
        End If
    End Sub

    Private Sub HTTPSettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HTTPSettingsToolStripMenuItem.Click
        If frmHTTPSettings.Logical_Form_Load(0, "") Then
            frmHTTPSettings.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Opens a copy of the error log rather than the log itself. The live log is closed first if it
    ''' is open, copied over a "~"-prefixed name in the same folder, opened with ShellExecute, and
    ''' then reopened for append. For example, C:\X\Err.log splits into "C:", "X" and "Err.log" with
    ''' sarCnt 2, and the parts join back as C:\X\~Err.log. A name with no backslash gives sarCnt 0
    ''' and leaves early.
    ''' </summary>
    Public Sub mnuHelpSeeLog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpSeeLog.Click
        On Error GoTo ErrHand
        Dim ErrLogIsOpen As Boolean
        Dim OurPath As String

        ErrLogIsOpen = ErrLogOpened
        OurPath = TheErrFFN

        If ErrLogOpened Then
            CloseErrLog()
        End If

        If TheErrFFN = "" Then
            lblMsg.Text = "No Error log file set "
            MsgBox(lblMsg.Text)
            GoTo GetOut
        End If


        ' filFind lists ProdPath filtered to TheErrFFN. Only exactly one match lets the copy go
        ' ahead; zero or several matches stop with a message.
        filFind.Path = ProdPath
        filFind.FileName = TheErrFFN
        filFind.Refresh()
        sAR = Split(TheErrFFN, "\")
        sarCnt = UBound(sAR)
        If sarCnt < 1 Then
            GoTo GetOut
        End If
        If FormSettingsBase.chkErrLogNoDateTime.Checked Then
            sar2Cnt = -2
        Else
            sAR2 = Split(sAR(sarCnt), "_")
            sar2Cnt = UBound(sAR2)
        End If
        ' Only the last path part gets the "~" prefix, so the copy stays in the log's own folder.
        ' CopyFile's True lets it overwrite an earlier copy.
        sAR(sarCnt) = "~" & sAR(sarCnt) ''mark as most recent
        If filFind.Items.Count = 0 Then
            lblMsg.Text = "No Error log files found for name " & filFind.Pattern & " in " & filFind.Path
            MsgBox(lblMsg.Text)
            GoTo GetOut
        ElseIf filFind.Items.Count > 1 Then
            lblMsg.Text = "Multiple Err logs found. Please select "
            MsgBox(lblMsg.Text)
            ''required to prevent IO error
            GoTo GetOut
        End If

        OurPath = Join(sAR, "\")
        If Not (My.Computer.FileSystem.FileExists(TheErrFFN)) Then
            MsgBox("Log file not found " & vbCrLf & TheErrFFN)
            GoTo GetOut
        End If
        My.Computer.FileSystem.CopyFile(TheErrFFN, OurPath, True)
        retB = ShellExecute(0, vbNullString, OurPath, vbNullString, AaaTeXEXEPath, SW_SHOWNORMAL)
        ' DoEvents lets the form repaint, then Sleep pauses for 1000 ms before the log is reopened
        ' for append.
        DoEvents()
        Sleep(1000)
        If ErrLogIsOpen Then
            OpenErrLog("APPEND", True, True, "", "")
        End If
GetOut:
        Exit Sub

ErrHand:

        ' Error 70 is the VB runtime's permission-denied error, raised here when the log or its
        ' copy is locked.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "mnu Help See Log Err=" & Ern & " " & Erd

        If Ern = 70 Then
            Msg = "Another process is using the file(s). Hit OK when it is freed" & vbCrLf & TheErrFFN & vbCrLf & "or" & OurPath & vbCrLf & Msg & vbCrLf
            DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
            ' The choice is read back from the shared retB. No abandons the command; any other
            ' answer makes Resume retry the statement that failed.
            If retB = MsgBoxResult.No Then
                lblMsg.Text = "Operation canceled (mnuVL(22)"
                MsgBox(lblMsg.Text)
                GoTo GetOut
            Else

                Resume
            End If
        Else
            ' In testing, Stop breaks into the debugger and Resume retries the statement.
            ' Otherwise the error is reported as critical and the sub ends without a retry.
            If MyTesting Then
                Stop
                MyMsgBox(Msg, MsgBoxStyle.OkOnly, "", Nothing, Nothing)
                Resume
            Else
                DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

            End If
        End If


    End Sub

    Private Sub lblCopyRight_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblCopyRight.DoubleClick
        ' A double click checks for updates only when the label text contains the update phrase.
        If InStr(lblCopyRight.Text, "is an update available") > 0 Then
            frmProductUpdate.DoCheckForUpdate("")
        End If

    End Sub

    ''' <summary>
    ''' Handles a new file in the watched folder. The file's full path is added to filIIF, and
    ''' DoFolderMonitor processes it while the lock is held. DoingMonitorRun is set before the
    ''' duplicate check and is not cleared here. If DoFolderMonitor fails, Exit Sub releases the
    ''' lock and skips both exit log lines.
    ''' </summary>
    Private Sub FSW_Created(sender As Object, e As System.IO.FileSystemEventArgs) Handles FSW.Created
        Dim FN As String
        FN = ""
        Dim rel As String = ""
        Dim sName As String
        Dim dbgMsg As String = ""
        Dim tid As String = ""
        Dim mtid As String = ""

        tid = System.AppDomain.GetCurrentThreadId
        mtid = System.Threading.Thread.CurrentThread.ManagedThreadId
        dbgMsg = "FWS CREATED Pre SyncLock Fn=" & e.Name & " thread=" & System.AppDomain.GetCurrentThreadId & " Running=" & RunningFileNowBol & " " & Now.ToString("HH:mm:ss.fff")
        fnDebug(dbgMsg, 5, False, True, True, False, "")
        DoingMonitorRun = True
        ' With duplicate prevention on, a file whose full name DoFolderMonitor already recorded
        ' skips the import and goes straight to the exit log. When the list is Nothing, nothing is
        ' skipped.
        If chkFolderMonitorPreventDups.Checked Then
            If Not MonitorFileNamesLO Is Nothing Then
                ' The duplicate key is built from filIIF.Path plus the event's name, whereas the
                ' list receives e.FullPath. Both hold the same path only while filIIF.Path matches
                ' the folder FSW is watching.
                If MonitorFileNamesLO.Contains(filIIF.Path & "\" & e.Name) Then
                    GoTo TheEnd
                End If
            End If
        End If

        ' String literals are interned, so every call to this handler locks the same object, and
        ' DoFolderMonitor runs for one created file at a time.
        SyncLock "FSW_Created"
            FN = e.Name


            FN = e.FullPath
            filIIF.Items.Add(FN)
            If Not DoFolderMonitor("", rel) Then
                Exit Sub
            End If
        End SyncLock

        dbgMsg = "FWS CREATED after SyncLock Fn=" & e.Name & " thread=" & tid & "/" & mtid & " " & Now.ToString("HH:mm:ss.fff")
        fnDebug(dbgMsg, 5, False, True, True, False, "")
TheEnd:
        ' rel holds whatever DoFolderMonitor wrote, or stays empty when a duplicate was skipped.
        dbgMsg = "FWS Created Exit " & rel & " Name=" & sName
        fnDebug(dbgMsg, 5, False, True, True, False, "")

        DoEvents()
    End Sub

    ''' <summary>
    ''' Turns monitoring on or off. It returns at once until MainComplete is set. The seconds text
    ''' selects the mode: "0", blank or non-numeric text arms FSW for instant events. A positive
    ''' number turns FSW off and later offers to start Timer1. A negative number only shows an
    ''' invalid message and leaves FSW as it was.
    ''' </summary>
    Private Sub chkFolderMonitoringActive_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkFolderMonitoringActive.CheckStateChanged
        Dim pReason As String
        Dim FullPath As String

        pReason = ""
        If Not MainComplete Then Exit Sub


        txtDispMoveToFolder.Text = Trim(txtDispMoveToFolder.Text)
        FullPath = txtDispMoveToFolder.Text

        ''deal with timer. 
        If chkFolderMonitoringActive.Checked Then
            If (optDispRenameFileDont.Checked) Then
                pReason = "Folder Monitoring Requires File disposition to be set - so that the same files are not imported over and over."
                MsgBox("Folder Monitoring Requires File disposit to be set - so that the same files are not imported over and over.")
                ' Setting Checked to False raises this handler again, and that pass takes the
                ' unchecked branches that stop FSW and Timer1.
                chkFolderMonitoringActive.Checked = False
                GoTo GetOut
            End If
            If IsNumeric(txtFolderMonitoringSecs.Text) Then
                If txtFolderMonitoringSecs.Text = "0" Then
                    FSW.Filter = txtPattern.Text
                    FSW.Path = filIIF.Path.Replace("\", IO.Path.DirectorySeparatorChar)
                    ' Created events fire only for names that match txtPattern's filter in
                    ' filIIF's folder.
                    FSW.NotifyFilter = (NotifyFilters.FileName Or
                    NotifyFilters.DirectoryName Or
                    NotifyFilters.LastAccess)
                    FSW.EnableRaisingEvents = True
                    lblMsg.Text = "Folder instant monitor is active"

                ElseIf Val(txtFolderMonitoringSecs.Text) > 0 Then
                    FSW.EnableRaisingEvents = False
                    lblMsg.Text = "Folder monitor is active time in secs=" & txtFolderMonitoringSecs.Text
                Else
                    lblMsg.Text = "Folder monitoring value is invalid=" & txtFolderMonitoringSecs.Text
                End If
                pReason = lblMsg.Text
            ElseIf txtFolderMonitoringSecs.Text = "" Then
                FSW.Filter = txtPattern.Text
                FSW.Path = filIIF.Path.Replace("\", IO.Path.DirectorySeparatorChar)
                FSW.NotifyFilter = (NotifyFilters.FileName Or
                    NotifyFilters.DirectoryName Or
                    NotifyFilters.LastAccess)
                FSW.EnableRaisingEvents = True
                lblMsg.Text = "Folder instant monitor is active"
                pReason = lblMsg.Text
            Else

                FSW.Filter = txtPattern.Text
                FSW.Path = filIIF.Path.Replace("\", IO.Path.DirectorySeparatorChar)
                FSW.NotifyFilter = (NotifyFilters.FileName Or
                    NotifyFilters.DirectoryName Or
                    NotifyFilters.LastAccess)
                FSW.EnableRaisingEvents = True
                lblMsg.Text = "Folder instant monitor is active"
                pReason = lblMsg.Text
            End If
        Else
            FSW.EnableRaisingEvents = False
            lblMsg.Text = "Folder monitor is off "
            pReason = lblMsg.Text
        End If

        ' Works out the move-to folder. A bare name such as "Done" has sarCnt 0 and becomes
        ' SlashAdd(ProdPath & "Done"), while "C:\Done" is kept as typed. Any "%qbn%" is then
        ' replaced by QBCompanyName. Only the local FullPath changes, not the text box.
        If (FullPath = "") Then
            L = L
        Else
            sAR = Split(FullPath, "\")
            sarCnt = UBound(sAR)
            If sarCnt = 0 Then
                FullPath = SlashAdd(ProdPath & FullPath)
            End If
            FullPath = Replace(FullPath, "%qbn%", QBCompanyName)
        End If


        If chkFolderMonitoringActive.Checked Then
            If optDispRenameFileDont.Checked Then
                pReason = "Input file disposition must be set for Folder Monitoring"
                MsgBox(pReason)
                chkFolderMonitoringActive.Checked = False
                GoTo GetOut
            End If
        End If

        If chkFolderMonitoringActive.Checked Then

            ' A move disposition needs an existing target folder. Otherwise the handler stops
            ' before the timer is offered.
            If optDispMoveFile.Checked Then
                If Not My.Computer.FileSystem.DirectoryExists(FullPath) Then

                    lblMsg.Text = "Move to folder is invalid " & FullPath
                    pReason = lblMsg.Text
                    DoErrorsNoReturn(lblMsg.Text, "INFO" & vbTab & lblMsg.Text, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, True, False, True, True)
                    GoTo GetOut
                End If

            End If
            ' FSW being off means timer mode. On Yes the seconds are converted to milliseconds,
            ' for example 45 becomes 45000, Timer1 starts, and Start and Stop swap which one is
            ' enabled.
            If Not FSW.EnableRaisingEvents Then
                lblMsg.Text = "Folder Monitoring activated but must be started. Timer set for " & txtFolderMonitoringSecs.Text & " secs. Start Now?"
                fnDebug((lblMsg.Text), 5, False, True, True, False, "")
                retB = MsgBox(lblMsg.Text, MsgBoxStyle.YesNo)
                If retB = MsgBoxResult.Yes Then
                    TimerRunningLng = Val(txtFolderMonitoringSecs.Text) * 1000
                    Timer1.Enabled = True
                    mnuFolderMonitorStart.Enabled = False
                    mnuFolderMonitorStop.Enabled = Not mnuFolderMonitorStart.Enabled
                End If
            End If
        Else
            Timer1.Enabled = False
            lblMsg.Text = "Folder Monitoring disabled"
            fnDebug(lblMsg.Text, 5, False, True, True, False, "")
            mnuFolderMonitorStart.Enabled = True
            mnuFolderMonitorStop.Enabled = Not mnuFolderMonitorStart.Enabled
        End If

        ' In instant mode the watcher does the work, so both timer Start and Stop menu items are
        ' disabled.
        If FSW.EnableRaisingEvents Then
            mnuFolderMonitorStart.Enabled = False
            mnuFolderMonitorStop.Enabled = False
        End If

GetOut:
        fnDebug("chk Folder Monitoring Active Check State Changed exit " & pReason, 5, False, True, True, False, "")

    End Sub

    ''' <summary>
    ''' A blank value is accepted. Anything else must pass CheckNumerics for 0 to 86400, the number
    ''' of seconds in a day. Setting e.Cancel keeps focus in the box until the value is fixed.
    ''' </summary>
    Private Sub txtFolderMonitoringSecs_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtFolderMonitoringSecs.Validating
        Dim pReason As String
        txtFolderMonitoringSecs.Text = Trim(txtFolderMonitoringSecs.Text)
        If txtFolderMonitoringSecs.Text = "" Then GoTo GetOut
        If Not (CheckNumerics(txtFolderMonitoringSecs.Text, 0, 86400, False, False, True, pReason)) Then
            MsgBox("Invalid Montinor seconds.  Must be 0-86400 " & pReason)
            e.Cancel = True

        End If
GetOut:
    End Sub

    Public Sub mnuSeeReleaseNotes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSeeReleaseNotes.Click
        Dim Scratch As String
        Scratch = "ReleaseNotes.txt"
        Dim TheFile As String
        TheFile = ProdPath & Scratch
        ' A local ReleaseNotes.txt under ProdPath opens with its associated program. Otherwise the
        ' OK-only message is shown and the web copy is opened whatever the user does.
        If My.Computer.FileSystem.FileExists(TheFile) Then
            retB = ShellExecute(0, vbNullString, TheFile, vbNullString, AaaTeXEXEPath, SW_NORMAL)
        Else
            retB = MsgBox(Scratch & " not available. Try downloading from our web site?")
            Scratch = "https://www.vendor.example/doc/IIFImporter/" & Scratch
            retB = ShellExecute(0, vbNullString, Scratch, vbNullString, AaaTeXEXEPath, SW_NORMAL)
        End If
    End Sub

    Private Sub SeeReleaseNotesFromOurWebSiteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SeeReleaseNotesFromOurWebSiteToolStripMenuItem.Click
        Dim Scratch As String
        Scratch = "ReleaseNotes.txt"
        Scratch = "https://www.vendor.example/doc/IIFImporter/" & Scratch
        retB = ShellExecute(0, vbNullString, Scratch, vbNullString, AaaTeXEXEPath, SW_NORMAL)
    End Sub

    Private Sub PayForRenewalToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PayForRenewalToolStripMenuItem.Click
        Dim pReason As String = ""
        DoPayForRenewal(pReason)
    End Sub

    Private Sub CloseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseToolStripMenuItem.Click
        ' Closes the program after saving, as the Close (Save Setting) button does.
        cmdEnd_Click(sender, e)

    End Sub

    Private Sub ReturnToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReturnToolStripMenuItem.Click
        cmdQuit_Click(sender, e)
    End Sub

    Private Sub SaveSettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveSettingsToolStripMenuItem.Click
        ' Saves the settings of every control on this form through DoSaveSettings.
        DoSaveSettings(Me)

        lblMsg.Text = "Settings Saved"

    End Sub

    Private Sub IncreaseFontToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles IncreaseFontToolStripMenuItem.Click
        ' Each click changes the form's font size by 2 in the given direction.
        DoFontSize(Me, 2)
    End Sub

    Private Sub DecreaseFontToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DecreaseFontToolStripMenuItem.Click
        DoFontSize(Me, -2)
    End Sub

    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' LastSize is passed along so DoFormScreenChanged can compare it with the form's new size.
        DoFormScreenChanged(Me, LastSize)
    End Sub

    Private Sub NvigationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NvigationToolStripMenuItem.Click

    End Sub

    ' The partner instructions menu item ("ConsignPro Instructions") shows the partners' instructions,
    ' whose button opens the partner's page.
    Private Sub mnuFenbeTix_Click(sender As Object, e As EventArgs) Handles mnuConsignPro.Click
        frmPartnerInstructions.Show()
    End Sub

    ''' <summary>
    ''' Builds the purchase web address from product id 280, the option code pvLevelsAR(thisPV), and
    ''' "&amp;oe=yes". When thisPV is 0 or less the option stays empty, giving
    ''' "&amp;opt=&amp;oe=yes". This also sets the shared LorveTorProductID.
    ''' </summary>
    Private Sub BuyMeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BuyMeToolStripMenuItem.Click
        Dim pvRef As String = ""
        LorveTorProductID = "280"
        Dim lic As String
        lic = "&oe=yes"

        If thisPV > 0 Then
            pvRef = pvLevelsAR(thisPV)
        End If
        Dim wb As String
        wb = "https://www.vendor.example/ZenCart/index.php?main_page=product_info&cPath=2_19&products_id=" & LorveTorProductID & _
                                  "&opt=" & pvRef & lic
        retB = ShellExecute(0, vbNullString, wb, vbNullString, LorveTorPath, SW_NORMAL)

    End Sub
End Class
