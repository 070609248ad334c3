' Builds one credit memo line from the current imported record and reports success through the
' Boolean result, with failure text in pOutReason. Item, memo, amount, price, quantity and tax
' flag are read from the record's fields, and then any overrides the caller passed in are applied.
' Lines marked for automatic sales tax, or for GST or PST when the country is CA, go to
' DoAutoStax. Every other line gets a fresh Line object and a negated quantity and amount, and
' goes to DoSalesTrnsLineCommon after module-level values such as qbCommon.Item and
' orCreditMemoLineAdd have been set.
Option Strict Off
Option Explicit On

Imports BRIRORO

Partial Module aIIFImporterM
	''' <summary>
	''' Returns True when the line was added or when the user chose to continue past a failed add.
	''' When pPrice or pQty is nonblank, it replaces the record's price or quantity, and a pQty
	''' equal to pIgnoreInd sends an empty quantity instead.
	''' </summary>
	Function CreditMemoLineAddSubIIF(Optional ByRef pCFAR As String() = Nothing, Optional ByRef pAmt As String = "", Optional ByRef pTxnID As String = "", Optional ByRef pAutoApply As Boolean = False, Optional ByRef pDoCredit As Boolean = False, Optional pItem As String = "", Optional pQty As String = "", Optional ByRef pPrice As String = "", Optional pIgnoreInd As String = "--Ignore--", Optional ByRef pOutReason As String = "") As Boolean
		CreditMemoLineAddSubIIF = False
		Dim Answer As String
		Dim qty As String
        Dim qbErrorNumber As Short
        Dim ILASIIFRetry As Boolean

        On Error GoTo ErrorHandler
        Dim ItemPrice As String
        Dim LineAmt As String
        Dim ExtraStr As String

        ILASIIFRetry = False
		' Clears retB so that only a cancel raised during this call sends control to the exit
		' label.
		retB = 0
		pOutReason = ""
		WhereAT = "ILASIIF Entered " & QBAPIV3Cl.ThisItemNdx
		ExtraStr = ""
		qty = ""
		ItemPrice = ""
		LineAmt = ""
		' The item goes into qbCommon.Item first, because the blank-item default and CheckRegItem
		' test it further down.
		qbCommon.Item = GetInvItem(Flds, sNdxAR, False, B3, pOutReason)
        GetIfThere(ExtraStr, sNdxAR, pgmfEXTRA, Flds, True, 0, False, True, True, "")
        GetIfThere(qbCommon.Desc, sNdxAR, pgmfMEMO, Flds, False, 0, False, True, True, "")
        GetFldSNdxIfThere(LineAmt, pgmfAMOUNT, False, False, Nothing)
        GetFldSNdxIfThere(ItemPrice, pgmfPRICE, False, False, Nothing)
        GetFldSNdxIfThere(qty, pgmFQNTY, False, False, Nothing)
        ItemPrice = FixAmt(ItemPrice, False, True)
        ' The amount is normalized with different FixAmt flags than the price and quantity; the
        ' auto-tax call below normalizes it again with the price flags.
        LineAmt = FixAmt(LineAmt, True, False)
        qty = FixAmt(qty, False, True)
        If pPrice <> "" Then
            ItemPrice = pPrice
        End If
        If pQty <> "" Then
            qty = pQty
        End If
        ' This is checked after the override above, so the default "--Ignore--" clears the
        ' quantity rather than being used as one.
        If pQty = pIgnoreInd Then
            qty = ""
        End If
        GetIfThere(ThisItemTaxYN, sNdxAR, pgmfTAXABLE, Flds, True, 0, False, True, True, "")

        If pItem = "" Then pItem = qbCommon.Item
        If pItem = "" Then GetFldSNdxIfThere(pItem, pgmfInvItem, False, False, Nothing)
        If pQty = "" Then GetFldSNdxIfThere(pQty, pgmFQNTY, False, False, Nothing)
        If CMDoing = "R" Then
        End If
        ' Example: ExtraStr "GST" takes the tax path only when qbCountry is "CA", while "AUTOSTAX"
        ' takes it in any country.
        If ExtraStr = "AUTOSTAX" OrElse (qbCountry = "CA" AndAlso (ExtraStr = "GST" OrElse ExtraStr = "PST")) Then
            If Val(Replace(ItemPrice, "%", "")) = 0 Then
                Call Val(LineAmt)
            End If
            ' The result becomes True only when DoAutoStax succeeds; otherwise it stays False.
            If DoAutoStax(CreditMemoAdd, orCreditMemoLineAdd, CreditMemoLineAdd, FixAmt(ItemPrice, False, True), FixAmt(LineAmt, False, True), FixAmt(TrnsFlds(tNdxAR(pgmfAMOUNT)), False, True), qbErrorNumber, pOutReason) Then
                CreditMemoLineAddSubIIF = True
            Else
                If retB = ERRCANCEL Then

                End If
            End If
        Else

            Dim itemAmountString As String, taxCodeString As String
            itemAmountString = pAmt
            taxCodeString = ""
            If itemAmountString = "" Then
                itemAmountString = TheAmt
            End If
            GetFldSNdxIfThere(itemAmountString, pgmfAMOUNT, False, False, Nothing)
            If itemAmountString <> "" Then

            End If
            GetFldSNdxIfThere(taxCodeString, pgmFTaxCode, False, False, Nothing)
            If ItemPrice <> "" Then

            End If

            ' -777 stays in place unless CheckRegItem replaces it, which happens only when an item
            ' is present and the price is above zero.
            qbErrorNumber = -777
            ' A percent price such as "5%" is passed on as "5".
            If Right(ItemPrice, 1) = "%" Then
                ItemPrice = Left(ItemPrice, Len(ItemPrice) - 1)
            ElseIf Answer <> "" Then
                ItemPrice = CStr(System.Math.Round(Val(ItemPrice), qbPriceDecs, MidpointRounding.AwayFromZero))
            End If
            If qbCommon.Item = "" Then
                If Val(ItemPrice) <> 0 OrElse Val(qbCommon.CostStr) <> 0 OrElse Val(LineAmt) <> 0 Then
                    ' A blank item with a nonzero price, cost or amount takes the default item from
                    ' settings and is written back to the record.
                    If FormSettings.cboItemBlank.Text <> "" Then
                        qbCommon.Item = FormSettings.cboItemBlank.Text
                        PutFldSNdxIfThere(qbCommon.Item, pgmfInvItem, False)
                    End If
                End If
            End If

            If Len(qbCommon.Item) > 0 AndAlso Val(ItemPrice) > 0 Then qbErrorNumber = CheckRegItem(qbCommon.Item)
            orCreditMemoLineAdd = New Intuit.Ipp.Data.Line
            ' The index check keeps the ItemXTypeAR lookup away from -1.
            If QBAPIV3Cl.ThisItemNdx > -1 Then
                If QBAPIV3Cl.ItemXTypeAR(QBAPIV3Cl.ThisItemNdx) <> Intuit.Ipp.Data.ItemTypeEnum.Group Then WhereAT = "ILASIIF Not group"
            End If
L2874:
            ' Signs are flipped for the credit: a qty of "3" becomes "-3" and an amount of "-12.5"
            ' becomes "12.5". A blank value becomes "0", because Val of an empty string is 0.
            qty = CStr(-Val(qty))
            LineAmt = CStr(-Val(LineAmt))
            If Not DoSalesTrnsLineCommon(Nothing, pCFAR, CreditMemoAdd, "", "", "", "", "", "", "", pOutReason) Then
                ' A cancel skips the error dialog and leaves the result False.
                If retB = ERRCANCEL Then
                    GoTo L3457
                Else
                    pOutReason = "Unable to add credit memo line " & pOutReason & " from record#=" & InCntWorkingOn & " item=" & qbCommon.Item & " Cust=" & TheName

                    ' The user's answer comes back through retB. Only a cancel leaves here;
                    ' choosing to continue falls through and marks the line as added.
                    ErrLogHandling.DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
                    If retB = ERRCANCEL Then
                        GoTo L3457
                    End If
                End If
            End If
            CreditMemoLineAddSubIIF = True

            If CreditMemoLineAddSubIIF = False Then
                pOutReason = "CreditMemo line failed " & pOutReason & " Name=" & TheName & " Record#=" & InCntWorkingOn
                ErrLogHandling.DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")
            End If
        End If

L3457:
        ' Both the normal path and the error handler end here, so the outcome and reason are
        ' logged either way.
        fnDebug("CreditMemo Line Add Sub IIF exit " & CreditMemoLineAddSubIIF & " " & pOutReason, 5, False, True, True, False, "")
        Exit Function

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "CreditMemo Line Add Sub IIF err=" & Ern & " " & Erd & ", Rec#=" & InCnt
        fnDebug(pOutReason, 5, False, True, True, False, "")
        ' In testing mode, execution halts in the debugger and Resume reruns the statement that
        ' failed.
        If MyTesting = True Then Stop : Resume

        ' After the critical report, the result keeps the value it had when the error was raised,
        ' which is False unless the error came after it was set.
        ErrLogHandling.DoErrorsNoReturnStd(pOutReason, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True, "")
        GoTo L3457
ILASIIF_Error:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "CreditMemo Line Add Sub IIF err=" & Ern & " " & Erd & ", Rec#=" & InCnt
        fnDebug(pOutReason, 5, False, True, True, False, "")
        If MyTesting = True Then
        End If
        ErrLogHandling.DoErrorsNoReturn(pOutReason, "WARNING" & vbTab & InCnt & vbTab & pOutReason & " will retry?", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        If Not ILASIIFRetry Then ILASIIFRetry = True : Resume Next
        If MyTesting = True Then Stop
        ErrLogHandling.DoErrors(pOutReason, MsgBoxStyle.Information, "ERROR" & vbTab & InCnt & vbTab & pOutReason & " no retry", False, False, True, True, True, True)
        SkipSPLs = True
        GoTo L3457
    End Function

End Module
