' Applies a payment or credit amount to one transaction, links a credit to its invoice, and finds
' the sales-tax split in the loaded import records. DoThisPayment4Line lowers the module's running
' payment totals and adds either a receive-payment line or, when forced, a credit-memo line. When
' linking is on and a credit TxnID is given, it then calls PostCreditToInvoice. That function
' reads the invoice, posts a zero-total payment with two equal lines against the invoice and the
' credit, and rereads the invoice. GetAutoSTAXFromInTRNS scans AllRecsAR from a start index and
' returns the first split marked AUTOSTAX, or whose account mentions sales tax, with its fields.
Imports Microsoft.VisualBasic.Compatibility

Partial Module aIIFImporterM

    ''' <summary>
    ''' Returns True on the normal path and False after a trapped error or a cancel, with pOutReason
    ''' set. On success pOutInPayThisAmt is reset to 0, so the caller can see the amount was used.
    ''' ItFnd and AddSubRetOKBol are passed ByVal, so assigning them here does not change the
    ''' caller's values.
    ''' </summary>
    Public Function DoThisPayment4Line(pFrom As String, ByRef pOutiTrnLeft As Integer, ByRef pOutInPayThisAmt As Double,
                                       ThisTxnNdx As Integer, MyTermsDiscountAmtDbl As Double, ItFnd As Boolean,
                                       AddSubRetOKBol As Boolean, TxnIDDoneCon As String, ThisTrnNdx As Short,
                                       Optional ByVal pDoInvoiceLink As Boolean = True,
                                       Optional pDoCMCreate As Boolean = False, Optional pCMTxnID As String = "", Optional pForceDoAddLine As Boolean = False,
                                       Optional ByRef pOutTxnID As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim retCMTxnID As String
        Dim D As Double
        Dim InitEndTrns As Integer = 0
        Dim TrnsAR() As String = Nothing
        Dim ItemNm As String = ""
        Dim DescCon As String = ""
        Dim TheTxnID As String = ""
        Dim TheIID As String = ""

        On Error GoTo DoThisPayment4Line_Error

        fnDebug("Do This Payment 4 Line Entered from=" & pFrom & " Left=" & pOutiTrnLeft & " PayThisAmt=" & pOutInPayThisAmt & " DiscAmt=" & MyTermsDiscountAmtDbl, 5, False, True, True, False, "")
        ' The count of transactions left drops before any work, so it drops even when this call
        ' later fails.
        pOutiTrnLeft -= 1

        B4 = IsNextEndTrnsIIF("")

        ' A zero amount means pay the whole balance plus the terms discount: a balance of 100.00
        ' with a 2.00 discount gives 102.00.
        If (pOutInPayThisAmt = 0) AndAlso (ThisTxnNdx > -1) Then
            pOutInPayThisAmt = TrnsBalAmtAR(ThisTxnNdx) + MyTermsDiscountAmtDbl
        End If

        ' Each running total is rounded to cents after subtracting, with half-cents rounded away
        ' from zero, so repeated subtraction does not build up binary-fraction residue such as
        ' 66.66999999.
        If (pFrom = FromRPCon) OrElse (Not Doing1CM) Then
            RunningPaymentAmtDbl = Math.Round(RunningPaymentAmtDbl - pOutInPayThisAmt, 2, MidpointRounding.AwayFromZero)
            RunningPaymentAmtThisSPLDbl = Math.Round(RunningPaymentAmtThisSPLDbl - pOutInPayThisAmt, 2, MidpointRounding.AwayFromZero)
        Else
            RunningPaymentAmtDbl = Math.Round(RunningPaymentAmtDbl - pOutInPayThisAmt, 2, MidpointRounding.AwayFromZero)
            RunningPaymentAmtThisSPLDbl = Math.Round(RunningPaymentAmtThisSPLDbl - pOutInPayThisAmt, 2, MidpointRounding.AwayFromZero)
        End If
        ' This total is cleared near the end whenever DoingCMAppliesBol is set.
        RPTotalSoFarDbl += pOutInPayThisAmt
        If MyTesting Then
        End If

        If pFrom = FromRPCon Then
            ' The response is cleared first so a stale response from an earlier call is not read
            ' as this call's result.
            qbCommon.Response = Nothing
            ' The amount is sent negated as text, so 25.5 becomes "-25.5".
            TheIID = CStr(-pOutInPayThisAmt)
            AddSubRetOKBol = ReceivePaymentLineAddSubIIF(TheIID, TrnsIDAR(ThisTxnNdx), ItemNm, False, DescCon, True, False, "")
            If AddSubRetOKBol Then
                If qbCommon.Response IsNot Nothing Then
                    ' If the response detail is not a Payment, the cast raises an error and
                    ' control goes to the error handler.
                    pOutTxnID = DirectCast(qbCommon.Response.Detail, Intuit.Ipp.Data.Payment).Id
                End If
            End If
        Else
            ' On the credit path a line is added only when pForceDoAddLine is set; otherwise the
            ' add counts as successful and is skipped.
            ItemNm = FormMain.cboItemsForCreditMemo.Text
            TheIID = ""
            ' The bounds check leaves TheTxnID empty for an index of -1 or one past the array.
            If (ThisTxnNdx > -1) AndAlso (ThisTxnNdx <= UBound(TrnsIDAR)) Then
                TheTxnID = TrnsIDAR(ThisTxnNdx)
            End If
            If pForceDoAddLine Then
                AddSubRetOKBol = CreditMemoLineAddSubIIF(TrnsAR, CStr(pOutInPayThisAmt), TheTxnID, False, False, ItemNm, TheIID, IgnoreInd, IgnoreInd, pOutReason)
            Else
                AddSubRetOKBol = True
                GoTo SkipAddSub
            End If
        End If
SkipAddSub:
        retCMTxnID = ""

IsDoneWithCMCre:
        ' Both branches take the credit TxnID from pCMTxnID and set D to the applied amount; the
        ' first only logs that creation was asked for after a failed add.
        If pDoCMCreate AndAlso (Not AddSubRetOKBol) Then
            fnDebug("Do This Payment 4 line has Do CM Create but Add not ok ", 5, False, True, True, False, "")
            retCMTxnID = pCMTxnID
            D = pOutInPayThisAmt
        Else
            retCMTxnID = pCMTxnID
            D = pOutInPayThisAmt
        End If

ItFDone:
        InitEndTrns = InitEndTrns

        ' Linking needs both the flag and a non-empty credit TxnID. The invoice ID and edit
        ' sequence come from ThisTrnNdx, a separate index from ThisTxnNdx.
        If (pDoInvoiceLink) AndAlso (retCMTxnID <> "") Then
            B5 = FormSettingsBase.lstOptMisc.GetItemChecked(lstOptMiscCreditInvoiceOneAtATimeEn)
            ' The credit-via-RP option is passed in the pUseInvoiceMod position.
            If PostCreditToInvoice(TrnsIDAR(ThisTrnNdx), TrnsESAR(ThisTrnNdx), (retCMTxnID <> ""), D, retCMTxnID, True, True, qbCommon.custNm, , FormSettingsBase.lstOptMisc.GetItemChecked(lstOptMiscCreditViaRPEn),, pOutReason) = False Then
                InitEndTrns = InitEndTrns
                pOutReason = "Do Credit Memos failed " & pOutReason
                ' Queued requests are cleared after a failure so they are not sent with the next
                ' request. A cancel jumps past the done marking, and the function then returns
                ' False.
                qbCommon.RequestMsgSet.ClearRequests()
                If retB = vbCancel Then GoTo NextRecDone
            Else
                ' On success the count of modified transactions goes up and the invoice in the
                ' response detail is logged.
                TheCountsAR(TCTrnsModedEn) += 1
                qbCommon.InvoiceRet = qbCommon.Response.Detail
                DoWriteLog("", "", "", "", "TRNS", "", qbCommon.InvoiceRet, " Changed ", "", "")
            End If
            qbCommon.RequestMsgSet.ClearRequests()

            If DoingCMAppliesBol Then ErrLogHandling.WriteErr("CMApply" & ControlChars.Tab & "Adding" & ControlChars.Tab & TheName & ControlChars.Tab & TheAmt & ControlChars.Tab & TheDate & ControlChars.Tab & " Applying this " & ControlChars.Tab & VB6.Format(pOutInPayThisAmt, "0.00"), False, False)
            ItFnd = AddSubRetOKBol
        End If

        ' The done prefix is put in front of the stored ID, so the entry no longer equals its
        ' original TxnID.
        If ThisTxnNdx > -1 Then TrnsIDAR(ThisTxnNdx) = TxnIDDoneCon & TrnsIDAR(ThisTxnNdx)
        If DoingCMAppliesBol Then RPTotalSoFarDbl = 0
        pOutInPayThisAmt = 0
        DoThisPayment4Line = True
NextRecDone:
        fnDebug("Do This Payment 4 Line Exit " & DoThisPayment4Line & " " & pOutReason & " Left=" & pOutiTrnLeft & " PayThisAmt=" & pOutInPayThisAmt & " DiscAmt=" & MyTermsDiscountAmtDbl, 5, False, True, True, False, "")

        Exit Function
DoThisPayment4Line_Error:

        ' The error number, description and WhereAT form the message. In testing mode execution
        ' stops and retries the failing line. Otherwise the error is reported and control resumes
        ' at NextRecDone, so the exit debug line still runs and the function returns False.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do This Payment 4 Line " & " Err=" & Ern & " " & Erd & " " & WhereAT
        If MyTesting Then
            Stop
            Resume
        End If
        pOutReason = Msg

        ErrLogHandling.DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True, "")
        Resume NextRecDone
    End Function

    ''' <summary>
    ''' Returns True once the payment is added and the invoice is reread. A failed read or build
    ''' step, or an exception, is logged with the IDs and amount, and the function returns False.
    ''' </summary>
    Public Function PostCreditToInvoice(pTxnID As String, pEditSeq As String, pSetCredit As Boolean, pCreditAmt As Double, pCreditTxnID As String,
                                    Optional pClear As Boolean = True, Optional pDoNow As Boolean = True,
                                    Optional pName As String = "", Optional pRefNo As String = "",
                                    Optional pUseInvoiceMod As Boolean = True, Optional pDoRPDel As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        ' The service applies a credit to an invoice by a payment of no money whose lines take
        ' pCreditAmt off the invoice pTxnID and off the credit pCreditTxnID; the invoice, changed,
        ' is then read back into InvoiceRet.
        Dim Pay As Intuit.Ipp.Data.Payment = Nothing
        Dim Lines As List(Of Intuit.Ipp.Data.Line) = Nothing
        pOutReason = ""
        Try
            ' The invoice is read first because the payment must carry its customer reference.
            ' AndAlso runs each later step only when every earlier one succeeded.
            QBAPIV3Cl.QBAPIInvoiceQuerySub(pId:=pTxnID, pOutRetObj:=qbCommon.InvoiceRet, pOutReason:=pOutReason)
            If qbCommon.InvoiceRet IsNot Nothing AndAlso qbCommon.aQBCom.ReceivePaymentAddSub(Pay, qbCommon.InvoiceRet.CustomerRef.name, qbCommon.InvoiceRet.CustomerRef.Value, pRefNo:=pRefNo, pTotalAmt:="0", pOutReason:=pOutReason) _
                AndAlso QBAPIV3Cl.QBAPIPaymentLineAddSub(Lines, "", Nothing, CStr(pCreditAmt), "", False, False, True, "", pTxnID, "Invoice", pOutReason) _
                AndAlso QBAPIV3Cl.QBAPIPaymentLineAddSub(Lines, "", Nothing, CStr(pCreditAmt), "", False, False, True, "", pCreditTxnID, "CreditMemo", pOutReason) Then
                ' Both lines are attached together before the single Add.
                Pay.Line = Lines.ToArray
                qbCommon.TheDataService.Add(Of Intuit.Ipp.Data.Payment)(Pay)
                ' The invoice is reread so that InvoiceRet shows the credit just applied.
                QBAPIV3Cl.QBAPIInvoiceQuerySub(pId:=pTxnID, pOutRetObj:=qbCommon.InvoiceRet, pOutReason:=pOutReason)
                Return True
            End If
        Catch ex As Exception
            pOutReason = ex.Message
        End Try
        ' This line is reached after a failed step or a caught exception; it puts the IDs and
        ' amount in front of the reason that step set.
        pOutReason = "Credit not applied to invoice TxnID=" & pTxnID & " credit TxnID=" & pCreditTxnID & " amt=" & pCreditAmt & " " & pOutReason
        ErrLogHandling.DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
        Return False
    End Function

    ''' <summary>
    ''' Returns the matching record's index, or -9 when no records are loaded or an exception
    ''' occurs, or -10 when ENDTRNS or the array end is reached without a match. On success pOutFlds
    ''' holds the split's fields, pOutIFlds its upper bound and pOutInvItem its item.
    ''' </summary>
    Public Function GetAutoSTAXFromInTRNS(pStartRec As Integer, Optional pDLM As String = "", Optional ByRef pOutInvItem As String = "", Optional ByRef pOutFlds() As String = Nothing,
                                      Optional ByRef pOutIFlds As Integer = -6, Optional ByRef pOutNdxAR() As Short = Nothing, Optional ByRef pOutReason As String = "") As Integer
        Dim AutoSTAXLoc As Integer
        Dim i As Integer
        Dim TStr As Object
        Dim HdrStr As String = ""
        GetAutoSTAXFromInTRNS = -9
        pOutIFlds = -9 ' default to error 
        Dim TheDLM As String = pDLM
        WhereAT = "GASFIT Entry "

        ' Lookups use a copy of the column map, which is refreshed whenever an SPL header
        ' redefines the columns.
        Dim TheSNdxAR() As Short = sNdxAR.Clone()
        Dim GotAutoSTAX As Boolean
        ' If the transaction's fields carry AUTOSTAX, any split whose account contains "SALES TAX"
        ' also matches.
        If TrnsFlds IsNot Nothing AndAlso TrnsFlds.Contains("AUTOSTAX") Then GotAutoSTAX = True

        Try
            If (AllRecsPtr > 0) AndAlso (AllRecsAR IsNot Nothing) Then
                For i = pStartRec To UBound(AllRecsAR)
                    If (i < 0) OrElse (i > AllRecsAR.Length) Then AutoSTAXLoc = AutoSTAXLoc
                    ' The delimiter is detected from the first record scanned when none is given,
                    ' then reused for the rest.
                    If TheDLM = "" Then TheDLM = GetDLM(AllRecsAR(i))
                    ' Records under 10 characters are skipped.
                    If AllRecsAR(i).Length < 10 Then Continue For
                    WhereAT = "GASFIT 000000 " & i & "/" & AllRecsPtr
                    pOutFlds = Parser2StringArray(AllRecsAR(i), TheDLM, True, "")
                    If pOutFlds Is Nothing Then Continue For
                    ' A record whose first field contains SPL rebuilds the column map, and the
                    ' copy is taken again so later lookups use the new columns.
                    If pOutFlds(0).Contains("SPL") Then 'Jan 30, 2020
                        FormMain.GetDynaNdxAR(pOutFlds, "")
                        TheSNdxAR = sNdxAR.Clone()
                    End If
                    WhereAT = "GASFIT 11111 " & i & "/" & AllRecsPtr
                    ' B reports whether the extra column was found in this record.
                    GetIfThere(TStr, TheSNdxAR, pgmfACCNT, pOutFlds, True, 0, B, True, True, "")
                    GetIfThere(HdrStr, TheSNdxAR, pgmfEXTRA, pOutFlds, True, 0, B, True, True, "")
                    If Not B Then
                        AutoSTAXLoc = sNdxAR(pgmfEXTRA)
                    End If
                    If (HdrStr = "AUTOSTAX") OrElse (GotAutoSTAX AndAlso (TStr.toupper.contains("SALES TAX"))) Then
                        AutoSTAXLoc = AutoSTAXLoc
                        WhereAT = "GASFIT AUTOSTAX " & i & "/" & AllRecsPtr
                        ' If no SPL header has been seen, the last field is treated as the extra
                        ' column and a default header map is built.
                        If Array.IndexOf(HdrNamesAR, "SPL") < 0 Then
                            AutoSTAXLoc = UBound(pOutFlds)
                            FormMain.DoCommonDefHdr(TheSNdxAR, pOutFlds, AutoSTAXLoc, pOutReason)
                        Else
                            AutoSTAXLoc = AutoSTAXLoc
                        End If
                        AutoSTAXNdxAR = sNdxAR.Clone()
                        If GotAutoSTAX Then
                            ' A record too short for the extra column is grown to reach it. With 8
                            ' fields (0-7) and the extra column at 9, it becomes 0..9 before
                            ' AUTOSTAX is written.
                            If pOutFlds.Length <= AutoSTAXNdxAR(pgmfEXTRA) Then ReDim Preserve pOutFlds(AutoSTAXNdxAR(pgmfEXTRA))
                            pOutFlds(AutoSTAXNdxAR(pgmfEXTRA)) = "AUTOSTAX"
                        End If
                        WhereAT = "GASFIT 2222 " & i & "/" & AllRecsPtr
                        GetIfThere(pOutInvItem, TheSNdxAR, pgmfInvItem, pOutFlds, False, 0, B, True, True, "")
                        pOutIFlds = UBound(pOutFlds)
                        GetAutoSTAXFromInTRNS = i
                        GoTo Done
                    Else
                        ' Scanning stops at ENDTRNS so a split from the next transaction is never
                        ' chosen.
                        If (pOutFlds(0) = "ENDTRNS") Then Exit For
                    End If
                Next
                WhereAT = "GASFIT ENDING " & i & "/" & AllRecsPtr
                ' With no match, pOutIFlds keeps its -9 default.
                GetAutoSTAXFromInTRNS = -10
                pOutFlds = Nothing
            End If

        Catch exG As Exception
            ' The inner exception's message is added when there is one. The result and pOutIFlds
            ' both stay at -9.
            pOutReason = "Get Auto STAX From In TRNS Err=" & exG.Message
            If exG.InnerException IsNot Nothing Then pOutReason &= " " & exG.InnerException.Message
            If MyTesting Then Stop
            ErrLogHandling.DoErrorsNoReturn(pOutReason, "CRITICAL" & ControlChars.Tab & InCntWorkingOn & ControlChars.Tab & TheName & ControlChars.Tab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
Done:
        If MyTesting AndAlso sNdxAR(pgmfEXTRA) < 0 Then AutoSTAXLoc = AutoSTAXLoc
        ' WhereAT keeps the last scanned index for use in error messages.
        WhereAT = "GASFIT Exit Function " & i & "/" & AllRecsPtr
    End Function
End Module
