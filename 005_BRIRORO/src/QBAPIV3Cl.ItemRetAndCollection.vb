' Turns an Intuit.Ipp.Data.Item into entries of the class's parallel ItemX arrays, which share one
' slot counter, ItemXndx. GetItemRetFromOrType1 reads names, prices, cost, descriptions, accounts
' and vendor from the item and branches on its ItemTypeEnum. When asked to add or update, it
' writes those fields into the ItemX arrays at ItemXndx, and it advances the counter only on an
' add. AddItemToARandCollection fills a slot from a colon-separated full name and an item object,
' hands off to AddItemToAR, then maps the type to a type string that decides whether the vendor
' and part number are stored. Both functions use On Error handlers that record WhereAt, report
' through the DoErrorsNoReturn routines and resume certain error numbers. Option Compare Text
' makes every string comparison here case-insensitive.
Option Compare Text

Imports System.Data.OleDb
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Core
Imports DevDefined.OAuth.Consumer
Imports DevDefined.OAuth.Framework
Imports System.Web
Imports System.Web.HttpUtility

Partial Public Class QBAPIV3Cl
    ''' <summary>
    ''' Returns pOrItemRet, or Nothing for a discount item or a type no branch assigns. When
    ''' pAddItemX or pUpdateItemX is set, it also copies the item's fields into the ItemX arrays at
    ''' ItemXndx; with neither flag set, only local and shared scratch values change.
    ''' </summary>
    Function GetItemRetFromOrType1(ByRef pOrItemRet As Intuit.Ipp.Data.Item,
                                    Optional ByRef pAddItemX As Boolean = False,
                                   Optional ByRef pUpdateItemX As Boolean = False,
                                   Optional ByRef pItemNdx As Integer = 0,
                                   Optional ByRef pOutReason As String = "") As Intuit.Ipp.Data.Item
        Dim AssetAcctFQ As String = ""
        Dim IncomeAcctFQ As String = ""
        Dim ExpAcctFQ As String = ""
        Dim PrefVendorFQ As String
        Dim ThisPurchDesc As String
        Dim pMyNdx As Integer = 0
        Dim pMyNdx2 As Integer = 0
        Dim sPIntID As Integer = 0
        Dim pMyNdxItemX As Integer = 0
        Dim pLRetB As Integer = 0
        Dim AcctTypeStr As String = ""
        Dim ListIDStr As String = ""
        Dim NameStr As String = ""
        Dim ItemNameStr As String = ""
        Dim ClassRefFullStr As String = ""
        Dim FNStr As String = ""
        Dim ItemOrItemType As Intuit.Ipp.Data.ItemTypeEnum
        Dim pOrItemStr As String = ""
        Dim ThisDesc As String
        Dim ThisID As String
        Dim ThisSyncToken As String
        Dim ThItemStr As String = ""

        On Error GoTo Err_

        Dim ItemObj As Intuit.Ipp.Data.Item
        ' pNdx starts at -3, takes pItemNdx when that is zero or more, and becomes ItemXndx on an
        ' add.
        Dim pNdx As Integer = -3

        If pItemNdx > -1 Then
            pNdx = pItemNdx
        End If
        If pAddItemX Then
            pNdx = ItemXndx
        End If

        ' The type is captured once, and every later branch compares this value against members of
        ' qbxmlNamesT.
        ItemOrItemType = pOrItemRet.Type

        pOrItemStr = pOrItemRet.Type.ToString
        ItemObj = Nothing

        ThisDesc = ""
        ItemNameStr = ""
        ThItemStr = ""
        QBGetVal(pOrItemRet.PrefVendorRef, PrefVendorFQ, False, False, False)
        ItemObj = pOrItemRet

        QBGetVal(pOrItemRet.PrefVendorRef, PrefVendorFQ, False, False, False)
        ItemObj = pOrItemRet

        ' These generic reads come before the type branch, so every type starts with a name, full
        ' name, price, cost, descriptions and account names. PriceStr and CostStr are not declared
        ' locally, so the values land in shared state.
        QBGetVal(ItemObj.Name, ItemNameStr, False, False, False)
        NameStr = ItemNameStr

        QBGetVal(ItemObj.FullyQualifiedName, ThItemStr, False, False, False)
        FNStr = ThItemStr

        QBGetVal(ItemObj.UnitPrice, PriceStr, False, False, False)
        QBGetVal(ItemObj.PurchaseCost, CostStr, False, False, False)
        QBGetVal(ItemObj.Description, ThisDesc, False, False, False)

        QBGetVal(ItemObj.PurchaseDesc, ThisPurchDesc, False, False, False)
        ' Account references are read through QBGetValRN, unlike the plain fields read through
        ' QBGetVal.
        QBGetValRN(ItemObj.IncomeAccountRef, IncomeAcctFQ, False, False)
        QBGetValRN(ItemObj.ExpenseAccountRef, ExpAcctFQ, False, False)
        QBGetValRN(ItemObj.AssetAccountRef, AssetAcctFQ, False, False)

        ThisID = ItemObj.Id
        ThisSyncToken = ItemObj.SyncToken


        Select Case ItemOrItemType
            ' Each of these four types assigns pOrItemRet to its own shared typed variable and
            ' re-reads the name, full name and Id from it. Only the inventory and assembly
            ' branches also read the preferred vendor through QBGetValFN.
            Case qbxmlNamesT.ItemInventoryAssembly, qbxmlNamesT.ItemInventory, qbxmlNamesT.ItemNonInventory, qbxmlNamesT.ItemService
                WhereAt = "GIRFOT,  typ=" & ItemOrItemType

                If ItemOrItemType = qbxmlNamesT.ItemService Then
                    ItemServiceRet = pOrItemRet
                    QBGetVal(ItemServiceRet.Name, NameStr, False, False, False)
                    QBGetVal(ItemServiceRet.FullyQualifiedName, FNStr, False, False, False)
                    QBGetVal(ItemServiceRet.Id, ThisID, False, False, False)
                    pMyNdx = pMyNdx
                Else
                    If ItemOrItemType = qbxmlNamesT.ItemInventory Then
                        ItemInventoryRet = pOrItemRet
                        QBGetVal(ItemInventoryRet.Name, NameStr, False, False, False)
                        FNStr = NameStr
                        PrefVendorFQ = ""
                        QBGetVal(ItemInventoryRet.FullyQualifiedName, FNStr, False, False, False)
                        QBGetVal(ItemInventoryRet, PrefVendorFQ, False, False, False)
                        QBGetValFN(ItemInventoryRet.PrefVendorRef, PrefVendorFQ, False, False)
                        QBGetVal(ItemInventoryRet.Id, ThisID, False, False, False)

                        pMyNdx = pMyNdx
                    Else
                        If ItemOrItemType = qbxmlNamesT.ItemInventoryAssembly Then
                            ItemInventoryAssemblyRet = pOrItemRet
                            QBGetVal(ItemInventoryAssemblyRet.Name, NameStr, False, False, False)
                            QBGetVal(ItemInventoryAssemblyRet.FullyQualifiedName, FNStr, False, False, False)
                            QBGetVal(ItemInventoryAssemblyRet, PrefVendorFQ, False, False, False)
                            QBGetValFN(ItemInventoryAssemblyRet.PrefVendorRef, PrefVendorFQ, False, False)
                            QBGetVal(ItemInventoryAssemblyRet.Id, ThisID, False, False, False)

                            pMyNdx = pMyNdx
                        Else
                            If ItemOrItemType = qbxmlNamesT.ItemNonInventory Then
                                ItemNonInventoryRet = pOrItemRet
                                QBGetVal(ItemNonInventoryRet.Name, NameStr, False, False, False)
                                QBGetVal(ItemNonInventoryRet.FullyQualifiedName, FNStr, False, False, False)
                                QBGetVal(ItemNonInventoryRet.Id, ThisID, False, False, False)

                                pMyNdx = pMyNdx
                            Else
                                Msg = "Bad ortype"
                                fnDebug(Msg, 5, False, True, True, False, False)
                                pOutReason = Msg
                                GoTo Exit_Function
                            End If
                        End If
                    End If
                End If
            ' Every other type starts with ItemObj cleared. A discount item leaves it Nothing, so
            ' the function returns Nothing for it and skips all array writes; each listed type
            ' after it keeps the object.
            Case Else
                ItemObj = Nothing
                If ItemOrItemType = qbxmlNamesT.ItemDiscount Then
                    WhereAt = "GIRFOT,  Disc"
                ElseIf ItemOrItemType = qbxmlNamesT.ItemGroup Then
                    ItemObj = pOrItemRet
                ElseIf ItemOrItemType = qbxmlNamesT.ItemSalesTaxGroup Then
                    ItemObj = pOrItemRet
                ElseIf ItemOrItemType = qbxmlNamesT.ItemSalesTax Then
                    ItemObj = pOrItemRet
                ElseIf ItemOrItemType = qbxmlNamesT.ItemPayment Then
                    ItemObj = pOrItemRet
                ElseIf ItemOrItemType = qbxmlNamesT.ItemOtherCharge Then
                    ItemObj = pOrItemRet
                ElseIf ItemOrItemType = qbxmlNamesT.ItemSubtotal Then
                    ItemObj = pOrItemRet
                ElseIf ItemOrItemType = qbxmlNamesT.ItemFixedAsset Then
                    ItemObj = pOrItemRet
                End If

                If ItemObj IsNot Nothing Then
                    QBGetVal(ItemObj.Name, NameStr, False, False, False)
                    FNStr = NameStr
                    PrefVendorFQ = ""


                    ' The excluded types cover every type assigned above except ItemSubtotal, so
                    ' only subtotal items run this block.
                    If ItemOrItemType <> qbxmlNamesT.ItemGroup AndAlso
                        ItemOrItemType <> qbxmlNamesT.ItemSalesTax AndAlso
                        ItemOrItemType <> qbxmlNamesT.ItemSalesTaxGroup AndAlso
                        ItemOrItemType <> qbxmlNamesT.ItemDiscount AndAlso
                        ItemOrItemType <> qbxmlNamesT.ItemFixedAsset AndAlso
                        ItemOrItemType <> qbxmlNamesT.ItemDiscount AndAlso
                        ItemOrItemType <> qbxmlNamesT.ItemOtherCharge AndAlso
                        ItemOrItemType <> qbxmlNamesT.ItemPayment Then

                        pMyNdx = pMyNdx

                        ' ACA-82
                        ' ************************************************************************************************************
                        ' Note the following section should not be necessary as the FQ name was not return below on the same field
                        FNStr = ""

                        ' Resume Next guards the FullyQualifiedName access, and Err.Clear makes
                        ' Ern and Erd reflect only this access. When the full name is Nothing, the
                        ' plain name is used instead.
                        On Error Resume Next
                        Err.Clear()

                        If ItemObj.FullyQualifiedName Is Nothing Then
                            Ern = Err.Number
                            Erd = Err.Description
                            On Error GoTo Err_
                            QBGetVal(ItemObj.Name, FNStr, False, False, False)
                        Else
                            On Error GoTo Err_
                            QBGetVal(ItemObj.FullyQualifiedName, FNStr, False, False, False)
                        End If

                        PrefVendorFQ = ""
                        ' The vendor read runs under Resume Next, so a failure there never reaches
                        ' Err_.
                        On Error Resume Next
                        QBGetValFN(ItemObj.PrefVendorRef, PrefVendorFQ, False, False)
                        On Error GoTo Err_

                    End If

                    ' End ACA-82
                    ' *******************************************************************************************************************


                    WhereAt = "GIRFOT,  est 3456"
                    ' Description, Id and sync token are read for every non-discount type in this
                    ' branch.
                    QBGetVal(ItemObj.Description, ThisDesc, False, False, False)

                    WhereAt = "GIRFOT,  IO 12121"
                    ThisID = ItemObj.Id
                    ThisSyncToken = ItemObj.SyncToken
                End If

                WhereAt = "GIRFOT,  Not IO 3444"
        End Select
        WhereAt = "GIRFOT,  Not IO 1"

        ' This common block runs for every type that left ItemObj set. It clears the shared price
        ' and cost values before reading them again from the object.
        If ItemObj IsNot Nothing Then
            ThisID = ItemObj.Id
            ThisSyncToken = ItemObj.SyncToken
            ThisDesc = ""
            PriceStr = ""
            CostStr = ""
            CostAmtStr = ""
            CostDbl = 0.0
            CostAmtDbl = 0.0

            ' Description, name and full name are read directly here and replace what the type
            ' branches extracted.
            ThisDesc = ItemObj.Description
            ItemNameStr = ItemObj.Name
            ThItemStr = ItemObj.FullyQualifiedName

            QBGetVal(ItemObj.PurchaseCost, CostStr, False, False, False)
            QBGetVal(ItemObj.UnitPrice, PriceStr, False, False, False)

            WhereAt = "GIRFOT Try Sales tax code "

            ' The tax code is fetched only on an add or update. The log line that follows always
            ' prints the slot at ItemXndx, so with neither flag set it shows whatever that slot
            ' already held.
            If pUpdateItemX OrElse pAddItemX Then
                ItemXTaxCodeAR(ItemXndx) = GetItemTaxCode(ItemObj, "")
            End If
            fnDebug("Get ItemRet From OrElse Type New  tax code=" & ItemXTaxCodeAR(ItemXndx) &
            " tax=" & ItemXTaxableAR(ItemXndx) & " item=" & ThItemStr & " ndx=" & ItemXndx, 8, False, True, True, False, False)

            WhereAt = "GIRFOT,  Not IO 2"

            If Len(ThisDesc) = 0 Then
                pMyNdx = pMyNdx
            End If
            ' Name and full name stand in for each other: an item named "Bolt" with no full name
            ' gets ThItemStr "Bolt", since Len of Nothing is 0.
            If Len(ThItemStr) = 0 Then
                ThItemStr = ItemNameStr
            End If

            If Len(ItemNameStr) = 0 Then
                ItemNameStr = ThItemStr
            End If
            WhereAt = "GIRFOT,  Not IO 4"

            ' Resume Next keeps an out-of-range ItemXndx on this one assignment from jumping to
            ' Err_. The bounds check comes after it.
            On Error Resume Next
            ItemXSalesAndPurchaseAR(ItemXndx) = True
            On Error GoTo Err_

            CheckItemXBounds(False, 200, 100, -33, False, False, "")
            ' Only an add or update writes the slot at ItemXndx, marking it confirmed and recently
            ' confirmed along with its names, type, price, cost, Id, sync token and vendor.
            If pUpdateItemX OrElse pAddItemX Then
                ItemXTypeAR(ItemXndx) = pOrItemRet.Type
                ItemXDescAR(ItemXndx) = ThisDesc
                ItemXDescPurchAR(ItemXndx) = ThisPurchDesc
                ItemXFNAR(ItemXndx) = ThItemStr
                ItemXTypeAR(ItemXndx) = ItemOrItemType
                ItemXNameAR(ItemXndx) = ItemNameStr
                ItemXIDAR(ItemXndx) = ThisID

                ItemXConfirmedAR(ItemXndx) = True

                ItemXConfirmedRecentAR(ItemXndx) = True
                ItemXPriceAR(ItemXndx) = PriceStr
                ItemXCostAR(ItemXndx) = CostStr

                ItemXIDAR(ItemXndx) = ThisID
                ItemXSyncTokenAR(ItemXndx) = ItemObj.SyncToken
                ItemXPrefVendorAR(ItemXndx) = PrefVendorFQ
                ItemXTypeAR(ItemXndx) = ItemOrItemType


                ' ClassRef supplies both the class name, through QBGetValRN, and the class Id,
                ' through QBGetValRV.
                ItemXTaxCodeAR(ItemXndx) = GetItemTaxCode(ItemObj, "")
                QBGetValRN(ItemObj.ClassRef, ItemXClassAR(ItemXndx), False, False)
                QBGetValRV(ItemObj.ClassRef, ItemXClassIDAR(ItemXndx), False, False)

                ClassRefFullStr = ""
                ' Splitting and joining on ":" rebuilds the full name, and a trailing colon is
                ' then trimmed. "Parts:Bolt" gives "Parts:Bolt", "Parts:" splits into two elements
                ' and ends as "Parts", and a name with no colon leaves the value empty. A
                ' ParentRef, when present, overrides the result with the parent's name.
                sAR = Split(ThItemStr, ":")
                If sAR.Length > 1 Then
                    ClassRefFullStr = Join(sAR, ":")
                    If Right(ClassRefFullStr, 1) = ":" Then
                        ClassRefFullStr = Left(ClassRefFullStr, ClassRefFullStr.Length - 1)
                    End If
                End If


                ItemXParentAR(ItemXndx) = ClassRefFullStr

                If ItemObj.ParentRef IsNot Nothing Then
                    ItemXParentAR(ItemXndx) = ItemObj.ParentRef.name
                End If

                fnDebug("Get ItemRet From OrElse Type New 222 tax code=" & ItemXTaxCodeAR(ItemXndx) &
                    " Item=" & ThItemStr & " ndx=" & ItemXndx, 8, False, True, True, False, False)

                ' The created time is stored only when CreateTimeSpecified is set. The modified
                ' time is always formatted as yyyy-MM-dd HH:mm:ss.
                If ItemObj.MetaData.CreateTimeSpecified Then
                    ItemXDateTimeCreatedStrAR(ItemXndx) = Format(ItemObj.MetaData.CreateTime, "yyyy-MM-dd HH:mm:ss")
                End If
                ItemXDateTimeModStrAR(ItemXndx) = Format(ItemObj.MetaData.LastUpdatedTime, "yyyy-MM-dd HH:mm:ss")

                ' Upper-case copies of name and full name are stored beside the originals. The
                ' parent is copied only when it is not Nothing, because ToUpper on Nothing would
                ' raise.
                ItemXNameUCAR(ItemXndx) = ItemXNameAR(ItemXndx).ToUpper
                ItemXFNUCAR(ItemXndx) = ItemXFNAR(ItemXndx).ToUpper
                If ItemXParentAR(ItemXndx) IsNot Nothing Then
                    ItemXParentUCAR(ItemXndx) = ItemXParentAR(ItemXndx).ToUpper
                End If

                ' Only an add moves ItemXndx forward; an update writes the slot at ItemXndx
                ' without moving the counter.
                If pAddItemX Then
                    ItemXndx = ItemXndx + 1
                End If
            End If

        Else
            pMyNdx = pMyNdx
        End If


        GetItemRetFromOrType1 = ItemObj

Exit_Function:
        Exit Function

' When the error number equals qbErrNotInVer, execution resumes at the next statement, so that
' field is skipped. Under MyTesting the code stops and retries the failing line. Otherwise the
' error is reported, stored in pOutReason, and the function ends, returning Nothing if the error
' came before the final assignment.
Err_:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Item Ret From Or Type Err=" & Ern & " " & Erd

        If Err.Number = qbErrNotInVer Then
            Resume Next
        End If

        If MyTesting Then
            Stop
            Resume
        End If
        Msg = "Error occurred " & vbCrLf & Msg
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
    End Function

    ''' <summary>
    ''' Fills slot pNdx, or ItemXndx when pNdx is negative (the default is -9999), and never
    ''' advances ItemXndx. pObjRet wins over pOrObj whenever pObjRet is supplied. Returns True
    ''' unless bStop is set, AddItemToAR fails, the type cannot be mapped, or an error other than
    ''' 438 is reported.
    ''' </summary>
    Public Shared Function AddItemToARandCollection(ByVal pItem As String, ByVal pOrObj As Intuit.Ipp.Data.Item, ByRef pItemType As Intuit.Ipp.Data.ItemTypeEnum,
                                    Optional ByVal pObjRet As Object = Nothing,
                                    Optional ByVal pNdx As Integer = -9999,
                                    Optional ByVal pAddToCol As Boolean = False, Optional ByRef pCol As Collection = Nothing,
                                    Optional ByVal pActiveOnly As Boolean = False,
                                    Optional ByRef pOutReason As String = "") As Boolean
        Dim pCtr As Integer
        Dim pMyTag As String = ""
        Dim IDStr As String = ""
        Dim pItemStr As String = ""
        Dim BalAmtStr As String = ""
        Dim ActiveStatusStr As String = ""
        Dim TypeStr As String = ""
        Dim rcd As String = ""

        On Error GoTo Err_

        pOutReason = ""

        Dim EditSeqStr As String
        Dim pNdx2 As Integer
        Dim ItemObj2 As Intuit.Ipp.Data.Item
        Dim TheItemType As Intuit.Ipp.Data.ItemTypeEnum
        Dim ItemType As Intuit.Ipp.Data.ItemTypeEnum

        pNdx2 = ItemXndx
        WhereAt = "ARTARC, Entered " & pItem
        If pNdx > -1 Then
            pNdx2 = pNdx
        End If

        If pOrObj IsNot Nothing AndAlso pObjRet Is Nothing Then
            ItemObj2 = pOrObj
        Else
            ItemObj2 = pObjRet
        End If

        IDStr = ListID
        EditSeqStr = EditSequence


        ' The bounds check is given the target slot plus 30. The shared ItemObj is pointed at the
        ' same object used below.
        CheckItemXBounds(False, 200, 100, pNdx2 + 30, False, False, "")
        ItemObj = ItemObj2

        WhereAt = "After Items"
        ' The short name is the last colon segment: "Parts:Bolt" gives "Bolt", while "Bolt" stays
        ' "Bolt".
        sAR = Split(pItem, ":")

        sarCnt = UBound(sAR)
        pItemStr = pItem
        If sarCnt > -1 Then
            pItemStr = sAR(sarCnt)
        End If

        ' Name, full name and product Id are written even with no item object. The three
        ' quantities are preset to "0", so they stay zero when there is no object or the reads
        ' leave them unchanged.
        ItemXNameAR(pNdx2) = pItemStr
        ItemXFNAR(pNdx2) = pItem
        ItemXDBProdIDAR(pNdx2) = TheDBProductID
        ItemXQtyOnHandDblAR(pNdx2) = CStr(0)
        ItemXQtyOnOrderDblAR(pNdx2) = CStr(0)
        ItemXQtyOnSalesOrderDblAR(pNdx2) = CStr(0)

        If ItemObj2 IsNot Nothing Then

            QBGetVal(ItemObj2.QtyOnHand, ItemXQtyOnHandDblAR(pNdx2), False, False, False)

            QBGetVal(ItemObj2.QtyOnPurchaseOrder, ItemXQtyOnOrderDblAR(pNdx2), False, False, False)

            ' The type string first holds pItemType and is replaced further down once the type
            ' maps to a non-negative value.
            ItemXTypeStrAR(pNdx2) = pItemType

            QBGetValRN(ItemObj2.ClassRef, ItemXClassAR(pNdx2), False, False)
            QBGetValRV(ItemObj2.ClassRef, ItemXClassIDAR(pNdx2), False, False)

            ' When no index is given, ThisItemNdx records the slot being filled.
            If pNdx < 0 Then
                ThisItemNdx = pNdx2
            End If

            If pAddToCol Then
                pCtr = pCtr
            End If

            ' With bStop set, the function returns False with RetB = 2 before the arrays are
            ' updated in upper case or AddItemToAR runs.
            If bStop Then
                bStopIgnore = False
                RetB = 2
                GoTo Exit_Function
            End If


            ItemXNameUCAR(pNdx2) = ItemXNameAR(pNdx2).ToUpper
            ItemXFNUCAR(pNdx2) = ItemXFNAR(pNdx2).ToUpper
            If ItemXParentAR(pNdx2) IsNot Nothing Then
                ItemXParentUCAR(pNdx2) = ItemXParentAR(pNdx2).ToUpper
            End If

            ' When AddItemToAR fails, the function returns False, and pOutReason keeps whatever
            ' AddItemToAR set.
            If Not AddItemToAR(pItem, pOrObj, ItemObj2, pItemType, pAddToCol, pNdx, pCol, pOutReason) Then
                pCtr = pCtr
                GoTo Exit_Function
            End If

            WhereAt = "After Items 222"

            ' The object's own type is mapped by its enum name through GetItemOrirFromString. A
            ' negative result is reported and makes the function return False; if RetB is 2
            ' afterwards, the status label text records the cancellation.
            ItemType = ItemObj2.Type
            TypeStr = ItemType.ToString
            TheItemType = GetItemOrirFromString(TypeStr, "")

            WhereAt = "After Items 222111"
            If TheItemType < 0 Then
                Msg = "AITARaC - bad Orir Type=" & TypeStr
                pOutReason = Msg
                pOutReason = Msg
                DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", vbYesNoCancel, vbNo, False, False, True, 1, True, Nothing)
                If RetB = 2 Then
                    frmMain_lblMsg_Text = "Operation canceled (AITC 120)"
                End If
                GoTo Exit_Function
            End If

            WhereAt = "After Items 222112"
            ItemXTypeAR(pNdx2) = TheItemType
            If TheItemType > -1 Then
                ItemXTypeStrAR(pNdx2) = GetItemTypeStringFromOrir(TheItemType, ItemXTypeCodeAR(pNdx2), "")
            Else
                If MyTesting Then
                    Stop
                End If
            End If


            ' The fifth character of the type string decides which types get vendor data. I, A, N
            ' or S there, in either case under Option Compare Text, stores the preferred vendor,
            ' and the part number is read only when the string does not start with S.
            pMyTag = Mid(ItemXTypeStrAR(pNdx2), 5, 1)
            If pMyTag = "I" OrElse pMyTag = "A" OrElse pMyTag = "N" OrElse pMyTag = "S" Then
                QBGetValFN(ItemObj2.PrefVendorRef, ItemXPrefVendorAR(pNdx2), False, False)
                If Left(ItemXTypeStrAR(pNdx2), 1) <> "S" Then
                    QBGetVal(ItemObj2.ManPartNum, ItemXMPNAR(pNdx2), False, False, False)
                End If


            End If


            WhereAt = "After Items 222113"
            ' The description comes from the shared Desc value, not from the item object.
            ItemXDescAR(pNdx2) = Desc

            WhereAt = "After Items 222114"

        End If

        ' ThisItemNdx changes only when no index was passed, so with an explicit index this test
        ' reads the slot recorded by an earlier call. bIsItemGroup is only ever set to True here.
        If ThisItemNdx > -1 Then
            WhereAt = "after items 222555"
            If ItemXTypeAR(ThisItemNdx) = qbxmlNamesT.ItemGroup Then
                WhereAt = "after items 222556"
                bIsItemGroup = True
            End If
            WhereAt = "after items 222557"

        End If

        AddItemToARandCollection = True
Exit_Function:

        ' The exit is logged only when the result is False or a reason was set.
        If AddItemToARandCollection = False OrElse pOutReason <> "" Then
            fnDebug("Add Item to AR and Collection Exit " & AddItemToARandCollection & " " & pOutReason, 5, False, True, True, False, False)
        End If

        Exit Function

' Error 438 resumes at the next statement whether or not MyTesting is set. Under MyTesting, other
' errors stop and retry the failing line. Otherwise the error is reported, stored in pOutReason,
' and control jumps to Exit_Function, returning False.
Err_:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Add Item To AR and Collection err=" & Ern & " " & Erd & " " & WhereAt
        If MyTesting Then
            If Ern = 438 Then
                Resume Next
            End If

            Stop
            If Ern = 438 Then
                Resume Next
            End If
            Resume
        End If
        If Ern = 438 Then
            Resume Next
        End If
        If MyTesting Then
            Stop
            Resume
        End If
        pOutReason = Msg
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        Resume Exit_Function
    End Function


End Class
