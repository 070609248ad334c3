' Queries invoices through the Intuit IPP data objects and turns each one into delimited text rows
' for export. DoQueryInvoices keeps the current invoice in the shared qbCommon.InvoiceRet and
' passes one field at a time to FieldCopying.Copy2Fld. It then joins the shared CommonM.Flds
' buffer into a row. Depending on the first export option, an invoice gives either a single header
' row or one row per line with the header values repeated. The rows are gathered in memory and
' handed to DoExportsM.WriteFile in one call at the end, while the shared bStop flag and the main
' form's check boxes steer the run.
Imports System.Management
Imports DevDefined.OAuth.Framework
Imports Interop.Scripting
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports MiscSupport
Imports Newtonsoft.Json
Imports BRIRORO.QBAPIV3Cl
Imports BRIRORO.QBCommonCL
Imports RestSharp
Partial Module DoQueriesM


    ''' <summary>
    ''' Exports every invoice returned by one online query as delimited rows, and returns the
    ''' Boolean from the file write (boxed as Object). pOutReason collects the copied values and any
    ''' failure text. The from-dates and the "starting with" text (matched at the start of the
    ''' customer name) are passed to the query.
    ''' </summary>
    Public Function DoQueryInvoices(Optional pDLM As String = ",", Optional pFromTxnDate As Date = Nothing, Optional pFromModDate As Date = Nothing, Optional pFromCreateDateTime As Date = Nothing, Optional pDoStartingWith As String = "", Optional pReasonDlm As String = "|", Optional ByRef pOutReason As String = "") As Object
        ' RetVal stays False unless WriteFile runs and returns True. The stop exits, the
        ' empty-result exit and the Catch all leave it at its default.
        Dim RetVal As Boolean
        ' OutStr takes the text that each Copy2Fld call passes back, and that text is then
        ' appended to pOutReason followed by pReasonDlm.
        Dim OutStr As String
        Dim ValStr As String
        Dim cntr As Integer = 0
        Dim FldName As String
        ' Holds one joined row per exported row. Nothing reaches the output until every returned
        ' invoice has been processed.
        Dim ListOfStrings As New List(Of String)
        Dim TGot As List(Of Invoice)
        Dim c As Integer
        Dim TStr As String = ""
        Dim FromDateToUse As String = ""
        ' Zero goes to the query when neither paid-status box is checked.
        Dim PStatus As BRIRORO.QBCommonCL.enPaidStatus = 0

        Try
            ' Sets the shared transaction label that the status and stop messages below build on.
            qbCommon.DoingTrns = "Invoice"

            ' Clears the shared header state left by an earlier export before the first Copy2Fld
            ' call of this run. HdrFlds gets 501 empty slots, indexes 0 to 500.
            HdrUserFldNamesAR = Nothing
            FieldCopying.FldPtr = 0
            HdrFlds = New String(500) {}

            ' The debug text shows the modification and transaction from-dates and the
            ' starting-with text, but not the creation date.
            TStr = "Do Query Invoices Entered DLM=" & pDLM & " " & pFromModDate & "/" & pFromTxnDate & "/" & pDoStartingWith
            fnDebug(TStr, 5, False, True, True, False, "")

            ' A stop requested before the query returns False without querying or writing
            ' anything.
            If bStop Then
                LabelUpdate(qbCommon.DoingTrns & " Export Stopped", Nothing, True, False, 5)
                GoTo DoneExit
            End If

            ' A date left at Date.MinValue passes no filter.
            FromDateToUse = If(pFromTxnDate > Date.MinValue, pFromTxnDate.ToString("yyyy-MM-dd"), "")
            LabelUpdate(qbCommon.DoingTrns & " Export Started - query " & AccntAP, Nothing, True, False, 5)

            ' Unpaid-only wins when both boxes are checked, because the paid box is only tested in
            ' the ElseIf.
            If FromDeleteDT.FormMainDelExp.chkUnPaidOnly.Checked Then
                PStatus = BRIRORO.QBCommonCL.enPaidStatus.Open
            ElseIf FromDeleteDT.FormMainDelExp.chkPaidOnly.Checked Then
                PStatus = BRIRORO.QBCommonCL.enPaidStatus.Paid
            End If

            ' The transaction date goes as a plain yyyy-MM-dd date, while the modification and
            ' creation dates keep their time as yyyy-MM-ddTHH:mm:ss. pDoStartingWith is passed as
            ' the match text, along with a Boolean that is True only when that text is non-empty.
            ' pOutReason is passed through so the query can add its own text.
            TGot = QBAPIInvoiceQuerySub(pDoStartingWith, "", "", "", "", "", "", FromDateToUse, "", If(pFromModDate > Date.MinValue, pFromModDate.ToString("yyyy-MM-ddTHH:mm:ss"), ""), "", "", "", If(pFromCreateDateTime > Date.MinValue, pFromCreateDateTime.ToString("yyyy-MM-ddTHH:mm:ss"), ""), Nothing, Nothing, Nothing, Nothing, PStatus, "", "", Nothing, Nothing, "", False, pDoStartingWith <> "", "", False, pOutReason)
            ' A missing or empty result puts "No Invoices returned" in front of the reason and
            ' leaves RetVal False, before anything is written.
            If TGot Is Nothing OrElse TGot.Count = 0 Then

                pOutReason = "No Invoices returned " & pOutReason

                GoTo DoneExit
            End If

            LabelUpdate("Process " & qbCommon.DoingTrns & " from " & AccntAP, Nothing, True, False, 5)
            ' The loop variable is the shared field qbCommon.InvoiceRet, so each pass stores the
            ' current invoice where any other code reading that field sees it.
            For Each qbCommon.InvoiceRet In TGot

                ' Stopping partway through the list skips WriteFile, so the rows already gathered
                ' are dropped and RetVal stays False.
                If bStop Then
                    LabelUpdate(qbCommon.DoingTrns & " Export Stopped", Nothing, True, False, 5)
                    GoTo DoneExit
                End If

                c += 1
                If c = 11 Then
                    cntr = cntr
                End If
                ' Every row begins with the literal "Invoice" under ExportType. This is the only
                ' call here that passes True as the seventh argument.
                FieldCopying.Copy2Fld("Invoice", "ExportType", -3, Nothing, "", True, True, False, OutStr)
                FldName = "ID"
                ' Id is copied without any presence test and is the first entry appended to
                ' pOutReason for each invoice.
                ValStr = qbCommon.InvoiceRet.Id
                FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                pOutReason = pOutReason & OutStr & pReasonDlm

                FldName = "DocNumber"
                ' Each field follows one pattern. When the value is absent, Copy2Fld still gets
                ' the field name with an empty value and an empty last argument. So every invoice
                ' visits the same field names in the same order, and absent fields add nothing to
                ' pOutReason.
                If qbCommon.InvoiceRet.DocNumber Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.DocNumber
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "CustomerRef.Name"
                ValStr = qbCommon.InvoiceRet.CustomerRef.name

                FldName = "CustomerRef.Name"
                FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)
                pOutReason = pOutReason & OutStr & pReasonDlm

                FldName = "TxnDate"
                ' Value-type fields such as dates and amounts are tested through their Specified
                ' flag rather than against Nothing, since an unset value still holds its type's
                ' default.
                If qbCommon.InvoiceRet.TxnDateSpecified = False Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ' The Date becomes text by Visual Basic's implicit Date-to-String conversion,
                    ' so its format follows the current culture.
                    ValStr = qbCommon.InvoiceRet.TxnDate
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "DueDate"
                If qbCommon.InvoiceRet.DueDateSpecified = False Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.DueDate
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "Balance"
                If qbCommon.InvoiceRet.BalanceSpecified = False Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ' The Decimal balance is converted to text implicitly. For example, 1250.5
                    ' becomes "1250.5" under a culture that uses a period as the decimal mark.
                    ValStr = qbCommon.InvoiceRet.Balance
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "TotalAmt"
                If qbCommon.InvoiceRet.TotalAmtSpecified = False Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.TotalAmt
                    FldName = "TotalAmt"
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "TotalTax"
                ' The test is on the tax detail object only. A present detail always goes through
                ' the Else branch and copies whatever TotalTax holds.
                If qbCommon.InvoiceRet.TxnTaxDetail Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.TxnTaxDetail.TotalTax
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "DepartmentRef.Name"
                If qbCommon.InvoiceRet.DepartmentRef Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.DepartmentRef.name
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "ClassRef.Name"
                If qbCommon.InvoiceRet.ClassRef Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.ClassRef.name
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "CurrencyRef.Name"
                If qbCommon.InvoiceRet.CurrencyRef Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.CurrencyRef.name
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "CustomerMemo"
                If qbCommon.InvoiceRet.CustomerMemo Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ' CustomerMemo is an object, and only its Value text is written.
                    ValStr = qbCommon.InvoiceRet.CustomerMemo.Value
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "invoiceStatus"
                If qbCommon.InvoiceRet.invoiceStatus Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.invoiceStatus.ToString
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "PaymentMethodRef.Name"
                If qbCommon.InvoiceRet.PaymentMethodRef Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.PaymentMethodRef.name
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "PONumber"
                If qbCommon.InvoiceRet.PONumber Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.PONumber
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "BillEmail"
                If qbCommon.InvoiceRet.BillEmail Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ' The email fields are objects, and only their Address string is exported.
                    ValStr = qbCommon.InvoiceRet.BillEmail.Address
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "BillEmailCc"
                If qbCommon.InvoiceRet.BillEmailCc Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                ElseIf qbCommon.InvoiceRet.BillEmailCc Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.BillEmailCc.Address
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "BillEmailBcc"
                If qbCommon.InvoiceRet.BillEmailBcc Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.BillEmailBcc.Address
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "PrintStatus"
                If qbCommon.InvoiceRet.PrintStatusSpecified = False Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ' The print status is written as the enum member's name through ToString, not
                    ' as its number.
                    Dim ivr As PrintStatusEnum = qbCommon.InvoiceRet.PrintStatus
                    ValStr = ivr.ToString
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "PrivateNote"
                If qbCommon.InvoiceRet.PrivateNote Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.PrivateNote
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "SalesRepRef.Name"
                If qbCommon.InvoiceRet.SalesRepRef Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.SalesRepRef.name
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "status"
                If qbCommon.InvoiceRet.statusSpecified = False Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ' As with PrintStatus, the entity status goes out as its enum member name.
                    Dim enTypes As EntityStatusEnum = qbCommon.InvoiceRet.status
                    ValStr = enTypes.ToString
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "TrackingNum"
                If qbCommon.InvoiceRet.TrackingNum Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.TrackingNum
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "BillAddr.Line1"
                ' Each address part tests both the address object and the single part. So an
                ' invoice without a billing address still emits empty values for all ten BillAddr
                ' columns.
                If qbCommon.InvoiceRet.BillAddr Is Nothing OrElse qbCommon.InvoiceRet.BillAddr.Line1 Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.BillAddr.Line1
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "BillAddr.Line2"
                If qbCommon.InvoiceRet.BillAddr Is Nothing OrElse qbCommon.InvoiceRet.BillAddr.Line2 Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.BillAddr.Line2
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "BillAddr.Line3"
                If qbCommon.InvoiceRet.BillAddr Is Nothing OrElse qbCommon.InvoiceRet.BillAddr.Line3 Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.BillAddr.Line3
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "BillAddr.Line4"
                If qbCommon.InvoiceRet.BillAddr Is Nothing OrElse qbCommon.InvoiceRet.BillAddr.Line4 Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.BillAddr.Line4
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "BillAddr.Line5"
                If qbCommon.InvoiceRet.BillAddr Is Nothing OrElse qbCommon.InvoiceRet.BillAddr.Line5 Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.BillAddr.Line5
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "BillAddr.City"
                If qbCommon.InvoiceRet.BillAddr Is Nothing OrElse qbCommon.InvoiceRet.BillAddr.City Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.BillAddr.City
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "BillAddr.CountrySubDivisionCode"
                If qbCommon.InvoiceRet.BillAddr Is Nothing OrElse qbCommon.InvoiceRet.BillAddr.CountrySubDivisionCode Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.BillAddr.CountrySubDivisionCode
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "BillAddr.PostalCode"
                If qbCommon.InvoiceRet.BillAddr Is Nothing OrElse qbCommon.InvoiceRet.BillAddr.PostalCode Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.BillAddr.PostalCode
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "BillAddr.PostalCodeSuffix"
                If qbCommon.InvoiceRet.BillAddr Is Nothing OrElse qbCommon.InvoiceRet.BillAddr.PostalCodeSuffix Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.BillAddr.PostalCodeSuffix
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "BillAddr.Country"
                If qbCommon.InvoiceRet.BillAddr Is Nothing OrElse qbCommon.InvoiceRet.BillAddr.Country Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.BillAddr.Country
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "ShipAddr.Line1"
                ' The shipping address uses the same ten-column pattern as the billing address, in
                ' the same order.
                If qbCommon.InvoiceRet.ShipAddr Is Nothing OrElse qbCommon.InvoiceRet.ShipAddr.Line1 Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.ShipAddr.Line1
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "ShipAddr.Line2"
                If qbCommon.InvoiceRet.ShipAddr Is Nothing OrElse qbCommon.InvoiceRet.ShipAddr.Line2 Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.ShipAddr.Line2
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "ShipAddr.Line3"
                If qbCommon.InvoiceRet.ShipAddr Is Nothing OrElse qbCommon.InvoiceRet.ShipAddr.Line3 Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.ShipAddr.Line3
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "ShipAddr.Line4"
                If qbCommon.InvoiceRet.ShipAddr Is Nothing OrElse qbCommon.InvoiceRet.ShipAddr.Line4 Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.ShipAddr.Line4
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "ShipAddr.Line5"
                If qbCommon.InvoiceRet.ShipAddr Is Nothing OrElse qbCommon.InvoiceRet.ShipAddr.Line5 Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.ShipAddr.Line5
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "ShipAddr.City"
                If qbCommon.InvoiceRet.ShipAddr Is Nothing OrElse qbCommon.InvoiceRet.ShipAddr.City Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.ShipAddr.City
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "ShipAddr.CountrySubDivisionCode"
                If qbCommon.InvoiceRet.ShipAddr Is Nothing OrElse qbCommon.InvoiceRet.ShipAddr.CountrySubDivisionCode Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.ShipAddr.CountrySubDivisionCode
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "ShipAddr.PostalCode"
                If qbCommon.InvoiceRet.ShipAddr Is Nothing OrElse qbCommon.InvoiceRet.ShipAddr.PostalCode Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.ShipAddr.PostalCode
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "ShipAddr.PostalCodeSuffix"
                If qbCommon.InvoiceRet.ShipAddr Is Nothing OrElse qbCommon.InvoiceRet.ShipAddr.PostalCodeSuffix Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.ShipAddr.PostalCodeSuffix
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                FldName = "ShipAddr.Country"
                If qbCommon.InvoiceRet.ShipAddr Is Nothing OrElse qbCommon.InvoiceRet.ShipAddr.Country Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                Else
                    ValStr = qbCommon.InvoiceRet.ShipAddr.Country
                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                    pOutReason = pOutReason & OutStr & pReasonDlm
                End If

                ' LineCount restarts at zero for each invoice and counts only that invoice's
                ' lines.
                Dim LineCount As Int32 = 0
                ' When the first export option is checked, each invoice gives exactly one
                ' header-only row. Otherwise each line gives one row, and an invoice whose Line
                ' collection is empty gives no row at all.
                If Not FromDeleteDT.FormMainDelExp.lstOptExportOptions.GetItemChecked(0) Then
                    ' The Line collection is read without a Nothing check; a missing collection
                    ' raises an exception into the Catch. Each line starts again from the invoice's
                    ' header values, so a field this line leaves unset does not repeat the
                    ' previous line's value.
                    Dim HdrVals As Array = CType(CommonM.Flds.Clone, Array)
                    For Each sLine As Intuit.Ipp.Data.Line In qbCommon.InvoiceRet.Line
                        LineCount += 1
                        ' Array.Copy overwrites CommonM.Flds in place, so the buffer the other
                        ' code fills stays the same array object across lines.
                        Array.Copy(HdrVals, CommonM.Flds, HdrVals.Length)
                        ValStr = ""

                        FldName = "Line.Description"
                        If sLine.Description Is Nothing Then
                            FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                        Else
                            ValStr = sLine.Description
                            FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                            FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)

                            pOutReason = pOutReason & OutStr & pReasonDlm
                        End If

                        ValStr = ""
                        FldName = "Line.Amount"
                        ' Line.Amount follows the Specified pattern. An amount of 40 with
                        ' AmountSpecified True goes out as "40" and is appended to pOutReason.
                        If sLine.AmountSpecified = False Then
                            FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                        Else
                            ValStr = sLine.Amount
                            FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)
                            pOutReason = pOutReason & OutStr & pReasonDlm
                        End If

                        ' Only a line with a detail object is examined further. A line without one
                        ' contributes only its description and amount.
                        If sLine.AnyIntuitObject Is Nothing = False Then
                            ' The detail kind is chosen by comparing the full class name that
                            ' ToString returns for the object. Only sales item lines add the
                            ' class, item, quantity and price fields.
                            If sLine.AnyIntuitObject.ToString = "Intuit.Ipp.Data.SalesItemLineDetail" Then
                                ' The cast matches the class that the name comparison just
                                ' identified.
                                Dim ItemLineDetail As SalesItemLineDetail = CType(sLine.AnyIntuitObject, SalesItemLineDetail)

                                FldName = "Line.ClassRef.name"
                                If ItemLineDetail.ClassRef Is Nothing Then
                                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                                Else
                                    ValStr = ItemLineDetail.ClassRef.name
                                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)
                                    pOutReason = pOutReason & OutStr & pReasonDlm
                                End If

                                FldName = "Line.ItemRef.name"
                                If ItemLineDetail.ItemRef Is Nothing Then
                                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                                Else
                                    ValStr = ItemLineDetail.ItemRef.name
                                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)
                                    pOutReason = pOutReason & OutStr & pReasonDlm
                                End If

                                ' Qty is a Decimal, converted to text implicitly in the same way
                                ' as Amount.
                                FldName = "Line.Qty"
                                If ItemLineDetail.QtySpecified = False Then
                                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                                Else
                                    ValStr = ItemLineDetail.Qty
                                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)
                                    pOutReason = pOutReason & OutStr & pReasonDlm
                                End If

                                FldName = "Line.UnitPrice"
                                ' Whatever value the detail's AnyIntuitObject holds is converted
                                ' to text implicitly and goes out under Line.UnitPrice.
                                If ItemLineDetail.AnyIntuitObject Is Nothing Then
                                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                                Else
                                    ValStr = ItemLineDetail.AnyIntuitObject
                                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)
                                    pOutReason = pOutReason & OutStr & pReasonDlm
                                End If

                                FldName = "Line.ClassRef.name"
                                If ItemLineDetail.ClassRef Is Nothing Then
                                    FieldCopying.Copy2Fld("", FldName, -3, Nothing, "", True, False, False, "")
                                Else
                                    ValStr = ItemLineDetail.ClassRef.name
                                    FieldCopying.Copy2Fld(ValStr, FldName, -3, Nothing, "", True, False, False, OutStr)
                                    pOutReason = pOutReason & OutStr & pReasonDlm
                                End If

                            ElseIf sLine.AnyIntuitObject.ToString = "Intuit.Ipp.Data.SubTotalLineDetail" Then
                                cntr = cntr

                            Else
                                cntr = cntr
                            End If
                        End If

                        ' Each line becomes one row joined with pDLM. The row holds every slot of
                        ' CommonM.Flds, so the invoice's header fields repeat on every line row.
                        ListOfStrings.Add(Join(CommonM.Flds, pDLM))
                    Next
                Else
                    ' The header-only row for this invoice, joined with the same delimiter.
                    ListOfStrings.Add(Join(CommonM.Flds, pDLM))
                End If

            Next

            ' All rows are written in a single call after every invoice is processed, and the
            ' Boolean it returns becomes the function's result. pOutReason is passed along for
            ' WriteFile's own text.
            RetVal = DoExportsM.WriteFile(ListOfStrings, ",", False, pOutReason)

        Catch ex As Exception
            ' The error number and message are kept in shared CommonM fields for other code to
            ' read.
            CommonM.Ern = Err.Number
            CommonM.Erd = ex.Message
            ' pOutReason is replaced, not appended to, so the values collected so far are lost and
            ' only the error text remains. The inner exception's message is added when there is
            ' one.
            pOutReason = "Do Query Invoice Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            ' In testing mode, Stop breaks into an attached debugger before the error is logged.
            If CommonM.MyTesting Then
                Stop
            End If
            ' The logged line is tab-separated: ERROR, CommonM.InCntWorkingOn, TheName and the
            ' reason. The prompt offers YES to continue and NO to terminate, and afterwards
            ' execution falls through to DoneExit with RetVal still False.
            ErrLogHandling.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & CommonM.InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try

' The normal, stopped, empty-result and caught-error paths all end here, so each of them logs an
' exit line.
DoneExit:
        TStr = "None"
        ' The count is the number of rows gathered, including rows that were never written because
        ' of a stop or an error.
        If ListOfStrings Is Nothing = False Then TStr = ListOfStrings.Count
        fnDebug("Do Query Invoice Exit " & RetVal & " " & pOutReason & " Count=" & TStr, 5, False, True, True, False, "")

        ' The Boolean is returned boxed as Object, so callers must convert it back to test it.
        Return RetVal

    End Function


End Module
