' Exports payments as delimited text rows. It queries payments, optionally filtered by transaction
' date, and copies each payment's header fields into the shared Flds array through Copy2Fld.
' Depending on the first export option, it then emits either one row per payment or one row per
' payment line, joining Flds with pDLM each time. The rows are passed to DoExportsM.WriteFile,
' whose result becomes the function's return value. Shared state (DoingTrns, HdrUserFldNamesAR,
' FieldCopying.FldPtr, HdrFlds, Flds, bStop) is reset or read along the way, so the function must
' not overlap another query that uses the same module state.
Partial Module DoQueriesM
    Function DoQueryReceivePayments(Optional pDLM As String = ",", Optional pFromTxnDate As Date = Nothing, Optional pFromCreateDateTime As Date = Nothing _
                                          , Optional pFromModDate As Date = Nothing, Optional pDoStartingWith As String = "" _
                                          , Optional pReasonDlm As String = "|", Optional ByRef pOutReason As String = "")
        Dim i As Integer = 0 : Dim InFld As String : Dim InValue As String
        Dim RecCnt As Integer
        Dim OutFullFileName As String = Nothing
        Dim OutLines As New List(Of String)
        Dim DocNumStart As String = ""
        Dim rowline As Integer
        Try
            ' DoingTrns labels every progress and stop message. HdrUserFldNamesAR and
            ' FieldCopying.FldPtr are cleared here so field copying starts fresh for this export.
            DoingTrns = "ReceivePayment"
            HdrUserFldNamesAR = Nothing
            FieldCopying.FldPtr = 0

            CommonM.fnDebug("Do Query ReceivePayments Entered DLM=" & pDLM & " " & pFromCreateDateTime & "/" & pFromModDate & "/" & pDoStartingWith)

            ' The stop flag is checked here and again for each record. Stopping exits the Try
            ' before WriteFile runs, so no file is written and the return value stays unset.
            If bStop Then
                LabelUpdate(DoingTrns & " Export Stopped") : Exit Try
            End If
            ' The payment query filters by transaction date only; a date left at the default
            ' passes no filter.
            DocNumStart = If(pFromTxnDate > Date.MinValue, pFromTxnDate.ToString("yyyy-MM-dd"), "")
            LabelUpdate(DoingTrns & " Export Started - query " & CommonM.AccntAP)

            ' The date string goes in as the sixth positional argument. pOutReason is passed so
            ' the query can report back through it.
            Dim lReceivePayments = BRIRORO.QBAPIV3Cl.QBAPIPaymentQuerySub(, , , , , DocNumStart,,,,,,,,,,,,,,,,,, pOutReason)
            ' An empty or missing result leaves the return value unset. Control still reaches the
            ' exit log after End Try.
            If lReceivePayments Is Nothing OrElse lReceivePayments.Count = 0 Then
                pOutReason = "No ReceivePayments returned " & pOutReason : Exit Try
            End If
            ' ReDim without Preserve gives a fresh 501-element HdrFlds for this run.
            ReDim HdrFlds(500)
            LabelUpdate("Process " & DoingTrns & " from " & CommonM.AccntAP)

            For Each ReceivePaymentRet In lReceivePayments
                If bStop Then
                    LabelUpdate(DoingTrns & " Export Stopped") : Exit Try
                End If
                RecCnt += 1
                If RecCnt = 11 Then
                    i = i
                End If
                ' Each record begins by writing the export type as its first field, with the
                ' seventh argument set to True.
                Copy2Fld("ReceivePayment", "ExportType", QBCFT.Heading, , , , True, , OutFullFileName) 'add values to output Fields
                InFld = "ID" : InValue = ReceivePaymentRet.Id
                ' After each populated field, the current OutFullFileName is appended to
                ' pOutReason, followed by pReasonDlm. pOutReason therefore grows by one entry per
                ' populated field per record.
                Copy2Fld(InValue, InFld, QBCFT.Heading, , , , , , OutFullFileName) : pOutReason &= OutFullFileName & pReasonDlm

                ' A missing value still calls Copy2Fld with an empty string. This way every record
                ' passes the same field names in the same order, whether or not the data is
                ' present.
                InFld = "DocNumber" : If ReceivePaymentRet.DocNumber Is Nothing Then
                    Copy2Fld("", InFld, QBCFT.Heading)
                Else
                    InValue = ReceivePaymentRet.DocNumber : Copy2Fld(InValue, InFld, QBCFT.Heading, , , , , , OutFullFileName) : pOutReason &= OutFullFileName & pReasonDlm
                End If

                InFld = "PaymentRefNum" : If ReceivePaymentRet.PaymentRefNum Is Nothing Then
                    Copy2Fld("", InFld, QBCFT.Heading)
                Else
                    InValue = ReceivePaymentRet.PaymentRefNum : Copy2Fld(InValue, InFld, QBCFT.Heading, , , , , , OutFullFileName) : pOutReason &= OutFullFileName & pReasonDlm
                End If

                InFld = "CustomerRef.Name" : InValue = ReceivePaymentRet.CustomerRef.name
                InFld = "CustomerRef.Name" : Copy2Fld(InValue, InFld, QBCFT.Heading, , , , , , OutFullFileName) : pOutReason &= OutFullFileName & pReasonDlm

                ' TxnDate, TotalAmt and status use their Specified flags rather than a Nothing
                ' test. An unspecified value is written as empty instead of the type's default.
                InFld = "TxnDate" : If Not ReceivePaymentRet.TxnDateSpecified Then
                    Copy2Fld("", InFld, QBCFT.Heading)
                Else
                    InValue = ReceivePaymentRet.TxnDate : Copy2Fld(InValue, InFld, QBCFT.Heading, , , , , , OutFullFileName) : pOutReason &= OutFullFileName & pReasonDlm
                End If

                InFld = "TotalAmt" : If Not ReceivePaymentRet.TotalAmtSpecified Then
                    Copy2Fld("", InFld, QBCFT.Heading)
                Else
                    InValue = ReceivePaymentRet.TotalAmt : InFld = "TotalAmt"
                    Copy2Fld(InValue, InFld, QBCFT.Heading, , , , , , OutFullFileName) : pOutReason &= OutFullFileName & pReasonDlm
                End If

                ' TotalTax needs two guards: the detail object itself may be absent, and its
                ' TotalTax may be unspecified.
                InFld = "TotalTax" : If ReceivePaymentRet.TxnTaxDetail Is Nothing OrElse Not ReceivePaymentRet.TxnTaxDetail.TotalTaxSpecified Then
                    Copy2Fld("", InFld, QBCFT.Heading)
                Else
                    InValue = ReceivePaymentRet.TxnTaxDetail.TotalTax : Copy2Fld(InValue, InFld, QBCFT.Heading, , , , , , OutFullFileName) : pOutReason &= OutFullFileName & pReasonDlm
                End If

                InFld = "DepartmentRef.Name" : If ReceivePaymentRet.DepartmentRef Is Nothing Then
                    Copy2Fld("", InFld, QBCFT.Heading)
                Else
                    InValue = ReceivePaymentRet.DepartmentRef.name : Copy2Fld(InValue, InFld, QBCFT.Heading, , , , , , OutFullFileName) : pOutReason &= OutFullFileName & pReasonDlm
                End If

                InFld = "CurrencyRef.Name" : If ReceivePaymentRet.CurrencyRef Is Nothing Then
                    Copy2Fld("", InFld, QBCFT.Heading)
                Else
                    InValue = ReceivePaymentRet.CurrencyRef.name : Copy2Fld(InValue, InFld, QBCFT.Heading, , , , , , OutFullFileName) : pOutReason &= OutFullFileName & pReasonDlm
                End If

                InFld = "ReceivePaymentStatus" : If Not ReceivePaymentRet.statusSpecified Then
                    Copy2Fld("", InFld, QBCFT.Heading)
                Else
                    ' The enum's name, not its number, is exported. The same status is written
                    ' again below under the field name "status".
                    Dim status As Intuit.Ipp.Data.EntityStatusEnum = ReceivePaymentRet.status : InValue = status.ToString
                    Copy2Fld(InValue, InFld, QBCFT.Heading, , , , , , OutFullFileName) : pOutReason &= OutFullFileName & pReasonDlm
                End If

                InFld = "PaymentMethodRef.Name" : If ReceivePaymentRet.PaymentMethodRef Is Nothing Then
                    Copy2Fld("", InFld, QBCFT.Heading)
                Else
                    InValue = ReceivePaymentRet.PaymentMethodRef.name : Copy2Fld(InValue, InFld, QBCFT.Heading, , , , , , OutFullFileName) : pOutReason &= OutFullFileName & pReasonDlm
                End If

                InFld = "PrivateNote" : If ReceivePaymentRet.PrivateNote Is Nothing Then
                    Copy2Fld("", InFld, QBCFT.Heading)
                Else
                    InValue = ReceivePaymentRet.PrivateNote : Copy2Fld(InValue, InFld, QBCFT.Heading, , , , , , OutFullFileName) : pOutReason &= OutFullFileName & pReasonDlm
                End If

                InFld = "status" : If Not ReceivePaymentRet.statusSpecified Then
                    Copy2Fld("", InFld, QBCFT.Heading)
                Else
                    Dim status As Intuit.Ipp.Data.EntityStatusEnum = ReceivePaymentRet.status : InValue = status.ToString
                    Copy2Fld(InValue, InFld, QBCFT.Heading, , , , , , OutFullFileName) : pOutReason &= OutFullFileName & pReasonDlm
                End If
                ' When the first export option is unchecked, one row is produced per payment line.
                ' When it is checked, a single header-only row is produced per payment.
                If Not FormMainDelExp.lstOptExportOptions.GetItemChecked(0) Then
                    rowline = 0
                    ' This snapshot of the header values is taken after every header field has
                    ' been copied.
                    Dim HdrVals As Array = CType(Flds.Clone, Array)
                    For Each row As Intuit.Ipp.Data.Line In ReceivePaymentRet.Line : rowline += 1 'rowline>1 means has rest of the "Lines"
                        ' Before each line, the header snapshot is copied back over Flds. Each
                        ' line row therefore starts from the same header values, and the previous
                        ' line's fields are overwritten. For example, a payment with three lines
                        ' yields three rows that share header columns and differ in description
                        ' and amount.
                        Array.Copy(HdrVals, Flds, HdrVals.Length)
                        InValue = ""
                        InFld = "Line.Description"
                        If row.Description Is Nothing Then
                            Copy2Fld("", InFld, QBCFT.Heading)
                        Else
                            InValue = row.Description
                            Copy2Fld(InValue, InFld, QBCFT.Heading, , , , , , OutFullFileName) : pOutReason &= OutFullFileName & pReasonDlm
                        End If
                        InValue = ""
                        InFld = "Line.Amount"
                        If Not row.AmountSpecified Then
                            Copy2Fld("", InFld, QBCFT.Heading)
                        Else
                            InValue = row.Amount
                            Copy2Fld(InValue, InFld, QBCFT.Heading, , , , , , OutFullFileName) : pOutReason &= OutFullFileName & pReasonDlm
                        End If
                        ' One output row per line. A payment whose Line collection is empty adds
                        ' no row in this mode.
                        OutLines.Add(Join(Flds, pDLM))
                    Next
                Else
                    ' Header-only mode: exactly one row per payment.
                    OutLines.Add(Join(Flds, pDLM))
                End If
            Next
            ' This is the only place the return value is set. It happens only after every payment
            ' has been processed without a stop.
            DoQueryReceivePayments = DoExportsM.WriteFile(OutLines, , , pOutReason)
        Catch ex As Exception
            ' Any exception replaces the accumulated pOutReason with the error text, including the
            ' inner exception message when there is one. The error is then reported through
            ' DoErrorsNoReturn with a Yes/No continue prompt.
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "Do Query ReceivePayments Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            Dim stackTrace = Microsoft.VisualBasic.Right(ex.StackTrace, 10)
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
' The exit log runs on every path, including stop, empty result and error. It reports how many
' rows were gathered, even when none were written.
L0:     Dim cntObject As String = "None" : If OutLines IsNot Nothing Then cntObject = OutLines.Count
        fnDebug("Do Query ReceivePayments Exit " & DoQueryReceivePayments & " " & pOutReason & " Count=" & cntObject)
    End Function


End Module
