' Builds a RefundReceipt for the Intuit.Ipp data service from caller strings, and can post it.
' Names are turned into IDs through shared lookup helpers and cached parallel arrays such as
' ClassIDAR and TermNameAR; some lookups fall back to live queries. The main function needs a
' shared service context first, and it either returns the receipt unsent or adds one fixed sales
' line and calls DataService.Add. The three helpers below map an ID or name to an entry in shared
' parallel arrays, loading tax codes on first use. Option Compare Text makes "=" and "<>" on
' strings case-insensitive in every method here.
Option Compare Text
Imports System.Web.Script.Serialization
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Security

Imports Intuit.Ipp.Utility
Imports System.Diagnostics.Eventing.Reader


Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Returns True in two cases: when pDoLineTest is False and the receipt has only been built in
    ''' memory, or when the service accepted the add. pOutRefundReceipt is always replaced, and
    ''' pOutReason carries the cause of any failure. The deposit account and payment method IDs are
    ''' ByRef, so IDs resolved from names reach the caller. pOutInClassID and pTermsID are ByVal, so
    ''' IDs resolved for them stay local.
    ''' </summary>
    Public Shared Function QBAPIRefundReceiptAddSub(ByRef pOutRefundReceipt As RefundReceipt, pCustId As String, Optional ByVal pName As String = Nothing, Optional ByVal pTxnDate As String = "", Optional ByVal pDocNum As String = "",
                        Optional ByVal pDoLineTest As Boolean = False, Optional ByVal pPrivateNote As String = "", Optional ByVal pCustomerMemo As String = "",
        Optional ByVal pBillAddrAR As String() = Nothing, Optional ByVal pShipAddrAR As String() = Nothing,
        Optional ByVal pClass As String = "", Optional ByVal pOutInClassID As String = "",
        Optional ByVal pDueDate As String = "", Optional ByVal pShipMethod As String = "",
        Optional ByVal pShipDate As String = "", Optional ByVal pPrintStatus As String = "",
        Optional ByVal pEmailStatus As String = "", Optional ByVal pAccntDepositTo As String = "",
        Optional ByRef pOutInAccntDepositToId As String = "",
        Optional ByVal pAutoDoc As Boolean = False, Optional ByVal pEmailAddr As String = "", Optional ByVal pUseEmailByDefault As Boolean = True,
        Optional ByVal pDepartment As String = "", Optional ByVal pDepartmentID As String = "",
        Optional ByVal pTerms As String = "", Optional ByVal pTermsID As String = "",
         Optional ByVal pTaxCode As String = "", Optional ByVal pTaxCodeID As String = "",
         Optional ByVal pTaxAmt As Decimal = 0, Optional ByVal pDoTax As Boolean = True,
               Optional ByVal pDiscountCode As String = "", Optional ByVal pDiscountCodeID As String = "",
         Optional ByVal pDiscountAmt As String = "", Optional ByVal pApplyTaxAfterDiscount As Boolean = False,
                Optional ByVal pGlobalTaxCalculation As GlobalTaxCalculationEnum = GlobalTaxCalculationEnum.NotApplicable,
         Optional ByVal pPaymentMethod As String = "",
                Optional ByRef pOutInPaymentMethodId As String = "",
        Optional ByRef pOutReason As String = "") As Boolean


        Dim lClassNdx As Integer = 0
        Dim retval As Boolean = False
        Dim TempDate As DateTime
        Dim queryStr As String = ""
        Dim refType As Intuit.Ipp.Data.ReferenceType

        ' Create service
        Dim srvc As DataService = Nothing
        Dim lOutReason As String = Nothing
        Dim lContext As ServiceContext = Nothing

        Dim lAccessToken As String = ""
        Dim lAccessTokenSecret As String = ""
        Dim lConsumerKey As String = ""
        Dim lConsumerSecret As String = ""
        Dim lAppToken As String = ""
        Dim lStrRet As String, lNewStr As String

        Dim lTaxCodeQry As QueryService(Of Intuit.Ipp.Data.TaxCode)

        Dim lUseTaxCode As TaxCode = Nothing
        Dim lTaxCodeID As String = Nothing, lTaxCodeName As String = Nothing
        Dim lUseReftype As Intuit.Ipp.Data.ReferenceType

        Dim lAccntIDRetNdx As Integer
        Dim lTxnTaxDetail As TxnTaxDetail
        Dim lClassName As String
        Dim lxClassID As String = Nothing
        Dim lWorkName As String, lWorkID As String
        Dim lCompIntf As String()

        Dim lQryItem As QueryService(Of Item)
        Dim lItem As Item
        Dim li As Line
        Dim lLineCollection As List(Of Line)
        Dim lLine As Line
        Dim lSalesItemLineDetail As SalesItemLineDetail
        Dim lLineNdx As Integer
        Dim lFunctionName As String

        lFunctionName = "QBAPI Refund Receipt Add Sub Entered "

        fnDebug(lFunctionName, 5, False, True, True, False, False)

        ' Setup runs only when the shared theContext is unset. The next line then always reads
        ' theContext, so the context the housekeeper writes into lContext is replaced, while srvc
        ' is kept if the housekeeper set it.
        If theContext Is Nothing Then
            If Not QBAPIHouseKeeper(lAccessToken, lAccessTokenSecret, lConsumerKey, lConsumerSecret, lAppToken, lContext, srvc, False, Nothing, pOutReason) Then
                GoTo ExitFunction
            End If
        End If
        lContext = theContext
        If srvc Is Nothing Then srvc = New DataService(lContext)
        lTaxCodeQry = New QueryService(Of Intuit.Ipp.Data.TaxCode)(lContext)

        ' Create entity
        lUseTaxCode = Nothing
        lTaxCodeID = Nothing
        lUseReftype = New Intuit.Ipp.Data.ReferenceType()

        ' A new receipt is made on every call, so anything the caller passed in pOutRefundReceipt
        ' is discarded.
        pOutRefundReceipt = New Intuit.Ipp.Data.RefundReceipt()
        pOutRefundReceipt.CustomerRef = New Intuit.Ipp.Data.ReferenceType()
        pOutRefundReceipt.CustomerRef.Value = pCustId
        ' The document number is cut to at most 21 characters before it is stored.
        QBSetVal(pOutRefundReceipt.DocNumber, QBTrunc(pDocNum, 21, False, ""), False, False, False, True, False, -4, "")
        ' A bad TxnDate returns False at once, which skips the exit log. The second assignment
        ' overwrites the first, so the reason reads "Invalid date ...".
        If aIsNotNil(pTxnDate) Then
            If Not DateTime.TryParse(pTxnDate, TempDate) Then
                pOutReason = "Invalid TxnDate " & pTxnDate
                pOutReason = "Invalid date " & pTxnDate
                Return retval
            End If
            pOutRefundReceipt.TxnDate = TempDate
            pOutRefundReceipt.TxnDateSpecified = True
        End If

        ' When an ID is given, the account is looked up by ID and the name is taken from
        ' AccountRet.FullyQualifiedName. Otherwise it is looked up by name, with
        ' pOutInAccntDepositToId passed in for the ID.
        If pAccntDepositTo <> "" OrElse pOutInAccntDepositToId <> "" Then
            If pOutInAccntDepositToId = "" Then
                lAccntIDRetNdx = GetAccountNdx(pAccntDepositTo, False, "", True, "", -3, False, 0, True, pOutInAccntDepositToId, "", Nothing, "true", False, False, False, False, False, pOutReason)
                If lAccntIDRetNdx < 0 Then
                    pOutReason = "BillPayment line AccntDepositTo not found " & pAccntDepositTo & " " & pOutReason
                    GoTo ExitFunction
                End If
            Else
                lAccntIDRetNdx = GetAccountNdx("", False, pOutInAccntDepositToId, True, "", -3, False, 0, True, "", "", AccountRet, "true", False, False, False, False, False, pOutReason)
                If lAccntIDRetNdx < 0 Then
                    pOutReason = "BillPayment line AccntDepositTo not found from ID " & pAccntDepositTo & " " & pOutReason
                    GoTo ExitFunction
                Else
                    pAccntDepositTo = AccountRet.FullyQualifiedName
                End If
            End If
            ' AccountCollection is indexed from 1, so a returned index of 0 reads Item(1). The
            ' Count check stops an index past the end from being read.
            If AccountRet Is Nothing Then
                If lAccntIDRetNdx + 1 <= AccountCollection.Count Then
                    AccountRet = AccountCollection.Item(lAccntIDRetNdx + 1)
                End If
            End If
        End If
        ' This ref is set even when neither name nor ID was given, in which case both fields are
        ' empty strings.
        pOutRefundReceipt.DepositToAccountRef = New Intuit.Ipp.Data.ReferenceType With {.name = pAccntDepositTo, .Value = pOutInAccntDepositToId}
        ' The Specified flag must be set for the value to be sent. NotApplicable leaves both
        ' untouched.
        If pGlobalTaxCalculation <> GlobalTaxCalculationEnum.NotApplicable Then
            pOutRefundReceipt.GlobalTaxCalculation = pGlobalTaxCalculation
            pOutRefundReceipt.GlobalTaxCalculationSpecified = True
        End If
        lTxnTaxDetail = New TxnTaxDetail
        ' Tax detail is built whenever pDoTax is True, which is the default, or a tax amount is
        ' given. A nonzero pTaxAmt is put on the receipt as the total tax.
        If pTaxAmt <> 0 OrElse (pDoTax = True) Then
            ' The lTxnTaxDetail created just above is replaced by this result, which can be
            ' Nothing.
            lTxnTaxDetail = QBAPITaxLineAdd(pTaxCode, pTaxCodeID, "", "", False, pOutReason)
            If lTxnTaxDetail IsNot Nothing Then
                If pTaxAmt <> 0 Then
                    lTxnTaxDetail.TotalTax = pTaxAmt
                    lTxnTaxDetail.TotalTaxSpecified = True
                End If
                pOutRefundReceipt.TxnTaxDetail = lTxnTaxDetail
            Else
                ' A Nothing tax detail aborts only if the reason QBAPITaxLineAdd gives holds "not
                ' found" (case-insensitive). Otherwise the receipt goes on without TxnTaxDetail.
                If pOutReason <> "" AndAlso pOutReason.ToLower.Contains("not found") Then
                    GoTo ExitFunction
                End If
            End If
        End If
        If Not String.IsNullOrEmpty(pPrivateNote) Then pOutRefundReceipt.PrivateNote = pPrivateNote
        If Not String.IsNullOrEmpty(pCustomerMemo) Then
            If pOutRefundReceipt.CustomerMemo Is Nothing Then pOutRefundReceipt.CustomerMemo = New MemoRef
            pOutRefundReceipt.CustomerMemo.Value = pCustomerMemo
        End If
        ' CLASS
        If pClass <> "" OrElse pOutInClassID <> "" Then
            If pOutInClassID = "" Then
                lClassNdx = GetClassNdx(pClass, "", True, pOutReason)
                If lClassNdx > -1 Then
                    pOutInClassID = ClassIDAR(lClassNdx)
                Else
                    Dim lcd As List(Of [Class]), lck As [Class]
                    lcd = QBAPIClassQuerySub(pClass, Nothing, Nothing, "", Nothing, lck, Nothing, False, pOutReason)
                    If lcd IsNot Nothing AndAlso lcd.Count > 0 Then
                        pOutInClassID = lcd.Item(0).Id
                    Else
                        pOutReason = "Class not found " & pClass & " " & pOutReason
                        GoTo ExitFunction
                    End If
                End If
            End If
            ' The ref always carries the ID. The name is added only when the caller gave one, so
            ' an ID-only call sends an unnamed ref.
            pOutRefundReceipt.ClassRef = New ReferenceType
            If pClass <> "" Then
                pOutRefundReceipt.ClassRef.name = pClass
            End If
            pOutRefundReceipt.ClassRef.Value = pOutInClassID
        End If

        If pPaymentMethod <> "" OrElse pOutInPaymentMethodId <> "" Then
            If pOutInPaymentMethodId = "" Then
                Dim lPaymentMethods As List(Of PaymentMethod)
                ' pOutInPaymentMethodId is handed to the query so it can receive the found ID.
                ' When the list is Nothing or empty, the query's own reason is overwritten by the
                ' not-found message.
                lPaymentMethods = QBAPIPaymentMethodQuerySub(pPaymentMethod, Nothing, pOutInPaymentMethodId, pOutReason)
                If aIsNothingOrEmpty(lPaymentMethods, "") Then
                    pOutReason = "Payment method not found " & pPaymentMethod
                    GoTo ExitFunction
                End If
            End If
            ' The ref is built from the value pOutInPaymentMethodId holds, whether given or
            ' found by the query.
            pOutRefundReceipt.PaymentMethodRef = New ReferenceType With {
            .Value = pOutInPaymentMethodId
                }
        End If

        ' As with TxnDate, the second message wins, but this path goes through ExitFunction and is
        ' logged.
        If aIsNotNil(pShipDate) Then
            If Not DateTime.TryParse(pShipDate, TempDate) Then
                pOutReason = "Invalid Ship Date " & pShipDate
                pOutReason = "Invalid ShipDate " & pShipDate
                GoTo ExitFunction
            End If
            pOutRefundReceipt.ShipDate = TempDate

            pOutRefundReceipt.ShipDateSpecified = True
        End If

        ' Only this date failure also appends its reason to the shared lblMsg_Text.
        If pDueDate <> "" Then
            If Not DateTime.TryParse(pDueDate, TempDate) Then
                pOutReason = "Invalid Due date " & pDueDate
                lblMsg_Text = lblMsg_Text & pOutReason
                GoTo ExitFunction
            End If
            pOutRefundReceipt.DueDate = TempDate

            pOutRefundReceipt.DueDateSpecified = True
        End If

        ' WhereAt is a shared progress marker that is updated before each address is built from
        ' its string array.
        WhereAt = "Do pOutRefundReceipt Bill addr"
        If pBillAddrAR IsNot Nothing Then
            pOutRefundReceipt.BillAddr = DoCommonAddr(pBillAddrAR)
        End If
        WhereAt = "Do pOutRefundReceipt Ship addr"
        If pShipAddrAR IsNot Nothing Then
            pOutRefundReceipt.ShipAddr = DoCommonAddr(pShipAddrAR)
        End If

        ' If pDepartment is specified
        lWorkID = Nothing
        If Not String.IsNullOrEmpty(pDepartment) OrElse Not String.IsNullOrEmpty(pDepartmentID) Then
            ' search the department by name
            lWorkID = pDepartmentID
            If String.IsNullOrEmpty(lWorkID) Then
                ' Single quotes are escaped with a backslash for the query text, so a name such as
                ' O'Brien becomes O\'Brien. A given department ID skips this query entirely.
                queryStr = Convert.ToString("SELECT * FROM Department WHERE Name = '") & pDepartment.Replace("'", "\'") & "' MaxResults 1"
                Dim lQryDepartment = New QueryService(Of Department)(lContext)

                Try
                    ' When no department matches, FirstOrDefault gives Nothing and reading .Id
                    ' throws. The catch keeps the message in pOutReason and aborts.
                    Dim department As Department = lQryDepartment.ExecuteIdsQuery(queryStr).FirstOrDefault()

                    lWorkID = department.Id
                Catch exc As Exception
                    pOutReason = " Dept/loc query failed " & exc.Message
                    GoTo ExitFunction
                End Try
            End If
            ' if d is found, populate DepartmentRef
            If Not String.IsNullOrEmpty(lWorkID) Then
                pOutRefundReceipt.DepartmentRef = New ReferenceType() With {
         .Value = lWorkID
        }
            End If
        End If
        ' If pTerm is specified
        lWorkID = Nothing
        If Not String.IsNullOrEmpty(pTerms) OrElse Not String.IsNullOrEmpty(pTermsID) Then
            lWorkID = pTermsID
            Dim lUseTerm As Term = Nothing
            ' GetTermNdx gets both the name and lWorkID. A negative index aborts. On success
            ' pTerms is replaced with the cached name at that index, so the ref below carries the
            ' canonical name.
            lClassNdx = GetTermNdx(pTerms, lWorkID, False, True, lUseTerm, pOutReason)
            If lClassNdx < 0 Then
                pOutReason = "Term not found " & pTerms
                GoTo ExitFunction
            Else
                pTermsID = lWorkID
                pTerms = TermNameAR(lClassNdx)
            End If
            WhereAt = "Terms Found"
            ' Falls back to the Id of the Term object from the lookup when no ID came back in
            ' lWorkID.
            If lUseTerm IsNot Nothing AndAlso lWorkID = "" Then
                lWorkID = lUseTerm.Id
            End If
            If Not String.IsNullOrEmpty(lWorkID) Then
                pOutRefundReceipt.SalesTermRef = New ReferenceType()
                pOutRefundReceipt.SalesTermRef.Value = lWorkID
                If pTerms <> "" Then
                    pOutRefundReceipt.SalesTermRef.name = pTerms
                End If
            End If
        End If

        '   Create the lines that will be added to pOutRefundReceipt.
        If Not pDoLineTest Then
            retval = True
            Return retval
        End If

        lQryItem = New QueryService(Of Item)(lContext)

        ' The second assignment is the query that runs. It is an exact name match limited to one
        ' row.
        queryStr = "Select * From Item StartPosition 1 MaxResults 1"
        ' Replaces the query above. An item named Test must exist, or the function exits.
        queryStr = "Select * From Item Where Name='Test'  MaxResults 1"
        lItem = lQryItem.ExecuteIdsQuery(queryStr).FirstOrDefault()
        If lItem Is Nothing Then
            pOutReason = "Item Test not found"
            GoTo ExitFunction
        End If
        lClassNdx = 3
        lLineCollection = New List(Of Line)()

        ' One line is built whose amount agrees with quantity times unit price: 4 × 25 = 100.
        lLine = New Line()
        lSalesItemLineDetail = New SalesItemLineDetail()
        lLineNdx = 0
        lLine.Amount = New Decimal(100)
        lLine.AmountSpecified = True
        lLine.Description = "line 1"
        lLine.DetailType = LineDetailTypeEnum.SalesItemLineDetail
        lLine.DetailTypeSpecified = True

        lSalesItemLineDetail.Qty = New Decimal(4)
        lSalesItemLineDetail.QtySpecified = True
        lSalesItemLineDetail.ItemRef = New ReferenceType()
        lSalesItemLineDetail.ItemRef.name = lItem.Name
        lSalesItemLineDetail.ItemRef.Value = lItem.Id
        ' UnitPrice is stored through the choice field AnyIntuitObject. ItemElementName tells the
        ' serializer that the decimal is the UnitPrice element.
        lSalesItemLineDetail.AnyIntuitObject = New Decimal(25)
        lSalesItemLineDetail.ItemElementName = ItemChoiceType.UnitPrice
        lSalesItemLineDetail.TaxCodeRef = New ReferenceType()
        lSalesItemLineDetail.TaxCodeRef.Value = "TAX"

        lLine.AnyIntuitObject = lSalesItemLineDetail
        lLineCollection.Add(lLine)
        ' Any earlier Line array is replaced with just this one line.
        pOutRefundReceipt.Line = lLineCollection.ToArray()

        Try
            ' Add the pOutRefundReceipt
            Dim lRefundReceiptAdded As RefundReceipt = srvc.Add(pOutRefundReceipt)
            ' On success the receipt the server returned replaces the local one, so the caller
            ' gets server-assigned fields such as Id.
            retval = Not lRefundReceiptAdded Is Nothing
            If retval Then
                pOutRefundReceipt = lRefundReceiptAdded
                pOutReason = "pOutRefundReceipt created OK "
            Else
                pOutReason = "pOutRefundReceipt could not be created "
            End If
        Catch exc As Exception
            Dim lMsg As String = ""
            ' Validation details come wrapped in an IdsException as the InnerException. Its
            ' message is appended on a new line only when it holds inner exceptions. This path
            ' returns False without the exit log.
            Dim lExc As IdsException = TryCast(exc.InnerException, IdsException)
            If lExc IsNot Nothing AndAlso lExc.InnerExceptions IsNot Nothing AndAlso lExc.InnerExceptions.Count > 0 Then
                lMsg = vbCrLf & lExc.Message
            End If
            pOutReason = Convert.ToString(" " & exc.Message) & lMsg
            Return retval
        End Try


' All GoTo aborts and the posted path end here, and fnDebug records the result and reason.
ExitFunction:
        lStrRet = "QBAPI Refund Receipt Add Sub Exit " & retval & " " & pOutReason
        fnDebug(lStrRet, 5, False, True, True, False, False)
        Return retval

    End Function
    ''' <summary>
    ''' Returns the name at the same index in TaxCodeAR as pId in TaxCodeIDAR, or "" if absent.
    ''' pOutNdx is -5 when nothing was searched and -1 when the search missed. Array.IndexOf uses
    ''' Equals, so this match is case-sensitive despite Option Compare Text.
    ''' </summary>
    Public Function GetTaxCodeNameFromId(ByVal pId As String, Optional ByRef pOutNdx As Integer = -4, Optional ByRef pOutReason As String = "") As String
        Dim lName As String = ""
        Dim lNdx As Integer
        Dim lStrRet As String
        pOutReason = ""
        pOutNdx = -5
        If pId = "" Then
            pOutReason = "No Name"
            GoTo ExitFunction
        End If
        ' Tax codes are loaded into the shared arrays on first use. An empty or Nothing result,
        ' held in shared V, returns "".
        If TaxCodeAR Is Nothing Then
            V = QBAPITaxCodeQuerySub("", Nothing, pOutReason)
            If aIsNothingOrEmpty(V, "") Then
                GoTo ExitFunction
            End If
        End If
        pOutNdx = (Array.IndexOf(TaxCodeIDAR, pId))
        If pOutNdx > -1 Then
            lName = TaxCodeAR(pOutNdx)
        End If


ExitFunction:
        lStrRet = "Get Tax Code Name From Id " & lName & " " & pOutReason & " Name=" & pId & " ndx=" & pOutNdx
        fnDebug(lStrRet, 5, False, True, True, False, False)
        Return lName
    End Function
    ''' <summary>
    ''' Searches TaxRateNmAR for pId and returns the element found at that index. The result is
    ''' therefore pId itself when present, and "" otherwise.
    ''' </summary>
    Public Function GetTaxRateNameFromId(ByVal pId As String, Optional ByRef pOutNdx As Integer = -4, Optional ByRef pOutReason As String = "") As String
        Dim lName As String = ""
        Dim lNdx As Integer
        Dim lStrRet As String
        pOutReason = ""
        pOutNdx = -5
        If TaxRateNmAR Is Nothing Then
            V = QBAPITaxCodeQuerySub("", Nothing, pOutReason)
            If aIsNothingOrEmpty(V, "") Then
                GoTo ExitFunction
            End If
            ' The query can succeed without filling TaxRateNmAR, so the array is checked again
            ' before IndexOf.
            If TaxRateNmAR Is Nothing Then
                GoTo ExitFunction
            End If
        End If
        pOutNdx = (Array.IndexOf(TaxRateNmAR, pId))
        If pOutNdx > -1 Then
            lName = TaxRateNmAR(pOutNdx)
        End If


ExitFunction:
        lStrRet = "Get Tax Rate Name From Id " & lName & " " & pOutReason & " Name=" & pId & " ndx=" & pOutNdx
        fnDebug(lStrRet, 5, False, True, True, False, False)
        Return lName
    End Function

    ''' <summary>
    ''' Returns the entry in CustomerEmailAR at the same index as pId in CustomerIDAR, or "" with a
    ''' reason when there is no match.
    ''' </summary>
    Public Shared Function GetEmailFromCustomerId(ByVal pId As String, Optional ByRef pOutReason As String = "") As String

        Dim lNdx As Integer, lFnd As Integer = -333
        Dim lEmail As String = ""
        Dim lStrRet As String
        Dim lCustRet As Customer

        If pId = "" Then
            pOutReason = "Bad ID " & pId
            GoTo ExitFunction
        End If
        ' IndexOf finds an exact match to start from. If it returns 5, the loop begins at 5 and
        ' matches at once. On a miss the scan starts at 0 and compares with "=", which is
        ' case-insensitive here, so an ID that differs only in case is still found.
        lNdx = Array.IndexOf(CustomerIDAR, pId)
        If lNdx < 0 Then lNdx = 0
        For lNdx = lNdx To CustomerIDAR.Length - 1
            ' Empty slots in the ID array are skipped rather than compared.
            If CustomerIDAR(lNdx) = "" Then Continue For
            If pId = CustomerIDAR(lNdx) Then
                lFnd = lNdx
                Exit For
            End If
        Next
        If lFnd > -1 Then
            lEmail = CustomerEmailAR(lFnd)
        Else
            pOutReason = "ID " & pId & " not found ret=" & lFnd
        End If


ExitFunction:
        ' Logs only on failure: an empty email or a reason. pOutReason is never cleared on entry,
        ' so a non-empty value passed in also triggers the log.
        If lEmail = "" OrElse pOutReason <> "" Then
            lStrRet = "Get Email From Customer Id Exit " & lEmail & " " & pOutReason
            fnDebug(lStrRet, 5, False, True, True, False, False)
        End If

        Return lEmail
    End Function
End Class
