' Builds a SalesReceipt from caller-supplied header values using the Intuit IPP data classes,
' resolving payment method, department and terms names to ids along the way. QBAPIHouseKeeper runs
' first and supplies the service context and data service that every later query and the final Add
' use. Any failed validation or lookup puts a message in pOutReason and returns False. If line
' testing is not requested, the unsaved receipt is returned. Otherwise one fixed line for an item
' named Test is added and the receipt is posted. Option Compare Text makes this file's string
' comparisons case-insensitive.
Option Compare Text
#Region "Imports"
Imports DevDefined.OAuth.Consumer
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports BRIRORO.CommonStubNew
Imports System.Web
#End Region

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Returns True in two cases: when pDoLineTest is False, with the built but unsaved receipt in
    ''' pOutSalesReceipt, or when the Add call returns a record, which then replaces
    ''' pOutSalesReceipt. pOutInPaymentMethodId works both ways: callers may pass an id, or receive
    ''' the id looked up from pPaymentMethod. pOutReason can hold a message even when the result is
    ''' True, for example after a failed department query.
    ''' </summary>
    Public Shared Function QBAPISalesReceiptAddSub(ByRef pOutSalesReceipt As SalesReceipt, pCustId As String, Optional pName As String = Nothing, Optional pTxnDate As String = Nothing, Optional pDocNum As String = Nothing, Optional pDoLineTest As Boolean = False, Optional pPrivateNote As String = Nothing, Optional pCustomerMemo As String = Nothing, Optional pBillAddrAR() As String = Nothing, Optional pShipAddrAR() As String = Nothing, Optional pClass As String = Nothing, Optional pDueDate As String = Nothing, Optional pShipMethod As String = Nothing, Optional pShipDate As String = Nothing, Optional pPrintStatus As String = Nothing, Optional pEmailStatus As String = Nothing, Optional pAccntRec As String = Nothing, Optional pAutoDoc As Boolean = False, Optional pEmailAddr As String = Nothing, Optional pUseEmailByDefault As Boolean = True, Optional pDepartment As String = Nothing, Optional pDepartmentID As String = Nothing, Optional pTerms As String = Nothing, Optional pTermsID As String = Nothing, Optional pTaxCode As String = Nothing, Optional pTaxCodeID As String = Nothing, Optional pTaxAmt As Decimal = 0, Optional pDoTax As Boolean = True, Optional pDiscountCode As String = Nothing, Optional pDiscountCodeID As String = Nothing, Optional pDiscountAmt As String = Nothing, Optional pApplyTaxAfterDiscount As Boolean = False, Optional pGlobalTaxCalculation As GlobalTaxCalculationEnum = GlobalTaxCalculationEnum.NotApplicable, Optional pPaymentMethod As String = "", Optional ByRef pOutInPaymentMethodId As String = "", Optional pTrackingNum As String = "", Optional ByRef pOutReason As String = "") As Boolean

        Dim Indx As Integer = 0
        ' tmpBool stays False until a success path sets it, so each early exit returns False.
        Dim tmpBool As Boolean = False
        Dim tmpDate As DateTime

        Dim lQuery As String = ""
        Dim tmpRefType As ReferenceType

        Dim lDataSrvc As DataService = Nothing
        Dim lSrvcCntxt As ServiceContext = Nothing
        Dim APIRetVal As String = ""
        Dim APIErrMsg As String = ""
        Dim APIMetaData As String = ""
        Dim APIStopWatch As String = ""
        Dim APIRefrNum As String = ""

        ' The housekeeper fills lSrvcCntxt and lDataSrvc by reference, and nothing below can run
        ' without them.
        If Not QBAPIHouseKeeper(APIRetVal, APIErrMsg, APIMetaData, APIStopWatch, APIRefrNum, lSrvcCntxt, lDataSrvc, False, Nothing, pOutReason) Then
            Return False
        End If

        Dim TaxQrySvc = New QueryService(Of TaxCode)(lSrvcCntxt)
        Dim myTaxCd As TaxCode = Nothing
        Dim TaxDetStr As String = Nothing

        Dim totNum As New ReferenceType

        ' A new receipt is always created, so anything the caller passed in pOutSalesReceipt is
        ' discarded.
        pOutSalesReceipt = New SalesReceipt

        pOutSalesReceipt.CustomerRef = New ReferenceType
        pOutSalesReceipt.CustomerRef.Value = pCustId

        'If DocNum given in calling routine fill it.
        'If Blank or no doc num given do nothing and let qb assign
        If pDocNum IsNot Nothing Then
            ' Only Nothing is skipped, so an empty string is still assigned. Values are cut to 21
            ' characters by QBTrunc.
            pOutSalesReceipt.DocNumber = QBTrunc(pDocNum, 21, False, "")
        End If

        If aIsNotNil(pTxnDate) Then
            ' The second assignment overwrites the first, so the caller sees "Invalid date ...".
            If DateTime.TryParse(pTxnDate, tmpDate) = False Then
                pOutReason = "Invalid TxnDate " & pTxnDate
                pOutReason = "Invalid date " & pTxnDate
                Return tmpBool
            End If
            pOutSalesReceipt.TxnDate = tmpDate
            ' The Specified flag must be set, or the date value is not sent with the receipt.
            pOutSalesReceipt.TxnDateSpecified = True
        End If

        If Not pGlobalTaxCalculation = GlobalTaxCalculationEnum.NotApplicable Then
            pOutSalesReceipt.GlobalTaxCalculation = pGlobalTaxCalculation
            pOutSalesReceipt.GlobalTaxCalculationSpecified = True
        End If


        'Note: Manual entry of email on form and by default usage  overrides email stored in cust rec,
        'If pEmailAddr passed in call Then use that value.
        'If "" but pUseEmailByDefault Then use soldTo cust email value

        If pEmailAddr = "" AndAlso pUseEmailByDefault Then
            ' GetEmailFromCustomerId may also write to pOutReason.
            pEmailAddr = GetEmailFromCustomerId(pCustId, pOutReason)
        End If
        If pEmailAddr <> "" Then
            If pOutSalesReceipt.BillEmail Is Nothing Then
                pOutSalesReceipt.BillEmail = New EmailAddress
            End If
            pOutSalesReceipt.BillEmail.Address = pEmailAddr
        Else
            ' Let qb default to cust email if set
        End If

        Dim TxnDetStr As New TxnTaxDetail
        ' Tax detail is built when an explicit amount is given or pDoTax is True, which is the
        ' default. With pTaxAmt 0 and pDoTax False, this block is skipped entirely. If
        ' QBAPITaxLineAdd returns Nothing, only a "not found" reason aborts; any other failure
        ' continues with no tax detail.
        If pTaxAmt <> 0 OrElse pDoTax Then
            TxnDetStr = QBAPITaxLineAdd(pTaxCode, pTaxCodeID, "", "", False, pOutReason)
            If TxnDetStr IsNot Nothing Then
                If pTaxAmt <> 0 Then
                    TxnDetStr.TotalTax = pTaxAmt
                    TxnDetStr.TotalTaxSpecified = True
                End If
                pOutSalesReceipt.TxnTaxDetail = TxnDetStr
            Else
                If pOutReason <> "" AndAlso pOutReason.ToLower.Contains("not found") Then
                    ''Abort if Tax not found
                    Return tmpBool
                End If
            End If
        End If

        If Not String.IsNullOrEmpty(pPrivateNote) Then
            pOutSalesReceipt.PrivateNote = pPrivateNote
        End If

        If Not String.IsNullOrEmpty(pCustomerMemo) Then  'Populates txn level cust memo
            If pOutSalesReceipt.CustomerMemo Is Nothing Then
                pOutSalesReceipt.CustomerMemo = New MemoRef
            End If
            pOutSalesReceipt.CustomerMemo.Value = pCustomerMemo
        End If

        If Not String.IsNullOrEmpty(pClass) Then
            pOutSalesReceipt.ClassRef = New ReferenceType
            pOutSalesReceipt.ClassRef.name = pClass
        End If

        If Not String.IsNullOrEmpty(pShipMethod) Then
            pOutSalesReceipt.ShipMethodRef = New ReferenceType
            pOutSalesReceipt.ShipMethodRef.name = pShipMethod
            pOutSalesReceipt.ShipMethodRef.Value = pShipMethod
        End If

        ' This replaces any BillEmail set above with an empty EmailAddress. A second customer
        ' lookup happens only if the address is still empty. If no address is found, the receipt
        ' carries an EmailAddress with no Address.
        pOutSalesReceipt.BillEmail = New EmailAddress
        If pEmailAddr = "" AndAlso pUseEmailByDefault Then
            pEmailAddr = GetEmailFromCustomerId(pCustId, pOutReason)
        End If

        If pEmailAddr <> "" Then
            pOutSalesReceipt.BillEmail.Address = pEmailAddr
        Else
            'Let qb default to cust email if set
        End If


        'v311
        'PaymentMethod
        If pPaymentMethod <> "" OrElse pOutInPaymentMethodId <> "" Then
            ' When only a name is given, QBAPIPaymentMethodQuerySub fills pOutInPaymentMethodId by
            ' reference. An empty result list aborts.
            If pOutInPaymentMethodId = "" Then
                'Get id if only name given
                Dim TempListAR = QBAPIPaymentMethodQuerySub(pPaymentMethod, Nothing, pOutInPaymentMethodId, pOutReason)
                If aIsNothingOrEmpty(TempListAR, "") Then
                    pOutReason = "Payment method not found " & pPaymentMethod
                    Return tmpBool
                End If
            End If
            ' Only the id is set on the reference; the name is not.
            pOutSalesReceipt.PaymentMethodRef = New ReferenceType With {.Value = pOutInPaymentMethodId}
        End If

        If aIsNotNil(pShipDate) Then
            If DateTime.TryParse(pShipDate, tmpDate) = False Then
                pOutReason = "Invalid Ship Date " & pShipDate
                pOutReason = "Invalid ShipDate " & pShipDate
                Return tmpBool
            End If
            pOutSalesReceipt.ShipDate = tmpDate
            pOutSalesReceipt.ShipDateSpecified = True
        End If

        ' A Nothing due date compares equal to "" in VB, so it is skipped. A parse failure is also
        ' appended to lblMsg_Text.
        If pDueDate <> "" Then
            If DateTime.TryParse(pDueDate, tmpDate) = False Then
                pOutReason = "Invalid Due date " & pDueDate
                lblMsg_Text = lblMsg_Text & pOutReason
                Return tmpBool
            End If
            pOutSalesReceipt.DueDate = tmpDate
            pOutSalesReceipt.DueDateSpecified = True
        End If

        ' WhereAt records the current stage before each address step.
        WhereAt = "Do pOutSalesReceipt Bill addr"
        If pBillAddrAR IsNot Nothing Then
            pOutSalesReceipt.BillAddr = DoCommonAddr(pBillAddrAR)
        End If

        WhereAt = "Do pOutSalesReceipt Ship addr"
        If pShipAddrAR IsNot Nothing Then
            pOutSalesReceipt.ShipAddr = DoCommonAddr(pShipAddrAR)
        End If

        'pkg Tracking #
        QBSetVal(pOutSalesReceipt.TrackingNum, QBTrunc(pTrackingNum, 30, False, ""), False, False, False, True, False, -4, "")

        'Resolve Dept
        Dim lDeptID As String = Nothing
        ' A given id takes priority over the name. Backslashes are escaped before quotes, so the
        ' backslash added for a quote is not doubled; for example, O'B\X becomes O\'B\\X. If
        ' nothing matches, FirstOrDefault gives Nothing and reading Id throws. That exception is
        ' caught, the reason is recorded, no DepartmentRef is set, and the build continues.
        If Not String.IsNullOrEmpty(pDepartment) OrElse Not String.IsNullOrEmpty(pDepartmentID) Then
            lDeptID = pDepartmentID
            If String.IsNullOrEmpty(lDeptID) Then  'Look up qb id from dept name
                lQuery = Convert.ToString("SELECT * FROM Department WHERE Name = '") + pDepartment.Replace("\", "\\").Replace("'", "\'") + "' MaxResults 1"
                Dim LocQryServ As New QueryService(Of Department)(lSrvcCntxt)
                Try
                    Dim Loc1 As Department = LocQryServ.ExecuteIdsQuery(lQuery).FirstOrDefault
                    lDeptID = Loc1.Id
                Catch ex As System.Exception
                    pOutReason = " Dept/loc query failed " & ex.Message
                End Try
            End If
            If Not String.IsNullOrEmpty(lDeptID) Then
                pOutSalesReceipt.DepartmentRef = New ReferenceType
                pOutSalesReceipt.DepartmentRef.Value = lDeptID
            End If
        End If

        'Resolve Term
        Dim lTermsID As String = Nothing
        If Not String.IsNullOrEmpty(pTerms) OrElse Not String.IsNullOrEmpty(pTermsID) Then
            lTermsID = pTermsID
            Dim lTerms0 As Term = Nothing
            ' GetTermNdx returns an index into TermNameAR, and a negative value means not found.
            ' pTerms is then replaced by the stored name. If no id was passed and a Term object
            ' came back, its Id is used.
            Indx = GetTermNdx(pTerms, lTermsID, False, True, lTerms0, pOutReason)
            If 0 > Indx Then
                pOutReason = "Term not found " & pTerms
                Return tmpBool
            End If
            pTermsID = lTermsID
            pTerms = TermNameAR(Indx)
            WhereAt = "Terms Found"
            If lTerms0 IsNot Nothing AndAlso lTermsID = "" Then
                lTermsID = lTerms0.Id
            End If
            If Not String.IsNullOrEmpty(lTermsID) Then
                pOutSalesReceipt.SalesTermRef = New ReferenceType
                pOutSalesReceipt.SalesTermRef.Value = lTermsID
                If pTerms <> "" Then
                    pOutSalesReceipt.SalesTermRef.name = pTerms
                End If

            End If
        End If


        ' Without a line test, the receipt is returned unsaved and nothing is posted.
        If pDoLineTest = False Then
            tmpBool = True
            Return tmpBool
        End If


        Dim ItemQrySvc As New QueryService(Of Intuit.Ipp.Data.Item)(lSrvcCntxt)
        lQuery = "Select * From Item StartPosition 1 MaxResults 1"
        ' Only this second query runs; it overwrites the first.
        lQuery = "Select * From Item Where Name='Test'  MaxResults 1"

        ' An item named Test must exist, or the call returns False.
        Dim tmpItem As Intuit.Ipp.Data.Item = ItemQrySvc.ExecuteIdsQuery(lQuery).FirstOrDefault
        If tmpItem Is Nothing Then
            pOutReason = "Item not found Test"
            Return tmpBool
        End If
        Indx = 3
        Dim pOutTxnLineAR As New List(Of Line)

        Dim pOutTxnLine As New Line
        Dim pOuSalesItemLineDetail As New SalesItemLineDetail
        Dim LineNum As Integer = 0
        ' The single test line is consistent: Qty 4 times UnitPrice 25 gives Amount 100.
        pOutTxnLine.Amount = 100
        pOutTxnLine.AmountSpecified = True
        pOutTxnLine.Description = "line 1"
        pOutTxnLine.DetailType = LineDetailTypeEnum.SalesItemLineDetail
        pOutTxnLine.DetailTypeSpecified = True

        pOuSalesItemLineDetail.Qty = 4
        pOuSalesItemLineDetail.QtySpecified = True
        pOuSalesItemLineDetail.ItemRef = New ReferenceType With {.name = tmpItem.Name, .Value = tmpItem.Id}
        pOuSalesItemLineDetail.AnyIntuitObject = 25D
        ' ItemElementName tells the serializer that the decimal in AnyIntuitObject is the
        ' UnitPrice choice.
        pOuSalesItemLineDetail.ItemElementName = ItemChoiceType.UnitPrice

        ' Each line is tagged with tax code value "TAX".
        pOuSalesItemLineDetail.TaxCodeRef = New ReferenceType With {.Value = "TAX"}

        pOutTxnLine.AnyIntuitObject = pOuSalesItemLineDetail

        pOutTxnLineAR.Add(pOutTxnLine)
        pOutSalesReceipt.Line = pOutTxnLineAR.ToArray

        Try
            ' The record returned by Add replaces the local object, so the caller receives what
            ' the service sent back rather than the request.
            Dim newSRec As SalesReceipt = lDataSrvc.Add(Of SalesReceipt)(pOutSalesReceipt)

            tmpBool = If(newSRec Is Nothing, False, True)
            If tmpBool Then
                pOutSalesReceipt = newSRec
                pOutReason = "pOutSalesReceipt created OK "
            Else
                pOutReason = "pOutSalesReceipt could not be created "
            End If


        Catch ex As System.Exception
            Dim tstr As String = ""
            ' When the inner exception is an IdsException carrying its own inner exceptions, its
            ' message is appended after a line break.
            Dim iex1 As IdsException = TryCast(ex.InnerException, IdsException)

            If Not iex1 Is Nothing AndAlso iex1.InnerExceptions IsNot Nothing AndAlso iex1.InnerExceptions.Count > 0 Then
                tstr = vbCrLf + iex1.Message
            End If
            pOutReason = " " & ex.Message & tstr

            Return tmpBool
        End Try

' Reached only when Add finishes without throwing. tmpBool then reflects whether a record came
' back.
TheExit:
        Return tmpBool
    End Function
End Class
