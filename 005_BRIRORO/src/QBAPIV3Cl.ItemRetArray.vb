' Turns an Intuit IPP Item into a row of the class's parallel ItemX arrays (name, full name, type,
' price, cost, accounts, tax code, vendor, class, SKU, timestamps) and, in AddItemToAR, can also
' put the item into an item Collection. GetItemRetFromOrType sorts the item by its ItemTypeEnum,
' reads its fields into locals, and writes the row at ItemXndx only when asked to add or update;
' an add then moves ItemXndx on. AddItemToAR replaces a matching Collection entry in place or
' appends one. It then fills the row picked from pNdx, ThisItemNdx or ItemXndx and moves those
' counters. Both call CheckItemXBounds before writing rows, set the shared WhereAt breadcrumb, and
' send errors to an Errand1 handler that fills pOutReason. With Option Compare Text, every = and
' <> on strings here ignores case.
Option Compare Text

#Region "Imports"

Imports System.Web.HttpContext
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Utility
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Exception
Imports System.Xml 'Import xml namespace


#End Region

Partial Public Class QBAPIV3Cl

    'v1.0.0.38 new function for ItemRet from OrItemRet

#Region "GetItemRetFromOrType"

    Public Function GetItemRetFromOrType(ByRef pOrItemRet As Item, Optional ByRef pAddItemX As Boolean = False, Optional ByRef pUpdateItemX As Boolean = False, Optional ByRef pItemNdx As Integer = 0, Optional ByRef pOutReason As String = "") As Item

        Dim PrefVendorName As String
        Dim t As Integer = 0, AcctNameLen As Integer = 0, AcctNumLen As Integer = 0, AcctTypeLen As Integer = 0, AcctSubTypeLen As Integer = 0
        Dim ItemSrchNm As String = "", ItemSrchStr As String = "", garb As String = "", ParName As String = "", ItemSKU As String = ""
        Dim TmpStr As String = ""
        On Error GoTo Errand1

        Dim ItemRet As Intuit.Ipp.Data.Item, ItemId As String, FQN As String, ItemDesc As String, ItemNm As String, ItemSyncToken As String
        Dim ItemTypEnum As Intuit.Ipp.Data.ItemTypeEnum
        Dim Cndx As Integer
        Dim ItemPurchDesc As String = ""
        Dim ItemIncAcct As String = "", ItemExpnsAcct As String = "", ItemAstAcct As String = ""
        Dim tIncAcct As String = "", tExpnsAcct As String = "", tAstAcct As String = ""

        Cndx = -3

        If pItemNdx > -1 Then
            Cndx = pItemNdx
        End If
        If pAddItemX Then Cndx = ItemXndx


        ItemTypEnum = pOrItemRet.Type
        garb = pOrItemRet.Type.ToString()

        'v1.0.0.413   Add Code for item type

        ItemRet = Nothing
        ItemDesc = ""
        ItemPurchDesc = ""
        ItemNm = ""
        FQN = ""

        QBGetVal(pOrItemRet.PrefVendorRef, PrefVendorName, False, False, False)

        ItemRet = pOrItemRet
        QBGetVal(ItemRet.Name, ItemNm, False, False, False)
        ItemSrchNm = ItemNm
        QBGetVal(ItemRet.FullyQualifiedName, FQN, False, False, False)
        ItemSrchStr = FQN

        QBGetVal(ItemRet.UnitPrice, PriceStr, False, False, False)
        QBGetVal(ItemRet.PurchaseCost, CostStr, False, False, False)

        QBGetVal(ItemRet.Description, ItemDesc, False, False, False)
        QBGetVal(ItemRet.PurchaseDesc, ItemPurchDesc, False, False, False)

        QBGetValRN(ItemRet.IncomeAccountRef, ItemIncAcct, False, False)
        QBGetValRN(ItemRet.ExpenseAccountRef, ItemExpnsAcct, False, False)
        QBGetValRN(ItemRet.AssetAccountRef, ItemAstAcct, False, False)

        ItemId = ItemRet.Id
        ItemSyncToken = ItemRet.SyncToken
        Select Case ItemTypEnum
            Case ItemTypeEnum.Service, ItemTypeEnum.Inventory, ItemTypeEnum.NonInventory, ItemTypeEnum.Assembly
                ' WhereAt is the breadcrumb string; AddItemToAR's handler puts it in its error
                ' message, so each step updates it.
                WhereAt = "GIRFOT,  typ=" & CStr(ItemTypEnum)
                If ItemTypEnum = ItemTypeEnum.Service Then
                    ' For the four stock-keeping types, the item is also kept in a type-specific
                    ' field, and ItemRet stays the caller's object.
                    ItemServiceRet = pOrItemRet
                Else
                    If ItemTypEnum = ItemTypeEnum.Inventory Then
                        ItemInventoryRet = pOrItemRet
                    Else
                        If ItemTypEnum = ItemTypeEnum.Assembly Then
                            ItemInventoryAssemblyRet = pOrItemRet
                            QBGetValFN(ItemInventoryAssemblyRet.PrefVendorRef, PrefVendorName, False, False)
                        Else
                            If ItemTypEnum = ItemTypeEnum.NonInventory Then
                                ItemNonInventoryRet = pOrItemRet
                            Else
                                Msg = "Bad ortype"
                                fnDebug(Msg, 5, False, True, True, False, False)
                                pOutReason = Msg
                                Exit Function
                            End If
                        End If
                    End If
                End If
            ' Of the remaining types, Discount leaves ItemRet as Nothing. The method then skips
            ' every array write and returns Nothing, with pOutReason left as it was. Types not
            ' listed here end the same way.
            Case Else
                ItemRet = Nothing
                If ItemTypEnum = ItemTypeEnum.Discount Then
                    WhereAt = "GIRFOT,  Disc"

                ElseIf ItemTypEnum = ItemTypeEnum.Category Then
                    ItemRet = pOrItemRet
                ElseIf ItemTypEnum = ItemTypeEnum.TaxGroup Then
                    ItemRet = pOrItemRet
                ElseIf ItemTypEnum = ItemTypeEnum.Tax Then
                    ItemRet = pOrItemRet
                ElseIf ItemTypEnum = ItemTypeEnum.Payment Then
                    ItemRet = pOrItemRet
                ElseIf ItemTypEnum = ItemTypeEnum.OtherCharge Then
                    ItemRet = pOrItemRet
                ElseIf ItemTypEnum = ItemTypeEnum.Subtotal Then
                    ItemRet = pOrItemRet
                ElseIf ItemTypEnum = ItemTypeEnum.Group Then
                    ItemRet = pOrItemRet
                End If

                If Not ItemRet Is Nothing Then
                    ' For these types the search string is just the Name. For example, a Tax item
                    ' named "State" gets ItemSrchNm and ItemSrchStr both set to "State".
                    QBGetVal(ItemRet.Name, ItemSrchNm, False, False, False)
                    ItemSrchStr = ItemSrchNm

                    PrefVendorName = ""
                    ' Of the types that reach this point with ItemRet set, only Subtotal misses
                    ' the first Case and is not Payment. So Subtotal alone gets the full-name and
                    ' preferred-vendor lookup below.
                    Select Case ItemTypEnum
                        Case ItemTypeEnum.Category, ItemTypeEnum.Tax, ItemTypeEnum.TaxGroup, ItemTypeEnum.Discount, ItemTypeEnum.Group, ItemTypeEnum.Discount, ItemTypeEnum.OtherCharge
                        Case Else
                            If ItemTypEnum <> ItemTypeEnum.Payment Then
                                t = t
                                ItemSrchStr = ""
                                On Error Resume Next
                                Err.Clear()
                                ' This runs under Resume Next. If reading FullyQualifiedName
                                ' itself raises, VB carries on into the Then branch. That branch
                                ' records the error in Ern and Erd and falls back to Name.
                                If ItemRet.FullyQualifiedName Is Nothing Then
                                    Ern = Err.Number
                                    Erd = Err.Description
                                    On Error GoTo Errand1
                                    QBGetVal(ItemRet.Name, ItemSrchStr, False, False, False)
                                Else
                                    On Error GoTo Errand1
                                    QBGetVal(ItemRet.FullyQualifiedName, ItemSrchStr, False, False, False)
                                End If
                                PrefVendorName = ""
                                On Error Resume Next
                                QBGetValFN(ItemRet.PrefVendorRef, PrefVendorName, False, False)
                                On Error GoTo Errand1
                            End If
                    End Select

                    WhereAt = "GIRFOT,  est 3456"
                    On Error Resume Next
                    QBGetVal(ItemRet.Description, ItemDesc, False, False, False)
                    WhereAt = "GIRFOT,  IO 12121"

                    ItemId = ItemRet.Id
                    ItemSyncToken = ItemRet.SyncToken

                End If

                WhereAt = "GIRFOT,  Not IO 3444"
        End Select


        WhereAt = "GIRFOT,  Not IO 1"

        ' Everything from here to the end only runs for a non-Nothing ItemRet, which is also what
        ' the method returns.
        If Not ItemRet Is Nothing Then
            ItemNm = ItemRet.Name
            FQN = ItemRet.FullyQualifiedName
            QBGetVal(ItemRet.PurchaseCost, CostStr, False, False, False)
            QBGetVal(ItemRet.UnitPrice, PriceStr, False, False, False)

            WhereAt = "GIRFOT Try Sales tax code "
            ItemXTaxCodeAR(ItemXndx) = GetItemTaxCode(ItemRet, "")
            fnDebug("Get ItemRet From OrElse Type new  tax code=" & Me.ItemXTaxCodeAR(ItemXndx) & " tax=" & CStr(Me.ItemXTaxableAR(ItemXndx)) & " item=" & FQN & " ndx=" & CStr(ItemXndx), 8, False, True, True, False, False)
            WhereAt = "GIRFOT,  Not IO 2"
            ' Name and full name stand in for each other when one is empty. For example, Name
            ' "Bolt" with an empty full name stores "Bolt" in both.
            If Len(FQN) = 0 Then FQN = ItemNm
            If Len(ItemNm) = 0 Then ItemNm = FQN
            WhereAt = "GIRFOT,  Not IO 4"
            ' Account names go through FixAccntNumSp only when FixAccount4NumSpBol is set;
            ' otherwise they are stored as QBGetValRN returned them.
            If FixAccount4NumSpBol = True Then
                ItemIncAcct = FixAccntNumSp(ItemIncAcct, tIncAcct, AcctNameLen, pOutReason)
                ItemExpnsAcct = FixAccntNumSp(ItemExpnsAcct, tExpnsAcct, AcctNumLen, pOutReason)
                ItemAstAcct = FixAccntNumSp(ItemAstAcct, tAstAcct, AcctTypeLen, pOutReason)
            End If

            CheckItemXBounds(False, 200, 100, -33, False, False, "")

            ItemXTypeAR(ItemXndx) = pOrItemRet.Type


            If pUpdateItemX = True Or pAddItemX = True Then
                ItemXDescAR(ItemXndx) = ItemDesc
                ItemXDescPurchAR(ItemXndx) = ItemPurchDesc
                ItemXFNAR(ItemXndx) = FQN
                ItemXTypeAR(ItemXndx) = ItemTypEnum
                ItemXNameAR(ItemXndx) = ItemNm
                ItemXIDAR(ItemXndx) = ItemId
                ItemXConfirmedAR(ItemXndx) = True
                ItemXConfirmedRecentAR(ItemXndx) = True

                ItemXPriceAR(ItemXndx) = PriceStr
                ItemXCostAR(ItemXndx) = CostStr
                ItemXIDAR(ItemXndx) = ItemId
                ItemXSyncTokenAR(ItemXndx) = ItemRet.SyncToken

                ItemXPrefVendorAR(ItemXndx) = PrefVendorName

                ItemXAccntAssetAR(ItemXndx) = ItemAstAcct
                ItemXAccntCOGSExpAR(ItemXndx) = ItemExpnsAcct
                ItemXAccntIncomeAR(ItemXndx) = ItemIncAcct
                ItemXTypeAR(ItemXndx) = ItemTypEnum

                ItemXTaxCodeAR(ItemXndx) = GetItemTaxCode(ItemRet, "")
                fnDebug("Get ItemRet From OrElse Type new 222 tax code=" & Me.ItemXTaxCodeAR(ItemXndx) & " tax=" & CStr(Me.ItemXTaxableAR(ItemXndx)) & " Item=" & FQN & " ndx=" & CStr(ItemXndx), 8, False, True, True, False, False)
                ' The timestamps are stored as "yyyy-MM-dd HH:mm:ss" text, so a row's dates
                ' compare correctly as strings.
                ItemXDateTimeCreatedStrAR(ItemXndx) = Format(ItemRet.MetaData.CreateTime, "yyyy-MM-dd HH:mm:ss")
                ItemXDateTimeModStrAR(ItemXndx) = Format(ItemRet.MetaData.LastUpdatedTime, "yyyy-MM-dd HH:mm:ss")
                QBGetValRN(ItemRet.ClassRef, ItemXClassAR(ItemXndx), False, False)
                QBGetValRV(ItemRet.ClassRef, ItemXClassIDAR(ItemXndx), False, False)
                ' SKU and parent reads run under Resume Next, so a failure there leaves that
                ' column unchanged rather than aborting the row.
                On Error Resume Next
                QBGetVal(ItemRet.Sku, ItemXSKUAR(ItemXndx), False, False, False)

                If ItemRet.ParentRef Is Nothing Then
                Else
                    ItemXParentAR(ItemXndx) = ItemRet.ParentRef.name
                End If
                On Error GoTo Errand1

                ' The upper-case copies of name, full name and parent are refreshed from the
                ' values just written, so they stay in step with them.
                ItemXNameUCAR(ItemXndx) = ItemXNameAR(ItemXndx).ToUpper
                ItemXFNUCAR(ItemXndx) = ItemXFNAR(ItemXndx).ToUpper
                If ItemXParentAR(ItemXndx) Is Nothing Then
                Else
                    ItemXParentUCAR(ItemXndx) = ItemXParentAR(ItemXndx).ToUpper
                End If


                If pAddItemX Then ItemXndx = ItemXndx + 1
            End If
        Else
            t = t
        End If


        GetItemRetFromOrType = ItemRet


        Exit Function
' The handler resumes after the failing statement when the error is qbErrNotInVer. When MyTesting
' is set, it stops and retries the same statement. Otherwise it reports the error and ends, so the
' function returns Nothing.
Errand1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Item Ret From OR Type Err=" & CStr(Ern) & " " & Erd
        If Err.Number = qbErrNotInVer Then
            Resume Next
        End If
        If MyTesting Then
            Stop
            Resume
        End If


        Msg = "Error occurred " & ControlChars.CrLf & Msg
        pOutReason = Msg

        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)

    End Function
#End Region 'GetItemRetFromOrType

#Region "AddItemToAR"

    ''' <summary>
    ''' Because this method is Shared, every array, counter and collection it uses is shared across
    ''' all QBAPIV3Cl instances. That includes the rows GetItemRetFromOrType writes. The result is
    ''' True only when the row was fully written; it stays False when no item is passed or an error
    ''' reaches the handler.
    ''' </summary>
    Public Shared Function AddItemToAR(pItem As String, Optional pOrItemObj As Item = Nothing, Optional ByRef pItemObj As Item = Nothing, Optional ByRef pItemType As ItemTypeEnum = -3, Optional ByVal pAddToORCol As Boolean = False, Optional ByVal pNdx As Integer = -99999, Optional ByRef pCol As Microsoft.VisualBasic.Collection = Nothing, Optional ByRef pOutReason As String = "") As Boolean       ' -3 is default so -4 is a value not to cvr

        Dim TmpStr As String
        Dim t As Integer = 0, StartNdx As Integer = 0, AcctNumLen As Integer = 0, AcctTypeLen As Integer = 0, AcctSubTypeLen As Integer = 0

        If pItemObj Is Nothing Then pItemObj = pOrItemObj
        Dim lObj As Item = pItemObj
        If lObj Is Nothing And pOrItemObj IsNot Nothing Then lObj = pOrItemObj
        Dim OrigOrItem As Item = pOrItemObj
        On Error GoTo Errand1

        pOutReason = ""
        WhereAt = "AITAR, Entered " & pItem

        If pOrItemObj Is Nothing Then pOrItemObj = lObj
        If lObj Is Nothing Then
            pOutReason = "Item Objs are nothing "
        Else
            If pAddToORCol Then
                If pNdx > -1 And ItemCollection IsNot Nothing Then
                End If


                ' pCol defaults to ItemCollection. After this line pCol is Nothing only when
                ' ItemCollection is too, so the later "pCol Is Nothing" branches run only in that
                ' case.
                If pCol Is Nothing Then pCol = ItemCollection
                ' When ItemCollection is Nothing, the collection is only cleared here and the item
                ' is not added to any collection. The row is still written below.
                If ItemCollection Is Nothing Then
                    If pCol Is Nothing Then
                        CollectionClear(ItemCollection)
                    Else
                        CollectionClear(pCol)
                    End If
                Else
                    Dim ItmCnt As Integer
                    Dim ItmCol As Microsoft.VisualBasic.Collection
                    If pCol Is Nothing Then
                        ItmCnt = ItemCollection.Count
                        ItmCol = ItemCollection
                    Else
                        ItmCnt = pCol.Count
                        ItmCol = pCol
                    End If

                    ' The scan starts at the item's position in ItemXFNAR, if found, treating that
                    ' array index as a 0-based collection position. Array.IndexOf is
                    ' case-sensitive, unlike the = comparison below. For example, a match at index
                    ' 4 starts the scan at collection item 5.
                    StartNdx = System.Array.IndexOf(ItemXFNAR, pItem)
                    If StartNdx < 0 Then StartNdx = 0

                    For t = StartNdx To ItmCnt - 1
                        ' VB Collections are 1-based, which is why every collection index in this
                        ' loop is t + 1.
                        Dim tItem As Item = ItmCol(t + 1)
                        If tItem IsNot Nothing Then
                            TmpStr = tItem.FullyQualifiedName
                        End If
                        ' Under Option Compare Text this match ignores case, so "Parts:Bolt"
                        ' matches pItem "parts:bolt". When tItem is Nothing, TmpStr keeps the
                        ' previous item's name.
                        If TmpStr = UCase(pItem) Then
                            ' The match is replaced in place: the old entry is removed and the new
                            ' one inserted Before the same position.
                            If pCol Is Nothing Then
                                ItemCollection.Remove(t + 1)
                            Else
                                pCol.Remove(t + 1)
                            End If

                            On Error GoTo Errand1

                            If pCol Is Nothing Then
                                ItemCollection.Add(pOrItemObj, Before:=t + 1)
                            Else
                                If pCol.Count = 0 Then
                                    pCol.Add(pOrItemObj)
                                Else
                                    ' After Remove the count is one lower, so the removed item was
                                    ' last when t is not below Count. For example, with 3 items
                                    ' and a match at t=2, the count drops to 2 and the new item is
                                    ' appended, landing back at position 3.
                                    If t < pCol.Count Then
                                        pCol.Add(pOrItemObj, Before:=t + 1)
                                    Else
                                        pCol.Add(pOrItemObj)
                                    End If
                                End If
                            End If

                            GoTo L0
                        End If
                    Next t

                    ' No match was found, so the item is appended at the end.
                    If pCol Is Nothing Then
                        ItemCollection.Add(pOrItemObj)
                    Else
                        pCol.Add(pOrItemObj)
                    End If
                End If
            End If

L0:
            WhereAt = "AITAR Have Item "

            CheckItemXBounds(False, 200, 100, -33, False, False, "")
            Dim xNdx As Integer
            ' Row choice: an explicit pNdx of 0 or more wins, then ThisItemNdx if set, else the
            ' next free row at ItemXndx.
            If pNdx < 0 Then
                If ThisItemNdx > -1 Then
                    xNdx = ThisItemNdx
                Else
                    xNdx = ItemXndx
                End If
            Else
                xNdx = pNdx
            End If

            ItemXNameAR(xNdx) = lObj.Name
            ItemXFNAR(xNdx) = lObj.FullyQualifiedName
            If lObj.ParentRef IsNot Nothing Then
                ItemXParentAR(xNdx) = lObj.ParentRef.name
            End If
            ItemXTaxCodeAR(xNdx) = GetItemTaxCode(lObj, "")
            fnDebug("AI2AR, ItemX Tax Code=" & ItemXTaxCodeAR(xNdx) & " ndx=" & CStr(xNdx), 5, False, True, True, False, False)
            ItemXIDAR(xNdx) = lObj.Id

            WhereAt = "AITAR 6666 "

            ' Taxable is copied only when the service marked it as specified; otherwise the row
            ' keeps its earlier value.
            If lObj.TaxableSpecified Then ItemXTaxableAR(xNdx) = lObj.Taxable
            If pOrItemObj IsNot Nothing Then
                If pOrItemObj IsNot Nothing Then
                    ItemXTypeAR(xNdx) = pOrItemObj.Type
                Else
                    ItemXTypeAR(xNdx) = pItemType
                End If
            Else
                ItemXTypeAR(xNdx) = pItemType

            End If

            If pOrItemObj.ClassRef IsNot Nothing Then
                QBGetValRN(pOrItemObj.ClassRef, ItemXClassAR(xNdx), False, False)
                QBGetValRV(pOrItemObj.ClassRef, ItemXClassIDAR(xNdx), False, False)
            End If

            QBGetValRN(pOrItemObj.AssetAccountRef, ItemXAccntAssetAR(xNdx), False, False)
            QBGetValRN(pOrItemObj.ExpenseAccountRef, ItemXAccntCOGSExpAR(xNdx), False, False)
            QBGetValRN(pOrItemObj.IncomeAccountRef, ItemXAccntIncomeAR(xNdx), False, False)

            If FixAccount4NumSpBol = True Then
                ItemXAccntAssetAR(xNdx) = FixAccntNumSp(ItemXAccntAssetAR(xNdx), TmpStr, -3, pOutReason)
                ItemXAccntCOGSExpAR(xNdx) = FixAccntNumSp(ItemXAccntCOGSExpAR(xNdx), TmpStr, -3, pOutReason)
                ItemXAccntIncomeAR(xNdx) = FixAccntNumSp(ItemXAccntIncomeAR(xNdx), TmpStr, -3, pOutReason)
            End If
            ' The type string and type code columns are both derived from the type just stored in
            ' the row.
            ItemXTypeStrAR(xNdx) = GetItemTypeStringFromOrir(ItemXTypeAR(xNdx), ItemXTypeCodeAR(xNdx), "")

            ItemXSyncTokenAR(xNdx) = lObj.SyncToken

            ' Description, price, cost and SKU are blanked first. A read that fails later under
            ' Resume Next then leaves an empty value rather than one left from the row's earlier
            ' item.
            ItemXDescAR(xNdx) = ""
            ItemXPriceAR(xNdx) = ""
            ItemXCostAR(xNdx) = ""

            ItemXSKUAR(xNdx) = ""

            If ItemXTypeAR(xNdx) = ItemTypeEnum.Inventory Or ItemXTypeAR(xNdx) = ItemTypeEnum.Assembly Then
                QBGetValFN(lObj.PrefVendorRef, ItemXPrefVendorAR(xNdx), False, False)

                QBGetVal(lObj.ManPartNum, ItemXMPNAR(xNdx), False, False, False)


            ElseIf ItemXTypeAR(xNdx) = ItemTypeEnum.NonInventory Or ItemXTypeAR(xNdx) = ItemTypeEnum.Service Then
                QBGetVal(lObj.ManPartNum, ItemXMPNAR(xNdx), False, False, False)
                If lObj.PrefVendorRef Is Nothing Then
                Else
                    QBGetValRN(lObj.PrefVendorRef, ItemXPrefVendorAR(xNdx), False, False)
                End If

            End If

            On Error Resume Next
            QBGetVal(lObj.Sku, ItemXSKUAR(xNdx), False, False, False)


            QBGetValFN(lObj.PrefVendorRef, TmpStr, False, False)

            On Error GoTo Errand1

            ItemXPrefVendorAR(xNdx) = TmpStr

            WhereAt = "AITAR 77777 "


            If lObj Is Nothing Then
                pOutReason = "p Item Obj is nothing "
            Else
                On Error Resume Next

                ItemXPriceAR(xNdx) = lObj.UnitPrice
                ItemXCostAR(xNdx) = lObj.PurchaseCost

                ItemXDescAR(xNdx) = lObj.Description
                ItemXQtyOnHandDblAR(xNdx) = lObj.QtyOnHand
                ItemXQtyOnSalesOrderDblAR(xNdx) = lObj.QtyOnSalesOrder
                ItemXQtyOnOrderDblAR(xNdx) = lObj.QtyOnPurchaseOrder
                ItemXDBProdIDAR(xNdx) = TheDBProductID
                On Error GoTo Errand1
                ' Zero values are stored as empty strings. Val("0") and Val("") are both 0 and
                ' become "", while "12.50" is kept.
                If Val(ItemXCostAR(xNdx)) = 0 Then ItemXCostAR(xNdx) = ""
                If Val(ItemXPriceAR(xNdx)) = 0 Then ItemXPriceAR(xNdx) = ""

                If lObj.MetaData Is Nothing Then
                Else
                    ItemXDateTimeCreatedStrAR(xNdx) = Format(lObj.MetaData.CreateTime, "yyyy-MM-dd HH:mm:ss")
                    ItemXDateTimeModStrAR(xNdx) = Format(lObj.MetaData.LastUpdatedTime, "yyyy-MM-dd HH:mm:ss")
                End If


                WhereAt = "AITAR Data Ext  List 2"
                ItemXNameUCAR(xNdx) = ItemXNameAR(xNdx).ToUpper
                ItemXFNUCAR(xNdx) = ItemXFNAR(xNdx).ToUpper
                If ItemXParentAR(xNdx) Is Nothing Then
                Else
                    ItemXParentUCAR(xNdx) = ItemXParentAR(xNdx).ToUpper
                End If
                WhereAt = "AITAR after Data Ext  List 2"

                ' Counter update. If ThisItemNdx was unset, a row written at ItemXndx 7 sets
                ' ThisItemNdx to 7 and ItemXndx to 8. If ThisItemNdx was 3, the row is 3 and
                ' ItemXndx becomes 4 whatever it was before. An explicit pNdx only sets
                ' ThisItemNdx.
                If pNdx < 0 Then
                    If ThisItemNdx < 0 Then
                        ThisItemNdx = xNdx
                        xNdx = xNdx + 1
                        ItemXndx = xNdx
                    Else
                        ItemXndx = xNdx + 1
                        ThisItemNdx = xNdx
                    End If
                Else
                    ThisItemNdx = pNdx
                End If
                WhereAt = "AITAR, Exit " & pItem
                AddItemToAR = True


            End If

        End If

' L1 is reached both on success and from the handler's Resume L1, so every call logs its result
' and reason here.
L1:
        fnDebug("Add Item to AR " & AddItemToAR & " " & pOutReason, 5, False, True, True, False, False)

        Exit Function
' Error 438 (object does not support the property or method) resumes at the next statement. When
' MyTesting is set, the handler stops and then retries, since L stays 0. Any other error is
' reported, recorded in pOutReason, and ends at L1 with a False result.
Errand1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Add Item To AR Err=" & CStr(Ern) & " " & Erd & " " & WhereAt
        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Exit Function
            If L = 0 Then Resume Next
        End If
        If Ern = 438 Then Resume Next
        Msg = "Error occurred attempting to add an item" & ControlChars.CrLf & Msg
        pOutReason = Msg

        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "CRITICAL", "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        Resume L1


    End Function
#End Region 'AddItemToAR

End Class
