' Converts a payments-received listing held in a PDF into a tab-delimited IIF import file.
' PDFCovertToIIF extracts text from each page that contains the listing title and splits it into
' lines. It parses each data line into date, pro number, check/deposit number, amount, name and
' reference, and collects them as rows of a six-column string DataTable. CreateIIFFile then reads
' those rows in order and merges consecutive rows with the same name, date and check number into
' one payment. It puts the lines in pOutLO and saves them beside the PDF. Errors caught inside the
' Try blocks go into pOutReason and leave the result False.
Imports System.Text
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports iTextSharp.text.pdf.parser

Module PDFMod

    ''' <summary>
    ''' Returns True only when parsing reaches CreateIIFFile and that call succeeds. pEndingWildCard
    ''' is appended to every truncated name. pAccntTrns and pAccntSPL are passed through as the
    ''' payment and split accounts.
    ''' </summary>
    Public Function PDFCovertToIIF(pFFn As String, Optional pEndingWildCard As String = "*%",
                                   Optional pHdrsAR() As String = Nothing,
                                   Optional pPageToDO As String = "Payments Received listing",
                                   Optional pStopOnStringAR() As String = Nothing,
                                   Optional pAccntTrns As String = "UNDEPOSITED FUNDS", Optional pAccntSPL As String = "Accounts Receivable",
                                   Optional ByRef pOutLO As List(Of String) = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        'docnum,date,amount,name,memo
        'Payments Received listing
        'Date   Pro #  Chk/Dep     Amount      Name                                              Reference#

        Dim Ret As Boolean
        Dim s As String
        Dim start As Integer
        Dim i As Integer
        Dim ctr As Integer
        Dim MyStr As String
        Dim iStrStartingAt As Integer = 20
        Dim impos(5) As Integer
        Dim TheDate As Date
        Dim ProNo As String, ChkNo As String, Amount As String, Name As String, memo As String

        ' The header names become the DataTable column names, and CreateIIFFile looks columns up
        ' by these names, so custom headers must keep them. Fewer than six entries throw below and
        ' end in the outer Catch.
        If pHdrsAR Is Nothing OrElse pHdrsAR.Count = 0 Then
            pHdrsAR = Split("Date,Pro#,Chk/Dep,Amount,Name,Reference#", ",")
        End If
        Dim mystring As StringBuilder = New StringBuilder
        ' The reader is opened before Try, so a missing or unreadable PDF raises out of the
        ' function instead of being reported through pOutReason.
        Dim theReader As PdfReader = New PdfReader(pFFn)
        Dim pagesAr As String() = New String() {vbCrLf, vbLf}
        Dim TheLines As List(Of String) = New List(Of String)
        Dim OutDT As New DataTable

        Try
            Dim SpaceAt As Integer
            Dim myLine As String
            Dim myarr() As String
            Dim page As Integer
            fnDebug("PDF Convert to IIF entered " & pFFn, 5, False, True, True, False, "")
            ctr = 0
            Dim currentPageContent As String
            OutDT.Columns.Add(pHdrsAR(ctr), GetType(String))
            ctr += 1
            OutDT.Columns.Add(pHdrsAR(ctr), GetType(String))
            ctr += 1
            OutDT.Columns.Add(pHdrsAR(ctr), GetType(String))
            ctr += 1
            OutDT.Columns.Add(pHdrsAR(ctr), GetType(String))
            ctr += 1
            OutDT.Columns.Add(pHdrsAR(ctr), GetType(String))
            ctr += 1
            OutDT.Columns.Add(pHdrsAR(ctr), GetType(String))
            ctr += 1
            For page = 1 To theReader.NumberOfPages
                ' Location-based extraction orders text by its position on the page, so each
                ' listing row comes out as one line with its fields separated by spaces, which the
                ' token parsing below depends on.
                Dim strategy As ITextExtractionStrategy = New LocationTextExtractionStrategy()
                currentPageContent = PdfTextExtractor.GetTextFromPage(theReader, page, strategy)
                ' Round-trips the text through the system ANSI code page, so characters that code
                ' page cannot hold are replaced.
                currentPageContent = Encoding.UTF8.GetString(Encoding.Convert(Encoding.Default, Encoding.UTF8, Encoding.Default.GetBytes(currentPageContent)))
                ' Pages without the listing title are skipped entirely, including continuation
                ' pages that do not repeat it.
                If currentPageContent.Contains(pPageToDO) Then
                    mystring.Append(currentPageContent)
                    Dim myarrayTemp As String() = Nothing
                    ' Splits on CRLF or LF and drops empty entries; lines from all matching pages
                    ' are appended in page order.
                    myarrayTemp = currentPageContent.Split(pagesAr, StringSplitOptions.RemoveEmptyEntries)

                    If myarrayTemp Is Nothing Then
                        ctr = ctr
                    Else
                        If TheLines.Count > 0 Then
                            TheLines.AddRange(myarrayTemp.ToList)
                        Else
                            TheLines = myarrayTemp.ToList
                        End If
                    End If
                End If
            Next

            theReader.Close()

            For Each myLine In TheLines
                Try
                    If Not Trim(myLine.Replace(vbNullChar, "")) = "" Then
                        Name = ""
                        Dim myarr9(4) As String
                        ' Heading lines produce no row. When one contains Reference, the character
                        ' offsets of the column headings are stored in impos, with the Name column
                        ' taken to end 32 characters after Amount.
                        If myLine.Contains("Date Pro #") OrElse myLine.Contains(pPageToDO) Then 'heading
                            If myLine.Contains("Reference") Then
                                ctr = 1
                                impos(ctr) = myLine.IndexOf("Pro")
                                ctr += 1
                                impos(ctr) = myLine.IndexOf("Chk")
                                ctr += 1
                                impos(ctr) = myLine.IndexOf("Amount")
                                ctr += 1
                                impos(ctr) = impos(ctr - 1) + 32
                                ctr += 1
                                impos(ctr) = myLine.IndexOf("Reference")
                            End If
                        Else
                            ' A data line is consumed one space-delimited token at a time: date,
                            ' Pro #, Chk/Dep, Amount, then a remainder holding name and reference.
                            ' For 03/15/24 1201 5530 150.00 BLUE RIVER FARM INV 55 the tokens are
                            ' the date, 1201, 5530, 150.00 and BLUE RIVER FARM INV 55. A line that
                            ' runs out of spaces before Amount is skipped.
                            Dim myToken As String = myLine & ""
                            SpaceAt = myLine.IndexOf(" ")
                            If SpaceAt > 0 Then
                                myarr9(0) = Mid(myLine, 1, SpaceAt)
                                MyStr = myLine.Substring(0, SpaceAt)
                                ' The first token counts as a date only when it contains a slash.
                                ' Otherwise the whole line is parsed from Pro # onward and TheDate
                                ' keeps the previous row's value. A malformed date throws and is
                                ' handled by the per-line Catch.
                                If MyStr.Contains("/") Then
                                    TheDate = Date.ParseExact(MyStr, "MM/dd/yy", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                                    myToken = myLine.Substring(SpaceAt + 1)
                                End If
                            Else
                                Continue For
                            End If
                            SpaceAt = myToken.IndexOf(" ")
                            If SpaceAt > 0 Then
                                ProNo = myToken.Substring(0, SpaceAt)
                                myToken = myToken.Substring(SpaceAt + 1)
                            Else
                                Continue For
                            End If
                            SpaceAt = myToken.IndexOf(" ")
                            If SpaceAt > 0 Then
                                ChkNo = myToken.Substring(0, SpaceAt)
                                myToken = myToken.Substring(SpaceAt + 1)
                            Else
                                Continue For
                            End If
                            SpaceAt = myToken.IndexOf(" ")
                            If SpaceAt > 0 Then
                                Amount = myToken.Substring(0, SpaceAt)
                                myToken = myToken.Substring(SpaceAt + 1)
                            Else
                                Continue For
                            End If
                            If myToken.StartsWith("IMPERIAL") Then ' must be last
                            End If
                            ' The name is the first 20 characters of the remainder plus
                            ' pEndingWildCard, and the rest, trimmed, is the memo. BLUE RIVER FARM
                            ' INV 55 gives the name BLUE RIVER FARM INV *% and the memo 55. A
                            ' remainder under 20 characters becomes the whole name with an empty
                            ' memo.
                            Dim strlen As Integer = iStrStartingAt
                            If myToken.Length < strlen Then strlen = myToken.Length
                            If myToken.Length >= iStrStartingAt Then
                                Name = Left(myToken, strlen) & pEndingWildCard
                            Else
                                Name = Left(myToken, strlen) & pEndingWildCard
                            End If
                            memo = Mid(myToken, strlen + 1).Trim
                            If Not memo = "" Then
                                ' Removes any occurrence of the memo text from the name.
                                Name = Name.Replace(memo, "")
                            End If
                            If String.IsNullOrEmpty(ProNo) And
                            String.IsNullOrEmpty(ChkNo) And
                            String.IsNullOrEmpty(Amount) And
                            String.IsNullOrEmpty(Name) Then
                                Continue For
                            End If

                            ' Values go in column order: date, Pro #, Chk/Dep, Amount, Name,
                            ' Reference#; the Date value is stored in a String column.
                            OutDT.Rows.Add(TheDate, ProNo, ChkNo, Amount, Name, memo)
                        End If
                    End If
                Catch ex As Exception
                    ' The failure is caught inside the loop, so once it has been reported control
                    ' moves on to the next line rather than abandoning the remaining rows.
                    pOutReason = "PDF Convert to IIF Err=" & Err.Number & " " & ex.Message
                    If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
                    If MyTesting Then Stop
                    DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                End Try
            Next
            ' The conversion's result is CreateIIFFile's result, which also fills pOutLO and
            ' pOutReason.
            Ret = CreateIIFFile(OutDT, pFFn, pAccntTrns, pAccntSPL, pOutLO, pOutReason)
        Catch ex As Exception
            ' Errors outside the per-line loop, such as too few headers or a text-extraction
            ' failure, leave Ret False.
            pOutReason = "PDF Convert to IIF Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
        ' Closes the reader on both the success and the error path.
        If theReader IsNot Nothing Then
            theReader.Close()
            theReader.Dispose()
        End If
        fnDebug("PDF Convert to IIF exit " & Ret & ", Reason=" & pOutReason, 5, False, True, True, False, "")
        Return Ret
    End Function

    ''' <summary>
    ''' Rows are read in table order. Each run of consecutive rows sharing Name, date and Chk/Dep
    ''' becomes one TRNS line, one SPL line per row and an ENDTRNS line. Matching rows that are not
    ''' adjacent form separate blocks. Returns True once the file is written.
    ''' </summary>
    Private Function CreateIIFFile(ByRef pTable As DataTable, pFileName As String, Optional pAccntTrns As String = "UNDEPOSITED FUNDS", Optional pAccntSPL As String = "Accounts Receivable",
                                   Optional ByRef pOutLO As List(Of String) = Nothing, Optional ByRef pOutReason As String = "") As Boolean

        Dim ZmemoStr As String = ""
        Dim i As Integer
        Dim ln As Integer
        Dim mydta As DataRow()
        Dim RetBool As Boolean
        Dim RetStr As String = ""
        ' Select with no filter returns every row in the order the rows were added.
        mydta = pTable.Select()
        ' IIF header rows start with ! and use tab separators; both are written once, before any
        ' block.
        Dim ToFilehdr As String = "!TRNS,TRNSTYPE,NAME,DOCNUM,DATE,AMOUNT,ACCNT,MEMO,PAYMETH".Replace(",", vbTab)
        Dim ToFilehdr2 As String = "!SPL,TRNSTYPE,NAME,DOCNUM,DATE,AMOUNT,ACCNT".Replace(",", vbTab)
        pOutReason = ""
        retB = 0
        Dim PayeeName As String = "", DocNum As String = "", myMemo As String = "", OldDate As String, OldPayeeName As String = "", OldDocNum As String = "",
            TranDate As String = "", OneAmount As Decimal

        Dim TransAr As List(Of String)

        Dim BeginRowCtr As Integer, CurrRowCtr As Integer
        Dim SplAmt As Decimal

        Try

            fnDebug("Create IIF file Entry " & pFileName, 5, False, True, True, False, "")

            pOutLO = New List(Of String)
            pOutLO.Add(ToFilehdr)
            pOutLO.Add(ToFilehdr2)

            TransAr = New List(Of String)
            For Each dr As DataRow In mydta
                CurrRowCtr += 1
                BeginRowCtr = CurrRowCtr

                PayeeName = dr("Name")
                TranDate = dr("date")
                DocNum = dr("Chk/Dep")

                ' A non-numeric amount leaves OneAmount at 0, so that row adds nothing to the
                ' payment total. Values such as 1,250.00 parse under the current culture.
                If Not Decimal.TryParse(dr("Amount"), OneAmount) Then
                    ln = ln
                End If
                ' A change in any of the three keys closes the previous block. The first row has
                ' no previous block to write, so only the tracking values are reset.
                If Not PayeeName = OldPayeeName OrElse
                Not TranDate = OldDate OrElse
                Not DocNum = OldDocNum Then
                    If CurrRowCtr = 1 Then
                        ln = ln
                    Else
                        pOutLO.Add("TRNS" & vbTab & "PAYMENT" & vbTab & OldPayeeName & vbTab & OldDocNum & vbTab &
                    OldDate & vbTab & SplAmt.ToString("0.00") & vbTab & pAccntTrns & vbTab & myMemo & vbTab & "Check")
                        pOutLO.AddRange(TransAr)
                        pOutLO.Add("ENDTRNS")
                    End If
                    SplAmt = 0
                    OldPayeeName = PayeeName
                    OldDate = TranDate
                    OldDocNum = DocNum
                    TransAr = New List(Of String)

                    myMemo = ""
                End If

                ' The TRNS line carries the positive total while each SPL carries its own amount
                ' negated, so every block sums to zero. Rows of 100.00 and 50.25 with the same
                ' keys give one TRNS of 150.25 and two splits for those amounts negated.
                SplAmt += OneAmount

                RetStr &= "PAYMENT" & vbTab

                RetStr &= PayeeName & vbTab
                RetStr &= dr("Pro#") & vbTab 'Since this is not a QB Order # field, we must add a transaction type - "PAYMENT"
                RetStr &= TranDate & vbTab
                RetStr &= -OneAmount.ToString("0.00") & vbTab 'This needs to be a negative amount
                RetStr &= pAccntSPL & vbTab
                ZmemoStr = dr("Reference#")
                RetStr &= ZmemoStr & vbTab
                ' Each non-empty reference adds (Chk/Dep reference) to the block's TRNS memo, e.g.
                ' (5530 INV 55). A block of several rows concatenates these.
                If Not ZmemoStr = "" Then
                    myMemo &= "(" & DocNum & " " & ZmemoStr & ")"
                End If
                ' SPL lines wait in TransAr until their TRNS line is written, because the TRNS
                ' total is known only after the block ends.
                TransAr.Add("SPL" & vbTab & RetStr)
                RetStr = ""
            Next
            ' Writes the last open block; with no rows at all, the file holds only the two header
            ' lines.
            If CurrRowCtr > 0 Then
                pOutLO.Add("TRNS" & vbTab & "PAYMENT" & vbTab & OldPayeeName & vbTab & OldDocNum & vbTab &
                    OldDate & vbTab & SplAmt.ToString("0.00") & vbTab & pAccntTrns & vbTab & myMemo & vbTab & "Check")
                pOutLO.AddRange(TransAr)
                pOutLO.Add("ENDTRNS")
            End If

            ' The output path is the input path with .iif appended, so listing.pdf becomes
            ' listing.pdf.iif. Lines are joined with CRLF and any existing file is overwritten.
            IO.File.WriteAllText(pFileName & ".iif", Join(pOutLO.ToArray, vbCrLf))
            RetBool = True
        Catch excpt As Exception
            pOutReason = "Create IIF file Err=" & Err.Number & " " & excpt.Message
            If excpt.InnerException IsNot Nothing Then pOutReason &= " " & excpt.InnerException.Message
            If MyTesting Then Stop
            ' BeginRowCtr gives the 1-based number of the row being processed when the error
            ' occurred.
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & BeginRowCtr & vbTab & PayeeName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try

        fnDebug("Create IIF file exit " & RetBool & ", Reason=" & pOutReason, 5, False, True, True, False, "")
        Return RetBool
    End Function

End Module
