' Turns the program's start-up command into import settings, and runs the shared open-file dialog.
' DoCommandArgs reads the module-level MyCommand string. If it holds a "/", it walks the pre-split
' ArgAR array up to ArgCnt, and it writes what it finds into MultipleQBCompanies, aIIFImporterM
' and controls on FormMain such as the filIIF list and optStopOnNone. A command without "/" is
' taken as one file path, realm ID or company name, while switch commands set close, silent, FTP,
' monitor, import-all and companies-file flags. DoBrowse seeds the CDOpen dialog from a path and
' file name, shows it, and hands back the chosen names in "\" form, while XMLDeb writes an object
' out as XML for debugging.
Partial Module CommonM



    ''' <summary>
    ''' Returns True only when parsing reaches the end without an exception. An empty MyCommand
    ''' exits early and returns False, while a missing folder only adds text to pOutReason and still
    ''' returns True. pDoNow makes the FTP switch run inside this call instead of only setting a
    ''' flag, and pDoRealmOnly lets REALMID and COMPANY values be captured into MultipleQBCompanies.
    ''' </summary>
    Public Function DoCommandArgs(Optional pDoNow As Boolean = False, Optional pDoRealmOnly As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        Dim companyNdx As Integer
        Dim OK As Boolean = False
        pOutReason = ""
        ' The company, realm, batch and folder choices are cleared on every call, so values from
        ' an earlier call do not carry into this one.
        MultipleQBCompanies.DoingCompanies = False
        MultipleQBCompanies.BatchCompaniesFileBol = False
        MultipleQBCompanies.DoThisRealmID = ""
        MultipleQBCompanies.DoThisQBCompanyName = ""
        MultipleQBCompanies.DoThisIIFFolder = ""
        Dim pos, i As Integer
        Dim fileName As String
        Dim eqPos As Integer
        Dim rawVal As String
        Try
            fnDebug("Do Command Args Entered Args=" & MyCommand, 5, False, True, True, False, "")
            If MyCommand = "" Then Exit Try
            ' Everything from the first ";" on is dropped, so "a.iif;x" becomes "a.iif". A ";" in
            ' the first position gives pos 0, and the command is then kept whole.
            pos = MyCommand.IndexOf(";")
            If pos > 0 Then
                MyCommand = Left(MyCommand, pos)
            End If
            ' Any command mentioning COMPAN in any case, such as Company= or COMPANIESFILE, zeroes
            ' the QuickBooks connect timer value.
            If MyCommand.ToUpper.Contains("COMPAN") Then
                aIIFImporterM.FormQBConnectDist.QBConnectTimerVal = 0
            End If
            ' InStr returns 0 when there is no "/", so only a slash-free command is treated as a
            ' single value. Any "/" sends the command to the switch loop over ArgAR.
            If InStr(MyCommand, "/") = 0 Then
                If pDoRealmOnly And MyCommand <> "" Then
                    ' Only a single key=value pair is used: "REALMID=1=2" splits into three parts
                    ' and is left in MyCommand as it stands.
                    sAR = Split(MyCommand, "=")
                    If sAR.Length = 2 Then
                        If sAR(0).Trim.ToUpper = "REALMID" Then
                            MultipleQBCompanies.DoThisRealmID = Trim(sAR(1))
                            ' The value and its key are stripped from the uppercased command, so
                            ' "RealmID=123" becomes "REALMID=", then "". FileToImport is therefore
                            ' set empty below.
                            MyCommand = MyCommand.ToUpper.Replace(MultipleQBCompanies.DoThisRealmID, "").Replace("REALMID=", "")
                        ElseIf sAR(0) = "Company" Then
                            MultipleQBCompanies.DoThisQBCompanyName = Trim(sAR(1))
                            ' The stripping uses the trimmed value before its quotes are removed,
                            ' so Company="Shop One" leaves MyCommand empty and the stored name
                            ' becomes Shop One.
                            MyCommand = MyCommand.Replace(MultipleQBCompanies.DoThisQBCompanyName, "").Replace("Company=", "")
                            If MultipleQBCompanies.DoThisQBCompanyName <> "" Then
                                If MultipleQBCompanies.DoThisQBCompanyName.StartsWith("""") Then
                                    MultipleQBCompanies.DoThisQBCompanyName = Mid(MultipleQBCompanies.DoThisQBCompanyName, 2)
                                End If
                                If MultipleQBCompanies.DoThisQBCompanyName.EndsWith("""") Then
                                    MultipleQBCompanies.DoThisQBCompanyName = Left(MultipleQBCompanies.DoThisQBCompanyName, MultipleQBCompanies.DoThisQBCompanyName.Length - 1)
                                End If
                            End If
                            ' The company is looked up by name. A found index is stored minus one,
                            ' so 3 becomes 2, and nothing is stored when the lookup fails.
                            If MultipleQBCompanies.GetNextFileCompanyViaNameOrRealm(MultipleQBCompanies.DoThisQBCompanyName, "", companyNdx, True, "", "", False, pOutReason) Then
                                MultipleQBCompanies.ThisCompaniesNdx = companyNdx - 1
                            End If
                        End If
                    End If
                End If
                ' Whatever is left of the command becomes the file to import. After a realm or
                ' company key was stripped it is normally empty, and the empty checks below then
                ' skip the path and list work.
                aIIFImporterM.FileToImport = MyCommand
                If aIIFImporterM.FileToImport <> "" AndAlso aIIFImporterM.FileToImport.StartsWith("""") Then
                    aIIFImporterM.FileToImport = Mid(aIIFImporterM.FileToImport, 2).TrimEnd(""""c)
                End If
                ' A relative path is made full from the current folder: under Mono a relative path
                ' written with "\" is found by no FileExists, though the file opens.
                If aIIFImporterM.FileToImport <> "" Then aIIFImporterM.FileToImport = IO.Path.GetFullPath(aIIFImporterM.FileToImport)
                If aIIFImporterM.FormMain.chkCommandLineNoMessages.Checked Then
                    aIIFImporterM.FormMain.optStopOnNone.Checked = True
                End If
                If My.Computer.FileSystem.FileExists(aIIFImporterM.FileToImport) Then
                    ' Blanking the last segment makes Join return the folder with a trailing "\".
                    ' For example "C:\in\a.iif" gives Path "C:\in\" and Pattern "a.iif". The full
                    ' path made above is split at "/" too, as Mono writes it (e.g. "/tmp/in/a.iif").
                    sAR = Split(aIIFImporterM.FileToImport.Replace("/", "\"), "\")
                    If sAR.Length > 0 Then
                        fileName = sAR(sAR.Length - 1)
                        sAR(sAR.Length - 1) = ""
                        aIIFImporterM.FormMain.filIIF.Path = Join(sAR, "\")
                        aIIFImporterM.FormMain.filIIF.Pattern = fileName
                        aIIFImporterM.FormMain.filIIF.Text = fileName
                        ' The pattern narrows the list to the one file name. Index 0 is selected
                        ' when the list reports exactly one selection.
                        If aIIFImporterM.FormMain.filIIF.SelectedIndices.Count = 1 Then
                            aIIFImporterM.FormMain.filIIF.SetSelected(0, True)
                        End If
                    End If
                End If
            Else
                ' ArgCnt is an inclusive upper bound, so the loop runs ArgCnt+1 times and ArgAR
                ' must hold that many entries.
                For i = 0 To ArgCnt
                    eqPos = InStr(ArgAR(i), "=")
                    KeyWord = ""
                    KeyVal = ""
                    If eqPos > 0 Then
                        ' The keyword and value are uppercased for matching. rawVal keeps the
                        ' original case, so a company name and the FILE and FOLDER paths are
                        ' stored as typed (file names are case-sensitive on Linux).
                        KeyWord = UCase(Trim(Left(ArgAR(i), eqPos - 1)))
                        rawVal = Trim(Mid(ArgAR(i), eqPos + 1))
                        KeyVal = UCase(Trim(Mid(ArgAR(i), eqPos + 1)))
                        ' In realm-only mode REALMID and COMPANY are captured here. The Select
                        ' below still runs for every key=value argument in either mode.
                        If pDoRealmOnly Then
                            If KeyWord = "REALMID" Then
                                ' Unlike the company name, the realm ID is stored uppercased,
                                ' taken from KeyVal.
                                MultipleQBCompanies.DoThisRealmID = KeyVal
                            ElseIf KeyWord = "COMPANY" Then
                                MultipleQBCompanies.DoThisQBCompanyName = rawVal
                                If MultipleQBCompanies.DoThisQBCompanyName.StartsWith("""") Then
                                    MultipleQBCompanies.DoThisQBCompanyName = Mid(MultipleQBCompanies.DoThisQBCompanyName, 2)
                                End If
                                If MultipleQBCompanies.DoThisQBCompanyName.EndsWith("""") Then
                                    MultipleQBCompanies.DoThisQBCompanyName = Left(MultipleQBCompanies.DoThisQBCompanyName, MultipleQBCompanies.DoThisQBCompanyName.Length - 1)
                                End If
                            End If
                        End If
                        ' Keys other than FILE and FOLDER, such as REALMID outside realm-only
                        ' mode, pass through here without effect or error.
                        Select Case KeyWord
                            Case "FILE"
                                aIIFImporterM.FileToImport = rawVal
                            Case "FOLDER"
                                If Not My.Computer.FileSystem.DirectoryExists(rawVal) Then
                                    ' Reasons are appended with a trailing space, so several
                                    ' missing folders are all reported, with the folder shown
                                    ' uppercased.
                                    pOutReason = pOutReason & "Folder not found " & KeyVal & " "
                                Else
                                    MultipleQBCompanies.DoThisIIFFolder = rawVal
                                    aIIFImporterM.FormMain.filIIF.Text = rawVal
                                    aIIFImporterM.FormMain.filIIF.Path = rawVal
                                End If
                        End Select
                    ElseIf UCase(ArgAR(i)) = "CLOSE" Then
                        CloseDownWhenDoneBol = True
                    ElseIf UCase(ArgAR(i)) = "SILENT" Then
                        ' SILENT also forces the stop-on-none option, the same as the no-messages
                        ' check does for a plain file command.
                        RunSilent = True
                        aIIFImporterM.FormMain.optStopOnNone.Checked = True
                    ElseIf UCase(ArgAR(i)) = UCase("CloseIfNoErrors") Then
                        CloseDownWhenDoneIfNoErrorsBol = True
                    ElseIf UCase(ArgAR(i)) = UCase("CloseIfNoWarnings") Then
                        CloseDownWhenDoneIfNoErrWarnsBol = True
                    ElseIf UCase(ArgAR(i)) = "DOWNLOAD" Then
                    ElseIf UCase(ArgAR(i)) = "DOWNLOAD_ALL" Then
                    ElseIf ArgAR(i).ToUpper.Contains(CommandFTPImport) Then
                        ' With pDoNow, the download and import run now, with DoingFTPRun True
                        ' around the call, and CloseEnd follows unless MyTesting is set. Without
                        ' pDoNow, only DoFTPImport is recorded.
                        If pDoNow Then
                            aIIFImporterM.FormMain.lblMsg.Text = aIIFImporterM.FormMain.lblMsg.Text & "Doing FTP Import"
                            fnDebug(aIIFImporterM.FormMain.lblMsg.Text, 5, False, True, True, False, "")
                            aIIFImporterM.DoingFTPRun = True
                            aIIFImporterM.FormMain.DoCmdFTPDownloadAndImport(pOutReason)
                            aIIFImporterM.DoingFTPRun = False
                            If Not MyTesting Then
                                CloseEnd("")
                            End If
                        Else
                            aIIFImporterM.DoFTPImport = True
                        End If
                    ElseIf UCase(ArgAR(i)) = "FOLDER" Then
                        If Not My.Computer.FileSystem.DirectoryExists(KeyVal) Then
                            pOutReason = "Folder not found " & KeyVal
                        Else
                            MultipleQBCompanies.DoThisIIFFolder = KeyVal
                            aIIFImporterM.FormMain.filIIF.Text = KeyVal
                        End If
                    ElseIf Trim(UCase(ArgAR(i))) = "COMPANIESFILE" Then
                        ' Below edition level 9 a message is put into Msg. The companies-file
                        ' flags are still set in both cases.
                        If thisPV < 9 Then
                            Msg = pvLevelsAR(9) & " Edition requred for Companies file "
                        End If
                        If KeyVal <> "" Then
                            aIIFImporterM.FormMain.txtFileMappingFFn.Text = KeyVal
                        End If
                        ' Both flags are set together, so batch companies-file mode also counts as
                        ' doing companies.
                        MultipleQBCompanies.BatchCompaniesFileBol = True
                        MultipleQBCompanies.DoingCompanies = True
                    ElseIf UCase(ArgAR(i)) = "REALMID" Then
                    ElseIf UCase(ArgAR(i)) = "IMPORT_ALL" Then
                        aIIFImporterM.ImportAllBol = True
                    ElseIf UCase(ArgAR(i)) = "TIMER" OrElse UCase(ArgAR(i)) = CommandMonitor Then
                        aIIFImporterM.FormMain.chkFolderMonitoringActive.Checked = True
                        aIIFImporterM.ImportAllBol = True
                    ElseIf UCase(ArgAR(i)) = "" Then
                    Else
                        ' Any other bare switch, which has no "=", is reported as unknown through
                        ' CloseWmsg.
                        CloseWmsg("Unknown line command " & ArgAR(i))
                    End If
                    ' Each argument is logged as it is handled, and logged once more in the loop
                    ' after the file check below.
                    fnDebug("FormMain Ixvonex form Go Args" & CStr(i) & "=" & ArgAR(i), 5, False, True, True, False, "")
                Next
            End If
            ' This is reached in both modes: a non-empty FileToImport that does not exist closes
            ' with a message. An "Import=<folder\pattern>" command is no file: the load imports it.
            If aIIFImporterM.FileToImport <> "" AndAlso Not My.Computer.FileSystem.FileExists(aIIFImporterM.FileToImport) AndAlso UCase(Left(MyCommand, Len("Import="))) <> UCase("Import=") Then
                Msg = "File was not Found " & aIIFImporterM.FileToImport
                CloseWmsg(Msg)
            End If
            For i = 0 To ArgCnt
                fnDebug("FormMain Ixvonex form Go Args" & CStr(i) & "=" & ArgAR(i), 5, False, True, True, False, "")
            Next
            ' Only reached when nothing threw and the command was not empty.
            OK = True
        Catch ex As Exception
            ' Ern and Erd keep the error number and message at module level. The reason text joins
            ' the exception message with any inner exception message.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Do Command Args Err=" & CStr(Err.Number) & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If MyTesting Then
                Debugger.Break()
            End If
            ' DoErrorsNoReturn gets the reason, a tab-joined CRITICAL line with the current count
            ' and TheName, and a Yes/No prompt text.
            ErrLogHandling.DoErrorsNoReturn(pOutReason, "CRITICAL" & t & CStr(InCntWorkingOn) & t & aIIFImporterM.TheName & t & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
        fnDebug("Do Command Args Exit " & CStr(OK) & " " & pOutReason, 5, False, True, True, False, "")
        Return OK
    End Function

    ''' <summary>
    ''' A bare name with no "\" is put under OSCommon.ProdPath with no separator added, so "map.txt"
    ''' becomes ProdPath &amp; "map.txt". A name containing any "\" comes back only trimmed, and a
    ''' blank name returns "".
    ''' </summary>
    Public Function FolderAddDefault(pFn As String) As String
        Dim fn As String = Trim(pFn)
        If fn <> "" AndAlso UBound(Split(fn, "\")) = 0 Then
            fn = OSCommon.ProdPath & fn
        End If
        Return fn
    End Function

    ''' <summary>
    ''' Returns True when the user picks a file whose name differs from pPath. Cancel, a name
    ''' containing "*", or a pick equal to the built wildcard path return False with a reason.
    ''' pOutFn receives the first name and pOutFnsAR all of them, and before MainComplete nothing is
    ''' shown.
    ''' </summary>
    Public Function DoBrowse(ByRef pPath As String, ByRef pFn As String, ByRef pOutFn As String, Optional ByRef pFilter As String = "", Optional ByRef pFilterIndex As Short = 1, Optional ByRef pOutFnsAR() As String = Nothing, Optional pMulti As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        Dim OK As Boolean = False
        Dim selFn As String = Nothing
        pOutReason = ""
        ' Cleared first so that a cancelled or refused call hands back Nothing and not names from
        ' an earlier browse.
        pOutFnsAR = Nothing
        Dim lastNdx, extNdx As Integer
        Dim path As String
        Dim dotParts(), pathParts(), extParts() As String
        Dim folder As String
        Dim dlgResult As DialogResult
        If Not MainComplete Then
            pOutReason = "Not maincomplete"
        Else
            Try
                fnDebug("Do Browse Entry path=" & pPath & " lblNavigateFolderName=" & aIIFImporterM.FormMain.lblNavigateFolderName.Text & " filIIF=" & aIIFImporterM.FormMain.filIIF.Text & " labIIFFolder=" & aIIFImporterM.FormMain.labIIFFolder.Text & " Multi=" & CStr(pMulti), 5, False, True, True, False, "")
                pOutFn = ""
                path = pPath
                folder = path
                ' The start folder is pPath with a trailing "\". When pPath is empty, the folder
                ' is cut from pFn instead: "C:\in\a.iif" splits at "." to "C:\in\a", then at "\"
                ' into three parts, and the last part is blanked, giving "C:\in\". If pFn has no
                ' dot or no "\", the folder stays empty.
                If Len(path) > 0 Then
                    If Right(path, 1) <> "\" Then
                        path &= "\"
                    End If
                    folder = path
                Else
                    dotParts = Split(pFn, ".")
                    If UBound(dotParts) > 0 Then
                        pathParts = Split(dotParts(0), "\")
                        lastNdx = UBound(pathParts)
                        If lastNdx > 0 Then
                            pathParts(lastNdx) = ""
                            folder = Join(pathParts, "\")
                            If Right(folder, 1) <> "\" Then
                                folder &= "\"
                            End If
                        End If
                    End If
                End If
                ' path is reused to hold a wildcard made from pPath's extension. For example,
                ' "C:\in\a.iif" gives "C:\in\*.iif", and this is the value the "Same Name" test
                ' compares with.
                pathParts = Split(pPath, "\")
                lastNdx = UBound(pathParts)
                extParts = Split(pathParts(lastNdx), ".")
                extNdx = UBound(extParts)
                pathParts(lastNdx) = ""
                If extNdx > -1 Then
                    path = Join(pathParts, "\") & "*." & extParts(extNdx)
                Else
                    path = pPath & pFn
                End If
                ' FileName is cleared so a name from the dialog's last use is not preselected.
                ' When pFn is given, the folder and pFn are joined, e.g. "C:\in\" & "a.iif".
                aIIFImporterM.FormMain.CDOpen.FileName = ""
                If pFn <> "" Then
                    aIIFImporterM.FormMain.CDOpen.FileName = folder & pFn
                End If
                ' FilterIndex is one-based, so the default pFilterIndex of 1 picks the *.iif entry
                ' of this list. A non-empty pFilter replaces the whole list, and the index then
                ' refers to that list.
                aIIFImporterM.FormMain.CDOpen.Filter = "All iif (*.iif)|*.iif|All csv (*.csv)|*.csv|All text (*.txt;*.tdt;*.tab)|*.txt;*.tdt;*.tab|All files (*.*)|*.*"
                If Len(pFilter) > 0 Then
                    aIIFImporterM.FormMain.CDOpen.Filter = pFilter
                End If
                aIIFImporterM.FormMain.CDOpen.FilterIndex = pFilterIndex
                ' InitialDirectory is set only for an existing folder; otherwise the dialog picks
                ' its own start folder.
                If My.Computer.FileSystem.DirectoryExists(folder) Then
                    aIIFImporterM.FormMain.CDOpen.InitialDirectory = folder
                End If
                aIIFImporterM.FormMain.CDOpen.Multiselect = pMulti
                fnDebug("Do Browse Show Dialog path=" & aIIFImporterM.FormMain.CDOpen.InitialDirectory & " lblNavigateFolderName=" & aIIFImporterM.FormMain.lblNavigateFolderName.Text & " filIIF=" & aIIFImporterM.FormMain.filIIF.Text & " labIIFFolder=" & aIIFImporterM.FormMain.labIIFFolder.Text, 5, False, True, True, False, "")
                dlgResult = aIIFImporterM.FormMain.CDOpen.ShowDialog()
                fnDebug("cmdCD_Click showopen returned  " & selFn & " cdFN=" & aIIFImporterM.FormMain.CDOpen.FileName & " lblNavigateFolderName=" & aIIFImporterM.FormMain.lblNavigateFolderName.Text & " filIIF=" & aIIFImporterM.FormMain.filIIF.Text & " labIIFFolder=" & aIIFImporterM.FormMain.labIIFFolder.Text, 5, False, True, True, False, "")
                ' Each early exit leaves OK False and pOutFn empty, with pOutReason saying why.
                If dlgResult = DialogResult.Cancel Then
                    aIIFImporterM.lblMsgCurr.Text = "Canceled"
                    pOutReason = "Canceled"
                    Exit Try
                End If
                If InStr(aIIFImporterM.FormMain.CDOpen.FileName, "*") > 0 Then
                    pOutReason = "has asterik"
                    Exit Try
                End If
                If path = aIIFImporterM.FormMain.CDOpen.FileName Then
                    pOutReason = "Same Name=" & path
                    Exit Try
                End If
                selFn = aIIFImporterM.FormMain.CDOpen.FileName
                aIIFImporterM.FormMain.lblMsg.Text = ""
                fnDebug("cmdCD_Click showopen returned OK " & selFn, 5, False, True, True, False, "")
                ' FileNames carries every selection when Multiselect is on, while pOutFn holds
                ' only the first.
                ' The names come back in the program's own "\" form (Mono's dialog gives "/").
                pOutFnsAR = aIIFImporterM.FormMain.CDOpen.FileNames.Select(Function(f) f.Replace("/", "\")).ToArray()
                aIIFImporterM.FormMain.filIIF.Refresh()
                pOutFn = aIIFImporterM.FormMain.CDOpen.FileName.Replace("/", "\")
                ' OK compares with the raw pPath, not the wildcard path tested above, so picking
                ' exactly the file passed in pPath returns False.
                OK = aIIFImporterM.FormMain.CDOpen.FileName <> pPath
            Catch ex As Exception
                pOutReason = "Do Browse Err=" & CStr(Err.Number) & " " & ex.Message
                If ex.InnerException IsNot Nothing Then
                    pOutReason = pOutReason & " " & ex.InnerException.Message
                End If
                If MyTesting Then
                    Debugger.Break()
                End If
                ErrLogHandling.DoErrorsNoReturn(pOutReason, "CRITICAL" & t & CStr(InCntWorkingOn) & t & aIIFImporterM.TheName & t & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
            End Try
        End If
        ' path is reused once more, for the exit log: the chosen names joined by "|", or "None"
        ' when nothing came back.
        path = "None"
        If pOutFnsAR IsNot Nothing Then
            path = Join(pOutFnsAR, "|")
        End If
        fnDebug("Do Browse Entry Exit " & CStr(OK) & " " & pOutReason & " lblNavigateFolderName=" & aIIFImporterM.FormMain.lblNavigateFolderName.Text & " filIIF=" & aIIFImporterM.FormMain.filIIF.Text & " labIIFFolder=" & aIIFImporterM.FormMain.labIIFFolder.Text & " Files=" & path, 5, False, True, True, False, "")
        Return OK
    End Function


#Disable Warning CA1801 ' Review unused parameters
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning IDE1006
#Disable Warning BC42105
    Public Function FormQueryUnload(ByRef pForm As Form, ByRef pUnloadMode As Short, ByRef pCancel As Short) As Short
#Enable Warning IDE1006
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning CA1801 ' Review unused parameters


    End Function

    Public Function XMLDebx(Optional pObj As Object = Nothing, Optional pNL As Boolean = False, Optional pEnding As String = "", Optional pFFn As String = "") As String
    End Function

    ''' <summary>
    ''' Serialises pObj as XML through XmlSerializeObj2String, writing to pFFn when given and to a
    ''' fixed Z:\temp file otherwise, and returns "" on every path.
    ''' </summary>
    Public Function XMLDeb(Optional pObj As Object = Nothing, Optional pNL As Boolean = False, Optional pEnding As String = "", Optional pFFn As String = "") As String
        Dim FFn As String
        Dim ErrCnt As Integer = 0
        ' Old-style On Error handling is used so that Resume can retry the statement that failed.
        On Error GoTo ErrHandler
        FFn = "Z:\temp\XMLDeb.xml"
        If pFFn <> "" Then
            FFn = pFFn
        End If
        XmlSerializeObj2String(pObj, FFn, "")
        Return ""
ErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "XML DEB Err=" & CStr(Ern) & " " & Erd
        ErrCnt += 1
        If MyTesting Then
            ' Under MyTesting, the first two file-in-use errors that mention a user-mapped section
            ' are logged and retried. After that, and for any other error, the debugger breaks in
            ' and the failing statement is retried.
            If ErrCnt < 3 AndAlso Ern = ErrFileInUseEn AndAlso InStr(Erd, "user-mapped section") > 0 Then
                fnDebug(Msg, 5, False, True, True, False, "")
                Resume
            End If
            Debugger.Break()
            Resume
        End If
        ' Outside MyTesting the error is only logged, and "" is returned as on success.
        fnDebug(Msg, 5, False, True, True, False, "")
        Return ""
    End Function


End Module
