' Queries bills through QBAPIBillQuerySub, turns each one into delimited text rows, and hands the
' rows to WriteFile. DoQueryBills first resets shared export state (DoingTrns, FldPtr, the
' header-name arrays) and reads the paid or unpaid choice from the main form. For each bill it
' then fills the shared Flds row one named column at a time through Copy2Fld. Header columns are
' written once per bill; unless lines are excluded, that header state is saved and restored before
' each expense line, so every line row repeats the bill's header columns. A stop request, an empty
' result or an exception all jump to AllDone, which logs and returns bProceed.
Imports BRIRORO.QBCommonCL
Imports BRIRORO.QBAPIV3Cl
Imports Intuit.Ipp.Data

Partial Module DoQueriesM

    ''' <summary>
    ''' Returns a boxed Boolean that is True only when WriteFile ran and reported success.
    ''' pOutReason is ByRef and collects one message per written value, separated by pReasonDlm, or
    ''' holds the error text if the query fails. pDLM separates columns within each output row.
    ''' </summary>
    Function DoQueryBills(Optional pDLM As String = ",", Optional pFromTxnDate As Date = Nothing,
        Optional pFromCreateDateTime As Date = Nothing, Optional pFromModDate As Date = Nothing,
        Optional pDoStartingWith As String = "", Optional pReasonDlm As String = "|",
        Optional ByRef pOutReason As String = "") As Object 'boolean

        ' Despite its name, this list holds the output rows, one joined Flds line per bill or per
        ' bill line, and it is what WriteFile receives. It is created before the Try block so
        ' AllDone can count it on every exit path.
        Dim Reasons As New List(Of String)
        ' Starts False and is set only by WriteFile, so any early exit returns False.
        Dim bProceed As Boolean

        Try    'Sep. 2021 never occurred that a file had only some fields specified, rather the mapped fields mostly.

            Dim Fld As String
            Dim FldVal As String = ""
            Dim Ndx As Integer
            Dim V As Object
            Dim BillRets As List(Of Bill)
            Dim LinesReturned As Integer = 0
            Dim LinesExamined As Integer = 0
            Dim aReason As String

            Dim CutOff As String = "" 'set both create & mod together
            ' DoingTrns is shared through qbCommon; the same value labels the status messages and
            ' is written as the ExportType column of every row.
            qbCommon.DoingTrns = "Bill"
            ' Resets shared field-building state before any Copy2Fld call, so this export does not
            ' continue from a previous one's position or user header names.
            FldPtr = 0
            DoExportsM.HdrUserFldNamesAR = Nothing

            fnDebug("Do Query Bills Entered DLM=" & pDLM & " " & pFromCreateDateTime & "/" & pFromModDate & "/" & pDoStartingWith)
            ' A stop requested before the query skips everything, including WriteFile, so nothing
            ' is written and False is returned.
            If bStop Then LabelUpdate($"{qbCommon.DoingTrns} Export Stopped") : GoTo AllDone
            ' The transaction from-date is the cutoff; the modified and created from-dates are
            ' passed as well. A date left at the default passes no filter.
            CutOff = If(pFromTxnDate > Date.MinValue, pFromTxnDate.ToString("yyyy-MM-dd"), "")
            LabelUpdate($"{qbCommon.DoingTrns} Export Started - query {AccntAP}")
            ' When neither checkbox is ticked, TxnStatus keeps the enum's default value. When both
            ' are ticked, the unpaid-only box wins because it is tested first.
            Dim TxnStatus As QBAPIV3Cl.enPaidStatus
            If FormMainDelExp.chkUnPaidOnly.Checked Then TxnStatus = QBAPIV3Cl.enPaidStatus.UnpaidOnly _
                Else If FormMainDelExp.chkPaidOnly.Checked Then TxnStatus = QBAPIV3Cl.enPaidStatus.PaidOnly

            ' Arguments are positional: the transaction cutoff goes in the fourth slot, the
            ' modified-after date in the sixth and the created-after date in the tenth, both in
            ' yyyy-MM-ddTHH:mm:ss form, and the paid status in the fourteenth. pOutReason is
            ' passed through so the query can report its own message.
            BillRets = QBAPIBillQuerySub(, , , CutOff, , If(pFromModDate > Date.MinValue, pFromModDate.ToString("yyyy-MM-ddTHH:mm:ss"), ""), , , , If(pFromCreateDateTime > Date.MinValue, pFromCreateDateTime.ToString("yyyy-MM-ddTHH:mm:ss"), ""), , , , TxnStatus, "", "", Nothing, Nothing, , pOutReason)
            ' A Nothing result and an empty list are treated the same. The query's own reason
            ' stays after the prefix, and False is returned without writing a file.
            If BillRets Is Nothing OrElse BillRets.Count = 0 Then
                pOutReason = "No Bills returned " & pOutReason : GoTo AllDone
            End If
            ' Gives the header-name array 501 empty slots once per query, not once per bill.
            ReDim HdrFlds(500)
            LabelUpdate($"Process {qbCommon.DoingTrns} from {AccntAP}")
            For Each BillRet As Bill In BillRets
                ' Exposes the bill being processed through qbCommon, so shared code outside this
                ' function can read it during the Copy2Fld calls.
                qbCommon.BillRet = BillRet
                ' A stop between bills discards the rows already built, because the jump bypasses
                ' WriteFile.
                If bStop Then LabelUpdate($"{qbCommon.DoingTrns} Export Stopped") : GoTo AllDone

                LinesReturned += 1
                If LinesReturned = 11 Then LinesExamined += 0

                ' ExportType is written first for every bill. Its aReason is not appended to
                ' pOutReason, unlike the value columns that follow.
                Fld = "ExportType" : Copy2Fld(qbCommon.DoingTrns, Fld, -3, Nothing, "", True, True, , aReason)

                ' Each populated column appends aReason and one pReasonDlm. For a bill that has
                ' only ID, VendorRef and APAccountRef, the header adds three delimiters, so with
                ' empty reasons pOutReason grows by "|||".
                Fld = "ID" : FldVal = BillRet.Id : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                Fld = "DocNumber"
                ' Missing values are written as empty strings through the shorter Copy2Fld call,
                ' which passes no aReason. Absent fields therefore add nothing to pOutReason, but
                ' their column is still written.
                If BillRet.DocNumber Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing)
                Else
                    FldVal = BillRet.DocNumber : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                End If
                Fld = "VendorRef" : FldVal = BillRet.VendorRef.name : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm

                If MyTesting AndAlso HdrFlds(0) <> "ExportType" Then LinesExamined += 0

                Fld = "APAccountRef" : FldVal = BillRet.APAccountRef.name : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm

                Fld = "TxnDate"
                ' The Specified flags tell whether the API returned a date or amount. Testing them
                ' keeps a default value, such as a zero amount, from being exported as real data.
                If Not BillRet.TxnDateSpecified Then
                    Copy2Fld("", Fld, -3, Nothing)
                Else
                    ' Assigning the Date to the String FldVal uses Visual Basic's default
                    ' Date-to-String conversion, not a fixed format. Balance, TotalAmt and
                    ' TotalTax convert their numbers the same way.
                    FldVal = BillRet.TxnDate : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                End If
                Fld = "DueDate"
                If Not BillRet.DueDateSpecified Then
                    Copy2Fld("", Fld, -3, Nothing)
                Else
                    FldVal = BillRet.DueDate : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                End If
                Fld = "Balance"
                If Not BillRet.BalanceSpecified Then
                    Copy2Fld("", Fld, -3, Nothing)
                Else
                    FldVal = BillRet.Balance : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                End If
                Fld = "TotalAmt"
                If Not BillRet.TotalAmtSpecified Then
                    Copy2Fld("", Fld, -3, Nothing)
                Else
                    FldVal = BillRet.TotalAmt : Fld = "TotalAmt" : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                End If
                Fld = "TotalTax"
                ' TotalTax sits one level down, so both the detail object and its Specified flag
                ' must be checked before it is read.
                If BillRet.TxnTaxDetail Is Nothing OrElse Not BillRet.TxnTaxDetail.TotalTaxSpecified Then
                    Copy2Fld("", Fld, -3, Nothing)
                Else
                    FldVal = BillRet.TxnTaxDetail.TotalTax : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                End If
                Fld = "DepartmentRef.Name"
                If BillRet.DepartmentRef Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing)
                Else
                    FldVal = BillRet.DepartmentRef.name : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                End If
                Fld = "CurrencyRef.Name"
                If BillRet.CurrencyRef Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing)
                Else
                    FldVal = BillRet.CurrencyRef.name : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                End If
                Fld = "Memo"
                If BillRet.Memo Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing)
                Else
                    FldVal = BillRet.Memo : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                End If

                Fld = "PayerRef"
                If BillRet.PayerRef Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing)
                Else
                    FldVal = BillRet.PayerRef.name : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                End If
                Fld = "ReplyEmail"
                If BillRet.ReplyEmail Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing)
                Else
                    ' The email objects are exported by their Address only.
                    FldVal = BillRet.ReplyEmail.Address : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                End If
                Fld = "BillEmail"
                If BillRet.BillEmail Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing)
                Else
                    FldVal = BillRet.BillEmail.Address : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                End If
                Fld = "PrivateNote"
                If BillRet.PrivateNote Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing)
                Else
                    FldVal = BillRet.PrivateNote : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                End If
                Fld = "status"
                If Not BillRet.statusSpecified Then
                    Copy2Fld("", Fld, -3, Nothing)
                Else
                    ' Exporting the enum through ToString writes the member's name, not its
                    ' number.
                    Dim s As EntityStatusEnum = BillRet.status : FldVal = s.ToString : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                End If

                Fld = "ShipAddr.Line1"
                ' Every ShipAddr column first tests the address object itself, so a bill with no
                ' ship address gets all ten address columns written empty.
                If BillRet.ShipAddr Is Nothing OrElse BillRet.ShipAddr.Line1 Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing)
                Else
                    FldVal = BillRet.ShipAddr.Line1 : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                End If
                Fld = "ShipAddr.Line2"
                If BillRet.ShipAddr Is Nothing OrElse BillRet.ShipAddr.Line2 Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing)
                Else
                    FldVal = BillRet.ShipAddr.Line2 : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                End If
                Fld = "ShipAddr.Line3"
                If BillRet.ShipAddr Is Nothing OrElse BillRet.ShipAddr.Line3 Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing)
                Else
                    FldVal = BillRet.ShipAddr.Line3 : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                End If
                Fld = "ShipAddr.Line4"
                If BillRet.ShipAddr Is Nothing OrElse BillRet.ShipAddr.Line4 Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing)
                Else
                    FldVal = BillRet.ShipAddr.Line4 : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                End If
                Fld = "ShipAddr.Line5"
                If BillRet.ShipAddr Is Nothing OrElse BillRet.ShipAddr.Line5 Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing)
                Else
                    FldVal = BillRet.ShipAddr.Line5 : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                End If
                Fld = "ShipAddr.City"
                If BillRet.ShipAddr Is Nothing OrElse BillRet.ShipAddr.City Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing)
                Else
                    FldVal = BillRet.ShipAddr.City : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                End If
                Fld = "ShipAddr.CountrySubDivisionCode"
                If BillRet.ShipAddr Is Nothing OrElse BillRet.ShipAddr.CountrySubDivisionCode Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing)
                Else : FldVal = BillRet.ShipAddr.CountrySubDivisionCode : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                End If
                Fld = "ShipAddr.PostalCode"
                If BillRet.ShipAddr Is Nothing OrElse BillRet.ShipAddr.PostalCode Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing)
                Else
                    FldVal = BillRet.ShipAddr.PostalCode : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                End If
                Fld = "ShipAddr.PostalCodeSuffix"
                If BillRet.ShipAddr Is Nothing OrElse BillRet.ShipAddr.PostalCodeSuffix Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing)
                Else
                    FldVal = BillRet.ShipAddr.PostalCodeSuffix : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                End If
                Fld = "ShipAddr.Country"
                If BillRet.ShipAddr Is Nothing OrElse BillRet.ShipAddr.Country Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing)
                Else
                    FldVal = BillRet.ShipAddr.Country : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                End If

                'these repeat 
                If Not FormMainDelExp.lstOptExportOptions.GetItemChecked(lstOptExportOptionsEn.ExcludeLines) Then
                    Dim LineNum As Integer = 0
                    ' Snapshots the row after the header columns are filled. Restoring it at the
                    ' start of each line makes every line row start from the bill's header values,
                    ' so detail columns from the previous line are cleared.
                    Dim HdrVals As Array = CType(Flds.Clone, Array)
                    ' A bill whose Line collection is empty adds no row at all when lines are
                    ' included, while the excluded-lines branch below always adds exactly one row
                    ' per bill.
                    For Each LineD As Intuit.Ipp.Data.Line In BillRet.Line
                        LineNum += 1
                        ' Copies HdrVals.Length elements, which is the whole snapshot because
                        ' HdrVals is a clone of Flds.
                        Array.Copy(HdrVals, Flds, HdrVals.Length)
                        FldVal = ""
                        Fld = "Line.Description"
                        If LineD.Description Is Nothing Then
                            Copy2Fld("", Fld, -3, Nothing)
                        Else
                            FldVal = LineD.Description
                            ' The column is written empty first and then with the description, in
                            ' that order.
                            Copy2Fld("", Fld, -3, Nothing)
                            Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                        End If
                        FldVal = ""
                        Fld = "Line.Amount"
                        If Not LineD.AmountSpecified Then
                            Copy2Fld("", Fld, -3, Nothing)
                        Else
                            ' AmountSpecified guards the amount the same way the header's
                            ' Specified flags do. A line with no amount gets an empty Line.Amount
                            ' column.
                            FldVal = LineD.Amount
                            Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                        End If

                        If LineD.AnyIntuitObject IsNot Nothing Then
                            ' The detail type is identified by comparing the runtime object's full
                            ' type name, taken from ToString, against literal class names. Only
                            ' the account-based and item-based expense details write detail
                            ' columns.
                            Dim S As String = LineD.AnyIntuitObject.ToString 'whew! this is what you check, Detail Type Intuit.Ipp.Data.ItemBasedExpenseLineDetail, KIS
                            If S = "Intuit.Ipp.Data.AccountBasedExpenseLineDetail" Then

                                ' AnyIntuitObject is untyped, so this assignment relies on the
                                ' type-name test above to be valid.
                                Dim AcctRef As Intuit.Ipp.Data.AccountBasedExpenseLineDetail = LineD.AnyIntuitObject
                                '56 Line	Line.ClassRef.name	Line.AccountRef	Line.Billable	Line.BillableStatus	
                                Fld = "Line.ClassRef.name"
                                If AcctRef.ClassRef Is Nothing Then
                                    Copy2Fld("", Fld, -3, Nothing)
                                Else
                                    FldVal = AcctRef.ClassRef.name : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                                End If
                                Fld = "Line.AccountRef"
                                If AcctRef.AccountRef Is Nothing Then
                                    Copy2Fld("", Fld, -3, Nothing)
                                Else
                                    FldVal = AcctRef.AccountRef.name : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                                End If
                                Fld = "Line.BillableStatus"
                                If Not AcctRef.BillableStatusSpecified Then
                                    Copy2Fld("", Fld, -3, Nothing)
                                Else
                                    ' The billable status is exported as the enum member name,
                                    ' like the bill status above.
                                    Dim xBillable As BillableStatusEnum = AcctRef.BillableStatus
                                    FldVal = xBillable.ToString
                                    Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                                End If

                                ' CustomerRef is exported by name only.
                                Fld = "Line.CustomerRef"
                                If AcctRef.CustomerRef Is Nothing Then
                                    Copy2Fld("", Fld, -3, Nothing)
                                Else
                                    FldVal = AcctRef.CustomerRef.name : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                                End If
                                Fld = "Line.ClassRef.name"
                                If AcctRef.ClassRef Is Nothing Then
                                    Copy2Fld("", Fld, -3, Nothing)
                                Else
                                    FldVal = AcctRef.ClassRef.name : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                                End If

                            ElseIf S = "Intuit.Ipp.Data.ItemBasedExpenseLineDetail" Then
                                ' Item-based lines write ItemRef, Qty and UnitPrice in place of
                                ' the account and customer columns. Whichever detail columns a
                                ' line does not write keep their header-snapshot values.
                                Dim ItemRef As Intuit.Ipp.Data.ItemBasedExpenseLineDetail = LineD.AnyIntuitObject
                                Fld = "Line.ClassRef.name"
                                If ItemRef.ClassRef Is Nothing Then
                                    Copy2Fld("", Fld, -3, Nothing)
                                Else
                                    FldVal = ItemRef.ClassRef.name : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                                End If
                                ' Only the item's name is exported, not its ID.
                                Fld = "Line.ItemRef.name" 'AcctRef.ItemRef.name Ignored as KIS
                                If ItemRef.ItemRef Is Nothing Then
                                    Copy2Fld("", Fld, -3, Nothing)
                                Else
                                    FldVal = ItemRef.ItemRef.name : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                                End If
                                Fld = "Line.Qty"
                                ' Qty follows the same Specified rule as the header amounts.
                                If Not ItemRef.QtySpecified Then
                                    Copy2Fld("", Fld, -3, Nothing)
                                Else
                                    FldVal = ItemRef.Qty
                                    Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                                End If
                                Fld = "Line.UnitPrice"
                                ' The unit price is read from this detail's own AnyIntuitObject
                                ' member, tested only for Nothing. It is converted to text by
                                ' assignment to FldVal.
                                If ItemRef.AnyIntuitObject Is Nothing Then
                                    Copy2Fld("", Fld, -3, Nothing)
                                Else
                                    FldVal = ItemRef.AnyIntuitObject
                                    Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                                End If

                                Fld = "Line.ClassRef.name"
                                If ItemRef.ClassRef Is Nothing Then
                                    Copy2Fld("", Fld, -3, Nothing)
                                Else : FldVal = ItemRef.ClassRef.name : Copy2Fld(FldVal, Fld, -3, Nothing, "", , , , aReason) : pOutReason &= aReason & pReasonDlm
                                End If

                            ElseIf S = "Intuit.Ipp.Data.SubTotalLineDetail" Then
                                ' Subtotal lines and any other detail type write no detail columns
                                ' but still produce a row with the header values, the description
                                ' and the amount.
                                LinesExamined += 0
                            Else
                                LinesExamined += 0
                            End If
                        End If
                        ' Each expense line gives one row joined with pDLM. Flds is cleared at
                        ' the start of each bill and reset to the bill's header values for each
                        ' line, so columns not written for this line stay empty.
                        Reasons.Add(Join(Flds, pDLM))
                    Next

                Else
                    ' With lines excluded, each bill becomes exactly one row holding only header
                    ' columns.
                    Reasons.Add(Join(Flds, pDLM))
                End If

            Next 'BillRet in... BillRets

            'same in DoMasterLists & DoTransactionsM.DoDeleteTxns
            bProceed = WriteFile(Reasons, , , pOutReason)

        Catch ex As Exception

            ' The error number and message go into shared error state as well as into the returned
            ' reason.
            Ern = Err.Number : Erd = ex.Message
            ' The error text replaces pOutReason instead of appending to it, so any per-field
            ' reasons gathered so far are dropped.
            pOutReason = "Do Query Bill Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            Microsoft.VisualBasic.Right(ex.StackTrace, 10)
            If MyTesting Then Stop
            ' Reports the error together with the shared record counter and name. Control then
            ' falls through to AllDone, and bProceed stays False.
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
' Every exit path meets here: normal completion, stop requests, an empty query result and the
' Catch block.
AllDone:
        ' Reasons is created before the Try block, so the "None" branch is not reached in
        ' practice. The count logged is the number of rows built, not the number of messages.
        Dim RCnt As String = "None" : If Reasons IsNot Nothing Then RCnt = Reasons.Count
        fnDebug("Do Query Bill Exit " & bProceed & " " & pOutReason & " Count=" & RCnt)
        ' The Boolean is returned through the Object return type, so callers receive it boxed.
        Return bProceed
    End Function

End Module
