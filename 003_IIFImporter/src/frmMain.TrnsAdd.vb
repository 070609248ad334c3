' Imports one transaction header record into the accounting company. It normalises the record's
' fields and hands it to the add routine for its transaction type. TrnsAddSub reads and rewrites
' the current record through the shared arrays Flds and TrnsFlds, addressed by field constants
' through tNdxAR and sNdxAR. It also resets many form-level and qbCommon globals that the per-type
' routines then read. The steps run in a fixed order: edition checks, type remapping, value
' cleanup, account overrides, custom field collection, sign-based credit conversion, then
' dispatch. Every early exit jumps to trns_er, and CommonM.retB carries the cancel result.
Imports BRIRORO
Imports BRIRORO.QBAPIV3Cl
Imports Intuit.Ipp.Data

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True once dispatch finishes without a jump to trns_er. A per-type routine that fails
    ''' without the user cancelling still leaves the result True. Tr is the transaction type and may
    ''' be rewritten below. pOutReason collects the text of a rejection or error. pCFAR is handed to
    ''' the invoice, sales receipt, estimate and credit memo routines.
    ''' </summary>
    Public Function TrnsAddSub(ByVal Tr As String, ByVal TrOrig As String, ByRef pCFAR() As String, Optional ByRef pOutReason As String = "") As Boolean

        Dim s, t, x As String
        Dim I As Integer
        Dim NdxAccnt As Integer
        Dim HdrNdx As Integer
        Dim I3 As Integer
        Dim j3 As Short
        Dim CurRec As Short
        Dim FndRec As String = ""
        Dim DocNumb As String
        Dim ItmNm As String
        Dim SItems() As Short
        Dim tmpObj As Object
        Dim OurAmt As Double
        Dim AllOK As Boolean
        Dim CustFldNm As String
        Dim TrnsFnAR() As String
        Dim TheJournalKeyStringToPostTo As String

        ' retB is cleared first so that the cancel tests after each per-type call see only results
        ' set while handling this record.
        CommonM.retB = 0
        pOutReason = ""

#If Not CATCHERRS = 1 Then
        ' The Try block exists only when the CATCHERRS compile constant is not 1; with it set to
        ' 1, exceptions leave this method uncaught and the trns_er exit is skipped.
        Try
#End If
            '----------------------This is a LARGE addSub which adds Various types of sales and other Transactions
            CommonM.fnDebug("Trans Add Sub Entered ", 5, False, True, True, False, "")
            ' State shared with the per-type routines is reset here so values from the previous
            ' record do not carry over; ReDim without Preserve discards the old contents.
            CommonM.SkipSPLs = False
            AutoSTAXFlds = Nothing
            itrnNdx = 0
            'For the AR/CreditMemo/Estimate Trns
            ReDim TrnsNoAR(5)
            ReDim TrnsIDAR(5)
            ReDim TrnsESAR(5)
            ReDim TrnsBalAmtAR(5)
            ReDim TrnsDateAR(5)
            ReDim TrnsXNdxAR(5)
            ReDim TrnsDateAR(5)
            ' The credit memo posting arrays are rebuilt with 20 spare slots past the current
            ' CMTrnsToPostNdx; an index of 3 gives 24 slots, 0 to 23. Their old contents are
            ' discarded while CMTrnsToPostNdx keeps its value.
            I = 20
            ReDim CMTrnsToPostRefNoAR(CMTrnsToPostNdx + I)
            ReDim CMTrnsToPostTxnIDAR(CMTrnsToPostNdx + I)
            ReDim CMTrnsToPostEditSequenceAR(CMTrnsToPostNdx + I)
            ReDim CMTrnsToPostAmtAR(CMTrnsToPostNdx + I)

            ' The shared IPP Line list is reused when it exists and is emptied, so lines from the
            ' last transaction are not posted with this one.
            If qbCommon.IPPLineAR IsNot Nothing Then
                qbCommon.IPPLineAR.Clear()
            Else
                qbCommon.IPPLineAR = New List(Of Line)
            End If

            ' CFTrnsAR gets three slots. They are filled below either by offset from pgmFCustFld1
            ' or by the index in the custom field configuration.
            cfTxnNdx = 0
            ReDim qbCommon.CFTrnsAR(2)

            ' Edition gate: the Basic edition accepts only an empty type or a general journal, and
            ' editions below Premier reject checks, deposits and payments. A rejection sets retB
            ' to 2 and leaves through trns_er, so the method returns False with the message in
            ' pOutReason.
            If thisPV = PV.Basic Then
                If Tr <> "" AndAlso UCase(Tr) <> "GENERAL JOURNAL" Then
                    pOutReason = "The " & pvLevelsAR(thisPV) & " Edition does not support " & Tr & " transactions"
                    ErrLogHandling.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & pOutReason, "", MsgBoxStyle.OkCancel, 7, False, False, True, True)
                    CommonM.retB = 2
                    GoTo trns_er
                End If
            ElseIf thisPV < PV.Premier Then
                If UCase(Tr) = "CHECK" OrElse UCase(Tr) = "DEPOSIT" OrElse UCase(Tr) = "PAYMENT" Then
                    pOutReason = "The " & pvLevelsAR(thisPV) & " Edition does not support " & Tr & " transactions"
                    ErrLogHandling.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & pOutReason, "", MsgBoxStyle.OkCancel, 7, False, False, True, True)
                    CommonM.retB = 2
                    GoTo trns_er
                End If
            End If

            TheCMTxnID = ""
            qbCommon.UseInventorySite = ""
            TaxableTrnsAmtDbl = 0
            DontDispTaxMsgBol = False
            qbCommon.TrnsType = Tr
            qbCommon.DoingTrns = Tr

            ' Optional remapping of transaction types from the settings form. Each "was" combo has
            ' a matching "to" combo and an "if reversed" checkbox at the same index, found from
            ' the control by GetIndexFromEventSender. Rows with an empty "was" or "to" text are
            ' skipped.
            If FormSettings.chkReplaceTransTypes.Checked Then
                I = 0
                For Each CBO In FormSettings.cboTrnsTypeWas
                    I = CommonM.GetIndexFromEventSender(CBO, "")
                    If Len(CBO.Text) > 0 AndAlso FormSettings.cboTrnsTypeTo(I).Text <> "" Then
                        ' In "if reversed" mode the swap is decided by the sign test in
                        ' TrnsIsRightSign, not by the type name. When the sign is wrong and
                        ' SaveNum comes back nonzero, the type changes and the amount is negated.
                        ' No Exit For follows, so later rows can act on the same record. An amount
                        ' that does not parse leaves ItemNum at 0.
                        If FormSettings.chkTrnsTypeIfReversed(I).Checked Then
                            Call GetFldTrnsNdxIfThere(t, pgmfAMOUNT, False, False)
                            Dim ItemNum As Decimal = Nothing
                            Dim SaveNum As Integer = Nothing
                            If Decimal.TryParse(t, ItemNum) = False Then
                                I = I
                            End If
                            If TrnsIsRightSign(Tr, ItemNum, SaveNum, "", pOutReason) = False AndAlso SaveNum <> 0 Then
                                Tr = FormSettings.cboTrnsTypeTo(I).Text
                                If sNdxAR(pgmfTRNSTYPE) > -1 Then
                                    Flds(sNdxAR(pgmfTRNSTYPE)) = Tr
                                End If
                                ' The amount is stored negated, so "-25.00" is parsed to -25 and
                                ' written back as 25, giving the new type a positive figure.
                                PutFldTNdxIfThere(CStr(-CDbl(ItemNum.ToString(CommonM.FormatAmt))), pgmfAMOUNT, False)
                                qbCommon.TrnsType = Tr      ' save for WriteJournal
                                qbCommon.DoingTrns = Tr         ' save for WriteJournal
                            End If
                        Else
                            ' In name mode the upper-cased combo text must equal Tr exactly, so Tr
                            ' has to arrive in upper case to match; the first matching row wins.
                            If UCase(CBO.Text) = Tr Then
                                Tr = FormSettings.cboTrnsTypeTo(I).Text
                                If sNdxAR(pgmfTRNSTYPE) > -1 Then
                                    Flds(sNdxAR(pgmfTRNSTYPE)) = Tr
                                    TrnsFlds(tNdxAR(pgmfTRNSTYPE)) = Tr
                                    qbCommon.DoingTrns = Tr    ' save for WriteJournal
                                    qbCommon.TrnsType = Tr        ' save for WriteJournal
                                End If
                                Exit For
                            End If
                        End If
                    End If
                Next
            End If

            ' STMT CHG records are processed as invoices, and both field arrays are updated so
            ' that later reads of the type agree.
            If Tr = "STMT CHG" Then
                Tr = "INVOICE"
                If tNdxAR(pgmfTRNSTYPE) > -1 Then
                    Flds(tNdxAR(pgmfTRNSTYPE)) = Tr
                    TrnsFlds(tNdxAR(pgmfTRNSTYPE)) = Tr
                End If
            End If

            ' The header's name, reference number, amount, class and account are copied into
            ' shared variables that the per-type routines and the error messages read.
            Call GetIfThere(TheName, tNdxAR, pgmfNAME, Flds, False, 0, False, True, True, "")
            Call GetIfThere(TheRefNo, tNdxAR, pgmfDOCNUM, Flds, False, 0, False, True, True, "")
            Call GetIfThere(TheAmt, tNdxAR, pgmfAMOUNT, Flds, False, 0, False, True, True, "")
            Call GetIfThere(qbCommon.ClassName, tNdxAR, pgmfClass, Flds, False, 0, False, True, True, "")
            Call GetIfThere(FndRec, tNdxAR, pgmfACCNT, Flds, False, 0, False, True, True, "")

            FndRec = B4DLM(FndRec, "", "", False, "")

            ' GetAccntNdx gives a negative index for an unknown account. When dynamic account
            ' adding is checked, AddAccntByTrns tries to create that account from this record's
            ' fields, and a failure there does not stop the import.
            If FndRec <> "" Then
                ThisAccntNdx = qbCommon.GetAccntNdx(FndRec, "", "true", pOutReason)
                If ThisAccntNdx < 0 Then
                    If chkDynaAddAccnts.Checked = True AndAlso qbCommon.AddAccntByTrns(FndRec, Flds, pOutReason) = False Then
                        I = I
                    End If
                End If
            Else
                I = I
            End If

            ' The value FixVal gives for the amount text is rounded to cents away from zero and
            ' rewritten as two-decimal text. For example, 10.125 becomes "10.13" and 7 becomes
            ' "7.00". An empty amount stays empty.
            If TheAmt <> "" Then
                D = System.Math.Round(CommonM.FixVal(TheAmt, False, True), 2, MidpointRounding.AwayFromZero)

                TheAmt = Format(D, "0.00")
                Call PutIfThere(TheAmt, tNdxAR, pgmfAMOUNT, Flds, False)
            End If

            Call GetIfThere(TheDate, tNdxAR, pgmfDATE, Flds, False, 0, False, True, True, "")
            Call FixDate(TheDate, TheDate, False, "")
            ' saveAR is rebuilt, sized from the old saveNdx, and restarts with the unchanged
            ' original record in slot 0. This leaves saveNdx at 1 for the next saved entry.
            ReDim saveAR(saveNdx + 1)
            saveNdx = 0
            saveAR(saveNdx) = OrigRec             ' use to reset flds
            saveNdx = saveNdx + 1

            ReDim CFLIneAR(2)
            ' For checks, the account's full name is resolved and looked up before anything is
            ' posted. If the lookup fails, the error is logged with a continue or terminate prompt
            ' and the method returns False.
            If DoingCheck Then
                t = qbCommon.GetAccntFnFrom(s, tNdxAR, pgmfACCNT, TrnsFlds, NdxAccnt, "", x)

                If qbCommon.aQBCom.AccountQuerySub(Nothing, "", t, "", "FullyQualifiedName,Name,Desc,AccountType,IsActive,ParentRef,ListID", True, True, "", False, "", "", "true", "") = False Then
                    Msg = "TRNS - Could not Get Account " & TrnsFlds(tNdxAR(pgmfACCNT)) & ", rec=" & InCnt & vbCrLf & Msg & vbCrLf
                    CommonM.fnDebug(Msg, 5, False, True, True, False, "")
                    ErrLogHandling.DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & TrnsFlds(tNdxAR(pgmfACCNT)) & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                    GoTo trns_er
                End If

            End If

            ' GetAutoSTAXFromInTRNS fills AutoSTAXFlds and SItems and returns a tax code in x.
            ' That code is kept in qbCommon.TaxCode for the invoice routine only when qbCountry is
            ' "CA".
            I = GetAutoSTAXFromInTRNS(InCnt, "", x, AutoSTAXFlds, -6, SItems, pOutReason)
            If qbCommon.qbCountry = "CA" Then
                qbCommon.TaxCode = x   ' this is saved for Invoice
            End If

            ' With date correction on, the date, due date and ship date are each rewritten in both
            ' arrays only when FixDate reports success. A field that fails to convert keeps its
            ' original text.
            If chkCorrectDates.Checked Then
                Call GetIfThere(t, tNdxAR, pgmfDATE, Flds, False, 0, False, True, True, "")
                If FixDate(s, t, False, "") Then
                    Call PutIfThere(s, tNdxAR, pgmfDATE, Flds, False)
                    Call PutIfThere(s, tNdxAR, pgmfDATE, TrnsFlds, False)
                End If

                Call GetIfThere(t, tNdxAR, pgmfDUEDATE, Flds, False, 0, False, True, True, "")
                If FixDate(s, t, False, "") Then
                    Call PutIfThere(s, tNdxAR, pgmfDUEDATE, Flds, False)
                    Call PutIfThere(s, tNdxAR, pgmfDUEDATE, TrnsFlds, False)
                End If

                Call GetIfThere(t, tNdxAR, pgmfSHIPDATE, Flds, False, 0, False, True, True, "")
                If FixDate(s, t, False, "") Then
                    Call PutIfThere(s, tNdxAR, pgmfSHIPDATE, Flds, False)
                    Call PutIfThere(s, tNdxAR, pgmfSHIPDATE, TrnsFlds, False)
                End If
            End If

            ' Whitespace cleanup of the name. The unconditional mode rewrites Flds only. The
            ' if-error mode first compares the trimmed, upper-cased name with every existing
            ' customer and leaves the name untouched when one matches.
            If chkRemoveExtraWhiteSpaces.Checked Then
                Call GetIfThere(t, tNdxAR, pgmfNAME, Flds, False, 0, False, True, True, "")
                s = RemoveExtraWhiteSpaces(t)
                If s <> t Then
                    Call PutIfThere(s, tNdxAR, pgmfNAME, Flds, False)
                End If
            ElseIf chkRemoveExtraWhiteSpacesIfErr.Checked Then
                Call GetIfThere(x, tNdxAR, pgmfNAME, Flds, False, 0, False, True, True, "")
                s = Trim(UCase(x))
                ' Because qbCommon.CustomerRet is the loop variable, that shared field is left
                ' pointing at the matched customer when the loop jumps to cont0.
                For Each qbCommon.CustomerRet In qbCommon.CustomerCollection
                    qbCommon.aQBCom.QBGetValFN(qbCommon.CustomerRet, t, False, False)       ' See if someOne uses this custName w/o UCase
                    t = Trim(UCase(t))
                    If t = s Then
                        GoTo cont0
                    End If
                Next
                t = RemoveExtraWhiteSpaces(x)
                If t <> UCase(x) Then
                    Call PutIfThere(t, tNdxAR, pgmfNAME, Flds, False)
                    Call PutIfThere(t, tNdxAR, pgmfNAME, TrnsFlds, False)
                End If
            End If

' The type is stored again and the reversal flag is cleared, because the remapping above may have
' changed Tr.
cont0:
            qbCommon.TrnsType = Tr
            qbCommon.DoingTrns = qbCommon.TrnsType
            qbCommon.TrnsWasReversed = False

            Call GetIfThere(DocNumb, tNdxAR, pgmfDOCNUM, TrnsFlds, False, 0, False, True, True, "")     ' TrnsFlds only

            tmpObj = Nothing
            ' The amount in Flds is rounded again with the same rule, and an empty field is not
            ' rewritten.
            Call GetIfThere(t, tNdxAR, pgmfAMOUNT, Flds, False, 0, False, True, True, "")
            OurAmt = System.Math.Round(CommonM.FixVal(t, False, True), 2, MidpointRounding.AwayFromZero)
            If t <> "" Then
                t = Format(OurAmt, "0.00")
                Call PutIfThere(t, tNdxAR, pgmfAMOUNT, Flds, False)
            End If

            ' ItmNm holds the name from TrnsFlds and is the customer test used by the invoice and
            ' payment cases.
            Call GetIfThere(ItmNm, tNdxAR, pgmfNAME, TrnsFlds, False, 0, False, True, True, "")

            qbCommon.DoingTrns = UCase(Tr)

            ' we want to look for and augment AccntOverrides
            tmpObj = Nothing
            ' Account overrides from the settings form. Each active row not limited to split lines
            ' supplies a replacement account: its combo text passed through B4DLM with the "
            ' -" separator. A row with no "if it is" condition always replaces the account in
            ' Flds. Otherwise the row's table of account and type pairs is searched.
            For j3 = 0 To UBound(AccntOverridesAccntIfItsAR)
                If FormSettings.chkAccntOverrideActive(j3).Checked Then
                    If Not FormSettings.chkAccntOverrideInSPL(j3).Checked Then
                        If FormSettings.cboAccntOverride(j3).Text <> "" Then
                            Call GetFldSNdxIfThere(t, pgmfACCNT, True, False, Nothing)
                            If FormSettings.cboAccntOverrideIfItIs(j3).Text = "" Then
                                s = B4DLM(FormSettings.cboAccntOverride(j3).Text, "      -", "", False, "")
                                Call PutFldSNdxIfThere(s, pgmfACCNT, False)
                            Else
                                If t <> "" Then
                                    ' A pair applies when its type equals Tr or is blank and its
                                    ' account equals the current account. The first match writes
                                    ' both arrays and ends that row's search. Later rows still run
                                    ' and can replace the account again. With no current account,
                                    ' nothing is compared.
                                    For I = 0 To UBound(AccntOverridesAccntIfItsAR, 2)
                                        If Tr = UCase(AccntOverridesTrnsTypeAR(j3, I)) OrElse UCase(AccntOverridesTrnsTypeAR(j3, I)) = "" Then
                                            If t = UCase(AccntOverridesAccntIfItsAR(j3, I)) Then
                                                FndRec = B4DLM(FormSettings.cboAccntOverride(j3).Text, "      -", "", False, "")
                                                Call PutFldSNdxIfThere(FndRec, pgmfACCNT, False)
                                                Call PutIfThere(FndRec, tNdxAR, pgmfACCNT, TrnsFlds, False)
                                                Exit For
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    End If
                End If
            Next

            ' Each non-empty custom field 1 to 3 becomes a "name<tab>value<tab>" entry; name Job
            ' with value A1 gives "Job", tab, "A1", tab. The entry is placed in CFTrnsAR at its
            ' offset and appended to CFTxnDataAR for the invoice load.
            For CurRec = pgmFCustFld1 To pgmFCustFld3
                If tNdxAR(CurRec) > -1 Then
                    Call GetIfThere(t, tNdxAR, CurRec, Flds, False, 0, False, True, True, "")
                    If t <> "" Then
                        CustFldNm = qbCommon.IIFCUSTFLDXXNamesOtherAR(CurRec - pgmFCustFld1)
                        AllOK = qbCommon.IIFCUSTFLDXXInUseOtherAR(CurRec - pgmFCustFld1)
                        ' CFTxnDataAR grows ten slots at a time, with Preserve, once cfTxnNdx
                        ' reaches its upper bound.
                        If cfTxnNdx >= UBound(CFTxnDataAR) Then
                            ReDim Preserve CFTxnDataAR(cfTxnNdx + 10)
                        End If

                        ' When no name is configured for this position, the default name from
                        ' QBAPIV3Cl.CustFldAR at the same offset is used.
                        If CustFldNm = "" Then
                            CustFldNm = QBAPIV3Cl.CustFldAR(CurRec - pgmFCustFld1)
                        End If

                        qbCommon.CFTrnsAR(CurRec - pgmFCustFld1) = CustFldNm & vbTab & t & vbTab
                        CFTxnDataAR(cfTxnNdx) = CustFldNm & vbTab & t & vbTab     ' we wanna save this temporarily for Invoice load
                        cfTxnNdx = cfTxnNdx + 1

                        I = GetCustomFldNdx(CustFldNm, "C", "", -3, "")
                    End If
                End If
            Next

            ' From Premier up, custom fields come from any import column whose header matches a
            ' name in CustFld4CustAR, ignoring case. The entry keeps the header's own spelling and
            ' takes the value from Flds at the header's index, so Flds must line up with
            ' TrnsHdrAR. These entries can overwrite CFTrnsAR slots set above, since both use the
            ' same indexes.
            If thisPV >= PV.Premier Then
                Dim UpHdrAR(TrnsHdrAR.Length - 1) As Object
                For I = 0 To TrnsHdrAR.Length - 1
                    UpHdrAR(I) = UCase(TrnsHdrAR(I))
                Next
                For I = 0 To QBAPIV3Cl.CustFld4CustAR.Length - 1  ' search thru all TrnsHdrAR
                    If QBAPIV3Cl.CustFld4CustAR(I) <> "" Then
                        HdrNdx = Array.IndexOf(UpHdrAR, QBAPIV3Cl.CustFld4CustAR(I).ToUpper)
                        If HdrNdx >= 0 Then
                            s = TrnsHdrAR(HdrNdx)
                            qbCommon.CFTrnsAR(I) = s & vbTab & Flds(HdrNdx) & vbTab
                            CFTxnDataAR(cfTxnNdx) = s & vbTab & Flds(HdrNdx) & vbTab    ' we wanna save this temporarily for Invoice
                            cfTxnNdx = cfTxnNdx + 1
                        End If
                    End If
                Next
            Else
                ' Below Premier, a PO number goes into a custom field only when the first slot is
                ' still empty. CustFldPONumAR must also hold a name in element 0 and a slot number
                ' in element 1. For example, {"PO", "1"} with PO 4410 sets CFTrnsAR(1) to "PO",
                ' tab, "4410", tab.
                Dim PONum As String = ""
                Call GetFldTrnsNdxIfThere(PONum, PgmFPONum, False, False)
                If PONum <> "" Then
                    If qbCommon.CFTrnsAR Is Nothing OrElse qbCommon.CFTrnsAR.Length = 0 OrElse qbCommon.CFTrnsAR(0) = "" Then
                        If qbCommon.CustFldPONumAR IsNot Nothing AndAlso qbCommon.CustFldPONumAR.Length > 1 AndAlso qbCommon.CustFldPONumAR(0) <> "" Then
                            qbCommon.CFTrnsAR(CInt(Val(qbCommon.CustFldPONumAR(1)))) = qbCommon.CustFldPONumAR(0) & vbTab & PONum & vbTab
                        End If
                    End If
                End If
            End If

            If Not qbCommon.bQBLineDEsNotSupported Then

            End If

            ' DoEvents lets the form handle a stop request. When bStop is set, the method leaves
            ' with retB at ERRCANCEL, and trns_er then replaces that with Cancel_Renamed because
            ' bStop is still true.
            CommonM.DoEvents()
            If bStop Then
                bStopIgnore = False
                CommonM.retB = ERRCANCEL
                GoTo trns_er
            End If

            ' OriginalTrns keeps the type as it was before the sign-based credit conversion below.
            qbCommon.OriginalTrns = Tr

            ' With credit-on-reversal on, from Standard up, a negative invoice, tax invoice or
            ' cash sale becomes a credit memo, and a positive bill becomes a bill refund. Zero
            ' amounts keep their type. An invoice of -40.00 is dispatched as CREDIT MEMO, and the
            ' new type is written to TrnsFlds only.
            If FormSettings.chkCreditIfTransAmtReversed.Checked AndAlso thisPV >= PV.Standard Then
                Call GetFldTrnsNdxIfThere(D, pgmfAMOUNT, False, False)        ' get back into Global Var

                Select Case Tr
                    Case qbCommon.Invoice, "TAX INVOICE", "CASH SALE"
                        If D < 0 Then
                            Tr = "CREDIT MEMO"
                        End If
                    Case "BILL"
                        If D > 0 Then
                            Tr = "BILL REFUND"
                        End If
                End Select

                qbCommon.DoingTrns = Tr              '   needed for invoices being set as credits
                Call PutIfThere(Tr, tNdxAR, pgmfTRNSTYPE, TrnsFlds, False)     ' save it also for JournaL
            End If

            ' Tr is trimmed only here, so the remapping and STMT CHG checks above compared it
            ' untrimmed.
            Tr = Trim(Tr)

            ' From Premier up with truncation on, each custom field value longer than 31
            ' characters is cut to its first 31, and the cut is logged as INFO. A 40-character
            ' value loses its last 9. The split relies on each entry having the
            ' "name<tab>value<tab>" shape built above.
            If thisPV >= PV.Premier AndAlso chkTruncateCFs.Checked Then
                For I3 = 0 To qbCommon.CFTrnsAR.Length - 1
                    If qbCommon.CFTrnsAR(I3) <> "" Then
                        TrnsFnAR = qbCommon.CFTrnsAR(I3).Split(vbTab)
                        If TrnsFnAR(1).Length > 31 Then
                            ErrLogHandling.WriteLog("INFO" & vbTab & InCntWorkingOn & vbTab & TrnsFnAR(1) & vbTab & "Truncated to max " & Strings.Left(TrnsFnAR(1), 31), False, False, "", "", "", "", "", "", "")
                            TrnsFnAR(1) = Strings.Left(TrnsFnAR(1), 31)
                            qbCommon.CFTrnsAR(I3) = Join(TrnsFnAR, vbTab)
                        End If
                    End If
                Next
            End If

            ' Dispatch on the final type. Most cases run their routine only when their own
            ' checkbox or chkDoAllTrans is set. Only a Cancel_Renamed result from a per-type
            ' routine leaves early; other failures go on to the normal return.
            Select Case Tr
                Case qbCommon.Invoice, "TAX INVOICE"

                    If chkDoInvoices.Checked OrElse chkDoAllTrans.Checked Then

                        ' An invoice needs a customer. From FSA up, the default customer from the
                        ' settings form fills an empty name. When the name is still empty, control
                        ' goes to cash_sale_No_cust.
                        If ItmNm = "" Then
                            If thisPV >= PV.FSA Then            ' last sort out issue for customer field with no name
                                ItmNm = FormSettings.txtCustomerIfNeeded.Text
                                TheName = ItmNm
                            End If
                            If ItmNm = "" Then
                                GoTo cash_sale_No_cust
                            End If
                        End If
                        ' Auto-numbering writes the current counter text into both arrays before
                        ' DoAutoInc advances it, so this record gets the shown number and the next
                        ' record gets the following one.
                        If chkAutoIncInvoices.Checked AndAlso Len(txtAutoIncInvoices.Text) > 0 Then
                            Call PutIfThere(txtAutoIncInvoices.Text, tNdxAR, pgmfDOCNUM, Flds, False)          ' The Real Value
                            Call PutIfThere(txtAutoIncInvoices.Text, tNdxAR, pgmfDOCNUM, TrnsFlds, False)        ' The On screen  or if a TrnsRec
                            txtAutoIncInvoices.Text = DoAutoInc((txtAutoIncInvoices.Text))
                        End If

                        If Not InvoiceAddSubIIF(tNdxAR, Flds, pCFAR, pOutReason) Then
                            If CommonM.retB = Retval.Cancel_Renamed Then
                                GoTo trns_er
                            End If
                        End If
                    End If
                    ' AutoSTAXFlds is placed in CommonM.V for every record typed as an invoice,
                    ' whether or not invoices are enabled.
                    CommonM.V = AutoSTAXFlds

                Case "CASH SALE"
                    If chkDoSalesReceipts.Checked OrElse chkDoAllTrans.Checked Then
                        If ItmNm = "" Then
                            If ItmNm = "" Then
                                I = I
                            End If
                        End If
                        If chkAutoIncSalesReceipts.Checked AndAlso Len(txtAutoIncSalesReceipts.Text) > 0 Then
                            Call PutIfThere(txtAutoIncSalesReceipts.Text, tNdxAR, pgmfDOCNUM, Flds, False)
                            Call PutIfThere(txtAutoIncSalesReceipts.Text, tNdxAR, pgmfDOCNUM, TrnsFlds, False)
                            txtAutoIncSalesReceipts.Text = DoAutoInc(txtAutoIncSalesReceipts.Text)
                        End If

                        If Not SalesReceiptAddSubIIF(tNdxAR, Flds, pCFAR, pOutReason) Then
                            If CommonM.retB = Retval.Cancel_Renamed Then
                                GoTo trns_er
                            End If
                        End If

                        ' tmpObj is set only for sales receipts, estimates and sales orders, which
                        ' later receive the Other field.
                        tmpObj = qbCommon.SalesReceiptAdd
                    End If

                Case "PAYMENT"
                    ' Payments are added only when auto-apply is selected and the run is not
                    ' applying credits only. The amount is passed as the raw TrnsFlds text, and a
                    ' customer is required the same way as for invoices.
                    If ItIsApplyingCreditsOnly = False AndAlso optRPApplyAuto.Checked = True Then
                        If ItmNm = "" Then
                            If thisPV >= PV.FSA Then            ' last sort out issue for customer field with no name
                                ItmNm = FormSettings.txtCustomerIfNeeded.Text
                                TheName = ItmNm
                            End If
                            If ItmNm = "" Then
                                GoTo cash_sale_No_cust
                            End If
                        End If
                        If Not ReceivePaymentAddSubIIF(tNdxAR, Flds, optRPApplyAuto.Checked, TrnsFlds(tNdxAR(pgmfAMOUNT)), False, "", Nothing, pOutReason) Then
                            I = I
                        End If
                    End If

                Case "ESTIMATE"
                    If chkDoEstimates.Checked OrElse chkDoAllTrans.Checked Then
                        If chkAutoIncEstimates.Checked AndAlso Len(txtAutoIncEstimates.Text) > 0 Then
                            Call PutIfThere(txtAutoIncEstimates.Text, tNdxAR, pgmfDOCNUM, Flds, False)
                            Call PutIfThere(txtAutoIncEstimates.Text, tNdxAR, pgmfDOCNUM, TrnsFlds, False)
                            txtAutoIncEstimates.Text = DoAutoInc(txtAutoIncEstimates.Text)
                        End If

                        If Not EstimateAddSubIIF(tNdxAR, Flds, pCFAR, pOutReason) Then
                            If CommonM.retB = Retval.Cancel_Renamed Then
                                GoTo trns_er
                            End If
                        End If
                        tmpObj = qbCommon.EstimateAdd
                    End If

                Case "CREDIT MEMO"
                    If chkDoCreditMemos.Checked OrElse chkDoAllTrans.Checked Then
                        ' The credit memo is created here only when "don't apply" is chosen (to
                        ' apply it, DoCreditMemos begins it at its first split). It is built from
                        ' TrnsFlds, not Flds.
                        If Not optCMApplyDont.Checked Then
                            I = I
                        ElseIf Not CreditMemoAddSubIIF(tNdxAR, TrnsFlds, pCFAR, pOutReason) Then
                            If CommonM.retB = Retval.Cancel_Renamed Then
                                GoTo trns_er
                            End If
                        End If
                    End If

                Case "BILLPMT"

                    I = I

                Case "BILL"
                    If chkDoBills.Checked OrElse chkDoAllTrans.Checked Then
                        If Not BillAddSubIIF(pOutReason) Then
                            If CommonM.retB = Retval.Cancel_Renamed Then
                                GoTo trns_er
                            End If
                        End If
                    End If

                ' Refunds and vendor credits arrive under several spellings, all handled by the
                ' vendor credit routine.
                Case "BILL REFUND", "BILLCRED", "VENDOR CREDIT", "VENDORCREDIT", "Vendor Credit", "VendorCredit"
                    If chkDoVendorCredits.Checked OrElse chkDoAllTrans.Checked Then
                        If Not VendorCreditAddSubIIF(pOutReason) Then
                            If CommonM.retB = Retval.Cancel_Renamed Then
                                GoTo trns_er
                            End If
                        End If
                    End If

                Case "ITEMRECEIPT"
                    If chkItemReceipt.Checked OrElse chkDoAllTrans.Checked Then
                        If Not ItemReceiptAddSubIIF()(pOutReason:=pOutReason) Then
                            If CommonM.retB = Retval.Cancel_Renamed Then
                                GoTo trns_er
                            End If
                        End If
                    End If

                Case "CHECK", "CHEQUE", "EXPENSE"
                    ' for some reason these are percieved as Checks although in QBID file they ar all expenses
                    If chkDoChecks.Checked OrElse chkDoAllTrans.Checked Then
                        If Not CheckAddSubIIF(pOutReason) Then
                            If CommonM.retB = Retval.Cancel_Renamed Then
                                GoTo trns_er
                            End If
                        End If
                    End If

                Case "DEPOSIT"
                    If chkDoDeposits.Checked OrElse chkDoAllTrans.Checked Then
                        If Not DepositAddSubIIF("") Then
                            If CommonM.retB = Retval.Cancel_Renamed Then
                                GoTo trns_er
                            End If
                        End If
                    End If

                Case "TRANSFER"
                    If Not chkDoTransfer.Checked AndAlso chkDoAllTrans.Checked Then
                    End If
                ' Sales orders take their custom fields from CFTrnsAR directly rather than from
                ' pCFAR.
                Case "SALES ORDER", "Sales Order", "SALESORDER"
                    If chkDoSalesOrders.Checked OrElse chkDoAllTrans.Checked Then
                        If chkAutoIncSalesOrders.Checked AndAlso Len(txtAutoIncSalesOrders.Text) > 0 Then
                            Call PutIfThere(txtAutoIncSalesOrders.Text, tNdxAR, pgmfDOCNUM, Flds, False)
                            Call PutIfThere(txtAutoIncSalesOrders.Text, tNdxAR, pgmfDOCNUM, TrnsFlds, False)
                            txtAutoIncSalesOrders.Text = DoAutoInc(txtAutoIncSalesOrders.Text)
                        End If
                        If Not SalesOrderAddSubIIF(qbCommon.CFTrnsAR, "") Then
                            If CommonM.retB = Retval.Cancel_Renamed Then
                                GoTo trns_er
                            End If
                        End If

                        tmpObj = qbCommon.SalesOrderAdd

                    End If

                Case "PURCHORD"
                    If chkDoPOs.Checked OrElse chkDoAllTrans.Checked Then
                        If Not PurchaseOrderAddSubIIF(tNdxAR, Flds, "") Then
                            If CommonM.retB = Retval.Cancel_Renamed Then
                                GoTo trns_er
                            End If
                        End If
                    End If

                Case "CREDIT CARD", "CREDITCARDCHARGE"
                    If chkDoCreditCardCharges.Checked OrElse chkDoAllTrans.Checked Then
                        If Not ProductStuff.CreditCardChargeAddSubIIF(pOutReason) Then
                            If CommonM.retB = Retval.Cancel_Renamed Then
                                GoTo trns_er
                            End If
                        End If
                    End If

                Case "CCARD REFUND", "CCARD CREDIT", "CREDITCARDCREDIT"
                    If chkDoCreditCardCredits.Checked OrElse chkDoAllTrans.Checked Then
                        If Not ProductStuff.CreditCardCreditAddSubIIF(pOutReason) Then
                            If CommonM.retB = Retval.Cancel_Renamed Then
                                GoTo trns_er
                            End If
                        End If
                    End If

                Case "GENERAL JOURNAL"
                    TheJournalKeyStringToPostTo = ""
                    ' The journal counter advances whenever journal auto-numbering is on, even if
                    ' journals are not being imported. The number used becomes the key passed to
                    ' JournalEntryAddSubIIF; with auto-numbering off, that key is empty.
                    If chkAutoIncJournal.Checked AndAlso Len(txtAutoIncJournal.Text) > 0 Then
                        Call PutIfThere(txtAutoIncJournal.Text, tNdxAR, pgmfDOCNUM, Flds, False)
                        Call PutIfThere(txtAutoIncJournal.Text, tNdxAR, pgmfDOCNUM, TrnsFlds, False)
                        TheJournalKeyStringToPostTo = txtAutoIncJournal.Text
                        txtAutoIncJournal.Text = DoAutoInc((txtAutoIncJournal.Text))
                    End If
                    If chkDoJournals.Checked OrElse chkDoAllTrans.Checked Then
                        If Not JournalEntryAddSubIIF(TheJournalKeyStringToPostTo, "", pOutReason) Then
                            If CommonM.retB = Retval.Cancel_Renamed Then
                                GoTo trns_er
                            End If
                        End If
                    End If

                Case "REFUND RECEIPT", "CUSTREFUND"
                    If chkDoRefundReceipt.Checked OrElse chkDoAllTrans.Checked Then
                        If Not RefundReceiptAddSubIIF(tNdxAR, TrnsFlds, Nothing, pOutReason) Then
                            If CommonM.retB = Retval.Cancel_Renamed Then
                                GoTo trns_er
                            End If
                        End If
                    End If

                ' An unknown type is reported with the code of each of its characters, so hidden
                ' or unusual characters show up; "CHQ" is listed as "67,72,81,". Unless the user
                ' cancels, the method still returns True.
                Case Else
                    Msg = "Invalid TrnsType=(" & Tr & ") in TRNS record record#=" & InCntWorkingOn & " length of TrnsType=" & Len(Tr) & vbCrLf & " record=" & OrigRec
                    s = ""

                    For I = 1 To Len(Tr)
                        t = Mid(Tr, I, 1)
                        CommonM.fnDebug("Tr" & I & "=" & t & " asc=(" & Asc(t) & ")", 5, False, True, True, False, "")
                        s = s & Asc(t) & ","
                    Next I
                    Msg = Msg & vbCrLf & "TrnsType ASC=" & s
                    ErrLogHandling.DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
                    If CommonM.retB = Retval.Cancel_Renamed Then
                        lblMsg.Text = "Import canceled TAS02365"
                        GoTo trns_er
                    End If
            End Select

            ' For the types that set tmpObj, the record's Other field is copied onto the new
            ' transaction, and any error in that copy is ignored.
            If tmpObj IsNot Nothing Then
                Try
                    ProductStuff.QBSetValNdx(tmpObj.Other, pgmfOther, False, False, Nothing, Nothing)
                Catch ex As Exception
                    I = I
                End Try
            End If

            TrnsAddSub = True

#If Not CATCHERRS = 1 Then
        Catch ex As Exception
            ' The error text gathers the error number, the message, any inner message and the
            ' stack trace. With MyTesting on, Stop breaks into the debugger before the critical
            ' log entry.
            pOutReason = "Trns Add Sub Err=" & Err.Number & " " & ex.Message
            If (ex.InnerException IsNot Nothing) Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If ex.StackTrace IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.StackTrace
            End If
            If MyTesting = True Then
                Stop
            End If

            ErrLogHandling.DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

        End Try
#End If

' Common exit for every path. A pending stop request forces a cancel result and False, then the
' form repaints and the result is written to the debug log. Jumps here skip the True assignment,
' so they return False.
trns_er:
        If bStop Then
            bStopIgnore = False
            CommonM.retB = Retval.Cancel_Renamed
            TrnsAddSub = False
        End If
        Me.Refresh()
        CommonM.fnDebug("Trns Add Sub Exit " & TrnsAddSub & " " & pOutReason, 5, False, True, True, False, "")

        Exit Function

' Reached when an invoice or payment has no customer. The user is asked to continue, terminate or
' cancel, and every answer leaves through trns_er with False. The cancel path first shows the
' cancel notice in lblMsg.
cash_sale_No_cust:
        Msg = "Customer name is missing rec#=" & InCntWorkingOn
        pOutReason = Msg
        ErrLogHandling.DoErrorsNoReturnStdCancel(Msg, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, Retval.Continue_Renamed, True, "")
        If CommonM.retB <> Retval.Cancel_Renamed Then
            GoTo trns_er
        End If
        lblMsg.Text = "Import Canceled (TAS-2365)"
        GoTo trns_er

    End Function

End Class
