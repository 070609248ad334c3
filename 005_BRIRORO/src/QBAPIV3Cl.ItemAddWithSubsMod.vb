' Creates inventory items whose names may be colon-separated hierarchies, adding any missing
' parent levels first, and updates existing items, through the Intuit IPP data service. The add
' routine normalizes the name and looks up the full path. When a parent is missing it either adds
' the parent as a category and creates the leaf under it, or recursively adds the parent path as
' an ordinary item before adding the leaf. A ByRef level counter goes up on entry and down on
' every exit, and failures force it negative so the recursion chain unwinds. Both routines fill
' the item through the shared set-up helper before sending, and report back through ByRef
' out-parameters and a reason string.
Option Compare Text
Imports System.Xml.Serialization
Imports System.IO
Imports System.Threading.Thread
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Exception
Imports System.Web

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Returns True only when the service accepted the new item, or when the recursive leaf call
    ''' succeeded in category mode. When the full name already exists, the found item comes back in
    ''' pOutItem and pOutItemAdd with pOutId and pOutSyncToken filled, but the result is False and
    ''' the reason is "Item Already Exists".
    ''' </summary>
    Shared Function QBAPIItemAddSubWithSubs(ByRef pOutItem As Item, pName As String, pType As ItemTypeEnum, pNameOriginal As String, Optional ByRef pLevel As Integer = 0,
    Optional pAccntIncome As String = Nothing, Optional pAccntIncomeId As String = Nothing, Optional pAccntCogsExp As String = Nothing, Optional pAccntCogsExpId As String = Nothing,
    Optional pAccntAsset As String = Nothing, Optional pAccntAssetId As String = Nothing,
    Optional pDesc As String = Nothing, Optional pDescPurchase As String = Nothing,
    Optional pPrice As String = Nothing, Optional pCost As String = Nothing,
    Optional pTaxCode As String = Nothing, Optional pTaxCodeId As String = Nothing,
    Optional pTaxCodePurchase As String = Nothing, Optional pTaxCodePurchaseId As String = Nothing, Optional pTaxIncludedStr As String = "",
    Optional pTaxable As String = Nothing, Optional pVendor As String = Nothing, Optional pVendorId As String = Nothing,
    Optional pMPN As String = Nothing, Optional pActive As String = Nothing,
    Optional pParent As String = Nothing, Optional pParentId As String = Nothing,
    Optional pQty As String = Nothing, Optional pReOrderPoint As String = Nothing,
    Optional pDOModIfExists As Boolean = False, Optional pAddToARandCol As Boolean = True,
    Optional pTrackQtyOnHandStr As String = "", Optional pInvStartDate As DateTime = Nothing,
    Optional ByRef pOutItemAdd As Item = Nothing, Optional ByRef pOutId As String = "", Optional ByRef pOutSyncToken As String = "", Optional pSKU As String = "", Optional pClass As String = "", Optional pClassID As String = "",
     Optional ByRef pOutReason As String = "") As Boolean
        Dim DoIIndx As Integer
        Dim HintTitle As String
        Dim thisName = CType(Nothing, String)

        pOutItem = Nothing
        Dim ok As Boolean = False
        Dim OriginalNameSplit = CType(Nothing, String())
        Dim NameSplit = CType(Nothing, String())

        Dim ADescr As String = ""
        Dim FirstParent As String = ""
        Dim AAcntNum As Integer
        Dim ZSale As Decimal = 0.0D
        Dim pParentSplit = CType(Nothing, String())
        Dim MsgItemNow As String = ""
        pOutReason = ""
        Dim ItemsFound As List(Of Item)
        Try
            HintTitle = "QB API Item Add Sub With Subs entered " & pName & " Parent=" & pParent & "/" & pParentId
            CommonStubNew.fnDebug(HintTitle, 5, False, True, True, False, False)
            ' A negative level on entry means an earlier call in this chain has failed, so nothing
            ' is attempted; Get_Out still decrements, so -1 comes back as -2.
            If pLevel < 0 Then
                pOutReason = "Level < 1 " & pLevel
                GoTo Get_Out
            End If

            ' Balanced by the decrement at Get_Out, so a successful call leaves the caller's
            ' counter unchanged.
            pLevel = pLevel + 1

            'Remove the spaces around the colon separators
            pName = Replace(Replace(pName, " :", ":"), ": ", ":")
            ' After the replacements, " Parts : Bolt " becomes " Parts:Bolt" and Trim gives
            ' "Parts:Bolt"; a blank or all-space name stops here.
            pName = Trim(pName)
            If pName = "" Then
                pOutReason = "No item name"
                GoTo Get_Out
            End If
            thisName = pName
            NameSplit = Split(thisName, ":")

            AAcntNum = UBound(NameSplit)
            OriginalNameSplit = Split(pNameOriginal, ":")

            thisName = pName
            ' "A:B:C" gives thisName "C". A name with no colon is created directly under whatever
            ' pParent and pParentId the caller passed; the recursive calls below rely on this.
            If thisName.Contains(":") Then
                thisName = NameSplit.Last
            Else
                ' We don't need to look for the item, we need to add it
                GoTo ADDtemindat
            End If
            ' Does the Item Exist?
            ItemsFound = QBAPIItemQuerySub(pName, Nothing, "", False, -1, "", Nothing, True, True, False, -4, "", "", False, pSKU, False, Nothing,
                                 0, -33, -3, Nothing, Nothing, True, pOutId, pOutSyncToken,
                                 "", "", "", "", "", "", "", "", False, "", pOutReason)
            ' The lookup uses the full path, so "A:B:C" matches only an item under A:B, not
            ' another item named C.
            If ItemsFound IsNot Nothing AndAlso ItemsFound.Count > 0 Then
                pOutReason = "Item Already Exists " & (pName)
                pOutItem = ItemsFound(0)
                pOutId = pOutItem.Id
                pOutSyncToken = pOutItem.SyncToken
                pOutItemAdd = pOutItem
                GoTo Get_Out
            End If
DoAdd:
            '  Need to add Items Parent 
            '  Parent Doesn't Exist, make it
            pOutItemAdd = New Item
            pOutItemAdd.Name = pName
            pOutItemAdd.FullyQualifiedName = pName

            ' Clone keeps NameSplit intact for the leaf lookup later. Dropping the last element of
            ' ["A","B","C"] leaves ["A","B"], so the parent path is "A:B".
            pParentSplit = NameSplit.Clone
            ReDim Preserve pParentSplit(pParentSplit.Length - 2) 'Remove the item itself to get the parent path
            pParent = Strings.Join(pParentSplit, ":")
            ' A name such as ":X" splits into "" and "X", so its parent is empty and X is created
            ' at the top level.
            If pParent = "" Then GoTo ADDtemindat

            ' A negative index means the parent path was not found in the loaded item list.
            DoIIndx = GetThisItemNdx(pParent, -4, "", True, Nothing, Nothing, 0, False, Nothing, False, False, True, "", -9,
                                     "", "", "", 0, False, False, False, "", True, "", Nothing, pOutReason)
            ADescr = ""
            If DoIIndx < 0 Then
                ' Not found, add the parent
                If ItemCategorySupported Then
                    ' Add the parent as a category
                    If Not (QBAPIItemCategoryAddSub(pOutItem, pParent, 1, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                                    "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                                    False, True, "", DateTime.MinValue, Nothing, pOutId, "", "", pOutReason)) Then
                        ' Here pLevel becomes -3 and then -4 at Get_Out.
                        If CommonStubNew.RetB = 2 Then  ' Is a service shutdown
                            pLevel = -3
                            GoTo Get_Out
                        Else
                            GoTo Get_Out
                        End If

                    End If
                    ' The new category's Id becomes the parent reference, and the recursive call
                    ' below creates only the leaf name under that category.
                    pParentId = pOutItem.Id
                    ADescr = thisName
                Else
                    ' Without categories, the whole parent path is created as an item with no
                    ' parent of its own. That call splits it again, so missing levels are created
                    ' from the top down.
                    ADescr = pParent
                    pParent = ""
                    pParentId = ""
                End If

                ' This loop body runs at most once, because every path leaves by GoTo Get_Out or
                ' Exit Do; pLevel is at least 1 here.
                Do While pLevel > 0
                    ' The recursive call passes blank price, cost, MPN, quantity, tracking flag
                    ' and SKU. It shares pOutItemAdd, pOutId, pOutSyncToken and pOutReason by
                    ' reference, so afterwards those hold the inner call's results.
                    pOutItem = New Item
                    ' recurse to add the parent
                    If Not QBAPIItemAddSubWithSubs(pOutItem, ADescr, pType, pNameOriginal, pLevel, pAccntIncome, pAccntIncomeId, pAccntCogsExp, pAccntCogsExpId, pAccntAsset, pAccntAssetId, pDesc, pDescPurchase, "", "", pTaxCode, pTaxCodeId, pTaxCodePurchase, pTaxCodePurchaseId, pTaxIncludedStr, pTaxable, pVendor, pVendorId, "", pActive, pParent, pParentId, "", pReOrderPoint, pDOModIfExists, pAddToARandCol, "", pInvStartDate, pOutItemAdd, pOutId, pOutSyncToken, "", pClass, pClassID, pOutReason) Then
                        pOutReason = " Item Add/Mod item failed " & ADescr & " " & pOutReason
                        ' The failure marker -2 becomes -3 at Get_Out, and any enclosing call sees
                        ' a failed result.
                        pLevel = -2
                        GoTo Get_Out

                    Else

                        ok = True
                    End If
                    ' In category mode the recursive call already created the leaf, so nothing
                    ' remains to add. Otherwise, for "A:B:C", the parent "A:B" now exists, and the
                    ' leaf "C" is added below with pParent "A:B".
                    If ItemCategorySupported OrElse pLevel < 1 Then GoTo Get_Out
                    pParent = ADescr
                    ADescr = NameSplit.Last
                    pOutItem = New Item
                    If ItemCategorySupported Then
                        pLevel -= 1
                    End If
                    Exit Do
                Loop
            End If

ADDtemindat:
            ' Item it self
            pOutItemAdd = New Item
            ' thisName is now the leaf segment, and pParent is either the parent path or the
            ' caller's value. The shared set-up helper is also used by QBAPIItemModSub; here it
            ' gets mode "A" and no sparse flag or Id.
            If Not QBAPIItemAddModCommonSetupSub(pOutItemAdd,
                                                thisName,
                                                pType,
                                                pAccntIncome, pAccntIncomeId,
                                                pAccntCogsExp, pAccntCogsExpId,
                                                pAccntAsset, pAccntAssetId,
                                                pDesc, pDescPurchase,
                                                pPrice, pCost,
                                                pTaxCode, pTaxIncludedStr, pTaxCodeId, pTaxCodePurchase, pTaxCodePurchaseId, pTaxable,
                                                pVendor, pVendorId,
                                                Nothing, Nothing,
                                                pParent, pParentId,
                                                pQty, Nothing,
                                                False, pAddToARandCol,
                                                pTrackQtyOnHandStr, pInvStartDate,
                                                pSKU, "A", pClass, pClassID, False, "", pOutReason) Then
                pOutReason = " Item Add/Mod item failed " & pName & " " & pOutReason
                If MyTesting Then Stop
                GoTo Get_Out
            End If

        Catch ex As Exception
            ' Errors while preparing the item skip the service call entirely.
            pOutReason = "AB API Item Add Err before Service " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message()
            If MyTesting Then Stop
            GoTo Get_Out

        End Try

        Try

            ' This point is reached only through the ADDtemindat path after the set-up helper
            ' succeeds.
            pOutItem = TheDataService.Add(pOutItemAdd)

            ok = Not (pOutItem Is Nothing)
            If ok Then
                If pAddToARandCol Then
                    ' The result is ignored, so a failure to record the item in the local
                    ' collections does not change the returned value. ItemXndx and ItemCollection
                    ' are shared across calls.
                    If Not AddItemToARandCollection(pName, pOutItem, pType, Nothing, ItemXndx, True,
                                                    ItemCollection, False, pOutReason) Then
                    End If
                End If

                ' The outputs take the stored copy from the service, including the Id and
                ' SyncToken that later updates need.
                pOutId = pOutItem.Id
                pOutSyncToken = pOutItem.SyncToken
                pOutItemAdd = pOutItem

            Else
                pOutReason = " item failed to be created "
            End If

        Catch ex As Exception
            pOutReason = "QB API Item Add Sub With Subs  Err= " & ex.Message & vbCrLf & pOutReason

            Dim tex As IdsException = TryCast(ex.InnerException, IdsException)
            ' The IDS exception message is appended only when it carries inner errors.
            If tex IsNot Nothing AndAlso tex.InnerExceptions IsNot Nothing AndAlso tex.InnerExceptions.Count > 0 Then pOutReason &= vbCrLf & tex.Message

            ' The serialized request is logged to show which fields the service rejected.
            If pOutItemAdd IsNot Nothing Then CommonStubNew.fnDebug("Item Request=" & vbCrLf & XmlSerializeObj2String(pOutItemAdd, "", ""), 5, False, True, True, False, False)

            Dim StackLastLines As String = Right(ex.StackTrace, 10)
            If MyTesting = True Then
                Stop
            End If
            GoTo Get_Out
        End Try
Get_Out:
UseBelow:
Return1:
        ' Every exit passes through here, so the counter drops exactly once per entry.
        pLevel = pLevel - 1
        CommonStubNew.fnDebug("QB API Item Add Sub With Subs  Exit " & ok & " " & pOutReason & " Level=" & pLevel & " Item=" & pName & " Id=" & pOutId & " Sync=" & pOutSyncToken, 5, False, True, True, False, False)
        QBAPIItemAddSubWithSubs = ok

    End Function
    ''' <summary>
    ''' Updates an existing item. The Id and the current sync token are both required. On success,
    ''' pOutInSyncToken receives the new token, so the next update of the same item must pass that
    ''' value back.
    ''' </summary>
    Function QBAPIItemModSub _
(ByRef pItem As Item, ByRef pOutItemRet As Item,
    Optional pType As ItemTypeEnum = -3, Optional pName As String = "",
    Optional pAccntIncome As String = Nothing, Optional pAccntIncomeId As String = Nothing, Optional pAccntCogsExp As String = Nothing, Optional pAccntCogsExpId As String = Nothing,
    Optional pDesc As String = Nothing, Optional pDescPurchase As String = Nothing,
    Optional pPrice As String = Nothing, Optional pCost As String = Nothing,
    Optional pTaxCode As String = Nothing, Optional pTaxCodeId As String = Nothing,
    Optional pTaxCodePurchase As String = Nothing, Optional pTaxCodePurchaseId As String = Nothing, Optional pTaxIncludedStr As String = "",
    Optional pTaxable As String = Nothing, Optional pVendor As String = Nothing, Optional pVendorId As String = Nothing, Optional pMPN As String = Nothing, Optional pActive As String = Nothing,
    Optional pParent As String = Nothing, Optional pParentId As String = Nothing,
    Optional pQty As String = Nothing, Optional pReOrderPoint As String = Nothing,
     Optional pSparse As Boolean = True, Optional pId As String = "", Optional ByRef pOutInSyncToken As String = "",
     Optional pAccntAsset As String = "", Optional pAccntAssetId As String = "", Optional pSKU As String = "",
     Optional pAddMod As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim aBname As String = Nothing
        Dim ok As Boolean = False
        pOutItemRet = Nothing
        Dim pQtyCDec = CType(0.0, Decimal)
        pOutReason = ""
        Try

            ' Each missing input adds its own text to the reason, for example "ID is missing Sync
            ' Token is missing ".
            If pItem Is Nothing Then
                pOutReason = "Item is nothing " & pName
                GoTo Get_Out
            End If
            If pId = "" OrElse pOutInSyncToken = "" Then
                If pId = "" Then pOutReason &= "ID is missing "
                If pOutInSyncToken = "" Then pOutReason &= "Sync Token is missing "
                GoTo Get_Out
            End If

            With pItem
                ' Name and FullyQualifiedName are set from the same pName, as in the add routine.
                QBSetVal(.Name, pName, False, False, False, True, False, -4, "")
                QBSetVal(.FullyQualifiedName, pName, False, False, False, True, False, -4, "")
            End With


            ' The default of -3 leaves the item's type untouched.
            If pType >= 0 Then
                pItem.Type = pType
                pItem.TypeSpecified = True
            End If
            ' A sparse update sends only the fields that are set, so properties left empty keep
            ' their stored values.
            pItem.sparse = pSparse
            pItem.sparseSpecified = True

            '  Pass the sparse state
            If Not QBAPIItemAddModCommonSetupSub(pItem, pName, pType, pAccntIncome, pAccntIncomeId, pAccntCogsExp, pAccntCogsExpId,
                                      pAccntAsset, pAccntAssetId,
                                      pDesc, pDescPurchase,
                                      pPrice, pCost,
                                      pTaxCode, pTaxIncludedStr, pTaxCodeId, pTaxCodePurchase, pTaxCodePurchaseId, pTaxable,
                                      pVendor, pVendorId,
                                      Nothing, pActive,
                                      pParent, pParentId,
                                      pQty, Nothing,
                                      False, True, "", DateTime.MinValue,
                                      pSKU, pAddMod, "", "", pSparse, pId,
                                      pOutReason) Then
                pOutReason = " Item Mod Common failed " & pOutReason
                GoTo Get_Out
            End If

            ' Update returns the item as stored by the service, including its new SyncToken.
            pOutItemRet = TheDataService.Update(pItem)


            ok = Not (pOutItemRet Is Nothing)
            If ok Then
                pOutReason = " pItem Mod ok "
            Else
                pOutReason = " pItem failed to be moded "
            End If
            pOutInSyncToken = pOutItemRet.SyncToken

            ' The success path returns here without writing the exit log line.
            Return ok
        Catch ex As Exception
            Dim aReason As String = ""
            pOutReason = "AB API Item Mod Sub  Err=" & CommonStubNew.Ern & " " & ex.Message
            Dim StackLastLines As String = Right(ex.StackTrace, 10)

            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            If MyTesting Then Stop
            ' The reason is handed to the shared error reporter with Yes, No and Cancel choices;
            ' the function then falls through to Get_Out and returns False.
            CommonStubNew.DoErrorsNoReturnCancelStop(pOutReason, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", vbYesNoCancel, vbNo, False, False, True, 1, True, Nothing)

        End Try
' Reached after validation failures and after the Catch.
Get_Out:
        Dim MsgNow As String = "AB API Item Mod Sub Exit " & ok & " " & pOutReason
        CommonStubNew.fnDebug(MsgNow, 5, False, True, True, False, False)
        Return ok

    End Function

    Shared Function QBAPIItemModSubOld _
(ByRef pItem As Item, ByRef pOutItemRet As Item,
    Optional pType As ItemTypeEnum = -3, Optional pName As String = "",
    Optional pAccntIncome As String = Nothing, Optional pAccntIncomeId As String = Nothing, Optional pAccntCogsExp As String = Nothing, Optional pAccntCogsExpId As String = Nothing,
    Optional pDesc As String = Nothing, Optional pDescPurchase As String = Nothing,
    Optional pPrice As String = Nothing, Optional pCost As String = Nothing,
    Optional pTaxCode As String = Nothing, Optional pTaxCodeId As String = Nothing,
    Optional pTaxCodePurchase As String = Nothing, Optional pTaxCodePurchaseId As String = Nothing,
    Optional pTaxable As String = Nothing, Optional pVendor As String = Nothing, Optional pVendorId As String = Nothing, Optional pMPN As String = Nothing, Optional pActive As String = Nothing,
    Optional pParent As String = Nothing, Optional pParentId As String = Nothing,
    Optional pQty As String = Nothing, Optional pReOrderPoint As String = Nothing,
    Optional pSparse As Boolean = True, Optional pId As String = Nothing, Optional pSyncToken As String = Nothing,
    Optional pAccntAsset As String = "", Optional pAccntAssetId As String = "", Optional pOutReason As String = "") As Boolean
        Dim aBname As String = Nothing
        Dim ok As Boolean = False
        Return ok
    End Function
End Class
