' Turns one SPL line of an IIF import into a line of the current transaction and reports whether
' it was handled. SaveSPLForRedo keeps the raw record first. SPLAddSub then settles the line's
' transaction type, cleans its fields in place through the sNdxAR column map over Flds, and
' resolves the item, with a retry prompt when the item is not found. On the QBOE AUTOSTAX path it
' also builds the tax detail. It then applies account overrides, checks price times quantity
' against amount, and passes the line to the per-type line-add method for its transaction type. It
' shares state with the rest of the form (retB, DoingTrns, the QBAPIV3Cl indexes and the
' custom-field arrays), and every exit runs through the Done label, where a pending stop forces
' False.
Imports System.IO
Imports System.Reflection
Imports System.Environment

Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports BRIRORO
Imports DevDefined.OAuth.Storage.Basic
Imports System.Web

Imports System.Data.SqlClient
Imports OAuthAppLib.OAuthAppLib
Imports Intuit.Ipp.ReportService
Imports Newtonsoft.Json
Imports MiscSupport.vb.MiscStuff


Partial Friend Class frmMain
    Inherits Form

#Region "Methods"

    ''' <summary>
    ''' Keeps the SPL record OrigRec in saveAR, the transaction's lines for the Redo file.
    ''' </summary>
    Private Sub SaveSPLForRedo()
        ' On the first call saveAR gets 41 slots, 0 to 40.
        If saveAR Is Nothing Then ReDim saveAR(40)
        ' Once saveNdx reaches the upper bound, the array grows to one slot past saveNdx. For
        ' example, saveNdx 40 with UBound 40 becomes UBound 41, so from then on each call adds one
        ' slot.
        If saveNdx >= UBound(saveAR) Then
            ReDim Preserve saveAR(saveNdx + 1)
        End If
        ' The record is stored before saveNdx advances, so saveNdx always equals the number of
        ' records kept.
        saveAR(saveNdx) = OrigRec
        saveNdx += 1
    End Sub

    ''' <summary>
    ''' Returns True when the line was added, or was skipped on purpose as a blank or AST tax line.
    ''' On an error or a skip it returns False with the cause in pOutReason. The result is held in
    ''' retA and assigned only at Done.
    ''' </summary>
    Public Function SPLAddSub(Optional ByRef pOutReason As String = "") As Boolean
        Dim i As Integer, cd As Short
        Dim RetErr As MsgBoxStyle, TaxAmt As Decimal
        Dim TrnsTypeDO As String
        Dim retA As Boolean
        Dim ExtraSt As String, x As String, s As String
        Dim TaxAmtSt As String
        Dim Amt2 As String, Qnty2 As String
        Dim aSign As Integer, Price2 As String = ""
        Dim tli As TxnTaxDetail, ThisTaxCode As String
        Dim tAmt As String, strMsg As String
        Dim TaxCodeIDSt As String, [cDbl] As Decimal
        Dim S0 As String, S1 As String, S2 As String, S6 As String
        Dim Z00 As String, Z40 As String, CKMsg2 As String, Class2 As String
        Dim p3 As String, cnt As Integer, B3 As Boolean, TrnsAmtDbl As Double

        fnDebug("SPL Add Sub Entered ", 5, False, True, True, False, "")
        WhereAT = "Spl add enter "
        ' Counted on every call, including lines that are later skipped or fail.
        SPLCnt = SPLCnt + 1
        Try
            ' This marker stays until the TAXABLE field is read after item handling, so a value of
            ' "---NOT SET---" means the line never got that far.
            ThisItemTaxYN = "---NOT SET---"
            ' These per-line custom-field holders are reset here and filled by the custom-field
            ' loop for sales and purchase-order types, which then passes CFLIneAR to the sales
            ' line-add methods.
            ReDim CFLIneAR(2)
            cfColNdx = 0
            ' The raw record is saved before any check, so even lines that are skipped or rejected
            ' below still reach the Redo file.
            SaveSPLForRedo()
            ' tAmt starts as the TRNS header's type, read through the TRNS column map tNdxAR. It
            ' is capitalized unless chkDONTTrnsTypeCaps is checked.
            GetIfThere(tAmt, tNdxAR, pgmfTRNSTYPE, TrnsFlds, Not chkDONTTrnsTypeCaps.Checked, 0, B4, True, True, "")
            ' A SPL map with no TRNSTYPE, AMOUNT, PRICE or COST column, and a NAME index other
            ' than 0, is treated as a file with no !SPL header line.
            If sNdxAR(pgmfTRNSTYPE) < 0 AndAlso sNdxAR(pgmfAMOUNT) < 0 AndAlso sNdxAR(pgmfNAME) <> 0 AndAlso sNdxAR(pgmfPRICE) < 0 AndAlso sNdxAR(pgmFCost) < 0 Then
                ' With chkUseTrns4SPL and thisPV of 3 or more, the TRNS column map is cloned into
                ' sNdxAR, so SPL fields are read by TRNS positions. Later assignments to sNdxAR
                ' elements do not change tNdxAR.
                If chkUseTrns4SPL.Checked AndAlso thisPV >= 3 Then
                    Msg = "!SPL line is missing from your IIF file Record#=" & InCntWorkingOn & " using the !TRNS"
                    strMsg = "WARNING" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & Msg
                    WriteLog(strMsg, False, False, "", "", "", "", "", "", "")
                    sNdxAR = tNdxAR.Clone
                Else
                    ' Without that option the line is rejected with an error prompt and returns
                    ' False.
                    pOutReason = "!SPL line is missing from your IIF file Record#=" & InCntWorkingOn
                    lblMsg.Text = pOutReason
                    strMsg = "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason
                    DoErrorsNoReturnCancelStop(pOutReason, strMsg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
                    GoTo Done
                End If
            End If
            ' When the reversed-amount option is on, a sign that is the opposite of the usual one
            ' turns the transaction into its credit counterpart.
            If FormSettings.chkCreditIfTransAmtReversed.Checked AndAlso thisPV >= 7 Then
                ' If the type already equals OriginalTrns, the switch is skipped.
                If tAmt = OriginalTrns Then GoTo L1
                D = Val(TheAmt)
                ' For example, an INVOICE whose TheAmt is 25 becomes CREDIT MEMO, and a BILL with
                ' -10 becomes BILL REFUND. Any other type or sign leaves tAmt as it is.
                Select Case OriginalTrns
                    Case Invoice, "TAX INVOICE", "CASH SALE"
                        If D > 0 Then 'Only if positive amount Assume Credit
                            tAmt = "CREDIT MEMO"
                        End If
                    Case "BILL"
                        If D < 0 Then tAmt = "BILL REFUND"
                End Select
                ' The new type becomes DoingTrns and is written into the TRNSTYPE column through
                ' CommonHeaderM's map, so later header code sees it.
                DoingTrns = tAmt
                PutIfThere(tAmt, CommonHeaderM.sNdxAR, CommonHeaderM.pgmfTRNSTYPE, Flds, False)
                ' Optionally QNTY and PRICE are negated as well and written back in "0.0####"
                ' form, so "2" becomes "-2.0" and "3.5" becomes "-3.5". Blank fields are left
                ' alone.
                If FormSettings.chkCreditIfTransAmtReversedSign.Checked = True Then
                    GetFldSNdxIfThere(S0, pgmFQNTY, False, False, Nothing)
                    If S0 <> "" Then
                        D = -Val(S0)
                        PutFldSNdxIfThere(D.ToString("0.0####"), pgmFQNTY, False)
                    End If
                    GetFldSNdxIfThere(S0, pgmfPRICE, False, False, Nothing)
                    If S0 <> "" Then
                        D = -Val(S0)
                        PutFldSNdxIfThere(D.ToString("0.0####"), pgmfPRICE, False)
                    End If
                End If
            End If
L1:
            ' For every type except CREDIT MEMO the per-transaction arrays are re-sized to
            ' itrnNdx, or to 5 when it is 0, which clears them. itrnNdx then restarts at 0. Credit
            ' memos keep their contents.
            If tAmt <> "CREDIT MEMO" Then
                If itrnNdx = 0 Then itrnNdx = 5
                ReDim TrnsNoAR(itrnNdx)
                ReDim TrnsIDAR(itrnNdx)
                ReDim TrnsESAR(itrnNdx)
                ReDim TrnsBalAmtAR(itrnNdx)
                ReDim TrnsDateAR(itrnNdx)
                ReDim TrnsXNdxAR(itrnNdx)
                itrnNdx = 0
            End If
            ' For a reversed TRNS, the SPL amount is first formatted with FormatAmt, then parsed
            ' and negated, so the stored amount carries FormatAmt's rounding.
            If TrnsWasReversed AndAlso thisPV >= 7 Then
                GetFldSNdxIfThere(S0, pgmfAMOUNT, False, False, Nothing)
                TrnsAmtDbl = Val(S0)
                PutFldSNdxIfThere(CStr(-CDbl(TrnsAmtDbl.ToString(FormatAmt))), pgmfAMOUNT, False)
            End If
            WhereAT = "Spl add Dates "
            cnt = 0
            ExtraSt = ""
            ' A blank EXTRA field becomes AUTOSTAX when the TRNS fields contain AUTOSTAX, unless
            ' chkIgnoreAUTOSTAXInTrns is checked.
            GetFldSNdxIfThere(ExtraSt, pgmfEXTRA, True, False, Nothing)
            If ExtraSt = "" AndAlso TrnsFlds.Contains("AUTOSTAX") AndAlso Not chkIgnoreAUTOSTAXInTrns.Checked Then
                ExtraSt = "AUTOSTAX"
                PutFldSNdxIfThere(ExtraSt, pgmfEXTRA, False)
            End If

            ' When the company supports automated sales tax, the AUTOSTAX line is dropped and the
            ' call returns True, because the service works out the tax itself.
            If ExtraSt = "AUTOSTAX" Then
                If QBAPIV3Cl.AutomatedSalesTaxSupported Then
                    retA = True
                    pOutReason = "Using AST so ignore AUTOSTAX SPL LINE"
                    GoTo Done
                End If
            End If
            With FormSettings
                ' A failed common translation stops the line only when retB is Cancel. Otherwise
                ' processing goes on with whatever Flds now holds.
                If Not DoCommonTranslate(Flds, pOutReason) Then
                    If retB = ERRCANCEL Then GoTo Done
                End If
                ' Flds needs at least four elements here; index 4 is read only when present. A
                ' row blank in fields 1 to 4 is skipped as success.
                If Flds(1) = "" AndAlso Flds(2) = "" AndAlso Flds(3) = "" Then
                    If Flds.Length < 5 OrElse Flds(4) = "" Then
                        strMsg = "Skipping 'Blank' row=" & InCntWorkingOn & " Rec=" & OrigRec
                        fnDebug(strMsg, 5, False, True, True, False, "")
                        retA = True
                        GoTo Done
                    End If
                End If
                ' Dates are rewritten only when FixDate returns True, so a date it cannot parse
                ' stays as read.
                If chkCorrectDates.Checked Then
                    GetIfThere(S0, sNdxAR, pgmfDATE, Flds, False, 0, False, True, True, "")
                    If FixDate(x, S0, False, "") Then PutIfThere(x, sNdxAR, pgmfDATE, Flds, False)
                    GetIfThere(S0, sNdxAR, pgmFServiceDate, Flds, False, 0, False, True, True, "")
                    If FixDate(x, S0, False, "") Then PutIfThere(x, sNdxAR, pgmFServiceDate, Flds, False)
                End If
                ' A price that is not a percentage is re-formatted through FixVal and FormatPrice,
                ' and written back only when the text changes. Price2 keeps the cleaned value.
                GetIfThere(Price2, sNdxAR, pgmfPRICE, Flds, False, 0, False, True, True, "")
                If Price2 <> "" Then
                    If Not Price2.EndsWith("%") Then
                        x = Format(FixVal(Price2, False, True), FormatPrice)
                        If Price2 <> x Then
                            PutIfThere(x, sNdxAR, pgmfPRICE, Flds, False)
                            Price2 = x
                        End If
                    End If
                End If
                ' The cost field gets the same treatment as the price, but its cleaned text goes
                ' only to the record, not to a local.
                GetIfThere(S0, sNdxAR, pgmFCost, Flds, False, 0, False, True, True, "")
                If S0 <> "" Then
                    If Not S0.EndsWith("%") Then
                        x = Format(FixVal(S0, False, True), FormatPrice)
                        If S0 <> x Then
                            PutIfThere(x, sNdxAR, pgmFCost, Flds, False)
                        End If
                    End If
                End If
                GetFldSNdxIfThere(Amt2, pgmfAMOUNT, False, False, Nothing)
                GetFldSNdxIfThere(Qnty2, pgmFQNTY, False, False, Nothing)
                CKMsg2 = Qnty2
                Z00 = Amt2
                ' The quantity is negated, in line with the aSign of -1 used for amounts below.
                D1 = -FixVal(CKMsg2, False, True)
                ' In IIF simulation mode, a zero or blank quantity with a non-blank amount counts
                ' as 1.
                If D1 = 0 AndAlso Z00 <> "" AndAlso FormMain.chkQBIIFSimulation.Checked Then
                    WhereAT = "SPL ADD 0 qnty "
                    D1 = 1
                    fnDebug("SPL ADD SUB - Zero Qty now 1", 5, False, True, True, False, "")
                    ' For sales-type transactions with a nonzero amount, QNTY is written as "-1",
                    ' matching the negated sign convention above.
                    If Val(Z00) <> 0 Then
                        If DoingTrns = Invoice OrElse DoingTrns = "SALES RECEIPT" OrElse DoingTrns = "ESTIMATE" OrElse DoingTrns = "SALES ORDER" Then
                            PutFldSNdxIfThere("-1", pgmFQNTY, False)
                        End If
                    End If
                End If

                WhereAT = "Spl add Item "
                GetFldSNdxIfThere(Amt2, pgmfAMOUNT, False, False, Nothing)

                Z00 = Amt2
                aSign = -1
                ' A blank item skips all item handling and goes straight to haveitem.
                Item = GetInvItem(Flds, sNdxAR, False, False, "")

                S0 = UCase(Trim(Item))
                If Len(S0) > 0 Then
                    ' With sub-items enabled, the item name is replaced by the ItemXFNAR entry at
                    ' the matched index and written back to INVITEM.
                    If QBAPIV3Cl.ThisItemNdx > -1 AndAlso chkUseSubItems.Checked = True Then
                        WhereAT = "Spl add sub putitem=" & Item
                        Item = QBAPIV3Cl.ItemXFNAR(QBAPIV3Cl.ThisItemNdx)
                        PutIfThere(Item, sNdxAR, pgmfInvItem, Flds, False)
                    End If
                    ' The inventory site goes into the shared UseInventorySite for the line-add
                    ' methods.
                    GetFldSNdxIfThere(UseInventorySite, fInventorySite, False, False, Nothing)

                    ' The AST check is repeated here so that an AUTOSTAX line with an item also
                    ' ends as True under automated sales tax.
                    If ExtraSt = "AUTOSTAX" Then
                        If QBAPIV3Cl.AutomatedSalesTaxSupported Then
                            retA = True
                            pOutReason = "Using AST"
                            GoTo Done
                        End If
                    End If
' Target of the retry loop once the user fixes a missing item.
getsub:
                    ' A known item jumps to haveitem. AUTOSTAX lines never take this shortcut,
                    ' because their item is a tax item handled below.
                    If ExtraSt <> "AUTOSTAX" AndAlso QBAPIV3Cl.ThisItemNdx >= 0 Then
                        WhereAT = "Spl add sub haveitem=" & Item
                        Item = QBAPIV3Cl.ItemXFNAR(QBAPIV3Cl.ThisItemNdx)
                        GoTo haveitem
                    End If

                    s = ""
                    ' Only add-item mode, simulation mode or an AUTOSTAX line go on without a
                    ' known item. Otherwise the not-found prompt follows.
                    If chkAddItem.Checked OrElse chkQBIIFSimulation.Checked OrElse ExtraSt = "AUTOSTAX" Then

                        S0 = ""
                        x = ""
                        If Not chkQBIIFSimulation.Checked Then
                            ' Outside simulation mode, the description and purchase-description
                            ' columns are pointed at the MEMO column, so both read the memo text.
                            sNdxAR(pgmFDesc) = sNdxAR(pgmfMEMO)
                            sNdxAR(pgmFPURCHASEDESC) = sNdxAR(pgmfMEMO)
                            aSign = sNdxAR(pgmfPRICE)

                            GetFldSNdxIfThere(Price2, pgmfPRICE, False, False, Nothing)
                            GetFldSNdxIfThere(x, pgmFCost, False, False, Nothing)
                            GetFldSNdxIfThere(s, pgmfMEMO, False, False, Nothing)
                        Else
                            ' In simulation mode Price2 defaults to "0" before reading, so a
                            ' missing PRICE column still gives a value.
                            Price2 = "0"
                            x = ""
                            GetFldSNdxIfThere(Price2, pgmfPRICE, False, False, Nothing)
                            GetFldSNdxIfThere(x, pgmFCost, False, False, Nothing)
                            GetFldSNdxIfThere(s, pgmfMEMO, False, False, Nothing)
                        End If
                        WhereAT = "Spl add sub 1111 item=" & Item
                        GetFldSNdxIfThere(Qnty2, pgmFQNTY, False, False, Nothing)
                        CKMsg2 = Qnty2
                        D1 = -FixVal(CKMsg2, False, True)
                        If D1 = 0 Then
                            D1 = 1 'avoid divide by 0 - this should be a 1 if submitted as 0 so the don't try to calculate the price
                        End If
                        GetFldSNdxIfThere(Amt2, pgmfAMOUNT, False, False, Nothing)
                        Z00 = Amt2
                        aSign = -1
                        ' The amount is negated with aSign, and a unit price is derived when PRICE
                        ' is blank but has a column. For example, an amount of "-30" and a
                        ' quantity of "-4" give D1 = 4, D2 = 30 and D = 7.5, rounded to 2 places
                        ' away from zero.
                        D2 = FixVal(Amt2, False, True) * aSign
                        If Price2 = "" AndAlso sNdxAR(pgmfPRICE) > -1 Then D = Math.Round((D2 / D1), 2, MidpointRounding.AwayFromZero)
                        If x = "" AndAlso sNdxAR(pgmFCost) > -1 Then D = Math.Round((D / D1), 2)

                        ' An AUTOSTAX line outside QBOE does nothing here and goes to haveitem.
                        ' Only QBOE builds a tax detail below.
                        If ExtraSt = "AUTOSTAX" AndAlso Not DoingQBOE Then
                        ElseIf ExtraSt = "AUTOSTAX" Then 'For QBOE
                            WhereAT = "Spl add sub autostax item=" & Item
                            GetFldSNdxIfThere(TaxAmtSt, pgmfAMOUNT, False, False, Nothing)
                            If TaxAmtSt <> "" Then
                                ' A tax amount that is not a valid decimal ends the line as False
                                ' after an error prompt.
                                If Not Decimal.TryParse(TaxAmtSt, TaxAmt) Then
                                    pOutReason = "Invalid tax amount " & TaxAmtSt & " Name=" & TheName & " Record#=" & InCntWorkingOn
                                    DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")
                                    GoTo Done
                                Else
                                    ' The tax amount is negated for all types except CREDIT MEMO.
                                    ' A tax of zero skips the tax detail entirely.
                                    If tAmt <> "CREDIT MEMO" Then TaxAmt = -TaxAmt
                                    If TaxAmt <> 0 Then
                                        ThisTaxCode = ""
                                        TaxCodeIDSt = ""
                                        GetFldSNdxIfThere(ThisTaxCode, pgmFTaxCode, False, False, Nothing)
                                        WhereAT = "Spl add sub autostax taxcode=" & ThisTaxCode & " ndx=" & QBAPIV3Cl.ThisTaxCodeNdx
                                        ' The tax code is taken in this order: the current
                                        ' tax-code index, then the company default, then a lookup
                                        ' by the item name. If the lookup also fails, the line
                                        ' ends as False.
                                        If QBAPIV3Cl.ThisTaxCodeNdx > -1 Then
                                            ThisTaxCode = QBAPIV3Cl.TaxCodeAR(QBAPIV3Cl.ThisTaxCodeNdx)
                                            TaxCodeIDSt = QBAPIV3Cl.TaxCodeIDAR(QBAPIV3Cl.ThisTaxCodeNdx)
                                        ElseIf QBAPIV3Cl.TaxCodeTaxDefaultNdx > -1 Then
                                            ThisTaxCode = QBAPIV3Cl.TaxCodeTaxDefault
                                            If QBAPIV3Cl.TaxCodeTaxDefaultNdx > -1 Then TaxCodeIDSt = QBAPIV3Cl.TaxCodeIDAR(QBAPIV3Cl.TaxCodeTaxDefaultNdx)
                                        Else
                                            WhereAT = "Spl add sub 1111 tax item=" & Item
                                            QBAPIV3Cl.ThisTaxCodeNdx = QBAPIV3Cl.GetTaxCodeNdx(Item, False, "", pOutReason)
                                            If QBAPIV3Cl.ThisTaxCodeNdx < 0 Then
                                                pOutReason = "Invalid tax code/rate name=" & Item & " Not defined in " & AccntAP
                                                DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")
                                                GoTo Done
                                            Else
                                                TaxCodeIDSt = QBAPIV3Cl.TaxCodeIDAR(QBAPIV3Cl.ThisTaxCodeNdx)
                                                ThisTaxCode = Item
                                            End If
                                        End If
                                        ' The code and ID picked above are then set to Item and a
                                        ' blank ID, and TaxAmt is negated once more for
                                        ' non-credit-memo lines, which restores the sign it was
                                        ' read with.
                                        ThisTaxCode = Item
                                        TaxCodeIDSt = ""
                                        x = ""
                                        If tAmt <> "CREDIT MEMO" Then TaxAmt = -TaxAmt
                                        tli = New TxnTaxDetail

                                        WhereAT = "Spl add sub do tax item=" & Item
                                        ' For US companies the code becomes "TAX" for a nonzero
                                        ' tax and "NON" otherwise.
                                        If QBAPIV3Cl.QBCountry = "US" Then

                                            If TaxAmt <> 0 Then
                                                TaxCodeIDSt = "TAX"
                                            Else
                                                TaxCodeIDSt = "NON"
                                            End If
                                            ThisTaxCode = TaxCodeIDSt
                                        End If
                                        ' Any exception while reading the partner-tax preference
                                        ' is swallowed, so B3 keeps its default of False.
                                        Try
                                            B3 = QBAPIV3Cl.ThePreferences.TaxPrefs.PartnerTaxEnabled
                                        Catch ex As Exception
                                        End Try
                                        If B3 = False Then

                                            ' The amount here is read from the separate AUTOSTAX
                                            ' record (AutoSTAXFlds and AutoSTAXNdxAR), not from
                                            ' the SPL fields. [cDbl] stays 0 when that field is
                                            ' blank.
                                            GetFldIfThere(TaxAmtSt, pgmfAMOUNT, AutoSTAXFlds, AutoSTAXNdxAR, False, 0, B2, 1, " ", True, False, pOutReason)
                                            If TaxAmtSt <> "" Then
                                                If Not Decimal.TryParse(TaxAmtSt, [cDbl]) Then
                                                    pOutReason = "Invalid tax amount () Name=" & TheName & " Record#=" & InCntWorkingOn
                                                    strMsg = "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason
                                                    DoErrorsNoReturnCancelStop(pOutReason, strMsg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
                                                    GoTo Done
                                                Else
                                                    If tAmt <> "CREDIT MEMO" Then [cDbl] = -[cDbl]
                                                End If
                                            End If
                                            ThisTaxCode = Item
                                            TaxCodeIDSt = ""
                                            ' A rate-based code lookup runs only for a nonzero tax
                                            ' with no code name.
                                            If [cDbl] <> 0 AndAlso ThisTaxCode = "" Then
                                                ThisTaxCode = GetTaxCodeBasedOnRate(TaxCodeIDSt, pOutReason)
                                            End If
                                            ' Under automated sales tax the code name is replaced
                                            ' by the literal "Sales Tax Code".
                                            If QBAPIV3Cl.AutomatedSalesTaxSupported Then
                                                ThisTaxCode = "Sales Tax Code"
                                            End If
                                            ' When tax is sent as a line item, no TxnTaxDetail is
                                            ' built. Otherwise one is created for [cDbl].
                                            If chkTaxIsLineItem.Checked Then
                                                tli = Nothing
                                            Else
                                                tli = QBAPIV3Cl.QBAPITaxLineAdd(ThisTaxCode, TaxCodeIDSt, "", [cDbl], False, pOutReason)
                                            End If
                                            ' A failed tax detail prompts the user. Only Cancel
                                            ' stops the line.
                                            If tli Is Nothing AndAlso Not chkTaxIsLineItem.Checked Then
                                                pOutReason = "Failed to create tax detail " & pOutReason & " Name=" & TheName & " Record#=" & InCntWorkingOn
                                                DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")
                                                If retB = ERRCANCEL Then GoTo Done
                                            End If
                                            ' The detail is attached to the transaction being
                                            ' built, when there is one.
                                            If TrnsAddObj IsNot Nothing Then
                                                If Not chkTaxIsLineItem.Checked Then TrnsAddObj.TxnTaxDetail = tli
                                                retA = True
                                            Else
                                                pOutReason = "TransAddObj is nothing"
                                            End If
                                            ' The tax line counts as handled. With
                                            ' chkDontSkipCompTaxItems it also goes on to haveitem
                                            ' and is processed like a normal line.
                                            retA = True
                                            If Not chkDontSkipCompTaxItems.Checked Then
                                                GoTo Done
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        ' Every add-item, simulation or AUTOSTAX path that did not end above
                        ' continues to haveitem.
                        GoTo haveitem
                    End If
                    WhereAT = "Spl add sub 2222 item=" & Item
                    RetErr = MsgBoxStyle.YesNoCancel
                    Msg = "Item (" & Item & ") not found, rec=" & InCnt & vbCrLf
                    ' cnt starts at 0 on each call and counts the not-found prompts for this line.
                    cnt = cnt + 1
                    s = "Yes to Retry after you fixed in QuickBooks (if possible), No to skip transaction, Cancel to abort import " & vbCrLf
                    cd = -4
                    ' The first four prompts offer Retry. On the fifth (cnt = 5) the prompt
                    ' switches to Yes/No with code 7, and a Yes then falls through to the skip
                    ' below.
                    If cnt > 4 Then
                        s = "Max retries reached. Yes to Skip it, No to Terminate, Cancel to abort import "
                        RetErr = MsgBoxStyle.YesNo
                        cd = 7
                    End If
                    strMsg = "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg
                    DoErrorsNoReturn(Msg, strMsg, s & " retrycnt=" & cnt, RetErr, cd, False, False, True, True)
                    If retB = ERRCANCEL Then
                        lblMsg.Text = "Operation Terminated (SP344)"
                        SetCtls(True) : GoTo Done
                    ElseIf retB = MsgBoxResult.Yes Then
                        ' Yes with fewer than 5 tries looks the item up again and returns to
                        ' getsub.
                        If cnt < 5 Then
                            QBAPIV3Cl.ThisItemNdx = QBAPIV3Cl.GetThisItemNdx(Item, -4)
                            GoTo getsub
                        End If
                    ElseIf retB = MsgBoxResult.No Then
                        pOutReason = "Skipping item not found "
                        GoTo Done
                    End If
                    ' Any other answer, including Yes after the maximum, skips the line as False.
                    pOutReason = "Skipping item not found (2) "
                    GoTo Done
                End If
haveitem:
                WhereAT = "Spl add Have Item "
                ' For checks, the SPL account must exist in QuickBooks. If it is not found,
                ' SkipSPLs is set and the line ends as False.
                If DoingCheck Then
                    S0 = GetAccntFnFrom(x, sNdxAR, pgmfACCNT, Flds, cd, "", s)
                    Dim e As Collection = Nothing
                    If aQBCom.AccountQuerySub(e, "", S0, "", "FullyQualifiedName,Name,Desc,AccountType,IsActive,ParentRef,ListID", True, True, "", False, "", "", "true", "") = False Then
                        Msg = "SPL - Could not get Account " & Flds(sNdxAR(pgmfACCNT)) & ", rec=" & InCnt & vbCrLf & Msg & vbCrLf
                        fnDebug(Msg, 5, False, True, True, False, "")
                        SkipSPLs = True

                        strMsg = "ERROR" & vbTab & InCnt & vbTab & Flds(sNdxAR(pgmfACCNT)) & vbTab & Msg
                        DoErrorsNoReturn(Msg, strMsg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, True)
                        If retB = ERRCANCEL Then lblMsg.Text = "Operation Terminated (SP345)" : SetCtls(True)
                        GoTo Done
                    End If
                End If
                ' From here the line counts as handled unless a later step sets retA to False.
                retA = True
                ' With chkReplaceTransTypesMakeSPLTrns the SPL type always becomes the TRNS type.
                If FormSettings.chkReplaceTransTypesMakeSPLTrns.Checked Then tAmt = DoingTrns
                ' A SPL type that differs from DoingTrns is replaced by DoingTrns.
                If UCase(tAmt) <> DoingTrns Then
                    If p3 = "" Then
                        tAmt = DoingTrns
                    Else
                        Msg = "SPL is different transactions (" & tAmt & ")from TRNS (" & DoingTrns & ") - Mixed Transactions are not supported within a single tranaction. "
                        Msg &= "Will use TRNS transaction type " & DoingTrns
                        tAmt = DoingTrns
                        WriteLog(Msg, False, False, "", "", "", "", "", "", "")
                        GoTo Done
                    End If
                End If
                strMsg = tAmt
                If strMsg = Invoice OrElse strMsg = "TAX INVOICE" OrElse strMsg = "CASH SALE" OrElse
                    strMsg = "SALES ORDER" OrElse strMsg = "SALESORDER" OrElse strMsg = "Sales Order" OrElse strMsg = "ESTIMATE" OrElse strMsg = "PURCHORD" Then
                    ' Each custom-field column present on the line adds a "name<TAB>value<TAB>"
                    ' entry to CFLIneAR and to the cfLineNdx column of CFLineDataAR, with the
                    ' field name taken from IIFCUSTFLDXXNamesItemsAR.
                    For cd = pgmFCustFld1 To pgmFCustFld3
                        If sNdxAR(cd) > -1 Then
                            GetIfThere(S0, sNdxAR, cd, Flds, False, 0, False, True, True, "")
                            x = IIFCUSTFLDXXNamesItemsAR(cd - pgmFCustFld1)
                            ' ReDim Preserve can only change the last dimension, so the line
                            ' dimension grows by 30 and the first dimension stays at 0 to 15. For
                            ' example, cfLineNdx 10 with UBound 10 becomes (15, 40).
                            If cfLineNdx >= UBound(CFLineDataAR, 2) Then ReDim Preserve CFLineDataAR(15, cfLineNdx + 30)
                            CFLIneAR(cfColNdx) = x & vbTab & S0 & vbTab
                            CFLineDataAR(cfColNdx, cfLineNdx) = x & vbTab & S0 & vbTab
                            cfColNdx += 1
                        End If
                    Next cd
                    strMsg = tAmt
                    If strMsg = Invoice OrElse strMsg = "TAX INVOICE" OrElse strMsg = "CASH SALE" OrElse strMsg = "SALES ORDER" OrElse strMsg = "SALESORDER" OrElse strMsg = "Sales Order" OrElse strMsg = "ESTIMATE" Then
                        ' For sales types with chkUseAccntIfNoItemInSales and a blank item, ACCNT
                        ' is copied into INVITEM and an INFO entry is logged.
                        If chkUseAccntIfNoItemInSales.Checked Then
                            x = GetInvItem(Flds, sNdxAR, False, False, "")
                            If x = "" Then
                                GetIfThere(x, sNdxAR, pgmfACCNT, Flds, False, 0, False, True, True, "")
                                TrnsTypeDO = "INFO" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & "INVITEM is blank so using ACCNT to get income account posting "
                                WriteLog(TrnsTypeDO, False, False, "", "", "", "", "", "", "")
                                If x <> "" Then PutFldSNdxIfThere(x, pgmfInvItem, False)
                            End If
                        End If
                    End If
                End If
                WhereAT = "Spl add Select end " & tAmt
                GetIfThere(ThisItemTaxYN, sNdxAR, pgmfTAXABLE, Flds, True, 0, False, True, True, "")
                ' A TAXABLE value other than blank, Y or N is blanked and written back before the
                ' cancel check, so the field is cleared even when the user cancels.
                If ThisItemTaxYN <> "" AndAlso ThisItemTaxYN <> "Y" AndAlso ThisItemTaxYN <> "N" Then
                    Msg = "Taxable value of (" & ThisItemTaxYN & ") is invalid. Must be blank, Y or N, rec#=" & InCntWorkingOn & vbCrLf & "Blank will be assumed" & vbCrLf
                    DoErrorsNoReturnStdCancel(Msg, "WARNING", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")
                    ThisItemTaxYN = ""
                    PutIfThere(ThisItemTaxYN, sNdxAR, pgmfTAXABLE, Flds, False)
                    If retB = ERRCANCEL Then lblMsg.Text = "Canceled (SAS002922)" : GoTo Done
                End If

                ' DoEvents lets the UI process a Stop click, which shows up in bStop.
                DoEvents()
                If bStop Then
                    bStop = True
                    retB = ERRCANCEL
                    lblMsg.Text = "Cancelled" : GoTo Done
                End If
                ' Each override applies only when it is active, marked for SPL lines and has a
                ' target account. ACCNT is re-read on every pass, so a later override can act on
                ' an account that an earlier one already replaced.
                For cd = 0 To UBound(AccntOverridesAccntIfItsAR)
                    'if accnt override
                    If .chkAccntOverrideActive(cd).Checked AndAlso .chkAccntOverrideInSPL(cd).Checked AndAlso .cboAccntOverride(cd).Text <> "" Then
                        GetFldSNdxIfThere(S0, pgmfACCNT, True, False, Nothing)
                        ' An override with no "if it is" account replaces ACCNT unconditionally
                        ' with the target text as cut by B4DLM.
                        If (.cboAccntOverrideIfItIs(cd).Text = "") Then
                            x = B4DLM(.cboAccntOverride(cd).Text, "      -", "", False, "")
                            PutFldSNdxIfThere(x, pgmfACCNT, False)
                        Else
                            If S0 <> "" Then
                                For i = 0 To UBound(AccntOverridesAccntIfItsAR)
                                    ' Otherwise the first entry whose transaction type matches
                                    ' tAmt, or is blank, and whose account equals the current
                                    ' ACCNT triggers the replacement.
                                    If tAmt = UCase(AccntOverridesTrnsTypeAR(cd, i)) OrElse UCase(AccntOverridesTrnsTypeAR(cd, i)) = "" Then
                                        If S0 = UCase(AccntOverridesAccntIfItsAR(cd, i)) Then
                                            x = B4DLM(.cboAccntOverride(cd).Text, "      -", "", False, "")
                                            PutFldSNdxIfThere(x, pgmfACCNT, False)
                                            Exit For
                                        End If
                                    End If
                                Next i
                            End If
                        End If
                    End If
                Next
                GetFldSNdxIfThere(S0, pgmfPRICE, False, False, Nothing)

                ' Commas are stripped from PRICE, AMOUNT and QNTY, and each field is written back
                ' only if it changed. For example, "1,200.00" becomes "1200.00".
                S6 = S0.Replace(",", "")
                If S6 <> S0 Then S0 = S6 : PutFldSNdxIfThere(S0, pgmfPRICE, False)
                GetFldSNdxIfThere(x, pgmfAMOUNT, False, False, Nothing)
                S6 = x.Replace(",", "")
                If S6 <> x Then x = S6 : PutFldSNdxIfThere(x, pgmfAMOUNT, False)
                GetFldSNdxIfThere(s, pgmFQNTY, False, False, Nothing)
                S6 = s.Replace(",", "")
                If S6 <> s Then s = S6 : PutFldSNdxIfThere(s, pgmFQNTY, False)
                Qnty2 = s
                Amt2 = x
                Price2 = S0
                GetInvItem(Flds, sNdxAR, False, False, "")
                GetFldSNdxIfThere(Z40, pgmfACCNT, False, False, Nothing)
                ' The cross-foot check runs only for sales types with a price that is not a
                ' percentage and with both amount and quantity present.
                If Price2 <> "" AndAlso Price2.Contains("%") = False AndAlso Amt2 <> "" AndAlso Qnty2 <> "" Then
                    If TrnsType = Invoice OrElse TrnsType = "CASH SALE" OrElse TrnsType = "ESTIMATE" OrElse TrnsType = "SALES ORDER" Then
                        If Qnty2 <> "" Then
                            Dim DPrice As Double = Val(Price2.Replace(",", ""))
                            Dim DAmt As Double = Val(Amt2.Replace(",", ""))
                            Dim DQty As Double = Val(Qnty2.Replace(",", ""))
                            If Qnty2 <> "" Then
                                ' A non-numeric quantity ends the line as False with the reason in
                                ' pOutReason.
                                If Not IsNumeric(Qnty2) Then
                                    pOutReason = "QNTY is not numeric " & Qnty2 & " RefNo=" & TheRefNo & " name=" & TheName & " Record#=" & InCntWorkingOn
                                    retA = False
                                    GoTo Done
                                End If
                            End If
                            DPrice = Math.Round(DPrice, MaxPriceDigits, MidpointRounding.AwayFromZero)
                            ' When both price and amount are negative on a sales type, the price
                            ' is made positive and written back. For example, a price of -7.5 with
                            ' an amount of -30 gives 7.5.
                            If DPrice < 0 AndAlso DAmt < 0 AndAlso (DoingTrns = "Invoice".ToUpper OrElse DoingTrns = "SalesReceipt".ToUpper OrElse DoingTrns = "Estimate".ToUpper OrElse DoingTrns = "SalesOrder".ToUpper) Then
                                DPrice = -DPrice
                                PutFldSNdxIfThere(DPrice.ToString(FormatPrice), pgmfPRICE, False)
                            End If
                            DAmt = Math.Round(DAmt, MaxAmtDigits, MidpointRounding.AwayFromZero)
                            DQty = Math.Round(DQty, MaxQtyDigits, MidpointRounding.AwayFromZero)
                            ' D4 is the price times quantity, rounded, minus the amount. With
                            ' price 7.5, quantity -4 and amount -30, D4 is 0. With amount -30.01,
                            ' D4 is 0.01.
                            Dim D4 As Double = Math.Round(Math.Round(DPrice * DQty, MaxAmtDigits, MidpointRounding.AwayFromZero) - DAmt, 2, MidpointRounding.AwayFromZero)
                            ' The tolerance is the absolute value of the text box, and blank text
                            ' counts as 0.
                            Dim RndAcceptDbl As Double = Math.Abs(Val(txtRoundingErrAccept.Text))
                            If D4 <> 0 Then
                                ' A zero-amount AUTOSTAX line is exempt from the mismatch
                                ' handling.
                                If DAmt <> 0 OrElse ExtraSt <> "AUTOSTAX" Then
                                    Msg = "Price(" & Price2 & ") x Qty(" & Qnty2 & ") <> Amount (" & DAmt & ") Difference=" & Format(D4, FormatAmt) & " RefNo=" & TheRefNo & " name=" & TheName & " Record#=" & InCntWorkingOn

                                    ' With chkUseAmtIfDiff the price is blanked, so the amount
                                    ' stands and no prompt is shown.
                                    If chkUseAmtIfDiff.Checked Then
                                        Msg &= " Using Amount "
                                        PriceStr = ""
                                        PriceDbl = 0
                                        PutFldSNdxIfThere(PriceStr, pgmfPRICE, False)
                                        S1 = "INFO" & vbTab & InCntWorkingOn & vbTab & TheRefNo & vbTab & Msg
                                        WriteLog(S1, False, False, TheName, Amt2, TheRefNo, DoingTrns, TheDate, "", "")
                                    ElseIf Trim(txtRoundingErrAccept.Text) <> "" Then
                                        S1 = "SPL Add Sub - Dif PriceXqty<>Amt " & Price2 & "x" & Qnty2 & "<>Amt=" & DAmt & " chkUseAmtIfDiff.Checked=" & chkUseAmtIfDiff.Checked
                                        fnDebug(S1, 5, False, True, True, False, "")
                                        ' When the cross-foot check is disabled, the price is
                                        ' blanked quietly.
                                        If chkDONTCheckSPLCrossFoot.Checked = False Then
                                            ' A difference within the tolerance blanks the PRICE
                                            ' field. The derived price from amount divided by
                                            ' quantity is kept only in PriceDbl and PriceStr.
                                            If Math.Abs(D4) <= RndAcceptDbl Then
                                                Msg &= " Using the Amount "
                                                PriceDbl = -Math.Round(DAmt / DQty, MaxPriceDigits, MidpointRounding.AwayFromZero)
                                                PriceStr = PriceDbl.ToString("0.####")
                                                PutFldSNdxIfThere("", pgmfPRICE, False)
                                                S2 = "INFO" & vbTab & InCntWorkingOn & vbTab & TheRefNo & vbTab & Msg
                                                WriteLog(S2, False, False, TheName, x, TheRefNo, DoingTrns, TheDate, "", "")
                                            Else
                                                Msg &= vbCrLf & "Skip row?" & vbCrLf
                                                S2 = "ERROR" & vbTab & InCntWorkingOn & vbTab & TheRefNo & vbTab & Msg
                                                ' Yes (6) ends the line and skips the row. Any other
                                                ' answer but Cancel (2) continues at SKPL with the
                                                ' row kept, and No (7) also blanks the price first.
                                                ' Cancel ends the line with False.
                                                DoErrorsNoReturnCancelStop(Msg, S2, "YES to skip, NO to use the AMOUNT and BLANK out the PRICE, CANCEL to stop Importing", MsgBoxStyle.YesNo, -8, False, False, True, True)
                                                If retB = MsgBoxResult.Yes Then
                                                    S1 = "INFO" & vbTab & InCntWorkingOn & vbTab & TheRefNo & "Skipping Row=" & InCntWorkingOn
                                                    WriteLog(S1, False, False, "", "", "", "", "", "", "")
                                                    ' SkipSPLs is cleared on Yes and No, so only this
                                                    ' row is affected.
                                                    SkipSPLs = False
                                                    GoTo Done
                                                ElseIf retB = MsgBoxResult.No Then
                                                    SkipSPLs = False
                                                    Msg &= " Using the Amount "
                                                    PriceDbl = -Math.Round(DAmt / DQty, MaxPriceDigits, MidpointRounding.AwayFromZero)
                                                    PriceStr = PriceDbl.ToString("0.####")
                                                    ' The price computed just above is overwritten with
                                                    ' 0 and blank, so the PRICE field is written blank
                                                    ' and the amount governs.
                                                    PriceDbl = 0
                                                    PriceStr = ""
                                                    PutFldSNdxIfThere(PriceStr, pgmfPRICE, False)
                                                    S1 = "INFO" & vbTab & InCntWorkingOn & vbTab & TheRefNo & vbTab & Msg
                                                    WriteLog(S1, False, False, TheName, x, TheRefNo, DoingTrns, TheDate, "", "")
                                                    GoTo SKPL
                                                ElseIf retB <> ERRCANCEL Then
                                                    GoTo SKPL
                                                Else
                                                    retA = False
                                                    GoTo Done
                                                End If
                                            End If
                                        Else
                                            S2 = "SPL Add Sub - msg suppressed and price blanked out" & Msg
                                            fnDebug(S2, 5, False, True, True, False, "")
                                            PriceStr = ""
                                            PriceDbl = 0
                                            PutFldSNdxIfThere(PriceStr, pgmfPRICE, False)
                                            S1 = "INFO" & vbTab & InCntWorkingOn & vbTab & TheRefNo & vbTab & Msg
                                            WriteLog(S1, False, False, TheName, Amt2, TheRefNo, DoingTrns, TheDate, "", "")
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
SKPL:
                ' The price is read again because the cross-foot step may have blanked or changed
                ' it.
                GetFldSNdxIfThere(S0, pgmfPRICE, False, False, Nothing)
                Price2 = S0
                Dim PriceDblAbs As Double
                If S0 <> "" Then
                    ' A trailing % is dropped before the value is parsed.
                    If Price2.EndsWith("%") Then
                        Price2 = Strings.Left(S0, S0.Length - 1)
                    End If
                    PriceDblAbs = Val(Price2)
                    ' For sales types a negative price is written back without its %. For example,
                    ' "-5%" gives PriceDblAbs 5, then S0 "-5", which is stored.
                    If PriceDblAbs < 0 AndAlso (tAmt = Invoice.ToUpper OrElse tAmt = "CASH SALE".ToUpper OrElse tAmt = "ESTIMATE".ToUpper OrElse tAmt = "SALES ORDER".Replace(" ", "").ToUpper) Then
                        PriceDblAbs = -PriceDblAbs
                        S0 = -Val(PriceDblAbs)
                        Price2 = S0
                        PutFldSNdxIfThere(Price2, pgmfPRICE, False)
                    ElseIf PriceDblAbs = 0 Then
                        S1 = "SPL Add Sub AUTOSTAX with 0 price"
                        fnDebug(S1, 5, False, True, True, False, "")
                        PutFldSNdxIfThere(0, pgmfPRICE, False)
                    End If
                End If
                ' TrnsTypeDO is set to "AR" only for sales-side types, which marks them for the
                ' income-account journal step after dispatch.
                TrnsTypeDO = ""
                Class2 = ""
                GetFldSNdxIfThere(Class2, pgmfClass, False, False, Nothing)
                S1 = "SPL Add Sub B4 Select Case Class=" & Class2
                fnDebug(S1, 5, False, True, True, False, "")
                ' Each type runs only when its own checkbox or chkDoAllTrans is checked. Otherwise
                ' retA keeps the True set above and nothing is added.
                S0 = tAmt
                If S0 = Invoice OrElse S0 = "TAX INVOICE" Then
                    If chkDoInvoices.Checked OrElse chkDoAllTrans.Checked Then
                        TrnsTypeDO = "AR"
                        ' A failed invoice line ends at once as False.
                        If Not InvoiceLineAddSubIIF(CFLIneAR, "") Then
                            retA = False
                            GoTo Done
                        End If
                    End If
                ElseIf S0 = "CASH SALE" Then
                    If chkDoSalesReceipts.Checked OrElse chkDoAllTrans.Checked Then
                        TrnsTypeDO = "AR"
                        retA = SalesReceiptLineAddSubIIF(CFLIneAR, "")
                    End If
                ElseIf S0 = "SALES ORDER" OrElse S0 = "Sales Order" OrElse S0 = "SALESORDER" Then
                    If chkDoSalesOrders.Checked OrElse chkDoAllTrans.Checked Then
                        TrnsTypeDO = "AR"
                        retA = SalesOrderLineAddSubIIF(CFLIneAR, "")
                    End If
                ElseIf S0 = "ESTIMATE" Then
                    If chkDoEstimates.Checked OrElse chkDoAllTrans.Checked Then
                        TrnsTypeDO = "AR"
                        retA = EstimateLineAddSubIIF(CFLIneAR, "")
                        ' An estimate failure stops only on Cancel.
                        If retA = False AndAlso retB = ERRCANCEL Then GoTo Done
                    End If
                ElseIf S0 = "CHECK" OrElse S0 = "CHEQUE" Then
                    If chkDoChecks.Checked OrElse chkDoAllTrans.Checked Then
                        retA = CheckLineAddSubIIF(pOutReason)
                    End If
                ElseIf S0 = "DEPOSIT" Then
                    If chkDoDeposits.Checked OrElse chkDoAllTrans.Checked Then
                        retA = DepositLineAddSubIIF(pOutReason)
                    End If
                ElseIf S0 = "TRANSFER" Then
                    If chkDoTransfer.Checked OrElse chkDoAllTrans.Checked Then
                        retA = TransferLineAddSubIIF(pOutReason)
                    End If
                ElseIf S0 = "PAYMENT" Then
                    If chkDoReceivePayments.Checked OrElse chkDoAllTrans.Checked Then
                        ' Payments are applied per line only in QBOE or when automatic application
                        ' is off. If no customer is matched yet, one is looked up by TheName, read
                        ' from the TRNS fields when blank.
                        If DoingQBOE OrElse Not optRPApplyAuto.Checked Then
                            If QBAPIV3Cl.ThisCustomerNdx < 0 Then
                                If TheName = "" Then GetFldTrnsNdxIfThere(TheName, pgmfNAME, False, False)
                                If TheName <> "" Then QBAPIV3Cl.ThisCustomerNdx = aQB.GetThisCustomerNdx(TheName, False, False, "", False, False, False, False, "", -9, 0, "", False, Nothing, pOutReason)
                            End If

                            ' A failed payment clears the running payment total RPTotalSoFarDbl.
                            If DoReceivePayments(False, "SPL", "", "", pOutReason) = False Then
                                retA = False
                                RPTotalSoFarDbl = 0
                                If retB = ERRCANCEL Then GoTo Done
                            End If
                        End If
                    End If
                ElseIf S0 = "CREDIT MEMO" Then
                    If chkDoCreditMemos.Checked OrElse chkDoAllTrans.Checked Then
                        TrnsTypeDO = "AR"
                        ' Unless "don't apply" is chosen, the credit memo goes through the apply
                        ' path. Otherwise only the line is added.
                        If Not optCMApplyDont.Checked Then 'We want to try to apply
                            retA = DoCreditMemosSPLIIF(False, True, pOutReason)
                        Else
                            retA = CreditMemoLineAddSubIIF(Nothing, "", "", False, False, "", "", "", "--Ignore--", pOutReason)
                        End If
                    End If
                ElseIf S0 = "BILLPMT" Then
                    If chkDoBILLPMTs.Checked OrElse chkDoAllTrans.Checked Then
                        ' A successful bill payment leaves retA as it is. Failure sets False and
                        ' stops on Cancel.
                        If DoBillPMT("") Then
                        Else
                            retA = False
                            If retB = ERRCANCEL Then GoTo Done
                        End If
                    End If
                ElseIf S0 = "BILL" Then
                    If chkDoBills.Checked OrElse chkDoAllTrans.Checked Then
                        retA = BillLineAddSubIIF(pOutReason)
                        If retA = False Then
                            retA = False
                            If retB = ERRCANCEL Then GoTo Done
                        End If
                    End If
                ElseIf S0 = "BILL REFUND" OrElse S0 = "BILLCRED" OrElse S0 = "VENDORCREDIT" Then
                    If chkDoVendorCredits.Checked OrElse chkDoAllTrans.Checked Then
                        If VendorCreditLineAddSubIIF("") Then
                        Else
                            retA = False
                            If retB = ERRCANCEL Then GoTo Done
                        End If
                    End If
                ElseIf S0 = "ITEMRECEIPT" Then
                    If chkItemReceipt.Checked OrElse chkDoAllTrans.Checked Then
                        retA = ItemReceiptLineAddSubIIF()
                    End If
                ElseIf S0 = "GENERAL JOURNAL" Then
                    If chkDoJournals.Checked OrElse chkDoAllTrans.Checked Then
                        GetFldSNdxIfThere(Class2, pgmfClass, False, False, Nothing)
                        S1 = "SPL Add Sub 4 Journal Class=" & Class2
                        fnDebug(S1, 5, False, True, True, False, "")
                        retA = JournalEntryLineAddSubIIF(pOutReason)
                    End If
                ElseIf S0 = "PURCHORD" Then
                    If chkDoPOs.Checked OrElse chkDoAllTrans.Checked Then
                        retA = PurchaseOrderLineAddSubIIF(pOutReason)
                    End If
                ElseIf S0 = "CREDIT CARD" OrElse S0 = "CREDITCARDCHARGE" Then
                    If chkDoCreditCardCharges.Checked OrElse chkDoAllTrans.Checked Then
                        ' Both spellings are normalized to "CREDIT CARD", and DoingTrns follows.
                        tAmt = "CREDIT CARD"
                        DoingTrns = tAmt
                        retA = CreditCardChargeLineAddSubIIF(pOutReason)
                    End If
                ElseIf S0 = "CREDITCARDCREDIT" OrElse S0 = "CCARD REFUND" OrElse S0 = "CCARD CREDIT" OrElse S0 = "REFUND RECEIPT" Then
                    If chkDoCreditCardCredits.Checked OrElse chkDoAllTrans.Checked Then
                        ' All four refund and credit spellings are normalized to
                        ' "CREDITCARDCREDIT".
                        tAmt = "CREDITCARDCREDIT"
                        DoingTrns = tAmt
                        retA = CreditCardCreditLineAddSubIIF(pOutReason)
                    End If
                Else
                    ' An unknown type sets SkipSPLs and returns False after the prompt.
                    Msg = "Invalid TrnsType " & tAmt & " in SPL Record, Record#=" & InCnt
                    SkipSPLs = True
                    DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & InCnt & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
                    retA = False
                    If retB = ERRCANCEL Then
                        lblMsg.Text = "Import Canceled (SAS02590)"
                    End If
                End If
                ' A failure with Cancel re-enables the controls and leaves at once.
                If retA = False AndAlso retB = ERRCANCEL Then SetCtls(True) : GoTo Done

                If retA = True Then
                    If Not chkDontJEIncomeAccnt.Checked Then
                        If TrnsTypeDO = "AR" Then
                            If DoingTrns <> "PAYMENT" Then
                                ' After a successful sales-side line other than a payment,
                                ' income-account journal entries are added unless turned off. A
                                ' failure there stops the line only on Cancel.
                                If AddJEsforIncomeAccntsByLine("") = False Then
                                    If retB = ERRCANCEL Then retA = False : GoTo Done
                                End If
                            End If
                        End If
                    End If
                End If
                WhereAT = "Spl add Select 1 " & tAmt
            End With
            ' Every GoTo Done skips these two lines. So cfLineNdx advances only for lines that get
            ' through the whole With block.
            cfLineNdx += 1
            cfColNdx = 0

        Catch ex As Exception
            ' The message gathers the exception text, any inner exception text, the name and the
            ' record number. With MyTesting set, Stop breaks into the debugger before the prompt.
            pOutReason = "SPL Add Sub Err=" & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            pOutReason &= " Name=" & TheName & " Record#=" & InCntWorkingOn
            retA = False
            If MyTesting Then Stop
            DoErrorsNoReturnStd(pOutReason, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True, "")
        End Try
        ' Falling out of the Try block keeps the result set above; a caught exception returns
        ' False.
' A pending stop overrides any result: the line returns False, retB is set to Cancel and
' bStopIgnore is cleared.
Done:   If bStop Then bStopIgnore = False : retB = ERRCANCEL : retA = False
        ' The exit trace logs the final result and reason on every path, including the exception
        ' path.
        fnDebug("SPL Add Sub Exit " & retA & " " & pOutReason, 5, False, True, True, False, "")
        SPLAddSub = retA
    End Function

#End Region

End Class
