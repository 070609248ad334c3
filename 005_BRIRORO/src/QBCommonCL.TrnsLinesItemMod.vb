' Builds QuickBooks Online transaction lines and item updates for the shared QBCommonCL class by
' passing arguments on to the QBAPIV3Cl and aQB helpers and reporting the outcome. The shipping
' and discount helpers take a List(Of Line) owned by the caller, append the line the API helper
' returns only when it is not Nothing, and report whether that happened, leaving any failure text
' in pOutReason. ItemModSub needs an Id and a SyncToken, then forwards a single item update. The
' routines log through fnDebug at level 5, and their error handlers write the shared fields Ern,
' Erd and Msg. When QBAPIV3Cl.MyTesting is True, the handlers break into the debugger. Option
' Compare Text makes the string comparisons in this file case-insensitive.
Option Compare Text

Imports Microsoft.VisualBasic.FileIO

Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.LinqExtender
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Utility
Imports System.ComponentModel


Partial Public Class QBCommonCL
    '=== from getform.bas
    'from QBErrorCodes Parameters.cls
    '=== Vendor Fields

    '====== Estimate vars
    '======  new prod get

    '----- shd be in tranlinebase
    Public Function TrnsSalesTaxLineAddSub(ByRef pObj As Object, ByRef pCust As String, Optional ByRef pDate As String = "", _
        Optional ByRef pItem As String = "", Optional ByRef pQty As String = "", Optional ByRef pPrice As String = "", Optional ByRef pAmt As String = "", _
        Optional ByRef pDesc As String = "", Optional ByRef pDoTax As Object = True, Optional ByRef pPending As String = "", _
        Optional ByRef pShipMethod As String = "", Optional ByRef pTemplate As String = "", Optional ByRef pRep As String = "", _
        Optional ByRef pClass As String = "", Optional ByRef pClassListID As String = "", _
        Optional ByRef pLineClass As String = "", Optional ByRef pLineClassListID As String = "", _
        Optional ByRef pServiceDate As String = "", Optional ByRef pGroup As Object = False, Optional ByRef pAccnt As String = "", _
        Optional ByVal pAllowBlankRefNO As Boolean = False, Optional ByVal pPoNum As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim Rng As Integer = 0
        Dim Ct As Integer = 0
        Dim RpsR As Integer = 0
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim MyItemRef As String = ""
        Dim MyPriceLevelRef As String = ""
        Dim MyAmt As String = ""
        Dim MySalesTaxCodeRef As String = ""
        Dim MyQty As String = ""
        Dim MysalesTaxItemCode As String = ""
        ' From here on, any runtime error jumps to L1, which shows the error dialog and then falls
        ' off the end of the function, so it returns False.
        On Error GoTo L1
        ' pOutReason is cleared first, so callers see an empty reason whenever no error occurs.
        pOutReason = ""
        Dim myMsg As String = "Trns Sales Tax Line Add Sub entered," & pCust & "," & pDate
        fnDebug(myMsg, 5, False, True, True, False, False)
        ' The function returns True straight after logging and builds no line, so callers get
        ' success with nothing added. The handler below can only be reached if building the
        ' message or calling fnDebug raises.
        Return True 'Now handled in TransCLline?
L1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Trans Sales Tax Line Add Sub Err=" & Ern & " " & Erd
        ' In testing mode, Stop breaks into the debugger. L is set to 0 first, so by default the
        ' handler retries. Changing L in the debugger picks another path: 0 retries the failing
        ' statement, 1 leaves the function, and 2 skips to the next statement.
        If QBAPIV3Cl.MyTesting = True Then
            L = 0
            Stop
            Select Case L
                Case 0 : Resume
                Case 1 : Exit Function
                Case 2 : Resume Next
            End Select
        End If
        ' The error text gets a prefix and is copied to pOutReason before the dialog, so the
        ' caller keeps the reason even if the process goes on.
        Msg = "Unable to complete TrnsSales Line Add " & vbCrLf & Msg
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        ' The shared RetB is checked after the dialog call. When it equals vbCancel, the main
        ' form's message text is set to the aborted notice.
        If RetB = vbCancel Then
            formMainlblMsgText = "Operation aborted (TST38)"
        End If
    End Function
    '----- shd be in tranlinebase
    Public Function TrnsShippingLineAddSub(ByVal pLineAR As List(Of Intuit.Ipp.Data.Line), ByVal pAmt As String, _
                                            ByRef pObj As Object, Optional ByVal pItem As String = SHIPPING_ITEM_ID, _
                                           Optional ByRef pItemId As String = SHIPPING_ITEM_ID, Optional ByRef pDesc As String = "", _
                                            Optional pTaxCode As String = "", Optional pTaxCodeId As String = "", _
                                            Optional ByRef pOutReason As String = "") _
                                            As Object
        '============================================================================
        Dim myRes As Boolean
        Dim Rng As Integer = 0
        Dim Ct As Integer = 0
        Dim RpsR As Integer = 0
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim MyItemRef As String = ""
        Dim MyPriceLevelRef As String = ""
        Dim MyAmt As String = ""
        Dim MySalesTaxCodeRef As String = ""
        Dim MyQty As String = ""
        Dim MysalesTaxItemCode As String = ""
        ' The reason is cleared before the call, so any non-empty value afterwards comes from
        ' QBAPIShippingLineAddSub.
        pOutReason = ""
        Dim myLine As Intuit.Ipp.Data.Line
        Dim myMsg As String = "Trns Shipping Line Add Sub entered TaxCode=" & pTaxCode & " TaxId=" & pTaxCodeId
        fnDebug(myMsg, 5, False, True, True, False, False)
        '------ ALREADY DONE IN CL
        myLine = QBAPIV3Cl.QBAPIShippingLineAddSub(pAmt, pTaxCodeId, pTaxCode, "", Nothing, pItem, pItemId, pOutReason)
        ' The API helper receives the tax code id before the tax code name, then an empty string,
        ' Nothing, pItem and pItemId. A result of Nothing counts as failure.
        myRes = (myLine IsNot Nothing)
        If myRes Then
            ' Only a line that is not Nothing is appended, so each call adds at most one entry to
            ' the caller's list.
            pLineAR.Add(myLine)
        End If
        myMsg = "Trns Shipping Line Add Sub exit " & myRes
        fnDebug(myMsg, 5, False, True, True, False, False)
        ' The Boolean is returned boxed as an Object. There is no error handler here, so
        ' exceptions from the API call or the list reach the caller.
        Return myRes
    End Function
    '----- shd be in tranlinebase
    Function TrnsDiscountLineAddSub(ByVal pLineAR As List(Of Intuit.Ipp.Data.Line), ByRef pObj As Object, ByRef pCust As String, Optional ByRef pDate As String = "", _
       Optional ByRef pItem As String = "", Optional ByRef pQty As String = "", Optional ByRef pPrice As String = "", _
       Optional ByRef pAmt As String = "", Optional ByRef pDesc As String = "", Optional ByRef pDoTax As Boolean = True, Optional ByRef pPending As String = "", _
       Optional ByRef pShipMethod As String = "", Optional ByRef pTemplate As String = "", Optional ByRef pRep As String = "", _
       Optional ByRef pClass As String = "", Optional ByRef pClassListID As String = "", _
       Optional ByRef pLineClass As String = "", Optional ByRef pLineClassListID As String = "", _
       Optional ByRef pServiceDate As String = "", Optional ByRef pGroup As Boolean = False, Optional ByRef pAccnt As String = "", Optional ByRef pTaxable As String = "", _
       Optional ByVal pDiscountAccnt As String = "Discounts Given", Optional ByRef pOutInDiscountAccntId As String = "", Optional ByRef pOutReason As String = "") As Boolean
        '===============================================================
        Dim myRes As Boolean
        Dim Rng As Integer = 0
        Dim Ct As Integer = 0
        Dim RpsR As Integer = 0
        Dim MyItemRef As String = ""
        Dim MyPriceLevelRef As String = ""
        ' Runtime errors jump to L0, which records the error in pOutReason and returns False.
        On Error GoTo L0
        Dim myMsg As String = "Trns Discount Tax Line Add Sub entered," & pCust & "," & pDate
        fnDebug(myMsg, 5, False, True, True, False, False)
        Const myDiscountAccnt As String = "Discounts Given"
        Const lineDetailType As String = "DiscountLineDetail"
        Dim myLine As Intuit.Ipp.Data.Line = New Intuit.Ipp.Data.Line
        Dim myDiscountLineDetail As Intuit.Ipp.Data.DiscountLineDetail = New Intuit.Ipp.Data.DiscountLineDetail
        ' The amount goes in as text. The account name defaults to "Discounts Given" and is passed
        ' with pOutInDiscountAccntId, and the three inputs in between are passed as Nothing.
        myLine = QBAPIV3Cl.QBAPIDiscountLineAddSub(pAmt, Nothing, Nothing, Nothing, pDiscountAccnt, pOutInDiscountAccntId, pOutReason)
        myRes = (Not myLine Is Nothing)
        If myRes Then
            pLineAR.Add(myLine)
        End If
        ' The result is True only when a line was added. A failed add also shows as no new entry in
        ' pLineAR and as the reason in the exit log.

        myMsg = "Trans Discount Line Add Sub Exit " & myRes & " " & pOutReason
        fnDebug(myMsg, 5, False, True, True, False, False)
        Return myRes
L0:
        Ern = Err.Number
        Erd = Err.Description
        ' The error text replaces whatever pOutReason held, including any reason the API helper
        ' had set.
        pOutReason = "Trns Discount Line Add Sub  err=" & Ern & " " & Erd
        If QBAPIV3Cl.MyTesting = True Then
            L = 0
            Stop
            Select Case L
                Case 0 : Resume
                ' Choosing 1 in the debugger returns myRes as it stood when the error happened,
                ' which is False unless the line had already been checked.
                Case 1 : Return myRes
                Case 2 : Resume Next
            End Select
        End If
        Msg = pOutReason
        fnDebug(pOutReason, 5, False, True, True, False, False)
        ' Assigning Nothing to a Boolean result gives False, so an error reports failure while
        ' pOutReason holds the error number and description.
        TrnsDiscountLineAddSub = Nothing
    End Function
    '====================================================================================================================
    Public Function ItemModSub(ByRef pListID As String, ByVal pEditSequence As String, Optional ByRef pItem As Intuit.Ipp.Data.Item = Nothing, _
    Optional pName As String = "", Optional pType As ItemTypeEnum = Nothing, _
    Optional pAccntIncome As String = Nothing, Optional pAccntIncomeId As String = Nothing, _
    Optional pAccntCogsExp As String = Nothing, Optional pAccntCogsExpId As String = Nothing, _
    Optional pAccntAsset As String = Nothing, Optional pAccntAssetId As String = Nothing, _
    Optional pDesc As String = Nothing, Optional pDescPurchase As String = Nothing, _
    Optional pPrice As String = Nothing, _
    Optional pCost As String = Nothing, Optional pTaxCode As String = Nothing, Optional pTaxCodeId As String = Nothing, _
    Optional pTaxCodePurchase As String = Nothing, Optional pTaxCodePurchaseId As String = Nothing, _
    Optional ByVal pTaxIncludedStr As String = "", Optional pTaxable As String = Nothing, _
    Optional pVendor As String = Nothing, Optional pVendorId As String = Nothing, Optional ByVal pMPN As String = Nothing, Optional ByVal pActive As String = Nothing, _
    Optional ByVal pParent As String = Nothing, Optional ByVal pParentId As String = Nothing, _
    Optional ByVal pQty As String = Nothing, Optional ByVal pReOrderPoint As String = Nothing, _
    Optional ByVal pSparse As Boolean = True, Optional ByRef pOutItemRet As Intuit.Ipp.Data.Item = Nothing, Optional ByVal pOutListID As String = "", _
    Optional ByVal pSKU As String = "", Optional ByRef pOutReason As String = "") _
    As Boolean
        ' Errors go to L1. Most of them end at L0, which writes the exit log, but qbErrNotInVer
        ' skips ahead instead.
        On Error GoTo L1
        pOutReason = ""
        Dim myMsg As String = "Item Mod Sub " & pListID
        fnDebug(myMsg, 5, False, True, True, False, False)
        ' Both the Id and the SyncToken are required. A Nothing string also compares equal to "",
        ' so a missing argument takes this path. Jumping to L0 skips the update, and the result
        ' stays False.
        If pListID = "" OrElse pEditSequence = "" Then 'Get it from the item list???
            pOutReason = "ListID and/or EditSequence is missing "
            GoTo L0
        End If
        Dim myItem As New Intuit.Ipp.Data.Item
        Dim myItemOut As Intuit.Ipp.Data.Item
        ' The shared City, State and PostalCode fields are cleared before the update is built.
        City = ""
        State = ""
        PostalCode = ""

        ' Only Id, SyncToken and, through QBSetVal, FullyQualifiedName are set on this object. The
        ' other item values reach the helper as separate arguments.
        myItem = New Intuit.Ipp.Data.Item
        myItem.Id = pListID
        myItem.SyncToken = pEditSequence
        With myItem
            QBSetVal(.FullyQualifiedName, pName, False, False, False, True, False, "")
        End With
        myItemOut = Nothing
        ' The sparse flag is passed as the literal True rather than pSparse, and pListID and
        ' pEditSequence are passed again after it. The helper's Boolean becomes this function's
        ' result, and its failure text arrives in pOutReason.
        ItemModSub = aQB.QBAPIItemModSub(myItem, myItemOut, CType(-3, ItemTypeEnum), "", pAccntIncome, pAccntIncomeId, pAccntCogsExp, pAccntCogsExpId, _
                                               pDesc, pDescPurchase, pPrice, pCost, pTaxCode, pTaxCodeId, pTaxCodePurchase, pTaxCodePurchaseId, _
                                               pTaxIncludedStr, pTaxable, pVendor, pVendorId, pMPN, pActive, pParent, pParentId, pQty, pReOrderPoint,
                                               True, pListID, pEditSequence, pAccntAsset, pAccntAssetId, pSKU, "", pOutReason)
        ' This reports what QBAPIItemModSub returned. False also comes back through the
        ' missing-id path or an error raised before this line.
L0:
        ' Both the normal path and the missing-id path log the final result and the reason here.
        myMsg = "Item Mod Sub Exit " & ItemModSub & " " & pOutReason
        fnDebug(myMsg, 5, False, True, True, False, False)
        ' Exit Function keeps the normal path from falling into the error handler.
        Exit Function
L1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Mod Sub  Err=" & Ern & " " & Erd
        ' An error equal to qbErrNotInVer resumes at the statement after the one that failed, so
        ' the update goes on without showing a dialog.
        If Err.Number = qbErrNotInVer Then
            Resume Next
        End If
        Msg = "Unable to complete Item Mod " & vbCrLf & Msg
        pOutReason = Msg
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        If RetB = vbCancel Then
            formMainlblMsgText = "Operation aborted (CMD38)"
        End If
        ' Resume L0 clears the error state and still writes the exit log. The result stays False
        ' unless QBAPIItemModSub had already returned before the error.
        Resume L0
    End Function
    '====================================================================================================================
    Public Function ItemModSubOld(ByRef pListID As String, ByVal pEditSequence As String, Optional ByRef pItem As Intuit.Ipp.Data.Item = Nothing, _
    Optional pName As String = "", Optional pType As ItemTypeEnum = Nothing, _
    Optional pAccntIncome As String = Nothing, Optional pAccntIncomeId As String = Nothing, _
    Optional pAccntCogsExp As String = Nothing, Optional pAccntCogsExpId As String = Nothing, _
    Optional pDesc As String = Nothing, Optional pDescPurchase As String = Nothing, _
    Optional pPrice As String = Nothing, _
    Optional pCost As String = Nothing, Optional pTaxCode As String = Nothing, Optional pTaxCodeId As String = Nothing, _
    Optional pTaxCodePurchase As String = Nothing, Optional pTaxCodePurchaseId As String = Nothing, _
    Optional pTaxable As String = Nothing, _
    Optional pVendor As String = Nothing, Optional pVendorId As String = Nothing, Optional ByVal pMPN As String = Nothing, Optional ByVal pActive As String = Nothing, _
    Optional ByVal pParent As String = Nothing, Optional ByVal pParentId As String = Nothing, _
    Optional ByVal pQty As String = Nothing, Optional ByVal pReOrderPoint As String = Nothing, _
    Optional ByVal pSparse As Boolean = True, Optional ByRef pOutItemRet As Intuit.Ipp.Data.Item = Nothing, Optional ByVal pOutListID As String = "", _
    Optional ByRef pOutReason As String = "") _
    As Boolean

    End Function
End Class
