''' <summary>
''' Loads a template CSV into shared header arrays, parses CSV files into a fixed-height string
''' grid, builds the output file name from a pattern, and places values into the shared output row.
''' TemplateToARs fills HdrFlds through CSVToArrays. Copy2Fld then looks header names up in HdrFlds
''' to pick a slot, and falls back to the running pointer FldPtr. HdrFlds, Flds and FldPtr live at
''' module level, so they carry over between calls until a reset option reallocates the arrays.
''' FldPtr itself is never set back here.
''' </summary>
Module FieldCopying

    ''' <summary>
    ''' Next free slot in Flds; in this module only Copy2Fld changes it, and only ever raises it.
    ''' </summary>
    Public FldPtr As Integer
    ''' <summary>
    ''' Initializers run in order, so FormatDateTimeTMS is built from an already set FormatDateTMS
    ''' and becomes "yyyyMMdd-HHmmss".
    ''' </summary>
    Public FormatDateTMS As String = "yyyyMMdd", FormatDateTimeTMS As String = FormatDateTMS & "-HHmmss", FormatTimeTMS As String = "HHmmss",
            FormatDatemmddyyHHmm As String = "MM/dd/yy HH:mm"
    ''' <summary>
    ''' Reads the template to link AR fields to QB fields
    ''' </summary>
    ''' <returns>True if the template was read</returns>
    ''' <remarks>converted no update neded</remarks>
    Public Function TemplateToARs(pType As String, Optional ByRef pOutReason As String = "") As Object
        ' Clearing HdrUserFldNamesAR makes the loop below reallocate it to this template's column
        ' count.
        Dim icnt As Integer = 0 : HdrUserFldNamesAR = Nothing
        Dim Fn As String
        Dim OK As Boolean
        fnDebug("Template to ARs Entered Type=" & pType)
        CSVToArrays(Fn, 2)
        Try
            ' Holds 501 slots; a template wider than that throws inside the loop and ends in the
            ' Catch.
            HdrFlds = New String(500) {}
            ' For example, pType "INV" reads ProdPath & "TemplateINV.csv".
            Fn = ProdPath & "Template" & pType & ".csv"

            ' Row 0 of the grid holds the field names and row 1 the user field names.
            Dim DataInSS(,) As String = CSVToArrays(Fn, 2, pOutReason)
            If DataInSS IsNot Nothing Then
                For icnt = 0 To DataInSS.GetLength(1) - 1
                    HdrFlds(icnt) = DataInSS(0, icnt)
                    ' The test is on column count, so a one-column template leaves
                    ' HdrUserFldNamesAR as Nothing.
                    If DataInSS.GetLength(1) > 1 Then
                        If HdrUserFldNamesAR Is Nothing Then
                            ReDim HdrUserFldNamesAR(DataInSS.GetLength(1) - 1)
                        End If
                        HdrUserFldNamesAR(icnt) = DataInSS(1, icnt)
                    End If

                Next
                ' After the loop icnt equals the column count, so 5 columns leave HdrFlds with
                ' indexes 0 to 5, the last one empty.
                ReDim Preserve HdrFlds(icnt)
                OK = True
            End If
        Catch ex As Exception
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "Template to ARs Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            Dim StackTracePart As String = Microsoft.VisualBasic.Right(ex.StackTrace, 10)
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
        fnDebug("Template to ARsExit " & OK & " " & pOutReason)
        ' True only when CSVToArrays returned a grid and every column was copied; a missing file
        ' returns False with CSVToArrays' reason and no prompt.
        Return OK
    End Function

    ''' <summary>
    ''' Returns a grid of pMaxRows + 1 rows by the first line's field count, or Nothing when the
    ''' file is missing or fails before its first line; pOutReason can be set even when a grid comes
    ''' back.
    ''' </summary>
    Public Function CSVToArrays(pFFn As String, Optional pMaxRows As Integer = 2, Optional ByRef pOutReason As String = "") As String(,)
        pOutReason = ""

        Dim RetAR(,) As String
        Dim CSVM As String = ""
        Dim CSVData() As String, DMFCntr As String
        Dim jcntr As Integer, kcntr As Integer
        Try
            Const DelimChr As Char = ","c
            ' An empty name falls back to ProdPath & DoingTrns & ".csv".
            If pFFn = "" Then pFFn = ProdPath & DoingTrns & ".csv"
            If Not My.Computer.FileSystem.FileExists(pFFn) Then
                pOutReason = "File Not Found " & pFFn
                GoTo csvexit
            End If
            ' The whole text is read only so the exit log can show it.
            CSVM = My.Computer.FileSystem.ReadAllText(pFFn)
            Using MyReader As New FileIO.TextFieldParser(pFFn)
                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters(DelimChr)
                While Not MyReader.EndOfData
                    Try
                        CSVData = MyReader.ReadFields()
                        kcntr = 0
                        ' The grid is sized from the first line, so later lines may not be wider
                        ' and no more than pMaxRows + 1 lines fit.
                        If RetAR Is Nothing Then ReDim RetAR(pMaxRows, CSVData.Length - 1)
                        For Each DMFCntr In CSVData
                            ' With pMaxRows 2, a fourth line (jcntr 3) or a line wider than the
                            ' first throws IndexOutOfRangeException, which the outer Catch
                            ' handles, and the rows already filled are returned.
                            RetAR(jcntr, kcntr) = DMFCntr : kcntr += 1
                        Next : jcntr += 1
                    Catch ex As FileIO.MalformedLineException
                        ' A malformed line is skipped and jcntr is not advanced, so the next good
                        ' line takes its row; only the last message is kept.
                        pOutReason = "CSV to Arrays Field Err=" & ex.Message
                        If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
                        Dim StackTracePart As String = Microsoft.VisualBasic.Right(ex.StackTrace, 10)
                        If MyTesting Then Stop
                        fnDebug(pOutReason)
                    End Try
                End While
            End Using

        Catch ex As Exception
            pOutReason = "CSV to Arrays Err=" & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            Dim StackTracePart As String = Microsoft.VisualBasic.Right(ex.StackTrace, 10)
            If MyTesting Then Stop
            fnDebug(pOutReason)
            GoTo csvexit
        End Try
csvexit:
        Dim DimStr As String = "None"
        ' Logs rows/columns and the raw file text, or "None" when no grid was built.
        If RetAR IsNot Nothing Then DimStr = RetAR.GetLength(0) & "/" & RetAR.GetLength(1) & vbCrLf & CSVM

        fnDebug("CSV To Arrays Exit " & DimStr & pOutReason)

        Return RetAR
    End Function

    Public Sub FileNameCreate()
        ' For example, "Out_%type%_%date%.csv" with DoingTrns "INV" becomes DataPath & "Out_INV_"
        ' plus an eight-digit yyyyMMdd stamp & ".csv"; placeholders must match case exactly.
        TheFFN = DataPath & FormMainDelExp.txtDefaultOutFn.Text
        TheFFN = Replace(TheFFN, "%date%", Today.ToString(FormatDateTMS))
        TheFFN = Replace(TheFFN, "%time%", Now.ToString(FormatTimeTMS))
        TheFFN = Replace(TheFFN, "%datetime%", Now.ToString(FormatDateTimeTMS))
        TheFFN = Replace(TheFFN, "%type%", DoingTrns)

    End Sub

    ''' <summary>
    ''' What a caller copies (a heading's value, a value kept as it is) in Copy2Fld's place
    ''' argument: each is negative, so the value goes to the next free slot.
    ''' </summary>
    Public Enum QBCFT
        Heading = -3
    End Enum
    ''' <summary>
    ''' Its -3 equals the pNdx default, so passing either member means "use FldPtr".
    ''' </summary>
    Public Enum FieldTypes
        enCasNC = -3
    End Enum

    ''' <summary>copy the data into the out array, gets the next field so the calling program
    ''' does not have to keep track</summary>
    ''' <param name="pData">Current value</param>
    ''' <param name="pHdrName">The current header value</param>
    ''' <param name="pOutFlds">If not null then use this array instead of global array</param>
    ''' <param name="pFormat">format, currently only including dates</param>
    ''' <param name="pEscape">True=surround with "'s if commas found</param>
    ''' <remarks>else do not increment the counter</remarks>
    Public Function Copy2Fld(Optional pData As String = "", Optional pHdrName As String = "",
                Optional pNdx As Integer = -3, Optional ByRef pOutFlds() As String = Nothing, Optional pFormat As String = "",
                Optional pEscape As Boolean = True, Optional pReset As Boolean = False, Optional pResetHdr As Boolean = False,
                Optional ByRef pOutReason As String = "") As Boolean
        ' Stays False unless a non-empty value is written.
        Copy2Fld = False

        ' The -10 sentinel stays negative when pResetHdr skips the lookup, so the header is
        ' recorded and the pointer advanced below.
        Dim ndx As Integer = -10
        ' With the box checked, an EXPORTTYPE value in any case is dropped and FldPtr is not
        ' moved.
        If FormMainDelExp.chkDontWriteEntityType.Checked = True AndAlso UCase(pData) = "EXPORTTYPE" Then Exit Function
        ' Any negative index means the next free slot.
        If pNdx < 0 Then pNdx = FldPtr
        ' Everything after Else, including the second If, runs only without pResetHdr; a header
        ' already in HdrFlds overrides the index, so named values land in their template column.
        If pResetHdr Then HdrFlds = New String(500) {} Else ndx = Array.IndexOf(HdrFlds, pHdrName) : If ndx > -1 Then pNdx = ndx

        ' Both statements belong to the Then, so pReset reallocates the caller's array and Flds
        ' but leaves FldPtr.
        If pReset Then pOutFlds = New String(500) {} : Flds = New String(500) {}
        ' Without a passed array the writes below go to Flds twice.
        If pOutFlds Is Nothing Then pOutFlds = Flds
        If pData <> "" Then
            If pFormat <> "" Then pData = Format(pData, pFormat)
            If pEscape Then
                ' For example, a,"b becomes "a,""b" after doubling quotes and wrapping.
                If pData.Contains(",") OrElse pData.Contains("""") Then
                    pData = Replace(pData, """", """""")
                    pData = """" & pData & """"
                End If
            End If
            ' Line breaks are turned into spaces after escaping so the output row stays on one
            ' line; vbCrLf goes first so a pair becomes one space.
            pData = Replace(Replace(Replace(pData, vbCrLf, " "), vbCr, " "), vbLf, " ")
            pOutFlds(pNdx) = pData : Flds(pNdx) = pData
            Copy2Fld = True
        End If
        ' Empty data still reaches here, so an unmatched empty value keeps its column and moves
        ' the pointer; a header match leaves FldPtr untouched.
        If ndx < 0 Then
            If pHdrName <> "" Then HdrFlds(pNdx) = pHdrName
            ' FldPtr only grows: with FldPtr 4, writing at 7 sets it to 8, while writing at 2
            ' leaves it at 4. Indexes past 500 raise an exception to the caller.
            pNdx += 1 : If pNdx > FldPtr Then FldPtr = pNdx
        End If


    End Function
End Module
