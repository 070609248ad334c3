' Builds a delimited text export of bills fetched through a query wrapper, producing one text row
' per bill or one row per bill line. DoExportBills takes its filters from its date parameters and
' from checkboxes on FromDeleteDT.FormMainDelExp, then runs QBAPIV3Cl.QBAPIBillQuerySub. It passes
' each wanted value to Copy2Fld and, at each row's end, joins the shared CommonM.Flds array with
' pDLM. The rows collect in ValueListAll and go to WriteFile only when pDoExport is set.
' Module-level state (qbCommon.DoingTrns, FieldCopying.FldPtr, HdrFlds, Flds and bStop) links the
' steps, and every exit, whether normal, stopped or failed, passes through EarlyExit, which logs
' the row count.
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports BRIRORO

Partial Module DoExportsM

    ''' <summary>
    ''' Exports every bill returned by the query as comma-delimited rows. It returns the Boolean
    ''' from WriteFile, or False when nothing is written. pOutReason is ByRef and collects the
    ''' query's reason text and each exported value, separated by pReasonDlm. Of the date
    ''' parameters, each one given reaches the query. The #12:00:00 AM# defaults equal
    ''' Date.MinValue and pass no filter.
    ''' </summary>
    Function DoExportBills(Optional ByVal pDLM As String = ",",
                           Optional ByVal pFromTxnDate As Date = #12:00:00 AM#,
                           Optional ByVal pFromCreateDateTime As Date = #12:00:00 AM#,
                           Optional ByVal pFromModDate As Date = #12:00:00 AM#,
                           Optional ByVal pDoStartingWith As String = "",
                           Optional ByVal pReasonDlm As String = "|",
                           Optional ByRef pOutReason As String = "") As Object
        ' Stays False unless WriteFile runs, so an empty query, a stop, an error or a cleared
        ' pDoExport all return False.
        Dim OutRet As Boolean
        Dim RetStr As String
        ' Holds one joined row per exported bill or bill line, in query order; it is created here
        ' so the count logged at EarlyExit always has a list to read.
        Dim ValueListAll As New List(Of String)

        Try
            Dim pField As String
            Dim pValue As String

            Dim RetListBills As List(Of Bill)

            Dim TxnCount As Integer = 0
            Dim CurrDate1 As String = ""
            ' Stays at the enum's zero value when neither paid checkbox is checked; that value
            ' goes to the query unchanged.
            Dim pPaidStatus As QBCommonCL.enPaidStatus = 0
            Dim OutS As String

            ' These shared values are reset before any field is copied: DoingTrns feeds every
            ' status label and the ExportType column, FldPtr goes back to 0, and HdrUserFldNamesAR
            ' is cleared.
            qbCommon.DoingTrns = "Bill"
            FieldCopying.FldPtr = 0
            HdrUserFldNamesAR = Nothing

            fnDebug("Do Export Bills Entered " & "DLM=" & pDLM & " " & pFromCreateDateTime & "/" & pFromModDate & "/" & pDoStartingWith, 5, False, True, True, False, "")
            ' bStop is checked here before the query and again before each bill; a stop jumps to
            ' EarlyExit past WriteFile, so rows already built are dropped and False is returned.
            If bStop Then
                LabelUpdate(qbCommon.DoingTrns & " Export Stopped", Nothing, True, False, 5)
                GoTo EarlyExit
            End If

            ' The transaction from-date; a date left at the default passes no filter.
            CurrDate1 = If(pFromTxnDate > Date.MinValue, pFromTxnDate.ToString("yyyy-MM-dd"), "")

            LabelUpdate(qbCommon.DoingTrns & " Export Started - query " & AccntAP, Nothing, True, False, 5)

            ' The unpaid box is tested first, so when both boxes are checked only unpaid bills are
            ' asked for.
            If FromDeleteDT.FormMainDelExp.chkUnPaidOnly.Checked Then
                pPaidStatus = QBCommonCL.enPaidStatus.Unpaid
            ElseIf FromDeleteDT.FormMainDelExp.chkPaidOnly.Checked Then
                pPaidStatus = QBCommonCL.enPaidStatus.Paid
            End If
            ' The transaction, modified and created from-dates and the paid status are filled in.
            ' pOutReason is passed ByRef, so the query can put its own reason text into it.
            RetListBills = QBAPIV3Cl.QBAPIBillQuerySub("", Nothing, Nothing, CurrDate1, Nothing, If(pFromModDate > Date.MinValue, pFromModDate.ToString("yyyy-MM-ddTHH:mm:ss"), ""), Nothing, Nothing, Nothing, If(pFromCreateDateTime > Date.MinValue, pFromCreateDateTime.ToString("yyyy-MM-ddTHH:mm:ss"), ""), Nothing, Nothing, Nothing, pPaidStatus, "", "", Nothing, Nothing, "", pOutReason)
            ' A Nothing or empty result puts its own text in front of whatever reason the query
            ' left, for example "No Bills returned " followed by the query's text, and skips
            ' straight to the exit.
            If RetListBills Is Nothing OrElse RetListBills.Count = 0 Then
                pOutReason = "No Bills returned " & pOutReason
                GoTo EarlyExit
            End If
            ' ReDim without Preserve gives HdrFlds a fresh array of 501 slots (0 to 500),
            ' discarding names from any earlier export; this runs only after bills came back.
            ReDim CommonM.HdrFlds(500)
            LabelUpdate("Process " & qbCommon.DoingTrns & " from " & AccntAP, Nothing, True, False, 5)

            Dim LineCount As Integer
            ' The current bill is held in the shared qbCommon.BillRet while its fields are copied,
            ' rather than in a local variable.
            For Each qbCommon.BillRet In RetListBills
                If bStop Then
                    LabelUpdate(qbCommon.DoingTrns & " Export Stopped", Nothing, True, False, 5)
                    GoTo EarlyExit
                End If
                TxnCount += 1
                If TxnCount = 11 Then
                    TxnCount = TxnCount
                End If
                ' ExportType is always the first value of each bill and carries DoingTrns, so
                ' every row begins with "Bill"; its call differs from the others in the sixth
                ' argument.
                Copy2Fld(qbCommon.DoingTrns, "ExportType", -3, Nothing, "", 1, 1, 0, OutS)

                pField = "ID"
                ' Every value found in this loop follows one pattern: its text and field name go
                ' to Copy2Fld, and the OutS it returns is added to pOutReason with pReasonDlm
                ' after it.
                pValue = qbCommon.BillRet.Id
                Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                pOutReason = pOutReason & OutS & pReasonDlm

                pField = "DocNumber"
                ' A missing value still gets a Copy2Fld call with a blank so its column keeps its
                ' place, but the literal "" passed as the last argument leaves OutS untouched and
                ' adds nothing to pOutReason.
                If qbCommon.BillRet.DocNumber Is Nothing Then
                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                Else
                    pValue = qbCommon.BillRet.DocNumber
                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                    pOutReason = pOutReason & OutS & pReasonDlm
                End If
                pField = "VendorRef"
                ' VendorRef and APAccountRef are read without a Nothing check, so a bill lacking
                ' either raises an exception that ends the whole export in the Catch block.
                pValue = qbCommon.BillRet.VendorRef.name
                Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                pOutReason = pOutReason & OutS & pReasonDlm

                If MyTesting AndAlso HdrFlds(0) <> "ExportType" Then
                    TxnCount = TxnCount
                End If
                pField = "APAccountRef"
                pValue = qbCommon.BillRet.APAccountRef.name
                Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                pOutReason = pOutReason & OutS & pReasonDlm

                pField = "TxnDate"
                ' The Specified flags tell whether the value-type fields were set on the bill;
                ' only then is the value read. CStr formats dates and amounts by the current
                ' culture.
                If qbCommon.BillRet.TxnDateSpecified() = False Then
                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                Else
                    pValue = CStr(qbCommon.BillRet.TxnDate)
                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                    pOutReason = pOutReason & OutS & pReasonDlm
                End If

                pField = "DueDate"
                If qbCommon.BillRet.DueDateSpecified() = False Then
                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                Else
                    pValue = CStr(qbCommon.BillRet.DueDate)
                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                    pOutReason = pOutReason & OutS & pReasonDlm
                End If

                pField = "Balance"
                If qbCommon.BillRet.BalanceSpecified() = False Then
                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                Else
                    pValue = CStr(qbCommon.BillRet.Balance)
                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                    pOutReason = pOutReason & OutS & pReasonDlm
                End If

                pField = "TotalAmt"
                If qbCommon.BillRet.TotalAmtSpecified() = False Then
                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                Else
                    pValue = CStr(qbCommon.BillRet.TotalAmt)
                    pField = "TotalAmt"
                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                    pOutReason = pOutReason & OutS & pReasonDlm
                End If


                pField = "TotalTax"
                ' OrElse short-circuits, so TotalTaxSpecified is read only when the bill has a
                ' TxnTaxDetail.
                If qbCommon.BillRet.TxnTaxDetail Is Nothing OrElse qbCommon.BillRet.TxnTaxDetail.TotalTaxSpecified() = False Then
                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                Else
                    pValue = CStr(qbCommon.BillRet.TxnTaxDetail.TotalTax)
                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                    pOutReason = pOutReason & OutS & pReasonDlm
                End If

                pField = "DepartmentRef.Name"
                If qbCommon.BillRet.DepartmentRef Is Nothing Then
                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                Else
                    pValue = qbCommon.BillRet.DepartmentRef.name
                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                    pOutReason = pOutReason & OutS & pReasonDlm
                End If

                pField = "CurrencyRef.Name"
                If qbCommon.BillRet.CurrencyRef Is Nothing Then
                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                Else
                    pValue = qbCommon.BillRet.CurrencyRef.name
                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                    pOutReason = pOutReason & OutS & pReasonDlm
                End If

                pField = "Memo"
                If qbCommon.BillRet.Memo Is Nothing Then
                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                Else
                    pValue = qbCommon.BillRet.Memo
                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                    pOutReason = pOutReason & OutS & pReasonDlm
                End If

                pField = "PayerRef"
                If qbCommon.BillRet.PayerRef Is Nothing Then
                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                Else
                    pValue = qbCommon.BillRet.PayerRef.name
                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                    pOutReason = pOutReason & OutS & pReasonDlm
                End If

                pField = "ReplyEmail"
                If qbCommon.BillRet.ReplyEmail Is Nothing Then
                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                Else
                    ' An email field is an object, and only its Address text is exported.
                    pValue = qbCommon.BillRet.ReplyEmail.Address
                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                    pOutReason = pOutReason & OutS & pReasonDlm
                End If

                pField = "BillEmail"
                If qbCommon.BillRet.BillEmail Is Nothing Then
                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                Else
                    pValue = qbCommon.BillRet.BillEmail.Address
                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                    pOutReason = pOutReason & OutS & pReasonDlm
                End If

                pField = "PrivateNote"
                If qbCommon.BillRet.PrivateNote Is Nothing Then
                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                Else
                    pValue = qbCommon.BillRet.PrivateNote
                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                    pOutReason = pOutReason & OutS & pReasonDlm
                End If

                pField = "status"
                If qbCommon.BillRet.statusSpecified() = False Then
                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                Else
                    ' ToString on the enum gives the member's name as the exported text.
                    pValue = qbCommon.BillRet.status.ToString
                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                    pOutReason = pOutReason & OutS & pReasonDlm
                End If


                ' Each address part first checks ShipAddr itself, so a bill without a shipping
                ' address yields nine blank address columns and nothing in pOutReason.
                pField = "ShipAddr.Line1"
                If qbCommon.BillRet.ShipAddr Is Nothing OrElse qbCommon.BillRet.ShipAddr.Line1 Is Nothing Then
                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                Else
                    pValue = qbCommon.BillRet.ShipAddr.Line1
                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                    pOutReason = pOutReason & OutS & pReasonDlm
                End If

                pField = "ShipAddr.Line2"
                If qbCommon.BillRet.ShipAddr Is Nothing OrElse qbCommon.BillRet.ShipAddr.Line2 Is Nothing Then
                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                Else
                    pValue = qbCommon.BillRet.ShipAddr.Line2
                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                    pOutReason = pOutReason & OutS & pReasonDlm
                End If

                pField = "ShipAddr.Line3"
                If qbCommon.BillRet.ShipAddr Is Nothing OrElse qbCommon.BillRet.ShipAddr.Line3 Is Nothing Then
                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                Else
                    pValue = qbCommon.BillRet.ShipAddr.Line3
                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                    pOutReason = pOutReason & OutS & pReasonDlm
                End If

                pField = "ShipAddr.Line4"
                If qbCommon.BillRet.ShipAddr Is Nothing OrElse qbCommon.BillRet.ShipAddr.Line4 Is Nothing Then
                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                Else
                    pValue = qbCommon.BillRet.ShipAddr.Line4
                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                    pOutReason = pOutReason & OutS & pReasonDlm
                End If

                pField = "ShipAddr.Line5"
                If qbCommon.BillRet.ShipAddr Is Nothing OrElse qbCommon.BillRet.ShipAddr.Line5 Is Nothing Then
                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                Else
                    pValue = qbCommon.BillRet.ShipAddr.Line5
                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                    pOutReason = pOutReason & OutS & pReasonDlm
                End If

                pField = "ShipAddr.City"
                If qbCommon.BillRet.ShipAddr Is Nothing OrElse qbCommon.BillRet.ShipAddr.City Is Nothing Then
                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                Else
                    pValue = qbCommon.BillRet.ShipAddr.City
                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                    pOutReason = pOutReason & OutS & pReasonDlm
                End If

                pField = "ShipAddr.CountrySubDivisionCode"
                If qbCommon.BillRet.ShipAddr Is Nothing OrElse qbCommon.BillRet.ShipAddr.CountrySubDivisionCode Is Nothing Then
                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                Else
                    pValue = qbCommon.BillRet.ShipAddr.CountrySubDivisionCode
                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                    pOutReason = pOutReason & OutS & pReasonDlm
                End If

                pField = "ShipAddr.PostalCode"
                If qbCommon.BillRet.ShipAddr Is Nothing OrElse qbCommon.BillRet.ShipAddr.PostalCode Is Nothing Then
                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                Else
                    pValue = qbCommon.BillRet.ShipAddr.PostalCode
                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                    pOutReason = pOutReason & OutS & pReasonDlm
                End If

                pField = "ShipAddr.PostalCodeSuffix"
                If qbCommon.BillRet.ShipAddr Is Nothing OrElse qbCommon.BillRet.ShipAddr.PostalCodeSuffix Is Nothing Then
                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                Else
                    pValue = qbCommon.BillRet.ShipAddr.PostalCodeSuffix
                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                    pOutReason = pOutReason & OutS & pReasonDlm
                End If

                pField = "ShipAddr.Country"
                If qbCommon.BillRet.ShipAddr Is Nothing OrElse qbCommon.BillRet.ShipAddr.Country Is Nothing Then
                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                Else
                    pValue = qbCommon.BillRet.ShipAddr.Country
                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                    pOutReason = pOutReason & OutS & pReasonDlm
                End If

                ' With the first export option unchecked, each bill line becomes its own row; with
                ' it checked, the bill gives one row of header fields only.
                If FromDeleteDT.FormMainDelExp.lstOptExportOptions.GetItemChecked(0) = False Then
                    LineCount = 0
                    ' LineCount is reset per bill and counted here, but no output in this method
                    ' uses it. Each line starts again from the bill's header values, so a field this
                    ' line leaves unset does not repeat the previous line's value.
                    Dim HdrVals As Array = CType(Flds.Clone, Array)
                    ' Restoring the header snapshot at the top of each pass lets every line row
                    ' repeat the bill's header columns. For example, a bill with three lines gives
                    ' three rows that share ID, DocNumber and VendorRef but differ in the Line
                    ' columns.
                    For Each qbLine As Line In qbCommon.BillRet.Line
                        LineCount += 1
                        Array.Copy(HdrVals, Flds, HdrVals.Length)

                        ' pValue is cleared so nothing from the header or from the previous line
                        ' carries into this line's first field.
                        pValue = ""
                        pField = "Line.Description"
                        If qbLine.Description Is Nothing Then
                            Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                        Else
                            pValue = qbLine.Description
                            ' The description column is first written blank and then written with
                            ' the text; only the second call adds to pOutReason.
                            Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                            Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                            pOutReason = pOutReason & OutS & pReasonDlm
                        End If
                        pValue = ""
                        pField = "Line.Amount"
                        If qbLine.AmountSpecified = False Then
                            Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                        Else
                            pValue = CStr(qbLine.Amount)
                            Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                            pOutReason = pOutReason & OutS & pReasonDlm
                        End If

                        ' The line's detail kind is picked by comparing the detail object's
                        ' ToString text with full type names. A line with no detail object still
                        ' gets a row holding only its description and amount.
                        If qbLine.AnyIntuitObject Is Nothing = False Then
                            If qbLine.AnyIntuitObject.ToString = "Intuit.Ipp.Data.AccountBasedExpenseLineDetail" Then
                                ' Account-based lines export class, account, billable status and
                                ' customer; ClassRef is copied twice, at the start and again at
                                ' the end.
                                Dim AccntLineDetail As AccountBasedExpenseLineDetail = CType(qbLine.AnyIntuitObject, AccountBasedExpenseLineDetail)

                                pField = "Line.ClassRef.name"
                                If AccntLineDetail.ClassRef Is Nothing Then
                                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                                Else
                                    pValue = AccntLineDetail.ClassRef.name
                                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                                    pOutReason = pOutReason & OutS & pReasonDlm
                                End If

                                pField = "Line.AccountRef"
                                If AccntLineDetail.AccountRef Is Nothing Then
                                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                                Else
                                    pValue = AccntLineDetail.AccountRef.name
                                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                                    pOutReason = pOutReason & OutS & pReasonDlm
                                End If

                                pField = "Line.BillableStatus"
                                If AccntLineDetail.BillableStatusSpecified = False Then
                                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                                Else
                                    ' The billable status is read into its enum type so ToString
                                    ' yields the member name.
                                    Dim BStatus As BillableStatusEnum = AccntLineDetail.BillableStatus
                                    pValue = BStatus.ToString
                                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                                    pOutReason = pOutReason & OutS & pReasonDlm
                                End If

                                pField = "Line.CustomerRef"
                                If AccntLineDetail.CustomerRef Is Nothing Then
                                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                                Else
                                    pValue = AccntLineDetail.CustomerRef.name
                                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                                    pOutReason = pOutReason & OutS & pReasonDlm
                                End If

                                pField = "Line.ClassRef.name"
                                If AccntLineDetail.ClassRef Is Nothing Then
                                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                                Else
                                    pValue = AccntLineDetail.ClassRef.name
                                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                                    pOutReason = pOutReason & OutS & pReasonDlm
                                End If

                            ElseIf qbLine.AnyIntuitObject.ToString = "Intuit.Ipp.Data.ItemBasedExpenseLineDetail" Then
                                ' Item-based lines export class, item, quantity and unit price,
                                ' with ClassRef again copied both first and last.
                                Dim ItemLineDetail As ItemBasedExpenseLineDetail = CType(qbLine.AnyIntuitObject, ItemBasedExpenseLineDetail)

                                pField = "Line.ClassRef.name"
                                If ItemLineDetail.ClassRef Is Nothing Then
                                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                                Else
                                    pValue = ItemLineDetail.ClassRef.name
                                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                                    pOutReason = pOutReason & OutS & pReasonDlm
                                End If

                                pField = "Line.ItemRef.name"
                                If ItemLineDetail.ItemRef Is Nothing Then
                                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                                Else
                                    pValue = ItemLineDetail.ItemRef.name
                                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                                    pOutReason = pOutReason & OutS & pReasonDlm
                                End If

                                pField = "Line.Qty"
                                If ItemLineDetail.QtySpecified = False Then
                                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                                Else
                                    pValue = CStr(ItemLineDetail.Qty)
                                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                                    pOutReason = pOutReason & OutS & pReasonDlm
                                End If

                                pField = "Line.UnitPrice"
                                If ItemLineDetail.AnyIntuitObject Is Nothing Then
                                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                                Else
                                    ' The unit price is taken from the item detail's own choice
                                    ' object and converted with CStr.
                                    pValue = CStr(ItemLineDetail.AnyIntuitObject)
                                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                                    pOutReason = pOutReason & OutS & pReasonDlm
                                End If

                                pField = "Line.ClassRef.name"
                                If ItemLineDetail.ClassRef Is Nothing Then
                                    Copy2Fld("", pField, -3, Nothing, "", 1, 0, 0, "")
                                Else
                                    pValue = ItemLineDetail.ClassRef.name
                                    Copy2Fld(pValue, pField, -3, Nothing, "", 1, 0, 0, OutS)
                                    pOutReason = pOutReason & OutS & pReasonDlm
                                End If

                            ElseIf qbLine.AnyIntuitObject.ToString = "Intuit.Ipp.Data.SubTotalLineDetail" Then
                                ' Subtotal and unknown detail kinds add no detail fields, but the
                                ' row below is still written with this line's description and
                                ' amount.
                                TxnCount = TxnCount
                            Else
                                TxnCount = TxnCount
                            End If

                        End If

                        ' Each line row is joined with pDLM, so a bill with two lines adds two
                        ' entries to ValueListAll.
                        ValueListAll.Add(Join(CommonM.Flds, pDLM))
                    Next

                Else
                    ' The one-row-per-bill case joins the header fields as they stand after the
                    ' last header field was copied.
                    ValueListAll.Add(Join(CommonM.Flds, pDLM))
                End If

            Next
            ' The rows are already joined with pDLM when they reach WriteFile, and pOutReason is
            ' passed along with them; OutRet takes WriteFile's result.
            If pDoExport Then
                OutRet = WriteFile(ValueListAll, ",", False, pOutReason)

            End If
        Catch ex As Exception
            ' The error number and message are also kept in the shared CommonM.Ern and
            ' CommonM.Erd, so callers can read them after the Boolean result.
            CommonM.Ern = Err.Number
            CommonM.Erd = ex.Message
            ' The error text replaces pOutReason rather than adding to it, so the values collected
            ' before the failure are no longer in it.
            pOutReason = "Do Export Bill Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            RetStr = Right(ex.StackTrace, 10)

            ' With MyTesting set, the Stop statement halts in the debugger before the error prompt
            ' is shown.
            If MyTesting Then Stop
            ' The prompt offers YES to continue or NO to terminate and shows the error together
            ' with InCntWorkingOn and TheName, separated by tabs.
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate",
                vbYesNo, 7, False, False, True, True)
        End Try
' Normal completion, every GoTo and the Catch block all arrive here, so the exit log is written on
' every path.
EarlyExit:
        RetStr = "None"
        ' The logged count is the number of rows built. For example, one bill with three lines
        ' plus one bill with a single line, with line export on, logs "Count=4".
        If ValueListAll IsNot Nothing Then RetStr = CStr(ValueListAll.Count)
        fnDebug("Do Export Bill Exit " & OutRet & " " & pOutReason & " Count=" & RetStr, 5, False, True, True, False, "")
        ' The Boolean is returned through the Object return type, so callers get a boxed True or
        ' False.
        Return OutRet

    End Function
End Module
