' Wraps item updates, payment queries and tax-code queries through the shared QBAPIV3Cl object,
' and reports each result as a Boolean plus ByRef outputs such as pOutReason, collections and
' arrays. Every routine uses the same On Error pattern: it stores the error number, description
' and message in the shared Ern, Erd and Msg fields. When QBAPIV3Cl.MyTesting is set, it breaks
' into the debugger. Otherwise it copies the message into pOutReason and passes it to
' DoErrorsNoReturn. A connection is opened with QBOpen before the item-modify and tax-code
' requests are built.
Option Compare Text
Option Strict Off
Option Explicit On

Imports Intuit.Ipp.Data

Partial Public Class QBCommonCL



    ''' <summary>
    ''' Late-bound message-set objects that ItemNonInventoryModSub passes to qbDoRequest as its
    ''' request and response arguments.
    ''' </summary>
    Public RequestMsgSetI As Object
    Public ResponseMsgSetI As Object


#If 1 Then 'subs
    ''' <summary>
    ''' Builds a fresh Item on QBAPIV3Cl.ItemNonInventoryMod that holds only the Id and SyncToken,
    ''' fills common fields, and returns qbDoRequest's result; on an error the function falls out of
    ''' the handler and returns False with the message in pOutReason.
    ''' </summary>
    Function ItemNonInventoryModSub(pListID As String, pEditSequence As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim Ndx As Integer = 0
        Dim ErrStr As String = ""
        Dim L As Integer

        On Error GoTo [Catch]

        pOutReason = ""

        ' The QBOpen result is not checked here, so the request is built even if opening fails.
        QBOpen("", True, False, "", False, True, "XML", "")
        QBAPIV3Cl.ItemNonInventoryMod = New Intuit.Ipp.Data.Item
        QBAPIV3Cl.ItemNonInventoryMod.Id = pListID
        ' The SyncToken passed in as pEditSequence identifies which revision of the item is being
        ' changed, so callers must supply the value from their latest read.
        QBAPIV3Cl.ItemNonInventoryMod.SyncToken = pEditSequence

        ' Only the item is passed, so the description, price and cost arguments take their empty
        ' defaults inside doItemInventoryCommon.
        doItemInventoryCommon(QBAPIV3Cl.ItemNonInventoryMod)

        Return qbDoRequest("ItemNonInvMOD", False, RequestMsgSetI, ResponseMsgSetI, False, True, Nothing, False, False, False, "", "", "", False, False, False, "")

[Catch]:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Non Inventory Mod Sub Err=" & Ern & " " & Erd
        ' In testing mode Stop breaks into the debugger and Resume retries the statement that
        ' failed.
        If QBAPIV3Cl.MyTesting = True Then
            Stop
            Resume
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

    End Function

    ''' <summary>
    ''' Delegates the whole update to aQB.QBAPIItemModSub as a Service item, passing pOutItemRet as
    ''' both the input and the output item; the result is logged whenever it fails or leaves a
    ''' reason.
    ''' </summary>
    Function ItemServiceModSub _
(pListID As String,
  pOutInEditSequence As String,
 Optional ByVal pName As String = "",
 Optional ByVal pDesc As String = "",
 Optional ByVal pPrice As String = "",
 Optional ByVal pAccnt As String = "",
 Optional ByVal pAccntId As String = "",
 Optional ByVal pAccntExpense As String = "",
 Optional ByVal pAccntExpenseId As String = "",
 Optional ByVal pAccntAsset As String = "",
 Optional ByVal pAccntAssetId As String = "",
 Optional ByVal pParent As String = "",
 Optional ByVal pDescPurchase As String = "",
 Optional ByVal pTax As String = "",
 Optional ByVal pCost As String = "",
 Optional ByVal pVendor As String = "",
  Optional ByRef pOutItemRet As Intuit.Ipp.Data.Item = Nothing,
  Optional ByVal pTaxCode As String = "",
 Optional ByVal pUOM As String = "",
 Optional ByVal pQty As String = "",
 Optional ByRef pOutReason As String = ""
) As Boolean

        Dim Ndx As Integer = 0
        Dim ErrStr As String = ""
        Dim IsUK As Boolean

        ' UCase plus Option Compare Text makes these tests case-insensitive: pTaxCode "tax" sets
        ' IsUK, pTaxCode "NON" with pTax "" does not.
        IsUK = UCase(pTaxCode) = "TAX" Or UCase(pTax) = "TAX"
        ' Any country other than "US" forces IsUK True whatever the tax arguments are; for
        ' example, country "CA" with no tax code still gives True.
        IsUK = IsUK Or QBAPIV3Cl.QBCountry <> "US"

        On Error GoTo [Catch]

        Dim BoolRet As Boolean
        ' IsUK travels as the string "True" or "False" through CStr, and the ListID and edit
        ' sequence identify the item being modified.
        BoolRet = aQB.QBAPIItemModSub _
                 (pOutItemRet, pOutItemRet,
                   ItemTypeEnum.Service,
                   pName,
                   pAccnt,
                   pAccntId,
                   pAccntExpense,
                   pAccntExpenseId,
                   pDesc,
                   pDescPurchase,
                   pPrice,
                   pCost,
                   pTaxCode,
                Nothing, Nothing, Nothing, "",
                CStr(IsUK),
                Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, pQty, Nothing, True, pListID, pOutInEditSequence, pAccntAsset, pAccntAssetId, "", "", pOutReason
                )
Done:
        ' Only failures or non-empty reasons are logged, so a clean success writes nothing.
        If BoolRet = False OrElse pOutReason <> "" Then
            fnDebug("Item Service Mod Sub Exit " & BoolRet & " " & pOutReason, 5, False, True, True, False, False)
        End If
        ItemServiceModSub = BoolRet

        Exit Function
[Catch]:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Service Mod Sub Err=" & Ern & " " & Erd
        ' In testing mode L is reset to 0 before Stop, so the developer can set it in the
        ' debugger: 0 retries the failing statement, 1 leaves the function.
        If QBAPIV3Cl.MyTesting = True Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then
                Exit Function
            End If
        Else
            ' Outside testing, execution continues after the failing statement only if L already
            ' holds 2; otherwise the error is reported and control goes to Done.
            If L = 2 Then Resume Next
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        ' Resume Done clears the error and returns through the logging step, with BoolRet still
        ' False unless the call had already set it.
        Resume Done

    End Function

    Function ItemServiceModSubOld(pListID As String, pEditSequence As String, Optional ByVal pName As String = "",
                               Optional ByVal pActive As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim Ndx As Integer = 0
        Dim ErrStr As String = ""
        Dim L As Integer

        On Error GoTo [Catch]


        Exit Function
[Catch]:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Service Mod Sub Err=" & Ern & " " & Erd
        If QBAPIV3Cl.MyTesting = True Then
            Stop
            Resume
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

    End Function

    ''' <summary>
    ''' Copies descriptions, sale price and purchase cost from strings into an existing Item,
    ''' returning True when no error occurs and False through the handler otherwise.
    ''' </summary>
    Public Function doItemInventoryCommon _
        (ByRef pObj As Intuit.Ipp.Data.Item,
         Optional ByVal pDesc As String = "",
         Optional ByVal pDescPurchase As String = "",
         Optional ByVal pPriceStr As String = "",
     Optional ByVal pCostStr As String = "",
    Optional ByRef pLevel As Short = 1,
    Optional ByRef pOutReason As String = ""
    ) As Boolean

        Dim RetCode As Short
        Dim Ndx As Integer = 0
        Dim LvlCnt As Integer = 0
        Dim Lvl As Short
        Dim L1, L2, L3, L4 As Integer

        Dim ErrStr As String = ""
        Dim ClassStr, ClassListIDStrAR, AssetStr, AssetListIDStrAR As String
        Dim ExpenseStr, ExpenseListIDAR As String
        ClassStr = ""
        ClassListIDStrAR = ""
        AssetStr = ""
        AssetListIDStrAR = ""
        ExpenseStr = ""
        ExpenseListIDAR = ""
        ModName = "do Item Inventory Common "
        Dim sType As String = pObj.Type.ToString
        On Error GoTo [Catch]
        pOutReason = ""

        CostDbl = FixVal(pCostStr, False, True)
        If CostStr <> "" Then
            If CostDbl <> 0 Then CostStr = Format(CostDbl, FormatPrice)
        End If


        ' Each empty description borrows the other, so pDesc "Widget" with an empty purchase
        ' description gives "Widget" for both; if both are empty they stay empty.
        If pDescPurchase = "" Then pDescPurchase = pDesc
        If pDesc = "" Then pDesc = pDescPurchase

        ' The fields are written only when QBAPIV3Cl.ThisItemNdx is zero or more; otherwise the
        ' item is left untouched and the function still returns True.
        If QBAPIV3Cl.ThisItemNdx > -1 Then
            QBSetVal(pObj.PurchaseDesc, pDescPurchase, False, False, False, True, False, "")
            QBSetVal(pObj.Description, pDesc, False, False, False, True, False, "")

            QBSetVal(pObj.UnitPrice, pPriceStr, False, False, False, True, False, "")
            ' The Specified flags are set even when the price or cost string is empty, so these
            ' properties are always marked for sending whenever this block runs.
            pObj.UnitPriceSpecified = True

            QBSetVal(pObj.PurchaseCost, pCostStr, False, False, False, True, False, "")
            pObj.PurchaseCostSpecified = True
        End If

        ' Set only after the body finishes, so an error routed through Resume Done leaves the
        ' result False.
        doItemInventoryCommon = True
Done:
        Exit Function
[Catch]:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Item Inventory Common  err " & Ern & " " & Erd
        If QBAPIV3Cl.MyTesting = True Then
            Stop
            Resume
        End If
        pOutReason = Msg
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Resume Done

    End Function

    Function TxnDelSub(ByRef pTxnID As Object,
                        ByRef pTransType As Object,
                        Optional ByRef pOutReason As String = ""
                        ) As Boolean

    End Function

    ''' <summary>
    ''' Forwards the name, transaction ID, reference number and date ranges to QBAPIPaymentQuerySub
    ''' for payments of every paid status, with pColTrns receiving the matches; success means the
    ''' returned list is not empty.
    ''' </summary>
    Function ReceivePaymentQuerySub(
                           Optional ByRef pName As String = "",
                           Optional ByRef pRefNum As String = "",
                           Optional ByRef pTxnID As String = "",
                           Optional ByRef pGetLines As String = "",
                           Optional ByRef pFromTxnDate As String = "", Optional ByRef pToTxnDate As String = "",
                           Optional ByRef pMaxNum As String = "",
                           Optional ByRef pColTrns As Collection = Nothing, Optional ByVal pColClear As Boolean = True,
                           Optional ByRef pColApplied As Collection = Nothing,
                           Optional ByRef pFromModDate As String = "", Optional ByRef pFromModTime As String = "", Optional ByRef pToModDate As String = "", Optional ByRef pToModTime As String = "",
                            Optional ByRef pOutObjRet As Intuit.Ipp.Data.Payment = Nothing,
                            Optional ByRef pOutCnt As Integer = -3,
                            Optional ByRef pOutReason As String = ""
                            ) As Boolean

        Dim Ndx As Integer = 0
        Dim L1, L2, L3, L4 As Integer

        ' Starts at 0 so callers see 0 unless a non-empty list comes back.
        pOutCnt = 0

        On Error GoTo ErrHand

        Dim MyRet As Boolean, MyRetStr As String
        Dim MyRetList As List(Of Intuit.Ipp.Data.Payment)
        Dim ErrStr As String = ""


        MyRetList = QBAPIV3Cl.QBAPIPaymentQuerySub(pName, pTxnID, pDocNum:=pRefNum, pTxnDateFrom:=pFromTxnDate, pTxnDateTo:=pToTxnDate, pModDateFrom:=pFromModDate, pModDateTo:=pToModDate, pPaidStatus:=QBAPIV3Cl.enPaidStatus.All, pOutRetObj:=Nothing, pOutCollection:=pColTrns, pOutReason:=pOutReason)

        MyRet = Not aIsNothingOrEmpty(MyRetList, ErrStr)
        If MyRet = True Then
            ' The count is read from the collection filled by the query, while the returned object
            ' is the first element of the list.
            pOutCnt = pColTrns.Count
            pOutObjRet = MyRetList.Item(0)
        End If
        ' The log shows "none" for a Nothing list, or for example " Cnt=3" when three payments
        ' come back.
        MyRetStr = "none"
        If MyRetList IsNot Nothing Then
            MyRetStr = " Cnt=" & MyRetList.Count
        End If

        ErrStr = "Receipt Payment Query Sub Exit " & MyRet & " " & pOutReason & " cnt=" & MyRetStr
        fnDebug(ErrStr, 5, False, True, True, False, False)
        Return MyRet
ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Receive Payment Query Sub err=" & Ern & " " & Erd
        If QBAPIV3Cl.MyTesting = True Then
            Stop
            Resume
        End If
        ' The handler does not resume, so the function ends and returns False with the message in
        ' pOutReason.
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

    End Function


    ''' <summary>
    ''' Queries tax codes by name or ListID, appends each TaxCode to pCol and its name to pAR, and
    ''' returns False when opening fails, nothing is found or an error is handled.
    ''' </summary>
    Function SalesTaxCodeQuerySub(Optional ByRef pName As String = "",
                           Optional ByRef pListID As String = "",
                        Optional ByRef pAR() As String = Nothing, Optional ByRef pCol As Collection = Nothing,
                        Optional ByRef pTaxableAR() As Boolean = Nothing,
                                Optional ByRef pActiveAR() As Boolean = Nothing,
                           Optional ByRef pActive As Object = "", Optional ByRef pActiveStr As Object = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim Ndx As Integer = 0
        Dim L1, L2 As Integer
        Dim MyRet As Boolean


        On Error GoTo [Catch]
        pOutReason = ""

        ' Creates the output array and collection when the caller passes none, so the loop below
        ' can fill them.
        If IsNothing(pAR) Then ReDim pAR(0)
        If pCol Is Nothing Then pCol = New Collection

        Dim Lvl As Short
        Dim Rows As Long, TransCnt As Long
        Dim BoolRet As Boolean
        BoolRet = QBOpen("", True, False, "", False, True, "XML", pOutReason)
        ' A failed open skips the query and returns False with QBOpen's reason.
        If BoolRet = False Then
            GoTo Done
        End If

        Dim ErrStr As String = ""
        Dim iRS As Object, j As Short, RetCnt As Integer = 0

        iRS = QBAPIV3Cl.QBAPITaxCodeQuerySub(pName, pListID, pOutReason)
        If (aIsNothingOrEmpty(iRS, ErrStr)) Then
            pOutReason = "Not Found " & pName & "/" & pListID
            GoTo Done
        End If
        ' ReDim uses the count as the upper bound, so three codes give four slots: names fill
        ' indexes 0 to 2 and index 3 stays Nothing.
        ReDim pAR(CInt(iRS.count))
        j = 0

        For Each iLT As Intuit.Ipp.Data.TaxCode In iRS
            ' pCol is appended to and never cleared, so a collection passed in keeps its earlier
            ' entries.
            pCol.Add(iLT)
            pAR(j) = iLT.Name
            j += 1
        Next
        j = 0
        ' ReDim without Preserve leaves each of these arrays with one False element, whatever the
        ' caller passed.
        ReDim pTaxableAR(j)
        ReDim pActiveAR(j)
        MyRet = True
Done:
        fnDebug("Sales Tax Code Query Sub " & MyRet & pOutReason & " count=" & RetCnt, 5, False, True, True, False, False)
        Return MyRet
[Catch]:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Sales Tax Code Query Sub err=" & Ern & " " & Erd
        If QBAPIV3Cl.MyTesting = True Then
            Stop
            ' Error 438, an unsupported member on a late-bound object, skips the failing
            ' statement, and qbErrNotInVer returns False without reporting; the same rules apply
            ' outside testing.
            If Ern = 438 Then Resume Next
            If Ern = qbErrNotInVer Then Return False
            Resume
        End If
        If Ern = 438 Then Resume Next
        If Ern = qbErrNotInVer Then Return False
        pOutReason = Msg
        ' Other errors are reported as INFO, and the function then ends, returning False.
        DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

    End Function
    Function ItemDiscountQuerySub(Optional ByRef pItem As Object = "",
                           Optional ByRef pActive As Object = 1, Optional ByRef pFromModDate As Object = "", Optional ByRef pToModDate As Object = "",
                        Optional ByRef pFromCreatedDate As Object = "", Optional ByRef pToCreatedDate As Object = "",
                        Optional ByRef pItemType As Object = "",
                       Optional ByRef pListIDAR As Object = "",
                       Optional ByRef pListID As Object = "",
                        Optional ByRef pReportErr As Object = False,
                        Optional ByRef pCol As Collection = Nothing, Optional ByRef pAR As Object = Nothing, Optional ByRef pOutRetObj As Object = Nothing,
                           Optional ByRef pOutReason As String = "") As Boolean

    End Function

    Function ItemOtherChargeQuerySub(Optional ByRef pItem As String = "",
                           Optional ByRef pActive As Object = 1,
                        Optional ByRef pFromModDate As String = "", Optional ByRef pToModDate As String = "",
                        Optional ByRef pFromCreatedDate As String = "", Optional ByRef pToCreatedDate As String = "",
                        Optional ByRef pItemType As String = "",
                       Optional ByRef pListIDAR() As String = Nothing,
                       Optional ByRef pListID As String = "",
                        Optional ByRef pReportErr As Boolean = False,
                        Optional ByRef pCol As Collection = Nothing, Optional ByRef pAR() As String = Nothing, Optional ByRef pOutRetObj As Object = Nothing,
                           Optional ByRef pOutReason As String = "") As Boolean

    End Function
    Function ItemPaymentQuerySub(Optional ByRef pItem As Object = "",
                           Optional ByRef pActive As Object = 1, Optional ByRef pFromModDate As Object = "", Optional ByRef pToModDate As Object = "",
                        Optional ByRef pFromCreatedDate As Object = "", Optional ByRef pToCreatedDate As Object = "",
                        Optional ByRef pItemType As Object = "",
                       Optional ByRef pListIDAR As Object = "",
                       Optional ByRef pListID As Object = "",
                        Optional ByRef pReportErr As Object = False,
                        Optional ByRef pCol As Collection = Nothing, Optional ByRef pAR As Object = Nothing, Optional ByRef pOutRetObj As Object = Nothing,
                           Optional ByRef pOutReason As String = "") As Boolean

    End Function

#End If
End Class
