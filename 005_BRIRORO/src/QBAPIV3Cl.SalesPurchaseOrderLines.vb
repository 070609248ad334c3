' Builds QuickBooks Online line objects with the Intuit IPP SDK and appends them to a list the
' caller owns: sales lines (item or group) in one function and purchase-order lines in the other.
' The sales function resolves its item through a pre-loaded item index (the shared ItemX arrays),
' its tax code through the TaxCode arrays and its class through the Class arrays. The
' purchase-order function queries the service directly for item and class. Both compute the line
' amount from quantity and unit price when no amount is given, and both return True only when a
' line was added. Option Compare Text makes every = and <> on strings in this file
' case-insensitive.
Option Compare Text
Imports System.Web
Imports System.Web.Security.AntiXss
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Security

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Returns True once a line is appended to plineAR. pOutInItemId and pOutInTaxCodeId are ByRef,
    ''' so the ids resolved here are written back to the caller. pOutReason holds either a failure
    ''' message or progress text, so it can be non-empty even when the call succeeds.
    ''' </summary>
    Public Shared Function QBAPIAddSalesLine(ByRef pItemObj As Item,
                                         ByRef plineAR As List(Of Line),
                                         Optional pItemName As String = "",
                                         Optional ByRef pOutInItemId As String = "",
                                         Optional pDesc As String = "",
                                         Optional pUnitPrice As String = "",
                                         Optional pQty As String = Nothing,
                                         Optional pAmt As String = Nothing,
                                         Optional pRatePercentNotUsed As String = Nothing,
                                         Optional pTaxCode As String = "",
                                         Optional ByRef pOutInTaxCodeId As String = "",
                                         Optional pTaxableStr As String = "",
                                         Optional pServiceDate As String = Nothing,
                                         Optional pClass As String = Nothing,
                                         Optional pClassID As String = Nothing,
                                         Optional pMarkUpPercentBase As String = Nothing,
                                         Optional pMarkUpValue As String = Nothing,
                                         Optional pMarkUpPC As String = Nothing,
                                         Optional pMarkUpPriceLevel As String = Nothing,
                                         Optional pClear As Boolean = False,
                                         Optional pSKU As String = "",
                                         Optional pOutInIsGroup As Boolean = False,
                                         Optional pAmtIncludesTax As Boolean = False,
                                         Optional ByRef pOutReason As String = "") As Boolean

        Dim X As Integer = 0
        Dim WhatSQL As String = ""
        Dim BlankItem As String = ""
        Dim TrySaveAR As Boolean = False
        Dim WhatDate As Date
        Dim CleanISN As String = ""
        Dim ItemForQtyName As String = ""
        Dim ItemForQtyID As String = ""
        Dim PriceLevel As String = ""
        Dim TTC As String = ""
        Dim APIName As String = ""
        Dim theService As DataService = Nothing
        Dim gContext As ServiceContext = Nothing
        Dim ThisItemNdx As Integer = -1

        ' Every exit path, whether through the label or a direct Return, passes this reset first,
        ' so no reason text is carried over from an earlier call.
        pOutReason = ""
        Try
            APIName = "AB API Add Sales Line Entered item=" + pItemName + " id=" + pOutInItemId + " Desc=" + pDesc + " TaxCode=" + pTaxCode + " Taxable=" + pTaxableStr + " class=" + pClass + "///" + pClassID + " IncTax=" & pAmtIncludesTax
            fnDebug(APIName, 5, False, True, True, False, False)
            ' In the web app the realm id from the REST profile is placed in ItemForQtyID and
            ' passed to the housekeeper, which sets up theContext. This happens only when no
            ' shared context exists yet, and a housekeeper failure ends the call with False.
            If ThisIsAWebApp Then
                ItemForQtyID = GetMyRestProfile().RealmId
                If theContext Is Nothing Then
                    If Not QBAPIHouseKeeper(ItemForQtyID, ItemForQtyName, "", "", "", theContext, theService, False, Nothing, pOutReason) Then
                        GoTo ReturnError
                    End If
                End If
            End If

            ' plineAR is ByRef, so the caller receives the new list. With pClear set, the caller's
            ' earlier list is replaced by a new one rather than emptied.
            If pClear OrElse plineAR Is Nothing Then
                APIName = "pLinear was nothing - creating now "
                fnDebug(APIName, 5, False, True, True, False, False)
                plineAR = New System.Collections.Generic.List(Of Line)
            End If

            Dim Qty As Decimal = Nothing
            Dim Amt As Decimal = Nothing
            Dim UnitPrice As Decimal = Nothing

            Dim psline As New Line()
            Dim pssline As New SalesItemLineDetail()
            Dim pgline As New GroupLineDetail()

            psline.Description = pDesc

            ' A supplied Item object skips every lookup. The reference takes the caller's
            ' pItemName as its name and the object's Id as its value.
            If Not pItemObj Is Nothing Then
                If pOutInIsGroup Then
                    pgline.GroupItemRef = New ReferenceType With {.name = pItemName, .Value = pItemObj.Id}
                Else
                    pssline.ItemRef = New ReferenceType With {.name = pItemName, .Value = pItemObj.Id}
                End If
                WhereAt = "Item Obj used "
            Else
                ' The shipping item gets a sales detail type and its constant id written back, but
                ' no ItemRef is set at this point.
                If UCase(pItemName) = SHIPPING_ITEM_ID Then
                    psline.DetailType = LineDetailTypeEnum.SalesItemLineDetail
                    pOutInItemId = SHIPPING_ITEM_ID
                Else
                    ' The lookup and description branches run when any of id, name, description,
                    ' amount or price is non-empty, or when a SKU is given. The ElseIf chain below
                    ' is tried only when all of these are empty.
                    If Not (pOutInItemId = "" AndAlso pItemName = "" AndAlso pDesc = "" AndAlso pAmt = "" AndAlso pUnitPrice = "") OrElse pSKU <> "" Then
                        Dim pService As QueryService(Of Item) = New QueryService(Of Item)(theContext)
                        ' Only a description was supplied, so a description-only line is added.
                        ' The jump to ReturnError then returns True.
                        If Trim(pItemName + pOutInItemId + pAmt + pUnitPrice + pSKU) = "" Then
                            Dim pdesclineDataOnly As DescriptionLineDetail = New DescriptionLineDetail
                            psline.Description = pDesc
                            If pOutInIsGroup Then
                                psline.DetailType = LineDetailTypeEnum.GroupLineDetail
                            Else
                                psline.DetailType = LineDetailTypeEnum.SalesItemLineDetail
                            End If
                            psline.AnyIntuitObject = pdesclineDataOnly
                            ' This assignment makes the line DescriptionOnly whatever type the If
                            ' above chose, so the type matches the DescriptionLineDetail that was
                            ' attached.
                            psline.DetailType = LineDetailTypeEnum.DescriptionOnly
                            psline.DetailTypeSpecified = True
                            plineAR.Add(psline)
                            TrySaveAR = True
                            GoTo ReturnError

                        Else
                            ' When there is only an amount, price or SKU and no name or id, no
                            ' lookup is done. The line then continues below without an ItemRef.
                            If pItemName <> "" OrElse pOutInItemId <> "" Then
                                Dim DoQuery As Boolean
                                Dim piCount As Integer = -4
                                Dim QBItemObj As Item = Nothing
                                Dim QBItemObjX As Item = Nothing
                                Dim ThisItemType As ItemTypeEnum = Nothing
                                Dim TestOnly As Boolean = True
                                Dim BankAC As Boolean = False
                                Dim TheyWantEmpty As Boolean = False
                                Dim UseQB_InQty As Boolean = True
                                Dim theQuerySQLTest As String = ""
                                Dim DebugLevel As Short = -9
                                Dim ItemName As String = ""
                                Dim SKU_AR As String = ""
                                Dim Sample As String = ""
                                Dim LastOneWins As Integer = 0
                                Dim PurchaseAC As Boolean = False
                                Dim DepositAC As Boolean = False
                                Dim InvAdjAC As Boolean = False
                                Dim InsertingItem As String = ""
                                Dim NoIQtyTransactions As Boolean = True
                                Dim ItemWhereSQL As String = ""
                                Dim ItemSQLAR As List(Of Item) = Nothing
                                Dim AllowedTypes As String = True
                                ' The result is an index into the ItemX arrays, and it is negative
                                ' when nothing matches. It is kept in the local ThisItemNdx,
                                ' which the service-quantity default below reads.
                                ThisItemNdx = GetThisItemNdx(pItemName, piCount, pOutInItemId, DoQuery, QBItemObj, QBItemObjX, ThisItemType, TestOnly, ItemCollection, BankAC, TheyWantEmpty, UseQB_InQty, theQuerySQLTest, DebugLevel, ItemName, SKU_AR, Sample, LastOneWins, PurchaseAC, DepositAC, InvAdjAC, InsertingItem, NoIQtyTransactions, ItemWhereSQL, ItemSQLAR, AllowedTypes)

                                ' A negative index means no match. TrySaveAR is still False here,
                                ' so the call returns False with this reason.
                                If ThisItemNdx < 0 Then
                                    pOutReason = "Item Not found " + pItemName
                                    GoTo ReturnError
                                End If
                                ' The item's type from the index can switch the line to a group
                                ' line even when the caller passed pOutInIsGroup False. It never
                                ' switches a group line back to a sales line.
                                If ItemXTypeAR(ThisItemNdx) = ItemTypeEnum.Group Then
                                    pOutInIsGroup = True
                                End If
                                ' The indexed name and id replace what the caller passed. The id
                                ' is written back through the ByRef pOutInItemId, while the name
                                ' change stays local.
                                pItemName = ItemXFNAR(ThisItemNdx)
                                pOutInItemId = ItemXIDAR(ThisItemNdx)

                                If pOutInIsGroup Then
                                    pgline.GroupItemRef = New ReferenceType With {.name = pItemName, .Value = pOutInItemId}
                                Else
                                    pssline.ItemRef = New ReferenceType With {.name = pItemName, .Value = pOutInItemId}
                                End If

                                QBSetVal(psline.Description, pDesc, False, False, False, True, False, -4, "")
                            End If
                        End If
                    ElseIf pAmt <> "" AndAlso pUnitPrice <> "" Then
                        Dim pdesclineAmtonly As DescriptionLineDetail = New DescriptionLineDetail
                        psline.Description = pDesc
                        If pOutInIsGroup Then
                            psline.DetailType = LineDetailTypeEnum.GroupLineDetail
                        Else
                            psline.DetailType = LineDetailTypeEnum.SalesItemLineDetail
                        End If
                        psline.AnyIntuitObject = pdesclineAmtonly
                        psline.DetailType = LineDetailTypeEnum.DescriptionOnly
                        psline.DetailTypeSpecified = True
                        plineAR.Add(psline)
                        TrySaveAR = True
                        pOutReason = "QAASL, No data desc line created"
                        GoTo ReturnError
                    ElseIf pAmt <> "" Then
                        Dim pdesclineamtonly As DescriptionLineDetail = New DescriptionLineDetail
                        psline.Description = pDesc
                        If pOutInIsGroup Then
                            psline.DetailType = LineDetailTypeEnum.GroupLineDetail
                        Else
                            psline.DetailType = LineDetailTypeEnum.SalesItemLineDetail
                        End If
                        psline.AnyIntuitObject = pdesclineamtonly
                        psline.DetailType = LineDetailTypeEnum.DescriptionOnly
                        psline.DetailTypeSpecified = True
                        plineAR.Add(psline)
                        TrySaveAR = True
                        pOutReason = "QAASL, No data desc line created"
                        GoTo ReturnError

                    ElseIf Trim(pItemName + pOutInItemId + pAmt + pUnitPrice) = "" Then
                        Dim pdesclineDataOnly As DescriptionLineDetail = New DescriptionLineDetail
                        psline.Description = pDesc
                        psline.DetailType = LineDetailTypeEnum.SalesItemLineDetail
                        psline.AnyIntuitObject = pdesclineDataOnly
                        psline.DetailType = LineDetailTypeEnum.DescriptionOnly
                        psline.DetailTypeSpecified = True
                        plineAR.Add(psline)
                        TrySaveAR = True
                        GoTo ReturnError
                    End If
                End If
            End If


            ' Every path that reaches this point sets the final detail type here: a supplied
            ' object, the shipping item, a resolved item, or amount/price without an item.
            WhereAt = "Doing Invoice line add item=" + pItemName + " Have item "
            If pOutInIsGroup Then
                psline.DetailType = LineDetailTypeEnum.GroupLineDetail
            Else
                psline.DetailType = LineDetailTypeEnum.SalesItemLineDetail
            End If
            psline.DetailTypeSpecified = True

            ' A resolved service item with no quantity is given "1" before the quantity block, so
            ' Qty=1 is written onto the detail. The later default only affects the amount
            ' calculation.
            If ThisItemNdx > -1 AndAlso ItemXTypeAR(ThisItemNdx) = ItemTypeEnum.Service AndAlso pQty = "" Then
                fnDebug("AB API Add Sales Line qty blank " + pItemName + "/" + pOutInItemId, 5, False, True, True, False, False)
                pQty = "1"
            End If

            ' process qty/amt
            If pOutInIsGroup Then
                ' Group lines take the quantity on GroupLineDetail.Quantity. Their unit price is
                ' parsed only to feed the amount below and is not stored on the group detail.
                If Not String.IsNullOrEmpty(pQty) AndAlso Decimal.TryParse(pQty, Qty) Then
                    pgline.Quantity = Qty
                    pgline.QuantitySpecified = True
                End If
                If Not String.IsNullOrEmpty(pUnitPrice) AndAlso Decimal.TryParse(pUnitPrice, UnitPrice) Then
                End If
            Else
                If Not String.IsNullOrEmpty(pQty) AndAlso Decimal.TryParse(pQty, Qty) Then
                    pssline.Qty = Qty
                    pssline.QtySpecified = True
                End If
                ' The unit price travels in the detail's choice slot, and ItemElementName tells
                ' the SDK which element that slot holds.
                If Not String.IsNullOrEmpty(pUnitPrice) AndAlso Decimal.TryParse(pUnitPrice, UnitPrice) Then
                    pssline.AnyIntuitObject = UnitPrice
                    pssline.ItemElementName = ItemChoiceType.UnitPrice
                End If

            End If

            ' This default does not reach the detail, because the quantity block has already run.
            ' A non-empty pQty that does not parse has already left Qty at 0 through TryParse.
            If String.IsNullOrEmpty(pQty) Then
                pQty = "1"
                Qty = 1
            End If

            ' With neither amount nor price the line can't be priced, so the function returns
            ' False directly and skips the exit log at ReturnError.
            If pAmt = "" Then
                If pAmt = "" AndAlso pUnitPrice = "" Then
                    pOutReason = "No Amount, Price or Qty "
                    Return False
                End If
                ' Example: pQty "3" and pUnitPrice "12.50" give 37.50. A unit price that does not
                ' parse leaves UnitPrice at 0, so Amt becomes 0.
                Amt = Qty * UnitPrice
                psline.Amount = Amt
                psline.AmountSpecified = True
            Else
                ' When the amount text does not parse, the line is still built and added, only
                ' without an Amount. The reason text set here can be replaced by later steps.
                If Decimal.TryParse(pAmt, Amt) Then
                    psline.Amount = Amt
                    psline.AmountSpecified = True
                Else
                    X = 2
                    pOutReason = "Invalid Amt " + pAmt
                End If
            End If

            ' TaxInclusiveAmt is set on the sales detail only. A group line attaches its group
            ' detail further down, so this value is not sent for groups.
            If pAmtIncludesTax Then
                ' Val reads the leading number of the raw text and gives 0 for an empty string.
                ' With no amount given, the inclusive amount is the calculated amount.
                pssline.TaxInclusiveAmt = If(String.IsNullOrEmpty(pAmt), Amt, CDec(Val(pAmt)))
                pssline.TaxInclusiveAmtSpecified = True
            End If
            WhereAt = "Invoice Do Taxes"

            ' Outside the US the code is resolved to an id through the tax-code index. In the US
            ' the code text itself becomes the reference value, with no lookup and no name.
            If Not String.IsNullOrEmpty(pTaxCode) OrElse pOutInTaxCodeId <> "" Then
                If QBCountry <> "US" Then
                    ' The index goes into X, and X picks the entry in the TaxCodeIDAR and
                    ' TaxCodeAR arrays below.
                    X = GetTaxCodeNdx(pTaxCode, False, pOutInTaxCodeId, pOutReason)
                    If pOutInTaxCodeId = "" Then
                        If TaxCodeNdx < 0 Then
                            Dim TC2 = QBAPITaxCodeQuerySub("", Nothing, pOutReason)
                            If Not aIsNothingOrEmpty(TC2, "") Then
                                X = X
                            Else
                                X = X
                            End If
                        End If

                        ' These assignments run only when no id came in. The id and name from the
                        ' index replace the caller's values, and the id is written back through
                        ' the ByRef parameter.
                        If X > -1 Then
                            pOutInTaxCodeId = TaxCodeIDAR(X)
                            pTaxCode = TaxCodeAR(X)
                        Else
                            pOutReason = "Tax Code not found " + pTaxCode
                            GoTo ReturnError

                        End If

                    End If
                    ' Group lines carry no tax code. Only the sales detail receives a TaxCodeRef.
                    If pOutInTaxCodeId <> "" Then
                        If pOutInIsGroup Then
                        Else
                            pssline.TaxCodeRef = New ReferenceType With {.name = pTaxCode, .Value = pOutInTaxCodeId}
                        End If
                    End If
                Else
                    If pOutInIsGroup Then
                    Else
                        pssline.TaxCodeRef = New ReferenceType With {.Value = pTaxCode}
                    End If
                End If
            Else

            End If

            If pTaxableStr <> "" Then

            End If

            ' A date that does not parse is ignored without a message. On success pOutReason is
            ' left holding this progress text even though nothing failed.
            If Not String.IsNullOrEmpty(pServiceDate) AndAlso DateTime.TryParse(pServiceDate, WhatDate) Then
                pOutReason = "Invoice Do Service Date"
                pssline.ServiceDate = WhatDate
                pssline.ServiceDateSpecified = True
            End If

            WhereAt = "Do Class"

            ' When only one of name or id is given, the class index fills in the other, and a miss
            ' ends the call with False. When both are given they are used as they are, with no
            ' check.
            If pClass <> "" OrElse pClassID <> "" Then
                If pClass = "" OrElse pClassID = "" Then
                    X = GetClassNdx(pClass, pClassID, True, pOutReason)
                    If X < 0 Then
                        pOutReason = "Line Class not found " + pClass + "/" + pClassID
                        GoTo ReturnError

                    End If
                    pClass = ClassFNAR(X)
                    pClassID = ClassIDAR(X)
                    fnDebug("QB API Add Sales Line found class=" + pClass + "///" + pClassID, 5, False, True, True, False, False)
                End If

                fnDebug("QB API Add Sales Line B4 set class=" + pClass + "///" + pClassID, 5, False, True, True, False, False)
                ' A class reference needs an id. Group lines get no class, just as they get no tax
                ' code.
                If Not pClassID = "" Then
                    If pOutInIsGroup Then
                    Else
                        pssline.ClassRef = New ReferenceType With {.name = pClass, .Value = pClassID}
                    End If
                End If
            End If

            fnDebug("QB API Add Sales Line b4 sline class=" + pClass + "///" + pClassID, 5, False, True, True, False, False)

            ' Which detail is attached decides what is sent. Fields set on the other detail
            ' object, such as tax, class and service date on pssline for a group line, are
            ' dropped.
            If pOutInIsGroup Then
                psline.AnyIntuitObject = pgline
            Else
                psline.AnyIntuitObject = pssline
            End If

            plineAR.Add(psline)
            TrySaveAR = True
        Catch ex As System.Exception

            ' Any exception here leaves TrySaveAR False, so the call returns False after the error
            ' is reported. Ern and Erd hold the error number and message outside this function.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "AB API Add Sales Line Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason = pOutReason + " " + ex.InnerException.Message
            End If
            Dim ErrDescTrimmed As String = Right(ex.StackTrace, 10)

            ' When MyTesting is set, Stop breaks into an attached debugger before the error dialog
            ' is shown.
            If MyTesting Then Stop

            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        End Try
' Both failures and the description-only successes arrive at this label, and the TrySaveAR value
' is what tells them apart.
ReturnError:
        fnDebug("AB API Add Sales Line Exit " & TrySaveAR & " " & pOutReason & " Item=" + pItemName + " id=" + pOutInItemId + " Desc=" + pDesc + " TaxCode=" + pTaxCode + " Taxable=" + pTaxableStr, 5, False, True, True, False, False)
        Return TrySaveAR

    End Function
    ''' <summary>
    ''' Appends one PurchaseOrderItemLineDetail line to lineAR. Unlike the sales function, it never
    ''' creates the list, so lineAR must already exist or the Add throws and the call returns False.
    ''' </summary>
    Public Shared Function QBAPIAddPurchaseOrderLine(ByRef pItemObj As Item,
                                             ByRef lineAR As List(Of Line),
                                             pItemName As String,
                                             Optional pItemId As String = Nothing,
                                             Optional pDesc As String = Nothing,
                                             Optional pUnitPrice As String = Nothing,
                                             Optional pQty As String = Nothing,
                                             Optional pAmt As String = Nothing,
                                             Optional pRatePercentNotUsed As String = Nothing,
                                             Optional pTaxCode As String = Nothing,
                                             Optional pServiceDate As String = Nothing,
                                             Optional pClass As String = Nothing,
                                             Optional pClassID As String = Nothing,
                                             Optional pMarkUpPercentBase As String = Nothing,
                                             Optional pMarkUpValue As String = Nothing,
                                             Optional pMarkUpPC As String = Nothing,
                                             Optional pMarkUpPriceLevel As String = Nothing,
                                             Optional ByRef pOutReason As String = "") As Boolean
        Dim X As Integer = 0
        Dim WhatSQL As String = ""
        Dim BlankItem As String = ""
        Dim TrySaveAR As Boolean = False
        Dim WhatDate As Date
        Dim CleanISN As String = ""
        Dim ItemForQtyName As String = ""
        Dim ItemForQtyID As String = ""
        Dim PriceLevel As String = ""
        Dim TTC As String = ""
        Dim APIName As String = ""
        Dim theService As DataService = Nothing
        Dim gContext As ServiceContext = Nothing
        Dim q As Item
        ' The housekeeper runs on every call, before the Try, and fills the local gContext used by
        ' the item and class queries. Its failure returns at once with its reason prefixed.
        If Not QBAPIHouseKeeper(ItemForQtyID, ItemForQtyName, "", "", "", gContext, theService, False, Nothing, pOutReason) Then
            pOutReason = "abapi House Keeper Failed " + pOutReason
            Return False
        End If
        q = pItemObj

        Dim Qty As Decimal = Nothing
        Dim Amt As Decimal = Nothing
        Dim UnitPrice As Decimal = Nothing
        ' pOutReason is used as a progress marker and is overwritten step by step. A successful
        ' call therefore returns with the text of the last step reached.
        pOutReason = "Adding purchaseorder Line for item=" + pItemName

        Try
            Dim pline As New Line()
            Dim psline As New PurchaseOrderItemLineDetail()
            ' The item is looked up by name only when there is neither an id nor an Item object.
            If String.IsNullOrEmpty(pItemId) AndAlso q Is Nothing AndAlso (Not pItemName Is Nothing OrElse pItemName = "") Then
                Dim ds As QueryService(Of Item) = New QueryService(Of Item)(gContext)
                APIName = "Test"
                APIName = "LongName9012345678901234567890123456789012345678901234567890"
                WhatSQL = "Select * From Item StartPosition 1 MaxResults 1"
                ' Single quotes in the name are escaped with a backslash for the query language.
                ' For example, O'Brien becomes 'O\'Brien'. MaxResults 1 keeps only the first
                ' match.
                WhatSQL = "Select * From Item WHERE Name = '" + Replace(pItemName, "'", "\'") + "' MaxResults 1"
                pOutReason = "Adding Invoice Line for item=" + pItemName + " SQL=" + WhatSQL
                ' When no item matches, FirstOrDefault returns Nothing, and the member access on
                ' the next line raises an exception. The outer Catch turns that into a False
                ' return.
                q = ds.ExecuteIdsQuery(WhatSQL).FirstOrDefault()
                X = 3
                psline.ItemRef = New ReferenceType With {.name = q.Name, .Value = q.Id}
            Else
                ' A given id wins over the object, and in that case the reference's name is the
                ' caller's pItemName, not the item's own name.
                If Not String.IsNullOrEmpty(pItemId) Then
                    psline.ItemRef = New ReferenceType With {.name = pItemName, .Value = pItemId}
                ElseIf Not q Is Nothing Then
                    psline.ItemRef = New ReferenceType With {.name = q.Name, .Value = q.Id}
                End If
            End If
            WhereAt = "Doing Invoice line add item=" + pItemName + " Have item "
            If Not String.IsNullOrEmpty(pDesc) Then
                pline.Description = pDesc
            End If

            ' The line is typed ItemBasedExpenseLineDetail while carrying a
            ' PurchaseOrderItemLineDetail as its detail.
            pline.DetailType = LineDetailTypeEnum.ItemBasedExpenseLineDetail
            pline.DetailTypeSpecified = True
            If Not String.IsNullOrEmpty(pQty) AndAlso Decimal.TryParse(pQty, Qty) Then
                psline.Qty = Qty
                psline.QtySpecified = True
            End If
            If Not String.IsNullOrEmpty(pUnitPrice) AndAlso Decimal.TryParse(pUnitPrice, UnitPrice) Then
                psline.AnyIntuitObject = UnitPrice
                psline.ItemElementName = ItemChoiceType.UnitPrice
            End If

            ' The quantity is defaulted after the quantity block, so a blank quantity is not
            ' written onto the detail. It only makes the amount equal the price.
            If String.IsNullOrEmpty(pQty) Then
                pQty = "1"
                Qty = 1
            End If

            If String.IsNullOrEmpty(pAmt) Then
                If String.IsNullOrEmpty(pQty) AndAlso String.IsNullOrEmpty(pUnitPrice) Then
                    pOutReason = "No Amount, Price or Qty "
                    Return False
                End If
                ' Example: quantity "2" and price "7.25" give 14.50. A missing or unparsable price
                ' leaves UnitPrice at 0, so Amt works out to 0.
                Amt = Qty * UnitPrice
                pline.Amount = Amt
                pline.AmountSpecified = True
            Else
                ' An amount that does not parse leaves Amount unset, but the line is still added
                ' and the call returns True.
                If Decimal.TryParse(pAmt, Amt) Then
                    pline.Amount = Amt
                    pline.AmountSpecified = True
                Else
                    X = 2
                    pOutReason = Convert.ToString("Invalid Amt ") + pAmt
                End If
            End If

            pOutReason = "Invoice Do Taxes"


            ' The tax code text is sent as the reference value as it is, with no lookup.
            If Not String.IsNullOrEmpty(pTaxCode) Then
                psline.TaxCodeRef = New ReferenceType With {.Value = pTaxCode}
            End If


            If Not String.IsNullOrEmpty(pServiceDate) Then
                If DateTime.TryParse(pServiceDate, WhatDate) Then
                    pOutReason = "Invoice Do Service Date"
                    psline.ServiceDate = WhatDate
                    psline.ServiceDateSpecified = True
                End If
            End If

            WhereAt = "Do Markup"

            WhereAt = "Do Class"
            Dim ClassID2 As String = Nothing
            ' A given class id is used directly. Otherwise the class is queried by name, using the
            ' same backslash escaping as the item query.
            If Not String.IsNullOrEmpty(pClass) OrElse Not String.IsNullOrEmpty(pClassID) Then
                ClassID2 = pClassID
                If String.IsNullOrEmpty(ClassID2) Then
                    WhatSQL = "SELECT * FROM Class WHERE Name = '" + Replace(pClass, "'", "\'") + "' MaxResults 1"
                    Dim qC As QueryService(Of [Class]) = New QueryService(Of [Class])(gContext)
                    Dim qC2 As [Class]
                    ' This inner Try keeps a failed class query, or a name with no match (where
                    ' qC2 is Nothing), from failing the whole line. The line is added without a
                    ' ClassRef and the reason is set.
                    Try
                        qC2 = qC.ExecuteIdsQuery(WhatSQL).FirstOrDefault
                        ClassID2 = qC2.Id
                    Catch ex As System.Exception
                        pOutReason = Convert.ToString(" class query failed ") + pClass + " " + ex.Message
                    End Try

                End If
                ' The class reference carries only an id and no name.
                If Not String.IsNullOrEmpty(ClassID2) Then
                    psline.ClassRef = New ReferenceType
                    psline.ClassRef.Value = ClassID2
                End If
            End If

            pline.AnyIntuitObject = psline
            ' The line joins the caller's list only after every field is set. An exception raised
            ' earlier leaves the list unchanged.
            lineAR.Add(pline)
            TrySaveAR = True
        Catch ex As System.Exception
            WhatSQL = ex.Message
            pOutReason = Convert.ToString(" Failed to create Tranaction ") + WhatSQL
        End Try
        Return TrySaveAR

    End Function

End Class
