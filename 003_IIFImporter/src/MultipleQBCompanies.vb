''' <summary>
''' Loads a tab-separated companies file into four parallel arrays (folder, company name, code or
''' realm, file pattern) that share one row index, then drives a batch import across those rows.
''' FileMapLoadCompaniesFile fills the arrays and CompaniesNdx. ProcessFoldersFile reloads them and
''' picks a start row from DoThisRealmID or DoThisQBCompanyName. For each row it switches company
''' when needed and passes each matching file in that row's folder to FormMain.DoTheFile.
''' GetNextFileCompanyViaNameOrRealm and GetFileQBNameNotUsed only read the arrays, so a load must
''' come first. ThisCompaniesNdx is shared state: a lookup or the batch loop sets it, and a negative
''' value means no row is chosen yet.
''' </summary>
Module MultipleQBCompanies
    Public DoingCompanies As Boolean

    Public DoThisRealmID As String = ""
    Public DoThisQBCompanyName As String = ""
    Public DoThisIIFFolder As String = ""
    ''' <summary>
    ''' A negative value means no row is chosen yet; ProcessFoldersFile tests for &lt; 0 before
    ''' starting from the open company's row.
    ''' </summary>
    Public ThisCompaniesNdx As Integer = -9


    Public BatchCompaniesFileBol As Boolean

    Public Const CompaniesDLM As String = "_._"

    ''' <summary>
    ''' The four arrays are parallel: row n in each describes the same company. After a load their
    ''' upper bound is CompaniesNdx, so index CompaniesNdx is an empty trailing slot.
    ''' </summary>
    Public CompaniesIIFFolderAR() As String
    Public CompaniesQBFFNAR() As String
    Public CompaniesQBCodeAR() As String
    Public CompaniesIIFFnAR() As String
    ''' <summary>
    ''' The number of rows kept by the last load; rows 0 to CompaniesNdx - 1 hold data.
    ''' </summary>
    Public CompaniesNdx As Integer
    ''' <summary>
    ''' Only ever set to True here, when a row has a non-empty fifth column, so it stays True across
    ''' later loads.
    ''' </summary>
    Public CompaniesUsingFNPattern As Boolean
    ''' <summary>
    ''' Matches the upper-cased name against the folder column with Like, so folder entries may hold
    ''' * and ? wildcards. A second pass matches against the code column, and a hit there replaces
    ''' the first result. It returns the matched full company name, and pOutFn gets its last
    ''' backslash segment. For example, "C:\Co\Acme.qbw" gives "Acme.qbw".
    ''' </summary>
    Public Function GetFileQBNameNotUsed(ByRef pCompName As String,
                               ByRef pOutFn As String,
                               Optional pIIFFn As String = "",
                      Optional ByRef pOutRealmId As String = "",
                      Optional ByRef pOutNdx As Integer = -3,
                      Optional ByRef pOutReason As String = "") As String
        Dim i As Short
        Dim TheName As String
        GetFileQBNameNotUsed = ""
        pOutFn = ""

        TheName = UCase(pCompName)
        If TheName <> "" Then
            ' 1/4/17 Used to start at 0, now find it and go from there 


            i = System.Array.IndexOf(CompaniesQBFFNAR, pCompName)
            ' The scan starts at the row where the name sits in the name column. IndexOf is exact
            ' and case-sensitive, so a miss returns -1 and the scan starts at row 0.
            If (i < 0) Then i = 0

            For i = i To CompaniesNdx - 1
                If TheName Like UCase(CompaniesIIFFolderAR(i)) Then
                    GetFileQBNameNotUsed = CompaniesQBFFNAR(i)
                    sAR = Split(CompaniesQBFFNAR(i), "\")
                    sarCnt = UBound(sAR)
                    If sarCnt <= -1 Then Exit For
                    pOutFn = sAR(sarCnt)

                    Exit For
                End If
            Next

            ' The second pass runs even after a first-pass hit, so a code-column match wins over a
            ' folder match.
            i = System.Array.IndexOf(CompaniesQBCodeAR, pCompName)
            If (i < 0) Then i = 0

            For i = i To CompaniesNdx - 1
                If TheName Like UCase(CompaniesQBCodeAR(i)) Then
                    GetFileQBNameNotUsed = CompaniesQBFFNAR(i)
                    sAR = Split(CompaniesQBFFNAR(i), "\")
                    sarCnt = UBound(sAR)
                    If sarCnt <= -1 Then Exit For
                    pOutFn = sAR(sarCnt)
                    Exit For
                End If
            Next

        End If
        fnDebug("Get File QB FFn exit " & GetFileQBNameNotUsed & " " & pOutReason)
        Exit Function
    End Function
    ''' <summary>
    ''' Reads the companies file and fills the arrays. Columns are A folder, B company name, C code
    ''' and E file pattern. Lines with no tab, lines starting with ';', and folders that exist but
    ''' hold no files are dropped. The function returns True only if at least one row was kept and
    ''' no row was incomplete or pointed at a missing folder.
    ''' </summary>
    Public Function FileMapLoadCompaniesFile(Optional ByVal pForce As Boolean = False,
Optional ByRef pOutReason As String = "") As Boolean
        fnDebug("File Map Load Companies File Entered ")
        Dim pRent As Short
        Dim s As Scripting.TextStream
        Dim TheName As String
        Dim x As Short
        Dim TheMissingReport As String
        Dim TheMissingRecords As String
        Dim DefUserFiles As String
        Dim TheLinesARU As Short
        Dim TheLinesAR() As String
        Dim sx As String

        Dim ThePath As String

        Try
            ' pForce lets a caller load the file even when DoingCompanies is off.
            If Not pForce Then
                If Not DoingCompanies Then
                    pOutReason = "Not Doing Companies "
                    GoTo ExitFunction
                End If
            End If

            TheMissingRecords = ""
            TheMissingReport = ""

            ' The base path comes from the IIF folder label when it holds a path, otherwise from
            ' Pth.
            If InStr(FormMain.labIIFFolder.Text, "\") > 0 Then
                ThePath = SlashRemove(FormMain.labIIFFolder.Text)
            Else
                ThePath = SlashRemove(Pth)
            End If
            ' Drops the last path segment to get the parent folder. For example, "C:\Data\IIF"
            ' splits to C:, Data, IIF; blanking the last part and joining gives "C:\Data\".
            If ThePath <> "" Then
                sAR = Split(ThePath, "\")
                sarCnt = UBound(sAR)
                If sarCnt > 0 Then
                    sAR(sarCnt) = ""
                    sx = Join(sAR, "\")
                    ThePath = SlashAdd(sx)
                End If
            End If
            ThePath = SlashAdd(ThePath)

            'AAA We will use the name in the file if there is a pattern file in Column 4
            TheName = FormMain.txtFileMappingFFn.Text
            TheFN = FormMain.txtFileMappingFFn.Text
            TheFFN = FormMain.txtFileMappingFFn.Text
            sAR = Split(TheName, "\")
            sarCnt = UBound(sAR)
            ' A name with no backslash is looked for under ProdPath; a name that contains a path
            ' is used as given.
            If sarCnt > 0 Then
                TheFN = sAR(sarCnt)
                sAR(sarCnt) = ""
                sx = Join(sAR, "\")
            ElseIf sarCnt = 0 Then
                TheFFN = ProdPath & TheFN
            End If

            If My.Computer.FileSystem.FileExists(TheFFN) Then
                fnDebug("File Map Load Companies File Found=" & TheFFN)
                s = SysFileObj.GetFile(TheFFN).OpenAsTextStream
                ' Lines are split on CR LF pairs only.
                TheLinesAR = Split(s.ReadAll, vbCrLf)
                TheLinesARU = UBound(TheLinesAR)
                s.Close()
                s = Nothing

                ' The arrays are sized generously to the line count and trimmed after the loop.
                ' CompaniesNdx only advances for kept lines, so the stored rows stay packed from
                ' index 0.
                ReDim CompaniesIIFFolderAR(TheLinesARU + 1)
                ReDim CompaniesQBFFNAR(TheLinesARU + 1)
                ReDim CompaniesQBCodeAR(TheLinesARU + 1)
                ReDim CompaniesIIFFnAR(TheLinesARU + 1)
                CompaniesNdx = 0
                InCntWorkingOn = 0
                For x = 0 To TheLinesARU
                    ' Counts every physical line, skipped ones included, so the "Rec#" in the
                    ' missing-folder report is the 1-based line number. The incomplete-record
                    ' report uses x, which is 0-based.
                    InCntWorkingOn = InCntWorkingOn + 1
                    fnDebug("File Map Load Companies File Rec=" & TheLinesAR(x))
                    sAR2 = Split(TheLinesAR(x), vbTab)
                    sar2Cnt = UBound(sAR2)
                    ' Upper bound 0 means the line has no tab, and an empty line splits the same
                    ' way, so both are skipped.
                    If sar2Cnt <= 0 Then
                        Continue For
                    End If

                    B3 = False
                    If sar2Cnt > 1 Then B3 = (sAR2(2) <> "")
                    ' A ';' at the start of column A marks a comment line.
                    If Left(sAR2(0), 1) = ";" Then Continue For

                    pRent = 0
                    ' Strips surrounding double quotes from columns A and B and turns doubled
                    ' quotes into single ones. For example, "Acme ""East""" in quotes becomes Acme
                    ' "East".
                    Do
                        If Left(sAR2(pRent), 1) = Chr(34) Then
                            If Right(sAR2(pRent), 1) = Chr(34) Then
                                TheName = Mid(sAR2(pRent), 2, Len(sAR2(pRent)) - 2)
                                sAR2(pRent) = Replace(TheName, Chr(34) & Chr(34), Chr(34))
                            End If
                        End If
                        pRent += 1
                    Loop While pRent < 2
                    TheName = UCase(sAR2(1))

                    ' A bare folder name (no backslash, not rooted) is a folder beside the IIF
                    ' folder, so the base path goes on before the folder is looked for and stored.
                    sAR = Split(sAR2(0), "\")
                    sarCnt = UBound(sAR)
                    ' For example, with ThePath "C:\Data\", column A "Acme" becomes
                    ' "C:\Data\Acme".
                    If sarCnt = 0 AndAlso sAR2(0) <> "" AndAlso Not IO.Path.IsPathRooted(sAR2(0)) Then
                        sAR2(0) = ThePath & sAR2(0)
                    End If

                    ' A missing folder is reported, but the row is still stored below.
                    If Not My.Computer.FileSystem.DirectoryExists(sAR2(0)) Then
                        TheMissingReport &= sAR2(0) & " Rec#=" & InCntWorkingOn & vbCrLf
                    Else
                        ' Does the folder have the desired file name in it ?
                        FormMain.filIIF.Path = sAR2(0)
                        ' Setting filIIF.Path lists the folder's files. An empty folder skips the
                        ' row before it is stored, so it is not counted in CompaniesNdx.
                        If FormMain.filIIF.Items.Count = 0 Then
                            DefUserFiles &= "No files in folder " & sAR2(0) & vbCrLf
                            Continue For
                        Else
                            DefUserFiles &= "Files in folder " & sAR2(0) & " Count=" & FormMain.filIIF.Items.Count & vbCrLf
                            For pRent = 0 To FormMain.filIIF.Items.Count - 1
                                DefUserFiles &= FormMain.filIIF.Items(pRent) & vbCrLf
                            Next
                        End If
                    End If
                    ' The folder is stored as column A gives it, a bare name with the base path.
                    CompaniesIIFFolderAR(CompaniesNdx) = sAR2(0) 'Path
                    ' Pads short lines to upper bound 3 so that column B can be read below without
                    ' going out of range.
                    If sar2Cnt < 3 Then ReDim Preserve sAR2(3)
                    ' A row is incomplete when exactly one of column A and column B is empty.
                    If sar2Cnt < 1 OrElse (sAR2(0) <> "" AndAlso sAR2(1) = "") OrElse (sAR2(0) = "" AndAlso sAR2(1) <> "") Then
                        TheMissingRecords &= "Col A=" & sAR2(0) & " Col B=" & sAR2(1) & " rec#=" & x & vbCrLf
                    End If
                    If sar2Cnt > 0 Then CompaniesQBFFNAR(CompaniesNdx) = sAR2(1)
                    If sar2Cnt > 1 Then CompaniesQBCodeAR(CompaniesNdx) = sAR2(2)

                    ' BLANK The pFN col must be left blank until I can figure out how to handle it
                    If sar2Cnt > 3 Then CompaniesIIFFnAR(CompaniesNdx) = sAR2(4)
                    ' Any non-empty fifth column marks the whole run as using file name patterns.
                    If sar2Cnt > 4 Then
                        If sAR2(4) <> "" Then CompaniesUsingFNPattern = True
                    End If

                    CompaniesQBFFNAR(CompaniesNdx) = sAR2(1)
                    CompaniesNdx += 1
                Next

                ' The trim leaves upper bound CompaniesNdx. With 3 rows kept, indexes 0 to 2 hold
                ' data and index 3 stays empty.
                ReDim Preserve CompaniesIIFFolderAR(CompaniesNdx)
                ReDim Preserve CompaniesQBFFNAR(CompaniesNdx)
                ReDim Preserve CompaniesQBCodeAR(CompaniesNdx)
                ReDim Preserve CompaniesIIFFnAR(CompaniesNdx)

                If TheMissingReport <> "" Then
                    pOutReason = "The Following IIF folders were not found " & vbCrLf & TheMissingReport

                    DoErrorsNoReturn(pOutReason,
"ERROR" & vbTab & vbTab & vbTab & pOutReason,
"YES to continue, NO to terminate")

                End If
            Else
                Msg = "File Map Load - companies tdt file not found " & TheFFN
                fnDebug(Msg)
                frmMain.lblMsg.Text = Msg
                pOutReason = Msg
                GoTo ExitFunction
            End If
            ' When no row is kept and any close-down flag is set, the row count is logged and the
            ' program ends through CloseEnd.
            If CompaniesNdx = 0 Then
                pOutReason &= "Nothing to do, folder with files count = 0 " & pOutReason
                If CloseDownWhenDoneBol Or CloseDownWhenDoneIfNoErrorsBol Or CloseDownWhenDoneIfNoErrWarnsBol Then
                    WriteLog("INFO" & vbTab & vbTab & vbTab & "Closing " & pOutReason)
                    CloseEnd()
                End If
            End If
            ' The result starts as "some rows kept" and is forced to False below by incomplete
            ' rows or missing folders.
            FileMapLoadCompaniesFile = CompaniesNdx > 0
            If TheMissingRecords <> "" Then
                FileMapLoadCompaniesFile = False
                Msg = "The following records were incomplete " & vbCrLf & TheMissingRecords
                pOutReason &= Msg

                ' Command button to cancel operation
                DoErrorsNoReturnCancel(Msg,
"WARNING" & vbTab & Msg,
"YES to continue, NO to terminate, Cancel to cancel operation")
                ' Cancel ends the load here with a False result; any other answer goes on to the
                ' next check.
                If retB = MsgBoxResult.Cancel Then
                    FormMain.lblMsg.Text = "Canceled " & Msg
                    pOutReason = Msg
                    GoTo ExitFunction
                End If

            End If
            If TheMissingReport <> "" Then
                FileMapLoadCompaniesFile = False
                Msg = "The following folders and/or QB Full File Names were NOT FOUND" & vbCrLf & TheMissingReport
                pOutReason &= Msg
                ' Command button to cancel operation
                DoErrorsNoReturnCancel(Msg,
"WARNING" & vbTab & Msg,
"YES to continue, NO to terminate, Cancel to cancel operation")
                If retB = MsgBoxResult.Cancel Then
                    FormMain.lblMsg.Text = "Canceled " & Msg
                    pOutReason = FormMain.lblMsg.Text
                    GoTo ExitFunction
                End If
            End If
            If DefUserFiles <> "" Then
                WriteLog("INFO" & vbTab & vbTab & vbTab & DefUserFiles)
            End If

        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "File Map Load Companies File Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            Dim ErrDt As String = Right(ex.StackTrace, 10)
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason,
                "ERROR" & vbTab & InCntWorkingOn & vbTab & aIIFImporterM.TheName & vbTab & pOutReason,
                "YES to continue, NO to terminate")
        End Try
ExitFunction:
        ' s is set to Nothing right after a normal close, so this only closes a stream that an
        ' exception left open.
        If Not s Is Nothing Then
            s.Close()
        End If

        fnDebug("File Map Load Companies File Exit " & FileMapLoadCompaniesFile & " " & pOutReason & " Count=" & CompaniesNdx)
        Exit Function
    End Function

    ''' <summary>
    ''' Runs the batch. It reloads the companies file, picks a start row, and for each row lists the
    ''' files in the row's folder that match txtPattern. It switches company when needed and hands
    ''' each file to DoTheFile. ForExeCountsAR(1) counts companies opened and ForExeCountsAR(0)
    ''' counts files processed. Cancel at any prompt stops the run, and every exit goes through
    ''' ExitFunction.
    ''' </summary>
    Public Function ProcessFoldersFile(Optional pRestart As Boolean = False, Optional pFirstTime As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        retB = 0
        pOutReason = ""

        Dim TheDataPath As String, i As Short, ii As Integer
        Dim TheDataFn As String
        Dim fi As Short
        Dim DoingFileName As String
        Dim TheFolder As String
        Dim priorWorkingPath As String = "", priorPattern As String = ""

        Const rName As String = "Process Folders File"

        Try
            fnDebug(rName & " entered ")
            priorWorkingPath = FormMain.filIIF.Path
            priorPattern = FormMain.filIIF.Pattern
            ' Edition levels below 9 stop the run before anything is loaded.
            If thisPV < 9 Then
                pOutReason = "This function requires the Diamond Edition of this program "
                MsgBox(pOutReason)
                GoTo ExitFunction
            End If

            ' With B forced True, the condition below always holds, so the companies file is
            ' reloaded on every call.
            B = True

            If B OrElse CompaniesIIFFolderAR Is Nothing OrElse CompaniesIIFFolderAR.Count = 0 Then
                If Not FileMapLoadCompaniesFile(False, pOutReason) Then
                    GoTo ExitFunction
                End If
            End If

            ' In one-at-a-time mode with no row chosen, the current company's row becomes the
            ' starting point.
            If DoingCompanies AndAlso ThisCompaniesNdx < 0 AndAlso Not FormMain.chkMultipleCompaniesConcurrant.Checked Then
                ' sets the first company
                ThisCompaniesNdx = System.Array.IndexOf(CompaniesQBFFNAR, QBCompanyName)
                DoThisQBCompanyName = QBCompanyName
            End If
            If CompaniesIIFFolderAR Is Nothing Then
                FormMain.lblMsg.Text = "Process Folders File Companies file array not created " : FormMain.lblMsg.Refresh()
                fnDebug(FormMain.lblMsg.Text)
                pOutReason = FormMain.lblMsg.Text
                GoTo ExitFunction
            End If

            ii = 0
            If DoThisRealmID <> "" Then
                ii = System.Array.IndexOf(CompaniesQBCodeAR, DoThisRealmID)
            End If
            ' A company name overrides a realm when choosing the start row. IndexOf gives -1 for a
            ' value that is not in the list; the run then starts at the first row.
            If DoThisQBCompanyName <> "" Then
                ii = System.Array.IndexOf(CompaniesQBFFNAR, DoThisQBCompanyName)
            End If
            If ii < 0 Then ii = 0
            ' The loop reaches the empty trailing slot at UBound; its empty path sends it to
            ' NextFolder.
            For fi = ii To UBound(CompaniesIIFFolderAR)
                ThisCompaniesNdx = fi
                If fi >= CompaniesIIFFolderAR.Length Then
                    Continue For
                End If
                TheDataPath = CompaniesIIFFolderAR(fi)
                QBCompFile = CompaniesQBFFNAR(fi)
                fnDebug("Process Folders File QuickBooks Companyname=" & QBCompFile & " Path=" & TheDataPath)

                ' Blank folders and folders starting with ';' are skipped without a prompt.
                If TheDataPath = "" OrElse Left(TheDataPath, 1) = ";" Then GoTo NextFolder

                If Not My.Computer.FileSystem.DirectoryExists(TheDataPath) Then
                    Msg = "Folder not found " & TheDataPath
                    pOutReason = Msg
                    ' Any answer except Cancel moves on to the next row; Cancel ends the whole
                    ' run.
                    DoErrorsNoReturnCancelStop(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation")
                    If retB <> MsgBoxResult.Cancel Then
                        GoTo NextFolder
                    Else
                        GoTo ExitFunction
                    End If
                End If

                ' filFind lists the files in this folder that match the pattern typed in
                ' txtPattern. An empty list means this company is not opened.
                FormInternal.filFind.Path = TheDataPath
                FormInternal.filFind.Pattern = FormMain.txtPattern.Text
                FormInternal.filFind.Refresh()

                FormMain.filIIF.Path = TheDataPath
                fnDebug("Process Folders file FormMain.filIIF.Path=" & FormMain.filIIF.Path)

                ' The error log is closed and reopened in append mode for each folder, so entries
                ' keep adding to the same log.
                CloseErrLog()
                OpenErrLog("APPEND")
                If (FormInternal.filFind.Items.Count() = 0) Then
                    WriteLog("INFO" & vbTab &
                        " No files meeting criteria in folder " & FormInternal.filFind.Path & " with pattern " & FormInternal.filFind.Pattern)

                Else
                    fnDebug("Process Folders File (2) QuickBooks=" & CompaniesQBFFNAR(fi) & _
                            " Curr=" & QBCompanyFileNameCurr & " filecnt=" & FormInternal.filFind.Items.Count())

                    ' The company is switched when none is open, when this row names a different
                    ' company, or always in concurrent mode.
                    If Not QBOpened OrElse CompaniesQBFFNAR(fi) <> QBCompanyName OrElse FormMain.chkMultipleCompaniesConcurrant.Checked Then

                        QBClose()
                        WriteLog("INFO" & vbTab & "Closing QuickBooks File " & QBCompanyName)
                        LabelUpdate(FormMain.lblMsg, "Closed Company to open " & CompaniesQBFFNAR(fi))
                        FormMain.Text = OrigCaption
                        FormMain.Refresh()
                        DoingFileName = ProdPath & CompaniesQBFFNAR(fi) & "_IIFImporterProfile.dat"
                        Ern = 0 : Erd = "" : StatusCode = 0 : StatusMessage = ""

                        MainComplete = False
                        FormMain.cboCompanyCurr.Text = CompaniesQBFFNAR(fi)
                        MainComplete = True
                        B1 = True
                        ' The restart checkbox forces a restart for every company switch;
                        ' otherwise the caller's pRestart value stands.
                        pRestart = If(FormMain.chkMultipleCompaniesRestart.Checked, True, pRestart)

                        TheFolder = ""
                        ' ThisCompaniesNdx equals fi here. A row with an empty company name ends
                        ' the run instead of skipping that row.
                        If ThisCompaniesNdx <= CompaniesNdx AndAlso CompaniesQBFFNAR(ThisCompaniesNdx) <> "" Then
                            TheFolder = CompaniesQBFFNAR(ThisCompaniesNdx)
                        Else
                            fnDebug("Folders complete " & ThisCompaniesNdx & "/" & CompaniesNdx)
                            GoTo ExitFunction
                        End If
                        If TheFolder = "" Then Continue For
                        ' A failed company switch ends the whole run. Cancel exits at once; any
                        ' other answer shows an error prompt first and then exits.
                        If Not DoChangeCompany(B1, TheDataFn, True, pRestart, TheFolder, "", pOutReason) Then
                            If retB = MsgBoxResult.Cancel Then
                                GoTo ExitFunction
                            End If

                            pOutReason = "Unable to open QuickBooks Online company " & pOutReason
                            DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo)
                            GoTo ExitFunction
                        End If

                        FormMain.Text = OrigCaption & " " & pvLevelsAR(thisPV) & " Edition " & QBCompanyName
                        FormMain.lblMsg.Text &= QBCompanyName : FormMain.lblMsg.Refresh()
                        WriteLog("QuickBooks Online opened Name=" & QBCompanyName)
                        ' Counts one opened company per successful switch.
                        ForExeCountsAR(1) += 1
                        FormMain.cboCompanyCurr.Text = QBCompanyName
                        FormMain.cboCompanyCurr.Refresh()

                    End If
                    ' -------
                    For i = 0 To FormInternal.filFind.Items.Count - 1
                        TheFolder = FormInternal.filFind.Path
                        TheDataPath = SlashAdd(TheFolder)
                        FileToImport = TheDataPath & FormInternal.filFind.Items(i)


                        If Not My.Computer.FileSystem.DirectoryExists(TheDataPath) Then
                            Msg = "Folder not found " & vbCrLf & TheDataPath
                            DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation")
                            If retB <> MsgBoxResult.Cancel Then
                            Else
                                FormMain.lblMsg.Text = "Canceled (CPFF00833)"
                                DoingFileMapRun = False
                                pOutReason = FormMain.lblMsg.Text
                                GoTo ExitFunction
                            End If
                        End If
                        FormMain.filIIF.Path = TheDataPath
                        fnDebug("main orocess folders file (2) FormMain.filIIF.Path=" & FormMain.filIIF.Path)

                        ' Setting the pattern to the matched file's name narrows filIIF to that
                        ' file. Every listed item is then selected so DoTheFile works on it.
                        FormMain.filIIF.Pattern = FormInternal.filFind.Items(i)
                        FormMain.filIIF.Refresh()
                        For ii = 0 To FormMain.filIIF.Items.Count - 1
                            FormMain.filIIF.SetSelected(ii, True)
                        Next
                        DoingFileMapRun = True

                        ' A failed import only stops the run when the answer was Cancel; otherwise
                        ' the loop goes on to the next file.
                        If FormMain.DoTheFile(pOutReason) Then
                        ElseIf retB = MsgBoxResult.Cancel Then
                            pOutReason = "Do the file filed " & pOutReason
                            GoTo ExitFunction
                        End If

                        ' Counts every file handed to DoTheFile, whether or not the import
                        ' succeeded.
                        ForExeCountsAR(0) += 1

                    Next
                End If

NextFolder:
                ' UBound of the folder array equals CompaniesNdx because of the trailing slot, so
                ' "out of" shows the number of loaded rows.
                FormMain.lblMsg.Text = "Doing companies file, Companies having files=" & ForExeCountsAR(1) & " out of " & UBound(CompaniesIIFFolderAR) & ", Files Processed=" & ForExeCountsAR(0) & " from companies file=" & FormMain.txtFileMappingFFn.Text
                FormMain.lblMsg.Refresh()
                fnDebug(FormMain.lblMsg.Text)
            Next

            FormMain.lblMsg.Text = "Completed companies file, companies having files=" & ForExeCountsAR(1) & " out of " & UBound(CompaniesIIFFolderAR) & ", Files Processed=" & ForExeCountsAR(0) & " from companies file=" & FormMain.txtFileMappingFFn.Text
            FormMain.lblMsg.Refresh()
            WriteLog("INFO" & vbTab & FormMain.lblMsg.Text)
            DoingFileMapRun = False

            ProcessFoldersFile = True
        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = rName & " Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            Dim ErrDt As String = Right(ex.StackTrace, 10)
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate")
        End Try


' This is reached on success, on early exit and after the Catch. The company is always closed,
' filIIF.Path and Pattern are put back, and the DoThis values are cleared so the next call starts
' from the default row.
ExitFunction:
        QBClose()

        FormMain.filIIF.Path = priorWorkingPath
        FormMain.filIIF.Pattern = priorPattern
        fnDebug("main process folders file exit(3) FormMain.filIIF.Path=" & FormMain.filIIF.Path)

        fnDebug(rName & " Exit " & ProcessFoldersFile & " " & pOutReason & " FormMain.filIIF.Path=" & FormMain.filIIF.Path)

        DoThisRealmID = ""
        DoThisQBCompanyName = ""
        DoThisIIFFolder = ""
        DoingIIFFFn = ""

        Exit Function
    End Function
    ''' <summary>
    ''' Finds the row for a company name or realm and reports the row after it. If the name is
    ''' given, it replaces the realm as the start point. The scan runs to UBound - 1, which is the
    ''' last data row, and the last match wins. For names A, B, C in rows 0 to 2, "B" gives pOutNdx
    ''' 2 and outputs C's name and code. "C" gives 3, which is the empty trailing slot.
    ''' pUpdateMaster sets ThisCompaniesNdx to the matched row, not the next one.
    ''' </summary>
    Public Function GetNextFileCompanyViaNameOrRealm(Optional ByVal pCoName As String = "", Optional ByVal pRealmId As String = "",
                              Optional ByRef pOutNdx As Integer = 22,
                              Optional ByVal pUpdateMaster As Boolean = True,
                              Optional ByRef pOutCoName As String = "",
                              Optional ByRef pOutRealmID As String = "",
                              Optional ByVal pUCASE As Boolean = False,
                              Optional ByRef pOutReason As String = "") As Boolean
        ' use the companies array to find the next company
        pOutReason = ""
        Dim i As Integer = 0
        ' -10 marks "no match"; it stays so unless a row matches in the loop.
        pOutNdx = -10
        fnDebug("Get Next file Company Via Name Or Realm Entered " & pCoName & " R=" & pRealmId & " UpM=" & pUpdateMaster)
        Try
            ' pUCASE changes only the inputs, not the array entries, so matching stays exact and
            ' case-sensitive.
            If pUCASE Then
                pCoName = UCase(Trim(pCoName))
                pRealmId = UCase(Trim(pRealmId))
            Else
                pCoName = Trim(pCoName)
                pRealmId = Trim(pRealmId)
            End If
            If pCoName = "" AndAlso pRealmId = "" Then
                pOutReason = "Co Name and RealmId are blank"
                GoTo ExitFunction
            End If
            If CompaniesQBCodeAR Is Nothing OrElse CompaniesQBCodeAR.Length = 0 Then
                pOutReason = "Array is nothing or 0"
                GoTo ExitFunction
            End If
            ' When both are given, the name lookup replaces the realm's start index.
            If pRealmId <> "" Then
                i = System.Array.IndexOf(CompaniesQBCodeAR, pRealmId)
            End If
            If pCoName <> "" Then
                i = System.Array.IndexOf(CompaniesQBFFNAR, pCoName)
            End If
            If i < 0 Then
                pOutReason = "Not found"
                GoTo ExitFunction
            End If
            ' When a realm is given, only the code column is compared, even if a name was passed
            ' too.
            For x As Integer = i To UBound(CompaniesIIFFolderAR) - 1
                If pRealmId = "" Then
                    If pCoName = CompaniesQBFFNAR(x) Then
                        If pUpdateMaster Then ThisCompaniesNdx = x
                        pOutNdx = x + 1
                    End If
                ElseIf pRealmId = CompaniesQBCodeAR(x) Then
                    If pUpdateMaster Then ThisCompaniesNdx = x
                    pOutNdx = x + 1
                End If
            Next
            ' pOutNdx is one past the matched row, so the name and code returned belong to the
            ' next company.
            If pOutNdx > -1 Then
                pOutCoName = CompaniesQBFFNAR(pOutNdx)
                pOutRealmID = CompaniesQBCodeAR(pOutNdx)
            End If
            GetNextFileCompanyViaNameOrRealm = If(pOutNdx >= 0, True, False)
        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Get Next File Company Via Name Or Realm Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            Dim ErrDt As String = Right(ex.StackTrace, 10)
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate")
        End Try
ExitFunction:
        fnDebug("Get Next File Company Via Name Or Realm Exit " & GetNextFileCompanyViaNameOrRealm & " " & pOutReason & " Ndxes=" & pOutNdx & "/" & i & " NextCo=" & pOutCoName & "/" & pOutRealmID)
        Exit Function
    End Function
End Module
