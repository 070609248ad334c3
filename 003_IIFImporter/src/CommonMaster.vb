' Shared helpers for the CommonM module: resolving the ini file path (and, on request, copying a
' shared data folder into the product folder), turning a date into year-month-day text with
' optional time, collecting error messages in a growing array, walking a control's container
' chain, and recursively parsing PHP-serialized arrays into a two-dimensional and a flat array.
' Each routine traps errors with On Error, records Ern and Erd, builds Msg and calls
' DoErrorsNoReturn; when MyTesting is set it stops in the debugger instead. ParsePHPArray keeps
' its depth, output position and loop count in module-level fields between recursive calls, so
' those fields must be back at zero before a new top-level parse.
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Module CommonM

    ''' <summary>
    ''' Scratch object for GetBaseContainer while it climbs containers; it still holds the last
    ''' object examined after that call returns.
    ''' </summary>
    Public V As Object

    ''' <summary>
    ''' Returns the ini full path only when pWhere is "CM"; for any other pWhere the result stays
    ''' empty and only the module-level iniFFn and flags change. With pDoCopy on a Vista-class
    ''' system it copies a shared data folder into ProdPath, then deletes program and script files
    ''' from the copy so only data stays there.
    ''' </summary>
    Function GetINIFFN(Optional ByRef pWhere As String = "", Optional ByRef pDoCopy As Boolean = False) As String 'F641 Get INIFFN
        Dim UseAppData As String
        Dim AllUsersPr As String
        Dim ProgPath As String
        Dim ProdExePath As String
        GetINIFFN = ""
        On Error GoTo Err
        ' Keeps the previous iniFFn before it is rebuilt from the product path.
        iniFFnInPgmfiles = iniFFn
        iniFFn = SlashAdd(LorveTorProdPath) & IniFN
        If UseAppData = "1" Then
            'If having found it in AppData then he should not get the ini anywhere else
            iniFFn = iniFFnInUserData
            bProdPathInUserAppData = True
            bIniInUserAppData = True
        Else
            iniFFnInPgmfiles = iniFFn
            bProdPathInUserAppData = False
            bIniInUserAppData = False
        End If
        If pWhere = "CM" Then

            ' In this branch the ini ends up at ProdPath plus IniFN, replacing the path built
            ' above.
            AllUsersPr = ProdPath & IniFN
            ProgPath = LorveTorProductProgramFiles & "*.*"
            ProdExePath = ProdPath
            fnDebug("VistaMsg: checking " & vbNewLine & iniFFn & vbNewLine & "AllUsersPr=" & AllUsersPr, 5)

            Dim ProSharedFN As String
            If pDoCopy Then
                If OsIsVista Then
                    ' The older folder name wins as copy source while it still exists; files
                    ' copied from it are renamed further down by dropping "QBO".
                    If My.Computer.FileSystem.DirectoryExists(LorveTorSharedPath & "IIFImporterQBO") Then
                        'The old "IIFImporterQBO" folder should eventually be deleted altogether
                        Msg = "Since the name 'IIFImporterQBO' is now just 'IIFImporter' the new folder name with just 'IIFImporter' must be copied from 'IIFImporterQBO'." & vbCrLf & vbCrLf &
                            "Continue? "
                        DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate",
                                    MsgBoxStyle.YesNo, 7, True, False, True, True)
                        ProSharedFN = LorveTorSharedPath & "IIFImporterQBO"
                    Else
                        ProSharedFN = LorveTorProductProgramData
                        ' Falls back to the IIFImporter folder under the program files path when
                        ' the program-data location is empty or does not exist.
                        If ProSharedFN = "" OrElse Not My.Computer.FileSystem.DirectoryExists(ProSharedFN) Then
                            ProSharedFN = SlashAdd(LorveTorProgramFiles & "IIFImporter")
                        End If
                    End If
                    ProgPath = ProSharedFN & "*.*"
                    fnDebug("VistaMsg: copying source no " & ProgPath, 5)
                End If

                fnDebug("VistaMsg: copying " & vbNewLine & ProgPath & NL & ProdExePath, 5)
                ' Errors are ignored from here, so a failed copy or a Kill that matches no files
                ' does not jump to Err.
                On Error Resume Next
                'Do not copy a folder onto itself
                If ProSharedFN <> "" AndAlso UCase(ProSharedFN) <> UCase(ProdPath) Then
                    My.Computer.FileSystem.CopyDirectory(ProSharedFN, ProdPath)
                    ' Saved right away because the Kill calls below overwrite Err.
                    Ern = Err.Number : Erd = Err.Description
                    ' Binaries, scripts and config files that came with the copied folder are
                    ' removed so ProdPath holds only data.
                    Kill(ProdPath & "*.bak")
                    Kill(ProdPath & "*.bat")
                    Kill(ProdPath & "*.cmd")
                    Kill(ProdPath & "*.config")
                    Kill(ProdPath & "*.exe")
                    Kill(ProdPath & "*.dll")
                    Kill(ProdPath & "*.ocx")
                    Kill(ProdPath & "*.tlb")
                    Kill(ProdPath & "*.OLB")
                    ProdExePath = ProdExePath & My.Application.Info.AssemblyName & ".exe"
                    If ProSharedFN.EndsWith("QBO") Then
                        Dim di As New IO.DirectoryInfo(ProdPath)
                        Dim aryFi As IO.FileInfo() = di.GetFiles("IIFImporterQBO*.*")
                        For Each fi As IO.FileInfo In aryFi
                            ' For example IIFImporterQBO.ini is moved to IIFImporter.ini.
                            IO.File.Move(fi.FullName, fi.FullName.ToString().Replace("QBO", ""))
                        Next
                    End If
                    On Error GoTo Err
                End If

                fnDebug("VistaMsg: copying done", 5)
                On Error Resume Next
            End If
            iniFFn = AllUsersPr
            GetINIFFN = iniFFn
            fnDebug("Get ini FFN: INIFFN=" & iniFFn, 5)
            ' Msg is only prepared here; this function does not display it.
            Msg = "Now using the Shared Documents file below.  Please do not put or change any files in Program files but " & vbCrLf & _
                "use the folder below instead" & vbCrLf & vbCrLf & _
                ProdPath
        End If

        fnDebug("Get INI FFN Exit " & GetINIFFN, 5)
        Exit Function
        '-------------------------------------------------
Err:    '
        '-------------------------------------------------
        Ern = Err.Number : Erd = Err.Description
        Msg = "Get INI FFn err=" & Ern & " " & Erd
        ' In testing, Stop breaks into the debugger and Resume retries the failing line.
        If MyTesting Then Stop : Resume

        Msg = "Could not create/copy program files data to Shared Docs. Using Program Files." & vbCrLf & Msg
        ' After a failure ProdPath falls back to the program files location.
        ProdPath = LorveTorProductProgramFiles
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate",
                        MsgBoxStyle.YesNo, 7, False, False, True, True)
    End Function

    ''' <summary>
    ''' Builds "yyyy-mm-dd" from GetDateTimeString, whose first eight characters are read as year
    ''' (1–4), month (5–6) and day (7–8), and appends pDtSep plus hh:mm:ss when pTime is given.
    ''' </summary>
    Function GetDateTimeDBFormat(ByRef pDate As Object, Optional ByRef pTime As Object = Nothing,
            Optional ByRef pDtSep As Object = " ", Optional ByRef pFormat As Object = "") As String
        On Error GoTo Err
        ' The return value defaults to the raw input, so the early exit for non-dates and the
        ' error path both hand back pDate unchanged.
        GetDateTimeDBFormat = pDate
        Dim DateTimeSQL As String
        Dim DB As String
        If Not IsDate(pDate) Then Return GetDateTimeDBFormat
        DB = UCase(pFormat)
        Dim Hr As Short = 0, Min As Short = 0, Sec As Short = 0
        DateTimeSQL = GetDateTimeString(pDate)
        DateTimeSQL = Left(DateTimeSQL, 4) & "-" & Mid(DateTimeSQL, 5, 2) & "-" & Mid(DateTimeSQL, 7, 2)
        ' With hour 7, minute 5, second 0 and the default separator, " 07:05:00" is appended.
        If Not IsNothing(pTime) Then
            Hr = Hour(pTime)
            Min = Minute(pTime)
            Sec = Second(pTime)
            DateTimeSQL = DateTimeSQL & pDtSep & Format(Hr, "00") & ":" & Format(Min, "00") & ":" & Format(Sec, "00")
        End If
        Return DateTimeSQL

        '-------------------------------------------------
Err:    '
        '-------------------------------------------------
        Ern = Err.Number : Erd = Err.Description
        Msg = "Get Date Time DB Format Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Return GetDateTimeDBFormat : Resume
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate",
                    MsgBoxStyle.YesNo, 7, False, False, True, True)
        Return GetDateTimeDBFormat ' no good but at least no crash
    End Function
    Function GetDocNum() As String
        Return TheRefNo
    End Function

    ''' <summary>
    ''' Appends pMsg to QBErrorAR and shows it in a message box. The message goes into the current
    ''' upper-bound slot and the array then grows by one, so one empty slot is left at the end. An
    ''' undimensioned array makes UBound raise error 9, which is caught under Resume Next; iUBound
    ''' stays 0 and the array is created with one slot. After that first call, index 0 holds the
    ''' message and the upper bound is 1.
    ''' </summary>
    Function QBAddToErrorAR(ByRef pMsg As Object)
        On Error Resume Next
        Err.Clear()
        Dim iUBound As Integer = UBound(QBErrorAR)
        Ern = Err.Number : Erd = Err.Description
        On Error GoTo Err

        If Ern = 9 Then ReDim QBErrorAR(0)

        QBErrorAR(iUBound) = pMsg
        ReDim Preserve QBErrorAR(iUBound + 1)
        MsgBox(pMsg)
        Exit Function
        '-------------------------------------------------
Err:    '
        '-------------------------------------------------
        Ern = Err.Number : Erd = Err.Description
        QBMsg = "QuickBooks add to error ar Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        ' The handler reports its own failure through this same function.
        QBAddToErrorAR("ERROR" & vbTab & vbTab & vbTab & QBMsg)
    End Function

    ''' <summary>
    ''' Returns Nothing when the control itself or its direct parent is a Form, TabControl or
    ''' ToolStripMenuItem. Otherwise it climbs through the Container property starting at the
    ''' parent. On reaching a Form or TabControl it returns the object just below it; on reaching an
    ''' object named pStopAtName it returns that object.
    ''' </summary>
    Function GetBaseContainer(ByRef pContain As Object, Optional ByRef pStopAtName As Object = "FormMain") As Windows.Forms.Control
        On Error GoTo Err

        V = Nothing
        V = pContain
        If TypeOf V Is Form OrElse TypeOf V Is TabControl OrElse TypeOf V Is ToolStripMenuItem Then
            GetBaseContainer = Nothing : Exit Function
        Else
            V = Nothing
        End If
        V = pContain.Parent
        Dim BaseName As String
        Dim BaseContainer As Object = pContain.Parent
        BaseName = V.Name
        If TypeOf V Is Form OrElse TypeOf V Is TabControl OrElse TypeOf V Is ToolStripMenuItem Then
            GetBaseContainer = Nothing : Exit Function
        End If

        ' The loop also ends when Container yields Nothing; the last object reached is then
        ' returned.
        While Not V Is Nothing AndAlso BaseName <> pStopAtName
            V = BaseContainer.Container
            If TypeOf V Is Form OrElse TypeOf V Is TabControl Then GoTo FoundIt
            If Not V Is Nothing Then
                BaseName = V.Name
                BaseContainer = V
                If BaseName = pStopAtName Then GoTo FoundIt
            End If
        End While
FoundIt:
        GetBaseContainer = BaseContainer
        Exit Function
        '-------------------------------------------------
Err:    '
        '-------------------------------------------------
        Ern = Err.Number : Erd = Err.Description
        Msg = "Get Base Container Err=" & Ern & " " & Erd
        ' Error 438 (object lacks the property or method, such as Parent or Name) returns Nothing
        ' without a message.
        If Ern = 438 Then Return Nothing
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate",
                    MsgBoxStyle.YesNo, 7, False, False, True, True)
    End Function

    ''' <summary>
    ''' k, m and p carry ParsePHPArray state across its recursive calls: k is the nesting depth (set
    ''' negative on failure), m counts scan steps over all levels, and p is the next free index in
    ''' the flat output.
    ''' </summary>
    Private k As Short, m As Integer, p As Short, r As Integer
    ''' <summary>
    ''' Parses PHP serialize() array text. Trace of a:2:{i:0;s:3:"abc";}: the count 2 is read and
    ''' scanning starts at "i"; "0" is stored, then "abc" with its quotes stripped. "}" finds no
    ''' further ";", so c becomes 0 and the scan ends with pOutSimpleAR = {"0","abc"} and p = 2.
    ''' Keys and values are also written to pOutPHPComplexAR at row pHowManyPtr + arL, column 1.
    ''' Nested arrays are parsed recursively. Malformed input returns False with a negative k.
    ''' </summary>
    Function ParsePHPArray(ByRef pS As Object, ByRef pOutPHPComplexAR As Object, ByRef pOutSimpleAR As Object,
                    Optional ByRef pHowManyPtr As Object = -1) As Boolean
        On Error GoTo Err
        Dim TheWholeString As String
        Dim c As Integer, LDarrParsed As Short, DTarrParsed As String, EndLDarrParsed As Integer
        Dim DTa As String
        Dim Key As String
        Dim ZarCount As Integer
        Dim NewDTarrParsed As Integer, i As Short

        Dim DTo As String, e As Integer, InLD As Short, arL As Short
        If k > 30 Then Msg = "Parse PHP Array, Max levels 30" : k = -30 : fnDebug(Msg, 5) : Return False
        c = 1
        TheWholeString = pS
        If pHowManyPtr > -1 Then i = pHowManyPtr

        ' A depth of zero or less marks the outermost call: the output arrays and counters are
        ' reset here.
        If k <= 0 Then
            k = 0
            p = 0
            ReDim pOutPHPComplexAR(2, 60)
            ReDim pOutSimpleAR(30)
            m = 0
        Else
            ' Keeps at least five spare slots in the flat array before nested values are added.
            If p + 5 >= UBound(pOutSimpleAR) Then ReDim Preserve pOutSimpleAR(p + 20)
        End If
        k = k + 1
        ' Input must start with a one-character type code and a colon, e.g. "a:".
        If Mid(TheWholeString, c + 1, 1) <> ":" Then
            k = -9 : fnDebug("Parse PHP Array failed - 9", 5)
            Return False
        End If
        ' The element count lies between the first and second colon; c then skips the ":{" to the
        ' first element.
        e = InStr(c + 2, TheWholeString, ":", CompareMethod.Binary)
        DTo = Mid(TheWholeString, c + 2, e - c - 2)
        arL = Val(DTo)
        c = e + 2
        InLD = arL - 1
        arL = 0
        Do While arL <= InLD
            ' c becomes 0 when no further ";" exists, which ends the scan.
            Do While c <> 0 AndAlso c < Len(TheWholeString)
                m = m + 1
                ' m is not reset per level, so this cap covers the whole parse including
                ' recursion.
                If m > 50000 Then Msg = "Parse PHP Array max loop -500" : fnDebug(Msg, 5) : k = -500 : Return False
                If p + 5 >= UBound(pOutSimpleAR) Then ReDim Preserve pOutSimpleAR(p + 20)
                DTarrParsed = Mid(TheWholeString, c, 1)
                Select Case DTarrParsed
                    Case "a"
                        LDarrParsed = 1

                        e = InStr(c + 2, TheWholeString, ":", CompareMethod.Binary)
                        NewDTarrParsed = c ' now get the end of this array to send it back into this function if needing to parse
                        ' Counts "{" and "}" from just after the opening brace until they balance;
                        ' EndLDarrParsed ends up one before the matching "}".
                        If Mid(TheWholeString, e + 1, 1) = "{" Then 'find the } the open brace is on
                            Dim bOpens As Short = 1
                            For e = e + 2 To Len(TheWholeString)
                                If Mid(TheWholeString, e, 1) = "{" Then
                                    bOpens += 1
                                ElseIf Mid(TheWholeString, e, 1) = "}" Then
                                    bOpens -= 1
                                    If bOpens = 0 Then Exit For
                                End If
                            Next
                            EndLDarrParsed = e - 1
                            ' A nonzero count means the closing brace was never found.
                            If bOpens Then k = -4 : fnDebug("Parse PHP ARRAY Failed -4", 5, , True) : Return False
                        End If
                        ' DTa runs from the nested "a" through its closing "}" and is parsed by
                        ' the recursive call, with arL as the row offset.
                        DTa = Mid(TheWholeString, NewDTarrParsed, EndLDarrParsed - NewDTarrParsed + 2)
                        If Not ParsePHPArray(DTa, pOutPHPComplexAR, pOutSimpleAR, arL) Then
                            k = -3 : fnDebug("Parse PHP ARRAY Failed -3", 5) : Return False
                        End If


                        ' Resumes scanning just past the nested array's closing brace.
                        c = EndLDarrParsed + 2 : e = e 'skip past the: a:{(2)..}
                        Continue Do
                    Case "s"

                        c = c + 2
                        e = InStr(c, TheWholeString, ":", CompareMethod.Binary)
                        If e = 0 Then k = -5 : fnDebug("Parse PHP ARRAY Failed -5", 5) : Return False
                        DTo = Mid(TheWholeString, c, e - c)
                        ZarCount = Val(DTo)
                        c = e + 1
                        ' For s:3:"abc"; c points at the opening quote and c+3+2 is the ";", so
                        ' the declared length is used; if the ";" is not there, the next ";" is
                        ' used instead.
                        If Mid(TheWholeString, c + ZarCount + 2, 1) = ";" Then e = c + ZarCount + 2 Else e = InStr(c, TheWholeString, ";", CompareMethod.Binary)
                        Key = Mid(TheWholeString, c, e - c)

                        If Right(Key, 1) = """" AndAlso Left(Key, 1) = """" Then
                            Key = Mid(Key, 2, Len(Key) - 2)
                        End If
                        c = e + 1
                        '' 02-07-07 getting a, where a:33333; for ARR for quickbooks response
                        pOutPHPComplexAR(i + arL, LDarrParsed) = Key

                        pOutSimpleAR(p) = Key
                        p = p + 1
                        LDarrParsed = 1
                    Case "i", "d"
                        c = c + 2
                        e = InStr(c, TheWholeString, ";", CompareMethod.Binary)
                        If e = 0 Then k = -7 : fnDebug("Parse PHP ARRAY Failed -7", 5) : Return False
                        Key = Mid(TheWholeString, c, e - c)
                        pOutPHPComplexAR(i + arL, LDarrParsed) = Key
                        pOutSimpleAR(p) = Key
                        p = p + 1
                        c = e + 1
                        LDarrParsed = 1
                    Case Else
                        ' Unknown characters such as "}" skip to just past the next ";" or end the
                        ' scan; in testing the parse ends at Err1.
                        e = InStr(c, TheWholeString, ";", CompareMethod.Binary) : c = If(e = 0, 0, e + 1)
                        If MyTesting Then GoTo Err1 Else Continue Do
                End Select 'DTarrParsed
            Loop
            arL = arL + 1
        Loop
Err1:
        ' Leaving a level lowers the depth back to the caller's; it never drops below 0, so the
        ' next top-level call starts fresh.
        k = k - 1
        If k < 0 Then k = 0
        InLD = InLD
        Return True
        '-------------------------------------------------
Err:    '
        '-------------------------------------------------
        Ern = Err.Number : Erd = Err.Description
        Msg = "Parse Php Array err=" & Ern & " " & Erd
        ' In testing the debugger stops and the parse returns False with k = -2.
        If MyTesting Then Stop : k = -2 : Return False : Resume
        k = -4 : If MyTesting Then Stop : k = -2 : Resume
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate",
                    MsgBoxStyle.YesNo, 7, False, False, True, True)


    End Function


End Module
