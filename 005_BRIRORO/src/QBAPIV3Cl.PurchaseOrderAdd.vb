' Builds a QuickBooks Online PurchaseOrder from loosely typed string arguments and hands it back
' through pOutPurchaseOrder. Each name-or-id pair (vendor, AP account, department, terms) is
' resolved against the shared lookup arrays or a query before the matching reference is set.
' Checks run in a fixed order, and the first failure returns False with a message in pOutReason.
' Unless pDoLineTest is set, the function returns True once the header is filled and nothing is
' sent to the service; with it set, one line for the item named Test is attached and the order is
' saved through the shared DataService. Option Compare Text makes the = and <> string tests in the
' file case-insensitive.
Option Compare Text
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports System.Resources
Imports System.Linq
Imports System.Collections.Generic

Partial Public Class QBAPIV3Cl


    '-----------------------------------------------------------------------------------------------------------------------------

    Public Shared Function QBAPIPurchaseOrderAddSub(ByRef pOutPurchaseOrder As PurchaseOrder,
                                                    Optional pVendorId As String = Nothing,
                                                    Optional pVendor As String = Nothing,
                                                    Optional pTxnDate As String = Nothing,
                                                    Optional pDocNum As String = Nothing,
                                                    Optional pDoLineTest As Boolean = False,
                                                    Optional pPrivateNote As String = Nothing,
                                                    Optional pVendorMemo As String = Nothing,
                                                    Optional pBillAddrAR() As String = Nothing,
                                                    Optional pShipAddrAR() As String = Nothing,
                                                    Optional pClass As String = Nothing,
                                                    Optional pDueDate As String = Nothing,
                                                    Optional pShipMethod As String = Nothing,
                                                    Optional pShipDate As String = Nothing,
                                                    Optional pPrintStatus As String = Nothing,
                                                    Optional pEmailStatus As String = Nothing,
                                                    Optional pAccntAP As String = "",
                                                    Optional pAccntAPId As String = "",
                                                    Optional pAutoDoc As Boolean = False,
                                                    Optional pEmailAddr As String = Nothing,
                                                    Optional pUseEmailByDefault As Boolean = True,
                                                    Optional pDepartment As String = Nothing,
                                                    Optional pDepartmentID As String = Nothing,
                                                    Optional pTerms As String = Nothing,
                                                    Optional pTermsID As String = Nothing,
                                                    Optional pTaxCode As String = Nothing,
                                                    Optional pTaxCodeID As String = Nothing,
                                                    Optional pTaxAmt As Decimal = 0D,
                                                    Optional pDoTax As Boolean = True,
                                                    Optional pDiscountCode As String = Nothing,
                                                    Optional pDiscountCodeID As String = Nothing,
                                                    Optional pDiscountAmt As String = Nothing,
                                                    Optional pCust As String = Nothing,
                                                    Optional pCustId As String = Nothing,
                                                    Optional pApplyTaxAfterDiscount As Boolean = False,
                                                    Optional pPOStatus As PurchaseOrderStatusEnum = PurchaseOrderStatusEnum.Open,
                                                    Optional ByRef pOutReason As String = "") As Boolean
        Dim ndx As Integer = 0
        ' ok stays False through every early exit, so each failed check returns False; only the
        ' save path assigns it.
        Dim ok As Boolean = False
        Dim dtValue As DateTime
        Dim sQuery As String = ""
        Dim ds As Intuit.Ipp.DataService.DataService = Nothing
        Dim ctx As Intuit.Ipp.Core.ServiceContext = Nothing
        Dim vendorId As String = pVendorId
        Dim hkValue1 As String = ""
        Dim hkValue2 As String = ""
        Dim hkValue3 As String = ""
        Dim hkValue4 As String = ""
        Dim hkValue5 As String = ""

        ' When no shared context exists, QBAPIHouseKeeper is called first and a False result
        ' aborts with its reason; either way, the shared theContext and TheDataService are used
        ' afterwards rather than the locals it fills.
        If theContext Is Nothing Then
            If Not QBAPIHouseKeeper(hkValue1, hkValue2, hkValue3, hkValue4, hkValue5, ctx, ds, False, Nothing, pOutReason) Then
                Return ok
            End If
        End If
        ctx = theContext
        ds = TheDataService
        Dim taxCodeQS As New QueryService(Of TaxCode)(ctx)

        Try
            ' Comparing with "" treats Nothing as empty, so omitting both optional vendor
            ' arguments fails here.
            If pVendor = "" AndAlso pVendorId = "" Then
                pOutReason = " PO Vendor is missing"
                Return ok
            End If
            Dim vendorObj As Intuit.Ipp.Data.Vendor = Nothing
            ' GetVendorNdx returns an index into the parallel vendor arrays, or a negative value
            ' when nothing matches; the stored full name and id are then read back from VendorFNAR
            ' and VendorIDAR, so the reference uses stored values rather than the caller's text.
            ndx = GetVendorNdx(pVendor, False, True, pVendorId, "", vendorObj, pVendorId, "", pOutReason)
            If ndx < 0 Then
                pOutReason = " Vendor not found name=" & pVendor & " id=" & pVendorId
                Return ok
            End If
            pVendor = VendorFNAR(ndx)
            pVendorId = VendorIDAR(ndx)
            vendorId = pVendorId
        Catch ex As Exception
            ' A lookup exception ends the call before pOutPurchaseOrder is assigned, so the
            ' caller's variable is left untouched.
            pOutReason = " Vendor Query results failed " & ex.Message
            Return ok
        End Try

        ' From here on pOutPurchaseOrder points to the new object, so a later failed check leaves
        ' the caller holding a partly filled order alongside the False result.
        pOutPurchaseOrder = New PurchaseOrder()
        pOutPurchaseOrder.VendorRef = New ReferenceType With {.name = pVendor, .Value = vendorId}
        If pDocNum <> "" Then
            pOutPurchaseOrder.DocNumber = QBTrunc(pDocNum, 21, False, "")
        End If

        ' With neither AP name nor id given, the first entry of AccountAPsAR becomes the default;
        ' if that list is missing or empty, no APAccountRef is written at all.
        If pAccntAP = "" AndAlso pAccntAPId = "" AndAlso (AccountAPsAR IsNot Nothing AndAlso AccountAPsAR.Count > 0) Then pAccntAP = AccountAPsAR(0)
        If Not (pAccntAP = "" AndAlso pAccntAPId = "") Then
            ' A negative index means no matching account; on success the stored name and id from
            ' AccountFNAR and AccountIDAR replace the caller's values.
            ndx = GetAccountNdx(pAccntAP, False, pAccntAPId, True, "", CType(-3, AccountTypeEnum), True, AccountTypeEnum.Bank, True, pAccntAPId, "", Nothing, "true", False, False, False, False, False, pOutReason)
            If ndx < 0 Then
                pOutReason = "AP Account not found name=" & pAccntAP & " id=" & pAccntAPId
                Return ok
            End If
            pAccntAP = AccountFNAR(ndx)
            pAccntAPId = AccountIDAR(ndx)
            pOutPurchaseOrder.APAccountRef = New ReferenceType With {.name = pAccntAP, .Value = pAccntAPId}
        End If

        If aIsNotNil(pTxnDate) Then
            ' DateTime.TryParse follows the current culture's date format, and an unparsable value
            ' aborts; setting TxnDateSpecified is what makes the serializer include the date.
            If Not DateTime.TryParse(pTxnDate, dtValue) Then
                pOutReason = "Invalid TxnDate " & pTxnDate
                Return ok
            End If
            pOutPurchaseOrder.TxnDate = dtValue
            pOutPurchaseOrder.TxnDateSpecified = True
        End If

        If pDueDate <> "" Then
            If Not DateTime.TryParse(pDueDate, dtValue) Then
                ' Unlike the TxnDate check, a bad due date is also appended to the shared
                ' CommonStubNew.lblMsg_Text message before returning.
                pOutReason = "Invalid Due date " & pDueDate
                CommonStubNew.lblMsg_Text &= pOutReason
                Return ok
            End If
            pOutPurchaseOrder.DueDate = dtValue
            pOutPurchaseOrder.DueDateSpecified = True
        End If

        If Not String.IsNullOrEmpty(pPrivateNote) Then pOutPurchaseOrder.PrivateNote = pPrivateNote
        If Not String.IsNullOrEmpty(pVendorMemo) Then pOutPurchaseOrder.Memo = pVendorMemo
        ' The ship method text is used as both name and Value of the reference; no lookup resolves
        ' it to an id.
        If Not String.IsNullOrEmpty(pShipMethod) Then
            pOutPurchaseOrder.ShipMethodRef = New ReferenceType()
            pOutPurchaseOrder.ShipMethodRef.name = pShipMethod
            pOutPurchaseOrder.ShipMethodRef.Value = pShipMethod
        End If

        CommonStubNew.WhereAt = "Do pOutPurchaseOrder Bill addr"
        CommonStubNew.WhereAt = "Do pOutPurchaseOrder Ship addr"
        ' The ship address is built only when the array holds some non-blank text: joining the
        ' parts and trimming, for example, {"  ", ""} gives "" and is skipped.
        If pShipAddrAR IsNot Nothing AndAlso pShipAddrAR.Count > 0 AndAlso Trim(Join(pShipAddrAR, "")) <> "" Then pOutPurchaseOrder.ShipAddr = DoCommonAddr(pShipAddrAR)

        Dim deptId As String = Nothing
        If Not String.IsNullOrEmpty(pDepartment) OrElse Not String.IsNullOrEmpty(pDepartmentID) Then
            ' An explicit department id wins; the name is queried only when the id is empty.
            deptId = pDepartmentID
            If String.IsNullOrEmpty(deptId) Then
                ' Single quotes in the name are escaped with a backslash for the query language,
                ' and MaxResults 1 keeps only the first match.
                sQuery = "SELECT * FROM Department WHERE Name = '" & pDepartment.Replace("'", "\'") & "' MaxResults 1"
                Dim deptQS As New QueryService(Of Department)(ctx)
                Try
                    Dim dept As Department = deptQS.ExecuteIdsQuery(sQuery, QueryOperationType.query).FirstOrDefault()
                    ' If no department matches, dept is Nothing and reading Id throws; that and
                    ' any query error are caught, the message stays in pOutReason, and the build
                    ' continues without a DepartmentRef instead of returning.
                    deptId = dept.Id
                Catch ex As Exception
                    pOutReason = " Dept/loc query failed " & ex.Message
                End Try
            End If
            If Not String.IsNullOrEmpty(deptId) Then
                pOutPurchaseOrder.DepartmentRef = New ReferenceType()
                pOutPurchaseOrder.DepartmentRef.Value = deptId
            End If
        End If

        Dim termId As String = Nothing
        If Not String.IsNullOrEmpty(pTerms) OrElse Not String.IsNullOrEmpty(pTermsID) Then
            termId = pTermsID
            Dim termObj As Term = Nothing
            ' GetTermNdx returns a negative index when the term cannot be resolved; unlike the
            ' department, a missing term stops the build.
            ndx = GetTermNdx(pTerms, termId, False, True, termObj, pOutReason)
            If ndx < 0 Then
                pOutReason = "Term not found " & pTerms
                Return ok
            End If
            pTermsID = termId
            pTerms = TermNameAR(ndx)
            CommonStubNew.WhereAt = "Terms Found"
            ' If the lookup returned a Term object but no id came back through termId, the
            ' object's Id is used, so the reference is skipped only when neither source supplies
            ' one.
            If termObj IsNot Nothing AndAlso termId = "" Then termId = termObj.Id
            If Not String.IsNullOrEmpty(termId) Then
                pOutPurchaseOrder.SalesTermRef = New ReferenceType()
                pOutPurchaseOrder.SalesTermRef.Value = termId
            End If
        End If

        pOutPurchaseOrder.POStatus = pPOStatus
        ' Without pDoLineTest the order is only built, not saved: True is returned and the caller
        ' receives the unsent object through pOutPurchaseOrder.
        If Not pDoLineTest Then
            Return True
        End If

        Dim itemQS As New QueryService(Of Intuit.Ipp.Data.Item)(ctx)
        sQuery = "Select * From Item Where Name='Test'  MaxResults 1"
        ' The line references whatever item is named Test, and because this query runs outside any
        ' Try block, its errors propagate to the caller.
        Dim testItem As Intuit.Ipp.Data.Item = itemQS.ExecuteIdsQuery(sQuery, QueryOperationType.query).FirstOrDefault()
        ndx = 3
        Dim lines As New List(Of Line)()
        Dim poLine As New Line()
        Dim lineDetail As New PurchaseOrderItemLineDetail()
        ' The figures agree: Qty 4 at UnitPrice 25 gives the line Amount of 100.
        poLine.Amount = 100D
        poLine.AmountSpecified = True
        poLine.Description = "line 1"
        poLine.DetailType = LineDetailTypeEnum.ItemBasedExpenseLineDetail
        poLine.DetailTypeSpecified = True
        lineDetail.Qty = 4D
        lineDetail.QtySpecified = True
        lineDetail.ItemRef = New ReferenceType With {.name = testItem.Name, .Value = testItem.Id}
        ' AnyIntuitObject is a choice field, and ItemElementName = UnitPrice tells the serializer
        ' that the 25 is the unit price.
        lineDetail.AnyIntuitObject = 25D
        lineDetail.ItemElementName = ItemChoiceType.UnitPrice
        lineDetail.TaxCodeRef = New ReferenceType With {.Value = "TAX"}
        poLine.AnyIntuitObject = lineDetail
        lines.Add(poLine)
        ' The list is converted because the Line property holds an array.
        pOutPurchaseOrder.Line = lines.ToArray()

        Try
            ' ds.Add sends the order to the service and returns the created copy; a Nothing result
            ' counts as failure.
            Dim created As PurchaseOrder = ds.Add(pOutPurchaseOrder)
            ok = created IsNot Nothing
            If ok Then
                pOutReason = "pOutPurchaseOrder created OK "
            Else
                pOutReason = "pOutPurchaseOrder could not be created "
            End If
        Catch ex As Exception
            Dim sInner As String = ""
            ' Service errors arrive wrapped; when the inner exception is an IdsException with a
            ' non-empty InnerExceptions list, its message is appended on a new line after the
            ' outer message.
            Dim idsEx As IdsException = TryCast(ex.InnerException, IdsException)
            If idsEx IsNot Nothing AndAlso idsEx.InnerExceptions IsNot Nothing AndAlso idsEx.InnerExceptions.Count > 0 Then sInner = vbCrLf & idsEx.Message
            pOutReason = " " & ex.Message & sInner
            Return ok
        End Try

        Return ok
    End Function

End Class
