' Adds or updates a QuickBooks Online inventory item from one imported record.
' ItemInventoryAddSubIIF fills each value from its arguments, or from the current record's fields
' when an argument is blank, normalizes the amounts, and picks a sales tax code and an income
' account. It then either creates the item through aQBCom or modifies the cached one through aQB.
' The choice rests on BRIRORO.QBAPIV3Cl.ThisItemNdx, which the caller must set beforehand along
' with ItemRet and the cached Id, SyncToken and income-account arrays, since this code only reads
' them. Item, Desc, PriceStr, CostStr and QtyStr are module-level state shared with the rest of
' aIIFImporterM.
Imports Intuit.Ipp.Data
Imports MiscSupport
Imports OAuthAppLib
Imports BRIRORO.QBO
Imports BRIRORO.QBAPIV3Cl
Imports BRIRORO.Sync

Partial Module aIIFImporterM

#Region "GOTHIC (no IIF equivalent)"

    ''' <summary>
    ''' Returns True only when the add or modify call succeeds, with pOutReason holding any failure
    ''' text. Every early exit (bad start date, blank name, existing item with modify turned off)
    ''' returns False, because QBItem is never set on those paths. A blank optional argument means
    ''' the value is taken from the current record instead.
    ''' </summary>
    Public Function ItemInventoryAddSubIIF(ByVal pNdxAR() As Short, ByVal pFlds() As String, Optional ByVal pName As String = "", Optional ByVal pParent As String = "", Optional ByVal pDesc As String = "", Optional ByVal pPrice As String = "", Optional ByVal pQty As String = "", Optional ByVal pAccnt As String = "",
            Optional ByVal pAccntId As String = "", Optional ByVal pAccntCogs As String = "", Optional ByVal pAccntCogsId As String = "", Optional ByVal pAccntAsset As String = "", Optional ByVal pAccntAssetId As String = "", Optional ByVal pDescPurchase As String = "", Optional ByVal pCost As String = "", Optional ByVal pAddOnly As Boolean = False, Optional ByVal pIsResale As Boolean = False, Optional ByVal pSKU As String = "", Optional ByVal pInventoryStartDateStr As String = "",
            Optional ByRef pOutItemRet As Intuit.Ipp.Data.Item = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        Dim IsTaxable As String
        Dim TaxCode As String

        Dim QBItem As Boolean
        Dim TaxStr As String

        Dim TmpItemId As String
        Dim TmpItemSyncToken As String

        Dim TmpItemRet As Intuit.Ipp.Data.Item

        'INVITEM   Name  ACCNT   TAXABLE AMOUNT
        Dim ErrText As String
        Dim ErrTitle As String
        Dim TheType As MsgBoxStyle
        Dim pFunction As String = "Item Inventory Add Sub IIF"
        Dim pErrNum As Short
        Dim pGotoCleanup As Boolean
        Dim pResume As Boolean
        Dim pResumeNext As Boolean
        Dim pAutoErrHandle As Boolean
        Dim MiscParams As String
        Dim pVarType As Short
        Dim Cnt As Integer

        Dim FirstChar As String


        Try
            ' The first letter comes from the module-level Flds record, not from pFlds, and
            ' decides below which field layout supplies the name and description.
            FirstChar = UCase(Left(Flds(0), 1))
            If (InCnt = 126) Then
                Cnt = Cnt
            End If

            pOutReason = ""
            retB = 0
            pOutItemRet = Nothing
            ThisModName = "Item Inventory Add Sub IIF"

            ErrText = "Item Inventory Add Sub IIF Entered name=" & pName & " Parent=" & pParent
            pErrNum = 5
            pGotoCleanup = False
            pResume = True
            pResumeNext = True
            pAutoErrHandle = False
            MiscParams = ""
            fnDebug(ErrText, pErrNum, pGotoCleanup, pResumeNext, pResume, pAutoErrHandle, MiscParams)

            ' Price and cost land in the module-level PriceStr and CostStr, which both the add and
            ' the modify calls read, so an explicit argument always wins over the record's field.
            If (pPrice = "") Then
                GetFldSNdxIfThere(PriceStr, pgmfPRICE, False, False, Nothing)
            Else
                PriceStr = pPrice
            End If

            If (pCost = "") Then
                GetFldSNdxIfThere(CostStr, pgmFCost, False, False, Nothing)
            Else
                CostStr = pCost
            End If
            If (pAccnt = "") Then
                GetFldSNdxIfThere(pAccnt, pgmfACCNT, False, False, Nothing)
            End If
            If (pAccntCogs = "") Then
                GetFldSNdxIfThere(pAccntCogs, pgmfCOGSACCNT, False, False, Nothing)
            End If
            If (pAccntAsset = "") Then
                GetFldSNdxIfThere(pAccntAsset, pgmfASSETACCNT, False, False, Nothing)
            End If
            ' All three amounts pass through FixAmt before either path runs, so the add and modify
            ' calls get the same normalized text.
            PriceStr = FixAmt(PriceStr, False, True)
            CostStr = FixAmt(CostStr, False, True)
            QtyStr = FixAmt(QtyStr, False, True)

            ' pName overrides the record. Otherwise Item is read from the record only while it is
            ' still blank.
            If (pName <> "") Then
                Item = pName
            End If
            ' Records starting with "I" use the newer layout with quantity, purchase description
            ' and inventory start date. Anything else uses the INVITEM name and MEMO fields.
            If (FirstChar = "I") Then
                If (Item = "") Then
                    GetFldSNdxIfThere(Item, pgmfNAME, False, False, Nothing)
                End If
                If (pQty = "") Then
                    GetFldSNdxIfThere(pQty, pgmFQNTY, False, False, Nothing)
                End If

                If (pDesc = "") Then
                    GetFldSNdxIfThere(Desc, pgmFDesc, False, False, Nothing)
                Else
                    Desc = pDesc
                End If

                If (pDescPurchase = "") Then
                    GetFldSNdxIfThere(pDescPurchase, pgmfPurchaseDesc, False, False, Nothing)
                End If

                If (pInventoryStartDateStr = "") Then
                    GetFldSNdxIfThere(pInventoryStartDateStr, pgmFInventoryStartDate, False, False, Nothing)
                End If
                ' When the form's start-date option is checked, the picker's date replaces any
                ' date from the argument or record, formatted as four-digit year, month and day.
                If (FormMain.chkInventoryStartDate.Checked) Then
                    pInventoryStartDateStr = Format(FormMain.dtpInventoryStart.Value, "yyyy-MM-dd")

                End If
                ' An unparseable start date ends the call with False and a reason but shows no
                ' prompt.
                If pInventoryStartDateStr <> "" Then
                    If Not IsDate(pInventoryStartDateStr) Then
                        pOutReason = "Invalid inventory start date " & pInventoryStartDateStr
                        GoTo FuncExit ' now blow on up
                    End If
                End If
            Else   ' origional pgmfINVITEM
                If (Item = "") Then
                    GetFldSNdxIfThere(Item, pgmfInvItem, False, False, Nothing)
                End If

                If (pDesc = "") Then
                    GetFldSNdxIfThere(Desc, pgmfMEMO, False, False, Nothing)
                Else
                    Desc = pDesc
                End If
            End If
            ' A blank name is reported through the Yes/No/Cancel prompt, and the function then
            ' returns False without calling QuickBooks.
            If (Item = "") Then
                pOutReason = "Item name is blank"
                ErrText = "YES to continue, NO to terminate, Cancel to cancel operation"
                ErrTitle = "ERROR"
                TheType = vbYesNoCancel
                pErrNum = 7
                pGotoCleanup = False
                pResumeNext = False
                pResume = True
                pVarType = 1
                pAutoErrHandle = True
                DoErrorsNoReturnStdCancel(pOutReason, ErrTitle, ErrText, TheType, pErrNum, pGotoCleanup, pResumeNext, pResume, pVarType, pAutoErrHandle, "")
                GoTo FuncExit ' now blow on up
            End If

            ' TaxStr stays blank outside the US, so no tax code is sent there.
            TaxStr = ""
            GetFldSNdxIfThere(IsTaxable, pgmfTAXABLE, True, False, Nothing)
            GetFldSNdxIfThere(TaxCode, pgmFTaxCode, True, False, Nothing)
            ' TAXABLE picks the default code first, and a TaxCode starting with Y or N then
            ' overrides it. For example, TAXABLE "N" with TaxCode "Yes" ends with
            ' DefaultTaxableSalesTaxCode.
            If (qbCountry = "US") Then
                If (IsTaxable = "Y") Then
                    TaxStr = DefaultTaxableSalesTaxCode
                ElseIf (IsTaxable = "N") Then
                    TaxStr = DefaultNonTaxableSalesTaxCode
                End If
                If (TaxCode <> "") Then
                    If (TaxCode.StartsWith("Y")) Then
                        TaxStr = DefaultTaxableSalesTaxCode
                    ElseIf (TaxCode.StartsWith("N")) Then
                        TaxStr = DefaultNonTaxableSalesTaxCode
                    End If
                End If
            End If
            TmpItemId = ""
            TmpItemSyncToken = ""

            ' An income account is filled in only when none was given, a first income account is
            ' known, and both the simulation and dynamic-add options are checked. A new item gets
            ' AccountIncomeFirst, and an existing item gets its cached income account. Each case
            ' writes an INFO log line.
            If (pAccnt = "") Then
                If (AccountIncomeFirst IsNot Nothing) Then
                    If (FormMain.chkQBIIFSimulation.Checked) Then
                        If (FormMain.chkDynaAddAccnts.Checked) Then

                            If (BRIRORO.QBAPIV3Cl.ThisItemNdx < 0) Then
                                pAccnt = AccountIncomeFirst.FullyQualifiedName
                                ErrText = "INFO" & vbTab & InCntWorkingOn & vbTab & Item & vbTab & "Item (Add) income Account missing in new using " & pAccnt
                                WriteLog(ErrText, False, False, "", "", "", "", "", "", "")
                            Else
                                pAccnt = BRIRORO.QBAPIV3Cl.ItemXAccntIncomeAR(BRIRORO.QBAPIV3Cl.ThisItemNdx)
                                ErrText = "INFO" & vbTab & InCntWorkingOn & vbTab & Item & vbTab & "Item (Update) income Account missing using " & pAccnt
                                WriteLog(ErrText, False, False, "", "", "", "", "", "", "")
                            End If
                        End If
                    End If
                End If
            End If
            TmpItemRet = Nothing
            ' A negative ThisItemNdx means the item is not in the cache, so it is created. Its
            ' failure is reported by the check after this If block.
            If (BRIRORO.QBAPIV3Cl.ThisItemNdx < 0) Then
                ' The flag before pOutReason is the inverse of the form's
                ' chkDoneUseNewSubItemAddCode option.
                QBItem = aQBCom.ItemInventoryAddSub(Item, pParent, Desc, pDescPurchase, PriceStr, pAccnt, pAccntId, pAccntCogs, pAccntCogsId, pAccntAsset, "", "", "", CostStr, "", "", TmpItemRet, TmpItemId, TmpItemSyncToken, pSKU, TaxStr, Not FormInternal.chkDoneUseNewSubItemAddCode.Checked, pOutReason)
                If Not QBItem Then
                    If (pOutReason.ToLower.Contains("already exists")) Then
                        If (DoingTrns = "ITEM") Then
                            If (TrnsType = "INVITEM") Then
                            End If
                        End If
                    End If
                End If
            ElseIf (BRIRORO.QBAPIV3Cl.ThisItemNdx >= 0) Then
                TmpItemRet = ItemRet
                ' On update, TmpItemId and TmpItemSyncToken carry the cached item Id and SyncToken into
                ' the modify call. QuickBooks Online rejects updates without the current
                ' SyncToken.
                TmpItemId = BRIRORO.QBAPIV3Cl.ItemXIDAR(BRIRORO.QBAPIV3Cl.ThisItemNdx)
                TmpItemSyncToken = BRIRORO.QBAPIV3Cl.ItemXSyncTokenAR(BRIRORO.QBAPIV3Cl.ThisItemNdx)
                ' With this option set, or only an add asked for, an existing item is left
                ' untouched and the call returns False without a prompt.
                If (FormMain.chkDONTModListIfThere.Checked OrElse pAddOnly) Then
                    pOutReason = "List exists but not settings is not to modify " & Item
                    GoTo FuncExit ' now blow on up
                End If
                ' ItemRet and TmpItemRet are the same cached object here. The -3 item type is
                ' passed as it stands.
                QBItem = aQB.QBAPIItemModSub(ItemRet, TmpItemRet, CType(-3, ItemTypeEnum), Item, pAccnt, pAccntId, pAccntCogs, pAccntCogsId, Desc, pDescPurchase, PriceStr, CostStr, TaxStr, , , , "", , , , , , pParent, , pQty, , True, TmpItemId, TmpItemSyncToken, pAccntAsset, "", "", "", pOutReason)  'use new code'
                If Not QBItem Then
                    pOutReason = "Failed to add service item " & Item & " Record#=" & InCntWorkingOn & " " & pOutReason
                    ErrText = "YES to continue, NO to terminate, Cancel to cancel operation"
                    ErrTitle = "ERROR"
                    TheType = vbYesNoCancel
                    pErrNum = 7
                    pResume = True
                    pResumeNext = False
                    pVarType = 1
                    pGotoCleanup = False
                    pAutoErrHandle = True
                    DoErrorsNoReturnStdCancel(pOutReason, ErrTitle, ErrText, TheType, pErrNum, pGotoCleanup, pResumeNext, pResume, pVarType, pAutoErrHandle, "")
                End If
                ' The modify path jumps straight out, so the failure check below only ever reports
                ' a failed add.
                GoTo FuncExit
            End If

            ' Reached only from the add path. The prompt lets the user continue, stop, or cancel
            ' the run.
            If Not QBItem Then
                pOutReason = "Failed to add this inventory item " & Item & " Record#=" & InCntWorkingOn & " " & pOutReason
                ErrText = "YES to continue, NO to terminate, Cancel to cancel operation"
                ErrTitle = "ERROR"
                TheType = vbYesNoCancel
                pErrNum = 7
                pResume = True
                pResumeNext = False
                pVarType = 1
                pGotoCleanup = False
                pAutoErrHandle = True
                DoErrorsNoReturnStdCancel(pOutReason, ErrTitle, ErrText, TheType, pErrNum, pGotoCleanup, pResumeNext, pResume, pVarType, pAutoErrHandle, "")
            End If

        Catch ex As Exception
            ' Err.Number and the inner exception's message are appended so the reason shows the
            ' underlying cause.
            pOutReason = "Item Inventory Add Sub Err=" & Err.Number & " " & ex.Message ' type of error
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            ' With MyTesting set, Stop breaks into an attached debugger before the prompt appears.
            If (MyTesting) Then
                Stop
            End If
            ' The log text uses TheName rather than Item, so it shows whatever that shared value
            ' holds at the time of the error.
            ErrText = "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason ' Retrieve public variable
            ErrTitle = "YES to continue, NO to terminate"
            TheType = vbYesNo
            pErrNum = 7
            pGotoCleanup = False
            pResume = True
            pResumeNext = False
            pAutoErrHandle = True
            DoErrorsNoReturn(pOutReason, ErrText, ErrTitle, TheType, pErrNum, pGotoCleanup, pResumeNext, pResume, pAutoErrHandle)
        End Try
' Every path, including the catch, ends here. The exit result and reason are written to the debug
' log before QBItem is returned.
FuncExit:    ' All done. Get outta here

        ErrTitle = "ItemInventory AddSub Exit " & QBItem & " " & pOutReason
        pErrNum = 5
        pGotoCleanup = False
        pResume = True
        pResumeNext = True
        fnDebug(ErrTitle, pErrNum, pGotoCleanup, pResumeNext, pResume, False, "")    'Debug for errors
        Return QBItem
    End Function

#End Region

End Module
