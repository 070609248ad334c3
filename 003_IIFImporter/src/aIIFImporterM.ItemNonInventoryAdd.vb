' Adds or updates one non-inventory item in QuickBooks Online from the current import record,
' using arguments where given and record fields where not. Values are collected into the shared
' qbCommon state: price, cost, name and description, then a sales tax code for US companies.
' QBAPIV3Cl.ThisItemNdx then picks the path: below zero creates the item through qbCommon.aQBCom,
' otherwise the cached item is modified through qbCommon.aQB using its stored id and sync token.
' Every exit passes label L2, which decrements the module counter d and logs the result, and
' runtime errors go to handler L3.
Imports BRIRORO

Partial Module aIIFImporterM
    ''' <summary>
    ''' Module-level counter that appears as "level" in the debug lines; it is decremented on every
    ''' exit through L2 and set to -99 by the error handler.
    ''' </summary>
    Private d As Short

    ''' <summary>
    ''' Returns True only when the add or modify call reports success. It returns False for a blank
    ''' item name, for an existing item that must not be changed, or when the call fails; pOutReason
    ''' carries the text.
    ''' </summary>
    Public Function ItemNonInventoryAddSubIIF(ByVal pNdxAR() As Short, ByVal pFlds() As String, Optional ByVal pName As String = "", Optional ByVal pParent As String = "", Optional ByVal pDesc As String = "", Optional ByVal pPrice As String = "", Optional ByVal pQty As String = "", Optional ByVal pAccnt As String = "", Optional ByVal pAccntId As String = "", Optional ByVal pAccntCogs As String = "", Optional ByVal pAccntCogsId As String = "", Optional ByVal pAccntAsset As String = "", Optional ByVal pAccntAssetId As String = "", Optional ByVal pDescPurchase As String = "", Optional ByVal pCost As String = "", Optional ByVal pAddOnly As Boolean = False, Optional ByVal pIsResale As Boolean = False, Optional ByVal pSKU As String = "", Optional ByVal pNonInventoryStartDateStr As String = "", Optional ByRef pOutItemRet As Intuit.Ipp.Data.Item = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo L3
        ' The upper-cased first letter of the record's first field picks the layout: "I" reads
        ' name, quantity, description and purchase description fields, while any other letter
        ' reads the item from the invoice-item field and the description from the memo field.
        Dim ItmCalled As String = UCase(Left(Flds(0), 1))
        Dim DbgStop As Integer
        If InCnt = 126 Then
            DbgStop = DbgStop
        End If
        Dim Tax As String
        Dim TaxableFld As String
        Dim Taxable As String
        pOutReason = ""
        retB = 0     '0=no update 1=add, -1 ignore error, 2=update
        pOutItemRet = Nothing
        ThisModName = "Item NonInventory Add Sub IIF"
        fnDebug("Item NonInventory Add Sub IIF Entered name=" & pName & " Parent=" & pParent & " level=" & d, 5, False, True, True, False, "")
        ' A non-blank argument wins; otherwise the value is looked up in the record into the
        ' shared qbCommon field, so later code reads qbCommon rather than the argument.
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
        If pAccnt = "" Then GetFldSNdxIfThere(pAccnt, pgmfACCNT, False, False, Nothing)
        If pAccntCogs = "" Then GetFldSNdxIfThere(pAccntCogs, pgmfCOGSACCNT, False, False, Nothing)
        If pAccntAsset = "" Then GetFldSNdxIfThere(pAccntAsset, pgmfASSETACCNT, False, False, Nothing)
        ' Amounts are normalised by FixAmt after both sources are merged, so argument values and
        ' field values get the same treatment.
        qbCommon.PriceStr = FixAmt(qbCommon.PriceStr, False, True)
        qbCommon.CostStr = FixAmt(qbCommon.CostStr, False, True)
        qbCommon.QtyStr = FixAmt(qbCommon.QtyStr, False, True)
        ' A non-blank pName overrides the name. Otherwise qbCommon.Item keeps its current value,
        ' and it is only read from a field below when it is blank.
        If pName <> "" Then qbCommon.Item = pName
        If ItmCalled = "I" Then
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
        ' No QuickBooks call is made without a name; the dialog is shown and the function falls
        ' through to L2 returning False.
        If qbCommon.Item = "" Then
            pOutReason = "Item name is blank"
            DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")
        Else
            ' Outside the US, Taxable stays blank. For US companies the tax-code field is checked
            ' after the taxable flag, so it overrides it: TaxableFld "N" with Tax "Yes" ends as
            ' the default taxable code.
            Taxable = "" 'Default to Tax
            Call GetFldSNdxIfThere(TaxableFld, pgmfTAXABLE, True, False, Nothing)
            Call GetFldSNdxIfThere(Tax, pgmFTaxCode, True, False, Nothing)
            If qbCommon.qbCountry = "US" Then
                If TaxableFld = "Y" Then
                    Taxable = qbCommon.DefaultTaxableSalesTaxCode
                ElseIf TaxableFld = "N" Then 'Obsolete feature
                    Taxable = qbCommon.DefaultNonTaxableSalesTaxCode
                End If
                If Tax <> "" Then
                    If Tax.StartsWith("Y") Then
                        Taxable = qbCommon.DefaultTaxableSalesTaxCode
                    ElseIf Tax.StartsWith("N") Then 'Obsolete Feature
                        Taxable = qbCommon.DefaultNonTaxableSalesTaxCode
                    End If
                End If
            End If
            Dim ListIDStr As String = ""
            Dim EditSequenceStr As String = ""
            ' Fills a missing income account only when the first income account is known and both
            ' options are checked. A new item gets that account's fully qualified name, while an
            ' update reuses the account cached for the matched item.
            If pAccnt = "" AndAlso qbCommon.AccountIncomeFirst IsNot Nothing AndAlso FormMain.chkQBIIFSimulation.Checked AndAlso FormMain.chkDynaAddAccnts.Checked Then
                If QBAPIV3Cl.ThisItemNdx < 0 Then   'Not an update
                    pAccnt = qbCommon.AccountIncomeFirst.FullyQualifiedName
                    WriteLog("INFO" & vbTab & InCntWorkingOn & vbTab & qbCommon.Item & vbTab & "Item (Add) income Account missing in new using " & pAccnt, False, False, "", "", "", "", "", "", "")
                Else
                    pAccnt = QBAPIV3Cl.ItemXAccntIncomeAR(QBAPIV3Cl.ThisItemNdx)
                    WriteLog("INFO" & vbTab & InCntWorkingOn & vbTab & qbCommon.Item & vbTab & "Item (Update) income Account missing using " & pAccnt, False, False, "", "", "", "", "", "", "")
                End If
            End If
            ' Falls back to the pDesc argument, not to the description read from the record, so if
            ' both are blank the purchase description stays blank.
            If pDescPurchase = "" Then pDescPurchase = pDesc
            Dim qbItemRet As Intuit.Ipp.Data.Item = Nothing  '' this is acual item update record
            If QBAPIV3Cl.ThisItemNdx < 0 Then  '===================================Not an update so use Item create code
                ItemNonInventoryAddSubIIF = qbCommon.aQBCom.ItemNonInventoryAddSub(qbCommon.Item, pParent, qbCommon.Desc, pDescPurchase, qbCommon.PriceStr, pAccnt, pAccntId, pAccntCogs, pAccntCogsId, "", "", qbCommon.CostStr, qbItemRet, ListIDStr, EditSequenceStr, pSKU, Taxable, Not FormInternal.chkDoneUseNewSubItemAddCode.Checked, pOutReason)
                If Not ItemNonInventoryAddSubIIF AndAlso pOutReason.ToLower.Contains("already exists") AndAlso qbCommon.DoingTrns = "ITEM" AndAlso qbCommon.TrnsType = "INVITEM" Then 'See if item exists as a service item but is imported as an Inventory item
                End If
            ElseIf QBAPIV3Cl.ThisItemNdx >= 0 Then ' ==============================================Then now try to modify the item in QB
                ' Modifying needs the cached record plus its id and sync token, all taken from the
                ' arrays at ThisItemNdx.
                qbItemRet = qbCommon.ItemRet   ' this is the orginally returned Item array from Reading Items
                ListIDStr = QBAPIV3Cl.ItemXIDAR(QBAPIV3Cl.ThisItemNdx)
                EditSequenceStr = QBAPIV3Cl.ItemXSyncTokenAR(QBAPIV3Cl.ThisItemNdx)
                ' With this option set, or only an add asked for, the function returns False with
                ' a reason but shows no error dialog.
                If FormMain.chkDONTModListIfThere.Checked OrElse pAddOnly Then
                    ' The function value has not been set here, so it returns False.
                    pOutReason = "List exists but not settings is not to modify " & qbCommon.Item
                    GoTo L2
                End If
                ' Passes the original read results and the matched record to the modify routine,
                ' and fills most optional attributes with vbNullString.
                ItemNonInventoryAddSubIIF = qbCommon.aQB.QBAPIItemModSub(qbCommon.ItemRet, qbItemRet, CType(8, Intuit.Ipp.Data.ItemTypeEnum), qbCommon.Item, pAccnt, pAccntId, pAccntCogs, pAccntCogsId, qbCommon.Desc, pDescPurchase, qbCommon.PriceStr, qbCommon.CostStr, Taxable, vbNullString, vbNullString, vbNullString, "", vbNullString, vbNullString, vbNullString, vbNullString, vbNullString, pParent, vbNullString, pQty, vbNullString, True, ListIDStr, EditSequenceStr, pAccntAsset, "", "", "", pOutReason)
                ' Both outcomes jump to L2, so the add-failure report below only runs on the
                ' create path.
                If Not ItemNonInventoryAddSubIIF Then
                    pOutReason = "Failed to add service item " & qbCommon.Item & " Record#=" & InCntWorkingOn & " " & pOutReason
                    DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")
                    GoTo L2
                Else
                    GoTo L2
                End If
            End If
            ' Reached only after a create attempt; the failure text wraps the reason the add call
            ' gave.
            If Not ItemNonInventoryAddSubIIF Then
                pOutReason = "Failed to add this non-inventory item " & qbCommon.Item & " Record#=" & InCntWorkingOn & " " & pOutReason
                DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, qbCommon.Item)
            End If
        End If
L2:
        ' Every exit, including the one after the error handler, passes here; after a handled
        ' error d goes from -99 to -100.
        d -= 1
        fnDebug("ItemNonInventory AddSub Exit " & ItemNonInventoryAddSubIIF & " " & pOutReason & " level=" & d, 5, False, True, True, False, "")
        Exit Function
L3:
        ' Number and description are saved first, because later calls in the handler can reset
        ' Err.
        Ern = Err.Number : Erd = Err.Description
        If Err.Number = &H8004030B Then Resume Next 'This error is where the number of items excedes the number permited on the version of the QB being used
        Msg = ThisModName & " err " & Ern & " " & Erd
        ' In testing mode the code stops in the debugger and then retries the failing line.
        If MyTesting Then Stop : retB = ERRCANCEL : Resume
        If Ern = &H80040403 Then Msg = "Something may be missing from the QuickBooks request or feature not turned on in QuickBooks Online" & vbCrLf & Msg
        ' A negative number is a COM-style error, so the message is replaced by the text
        ' QBGetEnglishMsg builds.
        If Ern < 0 Then Msg = QBGetEnglishMsg("", 0, "", Ern, Erd, False, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, -8)
        If bInItemGroup Then CloseWmsg(Msg & vbCrLf & "In Item Grp")
        ' This error is only logged and execution continues with the next statement.
        If Ern = &H1B6 Then fnDebug(Msg, 5, False, True, True, False, "") : Resume Next
        Msg = "Unable to add the NonInventory Item due to an error" & vbCrLf & vbCrLf & Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        d = -99
        ' Resumes at L2 for the normal exit logging, returning whatever value the function held
        ' when the error occurred.
        Resume L2
    End Function
End Module
