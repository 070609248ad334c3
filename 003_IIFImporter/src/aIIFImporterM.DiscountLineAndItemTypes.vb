' Builds discount-line requests, translates between item type codes, ItemTypeEnum values and
' "Item...Ret" object type names, and records an item in the parallel module-level ItemX arrays.
' TrnsDiscountLineAddSub fills the DiscountLineAdd part of a late-bound request object.
' GetORIRfromInvType and GetItemTypeFromOrIr map codes to enum values and enum values to type
' names. AddItemToARandCollectionX writes an item's names, type string, vendor, part number and
' description into one ItemX slot, and advances the shared ItemXndx when the caller gives no
' index. Failures go to On Error handlers that report through DoErrorsNoReturn or
' DoErrorsNoReturnStd.
Imports System.Math
Imports System.Reflection

Imports Intuit.Ipp.Data
Imports BRIRORO.QBAPIV3Cl

#Disable Warning IDE1006 ' Naming Styles
Partial Module aIIFImporterM


    ''' <summary>
    ''' Sets a discount as a fixed amount or as a percentage, then sets IsTaxable and AccountRef.
    ''' pAmt takes priority. For example, pAmt "5.00" is used as Amount even if pPrice is "10%",
    ''' while pAmt "" with pPrice "10%" sets RatePercent to "10". Most other parameters only feed
    ''' the debug line or are not read.
    ''' </summary>
    Public Sub TrnsDiscountLineAddSub(
                          pObj As Object,
                          ByRef pCust As String,
                          Optional ByRef pDate As String = "",
                          Optional ByRef pItem As String = "",
                          Optional ByRef pQty As String = "",
                          Optional ByRef pPrice As String = "",
                          Optional ByRef pAmt As String = "",
                          Optional ByRef pDesc As String = "",
                          Optional ByRef pDoTax As Boolean = True,
                          Optional ByRef pPending As String = "",
                          Optional ByRef pShipMethod As String = "",
                          Optional ByRef pTemplate As String = "",
                          Optional ByRef pRep As String = "",
                          Optional ByRef pClass As String = "",
                          Optional ByRef pClassListID As String = "",
                          Optional ByRef pLineClass As String = "",
                          Optional ByRef pLineClassListID As String = "",
                          Optional ByRef pServiceDate As String = "",
                          Optional ByRef pGroup As Boolean = False,
                          Optional ByRef pAccnt As String = "",
                          Optional ByRef pTaxable As String = "",
                          Optional ByRef pPoNum As String = "",
                          Optional ByRef pOutReason As String = ""
                      )

        On Error GoTo L_ERR


        ' Clears the shared retB status so later checks do not see a value left from an earlier
        ' call.
        retB = 0

        pOutReason = ""

        fnDebug("Trns Discount Tax Line Add Sub entered," & pCust & "," & pDate, 5, False, True, True, False, "")


        If Len(pAmt) > 0 Then
            qbCommon.aQBCom.QBSetVal(pObj.DiscountLineAdd.ORDiscountLineAdd.Amount, pAmt, False, False, True, True, False, "")
        ElseIf pPrice <> "" AndAlso pPrice.EndsWith("%") Then
            ' Replace removes every "%" character, so "12.5%" becomes "12.5" before it is passed
            ' as RatePercent.
            qbCommon.aQBCom.QBSetVal(pObj.DiscountLineAdd.ORDiscountLineAdd.RatePercent, Replace(pPrice, "%", ""), False, False, False, True, False, "")
        Else
            ' When there is no amount and no percent price, pPrice is used as a plain Amount. It
            ' may be an empty string here.
            qbCommon.aQBCom.QBSetVal(pObj.DiscountLineAdd.ORDiscountLineAdd.Amount, pPrice, False, False, True, True, False, "")
        End If

        qbCommon.aQBCom.QBSetVal(pObj.DiscountLineAdd.IsTaxable, pTaxable, False, False, False, True, False, "")

        qbCommon.aQBCom.QBSetVal(pObj.DiscountLineAdd.AccountRef, pAccnt, False, False, False, True, False, "")

        ' Exit Sub keeps the normal path from falling into the error handler below.
        Exit Sub

L_ERR:

        Ern = Err.Number
        Erd = Err.Description
        Msg = "Trns Discount Line Add Sub  err=" & Ern & " " & Erd

        ' In testing mode, Stop breaks into the debugger and Resume retries the statement that
        ' failed.
        If MyTesting Then
            Stop
            Resume
        End If

        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

    End Sub


    ''' <summary>
    ''' Matching ignores case because of UCase, so "serv" gives Service and sets pOutObjType to
    ''' "ItemServiceRet". Both "CAT" and "CATEGORY" map to Category. An unknown code returns -1 and
    ''' leaves pOutObjType unchanged.
    ''' </summary>
    Public Function GetORIRfromInvType(
                           ByRef pType As String,
                           Optional ByRef pOutObjType As String = ""
                       ) As ItemTypeEnum
        Dim Rtn As ItemTypeEnum


        ' -1 is the no-match sentinel. It works with the "< 0" checks that callers such as
        ' AddItemToARandCollectionX use on enum results.
        Rtn = -1

        Select Case UCase(pType)
            Case "INVENTORY"
                Rtn = ItemTypeEnum.Inventory
                pOutObjType = "ItemInventoryRet"
            Case "PART"
                Rtn = ItemTypeEnum.NonInventory
                pOutObjType = "ItemNonInventoryRet"
            Case "SERV"
                Rtn = ItemTypeEnum.Service
                pOutObjType = "ItemServiceRet"
            Case "OTHC"
                Rtn = ItemTypeEnum.OtherCharge
                pOutObjType = "ItemOtherChargeRet"
            Case "PMT"
                Rtn = ItemTypeEnum.Payment
                pOutObjType = "ItemPaymentRet"
            Case "DISC"
                Rtn = ItemTypeEnum.Discount
                pOutObjType = "ItemDiscountRet"
            Case "SUBT"
                Rtn = ItemTypeEnum.Subtotal
                pOutObjType = "ItemSubtotalRet"
            Case "GRP"
                Rtn = ItemTypeEnum.Group
                pOutObjType = "ItemGroupRet"
            Case "COMPTAX"
                Rtn = ItemTypeEnum.SalesTax
                pOutObjType = "ItemSalesTaxRet"
            Case "STAX"
                Rtn = ItemTypeEnum.SalesTaxGroup
                pOutObjType = "ItemSalesTaxGroupRet"
            Case "FIXEDASSET"
                Rtn = ItemTypeEnum.FixedAsset
                pOutObjType = "ItemFixedAssetRet"
            Case "ASSEMBLY"
                Rtn = ItemTypeEnum.Assembly
                pOutObjType = "ItemInventoryAssemblyRet"
            Case "CAT", "CATEGORY"
                Rtn = ItemTypeEnum.Category
                pOutObjType = "ItemInventoryCategoryRet"

        End Select


        Return Rtn

    End Function


    ''' <summary>
    ''' Does the reverse of GetORIRfromInvType, but returns the type name as the function value
    ''' rather than through pOutObjType, which is never assigned. Category and any unlisted value
    ''' give "".
    ''' </summary>
    Public Function GetItemTypeFromOrIr(
                        ByRef pOrir As ItemTypeEnum,
                        Optional ByRef pOutObjType As String = "") As String
        Dim Rtn As String

        On Error GoTo L_ERR


        Rtn = ""

        Select Case pOrir

            Case ItemTypeEnum.Inventory
                Rtn = "ItemInventoryRet"
            Case ItemTypeEnum.Assembly
                Rtn = "ItemInventoryAssemblyRet"
            Case ItemTypeEnum.NonInventory
                Rtn = "ItemNonInventoryRet"
            Case ItemTypeEnum.Service
                Rtn = "ItemServiceRet"
            Case ItemTypeEnum.OtherCharge
                Rtn = "ItemOtherChargeRet"
            Case ItemTypeEnum.Payment
                Rtn = "ItemPaymentRet"
            Case ItemTypeEnum.Discount
                Rtn = "ItemDiscountRet"
            Case ItemTypeEnum.Subtotal
                Rtn = "ItemSubtotalRet"
            Case ItemTypeEnum.Group
                Rtn = "ItemGroupRet"
            Case ItemTypeEnum.SalesTax
                Rtn = "ItemSalesTaxRet"
            Case ItemTypeEnum.SalesTaxGroup
                Rtn = "ItemSalesTaxGroupRet"
            Case ItemTypeEnum.FixedAsset
                Rtn = "ItemFixedAssetRet"
        End Select

        ' Returning here keeps the normal path out of L_ERR.
        Return Rtn

L_ERR:

        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Item Type From OrIr Err=" & Ern & " " & Erd

        If MyTesting Then
            Stop
            Resume
        End If

        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

    End Function


    ''' <summary>
    ''' Returns True only when the item was recorded. Early exits through L_Out leave the result
    ''' False, with the cause in pOutReason. A pNdx of zero or more writes into that slot. The
    ''' default -9999 uses the current ItemXndx and then advances it.
    ''' </summary>
    Public Function AddItemToARandCollectionX(
                         ByRef pItem As String,
                         ByRef pOrObj As Item,
                         ByRef pItemTypeOrir As ItemTypeEnum,
                         Optional ByRef pObjRet As Object = Nothing,
                         Optional ByRef pNdx As Integer = -9999,
                         Optional ByRef pOutReason As String = ""
                     ) As Boolean
        Dim llx As Integer
        Dim Obj1 As Object
        Dim Obj2 As Object
        Dim ObjOut As Object
        Dim ItemOrir As ItemTypeEnum
        Dim SlotNdx As Integer


        On Error GoTo L_ERR


        fnDebug("Add Item To AR and Collection Entry " & pItem & " ndx=" & ItemXndx & "/" & pNdx, 5, False, True, True, False, "")

        ItemXndx = ItemXndx

        If pNdx > -1 Then ItemXndx = pNdx
        ' SlotNdx keeps the slot being filled, because ItemXndx may be incremented further down
        ' while later writes must still target this slot.
        SlotNdx = ItemXndx

        Dim frm As frmMain = FormMain


        ' Derives the Ret object from the Item only when the caller did not pass one. Otherwise
        ' the caller's pObjRet is used as is.
        If pOrObj IsNot Nothing AndAlso pObjRet Is Nothing Then
            Obj1 = qbCommon.GetItemRetObjFromOrItemRet(pOrObj)
        Else
            Obj1 = pObjRet
        End If

        Obj2 = qbCommon.ListID
        Obj2 = qbCommon.EditSequence

        ' The bounds check gets the current index plus 30 before any ItemX array element is
        ' written.
        llx = ItemXndx + 30

        Call CheckItemXBounds(False, 200, 100, llx, False, False, "")

        qbCommon.ItemObj = Obj1

        WhereAT = "After Items"

        ' The short name is the last colon-separated segment. For "Parts:Bolts:Hex", ItemXNameAR
        ' gets "Hex" and ItemXFNAR keeps the full path.
        sAR = Split(pItem, ":")
        sarCnt = UBound(sAR)

        Dim s As String = pItem

        If sarCnt > -1 Then
            s = sAR(sarCnt)
        End If

        ItemXNameAR(ItemXndx) = s

        ItemXFNAR(ItemXndx) = pItem


        If Obj1 IsNot Nothing Then
            ItemXTypeStrAR(ItemXndx) = qbCommon.aQBCom.GetItemTypeStringFromOrir(pItemTypeOrir, Nothing, "")


            ' Advances only for auto-assigned slots. For example, with ItemXndx 7 and no pNdx,
            ' slot 7 is filled, ItemXndx becomes 8 and ThisItemNdx becomes 7.
            If pNdx < 0 Then

                ItemXndx = ItemXndx + 1
                ThisItemNdx = ItemXndx - 1
            End If

            ' If AddItemToAR fails, this function exits with False and keeps whatever reason
            ' AddItemToAR put in pOutReason.
            If Not AddItemToAR(pItem, pOrObj, Obj1, pItemTypeOrir, False, pNdx, pOutReason) Then
                llx = llx
                GoTo L_Out
            End If



            llx = ThisItemNdx
            llx = ItemXndx

            WhereAT = "After Items 222"


            Dim ItemType As String = Obj1.Type.ToString()

            ' Builds a message-set request from the current request XML so GetItemOrirFromString2
            ' can resolve the Ret object's type text to an enum value.
            Dim MsgSetRq As Object = qbCommon.QBSessionManager.ToMsgSetRequest(qbCommon.RequestMsgSet.ToXMLString)

            llx = llx
            ItemOrir = qbCommon.GetItemOrirFromString2(ItemType, MsgSetRq, ObjOut, "M")


            WhereAT = "After Items 222111"


            ' A negative result means the type could not be resolved. The user is asked whether to
            ' go on, and a Cancel answer, seen through retB, is reported separately from other
            ' outcomes.
            If ItemOrir < 0 Then
                Msg = "Process it - bad Orir Type=" & ItemType

                DoErrorsNoReturnStd(Msg, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")

                If retB = ERRCANCEL Then
                    frm.lblMsg.Text = "Operation canceled (AITC 120)"
                    pOutReason = frm.lblMsg.Text
                Else
                    pOutReason = Msg
                End If

                GoTo L_Out

            End If

            WhereAT = "After Items 222112"

            If ItemOrir < 0 Then
                If MyTesting Then Stop
            End If

            ' Chooses extra fields by the fifth character of the stored type string. For a string
            ' such as "ItemServiceRet" that character is "S". Preferred vendor is read for I, A, N
            ' and S, and manufacturer part number for all of these except S.
            Select Case Mid(ItemXTypeStrAR(SlotNdx), 5, 1)
                Case "I", "A", "N", "S"

                    qbCommon.aQBCom.QBGetValFN(Obj1.PrefVendorRef, ItemXPrefVendorAR(SlotNdx), False, False)

                    If Mid(ItemXTypeStrAR(SlotNdx), 5, 1) <> "S" Then
                        qbCommon.aQBCom.QBGetVal(Obj1.ManPartNum, ItemXMPNAR(SlotNdx), False, False, False)
                    End If
            End Select
            WhereAT = "After Items 222113"

            ' The description comes from the shared qbCommon.Desc rather than from Obj1.
            ItemXDescAR(SlotNdx) = qbCommon.Desc
            WhereAT = "After Items 222114"
        End If

        ' This function only ever sets bIsItemGroup to True and never clears it.
        If SlotNdx > -1 Then
            WhereAT = "after items 222555"
            If ItemXTypeAR(SlotNdx) = ItemTypeEnum.Group Then
                WhereAT = "after items 222556"
                bIsItemGroup = True
            End If
            WhereAT = "after items 222557"
        End If

        ' Only the full path reaches this assignment. Jumps to L_Out skip it.
        AddItemToARandCollectionX = True

L_ARJustQuery:

        frm = Nothing

L_Out:
        fnDebug("Add Item To Ar AndAlso Collection " & AddItemToARandCollectionX & " " & pOutReason & " item x ndx=" & ItemXndx, 5, False, True, True, False, "")

        Exit Function

L_ERR:


        Ern = Err.Number
        Erd = Err.Description
        Msg = "Add Item To AR and Collection err=" & Ern & " " & Erd & " " & WhereAT

        If MyTesting Then
            ' Error 438, where a late-bound object lacks the member, and code -2147220725 are
            ' skipped with Resume Next. This lets a Ret object without a property such as
            ' PrefVendorRef or ManPartNum still be recorded. Any other error is reported.
            If Ern = 438 OrElse Ern = -2147220725 Then
                Resume Next
            End If

            Stop
            If Ern = 438 OrElse Ern = -2147220725 Then
                Resume Next
            End If


            Resume
        End If

        If Ern = 438 OrElse Ern = -2147220725 Then
            Resume Next
        End If

        DoErrorsNoReturnStd(Msg, "ERROR", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True, "")

    End Function

End Module
#Enable Warning IDE1006 ' Naming Styles
