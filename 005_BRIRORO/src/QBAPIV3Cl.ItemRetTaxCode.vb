' Resolves account text that starts with an account number to a stored account, and copies an
' Intuit IPP Item into per-type item fields and the parallel ItemX arrays. GetItemRetFromOrType2
' reads the item's names, prices and descriptions, and picks the item to keep by its type. It then
' calls GetItemTaxCode, which writes the tax code and taxable flag into the ItemX slot at the
' shared ItemXndx before the rest of that row is filled. ItemXndx must point at the target row
' before either method runs, and an add advances it by one. Option Compare Text makes the string
' comparisons here ignore case.
Option Compare Text
Imports System
Imports System.Web

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.GlobalTaxService

Imports DevDefined
Imports <xmlns:ns="http://www.intuit.com/sb/cdm/v2">
Imports System.Xml.Serialization
Imports System.Web.HttpUtility

Imports System.Data.Odbc

Partial Public Class QBAPIV3Cl
   ''' <summary>
   ''' Returns the text to use in place of pAccnt: trimmed, and replaced by AccountFNAR(pOutNdx)
   ''' when a lookup matches. Example: "4000 Sales : Retail" becomes "4000 Sales:Retail" and splits
   ''' into "4000" and "Sales:Retail". It is tried first as a whole name, then as account number
   ''' 4000, then as the name "Sales:Retail".
   ''' </summary>
   Public Shared Function FixAccntNumSp(ByVal pAccnt As String, Optional ByRef pOutAccntNum As String = "", Optional ByRef pOutNdx As Integer = -3, Optional ByRef pOutReason As String = "") As String
      Dim J As Integer
      Dim lAccnt As String = pAccnt.Trim
      Dim lTmp As String = ""
      Dim lStr As String = ""

      ' Outputs are reset first, so the disabled and blank exits report no match with pOutNdx at
      ' -4.
      pOutNdx = -4
      pOutAccntNum = ""
      ' When the FixAccount4NumSpBol switch is off, the input comes back only trimmed and no
      ' lookup runs.
      If FixAccount4NumSpBol = False Then
         GoTo Done
      End If


      Dim lAcntSplit As String()
      Try
         If pAccnt.Trim = "" Then
            pOutReason = "blank"
            GoTo Done
         End If

         ' Spaces around the colon separator are collapsed, so "A : B" and "A:B" look up the same
         ' full name; other spaces are kept and drive the split below.
         lAccnt = lAccnt.Replace(" :", ":").Replace(": ", ":")

         lAcntSplit = Nothing
         ' Number prefixes are only parsed when preferences are loaded and account numbers are in
         ' use; otherwise the normalized text is returned.
         If (ThePreferences IsNot Nothing) Then
            If ThePreferences.AccountingInfoPrefs.UseAccountNumbers Then
               lAcntSplit = lAccnt.Split(" "c)
               ' A single token has no prefix to strip, so no lookup is made.
               If lAcntSplit.Length > 1 Then
                  ' The first lookup passes the whole normalized text as an account name.
                  pOutNdx = GetAccountNdx(lAccnt, False, "", True, "", CType(-3, AccountTypeEnum), False, Nothing, True, "", "", Nothing, "true", False, False, False, False, False, pOutReason)
                  If pOutNdx < 0 Then
                     ' The second lookup passes an empty name and the first token as the account
                     ' number.
                     pOutNdx = GetAccountNdx("", False, "", True, lAcntSplit(0), CType(-3, AccountTypeEnum), False, Nothing, True, "", "", Nothing, "true", False, False, False, False, False, pOutReason)
                  End If
                  If pOutNdx < 0 Then
                     ' IndexOf is zero-based and Mid is one-based, so Mid(lAccnt, J + 2) starts
                     ' just after the first space. With "4000 Sales:Retail", J = 4 and Mid starts
                     ' at character 6, giving "Sales:Retail".
                     J = lAccnt.IndexOf(" ")
                     lTmp = Mid(lAccnt, J + 2).Trim
                     pOutNdx = GetAccountNdx(lTmp, False, "", True, "", CType(-3, AccountTypeEnum), False, Nothing, True, "", "", Nothing, "true", False, False, False, False, False, pOutReason)
                  Else
                     ' Reached when either the whole-text lookup or the number lookup matched, so
                     ' the first token is reported as the number even when the whole text matched
                     ' by name.
                     pOutAccntNum = lAcntSplit(0).Trim
                  End If

                  If pOutNdx >= 0 Then
                     ' The caller's text is replaced by the stored full name of the matched
                     ' account.
                     lAccnt = AccountFNAR(pOutNdx)
                  End If
               End If
            End If
         Else
         End If
      Catch ex As Exception
         ' Errors are reported but not rethrown; the function still returns the text as normalized
         ' so far.
         pOutReason = "Fix Accnt Num Sp Err=" & Err.Number & " " & ex.Message
         If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
         If MyTesting Then Debugger.Break()
         Call CommonStubNew.DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & CommonStubNew.InCntWorkingOn & vbTab & CommonStubNew.TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
      End Try
Done:
      ' This comparison ignores case, so a result that differs from the input only in letter case
      ' is not logged.
      If lAccnt <> pAccnt Then
         Call CommonStubNew.fnDebug("Fix Accnt Num Sp exit " & lAccnt & " " & pOutReason & " pOutNdx=" & pOutNdx & " using=" & FixAccount4NumSpBol, 5, False, True, True, False, False)
      End If
      Return lAccnt
   End Function

   ''' <summary>
   ''' pOutItemRet is set to the input item, which is then stored in the instance field for its
   ''' type. The result is True for a listed type; for any other type it is False, pOutReason is set
   ''' and no field changes.
   ''' </summary>
   Public Function SetItemRetFromOrir(ByRef pOrir As ItemTypeEnum, ByRef pOrItemRet As Item, ByRef pOutItemRet As Item,
                                      Optional ByRef pOutReason As String = "") As Boolean
      pOutReason = ""
      pOutItemRet = pOrItemRet
      pOutItemRet = pOrItemRet
      Select Case pOrir
         Case ItemTypeEnum.Service
            ItemServiceRet = pOutItemRet
         Case ItemTypeEnum.Inventory
            ItemInventoryRet = pOutItemRet
         Case ItemTypeEnum.NonInventory
            ItemNonInventoryRet = pOutItemRet
         Case ItemTypeEnum.Group
            ItemGroupRet = pOutItemRet
         Case ItemTypeEnum.Assembly
            ItemInventoryAssemblyRet = pOutItemRet
         Case ItemTypeEnum.OtherCharge
            ItemOtherChargeRet = pOutItemRet
         Case ItemTypeEnum.Payment
            ItemPaymentRet = pOutItemRet
         Case ItemTypeEnum.TaxGroup
            ItemSalesTaxGroupRet = pOutItemRet
         Case ItemTypeEnum.Tax
            ItemSalesTaxRet = pOutItemRet
         Case ItemTypeEnum.Subtotal
            ItemSubTotalRet = pOutItemRet
         Case ItemTypeEnum.Discount
            ItemDiscountRet = pOutItemRet
         Case ItemTypeEnum.FixedAsset
            ItemFixedAssetRet = pOutItemRet
         Case Else
            pOutReason = "Set Item Ret From Orig failed - no match " & pOrir
            Call CommonStubNew.fnDebug(pOutReason, 5, False, True, True, False, False)
            Exit Function
      End Select
      SetItemRetFromOrir = True
   End Function


   ''' <summary>
   ''' Service, Inventory, NonInventory and Assembly items are also stored in their per-type field.
   ''' Every type except Discount writes its tax code, taxable flag and class into ItemX row
   ''' ItemXndx. With pUpdateItemX or pAddItemX the rest of that row is filled, and pAddItemX then
   ''' advances ItemXndx. Returns the item, or Nothing for Discount or after an error.
   ''' </summary>
   Public Function GetItemRetFromOrType2(ByRef pOrItemRet As Item, Optional ByRef pAddItemX As Boolean = False, Optional ByRef pUpdateItemX As Boolean = False, Optional ByRef pItemNdx As Integer = 0, Optional ByRef pOutReason As String = "") As Item

      Dim J As Integer = 0

      Dim k As Integer = 0
      Dim k1 As Integer = 0
      Dim kItemPbkNdx As Integer = 0
      Dim lFound As Integer = 0
      Dim lListId As String = ""
      Dim lName As String = ""
      Dim lStr As String = ""
      Dim lSub As String = ""
      Dim lTmp As String = ""
      Dim lTheVendorFN As String
      Dim kItemRet As Item = Nothing
      Dim lItemType As ItemTypeEnum

      Dim lItemName As String
      Dim lItemFN As String
      Dim lItemID As String
      Dim lSyncToken As String
      Dim lDescStr As String = ""
      Dim lPurchDescStr As String = ""
      Dim lIncomeAcctNameTmp As String = ""
      Dim lExpAcctStr As String = ""
      Dim lAssetAcctStr As String = ""

      On Error GoTo ErrHandler
      Dim lItemNdx As Integer = -3
      If pItemNdx > -1 Then
         lItemNdx = pItemNdx
      End If
      If pAddItemX Then
         lItemNdx = ItemXndx
      End If
      lItemType = pOrItemRet.Type
      lTmp = pOrItemRet.Type.ToString

      kItemRet = Nothing
      lDescStr = ""
      lItemName = ""
      lItemFN = ""
      QBGetVal(pOrItemRet.PrefVendorRef, lTheVendorFN, False, False, False)
      kItemRet = pOrItemRet

      QBGetVal(pOrItemRet.PrefVendorRef, lTheVendorFN, False, False, False)
      kItemRet = pOrItemRet


      QBGetVal(kItemRet.Name, lItemName, False, False, False)
      lName = lItemName
      QBGetVal(kItemRet.FullyQualifiedName, lItemFN, False, False, False)
      lSub = lItemFN

      ' UnitPrice and PurchaseCost go into the shared PriceStr and CostStr, which later fill
      ' ItemXPriceAR and ItemXCostAR.
      QBGetVal(kItemRet.UnitPrice, PriceStr, False, False, False)
      QBGetVal(kItemRet.PurchaseCost, CostStr, False, False, False)

      QBGetVal(kItemRet.Description, lDescStr, False, False, False)
      QBGetVal(kItemRet.PurchaseDesc, lPurchDescStr, False, False, False)

      QBGetValRN(kItemRet.IncomeAccountRef, lIncomeAcctNameTmp, False, False)
      QBGetValRN(kItemRet.ExpenseAccountRef, lExpAcctStr, False, False)
      QBGetValRN(kItemRet.AssetAccountRef, lAssetAcctStr, False, False)

      lItemID = kItemRet.Id
      lSyncToken = kItemRet.SyncToken


      Select Case lItemType

         Case ItemTypeEnum.Service, ItemTypeEnum.Inventory, ItemTypeEnum.NonInventory, ItemTypeEnum.Assembly, ItemTypeEnum.NonInventory
            WhereAt = "GIRFOT,  typ=" & lItemType
            If lItemType = ItemTypeEnum.Service Then
               ItemServiceRet = pOrItemRet

               QBGetVal(ItemServiceRet.Name, lName, False, False, False)
               QBGetVal(ItemServiceRet.FullyQualifiedName, lSub, False, False, False)
               QBGetVal(ItemServiceRet.Id, lItemID, False, False, False)
            ElseIf lItemType = ItemTypeEnum.Inventory Then
               ItemInventoryRet = pOrItemRet

               QBGetVal(ItemInventoryRet.Name, lName, False, False, False)
               lSub = lName
               lTheVendorFN = ""
               QBGetVal(ItemInventoryRet.FullyQualifiedName, lSub, False, False, False)
               ' For Inventory and Assembly, the preferred vendor's full name goes into
               ' lTheVendorFN, which later fills ItemXPrefVendorAR.
               QBGetValFN(ItemInventoryRet.PrefVendorRef, lTheVendorFN, False, False)
               QBGetVal(ItemInventoryRet, lTheVendorFN, False, False, False)
               QBGetVal(ItemInventoryRet.Id, lItemID, False, False, False)
            ElseIf lItemType = ItemTypeEnum.Assembly Then
               ItemInventoryAssemblyRet = pOrItemRet

               QBGetVal(ItemInventoryAssemblyRet.Name, lName, False, False, False)
               QBGetVal(ItemInventoryAssemblyRet.FullyQualifiedName, lSub, False, False, False)
               QBGetValFN(ItemInventoryAssemblyRet.PrefVendorRef, lTheVendorFN, False, False)
               QBGetVal(ItemInventoryAssemblyRet, lTheVendorFN, False, False, False)
               QBGetVal(ItemInventoryAssemblyRet.Id, lItemID, False, False, False)
            ElseIf lItemType = ItemTypeEnum.NonInventory Then
               ItemNonInventoryRet = pOrItemRet

               QBGetVal(ItemNonInventoryRet.Name, lName, False, False, False)
               QBGetVal(ItemNonInventoryRet.FullyQualifiedName, lSub, False, False, False)
               QBGetVal(ItemNonInventoryRet.Id, lItemID, False, False, False)


            Else

               CommonStubNew.Msg = "Bad ortype"
               Call CommonStubNew.fnDebug(CommonStubNew.Msg, 5, False, True, True, False, False)
               pOutReason = Msg
               GoTo ExitFunc
            End If
         Case Else
            kItemRet = Nothing
            ' Discount is the one listed type that leaves kItemRet as Nothing, so a Discount item
            ' skips every ItemX write below and the function returns Nothing.
            If lItemType = ItemTypeEnum.Discount Then

               WhereAt = "GIRFOT,  Disc"

            ElseIf lItemType = ItemTypeEnum.Group Then
               kItemRet = pOrItemRet

            ElseIf lItemType = ItemTypeEnum.TaxGroup Then
               kItemRet = pOrItemRet
            ElseIf lItemType = ItemTypeEnum.Tax Then
               kItemRet = pOrItemRet
            ElseIf lItemType = ItemTypeEnum.Payment Then
               kItemRet = pOrItemRet
            ElseIf lItemType = ItemTypeEnum.OtherCharge Then
               kItemRet = pOrItemRet
            ElseIf lItemType = ItemTypeEnum.Subtotal Then
               kItemRet = pOrItemRet
            ElseIf lItemType = ItemTypeEnum.FixedAsset Then
               kItemRet = pOrItemRet
            End If
            If kItemRet IsNot Nothing Then
               QBGetVal(kItemRet.Name, lName, False, False, False)
               lSub = lName
               lTheVendorFN = ""

               ' Of the types that can reach this point, only Subtotal passes the exclusion list.
               ' Only a Subtotal gets the full-name fallback and the vendor read; the others keep
               ' lSub equal to the name and an empty vendor.
               If lItemType <> ItemTypeEnum.Group AndAlso lItemType <> ItemTypeEnum.Tax AndAlso lItemType <> ItemTypeEnum.TaxGroup AndAlso
                  lItemType <> ItemTypeEnum.Discount AndAlso lItemType <> ItemTypeEnum.FixedAsset AndAlso lItemType <> ItemTypeEnum.OtherCharge AndAlso
                  lItemType <> ItemTypeEnum.Payment Then
                  lSub = ""

                  ' Resume Next stops a failing property read from jumping to ErrHandler. When
                  ' FullyQualifiedName is Nothing, the plain name is used instead.
                  On Error Resume Next
                  Err.Clear()

                  If kItemRet.FullyQualifiedName Is Nothing Then
                     Ern = Err.Number
                     Erd = Err.Description
                     On Error GoTo ErrHandler
                     QBGetVal(kItemRet.Name, lSub, False, False, False)
                  Else
                     On Error GoTo ErrHandler
                     QBGetVal(kItemRet.FullyQualifiedName, lSub, False, False, False)
                  End If
                  lTheVendorFN = ""
                  On Error Resume Next
                  QBGetValFN(kItemRet.PrefVendorRef, lTheVendorFN, False, False)
                  On Error GoTo ErrHandler

               End If
               WhereAt = "GIRFOT,  est 3456"

               WhereAt = "GIRFOT,  IO 12121"
               lItemID = kItemRet.Id
               lSyncToken = kItemRet.SyncToken

            End If
            WhereAt = "GIRFOT,  Not IO 3444"

      End Select


      WhereAt = "GIRFOT,  Not IO 1"
      ' Every type except Discount arrives here with kItemRet set.
      If kItemRet IsNot Nothing Then
         lItemID = kItemRet.Id
         lSyncToken = kItemRet.SyncToken

         ' The shared cost values are zeroed for each item handled.
         CostAmtStr = ""
         CostDbl = 0.0#
         CostAmtDbl = 0.0#


         ' If this read fails, lItemFN keeps the full name read near the top.
         On Error Resume Next
         lItemFN = kItemRet.FullyQualifiedName

         On Error GoTo ErrHandler
         WhereAt = "GIRFOT Try Sales tax code "
         ' GetItemTaxCode already writes ItemXTaxCodeAR and ItemXTaxableAR at ItemXndx; this
         ' assignment stores the same returned code again.
         ItemXTaxCodeAR(ItemXndx) = GetItemTaxCode(kItemRet)

         Call CommonStubNew.fnDebug("Get ItemRet From OrElse Type new  tax code=" & ItemXTaxCodeAR(ItemXndx) & " tax=" & ItemXTaxableAR(ItemXndx) & " item=" & lItemFN & " ndx=" & ItemXndx, 8, False, True, True, False, False)

         WhereAt = "GIRFOT,  Not IO 2"
         QBGetValRN(kItemRet.ClassRef, ItemXClassAR(ItemXndx), False, False)
         QBGetValRV(kItemRet.ClassRef, ItemXClassIDAR(ItemXndx), False, False)


         ' Name and full name fall back to each other, so if only one is present, both columns get
         ' it.
         If Len(lItemFN) = 0 Then lItemFN = lItemName
         If Len(lItemName) = 0 Then lItemName = lItemFN
         WhereAt = "GIRFOT,  Not IO 4"

         Call CheckItemXBounds(False, 200, 100, -33, False, False, "")

         ' The type is recorded even when neither update nor add is requested.
         ItemXTypeAR(ItemXndx) = pOrItemRet.Type

         ' The row written is always the shared ItemXndx.
         If pUpdateItemX OrElse pAddItemX Then

            ItemXDescAR(ItemXndx) = lDescStr
            ItemXFNAR(ItemXndx) = lItemFN
            ItemXTypeAR(ItemXndx) = lItemType

            ItemXNameAR(ItemXndx) = lItemName
            ItemXIDAR(ItemXndx) = lItemID
            ItemXConfirmedAR(ItemXndx) = True
            ItemXConfirmedRecentAR(ItemXndx) = True

            ItemXPriceAR(ItemXndx) = PriceStr
            ItemXCostAR(ItemXndx) = CostStr

            ItemXIDAR(ItemXndx) = lItemID
            ItemXSyncTokenAR(ItemXndx) = kItemRet.SyncToken
            ItemXPrefVendorAR(ItemXndx) = lTheVendorFN

            ItemXTypeAR(ItemXndx) = lItemType
            ItemXTaxCodeAR(ItemXndx) = GetItemTaxCode(kItemRet)

            Call CommonStubNew.fnDebug("Get ItemRet From OrElse Type new 222 tax code=" & ItemXTaxCodeAR(ItemXndx) & " tax=" & ItemXTaxableAR(ItemXndx) & " Item=" & lItemFN & " ndx=" & ItemXndx, 8, False, True, True, False, False)
            ' This fixed-width format makes the stored strings sort in time order.
            ItemXDateTimeCreatedStrAR(ItemXndx) = Format(kItemRet.MetaData.CreateTime, "yyyy-MM-dd HH:mm:ss")
            ItemXDateTimeModStrAR(ItemXndx) = Format(kItemRet.MetaData.LastUpdatedTime, "yyyy-MM-dd HH:mm:ss")

            ' A failing parent or SKU read does not stop the fill. With no ParentRef,
            ' ItemXParentAR keeps its previous value.
            On Error Resume Next
            If kItemRet.ParentRef IsNot Nothing Then
               ItemXParentAR(ItemXndx) = kItemRet.ParentRef.name
            End If
            QBGetVal(kItemRet.Sku, ItemXSKUAR(ItemXndx), False, False, False)
            On Error GoTo ErrHandler

            ' Uppercase copies of name, full name and parent are kept beside the originals. The
            ' parent copy is only made when a parent is set.
            ItemXNameUCAR(ItemXndx) = ItemXNameAR(ItemXndx).ToUpper
            ItemXFNUCAR(ItemXndx) = ItemXFNAR(ItemXndx).ToUpper
            If ItemXParentAR(ItemXndx) IsNot Nothing Then
               ItemXParentUCAR(ItemXndx) = ItemXParentAR(ItemXndx).ToUpper
            End If
            ' An update leaves ItemXndx in place, so the next call rewrites the same slot; an add
            ' moves to a fresh one.
            If pAddItemX Then
               ItemXndx += 1
            End If


         End If

      End If


      GetItemRetFromOrType2 = kItemRet
ExitFunc:
      Exit Function

' qbErrNotInVer resumes at the statement after the failure. In testing mode the debugger breaks
' and Resume retries the failing statement. Otherwise the message goes to pOutReason and is
' reported, and the function returns Nothing, since its result is only assigned at the end.
ErrHandler:
      Ern = Err.Number
      Erd = Err.Description
      Msg = "Get Item Ret From OR Type Err=" & Ern & " " & Erd
      If Err.Number = qbErrNotInVer Then Resume Next
      If MyTesting = True Then
         Debugger.Break()
         Resume
      End If
      Msg = "Error occurred " & vbCrLf & Msg
      pOutReason = Msg

      Call CommonStubNew.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)

   End Function

   ''' <summary>
   ''' Reads the sales tax code name into ItemXTaxCodeAR(ItemXndx) and the Taxable flag into
   ''' ItemXTaxableAR(ItemXndx), and returns the code. ItemXndx must be a valid index for both
   ''' arrays. A Nothing item yields an empty string.
   ''' </summary>
   Public Shared Function GetItemTaxCode(ByRef pItemObj As Item, Optional ByRef pOutReason As String = "") As String
      'NOTE - this is expected to ONLY be called during Add load/billlm or Add Item xBol because it sets ItemXndx values
      Dim k As Integer = 0
      Dim k1 As Integer = 0
      Dim kItemPbkNdx As Integer = 0

      Dim J As Integer = 0
      Dim lFound As Integer = 0


      On Error GoTo ErrHandler

      Dim lReason As String
      Dim lTaxCode As String = ""
      If pItemObj Is Nothing Then
         lReason = "Get Item Tax Code the object is nothing "
         Call CommonStubNew.fnDebug(lReason, 5, False, True, True, False, False)
         GoTo ExitFunc
      End If

      QBGetValRN(pItemObj.SalesTaxCodeRef, ItemXTaxCodeAR(ItemXndx), False, False)
      ItemXTaxableAR(ItemXndx) = pItemObj.Taxable
      ' For a US file with no code set, the code is derived from Taxable: True gives "Tax", False
      ' gives "Non". The country match ignores case, so "us" also matches.
      If ItemXTaxCodeAR(ItemXndx) = "" AndAlso QBCountry = "US" Then
         If pItemObj.Taxable Then
            ItemXTaxCodeAR(ItemXndx) = "Tax"
         Else
            ItemXTaxCodeAR(ItemXndx) = "Non"
         End If
      End If
      lTaxCode = ItemXTaxCodeAR(ItemXndx)
ExitFunc:
      lReason = "Get Item Tax Code exit " & lTaxCode & " tax code=" & ItemXTaxCodeAR(ItemXndx) & " taxable=" & ItemXTaxableAR(ItemXndx) & " Item=" & Item & " ndx=" & ItemXndx
      Call CommonStubNew.fnDebug(lReason, 8, False, True, True, False, False)

      Return lTaxCode

ErrHandler:
      Ern = Err.Number
      Erd = Err.Description
      Msg = "Get Item Tax Code err=" & Ern & " " & Erd & vbCrLf & WhereAt
      If MyTesting = True Then
         ' Runtime error 438 (object doesn't support this property or method) and qbErrNotInVer
         ' resume at the next statement, leaving that slot's value as it was. In testing mode,
         ' other errors break and then exit, returning Nothing.
         If Ern = qbErrNotInVer OrElse Ern = 438 Then Resume Next
         Debugger.Break()
         If Ern = qbErrNotInVer OrElse Ern = 438 Then Resume Next
         Exit Function
         Resume
      End If

      ' Outside testing, the same two codes are skipped. Any other error is reported, and the
      ' function ends returning Nothing instead of a code.
      If Ern = qbErrNotInVer OrElse Ern = 438 Then Resume Next
      pOutReason = Msg

      Call CommonStubNew.DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)

   End Function

End Class
