' Turns one imported IIF sales line into a line on the transaction being built, and reports the
' amount, price, quantity, service date, tax code and taxable flag it settled on. Each value is
' read from the current record, then signs, rounding and missing values are fixed, and the line is
' checked for invalid numbers. After that the class and tax code are resolved, and the values go
' to the line-add routine for the transaction type. It relies on state already set outside: the
' record field indices, qbCommon.Item and qbCommon.IPPLineAR, QBAPIV3Cl.ThisItemNdx and
' ThisClassNdx, and the header values TheName, TheDate and TheRefNo. It reports back through retB,
' bStop and the ByRef outputs.
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports System.Runtime.InteropServices
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports BRIRORO

Partial Module aIIFImporterM

    ''' <summary>
    ''' Returns True when the line-add routine succeeds, or when the line is left out on purpose: a
    ''' zero automatic sales tax line, or a subtotal item. It returns False when validation fails,
    ''' when the type is unknown or RECEIVEPAYMENT, when an exception occurs, or when bStop is set.
    ''' In each of these cases pOutReason explains why. The pOut parameters are overwritten with the
    ''' final values sent to the line-add call.
    ''' </summary>
    Public Function DoSalesTrnsLineCommon(ByRef pLineObj As Object, ByRef pCFAR() As String _
    , Optional ByRef pAddObj As Object = Nothing _
    , Optional ByRef pOutAmt As String = "" _
    , Optional ByRef pOutPrice As String = "" _
    , Optional ByRef pOutCost As String = "" _
    , Optional ByRef pOutQty As String = "" _
    , Optional ByRef pOutServiceDate As String = "" _
    , Optional ByRef pOutTaxCode As String = "" _
    , Optional ByRef pOutTaxable As String = "" _
    , Optional ByRef pOutReason As String = "" _
    ) As Boolean
        Dim S As String
        Dim DebugRes As Boolean
        Dim i As Integer
        ' Sign multiplier for quantity and amount. It stays -1 unless the transaction type starts
        ' with CREDIT, so non-credit lines have their signs flipped later.
        Dim t As Integer = -1
        Dim x As Short
        Dim y As Object
        Dim ErrTxt As String
        Dim ProAmt As String
        Dim ProQty As String
        Dim NewAmt As String
        Dim ProCst As String
        Dim ProTy As String
        Dim ProPrc As String
        Dim ProSerDate As String
        Dim OldMsg As String
        Dim DoItemLine As Boolean
        Dim WasSTaxCalc As Boolean
        Dim ISTDr1 As String
        Dim IPrice1 As String
        Dim IQty1 As Double
        Dim D As Double
        Dim ItemX As String

        Try
            S = "Do Sales Trrns Line Common Entered outAmt=" & pOutAmt & " ooutPrice=" & pOutPrice
            DebugRes = fnDebug(S, 5, False, True, True, False, "")
            ' Cleared for this line. Later steps treat retB = ERRCANCEL as a request to stop.
            retB = 0
            ' Any earlier reason is cleared so that the reason on exit describes only this line.
            pOutReason = ""

            WhereAT = "DoSTJC Enter " & QBAPIV3Cl.ThisItemNdx

            Dim OrderCoDelim As String
            Dim Tl As String  ' Trn Type  Invoice, ...
            Dim SL2 As String  ' Cash Sale
            Dim SL3 As String  ' Sales Receipt
            Dim SL4 As String  ' Cash Sales
            Dim L As String   'Line object  (ex: OrderLine Object)

            Dim Cnt As Object
            Dim DoLKClass As Boolean

            Dim RDate As String
            Dim Lin As String
            Dim Nam As String
            Dim Vnidn As String
            Dim Vnam As String
            Dim Memo As String
            Dim Acct As String
            Dim AcctR As String
            Dim AcctrID As String
            Dim AcctRFN As String
            Dim AcctID As String
            Dim AcctFN As String
            Dim InvDoc As String
            Dim LType As String
            Dim GlAmt As String
            Dim ApAmt As String
            Dim ClassFN As String
            Dim Amt As String

            Dim PQtyHad As String
            Dim PItemID As String
            Dim PAmt As String
            Dim POldAmt As String
            Dim rr As String
            Dim PCat As String
            Dim PsubCat As String
            Dim dr As String
            Dim Qty As Integer
            Dim ISTCr As String
            Dim N As String
            Dim cTax As String
            Dim PSTAm As String
            Dim GSTAm As String
            Dim HSTAm As String
            Dim TrnsTySt As String
            Dim CheckThisRec As Boolean
            Dim retFreightIDX As Integer
            Dim Accnt As String
            Dim CTaxCode As String
            Dim CTaxRate As String
            Dim ClassName As String
            Dim ClassID As String
            Dim FNms As String
            Dim ItemID As String
            Dim Prc As String
            Dim CMo As String
            Dim Dprv As String
            Dim AmtA As String
            Dim PriceA As String
            Dim PrvNum As String
            Dim Prv As String
            Dim WasaCreditMemo As Boolean
            Dim WasaRefundReceipt As Boolean
            Dim WasOnStoBeMailed As Boolean
            Dim semAcctID As String
            Dim sACnt As Short
            Dim ItemOnTheLine As String

            ' y keeps the line object passed in, and is later handed to the tax and custom-field
            ' routines.
            y = pLineObj
            If pAddObj Is Nothing Then
                ' This is only noted as a reason; processing still goes on, and a later step may
                ' overwrite the text.
                pOutReason = "Add Object is nothing "
            End If

            ErrTxt = ""
            ' Prc first holds the extra field, which marks automatic sales tax lines. N holds the
            ' raw amount.
            GetIfThere(Prc, sNdxAR, pgmfEXTRA, Flds, True, 0, False, True, True, "")
            GetIfThere(N, sNdxAR, pgmfAMOUNT, Flds, True, 0, False, True, True, "")
            If Prc = "AUTOSTAX" Then
                ' An AUTOSTAX line with a zero amount, or any AUTOSTAX line while PaySalesTax is
                ' negative, is counted as a success without adding a line.
                If Val(N) = 0 OrElse PaySalesTax < 0 Then
                    DoSalesTrnsLineCommon = True
                    Exit Try
                End If
            End If
            GetIfThere(pOutTaxable, sNdxAR, pgmfTAXABLE, Flds, True, 0, False, True, True, "")

            GetFldTrnsNdxIfThere(TrnsTySt, pgmfTRNSTYPE, True, False)
            Tl = TrnsTySt
            If Tl.ToUpper.StartsWith("CREDIT") Then
                t = 1
            End If

            ' The description comes from the memo field. When that is empty and an item was
            ' matched, the item's stored description is used instead.
            GetIfThere(qbCommon.Desc, sNdxAR, pgmfMEMO, Flds, False, 0, False, True, True, "")
            If qbCommon.Desc = "" AndAlso QBAPIV3Cl.ThisItemNdx > -1 Then
                qbCommon.Desc = QBAPIV3Cl.ItemXDescAR(QBAPIV3Cl.ThisItemNdx)
            End If
            GetFldSNdxIfThere(pOutAmt, pgmfAMOUNT, False, False, Nothing)
            GetFldSNdxIfThere(pOutPrice, pgmfPRICE, False, False, Nothing)
            ' ProPrc keeps the price exactly as read, with its sign, so the credit memo branch
            ' near the end can test whether the file price was negative.
            ProPrc = pOutPrice
            If Tl.StartsWith("CREDIT MEMO") Then
                If IsNumeric(pOutPrice) Then
                    ' Credit memo prices are made positive, for example -25 becomes 25 in
                    ' FormatPrice. The sign of the line is handled through the amount and quantity
                    ' instead.
                    If Val(pOutPrice) < 0 Then
                        pOutPrice = Math.Abs(Val(pOutPrice)).ToString(FormatPrice)
                    End If
                End If
            End If
            GetFldSNdxIfThere(pOutQty, pgmFQNTY, False, False, Nothing)

            ' ProQty keeps the quantity as read. Later steps use it to tell a blank quantity from
            ' one that was filled in.
            ProQty = pOutQty
            pOutAmt = FixAmt(pOutAmt, False, True)
            pOutPrice = FixAmt(pOutPrice, False, True)
            pOutQty = FixAmt(pOutQty, False, True)
            If Val(pOutPrice) < 0 AndAlso "Invoice".ToUpper = DoingTrns OrElse "SalesReceipt".ToUpper = DoingTrns OrElse "Estimate".ToUpper = DoingTrns AndAlso "SalesOrder".ToUpper = DoingTrns Then
                pOutPrice = -Val(pOutPrice).ToString(FormatPrice)
                GetFldSNdxIfThere(pOutPrice, pgmfPRICE, False, False, Nothing)
            End If
            ' With no amount in the file, the amount is built as price times quantity. A blank
            ' quantity counts as 1, and a percent price is divided by 100. For example, price
            ' 12.50 with quantity 4 gives 50.00, and price "5%" with no quantity gives 0.05.
            If pOutAmt = "" Then
                If Not pOutPrice = "" AndAlso pOutPrice.Contains("%") Then
                    D = FixVal(pOutPrice.Replace("%", ""), False, True) / 100
                Else
                    D = FixVal(pOutPrice, False, True)
                End If

                If ProQty = "" Then
                    D2 = 1
                Else
                    D2 = FixVal(pOutQty, False, True)
                End If
                D3 = D * D2
                pOutAmt = Format(D3, FormatAmt)
            Else

                ' The rounding check runs only when a tolerance is entered on the main form and
                ' the line has a price.
                If Not FormMain.txtRoundingErrAccept.Text = "" AndAlso Not pOutPrice = "" Then
                    Dim dAmt As Decimal = CDec(FixVal(pOutAmt, False, True))
                    Dim dRedEAmt As Decimal = CDec(FixVal(FormMain.txtRoundingErrAccept.Text, False, True))
                    Dim dPrc As Decimal
                    Dim dQty As Decimal
                    Dim dExtPrice As Decimal
                    Dim dExPriceCor As Decimal
                    Dim dExPriceDiff As Decimal

                    If Not pOutPrice = "" AndAlso pOutPrice.Contains("%") Then
                        dPrc = CDec(FixVal(pOutPrice.Replace("%", ""), False, True) / 100)
                    Else
                        dPrc = CDec(FixVal(pOutPrice, False, True))
                    End If
                    If pOutQty = "" Then
                        dQty = 0
                    Else
                        dQty = CDec(FixVal(pOutQty, False, True))
                    End If

                    ' A positive quantity with a negative amount has its quantity negated, so both
                    ' carry the same sign. For example, quantity 3 with amount -30 gives quantity
                    ' -3.
                    If dQty > 0 AndAlso dAmt < 0 Then
                        dQty *= -1
                        pOutQty = CStr(dQty)
                    End If

                    ' The expected amount is price times quantity, rounded to cents away from
                    ' zero. When no quantity was read, the negated price is used instead.
                    If Not ProQty = "" Then
                        dExPriceCor = Math.Round(dPrc * dQty, 2, MidpointRounding.AwayFromZero)
                    Else
                        dExPriceCor = Math.Round(-dPrc, 2, MidpointRounding.AwayFromZero)
                    End If

                    ' Example: price 3.333 and quantity 3 give 9.999, which rounds to 10.00. An
                    ' amount of 9.99 differs by 0.01. If the tolerance is anything other than
                    ' 0.01, the amount is logged and replaced with 10.00 in both the output and
                    ' the record. A difference of exactly the tolerance leaves the amount as it
                    ' is.
                    If Not dPrc = 0 Then
                        dExPriceDiff = Math.Round(Math.Abs(dAmt - dExPriceCor), 2, MidpointRounding.AwayFromZero)
                        If Not dExPriceDiff = 0 AndAlso Not dExPriceDiff = dRedEAmt Then
                            WriteLog("INFO" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & "Rounding error corrected in the amount field was " & pOutAmt & " now " & Format(dExPriceCor, FormatAmt), False, False, "", "", "", "", "", "", "")
                            pOutAmt = Format(dExPriceCor, FormatAmt)
                            PutFldSNdxIfThere(Format(dExPriceCor, FormatAmt), pgmfAMOUNT, False)
                        End If
                    Else
                        ' A zero price takes its value from the amount, so the line still carries
                        ' a price.
                        dPrc = dAmt
                        pOutPrice = -dPrc.ToString
                    End If
                End If
            End If

            ' The values are normalised again, because the steps above may have put unformatted
            ' text into price, quantity or amount.
            pOutPrice = FixAmt(pOutPrice, False, True)
            pOutQty = FixAmt(pOutQty, False, True)
            pOutAmt = FixAmt(pOutAmt, False, True)

            ' Each invalid number ends the line with its own reason and a False result, because
            ' the return value is never set on this path.
            If pOutPrice <> "" AndAlso Not IsNumeric(pOutPrice) Then
                pOutReason = "Invalid Price " & pOutPrice
                Exit Try
            End If
            If pOutAmt <> "" AndAlso Not IsNumeric(pOutAmt) Then
                pOutReason = "Invalid Line Amt " & pOutAmt
                Exit Try
            End If

            If pOutQty <> "" AndAlso Not IsNumeric(pOutQty) Then
                pOutReason = "Invalid Qty " & pOutQty
                Exit Try
            End If
            ' The sign flip is applied here. For example, an invoice amount of -100 from the file
            ' becomes 100, and a credit memo keeps -100. A blank quantity becomes "1" after the
            ' flip.
            If Not pOutQty = "" Then
                pOutQty = CStr(Val(pOutQty) * t)
            End If

            If pOutQty = "" Then
                pOutQty = "1"
            End If
            pOutAmt = CStr(Val(pOutAmt) * t)

            GetFldSNdxIfThere(Prc, pgmFServiceDate, False, False, Nothing)
            If Not Prc = "" Then
                ' A service date that cannot be converted raises a prompt and abandons the line.
                ' pOutServiceDate receives the converted date when the conversion succeeds.
                If Not FixDate(pOutServiceDate, Prc, False, pOutReason) Then
                    If Not Prc = "" Then
                        pOutReason = "Could not add transaction service date invalid " & Prc
                        DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")
                        Exit Try
                    End If
                End If
            End If

            If qbCommon.Item <> "" Then
                ' x receives the CheckRegItem result for the item. The quantity is taken as a
                ' whole number only when the record has a quantity column and x is positive.
                x = CheckRegItem(qbCommon.Item)

                WhereAT = "DoSTJC Qty "
                If sNdxAR(pgmFQNTY) > -1 AndAlso x > 0 Then
                    If Not pOutQty = "" Then
                        Qty = CInt(Val(pOutQty))
                    End If
                End If
                WhereAT = "DoSTJC Unique "
                ' Acct is worked out from the record's account field through qbCommon. N, which
                ' holds the amount text at this point, is passed along.
                Acct = qbCommon.GetAccntFnFrom(N, sNdxAR, pgmfACCNT, Flds, i, "", "")

                ' Unless the option to skip discount lines is checked, D3 becomes the negative
                ' absolute value of a negative price, for example -5 for a price of -5, and 0
                ' otherwise.
                If Not FormMain.lstOptQBOE.GetItemChecked(lstOptQBOEDONTuseDiscountLineEn) Then

                    D = FixVal(pOutPrice, False, True)
                    D2 = FixVal(pOutAmt, False, True)
                    D3 = 0
                    If D < 0 Then
                        D3 = D3 - D
                        D3 = -Math.Abs(D3)
                    End If
                End If

                If QBAPIV3Cl.ThisItemNdx > -1 Then
                    WhereAT = "DoSTJC Not Grp "
                    If Not QBAPIV3Cl.ItemXTypeAR(QBAPIV3Cl.ThisItemNdx) = ItemTypeEnum.Subtotal Then

                        If Tl.StartsWith("I") OrElse Tl.ToUpper.StartsWith("SALES") Then
                            i = i
                        ElseIf Tl.ToUpper.StartsWith("CREDITM") Then
                            i = i
                            ProAmt = ProAmt
                        End If
                    End If
                ElseIf qbCommon.Item <> "" Then
                    i = i
                Else
                    i = i
                End If

                If Not x = 0 Then
                    WhereAT = "DoSTJC Qty "
                End If
            Else
                x = 0
            End If

            WhereAT = "DoSTJC Do Line Tax "
            ' When the tax routine fails, the line stops only if that failure set retB to
            ' ERRCANCEL. Other tax failures still let the line be added.
            If PaySalesTax >= 0 Then
                If Not Taxes.DoLineTax(y, pOutTaxable, pOutReason) Then
                    If retB = ERRCANCEL Then Exit Try
                End If
            End If

            WhereAT = "DoSTJC Price"
            If QBAPIV3Cl.ThisItemNdx > -1 Then
                ' A subtotal item adds no line of its own and still counts as a success. This
                ' check comes after the tax step, so the tax routine still sees the line.
                If QBAPIV3Cl.ItemXTypeAR(QBAPIV3Cl.ThisItemNdx) = ItemTypeEnum.Subtotal Then
                    DoSalesTrnsLineCommon = True
                    Exit Try
                End If
            End If
            If Not pOutAmt = "" Then

            End If
            If sNdxAR(pgmfPRICE) > -1 AndAlso Not pOutPrice = "" Then
                ' For a percent price, Prc takes the number without the sign, so "5%" becomes "5",
                ' and the record's amount field is cleared.
                If Right(pOutPrice, 1) = "%" Then
                    i = Len(pOutPrice)
                    Prc = Left(pOutPrice, i - 1)
                    Ern = 0
                    If Tl.StartsWith("E") Then
                        Amt = ""
                    End If
                    PutIfThere("", sNdxAR, pgmfAMOUNT, Flds, False)
                Else
                    Ern = 0
                    N = pOutPrice
                    ' When rounding is turned on in settings and a price format exists, N holds
                    ' the price re-formatted with FormatPrice.
                    If Not pOutPrice = "" AndAlso FormSettingsBase.chkDoRounding.Checked AndAlso Not FormatPrice = "" Then
                        D = FixVal(pOutPrice, False, True)
                        N = Format(D, FormatPrice)
                    End If
                    If Tl.StartsWith("E") Then
                    End If
                End If
            End If
            WhereAT = "DoSTJC Amt "
            If sNdxAR(pgmfAMOUNT) > -1 Then
                FixVal(pOutAmt, False, True)
                If QBAPIV3Cl.ThisItemNdx > -1 Then
                    If QBAPIV3Cl.ItemXTypeAR(QBAPIV3Cl.ThisItemNdx) = ItemTypeEnum.Discount Then
                        i = i
                    End If
                End If
                If qbCommon.Item = "CCP" Then
                    i = i
                End If
                N = ""
                If sNdxAR(pgmfPRICE) > -1 Then
                    N = pOutPrice
                    ' With rounding turned on, the output price itself is re-formatted here, so
                    ' the rounded price is the one sent to the line-add call.
                    If Not N = "" AndAlso FormSettingsBase.chkDoRounding.Checked AndAlso Not FormatPrice = "" Then
                        D = FixVal(pOutPrice, False, True)
                        pOutPrice = Format(D, FormatPrice)
                    End If
                    If Not Tl.StartsWith("E") Then
                        If Not pOutPrice = "" Then
                            ' For a percent price on a non-estimate line, the rate is negated and
                            ' rounded to cents, then written to the debug log. Prc still holds the
                            ' number taken from the percent string earlier.
                            If pOutPrice.EndsWith("%") Then
                                i = i
                                D = Math.Round(-Val(Prc), 2, MidpointRounding.AwayFromZero)
                                DebugRes = fnDebug("Do Sales Trns Line Common using rate  " & D, 5, False, True, True, False, "")

                            End If
                        End If
                    End If
                End If
            ElseIf sNdxAR(pgmfPRICE) > -1 Then
                ' With no amount column, the same price rounding is applied whenever the record
                ' has a price column.
                If Not pOutPrice = "" AndAlso FormSettingsBase.chkDoRounding.Checked AndAlso Not FormatPrice = "" Then
                    D = FixVal(pOutPrice, False, True)
                    pOutPrice = Format(D, FormatPrice)
                End If
                If Tl.StartsWith("E") Then
                End If
            End If

            ' Custom fields are attached to the line object only when line custom fields are
            ' supported and an array was given.
            If Not bQBLineDEsNotSupported AndAlso Not IsNothing(pCFAR) Then
                DEAddSub(y, pCFAR, "")
            End If

            ClassFN = ""
            ClassID = ""
            ItemOnTheLine = ""
            ' The class is looked up from the record only when no class index is set yet. ClassFN
            ' holds the class name from the file until a found class replaces it with the full
            ' name from the class list.
            If QBAPIV3Cl.ThisClassNdx < 0 Then
                If Not GetFldSNdxIfThere(ClassFN, pgmfClass, False, B4, Nothing) Then
                    i = i
                End If
                QBAPIV3Cl.ThisClassNdx = QBAPIV3Cl.GetClassNdx(ClassFN, "", True, pOutReason)
            End If
            If QBAPIV3Cl.ThisClassNdx > -1 Then
                ClassID = QBAPIV3Cl.ClassIDAR(QBAPIV3Cl.ThisClassNdx)
                ClassFN = QBAPIV3Cl.ClassFNAR(QBAPIV3Cl.ThisClassNdx)
            End If
            ' ItemOnTheLine carries the matched item's ID into the line-add calls. It stays empty
            ' when no item was matched.
            If QBAPIV3Cl.ThisItemNdx > -1 Then ItemOnTheLine = QBAPIV3Cl.ItemXIDAR(QBAPIV3Cl.ThisItemNdx)

            DebugRes = fnDebug("Do Sales Trns Line Common Class=" & ClassFN & "/" & ClassID, 5, False, True, True, False, "")

            If PaySalesTax >= 0 Then
                Dim hSTCode As String = ""
                Dim hPrice As String = ""
                Dim hAmt As String = ""
                Dim hTaxable As String = ""
                Dim hAmtItem As String = ""
                ' hAmt, hPrice and hAmtItem come from the automatic sales tax record's fields.
                ' hSTCode and hTaxable come from the current record.
                GetFldIfThere(hAmt, pgmfAMOUNT, AutoSTAXFlds, AutoSTAXNdxAR, False, 0, B, 1, " ", True, False, pOutReason)
                GetFldIfThere(hPrice, pgmfPRICE, AutoSTAXFlds, AutoSTAXNdxAR, False, 0, B1, 1, " ", True, False, pOutReason)
                GetFldIfThere(hAmtItem, pgmfInvItem, AutoSTAXFlds, AutoSTAXNdxAR, False, 0, B2, 1, " ", True, False, pOutReason)
                GetFldSNdxIfThere(hSTCode, pgmFTaxCode, False, B3, Nothing)
                GetFldSNdxIfThere(hTaxable, pgmfTAXABLE, True, B4, Nothing)

                ' When the option to treat all lines as tax-exempt is checked and a zero-rate code
                ' is chosen, that code is used with taxable "Y", and the other rules are skipped.
                If FormMain.chkAllTransLinesAreTaxExcept.Checked AndAlso Not FormMain.cboTaxCodeZero.Text = "" Then
                    hSTCode = FormMain.cboTaxCodeZero.Text
                    hTaxable = "Y"
                ElseIf Not Val(hAmt) = 0 Then
                    If hSTCode = "" Then
                        If qbCountry = "US" Then
                            If hTaxable = "Y" Then
                                hSTCode = qbCommon.DefaultTaxableSalesTaxCode
                            ElseIf hTaxable = "N" Then
                                hSTCode = qbCommon.DefaultNonTaxableSalesTaxCode
                            End If
                        Else
                            hSTCode = hAmtItem
                            If hSTCode = "" Then
                                hSTCode = qbCommon.DefaultTaxableSalesTaxCode
                            End If
                        End If
                    End If
                    ' When both values are still blank, a line with no item is treated as taxable:
                    ' "TAX" in the US, the non-zero combo code elsewhere. A matched item supplies
                    ' its own stored taxable flag.
                    If hTaxable = "" AndAlso hSTCode = "" Then
                        If qbCommon.Item = "" Then
                            hTaxable = "Y"
                            If qbCountry = "US" Then
                                hSTCode = "TAX"
                            Else
                                hSTCode = FormMain.cboTaxCodeNotZero.Text
                            End If
                        Else
                            If QBAPIV3Cl.ThisItemNdx > -1 Then
                                hTaxable = QBAPIV3Cl.ItemXTaxableAR(QBAPIV3Cl.ThisItemNdx)
                            End If
                        End If
                    End If
                Else
                    ' With a zero automatic tax amount, the line is marked non-taxable and a code
                    ' is picked by country.
                    hTaxable = "N"

                    GetFldSNdxIfThere(Prc, pgmFTaxCode, False, False, Nothing)

                    ' GB and UK without an automatic tax record keep the record's tax code.
                    ' Without one, a non-zero tax amount, or failing that a non-zero VAT amount,
                    ' picks the non-zero combo code, and anything else picks the zero code.
                    If (qbCommon.qbCountry = "GB" OrElse qbCommon.qbCountry = "UK") AndAlso AutoSTAXFlds Is Nothing Then
                        i = i
                        hSTCode = Prc
                        If hSTCode = "" Then
                            GetFldSNdxIfThere(N, pgmFTaxAmount, False, B, Nothing)
                            If N = "" Then
                                GetFldSNdxIfThere(N, pgmFVATAmount, False, B1, Nothing)
                            End If
                            If Val(N) <> 0 Then
                                hSTCode = FormMain.cboTaxCodeNotZero.Text
                            Else
                                hSTCode = FormMain.cboTaxCodeZero.Text
                            End If
                        End If
                    Else
                        If qbCommon.qbCountry = "US" Then

                        ElseIf Not Val(hAmt) = 0 Then
                            hSTCode = FormMain.cboTaxCodeZero.Text
                        End If
                        ' In this branch the US result is "NON" and GB/UK gets the zero-rate code.
                        ' Other countries keep the code read from the record.
                        If qbCountry = "US" Then
                            If Not Val(hAmt) = 0 Then
                                hSTCode = "TAX"
                            Else
                                hSTCode = "NON"
                            End If
                        ElseIf qbCountry = "GB" OrElse qbCountry = "UK" Then
                            hSTCode = FormMain.cboTaxCodeZero.Text
                        End If
                    End If
                End If
                ' The tax outputs are replaced only when sales tax is turned on, meaning
                ' PaySalesTax is zero or more. Otherwise they keep the value read near the top.
                pOutTaxable = hTaxable
                pOutTaxCode = hSTCode

            End If

            ' The transaction type string chooses the line-add routine. Each routine appends to
            ' qbCommon.IPPLineAR, and its Boolean becomes the result. RECEIVEPAYMENT adds nothing
            ' and leaves the result False.
            If TrnsTySt = "SALESRECEIPT" OrElse TrnsTySt = "CASH SALE" Then
                DoSalesTrnsLineCommon = qbCommon.aQBCom.SalesReceiptLineAddSub(TheName, qbCommon.IPPLineAR, TheDate, TheRefNo, qbCommon.Memo, qbCommon.Item _
                                                                     , pOutQty, pOutPrice, pOutAmt, qbCommon.Desc, True _
                                                                     , "", "", "", "", "", "", "", ClassFN, ClassID, pOutServiceDate, False, "", Nothing, ItemOnTheLine _
                                                                     , pOutTaxCode, "", pOutTaxable, False, "", False, "", "", "", False, "", "", "" _
                                                                     , "", "", "", "", "", False, Nothing, False, pOutReason)

            ElseIf TrnsTySt = "INVOICE" Then
                DoSalesTrnsLineCommon = qbCommon.aQBCom.InvoiceLineAddSub(TheName, qbCommon.IPPLineAR, TheDate, pOutServiceDate, "", "", qbCommon.Item, True, pOutQty, pOutPrice, pOutAmt, qbCommon.Desc, "", True, "", "", "", "", "", "", ClassFN, ClassID, False, "", qbCommon.Memo, "", False, TheRefNo, Nothing, ItemOnTheLine, pOutTaxCode, "" _
                                , "", False, pOutTaxable, "", "", False, False, Nothing, "", "", pOutReason)


            ElseIf TrnsTySt = "RECEIVEPAYMENT" OrElse TrnsTySt = "RECEIVE PAYMENT" Then

            ElseIf TrnsTySt = "CREDITMEMO" OrElse TrnsTySt = "CREDIT MEMO" Then
                ' A credit memo gets back the quantity as read, before the sign flip. When the
                ' file price was negative and the quantity is positive or blank, the amount is
                ' made positive, for example -40 becomes 40.
                pOutQty = ProQty

                If Val(ProPrc) < 0 Then
                    If Val(ProQty) > 0 OrElse ProQty = "" Then
                        pOutAmt = Math.Abs(Val(pOutAmt)).ToString(FormatAmt)
                    End If
                End If

                DoSalesTrnsLineCommon = qbCommon.aQBCom.CreditMemoLineAddSub(qbCommon.IPPLineAR, TheName, TheDate, "", qbCommon.Item, pOutQty, pOutPrice, pOutAmt, qbCommon.Desc, True, pOutTaxable, "", "", "", "", "", "", ClassFN, ClassID, False, "", qbCommon.Memo, "", False, TheRefNo, Nothing, ItemOnTheLine, pOutTaxCode, "", "", "", False, "", Nothing, "", pOutReason)

            ElseIf TrnsTySt = "CREDITCARDCREDIT" OrElse TrnsTySt = "CCARD REFUND" OrElse TrnsTySt = "CCARD CREDIT" Then
                ' The credit card types match this branch before the next one. So the next branch
                ' only receives the refund receipt types.
                DoSalesTrnsLineCommon = qbCommon.aQBCom.CreditCardCreditLineAddSub(qbCommon.IPPLineAR, TheName, TheDate, qbCommon.Item _
                                                                                    , ItemOnTheLine, pOutQty, "", pOutAmt, qbCommon.Desc, "", "" _
                                                                                        , "", ClassID, qbCommon.Memo, "", "", pOutTaxCode, "" _
                                                                                            , Nothing, Nothing, False, False, False, Nothing, "", pOutReason)

            ElseIf TrnsTySt = "REFUNDRECEIPT" OrElse TrnsTySt = "REFUND RECEIPT" OrElse TrnsTySt = "CREDITCARDCREDIT" OrElse TrnsTySt = "CCARD REFUND" OrElse TrnsTySt = "CCARD CREDIT" Then
                DoSalesTrnsLineCommon = qbCommon.aQBCom.RefundReceiptLineAddSub(qbCommon.IPPLineAR _
                                                            , TheName, TheDate, "", qbCommon.Item, pOutQty, pOutPrice, pOutAmt, qbCommon.Desc, True, pOutTaxable, "", "", "", "", "", "", ClassFN, ClassID, False, "" _
                                                                , qbCommon.Memo, "", False, TheRefNo, Nothing, ItemOnTheLine, pOutTaxCode, "", "", "", False, "", Nothing, "", pOutReason)

            ElseIf TrnsTySt = "Estimate".ToUpper Then
                DoSalesTrnsLineCommon = qbCommon.aQBCom.EstimateLineAddSub(TheName, qbCommon.IPPLineAR, TheDate, "", "", "", qbCommon.Item _
                                                                    , True, pOutQty, pOutPrice, pOutAmt, qbCommon.Desc, "", True, "", "", "", "", "", "", ClassFN _
                                                                        , ClassID, False, "", qbCommon.Memo, "", False, TheRefNo, Nothing, ItemOnTheLine, pOutTaxCode _
                                                                            , "", "", False, pOutTaxable, "", "", False, False, Nothing, "", "", pOutReason)
            Else
                ' Any other type raises an error prompt and leaves the result False.
                pOutReason = "Order Line Com Hdr - Unknown type " & TrnsTySt

                DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
            End If

        Catch ex As Exception
            ' The reason is built from the error number, the message, and the inner exception's
            ' message when one exists. It is then raised as a CRITICAL prompt.
            pOutReason = "Invoice Line Add Sub IIF Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then pOutReason &= " " & ex.InnerException.Message
            S = Right(ex.StackTrace, 10)
            ' When MyTesting is set, the debugger breaks at this point.
            If MyTesting Then Stop

            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

        End Try
        ' A stop request set anywhere during the line forces False and retB = ERRCANCEL, overriding a
        ' successful add.
        If bStop = True Then
            ' bStopIgnore is cleared together with the forced cancel.
            bStopIgnore = False
            retB = ERRCANCEL
            DoSalesTrnsLineCommon = False
        End If
        ' The exit log records the result, the reason and the final amount and price. This lets
        ' you compare them with the values logged on entry.
        DebugRes = fnDebug("Do Sales Trns Line Common Exit " & DoSalesTrnsLineCommon & " " & pOutReason & " outAmt=" & pOutAmt & " ooutPrice=" & pOutPrice, 5, False, True, True, False, "")
    End Function


End Module
