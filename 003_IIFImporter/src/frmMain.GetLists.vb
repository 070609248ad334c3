' GetLists reloads the shared list data used by the import from the Intuit IPP data service. It
' clears the item collections and sales-tax arrays, runs the item query and flattens each returned
' item into parallel ItemX arrays indexed by ItemXndx. It then runs the currency, term, payment
' method, tax code, tax rate, tax agency, class, department, account and sales-tax-code queries,
' and calls GetItems when thisPV is 2 or more. Each stage writes WhereAT and updates the splash
' text so that a failure can be located. Errors go through On Error labels that show a YES/NO
' dialog and end at the shared exit, which logs the result.
Imports System.ComponentModel
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.LinqExtender
Imports Intuit.Ipp.QueryFilter
Imports BRIRORO
Imports Interop.Scripting
Imports MiscSupport
Imports Intuit.Ipp.Core
Imports Newtonsoft.Json

Partial Friend Class frmMain
    Inherits Form

#Region "Variable Definitions"

#End Region

#Region "Do Lists"
    ''' <summary>
    ''' Returns True only when execution reaches the final assignment; the QBOpen failure and both
    ''' error labels end at ExitHandler with False. pOutReason is passed by reference to each query
    ''' and to GetLists' later checks, so any text a query leaves there is visible to the caller and
    ''' to the tax-code authorization test further down.
    ''' </summary>
    Public Function GetLists(Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ErrHandler
        Dim ORItemType As ItemTypeEnum
        Dim ZorD As Integer
        Dim ixx As Integer
        Dim ItmnameStr As String
        Dim ItmFNStr As String
        Dim PrefVendstr As String
        Dim ItmTypestr As ItemTypeEnum
        Dim TaxRates As List(Of Intuit.Ipp.Data.TaxRate)
        Dim TaxAgencies As List(Of Intuit.Ipp.Data.TaxAgency)
        Dim AcctIncomeBankAR() As String
        Const ThisSub As String = "GetLists"
        ' Set first so that every jump to ExitHandler before the end reports failure.
        GetLists = False
        CommonM.fnDebug("Get Lists Entered ", 5)
        CheckItemXBounds(True, 200, 100, -33, False)

        ' Reallocating to a single element and zeroing SalesTaxNdx makes a repeated call start the
        ' sales-tax lists empty instead of appending to old ones.
        ReDim SalesTaxItemsAR(0)
        ReDim qbCommon.dSalesTaxItemsRateAR(0)
        ReDim dSalesTaxItemsAR(0)

        qbCommon.SalesTaxNdx = 0
        SplashSetCtl("Getting Lists")
        frmSplash.Refresh()

        On Error GoTo ErrHandler
        OSCommon.ThisModName = "Get Lists"
        ' Cleared before the QBOpen check, so these sales-tax collections are empty even when the
        ' connection fails and the method exits early.
        CollectionClear(ItemSalesTaxCollection)
        CollectionClear(ItemSalesTaxGroupCollection)
        CollectionClear(ItemSalesTaxAllCollection)


        'Get Items
        SplashSetCtl("Getting Items from " & AccntAP)
        frmSplash.Refresh()

        On Error GoTo ErrHandler

        ' A file-map run returns False at once and bypasses the exit log at ExitHandler.
        If DoingFileMapRun Then Return False

        ' When the connection cannot be opened, the method jumps straight to the exit with
        ' GetLists still False.
        If Not QBOpen() Then
            GoTo ExitHandler
        End If

        CommonM.fnDebug(
            "Get Lists Item Bypass=" & ChkBool(FormSettingsBase.chkBypassItemQuery.CheckState))
        WhereAT = " CCC "
        ' Every item collection is emptied before the query so that the loop below cannot re-read
        ' entries left over from an earlier call.
        CollectionClear(ItemCollection)
        CollectionClear(ItemInventoryCollection)
        CollectionClear(ItemNonInventoryCollection)
        CollectionClear(ItemServiceCollection)
        CollectionClear(ItemSalesTaxCollection)
        CollectionClear(ItemSalesTaxGroupCollection)
        CollectionClear(ItemSalesTaxAllCollection)
        CollectionClear(ItemOtherChargeCollection)
        CollectionClear(ItemPaymentCollection)
        CollectionClear(ItemGroupCollection)
        CollectionClear(ItemInventoryAssemblyCollection)
        CollectionClear(ItemDiscountCollection)
        CollectionClear(ItemSubTotalCollection)
        CollectionClear(InventorySiteCol)

        ' The credit-memo combo always begins with one blank entry ahead of anything added later.
        cboItemsForCreditMemo.Items.Clear()
        cboItemsForCreditMemo.Items.Add("")

        Dim mdsT As String() = New String(15) {}
        ' With the bypass box checked no item query runs, so no new rows are added to the ItemX
        ' arrays here.
        If FormSettingsBase.chkBypassItemQuery.Checked Then
            If Not DoingQBOE Then
            Else
            End If
        Else
            WhereAT = " IQS  "

            ' The loop below walks ItemCollection right after this call, and any failure text
            ' lands in pOutReason.
            aQBCom.ItemQuerySub("", QBCommonCL.ENActiveStatus.asAll, "", "", "", "", -9, "", Nothing, "",
                False, True, 100, "", Nothing, Nothing, -3, False, "", "", Nothing, True, "", "", -4, True, -5,
                "", "", Nothing, Nothing, Nothing, -33, Nothing, Nothing, False, 0, False, False, "",
                True, False, False, Nothing, False, False, pOutReason)

            WhereAT = "after IQS"

            ' SkipFlaggems covers only the Count read and the bounds check below; the first
            ' statement inside the loop switches back to ErrHandler.
            On Error GoTo SkipFlaggems
            ZorD = ItemCollection.Count

            CheckItemXBounds(False, 200, 100, ZorD, False)

            ' ixx counts the items visited so that WhereAT, and therefore the ErrHandler message,
            ' names the position of a failing item.
            For Each ORItemRet In ItemCollection
                ixx = ixx + 1
                On Error GoTo ErrHandler
                WhereAT = " for each ixx=" & ixx

                ORItemType = ORItemRet.Type
                ItmTypestr = ORItemRet.Type
                ItmTypestr.ToString()
                ' The vendor is reset for each item, so any type that never reads a vendor stores
                ' an empty string in its row.
                PrefVendstr = ""
                ItemObj = Nothing
                ' These four types are read through their own Ret variables, and each one adds
                ' exactly one row to the ItemX arrays after the inner branch.
                If ORItemType = ItemTypeEnum.Service OrElse
                 ORItemType = ItemTypeEnum.Inventory OrElse
                 ORItemType = ItemTypeEnum.NonInventory OrElse
                 ORItemType = ItemTypeEnum.Assembly Then

                    ' In all four branches both the short name and the full name come from
                    ' FullyQualifiedName, so the two columns hold the same text for these types.
                    If ORItemType = ItemTypeEnum.Service Then
                        ItemServiceRet = ORItemRet
                        ItemObj = ORItemRet
                        aQBCom.QBGetVal(ItemServiceRet.FullyQualifiedName, ItmnameStr)
                        aQBCom.QBGetVal(ItemServiceRet.FullyQualifiedName, ItmFNStr)
                        aQBCom.QBGetVal(ItemServiceRet.Id, ListID)
                        ' PrefVendorRef.name is read only when PrefVendorRef is set, so a Service
                        ' item without one keeps the empty vendor string.
                        If ItemServiceRet.PrefVendorRef IsNot Nothing Then aQBCom.QBGetVal(ItemServiceRet.PrefVendorRef.name, PrefVendstr)
                        ZorD = ZorD
                    ElseIf ORItemType = ItemTypeEnum.Inventory Then
                        ItemInventoryRet = ORItemRet
                        ItemObj = ORItemRet
                        aQBCom.QBGetVal(ItemInventoryRet.FullyQualifiedName, ItmnameStr)

                        ItmFNStr = ItmnameStr
                        PrefVendstr = ""
                        aQBCom.QBGetVal(ItemInventoryRet.FullyQualifiedName, ItmFNStr)
                        aQBCom.QBGetValFN(ItemInventoryRet.PrefVendorRef, PrefVendstr)

                        aQBCom.QBGetVal(ItemInventoryRet.Id, ListID)
                        ZorD = ZorD

                    ElseIf ORItemType = ItemTypeEnum.Assembly Then
                        ItemInventoryAssemblyRet = ORItemRet
                        ItemObj = ORItemRet
                        aQBCom.QBGetVal(ItemInventoryAssemblyRet.FullyQualifiedName, ItmnameStr)
                        aQBCom.QBGetVal(ItemInventoryAssemblyRet.FullyQualifiedName, ItmFNStr)

                        aQBCom.QBGetValFN(ItemInventoryAssemblyRet.PrefVendorRef, PrefVendstr)

                        aQBCom.QBGetVal(ItemInventoryAssemblyRet.Id, ListID)
                        ZorD = ZorD
                    ElseIf ORItemType = ItemTypeEnum.NonInventory Then
                        ItemNonInventoryRet = ORItemRet
                        ItemObj = ORItemRet
                        aQBCom.QBGetVal(ItemNonInventoryRet.FullyQualifiedName, ItmnameStr)
                        aQBCom.QBGetVal(ItemNonInventoryRet.FullyQualifiedName, ItmFNStr)
                        aQBCom.QBGetVal(ItemNonInventoryRet.Id, ListID)

                        If ItemNonInventoryRet.PrefVendorRef IsNot Nothing Then
                            aQBCom.QBGetVal(ItemNonInventoryRet.PrefVendorRef.name, PrefVendstr)
                        End If
                        ZorD = ZorD
                    Else
                        Msg = "Bad ortype"
                        fnDebug(Msg, 5, False, True, True)
                        MsgBox(Msg, vbCritical, "IIFImporter")
                        CloseEnd()
                    End If
                    ' The bounds check runs before each write at ItemXndx, as in the other branch.
                    CheckItemXBounds(False, 200, 100, -33, False)
                    ' The six ItemX arrays are parallel: one ItemXndx slot holds the sync token,
                    ' name, full name, Id, preferred vendor and type of one item. ItemXndx is not
                    ' reset in this method, so rows are appended after any that are already there.
                    ItemXSyncTokenAR(ItemXndx) = ORItemRet.SyncToken
                    ItemXNameAR(ItemXndx) = ItmnameStr
                    ItemXFNAR(ItemXndx) = ItmFNStr
                    ItemXIDAR(ItemXndx) = ListID
                    ItemXPrefVendorAR(ItemXndx) = PrefVendstr
                    ItemXTypeAR(ItemXndx) = ORItemType
                    ' Advancing ItemXndx keeps the next item from overwriting this row.
                    ItemXndx = ItemXndx + 1 'required

                    If ItemObj IsNot Nothing Then
                    End If
                Else
                    ' Only Category, Group, Payment, OtherCharge and Subtotal set ItemObj here; an
                    ' item of any other type leaves it Nothing and gets no row.
                    If ORItemType = ItemTypeEnum.Category Then
                        ItemObj = ORItemRet
                    ElseIf ORItemType = ItemTypeEnum.Group Then
                        ItemObj = ORItemRet
                    ElseIf ORItemType = ItemTypeEnum.Payment Then
                        ItemObj = ORItemRet
                    ElseIf ORItemType = ItemTypeEnum.OtherCharge Then
                        ItemObj = ORItemRet
                    ElseIf ORItemType = ItemTypeEnum.Subtotal Then
                        ItemObj = ORItemRet
                    End If

                    If ItemObj IsNot Nothing Then
                        CheckItemXBounds(False, 200, 100, -33, False)

                        ' Name supplies the short name, and the full name defaults to the same
                        ' value.
                        aQBCom.QBGetVal(ItemObj.Name, ItmnameStr)
                        ItmFNStr = ItmnameStr

                        If ((ORItemType = ItemTypeEnum.NonInventory OrElse
                         ORItemType = ItemTypeEnum.Service) AndAlso
                         (ItemObj.ExpenseAccountRef IsNot Nothing OrElse
                         ItemObj.COGSAccountRef IsNot Nothing)) OrElse
                         ORItemType = ItemTypeEnum.Assembly OrElse
                         ORItemType = ItemTypeEnum.Inventory Then
                            aQBCom.QBGetValFN(ItemObj.PrefVendorRef, PrefVendstr)
                        End If
                        ' Of the types that reach this branch only Group and Category meet this
                        ' condition, so their full name becomes FullyQualifiedName. Payment,
                        ' OtherCharge and Subtotal keep Name in both columns.
                        If ((ORItemType = ItemTypeEnum.NonInventory OrElse
                         ORItemType = ItemTypeEnum.Service) AndAlso
                         (ItemObj.ExpenseAccountRef IsNot Nothing OrElse
                         ItemObj.COGSAccountRef IsNot Nothing)) OrElse
                         ORItemType = ItemTypeEnum.Assembly OrElse
                         ORItemType = ItemTypeEnum.Inventory OrElse
                         ORItemType = ItemTypeEnum.Group OrElse
                         ORItemType = ItemTypeEnum.Service OrElse
                         ORItemType = ItemTypeEnum.Category Then
                            aQBCom.QBGetVal(ItemObj.FullyQualifiedName, ItmFNStr)
                        End If
                        ' The shared ListID and EditSequence are overwritten with this item's Id
                        ' and SyncToken before the row is written.
                        ListID = ItemObj.Id
                        EditSequence = ItemObj.SyncToken

                        CheckItemXBounds(False, 200, 100, -33, False)

                        ItemXSyncTokenAR(ItemXndx) = EditSequence
                        ItemXNameAR(ItemXndx) = ItmnameStr
                        ItemXFNAR(ItemXndx) = ItmFNStr
                        ItemXIDAR(ItemXndx) = ListID
                        ItemXPrefVendorAR(ItemXndx) = PrefVendstr
                        ItemXTypeAR(ItemXndx) = ORItemType
                        ItemXndx = ItemXndx + 1 'required
                    End If
                End If

                WhereAT = " NEXT " & ixx
            Next
        End If

        If DoingQBOE Then
        End If

        WhereAT = "B4 Sales Tax"
        ' The tax-item combos are emptied, and cboItemTaxSub gets a leading blank entry.
        cboZeroTaxItem.Items.Clear()
        cboItemTaxSub.Items.Clear()
        cboItemTaxSub.Items.Add("")
        If (cboZeroTaxItem.Items.Count > 0) Then cboZeroTaxItem.SelectedIndex = 0

        fnDebug("Get Lists Currency ", 5)

        ' A failed currency query is only logged; PopulateCBOCurrency still runs with whatever the
        ' currency arrays hold.
        If Not aQBCom.CurrencyQuerySub(, , , CurrencyNameAR, CurrencyCodeAR, , , , , , , , , CurrencyCollection, , pOutReason) Then
            fnDebug("Get Lists - Currency Query failed " & pOutReason, 5, False, True, True)
        End If
        PopulateCBOCurrency()

        SplashSetCtl("Getting Reps from " & AccntAP)
        frmSplash.Refresh()

        On Error GoTo ErrHandler
        WhereAT = "B4 Sales Rep"
        fnDebug("Get Lists, Doing Reps ", 5)
        ' The sales-rep collection and arrays are reset to empty, with one element left in each
        ' array.
        CollectionClear(SalesRepCollection)
        ReDim SalesRepNamesAR(0)
        ReDim SalesRepInitialsAR(0)
        If DoingQBOE Then
        Else
        End If

        WhereAT = "B4 Terms"
        SplashSetCtl("Getting Terms from " & AccntAP)
        frmSplash.Refresh()

        On Error GoTo ErrHandler
        fnDebug("Get Lists, Doing Terms ", 5, False, True, True)
        CollectionClear(TermCollection)

        ' The return value of the term query is not checked, so the method carries on whether it
        ' succeeds or not.
        QBAPITermQuerySub("", Nothing, Nothing, "", "", pOutReason)

        SplashSetCtl("Getting shipmethods from " & AccntAP)
        frmSplash.Refresh()

        On Error GoTo ErrHandler
        fnDebug("Get Lists, Doing Shippments ", 5)
        ' New String(n) allocates n + 1 slots, so ShipMethodNdx = 3 gives nine names, indexes 0 to
        ' 8.
        aQBCom.ShipMethodNamesAR = New String(aQBCom.ShipMethodNdx + 5) {}

        SplashSetCtl("Getting PaymentMethods from " & AccntAP)
        frmSplash.Refresh()

        On Error GoTo ErrHandler
        WhereAT = "B4 PayMeth"
        fnDebug("Get Lists, Doing Payment Methods ", 5)

        ' A failed payment-method query does not stop the method.
        If Not aQBCom.PaymentMethodQuerySub() Then
            ZorD = ZorD
        End If

        WhereAT = "B4 TaxCodes"

        QBAPITaxCodeQuerySub("", , pOutReason)
        Dim TechIssueStr As String

        ' The test runs on pOutReason after the tax-code query, so text left by any earlier query
        ' also counts. For example, "401 Unauthorized" matches after ToUpper. CloseEnd follows the
        ' dialog whichever button is chosen.
        If pOutReason <> "" AndAlso
         (pOutReason.Contains("-401") OrElse pOutReason.ToUpper.Contains("UNAUTHORIZED")) Then
            pOutReason = "Unable to connect to QuickBooks " & vbCrLf & pOutReason
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & vbTab & vbTab & pOutReason,
                "YES to continue, NO to terminate",
                MsgBoxStyle.YesNo, 7)
            CloseEnd()
        ElseIf TaxCodeAR Is Nothing Then
        Else
            fnDebug("Get List Tax Code Cnt=" & CStr(TaxCodeAR.Length) & "/" & TaxCodeNdx, 5, , True, True)
            TechIssueStr = ""
            ' Codes are joined for the log with a trailing separator after each one; the codes A
            ' and B give "A|||B|||".
            For taxcndx As Integer = 0 To TaxCodeAR.Length - 1
                TechIssueStr = TechIssueStr & TaxCodeAR(taxcndx) & "|||"
            Next
            fnDebug("Get List Tax Codes=" & TechIssueStr, 5)
        End If

        WhereAT = "B4 TaxRates"
        TechIssueStr = ""
        ' Each rate is logged as Name/Id followed by its RateValue; with no rates the log line
        ' carries an empty string.
        TaxRates = QBAPITaxRateQuerySub("", , pOutReason)
        If TaxRates IsNot Nothing AndAlso
         TaxRates.Count > 0 Then
            TechIssueStr = ""
            Dim rate As Intuit.Ipp.Data.TaxRate
            For Each rate In TaxRates
                TechIssueStr = TechIssueStr & rate.Name & "/" &
                 rate.Id & " " & rate.RateValue & "|||"
            Next
        End If
        fnDebug("Tax Rates " & TechIssueStr, 5, , True, True)
        TechIssueStr = ""
        ' Agencies are logged as DisplayName/Id, and the line is written even when the list is
        ' empty.
        TaxAgencies = QBAPITaxAgencyQuerySub("", , , , , , pOutReason)
        If TaxAgencies IsNot Nothing AndAlso
         TaxAgencies.Count > 0 Then
            TechIssueStr = ""
            Dim agency As Intuit.Ipp.Data.TaxAgency
            For Each agency In TaxAgencies
                TechIssueStr = TechIssueStr & agency.DisplayName & "/" &
                 agency.Id & " |||"
            Next
        End If
        fnDebug("Tax Agencies " & TechIssueStr, 5)

        WhereAT = "B4 Class"

        ' Class and department query failures are ignored, and the method continues.
        If Not aQBCom.ClassQuerySub(ClassCollection, , , , , , , , , , , , pOutReason) Then
            ZorD = ZorD
        End If

        WhereAT = "B4 Deparments"
        If Not aQBCom.DepartmentQuerySub(DepartmentCollection, , , , , , , , , , , pOutReason) Then
            ZorD = ZorD
        End If

        WhereAT = "B4 Accnt"
        SplashSetCtl("Getting Accounts from " & AccntAP)
        frmSplash.Refresh()

        On Error GoTo ErrHandler
        fnDebug("Get Lists, Doing accounts ", 5, , True, True)
        ' Only this named set of fields is requested. On failure, the reason is logged and the
        ' account-dependent variables below are left untouched.
        If Not aQBCom.AccountQuerySub(, , , ,
         "FullyQualifiedName,Name,Desc,AccountType,IsActive,ParentRef,ListID",
         True, True, , False, , , "true", pOutReason) Then

            fnDebug("Get Lists, Doing accounts failed -" & pOutReason, 5, , , True)
        Else
            If AccountCollection IsNot Nothing Then
                'collections iteration
                For Each AccountIncomeFirst In AccountCollection
                    If AccountIncomeFirst.AccountType = AccountTypeEnum.Income Then Exit For
                Next

                'collections iteration
                For Each AccountCOGsFIrst In AccountCollection
                    If AccountCOGsFIrst.AccountType = AccountTypeEnum.CostofGoodsSold Then Exit For
                Next

                'collections iteration
                For Each AccountAssetFirst In AccountCollection
                    If AccountAssetFirst.AccountType = AccountTypeEnum.FixedAsset Then Exit For
                Next
                fnDebug("Get Lists, Doing accounts complete - size=" &
                 AccountCollection.Count, 5, , True, True)
            Else
                fnDebug("Get Lists - aQB Account collection is nothing ", 5)
            End If
        End If

        ZorD = ZorD

        WhereAT = "B4 Tax Code Query"

        If Not aQBCom.SalesTaxCodeQuerySub(, , , , , , , , pOutReason) Then
            ZorD = ZorD
        End If


        ' ZorD becomes the account count when the collection exists; otherwise it keeps its
        ' earlier value. ReDim to ZorD gives ZorD + 1 slots, so 40 accounts give indexes 0 to 40,
        ' and ReDim without Preserve discards earlier contents.
        If AccountCollection IsNot Nothing Then ZorD = AccountCollection.Count
        ReDim AccountBanksAR(AccountBanksNdx + 5)
        cboRPAccntAR.Items.Clear()
        cboRPAccntAR.Items.Add("")
        ReDim AcctIncomeBankAR(ZorD)
        ReDim AccountBanksAR(ZorD)
        ReDim AccntAR(ZorD)

        ReDim AccntAR(ZorD)

        SplashSetCtl("Completed getting lists from " & AccntAP)
        frmSplash.Refresh()

        On Error GoTo ErrHandler
        WhereAT = "Get Cust Tpes"
        CollectionClear(CustomerTypeCollection)
        fnDebug("Get Lists, Doing Customer Types ", 5, False, True, True)

        ' Items are fetched again through GetItems only when thisPV is at least 2; the result only
        ' changes the label text and does not affect the return value.
        If thisPV < 2 Then
        Else
            LabelUpdate(lblMsgCurr, "Getting Items from " & AccntAP, True, , 5)
            If Not GetItems(pOutReason) Then
                LabelUpdate(lblMsgCurr, "Getting Items from " & AccntAP & " err " & pOutReason,
                    True, , 5)
            Else
                LabelUpdate(lblMsgCurr,
                    "Getting Items from " & AccntAP & " Complete", True, , 5)
            End If
        End If

        ZorD = ZorD
        ' This is the only place the result becomes True.
        GetLists = True

' Both error paths resume here, so they share the exit log and the False result.
SkipFlaggems3:
ExitHandler:
        fnDebug("Get Lists, exit " & CStr(GetLists) & " " & pOutReason, 5, False, True, True)
        Exit Function
' This handler is reached only from the item-count block. In testing mode, any error other than 13
' (type mismatch) stops in the debugger and resumes at the next statement. Otherwise the message
' becomes pOutReason, the dialog is shown, and the method exits with False.
SkipFlaggems:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Lists Ignore 13" & " err=" & CStr(Ern) & " " & Erd
        fnDebug(Msg, 5)

        If MyTesting AndAlso Not Ern = 13 Then
            Stop
            Resume Next
        End If

        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg,
            "YES to continue, NO to terminate",
            MsgBoxStyle.YesNo, 7)
        Resume SkipFlaggems3
' Error 1030 is logged and then skipped with Resume Next. In testing mode other errors stop in the
' debugger and retry the same statement. Otherwise the dialog is shown and the method exits with
' False, leaving pOutReason unchanged.
ErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Lists err=" & CStr(Ern) & " " & Erd & " " & WhereAT
        fnDebug(Msg, 5, , True, True)
        If MyTesting AndAlso Not Ern = 1030 Then
            Stop
            Resume
        End If
        If Ern = 1030 Then
            Resume Next
        End If
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg,
            "YES to continue, NO to terminate",
            MsgBoxStyle.YesNo, 7)
        Resume SkipFlaggems3
    End Function

#End Region
End Class
