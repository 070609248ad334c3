' Applies a credit-memo amount from one import record to the current customer's open invoices. On
' the first call it queries the invoices and caches their number, id, sync token, creation time
' and balance in the shared Trns arrays, with a date-ordered key for each in frmInternal.cboSort.
' Later calls reuse that cache. It then pays invoices in stages: the newest invoice in
' newest-first mode, an invoice whose number matches InvNoStr, an exact balance match, and the
' sorted list. Each paid invoice is queued through AddToTrnsToPost, and the queued invoice changes
' are posted at the end once a credit memo id is known.
Imports IIFImporter.frmMain
Imports Intuit.Ipp.Data
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' pSPLAmtDbl is this split's amount and pCMTxnID is an existing credit memo id, if any.
  ''' pOutReason returns why the function stopped early. Most validation exits return False, because
  ''' the function result starts False. Some paths set True before leaving, such as Cancel at the
  ''' no-unpaid-invoice prompt and the shortcut when no next end transaction follows.
  ''' </summary>
  Private Function CMGetInvoicesFromCust(pSPLAmtDbl As Double, pTrnsAmtDbl As Double, Optional ByRef pJustForApply As Boolean = False, Optional ByRef pFrom As String = "CM" _
          , Optional pDoCredits As Boolean = True, Optional pCreditAmt As Double = 0, Optional pDoInvoiceLink As Boolean = False _
          , Optional pCMTxnID As String = "", Optional pDoCMCreate As Boolean = True _
          , Optional pReportErr As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
    Dim n As Short
    Dim i As Integer
    Dim fnd As String
    Dim mBalD As Double
    Dim found As Boolean
    Dim iTrn As Short
    Dim mAmt As Double
    Dim mAmtD As Double
    Dim DoDisc As Boolean
    Dim tdate As Date
    Dim mDateD As Date
    Dim doCMPay As Boolean
    Dim doCMCreate As Boolean
    Dim fullMatch As Boolean
    Dim iStart As Short
    Dim iLeft As Short
    Dim iSort As Short
    Dim PaidNdx As Integer
    Dim mIDS As String
    Dim SortKey As String

    ' Tolerance for treating a running amount as used up. A remainder of 0.004 is below 0.01, so
    ' it counts as fully applied and avoids floating-point leftovers.
    Const MyAmtDiff As Double = 0.01
    ' Any runtime error jumps to Err_Renamed, which reports WhereAT. That is why WhereAT is
    ' updated before each stage.
    On Error GoTo Err_Renamed

    fnDebug("CM Get Invoices from Cust Enter " & CStr(pJustForApply) & " " & pFrom, 5, False, True, True, False, "")
    WhereAT = "CM GIFCE "

    ' TheCMTxnID starts as the caller's id. It is replaced when a payment call returns a created
    ' credit memo, and it gates the final posting at bypassmulti.
    TheCMTxnID = pCMTxnID

    ' The post queue arrays are created only once, with 20 spare slots past CMTrnsToPostNdx. Each
    ' later stage grows them by 5 when the index passes the upper bound, so the slot at
    ' CMTrnsToPostNdx exists before anything is queued.
    If CMTrnsToPostRefNoAR Is Nothing Then
      Dim ToAdd As Short = 20
      ReDim CMTrnsToPostRefNoAR(CMTrnsToPostNdx + ToAdd)
      ReDim CMTrnsToPostTxnIDAR(CMTrnsToPostNdx + ToAdd)
      ReDim CMTrnsToPostEditSequenceAR(CMTrnsToPostNdx + ToAdd)
      ReDim CMTrnsToPostAmtAR(CMTrnsToPostNdx + ToAdd)
    End If
    pOutReason = ""
    Dim TDisc As Double
    TDisc = 0
    ' Unless the CM-apply box is checked, the terms discount is added to each invoice balance in
    ' the full-payment comparisons. With TDisc 2 and a balance of 100, a full payment needs at
    ' least 102 remaining.
    If chkCMDontCMApply.Checked = False Then TDisc = TermsDiscountAmtDbl ' anticipating CM up to a percent
    CMTotalSoFarDbl = 0
    ' When create-on-error is allowed, only credit memo callers ("CM") are accepted. The same
    ' check repeats wherever the code would fall back to writing a credit memo line.
    If chkCMADontCreateIfErr.Checked = False Then
      If pFrom <> "CM" Then
        Msg = "CM for Cust Auto Apply is not supported "
        If pReportErr = True Then
          DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate" _
                , vbYesNo, 7, False, False, True, True)
        Else
          fnDebug(Msg, 5, False, True, True, False, "")
        End If
        pOutReason = Msg
        GoTo ExitRoutine
      End If
    End If

    ' Without a customer name the invoice query has nothing to filter on, so the record is
    ' rejected and its reason returned.
    If qbCommon.custNm = "" Then
      Msg = "no customer specified rec=" & CStr(InCnt)
      If pReportErr = True Then
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate" _
                , vbYesNo, 7, False, False, True, True)
      Else
        fnDebug(Msg, 5, False, True, True, False, "")
      End If
      pOutReason = Msg
      GoTo ExitRoutine
    End If
    Dim SortDte As String
    Dim EndDte As String
    SortDte = ""
    EndDte = ""

    Dim mydebug As Boolean
    mydebug = MyTesting

    ' With a numeric day count and a valid TheDate, EndDte becomes TheDate plus that many days.
    ' For example, 30 gives a bound 30 days after TheDate. SortDte is left empty, so the query
    ' gets only the end bound.
    If txtCMDaysBack.Text <> "" Then
      If IsNumeric(txtCMDaysBack.Text) Then
        If IsDate(TheDate) Then
          EndDte = CStr(Date.FromOADate(CDate(TheDate).ToOADate + Val(txtCMDaysBack.Text)))
          mDateD = Date.FromOADate(CDate(TheDate).ToOADate - Val(txtCMDaysBack.Text))
          SortDte = CStr(mDateD)
          SortDte = ""
        End If
      End If
    End If

    ' If there is a previous transaction line, or the caller passed a credit memo id, the running
    ' total restarts from the whole payment. Otherwise it carries over from the previous call. The
    ' per-split total always restarts from pSPLAmtDbl.
    B4 = IsPrevTrnsIIF("") OrElse pCMTxnID <> ""
    If B4 = True Then
      RunningPaymentAmtDbl = PaymentAmtDbl
    End If
    RunningPaymentAmtThisSPLDbl = pSPLAmtDbl
    ' A negative payment cannot be spread over invoices, so the function returns False with a
    ' reason and touches no invoice.
    If PaymentAmtDbl < 0 Then
      pOutReason = "Negative Payment "
      GoTo ExitRoutine
    End If
    WhereAT = "CM GIFC Have Invoices"
    PaidNdx = 2 ' 1=any 2=Target 0=Oldest
    If chkCMMultiDoMatchingAmtsFirst.Checked = True Then PaidNdx = 2
    ' targested  1=any first 2=targeted first
    If chkCMMultiDoNewFirstThenOldest.Checked = True Then PaidNdx = 0

    ' An empty first id slot means the cache has not been filled yet. Once it is filled, later
    ' splits skip the query and work from the balances already reduced by earlier calls.
    If TrnsIDAR(0) = "" Then
      If qbCommon.aQBCom.InvoiceQuerySub(qbCommon.custNm, "", True, "", "" _
          , True, SortDte, EndDte, "", "", "", "", "" _
          , Nothing, True, 500, Nothing, "", True, True, qbCommon.InvoiceCollection _
          , True, PaidNdx, Nothing, "", "", Nothing, Nothing, "" _
          , False, "", False, "") = False Then
        Msg = "No Matching Customer Invoices found for this customer, " _
            & "Cust=" & qbCommon.custNm _
                & ", inv=" & InvNoStr _
                & ", amt=" & pSPLAmtDbl _
                & ", rec#=" & CStr(InCnt)
        ' With no invoices and create-on-error allowed, the split amount goes onto a credit memo
        ' line (the credit memo, unapplied) and later splits are skipped.
        If chkCMADontCreateIfErr.Checked = False Then
          If pFrom <> "CM" Then
            Msg = "CM for Cust Auto Apply is not supported "
            If pReportErr = True Then
              DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate" _
                , vbYesNo, 7, False, False, True, True)
            Else
              fnDebug(Msg, 5, False, True, True, False, "")
            End If
            pOutReason = Msg
            GoTo ExitRoutine
          End If
          Dim LIT() As String = Nothing
          CreditMemoLineAddSubIIF(LIT, CStr(pSPLAmtDbl), "", False, False, "", "", "", "--Ignore--", "")
          SkipSPLs = True
          GoTo bypassmulti
        End If

        If pReportErr = True Then
          DoErrorsNoReturn(Msg, "ERROR" & vbTab & CStr(InCnt) & vbTab & pSPLAmtDbl & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation" _
                , vbYesNoCancel, 7, False, False, True, True)
          ' Cancel stops the whole import: the controls are re-enabled and the function returns
          ' False.
          If retB = ERRCANCEL Then
            lblMsg.Text = "Operation Terminated (CM003E)"
            SetCtls(True)
            GoTo ExitRoutine
          End If
        Else
          fnDebug("ERROR" & vbTab & CStr(InCnt) & vbTab & pSPLAmtDbl & vbTab & Msg, 5, False, True, True, False, "")
        End If

nmi:
        ' Without partial payments the current credit memo is abandoned by clearing CMDoing.
        ' SkipSPLs tells the caller to ignore the remaining splits of this transaction.
        If chkDoPartialPayments.Checked = False Then CMDoing = ""
        SkipSPLs = True
        pOutReason = Msg
        GoTo ExitRoutine
      End If
      WhereAT = "CM GIFC Have Invoices Else"
      n = qbCommon.InvoiceCollection.Count
      WhereAT = "CM GIFC Have Invoices Else Count=" & CStr(n)
      i = 0

      ' Each returned invoice is read through qbCommon.InvoiceRet, so that shared reference ends
      ' on the last invoice in the collection.
      For Each qbCommon.InvoiceRet In qbCommon.InvoiceCollection
        WhereAT = "CM GIFC Have Invoices Else Tran Count=" & CStr(i) & " itrn Ndx=" & CStr(itrnNdx)
        qbCommon.aQBCom.QBGetVal(qbCommon.InvoiceRet.Balance, mBalD, False, False, False)
        qbCommon.aQBCom.QBGetValFN(qbCommon.InvoiceRet.CustomerRef, fnd, False, False)
        ' A customer name that differs from the requested one is only recorded in SpecCMName
        ' during testing. The invoice is still considered.
        If UCase(fnd) <> UCase(qbCommon.custNm) Then
          If MyTesting = True Then SpecCMName = fnd
        End If
        ' Normally only invoices with a positive balance are cached. In newest-first mode every
        ' invoice is cached, so positions in the collection line up with array indexes when the
        ' cache starts empty.
        If (mBalD > 0) Or chkCMMultiDoNewFirstThenOldest.Checked = True Then
          If TrnsNoAR Is Nothing Then
            itrnNdx = 0
            ReDim TrnsNoAR(5)
            ReDim TrnsIDAR(5)
            ReDim TrnsESAR(5)
            ReDim TrnsBalAmtAR(5)
            ReDim TrnsXNdxAR(5)
            ReDim TrnsDateAR(5)
            ReDim TrnsDateAR(5)
          Else
            ' The parallel arrays grow one slot at a time when the next index reaches the upper
            ' bound. They always share the same bounds, and itrnNdx is the count of filled
            ' entries.
            If itrnNdx >= UBound(TrnsNoAR) Then
              ReDim Preserve TrnsNoAR(itrnNdx + 1)
              ReDim Preserve TrnsIDAR(itrnNdx + 1)
              ReDim Preserve TrnsESAR(itrnNdx + 1)
              ReDim Preserve TrnsBalAmtAR(itrnNdx + 1)
              ReDim Preserve TrnsXNdxAR(itrnNdx + 1)
              ReDim Preserve TrnsDateAR(itrnNdx + 1)
            End If
          End If
          ' A missing document number must not abort the scan, so errors are ignored for this read
          ' only and the normal handler is restored immediately after.
          On Error Resume Next

          qbCommon.aQBCom.QBGetVal(qbCommon.InvoiceRet.DocNumber, fnd, False, False, False)

          TrnsNoAR(itrnNdx) = fnd
          On Error GoTo Err_Renamed
          TrnsIDAR(itrnNdx) = qbCommon.InvoiceRet.Id
          TrnsESAR(itrnNdx) = qbCommon.InvoiceRet.SyncToken
          TrnsDateAR(itrnNdx) = qbCommon.InvoiceRet.MetaData.CreateTime
          ' The key puts a sortable timestamp before "|" and the array index after it. For
          ' example, an invoice at index 3 gets a key ending in "|3". The sorted-list stage later
          ' parses the index back out of each combo item.
          SortKey = (Format(TrnsDateAR(itrnNdx), "yyyy-MM-dd HH:mm:ss")) & "|" & CStr(itrnNdx)
          frmInternal.cboSort.Items.Add((Format(TrnsDateAR(itrnNdx), "yyyy-MM-dd HH:mm:ss")) & "|" & CStr(itrnNdx))
          TrnsBalAmtAR(itrnNdx) = mBalD
          itrnNdx = itrnNdx + 1
        End If
NextTrnGet:
        i = i + 1
      Next

      n = n ' crashed on 2 debug
    End If
LookMatC:
    WhereAT = "CM GIFC itrn Ndx 0 =" & CStr(itrnNdx)
    ' No cached invoice was usable. Depending on the create-on-error box and pDoCMCreate, the
    ' amount either goes onto an unapplied credit memo line or the record is reported and skipped.
    If itrnNdx = 0 Then

      ' see if there is an invoice - then pay it - except if Oldest

      Msg = "No Matching Unpaid Invoices Found, rec#=" & CStr(InCnt)
      If chkCMADontCreateIfErr.Checked = False AndAlso pDoCMCreate = True Then ' then no create for known
        WhereAT = "CM GIFC  chk CMAAif Erri  itnn Ndx 0 =" & CStr(itrnNdx)
        If pFrom <> "CM" Then
          Msg = "CM for Cust Auto Apply is not supported "
          If pReportErr = True Then
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate" _
              , vbYesNo, 7, False, False, True, True)
          Else
            fnDebug(Msg, 5, False, True, True, False, "")
          End If
          GoTo ExitRoutine
        End If
        Dim LIT() As String = Nothing
        ' The credit memo line carries the negated running amount; the credit memo goes unapplied.
        If CreditMemoLineAddSubIIF(LIT, CStr(-RunningPaymentAmtDbl), "", False, False, "", "", "", "--Ignore--", pOutReason) = False Then
          n = n
        End If
        SkipSPLs = True
        GoTo bypassmulti
      Else
        WhereAT = "CM GIFC not chk CMAAif Erri  itnn Ndx 0 =" & CStr(itrnNdx)
        If pReportErr = True Then
          DoErrorsNoReturn(Msg, "ERROR" & vbTab & CStr(InCnt) & vbTab & pSPLAmtDbl & vbTab & Msg, "YES to continue, NO to terminate" _
              , vbYesNo, 7, False, False, True, True)
          ' Unlike the other cancel prompts, this one returns True even though the import is being
          ' stopped.
          If retB = ERRCANCEL Then
            CMGetInvoicesFromCust = True
            lblMsg.Text = "Operation Terminate (CM393OD)"
            pOutReason = lblMsg.Text

            SetCtls(True)
            GoTo ExitRoutine
          End If
        Else
          fnDebug("ERROR" & vbTab & CStr(InCnt) & vbTab & pSPLAmtDbl & vbTab & Msg, 5, False, True, True, False, "")
        End If
        ' Without partial payments CMDoing is cleared. Later splits are skipped only when a memo
        ' is being created and no existing id was given.
        If chkCMDoPartialPayments.Checked = False Then
          CMDoing = ""
          If pDoCMCreate = True Then ' skip only if not chkCMCreate
            If pCMTxnID = "" Then
              SkipSPLs = True
            End If
          End If
        End If
        pOutReason = Msg
        GoTo ExitRoutine
      End If
    End If
NowHasTrns:
    WhereAT = "CM GIFC e Match Look =" & CStr(itrnNdx)
    iStart = 0
    ' An id starting with "~" marks a cached invoice as already consumed. iLeft counts the
    ' invoices still available, and the sorted stage lowers it when it finds a zero balance.
    iLeft = itrnNdx ' count non ignores
    For n = 0 To UBound(TrnsIDAR) - 1
      If Strings.Left(TrnsIDAR(n), 1) = "~" Then
        iLeft = iLeft - 1
      End If
    Next
    ' new now look again and find the best one
    Dim bestTrns As Invoice = Nothing
    ' -3 means no invoice chosen yet. The same value is passed later to DoThisPayment4Line when no
    ' particular invoice is targeted.
    Dim mNdx As Integer = -3
    Dim saveINv As Integer = 0
    Dim InvoiceNum As String = ""
    'now if there is numbers in the trns to post, look for oldest - not a match thing
    B4 = IsPrevTrnsIIF("") OrElse pCMTxnID <> ""
    WhereAT = "CM GIFC e Match Look 2 B4=" & CStr(B4) & CStr(itrnNdx)
    ' In newest-first mode, with a previous line or a known memo id, the invoice with the latest
    ' creation time is paid first, before any sorting.
    If chkCMMultiDoNewFirstThenOldest.Checked = True Then
      If B4 = True Then ' then look for newest
        For Each qbCommon.InvoiceRet In qbCommon.InvoiceCollection

          mDateD = qbCommon.InvoiceRet.MetaData.CreateTime ' no sorting here
          ' tdate starts at the default date, so the first invoice with a real creation time
          ' becomes the candidate. A later one replaces it only if it is strictly newer.
          If mDateD > tdate Then
            tdate = mDateD
            bestTrns = qbCommon.InvoiceRet
            mIDS = qbCommon.InvoiceRet.Id
            qbCommon.aQBCom.QBGetVal(qbCommon.InvoiceRet.DocNumber, InvoiceNum, False, False, False)
            n = n
            mNdx = saveINv
          End If
          saveINv += 1
        Next
        If bestTrns IsNot Nothing Then
          ' A zero balance is skipped only when the balance is actually specified. An unspecified
          ' balance is still treated as payable.
          If bestTrns.BalanceSpecified = False OrElse bestTrns.Balance <> 0 Then
            D = CDbl(bestTrns.Balance)
            D2 = CDbl(bestTrns.TotalAmt)
            D3 = 0
            fnd = bestTrns.DocNumber
            ' The amount comes from the import record's amount field, not from the invoice. mAmtD
            ' caps it at the balance: a record amount of 100 against a balance of 80 gives mAmtD
            ' 80, and the balance drops to 0.
            GetFldSNdxIfThere(fnd, pgmfAMOUNT, False, False, Nothing)
            mAmt = FixVal(fnd, False, True)
            mAmtD = mAmt
            If D <= mAmtD Then mAmtD = D

            found = True
            doCMCreate = pDoInvoiceLink

            doCMPay = (RunningPaymentAmtDbl = mAmt)
            ' if Doing only 1 CM, don't pay it
            If pDoCMCreate = False Then doCMPay = False
            If Doing1CM = True Then If pDoCMCreate = True Then doCMPay = True

            ' The memo is paid here only when creating a new memo with no given id, the next line
            ' ends the transaction, and the record amount covers the running total. Any other case
            ' leaves it unpaid.
            If pCMTxnID = "" And pDoCMCreate = True Then
              doCMPay = IsNextEndTrnsIIF(pOutReason) AndAlso mAmt >= RunningPaymentAmtDbl ' I don;t get it
            Else
              doCMPay = False
            End If
            doCMCreate = False
            WhereAT = "CM GIFC do Pay 1 "
            ' mNdx is passed both as the target and as the index. A False result ends the
            ' function, so the balance and queue below are not touched.
            If DoThisPayment4Line(pFrom, iLeft, mAmt, mNdx, TDisc, found, DoDisc, "~", mNdx, doCMCreate, doCMPay, pCMTxnID, True, TheCMTxnID, pOutReason) = False Then
              GoTo ExitRoutine
            End If
            If CMTrnsToPostNdx > UBound(CMTrnsToPostRefNoAR) Then
              ReDim Preserve CMTrnsToPostRefNoAR(CMTrnsToPostNdx + 5)
              ReDim Preserve CMTrnsToPostTxnIDAR(CMTrnsToPostNdx + 5)
              ReDim Preserve CMTrnsToPostEditSequenceAR(CMTrnsToPostNdx + 5)
              ReDim Preserve CMTrnsToPostAmtAR(CMTrnsToPostNdx + 5)
            End If
            ' The cached balance is reduced locally, so later stages and later splits see what is
            ' left without another query.
            TrnsBalAmtAR(mNdx) = TrnsBalAmtAR(mNdx) - mAmtD

            ' An invoice is queued for a later update unless the memo was just paid, in which case
            ' it is queued only when Doing1CM is set.
            If doCMCreate = False Then
              If (doCMPay = False) OrElse Doing1CM = True Then
                ' if it is paid it does b4 see PayLine-Qbtrns2 (PayinvoiceMod)
                AddToTrnsToPost(bestTrns.Id, bestTrns.SyncToken, InvoiceNum, mAmtD)
              End If
            End If
            WhereAT = "CM GIFC do Pay 2 "
            fnd = "Nothing"
            ' The response type shows whether the payment call created a credit memo. Only then is
            ' its id captured for the final posting.
            If qbCommon.Response IsNot Nothing Then
              If qbCommon.Response.Detail IsNot Nothing Then
                fnd = qbCommon.Response.Detail.Type.ToString
              End If
            End If
            If doCMPay = True Then
              If fnd = "CreditMemoRet" Then
                qbCommon.CreditMemoRet = qbCommon.Response.Detail
                TheCMTxnID = qbCommon.CreditMemoRet.Id
              ElseIf doCMPay = True Then
                fnDebug("CM Get Invoices From Custom Pay 2 return not CM " & fnd, 5, False, True, True, False, "")
              End If
            End If
            ' When either running amount is used up, the function result is set True. Outside
            ' single-memo mode the remaining stages are skipped.
            If RunningPaymentAmtDbl <= 0 OrElse RunningPaymentAmtThisSPLDbl <= 0 Then
              CMGetInvoicesFromCust = True
              If Doing1CM = False Then GoTo bypassmulti
            End If
          End If
        End If
      End If
    End If
    frmInternal.cboSort.Refresh()
    WhereAT = "CM GIFC Sort Start "

    iSort = 0

    ' The body runs at most once, because it ends with Exit While. The stages inside leave early
    ' through done1 or ExitRoutine. This function never lowers the two running amounts itself, so
    ' the checks after each DoThisPayment4Line call are what end the search.
    While RunningPaymentAmtDbl > 0 AndAlso RunningPaymentAmtThisSPLDbl > 0 AndAlso iLeft > 0
      ' An invoice number on the import record gets first claim, matched case-insensitively
      ' against the cached document numbers.
      If InvNoStr <> "" Then
        ' first see if any of the transotopost marked w/ it.
        For iTrn = 0 To itrnNdx - 1
          If UCase(TrnsNoAR(iTrn)) = UCase(InvNoStr) Then
            If TrnsBalAmtAR(iTrn) <> 0 Then
              If Not OSCommon.StartsWith(TrnsIDAR(iTrn), "~", True) Then
                If CMTrnsToPostNdx > UBound(CMTrnsToPostRefNoAR) Then
                  ReDim Preserve CMTrnsToPostRefNoAR(CMTrnsToPostNdx + 5)
                  ReDim Preserve CMTrnsToPostTxnIDAR(CMTrnsToPostNdx + 5)
                  ReDim Preserve CMTrnsToPostEditSequenceAR(CMTrnsToPostNdx + 5)
                  ReDim Preserve CMTrnsToPostAmtAR(CMTrnsToPostNdx + 5)
                End If
                ' If the running amount covers the balance plus TDisc, the whole balance is paid
                ' and the search by number stops. For example, 200 against a balance of 120 pays
                ' 120 and leaves the balance at 0.
                If RunningPaymentAmtDbl >= TrnsBalAmtAR(iTrn) + TDisc Then
                  mAmt = TrnsBalAmtAR(iTrn)
                  mAmtD = mAmt
                  If TrnsBalAmtAR(iTrn) <= mAmtD Then mAmtD = TrnsBalAmtAR(iTrn)
                  If DoThisPayment4Line(pFrom, iLeft, mAmt, iTrn, TDisc, found, DoDisc, "~", iTrn, True, False, "", True, "", pOutReason) = False Then
                    If retB = ERRCANCEL Then
                      CMGetInvoicesFromCust = False
                      GoTo ExitRoutine
                    End If
                  End If
                  TrnsBalAmtAR(iTrn) = TrnsBalAmtAR(iTrn) - mAmtD
                  AddToTrnsToPost(TrnsIDAR(iTrn), TrnsESAR(iTrn), TrnsNoAR(iTrn), mAmtD)
                  If RunningPaymentAmtDbl < MyAmtDiff Then GoTo done1
                  If RunningPaymentAmtThisSPLDbl < MyAmtDiff Then GoTo done1
                  Exit For
                End If
                ' A running amount short of the balance is applied as a partial payment. For
                ' example, 50 against a balance of 120 gives mAmtD 50 and leaves 70 on the
                ' invoice.
                If RunningPaymentAmtDbl < TrnsBalAmtAR(iTrn) + TDisc Then
                  If TrnsBalAmtAR(iTrn) <> 0 Then
                    If Not OSCommon.StartsWith(TrnsIDAR(iTrn), "~", True) Then
                      If RunningPaymentAmtDbl > 0 Then
                        mAmt = RunningPaymentAmtDbl
                        CMTrnsToPostAmtAR(CMTrnsToPostNdx) = mAmtD
                        mAmtD = mAmt
                        If TrnsBalAmtAR(iTrn) <= mAmtD Then mAmtD = TrnsBalAmtAR(iTrn)
                        If DoThisPayment4Line(pFrom, iLeft, mAmt, iTrn, TDisc, found, DoDisc, "~", iTrn, True, False, "", True, "", pOutReason) = False Then
                          If retB = ERRCANCEL Then
                            CMGetInvoicesFromCust = False
                            GoTo ExitRoutine
                          End If
                        End If
                        TrnsBalAmtAR(iTrn) = TrnsBalAmtAR(iTrn) - mAmtD
                        AddToTrnsToPost(TrnsIDAR(iTrn), TrnsESAR(iTrn), TrnsNoAR(iTrn), mAmtD)

                        If RunningPaymentAmtDbl < MyAmtDiff Then GoTo done1
                        If RunningPaymentAmtThisSPLDbl < MyAmtDiff Then GoTo done1
                      End If
                    End If
                  End If
                End If

              End If
            End If
          End If
        Next
      End If
nextst:

      WhereAT = "CM GIFC Sort Start 2 "
      ' This stage needs an exact match of the running amount with balance plus TDisc. With
      ' balances of 100 and 250 and a running 250 (TDisc 0), the second invoice is paid in full
      ' and the search ends.
      If chkCMMultiDoMatchingAmtsFirst.Checked = True Then
        For iTrn = iStart To itrnNdx - 1
          ' In testing, very large caches (over 5000) are cut off after index 100 to keep this
          ' scan short.
          If MyTesting = True Then If itrnNdx > 5000 Then If iTrn > 100 Then Exit For
          If RunningPaymentAmtDbl = TrnsBalAmtAR(iTrn) + TDisc Then
            If TrnsBalAmtAR(iTrn) <> 0 Then
              If Not OSCommon.StartsWith(TrnsIDAR(iTrn), "~", True) Then
                If RunningPaymentAmtDbl > 0 Then
                  If CMTrnsToPostNdx > UBound(CMTrnsToPostRefNoAR) Then
                    ReDim Preserve CMTrnsToPostRefNoAR(CMTrnsToPostNdx + 5)
                    ReDim Preserve CMTrnsToPostTxnIDAR(CMTrnsToPostNdx + 5)
                    ReDim Preserve CMTrnsToPostEditSequenceAR(CMTrnsToPostNdx + 5)
                    ReDim Preserve CMTrnsToPostAmtAR(CMTrnsToPostNdx + 5)
                  End If
                  mAmt = TrnsBalAmtAR(iTrn) + TDisc
                  mAmtD = mAmt
                  If TrnsBalAmtAR(iTrn) <= mAmtD Then mAmtD = TrnsBalAmtAR(iTrn)

                  If DoThisPayment4Line(pFrom, iLeft, mAmt, iTrn, TDisc, found, DoDisc, "~", iTrn, True, False, "", True, "", pOutReason) = False Then
                    If retB = ERRCANCEL Then
                      CMGetInvoicesFromCust = False
                      GoTo ExitRoutine
                    End If
                  End If
                  TrnsBalAmtAR(iTrn) = TrnsBalAmtAR(iTrn) - mAmtD
                  AddToTrnsToPost(TrnsIDAR(iTrn), TrnsESAR(iTrn), TrnsNoAR(iTrn), mAmtD)
                  GoTo done1
                End If
              End If
            End If
          End If
        Next
      End If
      WhereAT = "CM GIFC Sort Start 3 "

      ' Items are visited in the combo box's order, and each one maps back to a cache slot through
      ' the index after "|". A key without "|" ends the function with that reason.
      For iSort = 0 To frmInternal.cboSort.Items.Count - 1
        fnd = CStr(frmInternal.cboSort.Items(iSort))
        n = InStr(fnd, "|")
        If n = 0 Then
          pOutReason = "Sort | not found"
          GoTo ExitRoutine
        End If
        iTrn = Val(Mid(fnd, n + 1))
        If iTrn = 20 Then
          n = n
        End If
        ' Only indexes below the upper bound of TrnsIDAR are considered. The slot at the upper
        ' bound is left alone.
        If iTrn < UBound(TrnsIDAR) Then
          ' doCMPay is worked out and then cleared before use. So the pay flag passed in this
          ' stage is False, and every full match here is queued through AddToTrnsToPost.
          B = IsNextEndTrnsIIF("") AndAlso (iSort >= (frmInternal.cboSort.Items.Count - 1))
          '     can't figure out any other way - stack overflow
          doCMPay = pDoCMCreate AndAlso (pCMTxnID = "" AndAlso B = True)
          If pDoCMCreate = False Then
            ' pay one 10 and not by amt
            doCMPay = False
          End If
          doCMPay = False
          If TrnsBalAmtAR(iTrn) <> 0 AndAlso Not OSCommon.StartsWith(TrnsIDAR(iTrn), "~", True) Then
            ' A full match pays balance plus TDisc, with mAmtD capped at the balance, then moves
            ' on to the next sorted invoice unless an amount is used up.
            If RunningPaymentAmtDbl >= TrnsBalAmtAR(iTrn) + TDisc AndAlso RunningPaymentAmtDbl > 0 Then
              mAmt = TrnsBalAmtAR(iTrn) + TDisc
              fullMatch = True
              mAmtD = mAmt
              If TrnsBalAmtAR(iTrn) <= mAmtD Then mAmtD = TrnsBalAmtAR(iTrn)
              If DoThisPayment4Line(pFrom, iLeft, mAmt, iTrn, TDisc, found, DoDisc, "~", iTrn, True, doCMPay, "", fullMatch, "", pOutReason) = False Then
                If retB = ERRCANCEL Then
                  CMGetInvoicesFromCust = False
                  GoTo ExitRoutine
                End If
              End If
              TrnsBalAmtAR(iTrn) = TrnsBalAmtAR(iTrn) - mAmtD

              If doCMPay = False Then
                AddToTrnsToPost(TrnsIDAR(iTrn), TrnsESAR(iTrn), TrnsNoAR(iTrn), mAmtD)
              End If

              If RunningPaymentAmtDbl < MyAmtDiff Then GoTo done1
              If RunningPaymentAmtThisSPLDbl < MyAmtDiff Then GoTo done1
              GoTo nextSort
            End If
            ' For a shortfall, the import record's amount is used, capped at the balance. For
            ' example, a record of 40 against a balance of 90 reduces the balance to 50. B5 sends
            ' a False pay flag.
            If RunningPaymentAmtDbl < TrnsBalAmtAR(iTrn) + TDisc AndAlso TrnsBalAmtAR(iTrn) <> 0 _
                AndAlso Not OSCommon.StartsWith(TrnsIDAR(iTrn), "~", True) AndAlso RunningPaymentAmtDbl > 0 Then ' this is routine that does
              ' add multiple here because u can adjust - that's why only created if amt is exact
              GetFldSNdxIfThere(fnd, pgmfAMOUNT, False, False, Nothing)
              mAmt = FixVal(fnd, False, True)
              mAmtD = mAmt
              If TrnsBalAmtAR(iTrn) <= mAmtD Then mAmtD = TrnsBalAmtAR(iTrn)

              B5 = False
              If DoThisPayment4Line(pFrom, iLeft, mAmt, iTrn, TDisc, found, DoDisc, "~", iTrn, True, B5, "", True, "", pOutReason) = False Then
                If retB = ERRCANCEL Then
                  CMGetInvoicesFromCust = False
                  GoTo ExitRoutine
                End If
              End If
              TrnsBalAmtAR(iTrn) = TrnsBalAmtAR(iTrn) - mAmtD
              AddToTrnsToPost(TrnsIDAR(iTrn), TrnsESAR(iTrn), TrnsNoAR(iTrn), mAmtD)

              If RunningPaymentAmtDbl < MyAmtDiff Then GoTo done1
              If RunningPaymentAmtThisSPLDbl < MyAmtDiff Then GoTo done1
              GoTo nextSort
            End If
            n = n
          ElseIf TrnsBalAmtAR(iTrn) = 0 Then
            ' Invoices already at zero are taken off the count of those left.
            iLeft = iLeft - 1
          End If
        End If
nextSort:
      Next
      n = n
      WhereAT = "CM GIFC Sort exit  " & CStr(iSort)
      ' Leaving here after one pass over the sorted list is what ends the While.
      Exit While
    End While
done1:
    WhereAT = "CM GIFC Sort p loop End " & CStr(found)
    ' A split amount left over after every stage, with nothing found, is either put on the memo
    ' unapplied or reported.
    If RunningPaymentAmtThisSPLDbl <> 0 Then
      If found = False Then
        WhereAT = "CM GIFC Sort p Not FOund "
        Msg = "No Matching Unpaid Invoices were found for cust=" & qbCommon.custNm & ", inv amt#=" & pSPLAmtDbl & ", rec#=" & CStr(InCnt)

        ' saveNdx above 2 means earlier updates may already have posted, so the message warns of a
        ' partial update.
        If saveNdx > 2 Then Msg = "*** PARTIAL UPDATE MAY HAVE BEEN DONE *** err on =" & saveNdx & " " & Msg
        If chkCMADontCreateIfErr.Checked = False Then
          If RunningPaymentAmtThisSPLDbl <= 0 Then GoTo bypassmulti
          ' The leftover amount is the record amount capped first by the balance at the last
          ' visited iTrn and then by what remains of the split. A record of 300, a balance of 200
          ' and 150 remaining give 150.
          GetFldSNdxIfThere(fnd, pgmfAMOUNT, False, False, Nothing)
          mAmt = FixVal(fnd, False, True)
          mAmtD = mAmt
          If TrnsBalAmtAR(iTrn) <= mAmtD Then mAmtD = TrnsBalAmtAR(iTrn)
          If mAmtD > RunningPaymentAmtThisSPLDbl Then
            mAmtD = RunningPaymentAmtThisSPLDbl
            mAmt = RunningPaymentAmtThisSPLDbl
          End If
          doCMPay = IsNextEndTrnsIIF("")
          If pDoCMCreate = False Then doCMPay = False ' is doing 1 txn
          B4 = IsNextEndTrnsIIF("")
          B4 = True
          If B4 = False AndAlso pCMTxnID = "" Then
            CMGetInvoicesFromCust = True
            GoTo ExitRoutine
          End If
          WhereAT = "CM CIFC, Do Pay 1 x "
          ' The -3 target applies the amount without choosing an invoice. If the response is a
          ' credit memo, its id is kept for the final posting.
          If DoThisPayment4Line(pFrom, iLeft, mAmt, -3, TDisc, found, DoDisc, "~", iTrn, False, doCMPay, "", True, "", pOutReason) = False Then
            If retB = ERRCANCEL Then
              CMGetInvoicesFromCust = False
              GoTo ExitRoutine
            End If
          End If
          fnd = "Nothing"
          If qbCommon.Response IsNot Nothing Then
            If qbCommon.Response.Detail IsNot Nothing Then
              fnd = qbCommon.Response.Detail.Type.ToString
            End If
          End If
          If doCMPay = True Then
            If fnd = "CreditMemoRet" Then
              qbCommon.CreditMemoRet = qbCommon.Response.Detail
              TheCMTxnID = qbCommon.CreditMemoRet.Id
            ElseIf doCMPay = True Then
              fnDebug("CM Get Invoices From Custom Pay 2 return not CM " & fnd, 5, False, True, True, False, "")
            End If
          End If
          ' The subtraction and queueing use iTrn as left by the earlier loops.
          TrnsBalAmtAR(iTrn) = TrnsBalAmtAR(iTrn) - mAmtD
          If doCMPay = False OrElse Doing1CM = True Then
            AddToTrnsToPost(TrnsIDAR(iTrn), TrnsESAR(iTrn), TrnsNoAR(iTrn), mAmtD)
          End If
          CMGetInvoicesFromCust = True
          GoTo bypassmulti
        End If
        ' When nothing can be created, the user is asked. Cancel returns False, and any other
        ' answer exits with the message as the reason.
        If pReportErr = True Then
          DoErrorsNoReturn(Msg, "ERROR" & vbTab & CStr(InCnt) & vbTab & pSPLAmtDbl & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation" _
              , vbYesNoCancel, 7, False, False, True, True)
          If retB = ERRCANCEL Then
            CMGetInvoicesFromCust = False
            lblMsg.Text = "Operation Terminated (CM3939)"
            SetCtls(True)
            pOutReason = lblMsg.Text
            GoTo ExitRoutine
          End If
        Else
          fnDebug(Msg & vbTab & "ERROR" & vbTab & CStr(InCnt) & vbTab & pSPLAmtDbl & vbTab & Msg, 5, False, True, True, False, "")
        End If

        ' should be 1 we know just go with it -desn't
        ' pick which one to do partial - who carwes
        If chkDoPartialPayments.Checked = False Then
          ' Without partial payments the memo is dropped and later splits skipped. CMDoing is
          ' cleared in either case, so one memo is handled at a time.
          CMDoing = ""
          SkipSPLs = True
        End If
        CMDoing = "" ' OK only put in 1 at a - tome

        pOutReason = Msg
        GoTo ExitRoutine
      End If
    End If
normalEndx:
    WhereAT = "CM GIFC Sort p Check Amt  iTrn Left=" & CStr(iLeft)
    ' creditmemo without an amount has system created invoices that net to zero left over
    If Math.Abs(RunningPaymentAmtThisSPLDbl) > MyAmtDiff Then ' cant use 0
      ' Leftover above a cent while invoices remain means the credit exceeded the payments made.
      ' It is applied with multi-invoice on, or reported as a warning otherwise.
      If iLeft > 0 Then
        If CMTrnsToPostNdx > UBound(CMTrnsToPostRefNoAR) Then
          ReDim Preserve CMTrnsToPostRefNoAR(CMTrnsToPostNdx + 5)
          ReDim Preserve CMTrnsToPostTxnIDAR(CMTrnsToPostNdx + 5)
          ReDim Preserve CMTrnsToPostEditSequenceAR(CMTrnsToPostNdx + 5)
          ReDim Preserve CMTrnsToPostAmtAR(CMTrnsToPostNdx + 5)
        End If
        ' The whole remaining running amount goes out with the -3 target. If no next end
        ' transaction follows and no memo id exists, the function returns True without applying
        ' it.
        If chkCMMulti.Checked = True Then
          mAmt = RunningPaymentAmtDbl
          mAmtD = mAmt
          If TrnsBalAmtAR(iTrn) <= mAmtD Then mAmtD = TrnsBalAmtAR(iTrn)

          doCMPay = IsNextEndTrnsIIF("") 'is doing 1 txn
          If pDoCMCreate = False Then doCMPay = False
          B4 = IsNextEndTrnsIIF("")
          If B4 = False AndAlso pCMTxnID = "" Then
            CMGetInvoicesFromCust = True
            GoTo ExitRoutine
          End If
          WhereAT = "CM CIFC, Do Pay 1 x "
          If DoThisPayment4Line(pFrom, iLeft, mAmt, -3, TDisc, found, DoDisc, "~", iTrn, False, doCMPay, "", True, "", pOutReason) = False Then
            If retB = ERRCANCEL Then
              CMGetInvoicesFromCust = False
              GoTo ExitRoutine
            End If
          End If
          fnd = "Nothing"
          If qbCommon.Response IsNot Nothing Then
            If qbCommon.Response.Detail IsNot Nothing Then
              fnd = qbCommon.Response.Detail.Type.ToString
            End If
          End If
          If doCMPay = True Then
            If fnd = "CreditMemoRet" Then
              qbCommon.CreditMemoRet = qbCommon.Response.Detail
              TheCMTxnID = qbCommon.CreditMemoRet.Id
            ElseIf doCMPay = True Then
              fnDebug("CM Get Invoices From Custom Pay 2 return not CM " & fnd, 5, False, True, True, False, "")
            End If

          End If
          TrnsBalAmtAR(iTrn) = TrnsBalAmtAR(iTrn) - mAmtD

          AddToTrnsToPost(TrnsIDAR(iTrn), TrnsESAR(iTrn), TrnsNoAR(iTrn), mAmtD)
        Else
          WhereAT = "CM GIFC Sort p else iTrn Left=" & CStr(iLeft)
          ' The amount is formatted as currency so the user sees the unapplied remainder alongside
          ' the record number, name and reference.
          Msg = "There credit amount was more than the invoices found and Multi-invoice is not checked" _
                    & vbNewLine & "Amount Left Over=" & VB6.Format(RunningPaymentAmtDbl, "$#,##0.00") _
              & " Rec#=" & CStr(InCntWorkingOn) & ", Cust=" & TheName & ", RefNo=" & TheRefNo
          If pReportErr = True Then
            DoErrorsNoReturnStdCancel(Msg, "WARNING", "YES to continue, NO to terminate, Cancel to cancel operation" _
                , vbYesNoCancel, 7, False, False, True, 1, True, "")
            If retB = ERRCANCEL Then
              lblMsg.Text = "Import Aborted (DCM2743)"
              pOutReason = lblMsg.Text
              GoTo ExitRoutine
            End If
          Else
            fnDebug(Msg, 5, False, True, True, False, "")
          End If
        End If
      End If
    End If

bypassmulti:

    WhereAT = "CM GIFC CM ByAmt Donet=" & CStr(iLeft)
    ' must constrain up top to not do if GPmt pay amt
    If CMTrnsToPostNdx > 0 Then
      ' Queued invoice changes are posted only when a credit memo id exists to apply them against.
      ' If Cancel is chosen on failure, the function keeps whatever result it had before.
      If TheCMTxnID <> "" Then
        If qbCommon.DoCreditInvoiceModPosts(pOutReason) = False Then
          If retB = ERRCANCEL Then
            GoTo ExitRoutine
          End If
        End If
      End If
    End If
    ' Reaching this point, including through bypassmulti from the credit memo fallbacks, counts as
    ' success.
    CMGetInvoicesFromCust = True

ExitRoutine:
    fnDebug("CM Get Invoices From Cust Exit " & CStr(CMGetInvoicesFromCust) & " " & pOutReason, 5, False, True, True, False, "")

    Exit Function

' The error number, description and last WhereAT step are combined into the reason returned to the
' caller.
Err_Renamed:
    Ern = Err.Number
    Erd = Err.Description
    Msg = "CM Get Invoices from Cust Err=" & Ern & " " & Erd & " " & WhereAT
    ' In testing, execution breaks into the debugger and retries the failing line.
    If MyTesting = True Then
      Stop
      Resume
    End If

    pOutReason = Msg
    DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", vbYesNo, 7, False, False, True, 1, True, "")

    ' Outside testing, after the critical report, control resumes at the normal exit so the exit
    ' log is still written.
    Resume ExitRoutine
  End Function

End Class
