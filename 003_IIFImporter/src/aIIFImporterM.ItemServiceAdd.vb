' Adds or updates a QuickBooks service item from the current IIF import record.
' ItemServiceAddSubIIF takes explicit values from its arguments and reads each blank one from the
' record. It normalises price and cost, picks a sales tax category and tidies the item name. It
' then sends the item down one of two paths: if QBAPIV3Cl.ThisItemNdx is negative it adds the
' item, otherwise it modifies the cached item at that index. The shared ISASIIFLevel counter is
' raised on entry and lowered at the common exit, so it tracks how deeply these calls are nested.
Imports Intuit.Ipp.Data
Imports BRIRORO

Partial Module aIIFImporterM

    '
    '
    '===========================================================================================
    Public Function ItemServiceAddSubIIF(ByVal pNdxAR() As Short, ByVal pFlds() As String, Optional ByVal pName As String = "", Optional ByVal pParent As String = "", Optional ByVal pDesc As String = "", Optional ByVal pPrice As String = "", Optional ByVal pQty As String = "",
                                         Optional ByVal pAccnt As String = "", Optional ByVal pAccntId As String = "", Optional ByVal pAccntCogs As String = "", Optional ByVal pAccntCogsId As String = "", Optional ByVal pAccntAsset As String = "", Optional ByVal pAccntAssetId As String = "",
                                         Optional ByVal pDescPurchase As String = "", Optional ByVal pCost As String = "", Optional ByVal pAddOnly As Boolean = False, Optional ByVal pIsResale As Boolean = False, Optional ByVal pSKU As String = "", Optional ByVal pTax As String = "", Optional ByVal pTaxCode As String = "", Optional ByRef pOutItemRet As Item = Nothing, Optional ByVal pForPurchase As Boolean = False, Optional ByVal pClass As String = "", Optional ByVal pClassID As String = "",
                                         Optional ByVal pParentId As String = "", Optional ByRef pOutReason As String = "") As Boolean
        ' LRet starts False, so any early jump to ExitHere that does not set it reports failure to
        ' the caller.
        Dim LRet As Boolean
        Dim LItemCat As String
        Dim LA As Integer
        Dim LItemXID As String
        Dim LItemXSyncToken As String
        Dim LTaxable As String
        Dim LTaxCode As String
        Dim lUSorCan As Boolean
        Dim lType As String

        If UCase(pTaxCode) = "TAX" OrElse UCase(pTax) = "TAX" Then
            lUSorCan = True
        Else
            lUSorCan = (QBAPIV3Cl.QBCountry <> "US")
        End If

        ' The item type comes from the first character of the first field in Flds, not pFlds; "I"
        ' selects the item-list field names used below.
        lType = UCase(Left(Flds(0), 1))

        ' This increment is undone at ExitHere, which every path reaches, exceptions included,
        ' because the Catch block falls through to the label.
        ISASIIFLevel += 1S
        Try
            If (InCnt = 126) Then
                LA = LA
            End If
            pOutReason = ""
            retB = 0
            ' The output item is cleared first, so a failed add hands back Nothing rather than an
            ' item left over from an earlier call.
            pOutItemRet = Nothing

            ThisModName = "Item Service Add Sub IIF"
            fnDebug("Item Service Add Sub IIF Entered name=" & pName & " Parent=" & pParent & "/" & pParentId & " ISASIIFLevel=" & ISASIIFLevel, 5, False, True, True, False, "")

            ' Price, cost and the three accounts prefer the caller's values; only blank ones are
            ' looked up in the current record's fields.
            If pPrice = "" Then
                GetFldSNdxIfThere(qbCommon.PriceStr, pgmfPRICE, False, False, Nothing)
            Else
                qbCommon.PriceStr = pPrice
            End If
            If pCost = "" Then
                GetFldSNdxIfThere(qbCommon.CostStr, pgmFCost, False, False, Nothing)
            Else
                qbCommon.CostStr = pCost
            End If
            If pAccnt = "" Then
                GetFldSNdxIfThere(pAccnt, pgmfACCNT, False, False, Nothing)
            End If
            If pAccntCogs = "" Then
                GetFldSNdxIfThere(pAccntCogs, pgmfCOGSACCNT, False, False, Nothing)
            End If
            If pAccntAsset = "" Then
                GetFldSNdxIfThere(pAccntAsset, pgmfASSETACCNT, False, False, Nothing)
            End If

            ' Both amounts are normalised after the lookup, so values passed in and values read
            ' from the record get the same treatment.
            qbCommon.PriceStr = FixAmt(qbCommon.PriceStr, False, True)
            qbCommon.CostStr = FixAmt(qbCommon.CostStr, False, True)

            ' qbCommon.Item keeps its current value unless pName is given, and the record is
            ' consulted only when it is still empty.
            If pName <> "" Then qbCommon.Item = pName

            ' "I" records take the name, quantity, description and purchase description from
            ' item-list fields; other records take the name from the invoice-item field and the
            ' description from the memo.
            If lType = "I" Then
                If qbCommon.Item = "" Then GetFldSNdxIfThere(qbCommon.Item, pgmfNAME, False, False, Nothing)
                If pQty = "" Then GetFldSNdxIfThere(pQty, pgmFQNTY, False, False, Nothing)
                If pDesc = "" Then
                    GetFldSNdxIfThere(qbCommon.Desc, pgmFDesc, False, False, Nothing)
                Else
                    qbCommon.Desc = pDesc
                End If
                If pDescPurchase = "" Then GetFldSNdxIfThere(pDescPurchase, pgmFPURCHASEDESC, False, False, Nothing)
            Else
                If qbCommon.Item = "" Then GetFldSNdxIfThere(qbCommon.Item, pgmfInvItem, False, False, Nothing)
                If pDesc = "" Then
                    GetFldSNdxIfThere(qbCommon.Desc, pgmfMEMO, False, False, Nothing)
                Else
                    qbCommon.Desc = pDesc
                End If
            End If

            If qbCommon.Item = "" Then
                ' A blank name raises the standard error prompt and returns False without calling
                ' QuickBooks.
                pOutReason = "Item name is blank" : DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")
                GoTo ExitHere
            End If

            LItemCat = ""
            GetFldSNdxIfThere(LTaxable, pgmfTAXABLE, True, False, Nothing)
            GetFldSNdxIfThere(LTaxCode, pgmFTaxCode, True, False, Nothing)

            If pSKU = "" Then GetFldSNdxIfThere(pSKU, pgmFSKU, False, False, Nothing)

            ' Tax category is set only for US companies. The taxable flag is applied first and a
            ' tax code beginning with Y or N overrides it, so Taxable "N" with tax code "Y" yields
            ' the default taxable code.
            If qbCommon.qbCountry = "US" Then
                If LTaxable = "Y" Then
                    LItemCat = qbCommon.DefaultTaxableSalesTaxCode
                ElseIf LTaxable = "N" Then
                    LItemCat = qbCommon.DefaultNonTaxableSalesTaxCode
                End If
                If LTaxCode <> "" Then
                    If LTaxCode.StartsWith("Y") Then LItemCat = qbCommon.DefaultTaxableSalesTaxCode
                    If LTaxCode.StartsWith("N") Then LItemCat = qbCommon.DefaultNonTaxableSalesTaxCode
                End If
            End If
            LItemXID = ""
            LItemXSyncToken = ""

            '12/4/2017
            If pAccnt = "" AndAlso pAccntId = "" AndAlso qbCommon.AccountIncomeFirst IsNot Nothing Then
                pAccnt = qbCommon.AccountIncomeFirst.FullyQualifiedName
                pAccntId = qbCommon.AccountIncomeFirst.Id
            End If

            'Remove any spaces betwen colons
            qbCommon.Item = Replace(Replace(qbCommon.Item, " :", ":"), ": ", ":")

            ' ThisItemNdx is read here but not set in this function. A negative value means add;
            ' zero or more is an index into the ItemX arrays of the existing item.
            If QBAPIV3Cl.ThisItemNdx < 0 Then
                ' A class given only by name is resolved to its id; if GetClassNdx returns -1 the
                ' id stays blank.
                If pClass <> "" AndAlso pClassID = "" Then
                    LA = QBAPIV3Cl.GetClassNdx(pClass, "", True, pOutReason)
                    If LA > -1 Then
                        pClassID = QBAPIV3Cl.ClassIDAR(LA)
                    End If
                End If

                ' The flag passed here is the inverse of the form's new-sub-item-code checkbox.
                LRet = qbCommon.aQBCom.ItemServiceAddSub(qbCommon.Item, qbCommon.Desc, qbCommon.PriceStr, pAccnt, pAccntId, pAccntCogs, pAccntCogsId, pAccntAsset, pAccntAssetId, pParent, pParentId,
                                    pDescPurchase, "", qbCommon.CostStr, "", pOutItemRet, LItemCat, "", "",
                                      pQty, LItemXID, LItemXSyncToken, pSKU, Not FormInternal.chkDoneUseNewSubItemAddCode.Checked, pClass, pClassID, pOutReason)
                If Not LRet AndAlso pOutReason.ToLower.Contains("already exists") AndAlso
                        qbCommon.DoingTrns = "ITEM" AndAlso qbCommon.TrnsType = "INVITEM" Then
                End If

            Else
                If QBAPIV3Cl.ThisItemNdx >= 0 Then
                    pOutItemRet = qbCommon.ItemRet
                    ' The cached id and sync token identify the exact item and version that the
                    ' modify call updates.
                    LItemXID = QBAPIV3Cl.ItemXIDAR(QBAPIV3Cl.ThisItemNdx)
                    LItemXSyncToken = QBAPIV3Cl.ItemXSyncTokenAR(QBAPIV3Cl.ThisItemNdx)
                    ' With the don't-modify option set, or only an add asked for, this returns
                    ' False even though the item exists. The existing item is still handed back in
                    ' pOutItemRet.
                    If FormMain.chkDONTModListIfThere.Checked OrElse pAddOnly Then
                        pOutReason = "List exists but not settings is not to modify " & qbCommon.Item
                        GoTo ExitHere
                    End If
                    ' Category items are never modified, and this case counts as success.
                    If QBAPIV3Cl.ItemXTypeAR(QBAPIV3Cl.ThisItemNdx) = ItemTypeEnum.Category Then
                        pOutReason = "No update of category "
                        LRet = True
                        GoTo ExitHere
                    End If

                    ' The item is modified as a Service type, using the same field values that the
                    ' add path would have sent.
                    LRet = qbCommon.aQB.QBAPIItemModSub(qbCommon.ItemRet, pOutItemRet, ItemTypeEnum.Service, qbCommon.Item, pAccnt, pAccntId,
                                            pAccntCogs, pAccntCogsId,
                                            qbCommon.Desc, pDescPurchase, qbCommon.PriceStr, qbCommon.CostStr, LItemCat,
                                            Nothing, Nothing, Nothing, "", Nothing, Nothing, Nothing, Nothing, Nothing,
                                            pParent, pParentId, pQty, Nothing,
                                            True, LItemXID, LItemXSyncToken, pAccntAsset, "", "", "", pOutReason)
                    ' Modify failures are reported here and then exit directly, so the check below
                    ' handles only the add path.
                    If Not LRet Then
                        pOutReason = "Failed to add service item " & qbCommon.Item & " Record#=" & InCntWorkingOn & " " & pOutReason
                        DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")
                    End If
                    GoTo ExitHere
                End If
            End If

            ' The record number from InCntWorkingOn is included in the message so the user can
            ' locate the failing line in the import.
            If Not LRet Then
                pOutReason = "Failed to add this service item " & qbCommon.Item & " Record#=" & InCntWorkingOn & " " & pOutReason
                DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")
            End If

        Catch ex As Exception
            ' The reason includes the inner exception's message when there is one; LRet keeps
            ' whatever value it had before the exception.
            pOutReason = "Item Service Add Sub IIF Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason += " " & ex.InnerException.Message
            End If
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try

' Every path after setup ends here, successful ones included; the function returns LRet.
ExitHere:
        ISASIIFLevel -= 1S
        ' LA is only a local here; copying the level into it does not affect the result.
        LA = ISASIIFLevel
        fnDebug("ItemService AddSub Exit " & LRet & " " & pOutReason & " ISASIIFLevel=" & ISASIIFLevel, 5, False, True, True, False, "")
        Return LRet
    End Function
End Module
