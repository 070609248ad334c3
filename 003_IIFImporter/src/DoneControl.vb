''' <summary>
''' Keeps an in-memory record of processed file names and persists it to a tab-separated control
''' file in the control path. Six parallel arrays share one index: name, upper-cased name, date,
''' status, message and company, and FileNameDoneNdx is the next free slot. GetDoneArray reloads the
''' arrays from the file, FileNameMarkDone adds or updates entries as files are handled, and
''' WriteDoneArray saves the recent ones back. FileNameIsItDone finds entries without regard to
''' case, and CheckDoneBounds grows all six arrays together so they keep the same length. When
''' MarkDoneInActiveBol is set, every routine returns early with reason "Inactive".
''' </summary>
Module DoneControl

    ''' <summary>
    ''' Full path of the control file, built from the control path and the file name constant.
    ''' GetDoneArray and WriteDoneArray rebuild it from CTLPath each time they run, so a later
    ''' change to that path is picked up.
    ''' </summary>
    Private FileNameDoneFFn As String = OSCommon.CTLPath & DoneCtlFnCon
    Private Const DoneCtlFnCon As String = "FileDone.ctl"
    'Done Control file
    Public FileNameDoneFFnAR() As String
    ''' <summary>
    ''' Holds the same names as FileNameDoneFFnAR in upper case at the same index, so Array.IndexOf
    ''' on an upper-cased name finds an entry whatever its case.
    ''' </summary>
    Public FileNameDoneFFnucAR() As String 'Upper case ffn
    Public FileNameDoneCompanyAR() As String
    Public FileNameDoneStatusAR() As String
    Public FileNameDoneMsgAR() As String
    ''' <summary>
    ''' The date the entry was marked or read. WriteDoneArray uses it to drop entries older than its
    ''' day limit, and skips entries whose date was never set.
    ''' </summary>
    Public FileNameDoneDateAR() As Date
    ''' <summary>
    ''' Index of the next free slot in all six arrays, which is also the number of entries filled.
    ''' GetDoneArray resets it to 0 before loading.
    ''' </summary>
    Public FileNameDoneNdx As Int32
    Public MarkDoneInActiveBol As Boolean 'Can be used to turn off marking done for testing

    ''' <summary>
    ''' Records that pFFn was handled with the given status, message and company. Returns True when
    ''' the entry was added or updated. Returns False for a blank name, which is not recorded.
    ''' </summary>
    Public Function FileNameMarkDone _
            (ByVal pFFn As String,
                    ByVal pStatus As String,
                   ByVal pMsg As String,
                   ByVal pCompany As String,
             Optional ByRef pOutReason As String = "") _
             As Boolean
        'Keep an in-mem array of files processed by this TimeOutRunCtr (system time) sequence
        '       marking as done, skip any already done.
        'This is this machine and date/time so dates set from different machines could be different
        Dim FileNameIsDoneB As Boolean
        Dim DoneOutDateDone As Date
        Dim DoneFileNameLastExt As String
        Dim LsDoneDtTm As String
        Dim DoneLs As String
        Dim DoneFileNameLastNdx As Int32

        pOutReason = ""
        ' retB is a shared result value; WriteDoneArray compares it to vbYes after showing a
        ' prompt.
        retB = 0

        If MarkDoneInActiveBol Then
            pOutReason = "Inactive"
            FileNameMarkDone = True
            GoTo Finished
        End If

        If pFFn.Trim = "" Then
            GoTo Finished
        End If

        DoneFileNameLastExt = ""
        LsDoneDtTm = ""
        DoneLs = ""

        ' Only the True/False result is used here. The index argument is passed by value, so it
        ' does not come back from FileNameIsItDone.
        FileNameIsDoneB = FileNameIsItDone(pFFn, DoneOutDateDone, DoneFileNameLastExt, LsDoneDtTm, DoneLs, DoneFileNameLastNdx, pOutReason)
        If FileNameIsDoneB Then
            ' Because the index is not returned by FileNameIsItDone, it is looked up again in the
            ' upper-case array before the entry is updated in place.
            DoneFileNameLastNdx = Array.IndexOf(FileNameDoneFFnucAR, pFFn.ToUpper)
            FileNameMarkDone = FileNameUpdate(pFFn, pStatus, pMsg, pCompany, DoneFileNameLastNdx, pOutReason)
            GoTo Finished
        End If

        'New one, add it as long as it was not just processed

        'Get next avail done ndx
        CheckDoneBounds()

        FileNameDoneFFnAR(FileNameDoneNdx) = pFFn
        FileNameDoneFFnucAR(FileNameDoneNdx) = pFFn.ToUpper
        ' The current time is formatted as text and stored in the Date array, so it is converted
        ' back to a Date on assignment.
        FileNameDoneDateAR(FileNameDoneNdx) = Now.ToString("yyyy-MM-dd HH:mm:ss")
        FileNameDoneStatusAR(FileNameDoneNdx) = pStatus
        FileNameDoneMsgAR(FileNameDoneNdx) = pMsg
        FileNameDoneCompanyAR(FileNameDoneNdx) = pCompany

        ' Advancing the index after filling the slot keeps FileNameDoneNdx equal to the count of
        ' entries.
        FileNameDoneNdx += 1
        FileNameMarkDone = True

Finished:
        ' LsDoneDtTm is reused here only to build the debug line.
        LsDoneDtTm = "File Name Done Exit " & FileNameMarkDone & ", Reason=" & pOutReason & " FFn=" & pFFn & " ndx=" & FileNameDoneNdx
        fnDebug(LsDoneDtTm, 5, False, True, True, False, "")
    End Function

    'update by either above or fileTotQbo results
    Private Function FileNameUpdate _
            (ByVal pFfn As String,
                         ByVal pStatus As String,
                         ByVal pMsg As String,
                         ByVal pCompany As String,
                         ByVal pFileNameDoneNdx As Int32,
                 Optional ByRef pOutReason As String = "") _
              As Boolean
        'Keep an in-mem array of files processed by this TimeOutRunCtr (system time) sequence
        '       marking as done, skip any already done.
        'This is this machine and date/time so dates set from different machines could be different

        If MarkDoneInActiveBol Then
            pOutReason = "Inactive"
            FileNameUpdate = True
            GoTo Finished
        End If

        ' The index must fall inside the arrays. Otherwise nothing is changed, the result stays
        ' False and the reason names the bad index.
        If pFileNameDoneNdx >= 0 AndAlso pFileNameDoneNdx < FileNameDoneFFnAR.Length Then
            FileNameDoneFFnAR(pFileNameDoneNdx) = pFfn
            FileNameDoneFFnucAR(pFileNameDoneNdx) = pFfn.ToUpper
            ' Refreshing the date on update restarts the entry's age for WriteDoneArray's day
            ' limit.
            FileNameDoneDateAR(pFileNameDoneNdx) = Now()
            FileNameDoneStatusAR(pFileNameDoneNdx) = pStatus
            FileNameDoneMsgAR(pFileNameDoneNdx) = pMsg
            FileNameDoneCompanyAR(pFileNameDoneNdx) = pCompany
            FileNameUpdate = True
        Else
            pOutReason = "invalid ndx=" & pFileNameDoneNdx
        End If

Finished:
        fnDebug("File Name Update Exit " & FileNameUpdate & ", Reason=" & pOutReason & " FFn=" & pFfn & " ndx=" & FileNameDoneNdx, 5, False, True, True, False, "")
    End Function

    'Called From FileNameMarkDone
    Public Function FileNameIsItDone _
            (ByVal pFn As String,
                         ByRef pOutDateDone As Date,
                         ByRef pOutStatus As String,
                         ByRef pOutMsg As String,
                         ByRef pOutCompany As String,
                Optional ByVal pOutNdx As Int32 = -3,
                Optional ByRef pOutReason As String = "") _
              As Boolean
        'Keep an in-mem array of files processed by this TimeOutRunCtr (system time) sequence
        '       marking as done, skip any already done.
        'This is this machine and date/time so dates set from different machines could be different

        pOutReason = ""
        retB = 0

        pOutDateDone = Nothing
        pOutStatus = ""
        pOutMsg = ""
        pOutCompany = ""

        ' pOutStatus is a String, so this stores the text "-20" until a found entry overwrites it.
        pOutStatus = -20 'not found

        If MarkDoneInActiveBol Then
            pOutReason = "Inactive"
            'fall thru
        Else
            ' When the arrays were never created, the name counts as not done and the result stays
            ' False.
            If FileNameDoneFFnAR Is Nothing Then

            Else
                ' The lookup is case-insensitive: the name is upper-cased and compared with the
                ' upper-case array. A miss gives -1.
                pOutNdx = Array.IndexOf(FileNameDoneFFnucAR, pFn.ToUpper)
                FileNameIsItDone = (pOutNdx >= 0)

                If FileNameIsItDone Then
                    pOutDateDone = FileNameDoneDateAR(pOutNdx)
                    pOutStatus = FileNameDoneStatusAR(pOutNdx)
                    pOutMsg = FileNameDoneMsgAR(pOutNdx)
                    pOutCompany = FileNameDoneCompanyAR(pOutNdx)
                End If
            End If
        End If

Finished:
        fnDebug("File Name Is It done exit " & FileNameIsItDone & ", Reason=" & pOutReason & " date=" & pOutDateDone & " status" & pOutStatus & " msg=" & pOutMsg & " ndx=" & pOutNdx, 5, False, True, True, False, "")
    End Function

    'pal=0-no increase, normally set by pInitVal when first created
    Private Function CheckDoneBounds _
            (Optional ByVal pNew As Boolean = False,
             Optional ByVal pInitVal As Int32 = 10,
             Optional ByVal pIncrVal As Int32 = 10,
             Optional ByVal pVal As Int32 = -99,
             Optional ByVal pForceReDim As Int32 = 0,
             Optional ByRef pOutReason As String = "") _
              As Boolean
        'Is ndx + 1 less than ub (ndx is 0 based)
        ' N<u+1
        On Error GoTo ERH
        pOutReason = ""
        retB = 0
        Dim NewInitVal As Int32
        Dim ValToUseFor As Int32
        Dim TempNdxNum As Int32

        Dim Outb As Boolean

        If MarkDoneInActiveBol Then
            Outb = True
            pOutReason = "Inactive"
            GoTo Finished
        End If

        ' The first call from any routine therefore allocates the arrays instead of growing
        ' Nothing.
        If FileNameDoneFFnAR Is Nothing Then pNew = True

        TempNdxNum = FileNameDoneNdx
        If pVal > 0 Then
            TempNdxNum = pVal
        End If

        ' A -1 index is treated as an empty list starting at slot 0.
        If FileNameDoneNdx = -1 Then FileNameDoneNdx = 0

        If pNew Then
            FileNameDoneNdx = 0
            NewInitVal = pInitVal
            ReDim FileNameDoneFFnAR(NewInitVal)
            ReDim FileNameDoneFFnucAR(NewInitVal)
            ReDim FileNameDoneStatusAR(NewInitVal)
            ReDim FileNameDoneMsgAR(NewInitVal)
            ReDim FileNameDoneDateAR(NewInitVal)
            ReDim FileNameDoneCompanyAR(NewInitVal)

        ElseIf (TempNdxNum >= UBound(FileNameDoneFFnAR) Or pForceReDim) Then
            ' Growth example: with FileNameDoneNdx 10 and upper bound 10, the arrays are preserved
            ' and resized to upper bound 20.
            ValToUseFor = TempNdxNum + pIncrVal

            'in cases like sort all, chk just read, etc where know exact size, use the Iun number forced
            If pForceReDim Or TempNdxNum > ValToUseFor Then
                ValToUseFor = TempNdxNum
            End If
            ReDim Preserve FileNameDoneFFnAR(ValToUseFor)
            ReDim Preserve FileNameDoneFFnucAR(ValToUseFor)
            ReDim Preserve FileNameDoneStatusAR(ValToUseFor)
            ReDim Preserve FileNameDoneMsgAR(ValToUseFor)
            ReDim Preserve FileNameDoneDateAR(ValToUseFor)
            ReDim Preserve FileNameDoneCompanyAR(ValToUseFor)

        End If

        ' Outb is only set to True on a normal finish. After an error the function returns False.
        Outb = True
Finished:
        Return Outb

ERH:
        ERN = Err.Number
        ERD = Err.Description

        Msg = "Check FileName Done Bounds Err=" & ERN & " " & ERD
        ' In testing, execution breaks into the debugger and Resume retries the failing statement.
        If MyTesting Then
            Stop
            Resume
        End If
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        ' After the error is reported, the function returns the unset Outb, which is False.
        Resume Finished
    End Function

    'Called by qbo import -
    Public Function GetDoneArray _
            (Optional ByRef pIncr As Int16 = 100,
             Optional ByVal pDLM As String = "|_|",
             Optional ByRef pOutReason As String = "") _
             As Boolean
        ' FileName, DatePreProcessed, Status, msg
        Dim outb As Boolean
        Dim RecsCntr As Int32 = 0

        Dim LsDoneIn As String = ""

        Dim LsDone As String = ""
        Dim FieldsRecvS() As String
        Dim RecNdx As Int32
        Dim DoneRecs() As String
        Dim DoneFields() As String
        Dim FldNdx As Int32
        Dim FldValue As String = ""
        Dim DoneRecsCnt As Int32
        Dim PrintNdx As Int16 = ThisStoreNdx
        Dim DoneFldsDelim As String = vbTab
        Dim OutDateDone As Date

        FileNameDoneFFn = OSCommon.CTLPath & DoneCtlFnCon

        retB = 0
        pOutReason = ""

        Try

            LsDoneIn = "Get Done Array Entry "
            fnDebug(LsDoneIn, 5, False, True, True, False, "")

            If MarkDoneInActiveBol Then
                outb = True
                pOutReason = "Inactive"
                GoTo Finished
            End If

            'Init

            LsDoneIn = "Get Done Array Entry Continue " & PrintNdx
            fnDebug(LsDoneIn, 5, False, True, True, False, "")

            ' The loaded list replaces whatever was in memory. The reset below also reallocates
            ' all six arrays.
            FileNameDoneNdx = 0
            RecsCntr = 0

            If My.Computer.FileSystem.FileExists(FileNameDoneFFn) Then

            Else
                LsDoneIn = "Get Done Array Entry For store index=" & PrintNdx & " not found " & FileNameDoneFFn
                fnDebug(LsDoneIn, 5, False, True, True, False, "")
                outb = True
                GoTo Finished
            End If

            'READ IN DONE FILENAME CONTROL FILE
            FieldsRecvS = Split(My.Computer.FileSystem.ReadAllText(FileNameDoneFFn), vbCrLf)
            ' Index of the last line. A trailing CrLf in the file yields an empty last element,
            ' which the blank check skips.
            DoneRecsCnt = FieldsRecvS.Length - 1
            ' Allocating as many slots as there are lines covers the case where every line holds
            ' one entry. The CheckDoneBounds call for each record grows the arrays if a line holds
            ' several pieces.
            CheckDoneBounds(True, FieldsRecvS.Length)

            LsDoneIn = "Get Done Array Read Ctl RecsCnt=" & DoneRecsCnt
            fnDebug(LsDoneIn, 5, False, True, True, False, "")

            For RecNdx = 0 To DoneRecsCnt
                LsDone = Trim(FieldsRecvS(RecNdx))
                If Left(LsDone, 1) <> ";" AndAlso LsDone <> "" Then
                    DoneRecs = Split(LsDone, pDLM)
                    For FldNdx = 0 To UBound(DoneRecs)
                        FldValue = DoneRecs(FldNdx)
                        If FldValue <> "" AndAlso Left(FldValue, 1) <> ";" Then
                            DoneFields = Split(DoneRecs(FldNdx), DoneFldsDelim)
                            ' At least four tab fields are required. For example,
                            ' "a.iif<TAB>01/02/2024<TAB>OK<TAB>done" loads as one entry, while a
                            ' piece with three fields is ignored.
                            If DoneFields.Length > 3 Then 'DONE MEANS MAKE SURE WE HAVE ALL 4 FIELDS
                                CheckDoneBounds()
                                FileNameDoneFFnAR(FileNameDoneNdx) = DoneFields(0)
                                FileNameDoneFFnucAR(FileNameDoneNdx) = DoneFields(0).ToUpper

                                ' An empty or unparseable date leaves the slot's date unset, which
                                ' WriteDoneArray later treats as undated and does not write.
                                If DoneFields(1) <> "" AndAlso Date.TryParse(DoneFields(1), OutDateDone) Then
                                    ' The text is reformatted and cut before any "-", but only the
                                    ' parsed Date is stored in the array.
                                    DoneFields(1) = OutDateDone.ToString("MM/dd/yyyy")
                                    RecsCntr = DoneFields(1).IndexOf("-")
                                    If RecsCntr > -1 Then
                                        DoneFields(1) = Left(DoneFields(1), RecsCntr)
                                    End If
                                    FileNameDoneDateAR(FileNameDoneNdx) = OutDateDone
                                End If

                                FileNameDoneStatusAR(FileNameDoneNdx) = DoneFields(2)
                                FileNameDoneMsgAR(FileNameDoneNdx) = DoneFields(3)
                                ' The company is taken only from a fifth field, and a fifth field
                                ' beginning "Complete File" is not treated as a company.
                                If DoneFields.Length >= 5 AndAlso DoneFields(4).StartsWith("Complete File") = False Then
                                    FileNameDoneCompanyAR(FileNameDoneNdx) = DoneFields(4)
                                End If
                                FileNameDoneNdx += 1
                            End If

                        End If
                    Next
                End If

            Next

            LsDoneIn = "Get Done Array Read Ctl Done Data complete " & DoneRecsCnt
            fnDebug(LsDoneIn, 5, False, True, True, False, "")

            outb = True

        Catch ex As Exception
            pOutReason = "Get Done Array Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If

            If MyTesting Then Stop
            ' Any failure while reading is reported, and the function returns False because outb
            ' was not set.
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

        End Try

Finished:
        LsDoneIn = "Get Done Array Exit " & outb & " " & pOutReason & " RecsCnt=" & DoneRecsCnt
        fnDebug(LsDoneIn, 5, False, True, True, False, "")

        Return outb
    End Function

    ''' <summary>
    ''' Saves entries dated fewer than pDays days before today back to the control file, one
    ''' tab-joined line each, after keeping a copy of the previous file under the pFileExtOld
    ''' extension. Error 70, which the code treats as the file being held by another process, is
    ''' retried twice at 2-second intervals before the user is asked whether to retry, terminate or
    ''' skip writing.
    ''' </summary>
    Public Function WriteDoneArray _
             (Optional ByVal pIgnoreDateOver As Date = #12:00:00 AM#,
                      Optional ByVal pFileExtOld As String = "OLD",
                      Optional ByVal pDays As Int32 = 90,
                      Optional ByRef pOutReason As String = "") _
             As Boolean
        Dim Outb As Boolean
        Dim ERetries As Int16
        Dim FldNdx As Int32 = 0
        Dim RecNdx As Int32 = 0
        Dim RecsCntr As Int32 = 0
        Dim RenameFn As String

        On Error GoTo ERH
        retB = 0
        pOutReason = ""
        FileNameDoneFFn = OSCommon.CTLPath & DoneCtlFnCon

        Dim LsDoneDtTm = "Write Done Array Entered " & FileNameDoneFFn & "/" & MarkDoneInActiveBol & " Days=" & pDays
        fnDebug(LsDoneDtTm, 5, False, True, True, False, "")

        If MarkDoneInActiveBol Then
            pOutReason = "Inactive"
            Outb = True
            GoTo Finished
        End If

        LsDoneDtTm = "Write Done Array Continue "
        fnDebug(LsDoneDtTm, 5, False, True, True, False, "")

        ' In testing, the method breaks into the debugger and then returns True without writing
        ' anything.
        If MyTesting Then
            Stop
            Outb = True
            GoTo Finished
        End If

        Dim WriteDoneLO As New List(Of String)

        ' With no arrays there is nothing to save. Empty arrays are created so later calls can use
        ' them.
        If FileNameDoneFFnAR Is Nothing Then
            CheckDoneBounds(True)
            pOutReason = "nothing to write"
            GoTo Finished
        End If

        If FileNameDoneFFn = "" Then
            GoTo Finished
        End If

        RenameFn = OSCommon.CTLPath & FileNameDoneFFn

        If My.Computer.FileSystem.FileExists(RenameFn & ".OLD") Then
            LsDoneDtTm = "Write Done Array Killing " & RenameFn & "." & pFileExtOld
            fnDebug(LsDoneDtTm, 5, False, True, True, False, "")
            Kill(RenameFn & "." & pFileExtOld)
        End If

        If My.Computer.FileSystem.FileExists(RenameFn) Then
            My.Computer.FileSystem.RenameFile(RenameFn, FileNameDoneFFn & "." & pFileExtOld)
        End If

        If My.Computer.FileSystem.FileExists(FileNameDoneFFn) Then
            ' The old copy may not exist, so errors from this delete are ignored and error
            ' handling is then restored.
            On Error Resume Next
            LsDoneDtTm = "Write Done Array Killing " & FileNameDoneFFn & "." & pFileExtOld
            fnDebug(LsDoneDtTm, 5, False, True, True, False, "")
            Kill(FileNameDoneFFn & "." & pFileExtOld)
            ERN = Err.Number
            ERD = Err.Description
            On Error GoTo ERH
            LsDoneDtTm = "Write Done Array Copying " & FileNameDoneFFn & " to " & FileNameDoneFFn & "." & pFileExtOld
            fnDebug(LsDoneDtTm, 5, False, True, True, False, "")
            ' Copying before the write below keeps the previous list in the backup file.
            My.Computer.FileSystem.CopyFile(FileNameDoneFFn, FileNameDoneFFn & "." & pFileExtOld)
        End If

        RecsCntr = 0
        For RecNdx = 0 To UBound(FileNameDoneFFnAR)
            ' Empty names and dates still at their default value are skipped. For example, with
            ' pDays 90, an entry dated 89 days ago is written and one dated 90 days ago is
            ' dropped.
            If FileNameDoneFFnAR(RecNdx) <> "" AndAlso FileNameDoneDateAR(RecNdx) > Nothing Then
                L = DateDiff(DateInterval.Day, FileNameDoneDateAR(RecNdx), Today())
                If L < pDays Then
                    ' Upper bound DCFsEn.Max gives six slots, and the last one stays empty. Each
                    ' line therefore ends with a tab and splits back into six fields, so
                    ' GetDoneArray reads the company from the fifth.
                    ReDim Flds(DCFsEn.Max)
                    Flds(DCFsEn.FileName) = FileNameDoneFFnAR(RecNdx)
                    Flds(DCFsEn.DateImported) = FileNameDoneDateAR(RecNdx)
                    ' When the date's text contains a hyphen, only the part before the first
                    ' hyphen is kept.
                    FldNdx = Flds(DCFsEn.DateImported).IndexOf("-")
                    If FldNdx > -1 Then
                        Flds(DCFsEn.DateImported) = Left(Flds(DCFsEn.DateImported), FldNdx)
                    End If
                    Flds(DCFsEn.Status) = FileNameDoneStatusAR(RecNdx)
                    Flds(DCFsEn.Msg) = FileNameDoneMsgAR(RecNdx)
                    Flds(DCFsEn.Company) = FileNameDoneCompanyAR(RecNdx)
                    WriteDoneLO.Add(Join(Flds, vbTab))
                    RecsCntr += 1
                End If
            End If
        Next

        ' When no entry is recent enough, the file is not rewritten.
        If WriteDoneLO.Count > 0 Then
            My.Computer.FileSystem.WriteAllText(FileNameDoneFFn, Join(WriteDoneLO.ToArray, vbCrLf), False)
        End If

        Outb = True

Finished:
        LsDoneDtTm = "Write Done Array Exit " & Outb & ", Reason=" & pOutReason & " OutCntr=" & RecsCntr
        fnDebug(LsDoneDtTm, 5, False, True, True, False, "")

        On Error Resume Next
        Return Outb
ERH:
        ERN = Err.Number
        ERD = Err.Description

        pOutReason = "Write Done Array Err=" & ERN & " " & ERD
        If MyTesting Then
            Stop
            Resume
            Resume Next
            Resume Finished
            Return Outb
            Return True
            Return False
        End If

        If ERN = 70 Then
            'Can't get the ctl file
            ERetries += 1
            ' ERetries survives each Resume, so the first two failures sleep and retry, and the
            ' third asks the user.
            If ERetries > 2 Then
                pOutReason = "The Done Ctl for is locked by another process " & vbCrLf & FileNameDoneFFn & vbCrLf & vbCrLf & pOutReason
                pOutReason = pOutReason & vbCrLf & "Hit Yes to return, No to Terminate or Cancel to not write the file "
                frmMain.lblMsg.Text = pOutReason
                DoErrorsNoReturn(pOutReason, "WARNING" & vbTab & pOutReason, "Hit Yes to retry, No to TERMINATE, Cancel to contiue without writing done ctl ", MsgBoxStyle.YesNoCancel, 7, False, False, True, True)
                ' A Yes answer, returned through retB, retries the failing statement. Any other
                ' answer skips writing and finishes.
                If retB = vbYes Then
                    Resume
                End If
                fnDebug("Write Done Array - Not writting done " & Replace(pOutReason, vbCrLf, " "), 5, False, True, True, False, "")
                Resume Finished
            End If
            frmMain.lblMsg.Text = pOutReason & " Retrying in 2 seconds "
            LsDoneDtTm = frmMain.lblMsg.Text
            fnDebug(LsDoneDtTm, 5, False, True, True, False, "")
            Sleep(2000)
            Resume
        End If

        fnDebug(pOutReason, 5, False, True, True, False, "")

        Resume Finished
    End Function

    ''' <summary>
    ''' Column order of each control-file line as written by WriteDoneArray and read back by
    ''' GetDoneArray. Max is only used to size the field array.
    ''' </summary>
    Public Enum DCFsEn As Int32
        FileName
        DateImported
        Status
        Msg
        Company
        Max
    End Enum
End Module
