' Exports sales receipts as delimited text rows. DoQuerySalesReceipts fetches receipts through
' QBAPISalesReceiptQuerySub, filtered by transaction, creation and modification dates. It can keep
' only receipts whose customer name starts with a given text. Each receipt field goes through
' Copy2Fld, and the shared Flds array is then joined into one row per receipt or one row per
' receipt line, depending on the first export option. The rows go to WriteFile in a single call at
' the end, and the module-level bStop flag can end the run before anything is written. Per-field
' result text from Copy2Fld is gathered in pOutReason, which also carries any failure message.
Imports Intuit.Ipp.Data
Imports BRIRORO.QBAPIV3Cl
Imports MiscSupport
Imports Intuit.Ipp.ReportService
Imports System.Text.Encoding
Imports System.Runtime.InteropServices

Partial Module DoQueriesM

    ''' <summary>
    ''' Returns False unless the run reaches WriteFile, whose result is then returned; with no
    ''' declared return type, the Boolean reaches callers as an Object. pDLM separates fields within
    ''' a row, and a date left at Nothing applies no filter. pDoStartingWith limits receipts by
    ''' customer name. pReasonDlm ends each piece of result text appended to the ByRef pOutReason.
    ''' </summary>
    Public Function DoQuerySalesReceipts(Optional ByVal pDLM As String = ",",
                                         Optional ByVal pFromTxnDate As Date = Nothing, Optional ByVal pFromCreateDateTime As Date = Nothing, Optional ByVal pFromModDate As Date = Nothing,
                                         Optional ByVal pDoStartingWith As String = "",
                                         Optional ByVal pReasonDlm As String = "|", Optional ByRef pOutReason As String = "")

        Const cFNm As String = "DoQuerySalesReceipts"
        ' Stays False on every early exit and after a caught exception; only the WriteFile call
        ' sets it.
        Dim vReturn As Boolean
        Dim vResult As String
        Dim vError As Boolean = False
        Dim vErrorMessage As String = ""
        Dim vFldNm As String
        Dim vFldIdentifier As String
        Dim vFldVal As String
        Dim vCnt As Integer = 0
        ' Holds every output row in the order receipts and lines are visited; nothing reaches the
        ' file until the receipt loop is done.
        Dim vOutLines As New List(Of String)
        Dim vOutLine As String
        Dim vReasonOut As String = ""

        Try

            ' These module-level values are reset on each call before any Copy2Fld call:
            ' HdrUserFldNamesAR to Nothing and FldPtr to 0. So nothing left in them by an earlier
            ' run is present when the first field is copied.
            DoingTrns = "SalesReceipt"
            HdrUserFldNamesAR = Nothing
            FldPtr = 0
            ' Logs the delimiter, the create and modification dates and the name filter; the
            ' transaction date filter is not part of this line.
            fnDebug("Do Query Cust Entered DLM=" & pDLM & " " & pFromCreateDateTime & "/" & pFromModDate & "/" & pDoStartingWith)

            ' A stop requested before the query skips both the query and the file write, so the
            ' function returns False with pOutReason still as the caller passed it.
            If bStop = True Then
                LabelUpdate(DoingTrns & " Export Stopped")
                GoTo Finished
            End If

            ' A create date left at Nothing (Date.MinValue) passes no filter.
            vReasonOut = If(pFromCreateDateTime > Date.MinValue, pFromCreateDateTime.ToString("yyyy-MM-ddTHH:mm:ss"), "")
            ' AccntAP only appears in the status text shown here and before the receipt loop.
            LabelUpdate(DoingTrns & " Export Started - query " & AccntAP)

            Dim vEntity As Intuit.Ipp.Data.SalesReceipt
            ' A Date left at Nothing holds Date.MinValue, so each date filter is sent as an empty
            ' string unless it is later than that. The transaction date is sent as a day only
            ' (yyyy-MM-dd), while the modification date and the create date in vReasonOut also
            ' carry a time of day. pOutReason is the last argument, and the no-result message
            ' below keeps whatever it then holds.
            Dim vEntities As List(Of Intuit.Ipp.Data.SalesReceipt) =
            QBAPISalesReceiptQuerySub("", Nothing, Nothing, Nothing, If(pFromTxnDate > Date.MinValue, pFromTxnDate.ToString("yyyy-MM-dd"), ""), Nothing, If(pFromModDate > Date.MinValue, pFromModDate.ToString("yyyy-MM-ddTHH:mm:ss"), ""), Nothing, Nothing, Nothing, vReasonOut, Nothing, Nothing, Nothing,
                                      Nothing, "", "", Nothing, "", True, True, False, pOutReason)

            ' A Nothing result and an empty list are handled alike: the prefix goes in front of
            ' the existing pOutReason text, WriteFile is never called, and the function returns
            ' False.
            If vEntities Is Nothing OrElse vEntities.Count = 0 Then
                pOutReason = "No SalesReceipts returned " & pOutReason
                GoTo Finished
            End If

            ' ReDim without Preserve makes a fresh array of 501 slots (indexes 0 to 500) on every
            ' call, so no value from a previous run survives in HdrFlds.
            ReDim HdrFlds(500) ' array of values

            LabelUpdate("Process " & DoingTrns & " from " & AccntAP)
            ' Receipts are visited in the order the query returned them, and rows are added to
            ' vOutLines in that same order.
            For Each SalesReceiptRet In vEntities

                ' A stop requested inside the loop jumps straight to Finished, past WriteFile, so
                ' rows already collected for earlier receipts are never written.
                If bStop = True Then
                    LabelUpdate(DoingTrns & " Export Stopped")
                    GoTo Finished
                End If
                ' With a starting-with text, only receipts whose customer name starts with it are kept.
                If pDoStartingWith <> "" AndAlso Not (SalesReceiptRet.CustomerRef?.name & "").StartsWith(pDoStartingWith, StringComparison.OrdinalIgnoreCase) Then Continue For
                ' Reaching here means the customer filter passed. With a filter set, a receipt
                ' with no CustomerRef gets an empty name from ?. and & "", which never starts with
                ' a non-empty filter, so it is skipped. For example, filter "ab" keeps "ABC Co"
                ' and skips "XAB Ltd". vCnt counts only kept receipts.
                vCnt += 1
                ' ******************************************************************************************
                Call Copy2Fld("SalesReceipt", "ExportType", -3, Nothing, , True, True, , vResult)
                vFldIdentifier = "ID"
                vFldVal = SalesReceiptRet.Id
                ' Each present field follows the same pattern: Copy2Fld gets the value and its
                ' identifier, and the text it returns in vResult is appended to pOutReason
                ' followed by pReasonDlm. With the default "|" and two present fields giving r1
                ' and r2, pOutReason gains "r1|r2|"; the text keeps growing across all receipts of
                ' the run.
                Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                pOutReason &= vResult & pReasonDlm

                vFldIdentifier = "DocNumber"
                ' String properties are only tested for Nothing, so an empty string from the
                ' service still takes the value branch and adds a result to pOutReason.
                If SalesReceiptRet.DocNumber Is Nothing Then
                    ' Absent fields still go through Copy2Fld with an empty value, but without the
                    ' vResult argument, so they add nothing to pOutReason.
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.DocNumber
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "CustomerRef.Name"
                ' CustomerRef is optional on receipts, so a missing one is written as an empty
                ' field like the optional refs below.
                If SalesReceiptRet.CustomerRef Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.CustomerRef.name

                    vFldIdentifier = "CustomerRef.Name"
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "TxnDate"

                ' A ...Specified flag is False when the service did not send the value; the
                ' property then holds its default, so the column is written empty instead.
                If SalesReceiptRet.TxnDateSpecified = False Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    ' Assigning the Date to the String vFldVal converts it through the current
                    ' culture, so the written text depends on the machine's regional settings.
                    vFldVal = SalesReceiptRet.TxnDate
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "DueDate"

                ' DueDate uses the same Specified test and the same culture-dependent conversion
                ' as TxnDate.
                If SalesReceiptRet.DueDateSpecified = False Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.DueDate
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "Balance"

                If SalesReceiptRet.BalanceSpecified = False Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    ' Balance is a decimal and becomes text on assignment to vFldVal; a sent
                    ' balance of 0 is written as "0", since only the Specified flag decides
                    ' blankness here.
                    vFldVal = SalesReceiptRet.Balance
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "TotalAmt"

                ' TotalAmt has no Specified test here, so a total of exactly 0 is written as an
                ' empty column rather than "0". A nonzero total such as 12.5 is converted and
                ' written.
                If SalesReceiptRet.TotalAmt = 0 Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.TotalAmt
                    vFldIdentifier = "TotalAmt"
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "TotalTax"

                If SalesReceiptRet.TxnTaxDetail Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    ' TotalTax is written whenever TxnTaxDetail exists, so a tax total of 0 is
                    ' written as "0" rather than left blank the way a zero TotalAmt is.
                    vFldVal = SalesReceiptRet.TxnTaxDetail.TotalTax
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "DepartmentRef.Name"

                ' Reference objects are written by their name only, never their id, so two
                ' references sharing a name look the same in the output; a missing reference gives
                ' a blank column.
                If SalesReceiptRet.DepartmentRef Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.DepartmentRef.name
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "ClassRef.Name"

                If SalesReceiptRet.ClassRef Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.ClassRef.name
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "CurrencyRef.Name"

                ' The currency column is blank when the receipt carries no CurrencyRef, and
                ' nothing is filled in from elsewhere.
                If SalesReceiptRet.CurrencyRef Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.CurrencyRef.name
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "CustomerMemo"
                If SalesReceiptRet.CustomerMemo Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    ' The memo is held in a wrapper object, and only its Value text is written.
                    vFldVal = SalesReceiptRet.CustomerMemo.Value
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "SalesReceiptStatus"
                ' The receipt's status is written twice, here as SalesReceiptStatus and again
                ' further down as status, both under the same statusSpecified test.
                If SalesReceiptRet.statusSpecified = False Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    ' ToString on the enum value gives the member's name, not its underlying
                    ' number.
                    Dim vstatus = SalesReceiptRet.status
                    vFldVal = vstatus.ToString
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "PaymentMethodRef.Name"

                ' Like the other references, only the payment method's name is written.
                If SalesReceiptRet.PaymentMethodRef Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.PaymentMethodRef.name
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "PONumber"

                ' PONumber follows the plain-string rule: tested for Nothing only.
                If SalesReceiptRet.PONumber Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.PONumber
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "BillEmail"

                If SalesReceiptRet.BillEmail Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    ' Only the Address of the email object is written.
                    vFldVal = SalesReceiptRet.BillEmail.Address
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "BillEmailCc"

                ' The Cc and Bcc columns follow BillEmail: only the Address is written, blank when
                ' the object is missing.
                If SalesReceiptRet.BillEmailCc Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    If SalesReceiptRet.BillEmailCc Is Nothing Then
                        Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                    Else
                        vFldVal = SalesReceiptRet.BillEmailCc.Address
                        Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                        pOutReason &= vResult & pReasonDlm
                    End If
                End If
                ' ******************************************************************************************
                vFldIdentifier = "BillEmailBcc"

                If SalesReceiptRet.BillEmailBcc Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.BillEmailBcc.Address
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If
                ' ******************************************************************************************
                vFldIdentifier = "PrintStatus"

                ' PrintStatus, like status, is written as the enum member name when
                ' PrintStatusSpecified is True.
                If SalesReceiptRet.PrintStatusSpecified = False Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    Dim vPrintStatus = SalesReceiptRet.PrintStatus
                    vFldVal = vPrintStatus.ToString
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If


                ' ******************************************************************************************
                vFldIdentifier = "PrivateNote"

                ' PrivateNote is written as the service returned it.
                If SalesReceiptRet.PrivateNote Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.PrivateNote
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "SalesRepRef.Name"

                ' The sales rep column holds the reference name, as with the other references.
                If SalesReceiptRet.SalesRepRef Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.SalesRepRef.name
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "status"
                ' Same value and the same test as the SalesReceiptStatus column above, under a
                ' second identifier.
                If SalesReceiptRet.statusSpecified = False Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    Dim vstatus = SalesReceiptRet.status
                    vFldVal = vstatus.ToString
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "TrackingNum"

                ' TrackingNum follows the plain-string rule: tested for Nothing only.
                If SalesReceiptRet.TrackingNum Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.TrackingNum
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "BillAddr.Line1"

                ' OrElse short-circuits, so a receipt with no BillAddr never reads Line1. Each
                ' address part is checked separately, so a missing part blanks only its own
                ' column.
                If SalesReceiptRet.BillAddr Is Nothing OrElse SalesReceiptRet.BillAddr.Line1 Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.BillAddr.Line1
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "BillAddr.Line2"

                If SalesReceiptRet.BillAddr Is Nothing OrElse SalesReceiptRet.BillAddr.Line2 Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.BillAddr.Line2
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "BillAddr.Line3"

                If SalesReceiptRet.BillAddr Is Nothing OrElse SalesReceiptRet.BillAddr.Line3 Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.BillAddr.Line3
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "BillAddr.Line4"

                If SalesReceiptRet.BillAddr Is Nothing OrElse SalesReceiptRet.BillAddr.Line4 Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.BillAddr.Line4
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "BillAddr.Line5"

                If SalesReceiptRet.BillAddr Is Nothing OrElse SalesReceiptRet.BillAddr.Line5 Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.BillAddr.Line5
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If
                ' ******************************************************************************************
                vFldIdentifier = "BillAddr.City"

                If SalesReceiptRet.BillAddr Is Nothing OrElse SalesReceiptRet.BillAddr.City Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.BillAddr.City
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "BillAddr.CountrySubDivisionCode"

                ' State or province code, written as sent; no lookup or translation happens here.
                If SalesReceiptRet.BillAddr Is Nothing OrElse SalesReceiptRet.BillAddr.CountrySubDivisionCode Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.BillAddr.CountrySubDivisionCode
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "BillAddr.PostalCode"

                ' The postal code and its suffix go into separate columns and are not joined here.
                If SalesReceiptRet.BillAddr Is Nothing OrElse SalesReceiptRet.BillAddr.PostalCode Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.BillAddr.PostalCode
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "BillAddr.PostalCodeSuffix"

                If SalesReceiptRet.BillAddr Is Nothing OrElse SalesReceiptRet.BillAddr.PostalCodeSuffix Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.BillAddr.PostalCodeSuffix
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "BillAddr.Country"

                If SalesReceiptRet.BillAddr Is Nothing OrElse SalesReceiptRet.BillAddr.Country Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.BillAddr.Country
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "ShipAddr.Line1"

                ' The shipping address columns mirror the billing ones: each is blank when
                ' ShipAddr or that part is missing.
                If SalesReceiptRet.ShipAddr Is Nothing OrElse SalesReceiptRet.ShipAddr.Line1 Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.ShipAddr.Line1
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "ShipAddr.Line2"

                If SalesReceiptRet.ShipAddr Is Nothing OrElse SalesReceiptRet.ShipAddr.Line2 Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.ShipAddr.Line2
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "ShipAddr.Line3"

                If SalesReceiptRet.ShipAddr Is Nothing OrElse SalesReceiptRet.ShipAddr.Line3 Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.ShipAddr.Line3
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "ShipAddr.Line4"

                If SalesReceiptRet.ShipAddr Is Nothing OrElse SalesReceiptRet.ShipAddr.Line4 Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.ShipAddr.Line4
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "ShipAddr.Line5"

                If SalesReceiptRet.ShipAddr Is Nothing OrElse SalesReceiptRet.ShipAddr.Line5 Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.ShipAddr.Line5
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If
                ' ******************************************************************************************
                vFldIdentifier = "ShipAddr.City"

                If SalesReceiptRet.ShipAddr Is Nothing OrElse SalesReceiptRet.ShipAddr.City Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.ShipAddr.City
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "ShipAddr.CountrySubDivisionCode"

                If SalesReceiptRet.ShipAddr Is Nothing OrElse SalesReceiptRet.ShipAddr.CountrySubDivisionCode Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.ShipAddr.CountrySubDivisionCode
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "ShipAddr.PostalCode"

                If SalesReceiptRet.ShipAddr Is Nothing OrElse SalesReceiptRet.ShipAddr.PostalCode Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.ShipAddr.PostalCode
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "ShipAddr.PostalCodeSuffix"

                If SalesReceiptRet.ShipAddr Is Nothing OrElse SalesReceiptRet.ShipAddr.PostalCodeSuffix Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.ShipAddr.PostalCodeSuffix
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************
                vFldIdentifier = "ShipAddr.Country"

                If SalesReceiptRet.ShipAddr Is Nothing OrElse SalesReceiptRet.ShipAddr.Country Is Nothing Then
                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                Else
                    vFldVal = SalesReceiptRet.ShipAddr.Country
                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                    pOutReason &= vResult & pReasonDlm
                End If

                ' ******************************************************************************************

                If Not FormMainDelExp.lstOptExportOptions.GetItemChecked(0) Then ' no the big export

                    ' With the first export option unchecked, each receipt yields one row per
                    ' entry in its Line list; with it checked, the Else branch yields exactly one
                    ' row per receipt. In per-line mode, a receipt whose Line list is empty adds
                    ' no row at all.
                    Dim r As Integer = 0
                    ' SalesReceiptRet.Line is walked without a null check. For Each over Nothing
                    ' throws NullReferenceException, which lands in the Catch and abandons the
                    ' whole export. Each line starts again from the receipt's header values, so a
                    ' field this line leaves unset does not repeat the previous line's value.
                    Dim HdrVals As Array = CType(Flds.Clone, Array)
                    For Each vLine As Line In SalesReceiptRet.Line
                        r += 1
                        ' Copying HdrVals.Length elements back assumes Flds keeps the length it
                        ' had when cloned. A receipt with three lines gives three rows that repeat
                        ' the same header columns and differ only in the line columns.
                        Array.Copy(HdrVals, Flds, HdrVals.Length)

                        ' description 
                        vFldVal = ""
                        vFldIdentifier = "Line.Description"
                        ' The description column is blank when the line has no Description.
                        If vLine.Description Is Nothing Then
                            Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                        Else
                            vFldVal = vLine.Description
                            Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                            Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                            pOutReason &= vResult & pReasonDlm
                        End If

                        ' Amount
                        vFldVal = ""
                        vFldIdentifier = "Line.Amount"
                        ' Amount is taken only when AmountSpecified is True, then turned from
                        ' decimal into text on assignment.
                        If vLine.AmountSpecified = False Then
                            Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                        Else
                            vFldVal = vLine.Amount
                            Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                            pOutReason &= vResult & pReasonDlm
                        End If

                        ' The line's detail is held in AnyIntuitObject; a line without one gets
                        ' only Description and Amount on top of the header values.
                        If vLine.AnyIntuitObject IsNot Nothing Then
                            ' The detail type is recognised by comparing ToString with the full
                            ' type name, which relies on ToString returning the type name, the
                            ' default for a class that does not override it. Only
                            ' SalesItemLineDetail adds columns; SubTotalLineDetail and any other
                            ' type still produce a row with description and amount only.
                            If vLine.AnyIntuitObject.ToString = "Intuit.Ipp.Data.SalesItemLineDetail" Then
                                ' The name check above ensures this Object-to-SalesItemLineDetail
                                ' conversion matches the actual type of the detail.
                                Dim vLIneDetailType As Intuit.Ipp.Data.SalesItemLineDetail = vLine.AnyIntuitObject

                                ' ClassRef.name
                                vFldIdentifier = "Line.ClassRef.name"
                                ' The line class column is filled from the item detail's ClassRef
                                ' here, and written again from the same source after the unit
                                ' price.
                                If vLIneDetailType.ClassRef Is Nothing Then
                                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                                Else
                                    vFldVal = vLIneDetailType.ClassRef.name
                                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                                    pOutReason &= vResult & pReasonDlm
                                End If

                                ' Line.ItemRef.name
                                vFldIdentifier = "Line.ItemRef.name"
                                ' The item is written by its reference name; a detail without an
                                ' ItemRef gives a blank item column.
                                If vLIneDetailType.ItemRef Is Nothing Then
                                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                                Else
                                    vFldVal = vLIneDetailType.ItemRef.name
                                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                                    pOutReason &= vResult & pReasonDlm
                                End If

                                ' qty
                                vFldIdentifier = "Line.Qty"
                                ' Qty is written only when QtySpecified is True and is converted
                                ' from its numeric type on assignment.
                                If vLIneDetailType.QtySpecified = False Then
                                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                                Else
                                    vFldVal = vLIneDetailType.Qty
                                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                                    pOutReason &= vResult & pReasonDlm
                                End If

                                ' UnitPrice
                                vFldIdentifier = "Line.UnitPrice"

                                ' The item detail's own AnyIntuitObject is written as the unit
                                ' price. When present it is converted to text on assignment to
                                ' vFldVal; when absent the column is blank.
                                If vLIneDetailType.AnyIntuitObject Is Nothing Then
                                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                                Else
                                    vFldVal = vLIneDetailType.AnyIntuitObject
                                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                                    pOutReason &= vResult & pReasonDlm
                                End If

                                ' ClassRef.name
                                vFldIdentifier = "Line.ClassRef.name"
                                If vLIneDetailType.ClassRef Is Nothing Then
                                    Call Copy2Fld("", vFldIdentifier, -3, Nothing, , True, , ,)
                                Else
                                    vFldVal = vLIneDetailType.ClassRef.name
                                    Call Copy2Fld(vFldVal, vFldIdentifier, -3, Nothing, , True, , , vResult)
                                    pOutReason &= vResult & pReasonDlm
                                End If

                            ElseIf vLine.AnyIntuitObject.ToString = "Intuit.Ipp.Data.SubTotalLineDetail" Then
                                ' includes tax line
                            End If
                        End If

                        ' One row per line: Join puts pDLM between the current values of Flds
                        ' exactly as they stand.
                        vOutLines.Add(Join(Flds, pDLM))

                    Next
                Else
                    ' With the first option checked, the receipt's header values are joined into a
                    ' single row, and no line column is filled for this receipt.
                    vOutLines.Add(Join(Flds, pDLM))
                End If

            Next

            ' All rows go to WriteFile together only after every receipt is processed, and its
            ' result becomes the return value; pOutReason is passed along with them.
            vReturn = WriteFile(vOutLines, ",", False, pOutReason)
        Catch ex As Exception
            ' Inside a Catch block the VB Err object reflects the caught exception, so Err.Number
            ' is available next to ex.Message; both are kept in the module-level Ern and Erd.
            Ern = Err.Number
            Erd = ex.Message
            ' pOutReason is replaced rather than appended to, so per-field text gathered before
            ' the failure is lost; the inner exception's message is added when there is one.
            pOutReason = "Do Query Cust Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            vError = True
            vErrorMessage = Right(ex.StackTrace, 10)
            ' With MyTesting set, execution halts here in the debugger before the error handler
            ' runs.
            If MyTesting Then Stop
            ' The error line tabs together InCntWorkingOn, TheName and the reason text. vReturn is
            ' still False, so whatever the answer to the prompt, this call returns False.
            Call DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                          "YES to continue, NO to terminate",
                          Microsoft.VisualBasic.MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
' Every path ends here: a stop, an empty query result, a normal finish and a caught exception.
Finished:
        ' The logged count is the number of rows collected; after a stop or a failure it can be
        ' above zero even though nothing was written.
        fnDebug("Do Query Cust Exit " & vReturn & " " & pOutReason & " Count=" & If(vOutLines Is Nothing, "None", vOutLines.Count))

        ' True only when WriteFile ran and reported success.
        Return vReturn
    End Function

End Module
