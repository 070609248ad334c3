Imports System.Data.OleDb
Imports System.Math
Imports System.Reflection
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.ReportService
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports DevDefined.OAuth
Imports DevDefined.OAuth.Consumer
Imports DevDefined.OAuth.Utility
Imports DevDefined.OAuth.Framework
Imports System.Web
Imports RestSharp
Imports BRIRORO


Partial Module DoExportsM
    ''' <summary>
    ''' Builds one delimited row per receipt, or one per receipt line, into exportString. Rows are
    ''' written only when DoQueriesM.pDoExport is set. The result is whatever WriteFile returns, so
    ''' it stays False when nothing was written: no receipts, a stop request, an error, or export
    ''' switched off. pOutReason is ByRef and gathers each field value that was present, each
    ''' followed by pReasonDlm. On an error it is replaced by the error text.
    ''' </summary>
    Public Function DoExportSalesReceipts(Optional ByVal pDLM As String = ",", Optional ByVal pFromTxnDate As Date = Nothing, _
                                     Optional ByVal pFromCreateDateTime As Date = Nothing, _
                                     Optional ByVal pFromModDate As Date = Nothing, _
                                     Optional ByVal pDoStartingWith As String = "", _
                                     Optional ByVal pReasonDlm As String = "|", _
                                     Optional ByRef pOutReason As String = "") As Object


        ' exportString collects the rows of the whole run: one joined row per receipt, or one per
        ' receipt line. It is created at its declaration, before the Try, so the count logged at
        ' Done can read it on every path, including an early GoTo and the Catch.
        Dim exportString As List(Of String) = New List(Of String)
        Dim j1 As Integer
        Dim cntr As Integer = 0
        ' SalesReceiptRetList receives the query result. The check after the query treats a
        ' Nothing list and an empty list the same way.
        Dim SalesReceiptRetList As List(Of SalesReceipt)
        ' qbtxndate holds the transaction-date filter as date-only text, or empty text when
        ' pFromTxnDate was left at its default.
        Dim qbtxndate As String = ""
        ' thekey holds the creation-date filter text. It is filled below from pFromCreateDateTime,
        ' with the time part kept to the second.
        Dim thekey As String
        ' qbWhere is passed to the query as an extra condition. It is set to empty text before the
        ' call.
        Dim qbWhere As String

        ' SalesReceiptStatus is reused for both status columns. Both read the same status value
        ' and the same statusSpecified flag, so the two columns carry identical text.
        Dim SalesReceiptStatus As EntityStatusEnum
        Dim SalesReceiptPrintStatus As PrintStatusEnum
        ' SalesReceiptLine is declared here, so the line loop below reuses this variable and does
        ' not declare its own.
        Dim SalesReceiptLine As Line
        ' SalesReceiptLineDetail is assigned only after the type-name test on the line's
        ' AnyIntuitObject has matched SalesItemLineDetail.
        Dim SalesReceiptLineDetail As SalesItemLineDetail

        ' more becomes the return value. It starts False and changes only through the WriteFile
        ' result, so every path that skips WriteFile returns False.
        Dim more As Boolean = False


        ' i counts the lines of the current receipt. It restarts at 0 for each receipt that is
        ' exported line by line.
        Dim i As Integer
        ' outstr receives whatever Copy2Fld hands back through its last argument. After each
        ' populated field, its current text plus pReasonDlm is appended to pOutReason.
        Dim outstr As String
        Dim Fld As String
        ' FldV is a String, so Date, Decimal and enum values placed in it are turned into text
        ' before Copy2Fld sees them.
        Dim FldV As String
        ' method holds the debug text for both the entry message and the exit message of this
        ' function.
        Dim method As String

        ' Errors from the query or from any receipt are handled by the single Catch below. Control
        ' then continues at Done, as it does after a normal finish.
        Try

            ' Set first because the label and debug messages below read DoingTrns.
            DoingTrns = "SalesReceipt"

            ' These live outside this function, so they are reset here before the first field of
            ' this run is copied.
            HdrUserFldNamesAR = Nothing

            FieldCopying.FldPtr = 0


            ' The entry message logs the delimiter, the creation date, the modification date and
            ' the starting-with text. The transaction date is not part of it.
            method = "Do Export Cust Entered DLM=" & pDLM & " " & pFromCreateDateTime & "/" & pFromModDate & "/" & pDoStartingWith
            ' The entry message is logged with the same argument settings as the exit message at
            ' Done, so the two appear together in the log.
            fnDebug(method, 5, False, True, True, False, "")


            ' A stop requested before the run skips the query entirely. pOutReason is left as the
            ' caller passed it, and False is returned.
            If aIIFImporterM.bStop = True Then
                LabelUpdate(DoingTrns & " Export Stopped", Nothing, True, False, 5)
                ' GoTo Done leaves the Try block without entering the Catch, so only the exit log
                ' runs after this jump.
                GoTo Done
            End If

            ' A creation date left at the default Date value passes no filter.
            thekey = If(pFromCreateDateTime > Date.MinValue, pFromCreateDateTime.ToString("yyyy-MM-ddTHH:mm:ss"), "")

            ' The label names AccntAP alongside the trade type set above.
            LabelUpdate(DoingTrns & " Export Started - query " & AccntAP, Nothing, True, False, 5)


            ' The transaction date is formatted as date only, with a four-digit year and two-digit
            ' month and day. The creation and modification dates are formatted with the time as
            ' well.
            qbtxndate = If(pFromTxnDate > Date.MinValue, pFromTxnDate.ToString("yyyy-MM-dd"), "")
            ' qbWhere is cleared on each call, so no condition carries over between runs.
            qbWhere = ""

            ' The query takes its filters by position. The transaction date goes in the fifth
            ' slot, the modification date (formatted inline) in the seventh and the creation-date
            ' key in the eleventh. Moving an argument would change which filter it sets.
            ' pOutReason is passed last, so the reason text that the query leaves there is what
            ' the empty-result branch puts after its prefix.
            SalesReceiptRetList = QBAPIV3Cl.QBAPISalesReceiptQuerySub("", Nothing, Nothing, Nothing, qbtxndate, Nothing, If(pFromModDate > Date.MinValue, pFromModDate.ToString("yyyy-MM-ddTHH:mm:ss"), ""), Nothing, Nothing, Nothing, thekey, Nothing, _
                                                 Nothing, Nothing, Nothing, "", "", Nothing, qbWhere, True, True, False, pOutReason)
            ' Nothing and an empty list are treated alike. The query's own reason text is kept
            ' after the prefix, and nothing is written.
            If SalesReceiptRetList Is Nothing OrElse SalesReceiptRetList.Count = 0 Then
                pOutReason = "No SalesReceipts returned " & pOutReason
                GoTo Done
            End If

            ' ReDim without Preserve discards any earlier contents. The array has 501 slots,
            ' indexes 0 to 500.
            ReDim HdrFlds(500)
            ' This label marks the start of the per-receipt loop.
            LabelUpdate("Process " & DoingTrns & " from " & AccntAP, Nothing, True, False, 5)

            ' Each pass copies the header fields of one receipt through Copy2Fld, in a fixed
            ' order. It then adds one or more joined rows to exportString.
            For Each SalesReceiptRet In SalesReceiptRetList

                ' A stop request jumps straight to Done, past WriteFile. Rows already built for
                ' earlier receipts are dropped and the function returns False.
                If bStop = True Then
                    LabelUpdate(DoingTrns & " Export Stopped", Nothing, True, False, 5)
                    GoTo Done
                End If

                ' With a starting-with text, only receipts whose customer name starts with it are kept.
                If pDoStartingWith <> "" AndAlso Not (SalesReceiptRet.CustomerRef?.name & "").StartsWith(pDoStartingWith, StringComparison.OrdinalIgnoreCase) Then Continue For
                ' cntr counts only the receipts that pass the starting-with test. For example, if
                ' ten receipts are returned and three fail the test, cntr ends at 7 once the loop
                ' runs to the end.
                cntr = cntr + 1


                If cntr = 11 Then
                    j1 = j1
                End If


                ' ExportType is the first field of every receipt. It is the only call that passes
                ' True as the seventh argument.
                Copy2Fld("SalesReceipt", "ExportType", -3, Nothing, "", True, True, False, outstr)

                ' ID is copied without a Nothing test, and its reason is appended unconditionally.
                Fld = "ID" : FldV = SalesReceiptRet.Id
                Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                ' The delimiter is appended even when outstr is empty. For example, with an empty
                ' outstr and the default "|", pOutReason grows by a single "|".
                pOutReason = pOutReason & outstr & pReasonDlm


                Fld = "DocNumber"
                If SalesReceiptRet.DocNumber Is Nothing Then
                    ' An unset field still goes through Copy2Fld with an empty value, so every
                    ' receipt passes the same sequence of field names and columns line up between
                    ' rows. This branch adds nothing to pOutReason.
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.DocNumber
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                ' CustomerRef is optional on receipts, so a missing one is written as an empty field.
                Fld = "CustomerRef.Name" : FldV = SalesReceiptRet.CustomerRef?.name
                Fld = "CustomerRef.Name" : Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                ' Unlike the other optional header fields, this append runs even when CustomerRef
                ' is missing. So a receipt without a customer still adds outstr and one delimiter
                ' to pOutReason.
                pOutReason = pOutReason & outstr & pReasonDlm


                Fld = "TxnDate"
                ' For value types the SDK pairs the property with a ...Specified flag. The flag,
                ' not the value, decides whether the field is filled, because an unset Date or
                ' Decimal still holds its default.
                If SalesReceiptRet.TxnDateSpecified = False Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    ' A Date placed in the String FldV goes through VB's implicit conversion, so
                    ' its text follows the current culture. The same applies to DueDate, Balance,
                    ' TotalAmt, TotalTax, Line.Amount and Line.Qty.
                    FldV = SalesReceiptRet.TxnDate
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                ' DueDate follows the TxnDate pattern: the Specified flag decides, and an unset
                ' date is written as an empty column.
                Fld = "DueDate"
                If SalesReceiptRet.DueDateSpecified = False Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.DueDate
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                ' Balance is written whenever BalanceSpecified is set, so a zero balance with the
                ' flag set appears as zero text, not as empty.
                Fld = "Balance"
                If SalesReceiptRet.BalanceSpecified = False Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.Balance
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                ' TotalAmt also depends on its Specified flag. Unlike the payment export, which
                ' writes a zero total as empty, a set zero total is written here as the text of
                ' zero.
                Fld = "TotalAmt"
                If SalesReceiptRet.TotalAmtSpecified = False Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.TotalAmt
                    Fld = "TotalAmt"
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                Fld = "TotalTax"
                ' TotalTax is read only when TxnTaxDetail exists; otherwise the column is passed
                ' empty.
                If SalesReceiptRet.TxnTaxDetail Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    ' Once TxnTaxDetail exists, TotalTax is copied without checking
                    ' TotalTaxSpecified. An unset tax is therefore written as the Decimal default,
                    ' zero.
                    FldV = SalesReceiptRet.TxnTaxDetail.TotalTax
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                ' Each *Ref column exports the name text of the reference. A reference that is
                ' present but has no name passes Nothing to Copy2Fld.
                Fld = "DepartmentRef.Name"
                If SalesReceiptRet.DepartmentRef Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.DepartmentRef.name
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                ' ClassRef at header level is exported here. The line-level class reference is
                ' exported separately inside the line loop under Line.ClassRef.name.
                Fld = "ClassRef.Name"
                If SalesReceiptRet.ClassRef Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.ClassRef.name
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                ' CurrencyRef follows the same pattern: a missing reference gives an empty column
                ' and adds nothing to pOutReason.
                Fld = "CurrencyRef.Name"
                If SalesReceiptRet.CurrencyRef Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.CurrencyRef.name
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                ' CustomerMemo is an object, so its Value text is what is exported, not the object
                ' itself.
                Fld = "CustomerMemo"
                If SalesReceiptRet.CustomerMemo Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.CustomerMemo.Value
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If


                Fld = "SalesReceiptStatus"
                If SalesReceiptRet.statusSpecified = False Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    ' ToString on the enum writes the member name, not its number.
                    SalesReceiptStatus = SalesReceiptRet.status
                    FldV = SalesReceiptStatus.ToString
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                ' PaymentMethodRef name is exported with the same missing-reference rule as the
                ' other references.
                Fld = "PaymentMethodRef.Name"
                If SalesReceiptRet.PaymentMethodRef Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.PaymentMethodRef.name
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                ' PONumber is a plain string property, so a Nothing test is enough to decide
                ' whether it is present.
                Fld = "PONumber"
                If SalesReceiptRet.PONumber Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.PONumber
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                ' BillEmail is an object holding an address, and only its Address text is
                ' exported. An object present with a Nothing Address passes Nothing to Copy2Fld.
                Fld = "BillEmail"
                If SalesReceiptRet.BillEmail Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.BillEmail.Address
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                Fld = "BillEmailCc"
                If SalesReceiptRet.BillEmailCc Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    If SalesReceiptRet.BillEmailCc Is Nothing Then
                        Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")

                    Else
                        FldV = SalesReceiptRet.BillEmailCc.Address
                        Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                        pOutReason = pOutReason & outstr & pReasonDlm
                    End If


                End If


                ' BillEmailBcc exports its Address text in the same way as BillEmail.
                Fld = "BillEmailBcc"
                If SalesReceiptRet.BillEmailBcc Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else

                    FldV = SalesReceiptRet.BillEmailBcc.Address
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm

                End If


                ' The flag is tested instead of the value, so an unset print status is written as
                ' empty. It is not written as whatever member the enum's default value names.
                Fld = "PrintStatus"
                If SalesReceiptRet.PrintStatusSpecified = False Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    SalesReceiptPrintStatus = SalesReceiptRet.PrintStatus
                    FldV = SalesReceiptPrintStatus.ToString
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If


                ' PrivateNote is exported as it is. Any delimiter characters inside it are not
                ' escaped here before the row is joined.
                Fld = "PrivateNote"
                If SalesReceiptRet.PrivateNote Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.PrivateNote
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If


                ' SalesRepRef name is the last reference column before the second status column.
                Fld = "SalesRepRef.Name"
                If SalesReceiptRet.SalesRepRef Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.SalesRepRef.name
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                ' Status is exported a second time under the column name "status". It has the same
                ' source and the same flag test as SalesReceiptStatus.
                Fld = "status"
                If SalesReceiptRet.statusSpecified = False Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    SalesReceiptStatus = SalesReceiptRet.status
                    FldV = SalesReceiptStatus.ToString
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If


                ' TrackingNum is the last single field before the address columns.
                Fld = "TrackingNum"
                If SalesReceiptRet.TrackingNum Is Nothing Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.TrackingNum
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                ' The bill address and then the ship address each pass ten columns in the same
                ' order: Line1 to Line5, City, CountrySubDivisionCode, PostalCode,
                ' PostalCodeSuffix and Country. That gives twenty address columns after
                ' TrackingNum.
                Fld = "BillAddr.Line1"
                ' OrElse short-circuits, so a missing BillAddr is tested before Line1 and is never
                ' dereferenced. The ShipAddr checks below follow the same pattern.
                If (SalesReceiptRet.BillAddr Is Nothing OrElse SalesReceiptRet.BillAddr.Line1 Is Nothing) Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.BillAddr.Line1
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                Fld = "BillAddr.Line2"
                If (SalesReceiptRet.BillAddr Is Nothing OrElse SalesReceiptRet.BillAddr.Line2 Is Nothing) Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.BillAddr.Line2
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                Fld = "BillAddr.Line3"
                If (SalesReceiptRet.BillAddr Is Nothing OrElse SalesReceiptRet.BillAddr.Line3 Is Nothing) Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.BillAddr.Line3
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                Fld = "BillAddr.Line4"
                If (SalesReceiptRet.BillAddr Is Nothing OrElse SalesReceiptRet.BillAddr.Line4 Is Nothing) Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.BillAddr.Line4
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                Fld = "BillAddr.Line5"
                If (SalesReceiptRet.BillAddr Is Nothing OrElse SalesReceiptRet.BillAddr.Line5 Is Nothing) Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.BillAddr.Line5
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                ' A BillAddr that is present but has no City gives an empty City column, while its
                ' other address parts are still exported.
                Fld = "BillAddr.City"
                If (SalesReceiptRet.BillAddr Is Nothing OrElse SalesReceiptRet.BillAddr.City Is Nothing) Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.BillAddr.City
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                Fld = "BillAddr.CountrySubDivisionCode"
                If (SalesReceiptRet.BillAddr Is Nothing OrElse SalesReceiptRet.BillAddr.CountrySubDivisionCode Is Nothing) Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.BillAddr.CountrySubDivisionCode
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                Fld = "BillAddr.PostalCode"
                If (SalesReceiptRet.BillAddr Is Nothing OrElse SalesReceiptRet.BillAddr.PostalCode Is Nothing) Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.BillAddr.PostalCode
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                Fld = "BillAddr.PostalCodeSuffix"
                If (SalesReceiptRet.BillAddr Is Nothing OrElse SalesReceiptRet.BillAddr.PostalCodeSuffix Is Nothing) Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.BillAddr.PostalCodeSuffix
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If


                ' Country is the tenth and last bill-address column, and ShipAddr.Line1 follows
                ' it.
                Fld = "BillAddr.Country"
                If (SalesReceiptRet.BillAddr Is Nothing OrElse SalesReceiptRet.BillAddr.Country Is Nothing) Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.BillAddr.Country
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                ' The ship-address block mirrors the bill-address block field for field, so the
                ' two sets of ten columns line up in the same order.
                Fld = "ShipAddr.Line1"
                If (SalesReceiptRet.ShipAddr Is Nothing OrElse SalesReceiptRet.ShipAddr.Line1 Is Nothing) Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.ShipAddr.Line1
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                Fld = "ShipAddr.Line2"
                If (SalesReceiptRet.ShipAddr Is Nothing OrElse SalesReceiptRet.ShipAddr.Line2 Is Nothing) Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.ShipAddr.Line2
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                Fld = "ShipAddr.Line3"
                If (SalesReceiptRet.ShipAddr Is Nothing OrElse SalesReceiptRet.ShipAddr.Line3 Is Nothing) Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.ShipAddr.Line3
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                Fld = "ShipAddr.Line4"
                If (SalesReceiptRet.ShipAddr Is Nothing OrElse SalesReceiptRet.ShipAddr.Line4 Is Nothing) Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.ShipAddr.Line4
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                Fld = "ShipAddr.Line5"
                If (SalesReceiptRet.ShipAddr Is Nothing OrElse SalesReceiptRet.ShipAddr.Line5 Is Nothing) Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.ShipAddr.Line5
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                Fld = "ShipAddr.City"
                If (SalesReceiptRet.ShipAddr Is Nothing OrElse SalesReceiptRet.ShipAddr.City Is Nothing) Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.ShipAddr.City
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                Fld = "ShipAddr.CountrySubDivisionCode"
                If (SalesReceiptRet.ShipAddr Is Nothing OrElse SalesReceiptRet.ShipAddr.CountrySubDivisionCode Is Nothing) Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.ShipAddr.CountrySubDivisionCode
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                Fld = "ShipAddr.PostalCode"
                If (SalesReceiptRet.ShipAddr Is Nothing OrElse SalesReceiptRet.ShipAddr.PostalCode Is Nothing) Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.ShipAddr.PostalCode
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                Fld = "ShipAddr.PostalCodeSuffix"
                If (SalesReceiptRet.ShipAddr Is Nothing OrElse SalesReceiptRet.ShipAddr.PostalCodeSuffix Is Nothing) Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.ShipAddr.PostalCodeSuffix
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If

                Fld = "ShipAddr.Country"
                If (SalesReceiptRet.ShipAddr Is Nothing OrElse SalesReceiptRet.ShipAddr.Country Is Nothing) Then
                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                Else
                    FldV = SalesReceiptRet.ShipAddr.Country
                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                    pOutReason = pOutReason & outstr & pReasonDlm
                End If


                ' With the first export option unchecked, every receipt line becomes its own row.
                ' With it checked, each receipt gives a single row of header fields.
                If FromDeleteDT.FormMainDelExp.lstOptExportOptions.GetItemChecked(0) = False Then

                    ' i is reset here, so each receipt's line count starts from zero.
                    i = 0
                    ' A For Each over a Nothing Line collection throws, and the Catch handles it
                    ' like any other error. While lines are switched on, a receipt with an empty
                    ' Line list adds no row at all. Each line starts again from the receipt's header
                    ' values, so a field this line leaves unset does not repeat the previous line's.
                    Dim HdrVals As Array = CType(Flds.Clone, Array)
                    For Each SalesReceiptLine In SalesReceiptRet.Line

                        i = i + 1
                        ' HdrVals is a clone taken after the header calls, so this copy restores
                        ' exactly the slots Flds had then. For example, a receipt with three lines
                        ' is restored three times and adds three rows.
                        Array.Copy(HdrVals, Flds, HdrVals.Length)

                        FldV = "" : Fld = "Line.Description"
                        If SalesReceiptLine.Description Is Nothing Then
                            Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                        Else
                            FldV = SalesReceiptLine.Description
                            Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")

                            Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)

                            pOutReason = pOutReason & outstr & pReasonDlm
                        End If

                        ' Line.Amount is written whenever AmountSpecified is set, so a set zero
                        ' amount appears as zero text.
                        FldV = "" : Fld = "Line.Amount"
                        If SalesReceiptLine.AmountSpecified = False Then
                            Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                        Else
                            FldV = SalesReceiptLine.Amount
                            Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                            pOutReason = pOutReason & outstr & pReasonDlm
                        End If


                        ' A line with no detail object, or with a detail other than
                        ' SalesItemLineDetail, still adds a row; only the item fields are not
                        ' passed for it. The type test compares the full type name as text.
                        If SalesReceiptLine.AnyIntuitObject Is Nothing = False Then

                            ' Can be either 
                            If SalesReceiptLine.AnyIntuitObject.ToString = "Intuit.Ipp.Data.SalesItemLineDetail" Then

                                ' The type-name test above is what lets this implicit cast from
                                ' Object succeed. Without it, a SubTotalLineDetail would raise
                                ' InvalidCastException here.
                                SalesReceiptLineDetail = SalesReceiptLine.AnyIntuitObject

                                Fld = "Line.ClassRef.name"
                                If SalesReceiptLineDetail.ClassRef Is Nothing Then
                                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                                Else
                                    FldV = SalesReceiptLineDetail.ClassRef.name
                                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                                    pOutReason = pOutReason & outstr & pReasonDlm
                                End If

                                ' The item column exports the referenced item's name text. A
                                ' Nothing ItemRef leaves the column empty for this line.
                                Fld = "Line.ItemRef.name"
                                If SalesReceiptLineDetail.ItemRef Is Nothing Then
                                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                                Else
                                    FldV = SalesReceiptLineDetail.ItemRef.name
                                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                                    pOutReason = pOutReason & outstr & pReasonDlm
                                End If

                                ' Quantity depends on QtySpecified, so an unset quantity is empty
                                ' rather than the Decimal default of zero.
                                Fld = "Line.Qty"
                                If SalesReceiptLineDetail.QtySpecified = False Then
                                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                                Else
                                    FldV = SalesReceiptLineDetail.Qty
                                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                                    pOutReason = pOutReason & outstr & pReasonDlm
                                End If

                                Fld = "Line.UnitPrice"
                                If SalesReceiptLineDetail.AnyIntuitObject Is Nothing Then
                                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                                Else
                                    ' Line.UnitPrice is taken from the detail's AnyIntuitObject
                                    ' and turned into text by implicit conversion.
                                    FldV = SalesReceiptLineDetail.AnyIntuitObject
                                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                                    pOutReason = pOutReason & outstr & pReasonDlm
                                End If

                                Fld = "Line.ClassRef.name"
                                If SalesReceiptLineDetail.ClassRef Is Nothing Then
                                    Copy2Fld("", Fld, -3, Nothing, "", True, False, False, "")
                                Else
                                    FldV = SalesReceiptLineDetail.ClassRef.name
                                    Copy2Fld(FldV, Fld, -3, Nothing, "", True, False, False, outstr)
                                    pOutReason = pOutReason & outstr & pReasonDlm
                                End If


                            ElseIf SalesReceiptLine.AnyIntuitObject.ToString = "Intuit.Ipp.Data.SubTotalLineDetail" Then
                                j1 = j1
                            Else
                                j1 = j1
                            End If
                        End If

                        ' The header calls run once per receipt but this join runs once per line,
                        ' so every line row is built after the same set of header calls.
                        exportString.Add(Join(Flds, pDLM))

                    Next  ' line detail

                Else
                    ' In per-receipt mode the Line collection is never read, so a receipt whose
                    ' Line is Nothing still yields its single row.
                    exportString.Add(Join(Flds, pDLM))
                End If

            Next

            ' When pDoExport is off, the rows are still built and counted but never written, and
            ' more stays False.
            If DoQueriesM.pDoExport Then
                ' WriteFile receives, in one call after the loop, all the rows collected in this
                ' run. Its Boolean result becomes the return value. The rows are kept in memory
                ' until then, so a stop or error before this point means none are written.
                more = WriteFile(exportString, ",", False, pOutReason)
            End If

        Catch ex As Exception
            ' Any exception ends the whole export. The loop is left, WriteFile is not reached, and
            ' after the prompt the function returns False. Inside a Catch, VB fills Err.Number
            ' from the caught exception.
            Ern = Err.Number
            ' Ern and Erd are not declared in this function, so the error number and message
            ' remain available to other code after it returns.
            Erd = ex.Message
            ' Assigning here discards the field text gathered for earlier receipts. Only one level
            ' of InnerException message is appended.
            pOutReason = "Do Export Cust Err=" & Err.Number & " " & ex.Message
            If ex.InnerException Is Nothing = False Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If

            Right(ex.StackTrace, 10)

            ' When MyTesting is set, the Stop statement suspends execution at this point if a
            ' debugger is attached.
            If MyTesting Then Stop

            ' The second argument is a tab-separated line made of "ERROR", InCntWorkingOn, TheName
            ' and the error reason. If this call returns, execution continues at Done, and False
            ' is returned.
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate",
                              vbYesNo, 7, False, False, True, True)
        End Try

' Done is reached by each GoTo Done, after the loop finishes normally and after the Catch
' completes.
Done:

        ' cnt stays "None" only if exportString is Nothing. Otherwise it takes the row count,
        ' converted to text.
        Dim cnt As String = "None"
        ' The count is of rows collected, whether or not they were written.
        If Not exportString Is Nothing Then cnt = exportString.Count
        ' The exit message reads, for example, "Do Export Cust Exit False No SalesReceipts
        ' returned  Count=0" when no receipts come back and the query left no reason. The double
        ' space comes from the empty reason placed after the prefix.
        method = "Do Export Cust Exit " & more & " " & pOutReason & " Count=" & cnt
        fnDebug(method, 5, False, True, True, False, "")
        ' The Object return carries the Boolean held in more.
        Return more


    End Function


End Module
