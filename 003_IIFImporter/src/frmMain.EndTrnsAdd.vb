' Finishes importing one transaction once its TRNS header and SPL lines have been gathered into
' shared module state (TrnsFlds, saveAR, IPPLineAR, aIIFImporterM, qbCommon). It checks for a stop
' request, adds a sales tax line, skips duplicate reference numbers, reports leftover vendor
' credits and out-of-balance SPLs, and rejects transactions without lines. It then submits the add
' through qbDoRequest. After a successful add it logs and counts the result, may post journal
' entries, credit memo applies or a payment for a paid invoice, and then posts queued journal
' entries. The shared retB holds each dialog's answer and is tested after every call that can
' prompt.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Math
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports EDI.Constants
Imports Bill = Intuit.Ipp.Data.Bill

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Declarations"



#End Region

#Region "Start up"


#End Region

#Region "Form Transactions"

    ''' <summary>
    ''' Returns bOk, which is True after a successful add, and also True when a transaction with no
    ''' lines is accepted by the user and skipped. pOutReason is passed by reference and collects
    ''' the text of the last failure for the caller. Every exit inside the Try goes through
    ''' ExitFunction. The Catch path instead falls out of the Try, so the function returns False
    ''' there without the clear-up call.
    ''' </summary>
    Public Function EndTrnsAddSub(Optional ByRef pDoingInteral As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean

        Dim RetlST As String = "", TempStr As String = "", LineStr As String = "", TheTxnID As String = "", TheARAccntValue As String = "", TheARAccnt As String = "", TheFullApplyFlag As String = ""
        Dim DocNumStr As String
        Dim bOk As Boolean
        Dim I As Integer
        Dim AddedRet As Boolean, B As Boolean, B5 As Boolean
        Dim JustAdded As Object
        Dim TheRetTxnType As TxnTypeEnum
        Dim JEAddedRet As JournalEntry = Nothing
        Dim DeletedSQLs() As Object

        Try
            ' Reset so that later tests against ERRCANCEL see only answers given during this call,
            ' not a value left over from an earlier record.
            retB = 0
            fnDebug("End Trns AddSub entered " & saveNdx, 5, False, True, True, False, "")

            ' Lets the form process a pending Stop click before any work is sent. The flag is
            ' cleared so that the next run does not stop at once, and retB is set to ERRCANCEL so
            ' that the caller ends the import.
            DoEvents()
            If aIIFImporterM.bStop Then
                'must reset
                aIIFImporterM.bStop = False
                retB = ERRCANCEL
                lblMsg.Text = "Stopped"
                GoTo ExitFunction
            End If

            ' Marks the TRNS block as closed and clears the per-transaction search keys before the
            ' add is built.
            bInTrns = False
            aIIFImporterM.IX = 0 'temp
            aIIFImporterM.RPDoing = "" 'receive Payment search key
            aIIFImporterM.CMDoing = ""

            'sales tax treatment during import
            If Not lstOptQBOE.GetItemChecked(1) AndAlso qbCommon.qbCountry = "US" AndAlso aIIFImporterM.dTaxesAR(0) <> 9 AndAlso tNdxAR(pgmfNAME) > -1 Then
                ' The tax line is added only when option 1 is unchecked, the company is US, the
                ' stored tax code is not 9 and a name column exists. A failed add stops processing
                ' only if the user cancelled. Any other failure lets the import go on without the
                ' tax line.
                If Not qbCommon.LineAddSalesTax(TrnsFlds(tNdxAR(pgmfNAME)), "", "", "", "", CStr(aIIFImporterM.dTaxesAR(0)), "", True, "", "", "", "", "", "", False, "", "", "", "", "", "") Then
                    If retB = ERRCANCEL Then
                        GoTo ExitFunction
                    End If
                End If
            End If

            'duplicate ref number check
            GetIfThere(DocNumStr, tNdxAR, pgmfDOCNUM, TrnsFlds, False, 0, False, True, True, "")
            ' The duplicate check runs only when the record carries a document number. A True
            ' result from DoDupCheck means a match, and the record is then discarded at SkipDup
            ' rather than added.
            If Len(DocNumStr) > 0 Then
                AddedRet = DoDupCheck(DocNumStr, "")
                If retB = ERRCANCEL Then
                    GoTo ExitFunction
                End If
                If AddedRet Then
                    WriteLog("INFO" & vbTab & InCnt & vbTab & aIIFImporterM.TheName & vbTab & "Duplicate ref number " & DocNumStr & " skipping " & vbTab & DocNumStr, False, False, "", "", "", "", "", "", "")
                    GoTo SkipDup
                End If
            End If

            If Not CommonM.SkipSPLs Then

                ' A PAYMENT with no SPL lines is handled by its own routine. When that routine
                ' fails, only a retB of 2 (the Cancel result, as the stepping dialog also treats
                ' it) aborts, and any other value carries on with the normal add.
                If ReceivePaymentsMod.SPLCnt = 0 AndAlso qbCommon.DoingTrns = "PAYMENT" Then
                    If Not EndTransAddSubPaymentNoSPLs(pOutReason) Then
                        Select Case retB
                            Case 2
                                GoTo ExitFunction
                            Case Else
                        End Select
                    Else
                        I = I
                    End If

                End If
            End If

            If Not optDupReceivablesNone.Checked Then
                If Not CommonM.SkipSPLs Then
                    If MyTesting Then
                    End If
                End If
            End If

            ' DoVCApplies applies pending vendor credits to the bill payment. Entries that still
            ' hold a transaction ID afterwards were not applied. D2 totals their amounts, while
            ' Msg keeps only the last leftover's text. For example, leftovers of 10.00 and 5.50
            ' give a warning with Amt=15.50.
            If aIIFImporterM.BpVcPtr > 0 Then
                aIIFImporterM.DoVCApplies(TheTxnID, BillPaymentCheckAdd)
                Msg = ""
                D2 = 0
                For I = 0 To aIIFImporterM.BpVcPtr - 1 'ignore 1st unpopulated entry
                    If aIIFImporterM.BpVcTxnIDAR(I) <> "" Then
                        Msg = "Leftover unapplied Vendor Credit memo rec#=" & InCnt & " name=" & aIIFImporterM.TheName & " refno=" & aIIFImporterM.TheRefNo
                        D2 = D2 + aIIFImporterM.BpVcAmtDblAR(I)
                    End If
                Next I
                ' Leftovers that sum to zero raise no warning. When the warning is shown, the
                ' vendor credit arrays are cut back to a single element. After that, No or Cancel
                ' ends the add and Yes carries on.
                If D2 <> 0 Then
                    Msg = Msg & ", Amt=" & VB6.Format(D2, "0.00") & " date=" & aIIFImporterM.TheDate
                    DoErrorsNoReturn(Msg, "WARNING" & vbTab & InCnt & vbTab & Format(D2, "0.00") & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, True)
                    aIIFImporterM.BpVcPtr = 0
                    ReDim aIIFImporterM.BpVcAmtDblAR(0)  'keep 0 unused
                    ReDim aIIFImporterM.BpVCAPAccntAR(0)
                    ReDim aIIFImporterM.BpVcTxnIDAR(0)
                    If retB = ERRCANCEL OrElse retB = MsgBoxResult.No Then
                        GoTo ExitFunction
                    End If
                End If
            End If

            ' When DoingCheck is set, the whole add path below is skipped and the function returns
            ' False through ExitFunction.
            If Not aIIFImporterM.DoingCheck Then
                DoEvents()

                If aIIFImporterM.bStop Then
                    'must reset
                    aIIFImporterM.bStop = False
                    retB = ERRCANCEL
                    GoTo ExitFunction
                End If

                'before savingdata check for spl # mismatch
                'For SalesTransactions the TRNS amount mus be inbalance with the negative of the SPL amounts
                If TrnsFlds IsNot Nothing Then
                    ' The balance check needs a TRNS header and at least one saved SPL line,
                    ' because index 0 of saveAR is never read. SPL amounts carry the opposite sign
                    ' to the TRNS amount, so their sum must cancel it. For example, TRNS 100.00
                    ' with SPLs -60.00 and -40.00 rounds to 0 and passes, while SPLs of -60.00 and
                    ' -39.99 leave 0.01 and raise the warning.
                    If TrnsFlds.Length > 1 Then
                        If TrnsFlds(0) = "TRNS" Then
                            If saveAR IsNot Nothing Then
                                If saveAR.Length > 1 Then
                                    Dim dSpls As Double = 0.0#, dTrns As Double = 0.0#, RetStr As String = ""
                                    Dim SplFlds() As String
                                    GetIfThere(RetStr, tNdxAR, pgmfAMOUNT, TrnsFlds, False, 0, B, True, True, "")
                                    If B Then
                                        dTrns = FixVal(RetStr, False, True)
                                        For I = 1 To saveAR.Length - 1 '0 is always skipped
                                            LineStr = saveAR(I)
                                            SplFlds = Parser2StringArray(LineStr, ParsingDlm, True, pOutReason)

                                            GetIfThere(TempStr, sNdxAR, pgmfAMOUNT, SplFlds, False, 0, B, True, True, "")
                                            ' An SPL whose amount column is missing, or whose
                                            ' amount is not numeric or contains a percent sign,
                                            ' abandons the whole balance check through
                                            ' SkipBalanceCheck. An empty amount is accepted and
                                            ' added through FixVal.
                                            If B AndAlso (TempStr = "" OrElse (IsNumeric(TempStr) AndAlso Not TempStr.Contains("%"))) Then
                                                dSpls = dSpls + FixVal(TempStr, False, True)

                                                ' Outside the US the SPL VAT amounts are added to
                                                ' the SPL total. The warning below, however, only
                                                ' fires for US companies.
                                                If qbCommon.qbCountry <> "US" Then
                                                    GetIfThere(TempStr, sNdxAR, pgmFVATAmount, SplFlds, False, 0, B5, True, True, "")
                                                    If TempStr <> "" Then
                                                        If B5 Then
                                                            dSpls = dSpls + FixVal(TempStr, False, True)
                                                        End If
                                                    End If
                                                End If
                                            Else
                                                GoTo SkipBalanceCheck
                                            End If

                                        Next I
                                        dTrns = dTrns + dSpls
                                        ' The difference is rounded to cents, so sub-cent drift
                                        ' from Double arithmetic does not trigger the warning. The
                                        ' chkTransBalanceDontCheck box turns the check off. Only a
                                        ' cancel ends the add, and any other answer goes on to
                                        ' submit the transaction.
                                        If qbCommon.qbCountry = "US" AndAlso Abs(Round(dTrns, 2)) >= 0.01 AndAlso FormMain.chkTransBalanceDontCheck.Checked = False Then
                                            pOutReason = "Trans is out of balance, TRNS amount=" & RetStr & " SPLs amount=" & Format(dSpls, FormatAmt) & " rec#=" & InCntWorkingOn
                                            DoErrorsNoReturnCancelStop(pOutReason, "WARNING" & vbTab & InCntWorkingOn & vbTab & aIIFImporterM.TheName & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
                                            If retB = ERRCANCEL Then
                                                GoTo ExitFunction
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
SkipBalanceCheck:

                ' A missing type column only fills pOutReason. Processing continues, and a later
                ' message may replace this text.
                If tNdxAR(pgmfTRNSTYPE) < 0 Then
                    pOutReason = "The trns type is missing in this " & TempStr & " transaction. " & LineStr & " Name=" & aIIFImporterM.TheName & " Record#=" & InCntWorkingOn
                End If

                ' Apart from TRANSFER and PAYMENT transactions, a transaction with no built lines
                ' cannot be added. The record is saved through DoSaveS with SkipSPLs set, and the
                ' user is asked whether to continue.
                If qbCommon.DoingTrns <> "TRANSFER" Then 'transfer do not have lines and are custom built here
                    If IPPLineAR Is Nothing OrElse IPPLineAR.Count < 1 Then
                        If TrnsFlds IsNot Nothing Then ' prevent exception
                            'may have been an item line build error,
                            If tNdxAR(pgmfTRNSTYPE) >= 0 AndAlso TrnsFlds(tNdxAR(pgmfTRNSTYPE)) = "PAYMENT" Then
                            Else
                                I = I
                                TempStr = ""
                                If TrnsFlds IsNot Nothing AndAlso tNdxAR(pgmfTRNSTYPE) >= 0 AndAlso TrnsFlds.Length > tNdxAR(pgmfTRNSTYPE) Then
                                    TempStr = TrnsFlds(tNdxAR(pgmfTRNSTYPE))
                                End If
                                If TempStr = "" Then
                                    TempStr = qbCommon.DoingTrns
                                End If
                                LineStr = ""
                                If thisPV < 3 Then
                                    LineStr = "Possible cause is a transaction not supported by this Edition (" & pvLevelsAR(thisPV) & ")."
                                End If

                                SkipSPLs = True

                                DoSaveS()

                                If IPPLineAR Is Nothing Then
                                    RetlST = "Line AR is nothing "
                                Else
                                    RetlST = "Line AR count < 1 "
                                End If
                                LineStr = "RefNo=" & aIIFImporterM.TheRefNo
                                pOutReason = "There are no valid lines associated with this " & qbCommon.DoingTrns & " transaction or the settings are not allowing the transaction type. " & RetlST & LineStr & _
                                    " Name=" & aIIFImporterM.TheName & " Record#=" & InCntWorkingOn

                                ' The dialog is shown when the type column is absent or holds a
                                ' value. A blank type is treated as a silent Yes. Yes returns True
                                ' with SkipSPLs cleared, so the import moves on past this record.
                                ' Any other answer returns False.
                                If tNdxAR(pgmfTRNSTYPE) < 0 OrElse TrnsFlds(tNdxAR(pgmfTRNSTYPE)) <> "" Then
                                    DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")
                                Else
                                    retB = MsgBoxResult.Yes
                                End If
                                If retB <> MsgBoxResult.Yes Then
                                    GoTo ExitFunction
                                Else
                                    bOk = True
                                    SkipSPLs = False
                                    GoTo ExitFunction
                                End If
                            End If
                        End If
                    End If
                End If  'not transfer

                ' A journal that built only one line and has a zero TRNS amount has nothing to
                ' post. After the error dialog it always exits with bOk False, whatever the user
                ' answers.
                If Not IPPLineAR Is Nothing AndAlso IPPLineAR.Count = 1 AndAlso qbCommon.DoingTrns = "GENERAL JOURNAL" Then
                    GetFldTrnsNdxIfThere(TempStr, pgmfAMOUNT, False, False) 'amount
                    If Val(TempStr) = 0 Then
                        GetFldTrnsNdxIfThere(LineStr, pgmfDOCNUM, False, False)
                        pOutReason = "Journal With insufficient non zero SPL lines. Nothing to import.  RefNo=" & LineStr & " Record#=" & InCntWorkingOn
                        DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")

                        GoTo ExitFunction

                    End If
                End If

                ' Preset to -100 so that a value above -1 after the call shows that qbDoRequest
                ' reported a transaction type. Only in that case is the added document number read
                ' back into TempStr.
                TheRetTxnType = CType(-100, TxnTypeEnum)
                ' Sends the add. The later logging, journal entry and credit memo steps read TxnId
                ' and TrnsObj as the transaction just added.
                bOk = qbDoRequest("End Trns Add Sub", True, True, False, OrLineCollection, False, False, False, "", TxnId, "", False, "", TrnsObj, Nothing, Nothing, TheRetTxnType, pOutReason)   'company settings need to be retrieved
                If bOk Then
                    If TheRetTxnType > -1 Then
                        BRIRORO.QBAPIV3Cl.QBGetVal(qbCommon.TrnsObj.DocNumber, TempStr, False, False, False)
                    End If

                End If
                ' The sort list and the assembly and group flags are cleared whether or not the
                ' add succeeded, so they do not carry into the next transaction.
                FormInternal.cboSort.Items.Clear() 'clear from sorting
                bInItemAssembly = False
                bInItemGroup = False

                If MyTesting Then
                End If

                ' On failure a cancel exits at once. An expired subscription is shown with OK and
                ' Cancel only and then ends the function, because further adds cannot succeed.
                If bOk = False Then
                    If retB = ERRCANCEL Then
                        GoTo ExitFunction
                    End If

                    TempStr = pOutReason
                    'Add has failed
                    If pOutReason <> "" AndAlso pOutReason.Contains("Subscription period has ended") Then
                        DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "", MsgBoxStyle.OkCancel, 7, False, False, True, 1, True, "")
                        GoTo ExitFunction
                    End If
                    If InStr(TempStr, "not in balance") > 0 Then
                        I = I
                    End If
                    ' When a terms-discount credit memo was created for this transaction outside a
                    ' credit memo apply run, it is deleted because the transaction it belonged to
                    ' was not added. The shared Response is saved before the delete and restored
                    ' afterwards, so the delete call cannot leave its own value there. A
                    ' successful delete is counted under TDCMDeletedEn.
                    If TermsDiscountCMTxnID <> "" AndAlso DoingCMAppliesBol = False Then
                        JustAdded = Response
                        If TxnDelSub(TermsDiscountCMTxnID, ENTxnDelType.DelSelectedInTxnDelColl, I, "") = False Then
                            Msg = "Payment Credit Memo was not able to be deleted "
                            DoErrorsNoReturnStd(Msg, "WARNING", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True, "")
                            If retB = ERRCANCEL Then GoTo ExitFunction
                            GoTo SkipOutDelTermsDisc
                        Else
                            TheCountsAR(TDCMDeletedEn) = TheCountsAR(TDCMDeletedEn) + 1
                        End If
SkipOutDelTermsDisc:
                        Response = JustAdded
                    End If
                Else
                    ' Both the added and the processed counters go up. The TRNS log line records
                    ' TxnId and the returned object.
                    TheCountsAR(TCTrnsAddedEn) += 1
                    TheCountsAR(TCTrnsCntEn) += 1
                    'import log record
                    DoWriteLog("", "", "", "", "TRNS", TxnId, TrnsObj, "Added", "", "")

                    ' Failure to post the income-account journal entries stops the add only on
                    ' cancel.
                    If qbCommon.AddJEsforIncomeAccntsOldForTrans(qbCommon.TrnsObj, pOutReason) = False Then
                        If retB = ERRCANCEL Then
                            GoTo ExitFunction
                        End If
                    End If
                    ' The type and the paid flag are read from Flds, not from TrnsFlds, and decide
                    ' which follow-up step below runs.
                    GetIfThere(TempStr, tNdxAR, pgmfTRNSTYPE, Flds, True, 0, False, True, True, "")
                    GetIfThere(TheFullApplyFlag, tNdxAR, pgmFPaid, Flds, True, 0, False, True, True, "")

                    ' A credit memo with pending posts takes its Id from the added credit memo and
                    ' skips the paid-invoice handling.
                    If TempStr = "CREDIT MEMO" AndAlso CMTrnsToPostNdx > 0 Then
                        CreditMemoRet = TrnsObj
                        TheCMTxnID = CreditMemoRet.Id
                        If DoCreditInvoiceModPosts(pOutReason) = False Then
                            If retB = ERRCANCEL Then
                                GoTo ExitFunction
                            End If
                        End If

                        GoTo CMRecSkip2
                    ElseIf FormMain.chkMarkInvIfPaid.Checked = True AndAlso TempStr = "INVOICE" AndAlso TheFullApplyFlag = "Y" Then
                        If Not InvoiceRet Is Nothing Then
                            TheTxnID = InvoiceRet.Id
                            GetIfThere(TheTxnID, tNdxAR, pgmfPayMeth, Flds, True, 0, False, True, True, "")
                            TempStr = InvoiceRet.CustomerRef.Value 'customer name w/o invoice
                            GetIfThere(LineStr, tNdxAR, pgmfAMOUNT, TrnsFlds, False, 0, False, True, True, "")

                            If InvoiceRet.ARAccountRef IsNot Nothing Then
                                TheARAccnt = InvoiceRet.ARAccountRef.name
                                TheARAccntValue = InvoiceRet.ARAccountRef.Value
                            Else
                                TheARAccntValue = ""
                                TheARAccnt = ""
                            End If

                            If cboRPAccntAR.Text <> "" Then
                                TheARAccnt = B4DLM(cboRPAccntAR.Text, "", "", False, "")
                            End If
                            Dim Payment As Payment = Nothing

                            ' The payment is added by transaction ID against qbCommon.TxnId. A
                            ' failure warns and continues unless cancelled. A success is counted
                            ' only as processed, not as added, and is logged with RetlST as its
                            ' ID.
                            If qbCommon.aQBCom.ReceivePaymentAddSub(ReceivePaymentAdd, "", TempStr, TheDate, TheRefNo, TheAmt, "",
                               TheTxnID, "Invoice Paid Indicator", "", "", "BYTXNID", qbCommon.TxnId, "",
                               TheARAccnt, TheARAccntValue, Payment, RetlST, "", False, "", True, True, True, True, False, False, "", "", Date.MinValue, False, "", False, pOutReason) = False Then
                                I = I
                                pOutReason = "Failed to create payment for paid invoice " & "Name=" & TheName & " Amt=" & TheAmt & " RefNo=" & TheRefNo & " Record#=" & InCntWorkingOn & " " & pOutReason
                                DoErrorsNoReturnCancel(pOutReason, "WARNING" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
                                If retB = ERRCANCEL Then
                                    GoTo ExitFunction
                                End If
                            Else
                                TheCountsAR(TCTrnsCntEn) += 1
                                DoWriteLog("", "", "", "", "TRNS", RetlST, Payment, "Added", "", "")
                            End If
                        End If

                    End If
                End If
CMRecSkip2:
                ' During a credit memo apply run each transaction writes an OK line. Any remaining
                ' running amount is appended, so 25 gives "25.00" followed by a tab and
                ' "Unapplied)".
                If DoingCMAppliesBol Then
                    TempStr = ""
                    If RunningPaymentAmtDbl <> 0 Then
                        TempStr = Format(RunningPaymentAmtDbl, "0.00") & vbTab & "Unapplied)"
                    End If
                    WriteErr("CMApply" & vbTab & "OK" & vbTab & TheName & vbTab & TheAmt & vbTab & TheDate & vbTab & TempStr, False, False)
                End If

                ' Per-transaction totals and the vendor credit pointer are reset so the next
                ' transaction starts empty.
                RPTotalSoFarDbl = 0
                qbCommon.TrnsType = ""

                ' Index 20 of TheCountsAR is the counter compared with the trial limit. A
                ' pvTrialMax of 0 or less disables the limit. When the limit is reached, retB
                ' becomes 2, and both stepping and the queued journal entries are skipped.
                TheCountsAR(20) = TheCountsAR(20) + I
                aIIFImporterM.BpVcPtr = 0
                ReDim DeletedSQLs(aIIFImporterM.BpVcPtr + 10)

                If pvTrial AndAlso TheCountsAR(20) >= pvTrialMax AndAlso pvTrialMax > 0 Then
                    Msg = "Max Trial entities reached "
                    WriteLog("INFO" & vbTab & vbTab & vbTab & Msg, False, False, "", "", "", "", "", "", "")
                    MsgBox(Msg, MsgBoxStyle.OkOnly)
                    retB = 2
                Else
                    ' Step-through mode pauses after each transaction. Cancel (2) stores the
                    ' previous record number as the resume point and exits. No (7) turns stepping
                    ' off, and Yes simply continues.
                    If FormMain.chkStepThru.Checked Then
                        retB = MessageBox.Show(FormMain, "Test Stepping.  Continue Stepping?  Last Record=" & InCntWorkingOn & " Name=" & TheName & " Cancel to Terminate import ", "IIFImporter", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                        If retB = 2 Then
                            lblMsg.Text = "Canceled - from Stepping "
                            txtResumeRecNo.Text = CStr(InCntWorkingOn - 1)
                            GoTo ExitFunction
                        End If
                        If retB = 7 Then
                            chkStepThru.Checked = False
                        End If
                    End If

                    ' Queued journal entries are posted only after a successful main add.
                    ' DoingTrns is switched to GENERAL JOURNAL so qbDoRequest treats each one as a
                    ' journal. It is switched back after each entry and again after the loop.
                    If bOk AndAlso qbCommon.JournalEntryAddsPostNormalLO IsNot Nothing AndAlso qbCommon.JournalEntryAddsPostNormalLO.Count > 0 Then
                        Dim JECnt As Integer = 0
                        Dim TempTrnsType As String = qbCommon.DoingTrns
                        qbCommon.DoingTrns = "GENERAL JOURNAL"
                        Dim Msg6 As String = ""

                        'will not catch In reversed or unsupported cases where the UIDs are null
                        For Each qbCommon.JournalEntryAdd In qbCommon.JournalEntryAddsPostNormalLO
                            ' An entry needs at least two lines to balance. Entries that fail this
                            ' test are not sent, and the reason is added to Msg6, which goes to
                            ' the debug log after the loop.
                            If qbCommon.JournalEntryAdd IsNot Nothing AndAlso qbCommon.JournalEntryAdd.Line IsNot Nothing AndAlso qbCommon.JournalEntryAdd.Line.Length > 1 Then
                                qbCommon.DoingTrns = "GENERAL JOURNAL"
                                AddedRet = qbDoRequest("Sales Item JEs", False, False, True, Nothing, False, False, False, "", LineStr, "", True, "", JEAddedRet, qbCommon.JournalEntryAdd.Line.ToList(), qbCommon.JournalEntryAdd, Nothing, "")
                                ' These counts and the log record are written only when the
                                ' entry was added.
                                If AddedRet = True Then
                                    TheCountsAR(TCTrnsAddedEn) += 1
                                    TheCountsAR(TCTrnsCntEn) += 1
                                    DoWriteLog("", "", "", "", "TRNS", LineStr, JEAddedRet, "Added", "", "")
                                End If

                                qbCommon.DoingTrns = TempTrnsType
                                ' The cancel check runs only after an entry was added. A failed
                                ' entry does not stop the remaining entries.
                                If AddedRet = True Then
                                    If retB = ERRCANCEL Then
                                        GoTo ExitFunction
                                    End If
                                End If
                                JECnt += 1
                            Else
                                If qbCommon.JournalEntryAdd Is Nothing Then
                                    Msg6 = Msg6 & "Journal Entry Add is nothing "
                                Else
                                    If qbCommon.JournalEntryAdd.Line Is Nothing Then
                                        Msg6 = Msg6 & "Journal Entry Add Line is nothing "
                                    Else
                                        If qbCommon.JournalEntryAdd.Line.Length < 2 Then
                                            Msg6 = Msg6 & "Journal Entry Add Line lenght < 2 len=" & qbCommon.JournalEntryAdd.Line.Length & " "
                                        Else
                                            Msg6 = Msg6 & "Journal Entry Add unknown "
                                        End If
                                    End If
                                End If
                            End If
                        Next
                        qbCommon.DoingTrns = TempTrnsType

                        If Msg6 <> "" Then
                            fnDebug("End Trns Add Sub JE Lines Msg=" & Msg6, 5, False, True, True, False, "")
                        End If
                        ' The queue is emptied so these entries are not posted again with the next
                        ' transaction. The loop variable is the shared qbCommon.JournalEntryAdd,
                        ' which is left holding the last entry.
                        qbCommon.JournalEntryAddsPostNormalLO.Clear()

                    End If
                    fnDebug("End Trns Add Sub exited ", 5, False, True, True, False, "")
                End If
            End If

ExitFunction:

            ' Runs on every exit from the Try body, including cancels, failures and skipped
            ' duplicates, so per-transaction request data is cleared before the next record.
            doAFTERDoQBClears()

            fnDebug("End Trns Add Sub Exit " & bOk & " " & pOutReason, 5, False, True, True, False, "")
            EndTrnsAddSub = bOk
            Exit Function

' Reached only from the duplicate check. The record is saved with SkipSPLs set, saveAR is resized
' to saveNdx + 1 elements, saveNdx restarts at 0 and the CF line arrays are reinitialised to 15 by
' 30. bOk stays False, so the caller sees the duplicate as not added.
SkipDup:
            If MyTesting Then
            End If
            SkipSPLs = True
            DoSaveS()
            SkipSPLs = False
            ReDim saveAR(saveNdx + 1)
            saveNdx = 0
            Try
                ReDim aIIFImporterM.CFLineDataAR(15, 30)
                aIIFImporterM.cfLineNdx = 0
                aIIFImporterM.cfColNdx = 0
                ReDim aIIFImporterM.CFLIneAR(2)
            Catch ex As Exception
                ' With MyTesting set, a failure to reinitialise the arrays breaks into the
                ' debugger. Otherwise it is ignored and the skip still completes.
                If MyTesting Then System.Diagnostics.Debugger.Break()
            End Try
            aIIFImporterM.SkippingBol = False
            GoTo ExitFunction

        Catch ex As Exception

            ' Builds a CRITICAL message from the error number, the exception text and any inner
            ' exception text. After the dialog the function returns its default False without
            ' running doAFTERDoQBClears.
            pOutReason = "End Trns Add Sub: Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            Dim CallerDetails As String = Strings.Right(ex.StackTrace, 10)
            If MyTesting Then System.Diagnostics.Debugger.Break()

            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

        End Try

    End Function

#End Region


End Class
