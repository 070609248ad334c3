' Processes one payment record from an imported transaction, reading its amount and customer from
' the shared field arrays (Flds through sNdxAR, TrnsFlds through tNdxAR) and building a payment
' with ReceivePaymentAddSubIIF and ReceivePaymentLineAddSubIIF. DoReceivePayments is the entry
' point: it validates the amount, asks IsTermsDiscount for a terms discount later in the record,
' then either leaves the payment unapplied or applies it to invoices, found by invoice number or
' through RPGetInvoicesFromCust. Results pass through shared globals: TrnsNoAR and its parallel
' arrays counted by itrnNdx, RPTotalSoFarDbl, RunningPaymentAmtDbl, SkipSPLs, RPDoing and retB.
' DoReceivePayments must set PaymentAmtDbl and InvNoStr before RPGetInvoicesFromCust runs, because
' that function reads both.
Option Explicit On

Imports DevDefined.OAuth.Consumer
Imports Intuit.Ipp.Security
Imports BRIRORO
Imports System.DirectoryServices.ActiveDirectory
Imports System.Web

Module ReceivePaymentsMod
    Public TrnsEndingWildCard As String = ""
    ''' <summary>
    ''' Counts payments with a blank invoice reference that were passed over because the
    ''' blank-reference "don't apply" option is on; DoReceivePayments returns True for those without
    ''' adding anything.
    ''' </summary>
    Public SPLCnt As Integer
    ''' <summary>
    ''' Invoice reference for the current record. DoReceivePayments clears and refills it on every
    ''' call, and RPGetInvoicesFromCust reads it to try the invoice with that document number first,
    ''' so that function depends on this one having run for the same record.
    ''' </summary>
    Dim InvNoStr As String
    ''' <summary>
    ''' Makes the zero-amount prompt appear only once. Nothing in this module sets it back to False,
    ''' so after the first zero-amount record later ones are skipped without asking.
    ''' </summary>
    Private DoReceivePaymentsWarnMsg As Boolean
    ''' <summary>
    ''' Signed amount of the current record. RPGetInvoicesFromCust starts from its negation, so a
    ''' record amount of -250 becomes 250 left to spread over invoices.
    ''' </summary>
    Public PaymentAmtDbl As Double
    ''' <summary>
    ''' When True and thisPV is 7 or more, the customer name loses its wildcard suffix and the
    ''' invoice query runs in name-iteration mode, taking each invoice's customer as the record's
    ''' customer.
    ''' </summary>
    Public DoingStartsWithTrans As Boolean

    ''' <summary>
    ''' Returns True when the record reached a success label (111 or 444), and False on a missing or
    ''' zero amount, on cancel, on a failed payment add or on an exception, with pOutReason holding
    ''' the reason. The radio options choose the mode. With an invoice number, control jumps to
    ''' T0000 to look up that invoice. Without one, it goes through T11 to a customer-wide search.
    ''' All exits pass through label 999, which logs and returns RetJMode.
    ''' </summary>
    Public Function DoReceivePayments(
            Optional ByRef pJustForApply As Boolean = False,
            Optional ByRef pFrom As String = "RP",
            Optional ByRef pStartDate As String = "", Optional ByRef pEndDate As String = "",
            Optional ByRef pOutReason As String = ""
            ) As Boolean
        Dim I As Integer
        Dim CustNmStr As String = ""
        Dim WorkStr As String
        Dim NameFilterWildCard As String = ""
        Dim DoingNameIteration As Boolean = False
        Dim invFoundAt As Short
        Dim InvoicesFound As Boolean
        Dim PayAmt As Double
        Dim CustLeft As Double
        Dim RetClass As QBCommonCL.enPaidStatus
        Dim DebugLocal As String
        Dim WasUnApp As Boolean
        Dim RetJMode As Boolean
        Dim TheMemo As String
        Dim UpperCustName As String
        Dim ByPassing As String
        Dim SameInvThereAlready As Boolean
        Dim TheQBId As String
        Dim DoableTrns() As String
        Dim AmtDbl As Double
        Dim UnAppAmtDec As Decimal

        Try
            DebugLocal = "Do Receive Payments Entered from " & pFrom & " JustFor=" & pJustForApply & " Start=" & pStartDate & " end=" & pEndDate
            fnDebug(DebugLocal, 5, False, True, True, False, "")
            WhereAT = "DRP, Enter "

            ' Only this copy of the name loses the wildcard suffix, and only this copy goes to the
            ' invoice query; the field keeps the full text. For example, with wildcard "*",
            ' "Acme*" becomes "Acme" here.
            CustNmStr = Flds(sNdxAR(pgmfNAME))
            If thisPV >= 7 Then
                If DoingStartsWithTrans Then
                    NameFilterWildCard = FormMain.txtNameWildCards.Text
                    DoingNameIteration = (FormMain.chkStartsWith4Cust.Checked OrElse NameFilterWildCard <> "")
                    If NameFilterWildCard <> "" Then
                        If CustNmStr.EndsWith(NameFilterWildCard) Then
                            CustNmStr = Left(CustNmStr, CustNmStr.Length - NameFilterWildCard.Length)
                        End If
                    End If
                    ' This branch runs only when DoingStartsWithTrans is True, so name iteration
                    ' ends up on whatever the checkbox test above gave.
                    DoingNameIteration = DoingStartsWithTrans
                    Flds(sNdxAR(pgmfNAME)) = Flds(sNdxAR(pgmfNAME))
                End If
            End If

            ' B3 reports whether the amount column exists. A missing column or blank text is
            ' logged as an error, and the function returns False without touching any payment.
            GetFldSNdxIfThere(WorkStr, pgmfAMOUNT, False, B3, Nothing)
            If Not B3 OrElse WorkStr = "" Then
                pOutReason = "Payment amount is missing or blank record#=" & InCntWorkingOn & " name=" & TheName & " RefNo=" & TheRefNo
                Call DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                    "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
                GoTo 999
            End If

            AmtDbl = FixVal(Flds(sNdxAR(pgmfAMOUNT)), False, True)

            ' Magnitudes under one cent count as zero, so 0.004 is skipped. In conversion mode the
            ' user is asked once, the record is logged with SKIPPING and SkipSPLs is set before
            ' returning False. Outside conversion it returns False with reason "Balance ".
            If Math.Abs(AmtDbl) < 0.01 Then
                If FormMain.chkDoingConversion.Checked Then
                    If Not DoReceivePaymentsWarnMsg Then
                        DoReceivePaymentsWarnMsg = True
                        fnDebug("Do Receive Payments Skipping Zero Transactions. Continue? No to Terminate", 5, False, True, True, False, "")
                        retB = MsgBox("Skipping Zero Transactions. Continue? No to Terminate, Cancel to stop import ", MsgBoxStyle.YesNoCancel)

                        Call fnDebug("Do Receive Payments Skipping Zero Transactions. Continue?", 5, False, True, True, False, "")
                        ' No ends the program through CloseEnd. Cancel sets bStop and returns
                        ' False. Yes, or a later record once the flag is set, falls through to the
                        ' skip logging.
                        If retB = vbNo Then
                            Call CloseEnd("")
                        ElseIf retB = vbCancel Then
                            bStop = True
                            GoTo 999
                        End If
                    End If

                    Msg = "Zero Tramsaction amount - skipping" & FormSettings.txtBankForced.Text & " for " & WorkStr
                    pOutReason = Msg
                    WriteErr("ERROR" & vbTab & InCnt & vbTab & WorkStr & vbTab & Msg & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "SKIPPING", False, False)
                    SkipSPLs = True
                    GoTo 999
                Else
                    pOutReason = "Balance "
                    GoTo 999
                End If
            End If

            ' The discount is looked up at most once per transaction. The lookup is skipped when
            ' only credits are being applied, when a discount is already flagged, or when
            ' DidTheTermsDiscountThisTrans says it was handled. Otherwise IsTermsDiscount scans
            ' the record lines and fills TermsDiscountAmtDbl.
            If Not ItIsApplyingCreditsOnly Then
                If Not ItIsTermsDiscount Then
                    If Not DidTheTermsDiscountThisTrans Then
                        ItIsTermsDiscount = IsTermsDiscount(I, TermsDiscountAmtDbl)
                    End If
                End If
            End If

            ' Saved for RPGetInvoicesFromCust, which negates it into RunningPaymentAmtDbl.
            PaymentAmtDbl = AmtDbl
            If InCntWorkingOn >= 116 Then
                I = I
            End If
            WhereAT = "DRP, 111111111111 "
            GetIfThere(WorkStr, tNdxAR, pgmfDATE, TrnsFlds, False, 0, False, True, True, "")

            ' The reference starts empty and is read from the document-number column. The first
            ' memo checkbox then reads the memo column into it, and the second reads the
            ' reference-number column, so the chosen option decides the final source.
            InvNoStr = ""
            GetFldSNdxIfThere(InvNoStr, pgmfDOCNUM, False, False, Nothing)
            If FormMain.chkRPInvRefNoInMemo(0).Checked Then
                GetFldSNdxIfThere(InvNoStr, pgmfMEMO, False, False, Nothing)
            ElseIf FormMain.chkRPInvRefNoInMemo(1).Checked Then
                GetFldSNdxIfThere(InvNoStr, fREFNUM, False, False, Nothing)
            End If

            If InvNoStr <> "" AndAlso FormMain.chkRPInvNoAfter.Checked Then
                If FormMain.txtRPInvAfter.Text <> "" Then
                    WorkStr = Replace(UCase(Trim(FormMain.txtRPInvAfter.Text)), "~", " ")
                    I = InStr(UCase(InvNoStr), WorkStr)
                    If I > 0 Then
                        I = I + Len(WorkStr)
                        InvNoStr = Trim(Mid(InvNoStr, I))
                    End If
                End If
            End If

            ' Adds the negated amount to the running total, so a record of -250 adds 250. That
            ' total later becomes the payment TotalAmt when no invoice matches.
            D = -FixVal(Flds(sNdxAR(pgmfAMOUNT)), False, True)
            RPTotalSoFarDbl = RPTotalSoFarDbl + D

            WhereAT = "DRP, 22222222 "
            ' Auto mode creates the payment with auto-apply on and returns False if that fails.
            ' Not-applied mode creates it with auto-apply off, ignoring the result. Both finish at
            ' 444.
            If FormMain.optRPApplyAuto.Checked Then
                If Not ReceivePaymentAddSubIIF(tNdxAR, Flds, True, TrnsFlds(tNdxAR(pgmfAMOUNT)), False, "", Nothing, pOutReason) Then
                    GoTo 999
                End If
                GoTo 444
            End If

            If FormMain.optRPApplyNot.Checked Then
                Call ReceivePaymentAddSubIIF(tNdxAR, Flds, False, TrnsFlds(tNdxAR(pgmfAMOUNT)), False, "", Nothing, "")
                GoTo 444
            End If

            If FormMain.optRPApplyAutoBySPL.Checked Then

                D = FixVal(Flds(sNdxAR(pgmfAMOUNT)), False, True)
                ' In by-line mode payment amounts must be zero or negative. An amount of 100 is
                ' rejected with an error and False, while -100 goes on to a single line with no
                ' invoice ID.
                If D > 0 Then
                    Msg = "Payment Amounts cannot be negative - perhaps you should be applying by transaction,  Rec#=" & InCnt + 1 &
                          ", Amt = " & FixVal(Flds(sNdxAR(pgmfAMOUNT)), False, True)
                    Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt - 1 & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                    GoTo 999
                End If

                If Not ReceivePaymentLineAddSubIIF(Flds(sNdxAR(pgmfAMOUNT)), "", "", True, "", False, False, pOutReason) Then
                    GoTo 999
                End If
                GoTo 111

            End If

            ' By-amount mode hands the whole spread to RPGetInvoicesFromCust and ignores its
            ' result, so the record always finishes as success.
            If FormMain.optRPApplyByAmt.Checked Then

                Call RPGetInvoicesFromCust(False, "RP", "")
                I = I

                GoTo 111

            End If

            ' Any remaining mode is decided by the reference: a blank one goes to T11 for the
            ' customer-wide search, a present one goes through T22 to the invoice-number lookup.
            If InvNoStr = "" Then
                GoTo T11
            End If

            GoTo T22

' TT00 and TT22 are the return points that label 777 picks according to invFoundAt. Both end at
' 111 and report success.
TT00:

            I = I

            GoTo 111

T22:
            ' Records which entry led into T0000, so that label 777 can come back to TT22 once the
            ' lookup is done.
            invFoundAt = 2
            GoTo T0000

TT22:
            I = I

            GoTo 111

T11:

            WhereAT = "DRP, 3333 No Invoice "

            I = I

            ' With internal auto-apply on and blank-reference application allowed, a customer-wide
            ' search is tried first. If it returns False, the payment is created with auto-apply
            ' instead. If it returns True, WasUnApp marks the record as handled.
            If FormInternal.optDoAutoApply.Checked Then
                If Not FormMain.chkRPInvRefNoBlankDontApply.Checked Then

                    If Not RPGetInvoicesFromCust(False, "RP", pOutReason) Then
                        I = I

                        If Not ReceivePaymentAddSubIIF(tNdxAR, Flds, True, TrnsFlds(tNdxAR(pgmfAMOUNT)), False, "", Nothing, pOutReason) Then
                            GoTo 999
                        End If
                        GoTo 444
                    Else
                        WasUnApp = True
                    End If

                End If
            End If

            ' With blank-reference "don't apply", the record is counted in SPLCnt and reported as
            ' success without creating anything.
            If FormMain.chkRPInvRefNoBlankDontApply.Checked Then
                SPLCnt = SPLCnt + 1
                RetJMode = True
                GoTo 999
            End If

            ' A blank reference in by-transaction mode is only logged as INFO, and the code then
            ' falls through to the customer-wide search below. A record already handled above
            ' skips to 444 instead.
            If FormMain.optRPApplyByTrans.Checked AndAlso Not WasUnApp Then
                Msg = "Applying by Trans Ref Num but it is blank "
                WorkStr = "ERROR"
                Call WriteErr("INFO" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & Msg, False, False)
            ElseIf WasUnApp Then
                GoTo 444
            End If

            ' Exit Function returns the default False and skips the exit log at 999. This only
            ' happens when the search failed and the last prompt answer in retB was Cancel.
            If Not RPGetInvoicesFromCust(False, "RP", "") Then
                If retB = vbCancel Then
                    Exit Function
                End If
            End If

111:
            I = I

444:
            I = I

            If ItIsTermsDiscount Then
                If TermsDiscountAmtDbl > 0.0 Then
                    If Not qbCommon.ReceivePaymentAdd Is Nothing Then
                        If Not DidTheTermsDiscountThisTrans Then
                            If FormMain.optRPApplyAuto.Checked Then
                            End If
                        End If
                    End If
                End If
            End If

            ' Both success labels arrive here. The terms-discount block above makes no change to
            ' state.
            RetJMode = True

999:
            DebugLocal = "Do Receive Payments Exit " & RetJMode & " " & pOutReason
            Call fnDebug(DebugLocal, 5, False, True, True, False, "")
            Return RetJMode

' The invoice-number lookup needs a customer. A blank name is filled from TheName, or else from
' the transaction line; if both are blank the user is prompted and False is returned.
T0000:
            WhereAT = "DRP, Get Invoice From Number "

            If Flds(sNdxAR(pgmfNAME)) = "" Then
                If TheName = "" Then
                    Call GetFldTrnsNdxIfThere(TheName, pgmfNAME, False, False)

                    If TheName = "" Then
                        Msg = "no customer specified  (2) rec=" & InCnt
                        Call DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg,
                        "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)

                        If retB = vbCancel Then
                            FormMain.lblMsg.Text = "Import Canceled (DRP2661)"
                        End If
                        GoTo 999
                    Else
                        Flds(sNdxAR(pgmfNAME)) = TheName
                    End If
                Else
                    Flds(sNdxAR(pgmfNAME)) = TheName
                End If
            End If

            ' Clears the doable list and the shared answer pointer so results from the previous
            ' record cannot carry into this lookup.
            ReDim DoableTrns(0)
            qbCommon.InvoiceAnsPtr = 0
            ReDim qbCommon.InvoiceAnsPtrsAR(qbCommon.InvoiceAnsPtr)
            ' The cache is only checked when it is enabled, holds invoices and thisPV is 7 or
            ' more. On a hit, DoableTrns goes to the query below. On a miss, an error is reported
            ' and SkipSPLs is set; with the ignore option on, every saved line is also marked.
            If InvoiceTxnCacheBol Then
                If qbCommon.InvoicePtr > 0 Then
                    If thisPV >= 7 Then
                        If GetInvoiceTxnID(TrnsFlds(tNdxAR(pgmfNAME)), InvNoStr, DoableTrns,
                                           qbCommon.InvoiceAnsPtr, TheQBId) Then
                            SameInvThereAlready = True
                        Else
                            ByPassing = ""
                            If FormInternal.chkIgnoreNoMatchInvoiceBill.Checked Then
                                ByPassing = " SKIPPING"
                            End If
                            Msg = "PAYMENT9 - Invoices ref not found in cache name=" & Flds(sNdxAR(pgmfNAME)) & ", RefNo=" & InvNoStr &
                                      ", amt=" & Flds(sNdxAR(pgmfAMOUNT)) &
                                        ", Date=" & Flds(sNdxAR(pgmfDATE)) & ", apx row#=" & InCnt & ByPassing
                            SkipSPLs = True

                            Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & Flds(sNdxAR(pgmfAMOUNT)) & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                            If FormInternal.chkIgnoreNoMatchInvoiceBill.Checked Then
                                SkippingBol = True

                                For I = 0 To UBound(saveAR)
                                    WorkStr = saveAR(I)
                                    If WorkStr = "" Then Continue For
                                    ' Splitting and rejoining on the same tab rebuilds the line
                                    ' unchanged, so the effect is a "SKIPPING" prefix: "A<tab>B"
                                    ' becomes "SKIPPING<tab>A<tab>B".
                                    sAR = Split(WorkStr, vbTab)
                                    TheMemo = "SKIPPING" & vbTab & Join(sAR, vbTab)
                                    saveAR(I) = TheMemo
                                Next
                            End If

                        End If
                    End If
                End If
            End If

            ' The query asks only for unpaid invoices unless chkQBOInvoiceBalance0BugExists is
            ' checked. In that case it uses NA, and the balance filters below also accept every
            ' invoice.
            RetClass = QBCommonCL.enPaidStatus.NA
            If Not FormSettingsBase.chkQBOInvoiceBalance0BugExists.Checked Then
                RetClass = QBCommonCL.enPaidStatus.Unpaid
            End If


            ' The two queries differ only in passing the cached DoableTrns. Both fill
            ' qbCommon.InvoiceCollection and use the stripped name, wildcard and iteration flag
            ' from the start of the function.
            If SameInvThereAlready Then

                InvoicesFound = qbCommon.aQBCom.InvoiceQuerySub(CustNmStr,
                                           InvNoStr, True, "", "", True,
                                           "", "", "", "", "", "", "",
                                           Nothing, True, 500, Nothing, "", False, True, qbCommon.InvoiceCollection, True, RetClass,
                                            DoableTrns, "", "", Nothing, Nothing, "", False, NameFilterWildCard, DoingNameIteration, pOutReason)
            Else
                InvoicesFound = qbCommon.aQBCom.InvoiceQuerySub(CustNmStr,
                                        InvNoStr, True, "", "", True,
                                        "", "", "", "", "", "", "",
                                        Nothing, True, 500, Nothing, "", False, True, qbCommon.InvoiceCollection, True, RetClass,
                                        Nothing, "", "", Nothing, Nothing, "", False,
                                        NameFilterWildCard, DoingNameIteration, pOutReason)

            End If


            If InvoicesFound Then
                DoEvents()
                FormMain.Refresh()

                ' AmtDbl is reused in the loop for each invoice balance, so the record amount is
                ' read again from Flds wherever it is needed below.
                I = qbCommon.InvoiceCollection.Count

                itrnNdx = 0
                For Each qbCommon.InvoiceRet In qbCommon.InvoiceCollection

                    qbCommon.aQBCom.QBGetVal(qbCommon.InvoiceRet.Balance, AmtDbl, False, False, False)
                    ' In name-iteration mode the invoice's customer becomes the record's customer.
                    ' It is written to both field arrays and TheName, and the customer index is
                    ' looked up again, so later lines and log messages use the matched name.
                    If DoingNameIteration Then
                        Flds(sNdxAR(pgmfNAME)) = qbCommon.InvoiceRet.CustomerRef.name
                        TrnsFlds(tNdxAR(pgmfNAME)) = qbCommon.InvoiceRet.CustomerRef.name
                        TheName = qbCommon.InvoiceRet.CustomerRef.name
                        QBAPIV3Cl.ThisCustomerNdx = qbCommon.aQB.GetThisCustomerNdx(TheName, False, False,
                                qbCommon.InvoiceRet.CustomerRef.Value, False, False, False, True, "", -9, 0, "", False, Nothing, pOutReason)
                    End If

                    ' When a reference is given, an invoice is kept only if its customer name
                    ' equals the record name, or the part before the first colon does, ignoring
                    ' case. For example, record "ACME" keeps an invoice for "Acme:Store 5" because
                    ' sAR(0) is "Acme".
                    UpperCustName = UCase(Flds(sNdxAR(pgmfNAME)))
                    If Flds(sNdxAR(pgmfNAME)) <> "" Then
                        If InvNoStr <> "" Then
                            QBAPIV3Cl.QBGetValRN(qbCommon.InvoiceRet.CustomerRef, WorkStr, False, False)
                            If WorkStr <> "00 CONSUMER" Then
                                I = I
                            End If

                            sAR = Split(WorkStr, ":")
                            sarCnt = UBound(sAR)
                            If UCase(WorkStr) <> UpperCustName Then
                                If UCase(UpperCustName) <> UCase(sAR(0)) Then
                                    Continue For
                                End If
                            End If
                        End If
                    End If

                    ' Kept invoices fill the parallel arrays from index zero, with itrnNdx as the
                    ' count. The arrays grow by one slot whenever the index reaches the upper
                    ' bound, so existing entries are preserved.
                    If AmtDbl > 0 OrElse FormSettingsBase.chkQBOInvoiceBalance0BugExists.Checked Then
                        If itrnNdx >= UBound(TrnsNoAR) Then
                            ReDim Preserve TrnsNoAR(itrnNdx + 1)
                            ReDim Preserve TrnsIDAR(itrnNdx + 1)
                            ReDim Preserve TrnsESAR(itrnNdx + 1)
                            ReDim Preserve TrnsBalAmtAR(itrnNdx + 1)
                            ReDim Preserve TrnsXNdxAR(itrnNdx + 1)
                            ReDim Preserve TrnsDateAR(itrnNdx + 1)
                        End If

                        TrnsNoAR(itrnNdx) = qbCommon.InvoiceRet.DocNumber
                        TrnsIDAR(itrnNdx) = qbCommon.InvoiceRet.Id
                        TrnsESAR(itrnNdx) = qbCommon.InvoiceRet.SyncToken
                        TrnsDateAR(itrnNdx) = qbCommon.InvoiceRet.MetaData.CreateTime
                        TrnsBalAmtAR(itrnNdx) = AmtDbl
                        itrnNdx = itrnNdx + 1
                    End If
                Next
                ' No invoice was kept. With "don't apply" on, the payment is created, or its
                ' TotalAmt updated, using RPTotalSoFarDbl. With apply-on-error on, SkipSPLs is
                ' set. Otherwise the user is asked: Cancel returns False, and any other answer
                ' sets SkipSPLs and clears RPDoing unless partial payments are on.
                If itrnNdx = 0 Then
                    Msg = "Receive Payment - No unpaid Invoices found for Cust=" & Flds(sNdxAR(pgmfNAME)) &
                        ", amt=" & Flds(sNdxAR(pgmfAMOUNT)) & ",Date=" & TheDate & ", rec#=" & InCnt & vbTab & TheDate
                    If FormMain.chkRPInvNotMatchingDontApply.Checked Then
                        Msg = "Will leave payment unapplied - " & Msg
                        WriteLogFormated(Flds(sNdxAR(pgmfNAME)), Flds(sNdxAR(pgmfDOCNUM)), InCntWorkingOn, Msg,
                                         "ReceivePayment", "INFO", "", "", "", False)

                        WorkStr = Flds(sNdxAR(pgmfDOCNUM))
                        WorkStr = ""
                        B = False
                        If B Then
                            If Not ReceivePaymentLineAddSubIIF(CStr(Math.Round(-FixVal(Flds(sNdxAR(pgmfAMOUNT)), False, True), 2, MidpointRounding.AwayFromZero)),
                                                               "", "", False, "", True, False, pOutReason) Then
                                If retB <> vbCancel Then
                                    GoTo 777
                                Else
                                    GoTo 999
                                End If
                            End If
                        Else

                            ' A payment object only exists once some earlier call has created one,
                            ' so it is created here when missing; otherwise only its total is
                            ' updated.
                            If qbCommon.ReceivePaymentAdd Is Nothing Then
                                If Not ReceivePaymentAddSubIIF(tNdxAR, Flds, True, Format(RPTotalSoFarDbl, FormatAmt), False, "", Nothing, pOutReason) Then
                                    GoTo 999
                                End If
                            Else
                                qbCommon.ReceivePaymentAdd.TotalAmt = RPTotalSoFarDbl
                            End If
                        End If

                    ElseIf FormInternal.chkRPAAifErr.Checked Then
                        SkipSPLs = True
                    Else

                        Call DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & InCnt & vbTab & Flds(sNdxAR(pgmfAMOUNT)) & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
                        If retB = vbCancel Then
                            FormMain.lblMsg.Text = "Import Canceled (DRP2734)"
                            pOutReason = FormMain.lblMsg.Text
                            GoTo 999
                        Else
                            SkipSPLs = True
                            If Not FormMain.chkRPDoPartialPayments.Checked Then

                                RPDoing = ""

                            End If
                        End If
                    End If
                Else
                    ' Removes commas and negates, so "-1,250.00" becomes a PayAmt of 1250. The
                    ' first pass looks for an invoice whose balance plus terms discount equals the
                    ' payment exactly. For example, a balance of 1200 with a discount of 50
                    ' matches 1250; a line is added for it and control goes to 444.
                    WorkStr = Replace(Flds(sNdxAR(pgmfAMOUNT)), ",", "")
                    PayAmt = -Val(WorkStr)
                    CustLeft = RPTotalSoFarDbl

                    For I = 0 To itrnNdx - 1
                        If PayAmt = TrnsBalAmtAR(I) + TermsDiscountAmtDbl OrElse FormSettingsBase.chkQBOInvoiceBalance0BugExists.Checked Then
                            IX = IX + 1
                            WasUnApp = True
                            If Not ReceivePaymentLineAddSubIIF(Flds(sNdxAR(pgmfAMOUNT)), TrnsIDAR(I), "", False, "", True, False, pOutReason) Then
                                I = I
                            End If
                            If PayAmt <= TrnsBalAmtAR(I) + TermsDiscountAmtDbl OrElse FormSettingsBase.chkQBOInvoiceBalance0BugExists.Checked Then
                                GoTo 444
                            End If
                        End If
                    Next
                    ' When the checkbox is on, the first pass accepts every invoice, so the
                    ' spreading pass below is never needed.
                    If FormSettingsBase.chkQBOInvoiceBalance0BugExists.Checked Then
                        GoTo 444
                    End If
                    ' Fills invoices in the order they were returned. An invoice that can absorb
                    ' the remaining PayAmt gets a line for that rest, and TotalAmt is set to the
                    ' two-decimal running total. Otherwise the invoice is paid in full and the
                    ' rest carries on. For example, PayAmt 700 over balances 500 and 300 gives a
                    ' line of 500, then a line of 200.
                    For I = 0 To itrnNdx - 1
                        IX = IX + 1
                        If PayAmt <= TrnsBalAmtAR(I) + TermsDiscountAmtDbl OrElse FormSettingsBase.chkQBOInvoiceBalance0BugExists.Checked Then
                            WasUnApp = True

                            Call ReceivePaymentLineAddSubIIF(CStr(Math.Round(-PayAmt, 2, MidpointRounding.AwayFromZero)), TrnsIDAR(I), "", False, "", True, False, "")
                            qbCommon.ReceivePaymentAdd.TotalAmt = CDbl(Microsoft.VisualBasic.Compatibility.VB6.Support.Format(RPTotalSoFarDbl, "0.00"))
                            qbCommon.ReceivePaymentAdd.TotalAmtSpecified = True

                            GoTo 444
                        Else
                            Call ReceivePaymentLineAddSubIIF(CStr(-TrnsBalAmtAR(I)), TrnsIDAR(I), "", False, "", False, False, "")

                            CustLeft = CustLeft - TrnsBalAmtAR(I)
                            WasUnApp = True
                            PayAmt = PayAmt - TrnsBalAmtAR(I)
                            ' CustLeft starts at RPTotalSoFarDbl and drops by each full balance.
                            ' The loop stops once it reaches zero, and control then falls through
                            ' to 777 and on to success.
                            If CustLeft <= 0.0 Then Exit For

                        End If

                    Next

                    ' No invoice took any of the payment. With "don't apply" on, one line with no
                    ' invoice ID carries the full amount. Otherwise the user is asked. With
                    ' partial payments on, a second notice follows and the record still ends as
                    ' success; with them off, SkipSPLs is set and False is returned.
                    If Not WasUnApp Then

                        Msg = "No matching unpaid invoice/amt found for name=" & TrnsFlds(tNdxAR(pgmfNAME)) &
                    " inv=" & InvNoStr & ", inv amt#=" & Flds(sNdxAR(pgmfAMOUNT)) & ", apx row=" & InCnt &
                      ", Date=" & TrnsFlds(tNdxAR(pgmfDATE)) & ", rec#=" & InCnt
                        If FormMain.chkRPInvNotMatchingDontApply.Checked Then
                            Msg = "Will leave payment unapplied - " & Msg


                            Call WriteLogFormated(Flds(sNdxAR(pgmfNAME)), Flds(sNdxAR(pgmfDOCNUM)), InCntWorkingOn, Msg,
                                              "ReceivePayment", "INFO", "", "", "", False)

                            If Not ReceivePaymentLineAddSubIIF(CStr(Math.Round(-FixVal(Flds(sNdxAR(pgmfAMOUNT)), False, True), 2, MidpointRounding.AwayFromZero)),
                                                               "", "", False, "", True, False, pOutReason) Then
                                If retB <> vbCancel Then
                                    GoTo 777
                                Else
                                    GoTo 999
                                End If
                            End If
                            GoTo 777

                        End If

                        Call DoErrorsNoReturnStdCancel(Msg, "ERROR" & vbTab & InCnt & vbTab & Flds(sNdxAR(pgmfAMOUNT)) & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation",
                                  MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")

                        If retB = vbCancel Then
                            FormMain.lblMsg.Text = "Operation canceled (328367)"
                            Exit Function
                        End If
                        If FormMain.chkRPDoPartialPayments.Checked Then
                            Msg = "No matching unpaid invoice/amt (doing partial) found for name=" & TrnsFlds(tNdxAR(pgmfNAME)) &
                      " inv=" & InvNoStr & ", inv amt#=" & Flds(sNdxAR(pgmfAMOUNT)) & ", apx row=" & InCnt &
                        ", Date=" & TrnsFlds(tNdxAR(pgmfDATE)) & ", rec#=" & InCnt
                            Call DoErrorsNoReturnStdCancel(Msg, "ERROR" & vbTab & InCnt & vbTab & Flds(sNdxAR(pgmfAMOUNT)) & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation",
                                    MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")

                        Else

                            SkipSPLs = True
                            pOutReason = Msg
                            GoTo 999
                        End If
                    End If

                End If

            Else
                ' The query found nothing. If the transaction's document number equals the
                ' reference, or apply-on-error is on, a line with no invoice ID takes the amount
                ' and control ends through 777.
                WhereAT = "DRP, Receive Payment - No Invoices found for Cust "
                Msg = "Receive Payment - No UNPAID Invoices found for Cust=" & Flds(sNdxAR(pgmfNAME)) & ", Inv=" & InvNoStr &
                    ", amt=" & Flds(sNdxAR(pgmfAMOUNT)) & ",Date=" & TheDate & ", rec#=" & InCnt & vbTab & TheDate
                GetFldTrnsNdxIfThere(WorkStr, pgmfDOCNUM, False, False)
                If WorkStr = InvNoStr OrElse FormInternal.chkRPAAifErr.Checked Then
                    RPDoing = ""
                    Call ReceivePaymentLineAddSubIIF(Flds(sNdxAR(pgmfAMOUNT)), "", "", True, "", False, False, "")

                    SkipSPLs = True
                    GoTo 777
                End If

                Call DoErrorsNoReturnCancel(Msg, "WARNING" & vbTab & InCnt & vbTab & Flds(sNdxAR(pgmfAMOUNT)) & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
                If retB = vbCancel Then
                    FormMain.lblMsg.Text = "Operation Canceled (DRP2791)"
                    GoTo 999
                End If

                ' The unapplied amount is always positive: -250 and 250 both give 250. The payment
                ' is created first if needed. The function still returns False, with the message
                ' as the reason.
                UnAppAmtDec = CDec(FixVal(Flds(sNdxAR(pgmfAMOUNT)), False, True))
                If UnAppAmtDec < 0 Then
                    UnAppAmtDec = -UnAppAmtDec
                End If
                SkipSPLs = True
                If qbCommon.ReceivePaymentAdd Is Nothing Then
                    If Not ReceivePaymentAddSubIIF(tNdxAR, Flds, False, TrnsFlds(tNdxAR(pgmfAMOUNT)), False, "", Nothing, pOutReason) Then
                        GoTo 999
                    End If
                End If

                qbCommon.ReceivePaymentAdd.UnappliedAmt = UnAppAmtDec
                qbCommon.ReceivePaymentAdd.UnappliedAmtSpecified = True
                pOutReason = Msg
                GoTo 999

333:
                Call ReceivePaymentLineAddSubIIF(Flds(sNdxAR(pgmfAMOUNT)), "", "", True, "", False, False, "")

                SkipSPLs = True


            End If

777:
            ' T22 is the only entry into T0000 and it sets invFoundAt to 2, so control goes on to
            ' TT22 and success. Any other value ends the program through CloseWmsg.
            Select Case invFoundAt
                Case 1
                    GoTo TT00
                Case 2
                    GoTo TT22

            End Select

            Call CloseWmsg($"Do Receipt Payments No where to return {invFoundAt}")

        Catch ex As Exception
            ' The reason joins Err.Number, the exception message and any inner message. The user
            ' is prompted, and the function then returns the default False.
            pOutReason = "Do receive Payments Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If MyTesting Then
                Debugger.Break()
            End If
            Call DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                                   "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try

    End Function

    ''' <summary>
    ''' Spreads the payment over the customer's unpaid invoices. It resets RPTotalSoFarDbl, queries
    ''' the invoices, appends those with a positive balance to the shared arrays, and calls
    ''' DoThisPayment4Line until RunningPaymentAmtDbl is used up or nothing fits. It returns True on
    ''' success (label 111, or the unapplied branch after label 22) and False otherwise.
    ''' DoReceivePayments treats False from the T11 path as a signal to create an auto-apply payment
    ''' instead.
    ''' </summary>
    Private Function RPGetInvoicesFromCust(Optional ByRef pJustForApply As Boolean = False, Optional ByRef pFrom As String = "RP",
                                           Optional ByRef pOutReason As String = "") As Boolean
        Dim I As Short
        Dim J As Short
        Dim CustFilterWildCard As String = ""
        Dim IsDoingTooManyIntuitBugs As Boolean = False
        Dim CustName As String = ""
        Dim DebugLocal As String = "RP Get Invoices From Cust Entered JustForApply-" & pJustForApply & " from=" & pFrom
        Dim CustTBal As String
        Dim ReasonStr As String
        Dim FoundAt As Short
        Dim StartNdx As Short
        Dim WasPaymentApplied As Boolean
        Dim TmpInvoiceAmt As Double
        Dim TheInvNo As String
        Dim TheTAcct As String
        Dim FoundThisInvAmt As Double
        Dim DebugBoolean As Boolean
        Dim FoundTrns As Boolean
        Dim addToTotAmtDbl As Double
        Dim RetJMode As Boolean

        Call fnDebug(DebugLocal, 5, False, True, True, False, "")

        Try

            CustName = Flds(sNdxAR(pgmfNAME))
            If thisPV >= 7 Then
                CustFilterWildCard = FormMain.txtNameWildCards.Text
                IsDoingTooManyIntuitBugs = (FormMain.chkStartsWith4Cust.Checked OrElse CustFilterWildCard <> "")
                If CustFilterWildCard <> "" AndAlso CustName.EndsWith(CustFilterWildCard) Then
                    CustName = Left(CustName, CustName.Length - CustFilterWildCard.Length)
                End If
            End If

            addToTotAmtDbl = 0

            ' Unless chkRPDontCMApply is on, the terms discount is added to every invoice balance
            ' in the comparisons below. For example, a balance of 480 with a discount of 20
            ' exactly matches a payment of 500.
            If Not FormMain.chkRPDontCMApply.Checked Then
                addToTotAmtDbl = TermsDiscountAmtDbl
            End If
            ' Discards the total gathered in DoReceivePayments; from here on the spread uses
            ' RunningPaymentAmtDbl.
            RPTotalSoFarDbl = 0.0
            If InCntWorkingOn >= 1110 Then
                I = I
            End If

            ' Callers that pass a pFrom other than "RP" are refused when apply-on-error is on, and
            ' False is returned.
            If FormInternal.chkRPAAifErr.Checked AndAlso pFrom <> "RP" Then
                Msg = "RP for Cust Auto Apply is not supported "
                pOutReason = Msg
                Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate",
                        MsgBoxStyle.YesNo, 7, False, False, True, True)
                GoTo 999
            End If

            ' A blank customer column is filled from the transaction line. If it is still blank,
            ' the user is prompted and False is returned.
            If sNdxAR(pgmfNAME) > -1 Then
                If Flds(sNdxAR(pgmfNAME)) = "" Then
                    If tNdxAR(pgmfNAME) > -1 Then
                        Flds(sNdxAR(pgmfNAME)) = TrnsFlds(tNdxAR(pgmfNAME))
                    End If
                    If Flds(sNdxAR(pgmfNAME)) = "" Then
                        Msg = "no customer specified rec=" & InCnt
                        pOutReason = Msg
                        Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate",
                            MsgBoxStyle.YesNo, 7, False, False, True, True)
                        GoTo 999
                    End If
                End If
            End If

            CustTBal = ""
            ReasonStr = ""

            DebugBoolean = MyTesting

            ' CBool on the text makes "0" turn the window off, while non-numeric text raises an
            ' exception that the handler below catches. ReasonStr becomes the record date plus
            ' that many days and goes in the query's second date position. CustTBal is computed
            ' and then cleared, so the first date position stays empty.
            If FormMain.txtRPDaysBack.Text <> "" Then
                If CBool(FormMain.txtRPDaysBack.Text) Then
                    If IsDate(TheDate) Then
                        ReasonStr = CStr(Date.FromOADate(CDate(TheDate).ToOADate() + Val(FormMain.txtRPDaysBack.Text)))
                        CustTBal = CStr(Date.FromOADate(CDate(TheDate).ToOADate() - Val(FormMain.txtRPDaysBack.Text)))
                        CustTBal = ""
                    End If
                End If
            End If
            ' Amount left to spread, positive for a negative record amount. The loops below test
            ' it again after every DoThisPayment4Line call.
            RunningPaymentAmtDbl = -PaymentAmtDbl

            If InCntWorkingOn >= 55 Then
                I = I
            End If

            I = I

            ' Clearing first stops invoices from an earlier query being counted again, since the
            ' query fills this same collection.
            If Not qbCommon.InvoiceCollection Is Nothing Then
                qbCommon.InvoiceCollection.Clear()
            End If

            ' The query uses the transaction-line name, not the stripped copy. If it fails,
            ' apply-on-error adds a line with no invoice ID and returns True. Otherwise a line is
            ' added under the payment-method value and False is returned either way, which sends
            ' DoReceivePayments to its fallback.
            If Not qbCommon.aQBCom.InvoiceQuerySub(TrnsFlds(tNdxAR(pgmfNAME)),
                                   "", True, "", "", True, CustTBal, ReasonStr,
                                    "", "", "", "", "", Nothing, True, 500, Nothing, "", True, True,
                                   qbCommon.InvoiceCollection, False, QBCommonCL.enPaidStatus.Unpaid, Nothing, "", "", Nothing, Nothing, "", False,
                                                  CustFilterWildCard, IsDoingTooManyIntuitBugs, pOutReason) Then

                Msg = "No Matching Customer Invoices found for this customer, Cust=" & TrnsFlds(tNdxAR(pgmfNAME)) & ", inv=" & InvNoStr &
                    ", amt=" & Flds(sNdxAR(pgmfAMOUNT)) & ", rec#=" & InCnt

                If FormInternal.chkRPAAifErr.Checked Then
                    If pFrom <> "RP" Then
                        Msg = "RP for Cust Auto Apply is not supported "
                        pOutReason = Msg
                        Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate",
                            MsgBoxStyle.YesNo, 7, False, False, True, True)
                        GoTo 999

                    End If
                    Call ReceivePaymentLineAddSubIIF(Flds(sNdxAR(pgmfAMOUNT)), "", "", True, "", False, False, "")
                    SkipSPLs = True

                    GoTo 111

                End If
                GetFldTrnsNdxIfThere(TheTAcct, pgmfPayMeth, False, False)

                If Not ReceivePaymentLineAddSubIIF(Flds(sNdxAR(pgmfAMOUNT)), "", "", True, TheTAcct, False, False, pOutReason) Then
                    DebugLocal = "RP Get Invoices from Cust - Receive Payment Line Add Sub IIF Failed " & pOutReason
                    Call fnDebug(DebugLocal, 5, False, True, True, False, "")
                End If
                GoTo 999
            End If

            I = qbCommon.InvoiceCollection.Count
            If InCntWorkingOn >= 55 Then
                I = I
            End If
            Call fnDebug("RP Get Invoices From Cust invoice count=" & qbCommon.InvoiceCollection.Count, 5, False, True, True, False, "")

            ' Invoices with a positive balance are appended from the current itrnNdx onward,
            ' growing all six arrays together so that one index describes one invoice.
            For Each qbCommon.InvoiceRet In qbCommon.InvoiceCollection

                qbCommon.aQBCom.QBGetVal(qbCommon.InvoiceRet.Balance, TmpInvoiceAmt, False, False, False)

                ' TheTAcct holds the invoice customer name here, then is reused below for the
                ' document number.
                qbCommon.aQBCom.QBGetValFN(qbCommon.InvoiceRet.CustomerRef, TheTAcct, False, False)
                qbCommon.aQBCom.QBGetVal(qbCommon.InvoiceRet.DocNumber, TheInvNo, False, False, False)
                Call fnDebug("RP Get Invoices From Cust RefNo=" & TheInvNo & " Cust=" & TheTAcct & " Bal=" & TmpInvoiceAmt, 5, False, True, True, False, "")

                ' A customer mismatch does not drop the invoice; in testing it only records the
                ' name in SpecCMName.
                If UCase(TheTAcct) <> UCase(TrnsFlds(tNdxAR(pgmfNAME))) Then
                    If MyTesting Then
                        SpecCMName = TheTAcct
                    End If
                End If
                If TmpInvoiceAmt > 0.0 Then
                    If itrnNdx >= UBound(TrnsNoAR) Then
                        ReDim Preserve TrnsNoAR(itrnNdx + 1)
                        ReDim Preserve TrnsIDAR(itrnNdx + 1)
                        ReDim Preserve TrnsESAR(itrnNdx + 1)
                        ReDim Preserve TrnsBalAmtAR(itrnNdx + 1)
                        ReDim Preserve TrnsXNdxAR(itrnNdx + 1)
                        ReDim Preserve TrnsDateAR(itrnNdx + 1)
                    End If

                    ' The document number is read inside its own handler, so a failure there keeps
                    ' that slot's previous number but still records the ID, token, date and
                    ' balance.
                    Try
                        qbCommon.aQBCom.QBGetVal(qbCommon.InvoiceRet.DocNumber, TheTAcct, False, False, False)

                        TrnsNoAR(itrnNdx) = TheTAcct
                    Catch ex As Exception
                        I = I
                    End Try
                    TrnsIDAR(itrnNdx) = qbCommon.InvoiceRet.Id
                    TrnsESAR(itrnNdx) = qbCommon.InvoiceRet.SyncToken
                    TrnsDateAR(itrnNdx) = qbCommon.InvoiceRet.MetaData.CreateTime
                    TrnsBalAmtAR(itrnNdx) = TmpInvoiceAmt
                    itrnNdx = itrnNdx + 1

                Else
                    I = I
                End If
            Next
            I = I
            ' No invoice had a balance. Apply-on-error puts the whole remaining amount on a line
            ' with no invoice ID and returns True. Otherwise the user is asked; Cancel restores
            ' the controls, and either way False is returned.
            If itrnNdx = 0 Then
                Msg = "No Matching Unpaid Invoices Found, rec#=" & InCnt
                If FormInternal.chkRPAAifErr.Checked Then
                    If pFrom <> "RP" Then
                        Msg = "RP for Cust Auto Apply is not supported "
                        pOutReason = Msg
                        Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate",
                        MsgBoxStyle.YesNo, 7, False, False, True, True)
                        GoTo 999
                    End If

                    Call ReceivePaymentLineAddSubIIF(CStr(-RunningPaymentAmtDbl), "", "", True, "", False, False, "")
                    SkipSPLs = True
                    GoTo 111

                Else
                    Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & Flds(sNdxAR(pgmfAMOUNT)) & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                    If retB = vbCancel Then
                        FormMain.lblMsg.Text = "Operation Terminate (RP393OD)"
                        Call SetCtls(True, Nothing)
                        GoTo 999
                    Else
                        If Not FormMain.chkDoPartialPayments.Checked Then
                            RPDoing = ""
                            SkipSPLs = True
                        End If

                    End If

                    pOutReason = "Skipping SPLS  2"
                    GoTo 999
                End If

            End If

            ' Runs while money remains and J, which starts at the invoice count and is passed by
            ' reference, stays positive. Each pass tries the referenced invoice, then an exact
            ' amount match, then a fill pass. Invoices already used are recognised by the
            ' "--Done--" prefix on their ID and skipped, and so are those with a zero balance.
            StartNdx = 0
            J = itrnNdx
            Do While Not (RunningPaymentAmtDbl <= 0) AndAlso J > 0

                ' For the invoice whose number matches the reference, a full fit pays the whole
                ' balance; otherwise FoundThisInvAmt is set to the remaining money for a partial
                ' line. For example, 300 left against a balance of 500 becomes a partial payment
                ' of 300. Under one cent left jumps to label 22.
                If InvNoStr <> "" Then
                    For FoundAt = 0 To itrnNdx - 1
                        If UCase(TrnsNoAR(FoundAt)) = UCase(InvNoStr) Then
                            If TrnsBalAmtAR(FoundAt) = 0 Then Continue For
                            If TrnsIDAR(FoundAt).StartsWith("--Done--") Then Continue For
                            If RunningPaymentAmtDbl >= TrnsBalAmtAR(FoundAt) + addToTotAmtDbl Then
                                Call DoThisPayment4Line(pFrom, J, FoundThisInvAmt, FoundAt, addToTotAmtDbl, WasPaymentApplied, FoundTrns,
                                                        "--Done--", FoundAt, True, False, "", False, "", "")
                                If RunningPaymentAmtDbl < 0.01 Then
                                    GoTo 22
                                End If
                                Exit For
                            ElseIf RunningPaymentAmtDbl < (TrnsBalAmtAR(FoundAt) + addToTotAmtDbl) AndAlso
                                TrnsBalAmtAR(FoundAt) <> 0.0 AndAlso Not TrnsIDAR(FoundAt).StartsWith("--Done--") AndAlso RunningPaymentAmtDbl > 0 Then
                                FoundThisInvAmt = RunningPaymentAmtDbl
                                Call DoThisPayment4Line(pFrom, J, FoundThisInvAmt, FoundAt, addToTotAmtDbl, WasPaymentApplied, FoundTrns,
                                                        "--Done--", FoundAt, True, False, "", False, "", "")
                                If RunningPaymentAmtDbl < 0.01 Then
                                    GoTo 22
                                End If
                            End If
                        End If
                    Next
                End If

                ' An exact match of remaining money to balance plus discount is applied and ends
                ' the spread. If DoThisPayment4Line fails, Cancel in retB leads to False; anything
                ' else leads to label 22.
                For FoundAt = StartNdx To itrnNdx - 1
                    If MyTesting AndAlso itrnNdx > 5000 AndAlso FoundAt > 100 Then Exit For
                    If RunningPaymentAmtDbl = (TrnsBalAmtAR(FoundAt) + addToTotAmtDbl) AndAlso TrnsBalAmtAR(FoundAt) <> 0.0 AndAlso Not TrnsIDAR(FoundAt).StartsWith("--Done--") AndAlso RunningPaymentAmtDbl > 0 Then

                        If Not DoThisPayment4Line(pFrom, J, FoundThisInvAmt, FoundAt, addToTotAmtDbl, WasPaymentApplied, FoundTrns,
                                                        "--Done--", FoundAt, True, False, "", False, "", pOutReason) Then
                            If retB <> vbCancel Then
                                GoTo 22
                            Else
                                GoTo 999
                            End If
                        End If
                        WasPaymentApplied = True
                        GoTo 22
                    End If
                Next
                ' The matching-first option pays the first invoice that fits in full, then leaves
                ' this For so the outer loop starts the exact-match search again. An invoice
                ' larger than the rest is partially filled.
                If FormMain.chkRPMultiDoMatchingAmtsFirst.Checked Then
                    For FoundAt = 0 To itrnNdx - 1
                        If TrnsBalAmtAR(FoundAt) = 0 Then Continue For
                        If TrnsIDAR(FoundAt).StartsWith("--Done--") Then Continue For
                        If RunningPaymentAmtDbl >= TrnsBalAmtAR(FoundAt) + addToTotAmtDbl AndAlso RunningPaymentAmtDbl > 0 Then
                            Call DoThisPayment4Line(pFrom, J, FoundThisInvAmt, FoundAt, addToTotAmtDbl, WasPaymentApplied, FoundTrns,
                                                        "--Done--", FoundAt, True, False, "", False, "", "")
                            If RunningPaymentAmtDbl < 0.01 Then
                                GoTo 22
                            End If
                            Exit For
                        ElseIf RunningPaymentAmtDbl < (TrnsBalAmtAR(FoundAt) + addToTotAmtDbl) AndAlso
                        TrnsBalAmtAR(FoundAt) <> 0.0 AndAlso Not TrnsIDAR(FoundAt).StartsWith("--Done--") AndAlso RunningPaymentAmtDbl > 0 Then
                            If MyTesting Then

                            End If
                            FoundThisInvAmt = RunningPaymentAmtDbl
                            Call DoThisPayment4Line(pFrom, J, FoundThisInvAmt, FoundAt, addToTotAmtDbl, WasPaymentApplied, FoundTrns,
                                                        "--Done--", FoundAt, True, False, "", False, "", "")
                            If RunningPaymentAmtDbl < 0.01 Then
                                GoTo 22
                            End If

                        End If
                    Next
                    I = I
                Else
                    ' By default, after a full fit the For keeps going only when multi-invoice is
                    ' on and thisPV is 7 or more. A partial fill always ends the spread at label
                    ' 22, and WasPaymentApplied is set only when that call succeeds.
                    For FoundAt = 0 To itrnNdx - 1
                        If TrnsBalAmtAR(FoundAt) = 0 Then Continue For
                        If TrnsIDAR(FoundAt).StartsWith("--Done--") Then Continue For
                        If RunningPaymentAmtDbl >= TrnsBalAmtAR(FoundAt) + addToTotAmtDbl Then
                            Call DoThisPayment4Line(pFrom, J, FoundThisInvAmt, FoundAt, addToTotAmtDbl, WasPaymentApplied, FoundTrns,
                                                        "--Done--", FoundAt, True, False, "", False, "", "")
                            If RunningPaymentAmtDbl < 0.01 Then
                                GoTo 22
                            End If
                            If Not FormMain.chkRPMulti.Checked Then
                                Exit For
                            ElseIf thisPV < 7 Then
                                Exit For
                            ElseIf FoundAt >= itrnNdx Then
                                Exit For
                            End If
                            StartNdx = 0

                        ElseIf RunningPaymentAmtDbl < (TrnsBalAmtAR(FoundAt) + addToTotAmtDbl) Then
                            FoundThisInvAmt = RunningPaymentAmtDbl
                            If Not DoThisPayment4Line(pFrom, J, FoundThisInvAmt, FoundAt, addToTotAmtDbl, WasPaymentApplied, FoundTrns,
                                                        "--Done--", FoundAt, True, False, "", False, "", pOutReason) Then
                                GoTo 22
                            Else
                                WasPaymentApplied = True
                                GoTo 22
                            End If
                        End If
                    Next
                End If
            Loop

22:
            ' Nothing was applied. Auto-apply on error passes the remainder on a line with no
            ' invoice ID. Otherwise the user is asked, and unless partial payments are on, the
            ' remaining amount is set as unapplied.
            If Not WasPaymentApplied Then

                Msg = "No Matching Unpaid Invoices were found for cust=" & Flds(sNdxAR(pgmfNAME)) &
                    ", inv amt#=" & Flds(sNdxAR(pgmfAMOUNT)) & ", rec#=" & InCnt

                ' A saveNdx above 2 adds a warning that part of the update may already have been
                ' done.
                If saveNdx > 2 Then
                    Msg = "*** PARTIAL UPDATE MAY HAVE BEEN DONE *** err on =" & CStr(saveNdx) & " " & Msg
                End If
                If FormInternal.chkRPAAifErr.Checked Then
                    Call ReceivePaymentLineAddSubIIF(CStr(-RunningPaymentAmtDbl), "", "", True, "", False, False, "")

                Else
                    Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & Flds(sNdxAR(pgmfAMOUNT)) & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, True)
                    If retB = vbCancel Then
                        FormMain.lblMsg.Text = "Operation Terminated (RP3939)"
                        Call SetCtls(True, Nothing)
                        pOutReason = FormMain.lblMsg.Text
                        GoTo 999
                    Else
                        If Not FormMain.chkDoPartialPayments.Checked Then
                            ' With partial payments off, the payment is created without auto-apply
                            ' if needed, and the remaining money becomes its unapplied amount. For
                            ' example, 125.50 left gives an UnappliedAmt of 125.50 and a True
                            ' result; every other path here returns False.
                            If qbCommon.ReceivePaymentAdd Is Nothing Then
                                If Not ReceivePaymentAddSubIIF(tNdxAR, Flds, False, TrnsFlds(tNdxAR(pgmfAMOUNT)), False, "", Nothing, pOutReason) Then
                                    GoTo 999
                                End If
                            End If
                            qbCommon.ReceivePaymentAdd.UnappliedAmt = CDec(RunningPaymentAmtDbl)
                            qbCommon.ReceivePaymentAdd.UnappliedAmtSpecified = True
                            RetJMode = True
                        End If

                    End If
                End If

                GoTo 999
            Else
                ' TotalAmt comes from the transaction-line amount with commas removed and two
                ' decimals, so "1,250.5" becomes 1250.5.
                qbCommon.ReceivePaymentAdd.TotalAmt =
                        CDbl(Format(Val(Replace(TrnsFlds(tNdxAR(pgmfAMOUNT)), ",", "")), "0.00"))
                ' More than a cent left over: with multi-invoice on, an auto-apply payment for the
                ' leftover is tried, and True means success. If that fails, or multi-invoice is
                ' off, a warning follows; Cancel returns False and any other answer ends as
                ' success.
                If RunningPaymentAmtDbl > 0.01 Then
                    If FormMain.chkRPMulti.Checked Then
                        If ReceivePaymentAddSubIIF(tNdxAR, Flds, True, RunningPaymentAmtDbl, True, "", Nothing, "") Then
                            GoTo 111
                        End If
                        Msg = "There payment amount was more than the invoices found and an auto apply failed" & vbCrLf &
                              "Amount Left Over=" & Format(RunningPaymentAmtDbl, "$#,##0.00") & " Rec#=" &
                              InCntWorkingOn & ", Cust=" & TheName & ", RefNo=" & TheRefNo
                        Call DoErrorsNoReturnStdCancel(Msg, "WARNING",
                                    "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False,
                                              False, True, 1, True, "")
                        If retB = vbCancel Then
                            FormMain.lblMsg.Text = "Import Aborted (DRP2743)"
                            GoTo 999
                        End If
                    Else
                        Msg = "There payment amount was more than the invoices found and Multi-invoice is not checked" & vbCrLf &
                      "Amount Left Over=" & Format(RunningPaymentAmtDbl, "$#,##0.00") & " Rec#=" &
                              InCntWorkingOn & ", Cust=" & TheName & ", RefNo=" & TheRefNo
                        Call DoErrorsNoReturnStdCancel(Msg, "WARNING",
                                "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False,
                                   False, True, 1, True, "")
                        If retB = vbCancel Then
                            FormMain.lblMsg.Text = "Import Aborted (DRP2743)"
                            GoTo 999
                        End If

                    End If
                End If
            End If

111:

            RetJMode = True

        Catch ex As Exception
            ' The reason joins Err.Number and the messages. After the prompt, control reaches 999,
            ' and the result is False unless the unapplied branch had already set it.
            pOutReason = "Get Invoices from Cust Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If MyTesting Then
                Debugger.Break()
            End If
            Call DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                                 "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
            GoTo 999
        End Try

        GoTo 999

999:
        DebugLocal = "RP Get Invoices From Cust Exit " & CStr(RetJMode) & " " & pOutReason & " SkipSPLs=" & SkipSPLs
        Call fnDebug(DebugLocal, 5, False, True, True, False, "")
        Return RetJMode

333:
    End Function

    ''' <summary>
    ''' Scans the lines in AllRecsAR, starting one index before InCntWorkingOn and running up to
    ''' AllRecsPtr, for a line whose account column equals a non-empty TermsDiscount. On a match it
    ''' returns True with that line's amount; it returns False at an ENDTRNS line or at a line too
    ''' short to hold the account column. It overwrites the shared sAR and sarCnt.
    ''' </summary>
    Public Function IsTermsDiscount(ByRef pOutNdx As Integer, ByRef pTermsDiscountAmtDbl As Double) As Boolean
        On Error GoTo L0
        pTermsDiscountAmtDbl = 0.0
        For I As Integer = InCntWorkingOn - 1 To AllRecsPtr
            sAR = Split(AllRecsAR(I), vbTab)
            sarCnt = UBound(sAR)
            If sNdxAR(pgmfACCNT) > sarCnt Then
                Return False
            End If
            ' Lines with a single column are neither matched nor treated as the end; the scan
            ' moves past them.
            If sarCnt > 0 Then
                If sAR(sNdxAR(pgmfACCNT)) = TermsDiscount AndAlso TermsDiscount <> "" Then
                    pTermsDiscountAmtDbl = FixVal(sAR(sNdxAR(pgmfAMOUNT)), False, True)
                    Return True
                End If
                If UCase(sAR(sNdxAR(0))) = "ENDTRNS" Then
                    Exit For
                End If
            End If
        Next
        Return False
L0:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Is Terms Discount Err=" & Ern & " " & Erd
        ' In testing, Resume runs the failing statement again after the break. Otherwise the error
        ' is reported and the function returns its default False.
        If MyTesting Then
            Debugger.Break()
            Resume
        Else
            Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End If

    End Function

End Module
