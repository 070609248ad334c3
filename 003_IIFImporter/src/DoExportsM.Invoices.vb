' Exports invoices from the online accounting service as delimited text rows. DoExportInvoices
' runs one invoice query built from its from-dates, a customer-name prefix and the paid/unpaid
' check boxes on FormMainDelExp. It then passes each invoice's header fields, billing and shipping
' addresses and, optionally, its line details to Copy2Fld, and joins the shared Flds array with
' pDLM into one row per invoice or per line. Shared module state (DoingTrns, HdrUserFldNamesAR,
' FldPtr, HdrFlds) is reset before the first Copy2Fld call. The aIIFImporterM.bStop flag is polled
' before the query and before each invoice, and the collected rows go to WriteFile only when
' pDoExport is set.
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports BRIRORO.QBAPIV3Cl
Imports BRIRORO.QBCommonCL
Imports BRIRORO.QBCommonCL.QBCommonCl
Imports EncryptDecrypt.EncryptDecryptDoSomething
Imports BRIRORO
Imports IIFImporter.DoQueriesM
Imports IIFImporter.ParseCustomFieldsM
Imports IIFImporter.CommonM
Imports IIFImporter.FieldCopyingM
Imports IIFImporter.FieldNames
Imports IIFImporter.BillM
Imports IIFImporter.InvoiceM
Imports IIFImporter.ReceivePaymentM
Imports IIFImporter.TransferM
Imports IIFImporter.PurchaseOrderM
Imports IIFImporter.JournalEntryM
Imports IIFImporter.CheckM
Imports IIFImporter.VendorM
Imports IIFImporter.CustomerM
Imports IIFImporter.EmployeeM
Imports IIFImporter.VehicleM
Imports IIFImporter.WorkTimeM
Imports IIFImporter.FieldsFromLists
Imports BRIRORO.QBCommonCL.ExportQuery
Imports IIFImporter.QboFromDsM
Imports IIFImporter.ReportsFunc
Partial Module DoExportsM

    ''' <summary>
    ''' Returns myReturn, which is False unless WriteFile runs and reports success; every early exit
    ''' and any caught exception leave it False. A from-date left at its default, the #12:00:00 AM#
    ''' literal that equals Date.MinValue, means that filter is not applied, because only later
    ''' dates are turned into query text. pOutReason is ByRef and accumulates the query's message,
    ''' the text of every present field and, on failure, the error description, and it is what the
    ''' exit log line reports.
    ''' </summary>
    Public Function DoExportInvoices(Optional pDLM As String = ",", Optional pFromTxnDate As DateTime = #12:00:00 AM#, Optional pFromModDate As DateTime = #12:00:00 AM#, Optional pFromCreateDateTime As DateTime = #12:00:00 AM#, Optional pDoStartingWith As String = "", Optional pReasonDlm As String = "|", Optional ByRef pOutReason As String = "") As Object
        Const myMod As String = "DoExportInvoices"
        Dim myHdrLine As Integer = 0
        Dim myReturn As Boolean
        ' Holds one delimited row per invoice, or per invoice line when line detail is exported.
        ' Nothing is written until the loop has finished, so a stop request or an exception
        ' part-way through skips WriteFile and the rows built so far are not saved.
        Dim outList As New List(Of String)

        Try
            '===============================================================================================
            DoingTrns = "Invoice"
            ' Resets shared header state before any field is copied, so names and positions left
            ' by an earlier export are not reused; ReDim HdrFlds(500) gives 501 slots, indices 0
            ' to 500.
            HdrUserFldNamesAR = Nothing
            FldPtr = 0
            ReDim HdrFlds(500)
            ' Entry log shows the delimiter and the modified date, transaction date and
            ' starting-with text; a date left at its default shows as the Date.MinValue text.
            fnDebug("Do Export Invoices Entered DLM=" & pDLM & " " & pFromModDate & "/" & pFromTxnDate & "/" & pDoStartingWith, 5, False, True, True, False, "")

            ' A stop requested before the query jumps straight to the exit log, so no query is
            ' made and False is returned.
            If aIIFImporterM.bStop Then
                LabelUpdate(DoingTrns & " Export Stopped", Nothing, True, False, 5)
                GoTo ExitFunction
            End If

            ' Only a transaction from-date later than Date.MinValue becomes yyyy-MM-dd text; the
            ' modified and create from-dates in the query call use yyyy-MM-ddTHH:mm:ss, so those
            ' two filters keep the time of day while this one keeps only the day.
            Dim FromDateStr As String = ""

            '-----------------------------------------------------------------------------
            FromDateStr = If(pFromTxnDate > Date.MinValue, pFromTxnDate.ToString("yyyy-MM-dd"), "")
            LabelUpdate(DoingTrns & " Export Started - query " & AccntAP, Nothing, True, False, 5)

            '-----------------------------------------------------------------------------
            '---------------------------------------------------------------------------
            Dim PaidStatus As QBAPIV3Cl.enPaidStatus = QBAPIV3Cl.enPaidStatus.None
            ' UnPaid is tested first, so when both boxes are ticked only unpaid invoices are
            ' requested; with neither ticked PaidStatus stays None.
            If FormMainDelExp.chkUnPaidOnly.Checked Then
                PaidStatus = QBAPIV3Cl.enPaidStatus.UnPaid
            ElseIf FormMainDelExp.chkPaidOnly.Checked Then
                PaidStatus = QBAPIV3Cl.enPaidStatus.Paid
            End If

            ' The only filters passed are the transaction, modified and create from-dates, the
            ' starting-with text (matched at the start of the customer name) and PaidStatus; every
            ' other criterion is empty or Nothing. pOutReason is passed ByRef so the query can leave
            ' its own message in it.
            InvoiceRetList = QBAPIInvoiceQuerySub(pDoStartingWith, "", "", "", "", "", "", FromDateStr, "", If(pFromModDate > Date.MinValue, pFromModDate.ToString("yyyy-MM-ddTHH:mm:ss"), ""), "", "", "", If(pFromCreateDateTime > Date.MinValue, pFromCreateDateTime.ToString("yyyy-MM-ddTHH:mm:ss"), ""), Nothing, Nothing, Nothing, Nothing, PaidStatus, "", "", Nothing, Nothing, "", False, pDoStartingWith <> "", "", False, pOutReason)

            ' A missing or empty result ends the export with False. The query's own message stays
            ' in pOutReason after the new prefix, so a returned message M becomes "No Invoices
            ' returned M".
            If InvoiceRetList Is Nothing OrElse InvoiceRetList.Count = 0 Then
                pOutReason = "No Invoices returned " & pOutReason
                GoTo ExitFunction
            End If

            ' i holds the field name and FldValue the text for each Copy2Fld call; FldHdrOut is
            ' the last argument passed to Copy2Fld, and its content afterwards is what gets
            ' appended to pOutReason.
            Dim lCnt As Integer = 0
            Dim i As String
            Dim FldValue As String
            Dim FldHdrOut As String

            LabelUpdate("Process " & DoingTrns & " from " & AccntAP, Nothing, True, False, 5)
            ' The Copy2Fld calls run in the same fixed order for every invoice, and a missing
            ' value is still passed as an empty string under its field name rather than skipped.
            For Each InvoiceRet In InvoiceRetList

                ' Checked once per invoice; stopping here jumps past WriteFile, so none of the
                ' rows already in outList are saved.
                If aIIFImporterM.bStop Then
                    LabelUpdate(DoingTrns & " Export Stopped", Nothing, True, False, 5)
                    GoTo ExitFunction
                End If
                ' lCnt is 1 for the first invoice and is read only by the debugging check below.
                lCnt += 1

                If lCnt = 11 Then  '***** SET BREAKPOINT HERE FOR SINGLE STEP DEBUGGING
                    myHdrLine = myHdrLine
                End If

                ' Marks each row as an invoice export. This is the only call here that passes True
                ' as the seventh argument, it runs first for every invoice, and its FldHdrOut is
                ' not added to pOutReason.
                Copy2Fld("Invoice", "ExportType", -3, Nothing, "", True, True, False, FldHdrOut)

                ' Id is read without a Nothing test. From here on, a present value passes
                ' FldHdrOut and its text is appended to pOutReason followed by pReasonDlm, while a
                ' missing value passes "" in place of FldHdrOut and leaves pOutReason unchanged;
                ' with pReasonDlm "|" and two present fields whose texts are a and b, pOutReason
                ' gains "a|b|".
                i = "ID" : FldValue = InvoiceRet.Id
                Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                pOutReason &= FldHdrOut & pReasonDlm

                i = "DocNumber"
                If InvoiceRet.DocNumber Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.DocNumber
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                ' CustomerRef has no Nothing test, so an invoice without a customer reference
                ' throws and ends the whole export in the Catch block.
                i = "CustomerRef.Name" : FldValue = InvoiceRet.CustomerRef.name
                i = "CustomerRef.Name" : Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                pOutReason &= FldHdrOut & pReasonDlm

                i = "TxnDate"
                ' The Specified flags report whether the service sent the value; when False the
                ' date holds only its type default, so an empty string is passed instead. A sent
                ' date becomes text by implicit conversion, so its format follows the current
                ' culture.
                If Not InvoiceRet.TxnDateSpecified Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.TxnDate
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "DueDate"
                If Not InvoiceRet.DueDateSpecified Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.DueDate
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "Balance"
                If Not InvoiceRet.BalanceSpecified Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    ' Balance is a decimal converted implicitly using the current culture, so a
                    ' balance stored as 1234.50 becomes "1234.50" under a culture whose decimal
                    ' separator is a period.
                    FldValue = InvoiceRet.Balance
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "TotalAmt"
                If Not InvoiceRet.TotalAmtSpecified Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    ' CStr gives the same culture-based text the implicit conversions above
                    ' produce.
                    FldValue = CStr(InvoiceRet.TotalAmt)
                    i = "TotalAmt"
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "TotalTax"
                ' The tax total is read whenever TxnTaxDetail exists, without checking a Specified
                ' flag of its own, so a detail with no total set gives the decimal default as "0".
                If InvoiceRet.TxnTaxDetail Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = CStr(InvoiceRet.TxnTaxDetail.TotalTax)
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "DepartmentRef.Name"
                If InvoiceRet.DepartmentRef Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.DepartmentRef.name
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "ClassRef.Name"
                If InvoiceRet.ClassRef Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.ClassRef.name
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "CurrencyRef.Name"
                If InvoiceRet.CurrencyRef Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.CurrencyRef.name
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "CustomerMemo"
                If InvoiceRet.CustomerMemo Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    ' Value is the memo text held inside the memo object.
                    FldValue = InvoiceRet.CustomerMemo.Value
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "invoiceStatus"
                If InvoiceRet.invoiceStatus Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.invoiceStatus.ToString
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "PaymentMethodRef.Name"
                If InvoiceRet.PaymentMethodRef Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.PaymentMethodRef.name
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "PONumber"
                If InvoiceRet.PONumber Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.PONumber
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "BillEmail"
                If InvoiceRet.BillEmail Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    ' Only the Address string of each e-mail object is exported, here and for the
                    ' Cc and Bcc copies below.
                    FldValue = InvoiceRet.BillEmail.Address
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "BillEmailCc"
                If InvoiceRet.BillEmailCc Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                ElseIf InvoiceRet.BillEmailCc Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.BillEmailCc.Address
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "BillEmailBcc"
                If InvoiceRet.BillEmailBcc Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.BillEmailBcc.Address
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "PrintStatus"
                If Not InvoiceRet.PrintStatusSpecified Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    ' The enum is written as its member name, not its numeric value.
                    Dim ePrintStatus As PrintStatusEnum = InvoiceRet.PrintStatus
                    FldValue = ePrintStatus.ToString
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "PrivateNote"
                If InvoiceRet.PrivateNote Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.PrivateNote
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "SalesRepRef.Name"
                If InvoiceRet.SalesRepRef Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.SalesRepRef.name
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "status"
                If Not InvoiceRet.statusSpecified Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    ' As with PrintStatus, the entity status is written as the enum member's name.
                    Dim EntityStatus As EntityStatusEnum = InvoiceRet.status
                    FldValue = EntityStatus.ToString
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "TrackingNum"
                If InvoiceRet.TrackingNum Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.TrackingNum
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                '=====================================================================================================
                i = "BillAddr.Line1"
                ' OrElse short-circuits, so when BillAddr itself is missing its properties are
                ' never read and each of the ten billing address fields gets an empty value
                ' instead of throwing.
                If InvoiceRet.BillAddr Is Nothing OrElse InvoiceRet.BillAddr.Line1 Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.BillAddr.Line1
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "BillAddr.Line2"
                If InvoiceRet.BillAddr Is Nothing OrElse InvoiceRet.BillAddr.Line2 Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.BillAddr.Line2
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "BillAddr.Line3"
                If InvoiceRet.BillAddr Is Nothing OrElse InvoiceRet.BillAddr.Line3 Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.BillAddr.Line3
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "BillAddr.Line4"
                If InvoiceRet.BillAddr Is Nothing OrElse InvoiceRet.BillAddr.Line4 Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.BillAddr.Line4
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "BillAddr.Line5"
                If InvoiceRet.BillAddr Is Nothing OrElse InvoiceRet.BillAddr.Line5 Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.BillAddr.Line5
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "BillAddr.City"
                If InvoiceRet.BillAddr Is Nothing OrElse InvoiceRet.BillAddr.City Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.BillAddr.City
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "BillAddr.CountrySubDivisionCode"
                If InvoiceRet.BillAddr Is Nothing OrElse InvoiceRet.BillAddr.CountrySubDivisionCode Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.BillAddr.CountrySubDivisionCode
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "BillAddr.PostalCode"
                If InvoiceRet.BillAddr Is Nothing OrElse InvoiceRet.BillAddr.PostalCode Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.BillAddr.PostalCode
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "BillAddr.PostalCodeSuffix"
                If InvoiceRet.BillAddr Is Nothing OrElse InvoiceRet.BillAddr.PostalCodeSuffix Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.BillAddr.PostalCodeSuffix
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "BillAddr.Country"
                If InvoiceRet.BillAddr Is Nothing OrElse InvoiceRet.BillAddr.Country Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.BillAddr.Country
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                '=====================================================================================================
                i = "ShipAddr.Line1"
                ' The shipping address repeats the same ten fields, in the same order and with the
                ' same Nothing handling, as the billing address.
                If InvoiceRet.ShipAddr Is Nothing OrElse InvoiceRet.ShipAddr.Line1 Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.ShipAddr.Line1
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "ShipAddr.Line2"
                If InvoiceRet.ShipAddr Is Nothing OrElse InvoiceRet.ShipAddr.Line2 Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.ShipAddr.Line2
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "ShipAddr.Line3"
                If InvoiceRet.ShipAddr Is Nothing OrElse InvoiceRet.ShipAddr.Line3 Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.ShipAddr.Line3
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "ShipAddr.Line4"
                If InvoiceRet.ShipAddr Is Nothing OrElse InvoiceRet.ShipAddr.Line4 Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.ShipAddr.Line4
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "ShipAddr.Line5"
                If InvoiceRet.ShipAddr Is Nothing OrElse InvoiceRet.ShipAddr.Line5 Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.ShipAddr.Line5
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "ShipAddr.City"
                If InvoiceRet.ShipAddr Is Nothing OrElse InvoiceRet.ShipAddr.City Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.ShipAddr.City
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "ShipAddr.CountrySubDivisionCode"
                If InvoiceRet.ShipAddr Is Nothing OrElse InvoiceRet.ShipAddr.CountrySubDivisionCode Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.ShipAddr.CountrySubDivisionCode
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm

                End If

                i = "ShipAddr.PostalCode"
                If InvoiceRet.ShipAddr Is Nothing OrElse InvoiceRet.ShipAddr.PostalCode Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.ShipAddr.PostalCode
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "ShipAddr.PostalCodeSuffix"
                If InvoiceRet.ShipAddr Is Nothing OrElse InvoiceRet.ShipAddr.PostalCodeSuffix Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.ShipAddr.PostalCodeSuffix
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm
                End If

                i = "ShipAddr.Country"
                If InvoiceRet.ShipAddr Is Nothing OrElse InvoiceRet.ShipAddr.Country Is Nothing Then
                    Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                Else
                    FldValue = InvoiceRet.ShipAddr.Country
                    Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                    pOutReason &= FldHdrOut & pReasonDlm

                End If

                '-----------------------------------------------------------------------------
                '-----------------------------------------------------------------------------
                Dim LineCnt As Integer = 0

                ' Checking item 0 of the export options list means header only, giving exactly one
                ' row per invoice. When unchecked, each entry in InvoiceRet.Line gives one row
                ' that starts with the header columns, so an invoice with three lines adds three
                ' rows and one with no lines adds none.
                If Not FormMainDelExp.lstOptExportOptions.GetItemChecked(0) Then   'just header
                    ' Each line starts again from the invoice's header values, so a field this
                    ' line leaves unset does not repeat the previous line's value.
                    Dim HdrVals As Array = CType(Flds.Clone, Array)
                    ' HdrVals is cloned once per invoice, after every header and address field has
                    ' been copied, so each line row repeats all of those values.
                    For Each oneLine As Line In InvoiceRet.Line
                        LineCnt += 1
                        Array.Copy(HdrVals, Flds, HdrVals.Length)
                        FldValue = ""

                        '----------------------------------------------------------------------------------------- LINE-LINE
                        i = "Line.Description"
                        If oneLine.Description Is Nothing Then
                            Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                        Else
                            FldValue = oneLine.Description
                            Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                            Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                            pOutReason &= FldHdrOut & pReasonDlm
                        End If
                        '-----------------------------------------------------------------------------------------
                        FldValue = ""
                        i = "Line.Amount"
                        ' A line with no amount set exports an empty amount rather than the
                        ' decimal default 0.
                        If Not oneLine.AmountSpecified Then
                            Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                        Else
                            FldValue = oneLine.Amount
                            Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                            pOutReason &= FldHdrOut & pReasonDlm
                        End If

                        ' The Select Case compares the detail object's ToString text with full
                        ' type names. Only a sales item detail adds columns; subtotal and other
                        ' detail kinds, and lines with no detail object, keep just the
                        ' description, amount and header values.
                        If oneLine.AnyIntuitObject IsNot Nothing Then
                            Select Case oneLine.AnyIntuitObject.ToString
                                Case "Intuit.Ipp.Data.SalesItemLineDetail"
                                    Dim InvLine As SalesItemLineDetail = CType(oneLine.AnyIntuitObject, SalesItemLineDetail)

                                    '-----------------------------------------------------------------------------------------
                                    i = "Line.ClassRef.name"
                                    If InvLine.ClassRef Is Nothing Then
                                        Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                                    Else
                                        FldValue = InvLine.ClassRef.name
                                        Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                                        pOutReason &= FldHdrOut & pReasonDlm
                                    End If

                                    i = "Line.ItemRef.name"
                                    If InvLine.ItemRef Is Nothing Then
                                        Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                                    Else
                                        FldValue = InvLine.ItemRef.name
                                        Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                                        pOutReason &= FldHdrOut & pReasonDlm
                                    End If

                                    i = "Line.Qty"
                                    If Not InvLine.QtySpecified Then
                                        Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                                    Else
                                        ' Qty is a decimal turned into text implicitly; an unset
                                        ' quantity gives an empty value, not 0.
                                        FldValue = InvLine.Qty
                                        Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                                        pOutReason &= FldHdrOut & pReasonDlm
                                    End If

                                    i = "Line.UnitPrice"
                                    If InvLine.AnyIntuitObject Is Nothing Then
                                        Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                                    Else
                                        ' The sales item detail's AnyIntuitObject is written under
                                        ' Line.UnitPrice after conversion with CStr.
                                        FldValue = CStr(InvLine.AnyIntuitObject)
                                        Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                                        pOutReason &= FldHdrOut & pReasonDlm
                                    End If

                                    i = "Line.ClassRef.name"
                                    If InvLine.ClassRef Is Nothing Then
                                        Copy2Fld("", i, -3, Nothing, "", True, False, False, "")
                                    Else
                                        FldValue = InvLine.ClassRef.name
                                        Copy2Fld(FldValue, i, -3, Nothing, "", True, False, False, FldHdrOut)
                                        pOutReason &= FldHdrOut & pReasonDlm
                                    End If
                                Case "Intuit.Ipp.Data.SubTotalLineDetail"
                                    myHdrLine = myHdrLine
                                Case Else
                                    myHdrLine = myHdrLine
                            End Select
                        End If
                        ' Joins every Flds slot with pDLM into one row; with pDLM "," and slots
                        ' "Invoice", "5" and "" the row is "Invoice,5,", because an empty slot
                        ' still keeps its delimiter.
                        outList.Add(Join(Flds, pDLM))
                    Next
                Else
                    ' Header-only mode: the invoice's header and address values form its single
                    ' row.
                    outList.Add(Join(Flds, pDLM))
                End If

            Next

            ' When pDoExport is False the rows are built and counted in the exit log but never
            ' written, and the function returns False. WriteFile also receives pOutReason, so its
            ' message can join the text reported at exit.
            If pDoExport Then
                myReturn = WriteFile(outList, ",", False, pOutReason)
            End If
            '===============================================================================================

        Catch ex As Exception
            ' Ern and Erd keep the error number and message in shared state. pOutReason is
            ' replaced rather than extended, so the field text gathered so far gives way to the
            ' error text and any inner exception message.
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "Do Export Invoice Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            Right(ex.StackTrace, 10)
            ' In testing mode execution halts in the debugger before the error prompt.
            If MyTesting Then
                Stop
            End If
            ' The error text is passed twice, the second time tab-joined with InCntWorkingOn and
            ' TheName, with a Yes to continue and No to terminate prompt. If this call returns,
            ' control falls through to ExitFunction with myReturn still False.
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try

' The early GoTo exits, the normal end of the loop and the Catch block all continue here, so the
' exit log line is written on each of those paths.
ExitFunction:
        ' OutCount reports how many rows were built, whether or not they were written.
        Dim OutCount As String = "None"
        If outList IsNot Nothing Then
            OutCount = outList.Count
        End If
        fnDebug("Do Export Invoice Exit " & myReturn & " " & pOutReason & " Count=" & OutCount, 5, False, True, True, False, "")

        ' The Boolean result is returned through the Object return type.
        Return myReturn

    End Function


End Module
