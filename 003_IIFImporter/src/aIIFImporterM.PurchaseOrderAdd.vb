' Builds a purchase order from one imported IIF transaction record and its split lines, and sends
' them to QuickBooks through QBAPIV3Cl and aQBCom. PurchaseOrderAddSubIIF handles the header. It
' takes department, class and terms from indexes already selected in QBAPIV3Cl, reads print,
' address and date fields from the current record, and submits the order as Open.
' PurchaseOrderLineAddSubIIF resolves one split line's account, amounts, tax code, billable and
' cleared status, then passes it with IPPLineAR to aQBCom.PurchaseLineAddSub. Both share module
' state such as TheName, TheRefNo, LineAmtStr and SkipSPLs, and read the user's answer to each
' error prompt from retB.
Imports DevDefined.OAuth.Framework
Imports Intuit.Ipp.Data
Imports BRIRORO
Partial Module aIIFImporterM

    Public Function PurchaseOrderAddSubIIF(ByRef pNdxAR() As Int16, ByRef pFlds() As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim opF As Boolean = Nothing
        Dim ApAcctFN As String
        Dim PrintFlagStr As String = "", DateScrub As String = ""
        Dim SetToPrint As Boolean = FormMain.chkSetToPrint.Checked
        On Error GoTo Err_

        Dim AppName As String = ""
        QBOpen(AppName, "", True, False, "", False, True, "")

        Dim DueDateStr As String = "", SDateStr As String = "", TermsName As String = "", TermsXID As String = "", ToPrintStr As String = ""
        Dim TaxCodeXID As String = "", EmailStr As String = "", MemoStr As String = "", ShipMeth As String = ""
        Dim DeptFN As String = "", DeptXID As String = "", VendXID As String = "", EmpXID As String = "", ClassFN As String = ""
        Dim ClassXID As String

        ' An index of -1 means none was selected, which leaves both the full name and the ID
        ' empty.
        If QBAPIV3Cl.ThisDepartmentNdx > -1 Then DeptFN = QBAPIV3Cl.DepartmentFNAR(QBAPIV3Cl.ThisDepartmentNdx) : DeptXID = QBAPIV3Cl.DepartmentIDAR(QBAPIV3Cl.ThisDepartmentNdx)
        If QBAPIV3Cl.ThisClassNdx > -1 Then ClassFN = QBAPIV3Cl.ClassFNAR(QBAPIV3Cl.ThisClassNdx) : ClassXID = QBAPIV3Cl.ClassIDAR(QBAPIV3Cl.ThisClassNdx)

        If QBAPIV3Cl.ThisTermNdx > -1 Then TermsName = QBAPIV3Cl.TermNameAR(QBAPIV3Cl.ThisTermNdx) : TermsXID = QBAPIV3Cl.TermIDAR(QBAPIV3Cl.ThisTermNdx)

        GetFldTrnsNdxIfThere(EmailStr, pgmfEMAIL, False, False)
        GetFldTrnsNdxIfThere(ShipMeth, pgmfSHIPVIA, False, False)
        GetFldTrnsNdxIfThere(PrintFlagStr, pgmfTOPRINT, True, B2)
        ' Only Y, T or 1 mark the order for printing. Any other non-empty value, such as N, leaves
        ' ToPrintStr empty.
        If PrintFlagStr = "" Then
        Else
            If PrintFlagStr = "Y" OrElse PrintFlagStr = "T" OrElse PrintFlagStr = "1" Then
                ToPrintStr = "1"
            End If
        End If

        ' When the form's Set To Print checkbox is checked, every order goes out with ToPrintStr
        ' "1", whatever the record's print field says.
        If SetToPrint = True Then
            ToPrintStr = "1"
        End If

        ' Fills the billing address from ADDR1-5 and then the shipping address from SADDR1-5 of
        ' the current transaction record.
        DoTrnsAddr(PurchaseOrderAdd, pgmfADDR1, pgmfADDR2, pgmfADDR3, pgmfADDR4, pgmfADDR5, tNdxAR, TrnsFlds, "")
        DoTrnsAddr(PurchaseOrderAdd, pgmfSADDR1, pgmfSADDR2, pgmfSADDR3, pgmfSADDR4, pgmfSADDR5, tNdxAR, TrnsFlds, "")

        GetFldTrnsNdxIfThere(DateScrub, pgmfDUEDATE, False, False)
        If DateScrub = "" Then
        Else
            ' A due date that FixDate rejects prompts the user. Cancel returns False and leaves
            ' SkipSPLs unchanged. Yes sends the order with no due date. No returns False with
            ' SkipSPLs set, so the split lines are dropped too.
            If FixDate(DueDateStr, DateScrub, False, pOutReason) = False Then
                pOutReason = "Invalid Due date " & DateScrub & " " & pOutReason & " name=" & TheName & " RefNo=" & TheRefNo & " Record#=" & InCntWorkingOn
                DoErrorsNoReturnCancelStop(pOutReason, "WARNING" & vbTab & InCntWorkingOn & vbTab & TheName & pOutReason,
    "Continue without due date, Hit Yes to continue with no due date, No to Skip, Cancel to abort import", MsgBoxStyle.YesNo, -5, False, False, True, True)
                If retB = MsgBoxResult.Cancel Then
                    GoTo Exit_
                ElseIf retB = MsgBoxResult.Yes Then
                    DueDateStr = ""
                    SkipSPLs = False
                Else
                    ' No marks the split lines to be skipped and the header is not sent.
                    SkipSPLs = True
                    GoTo Exit_
                End If
            End If
        End If

        GetFldTrnsNdxIfThere(DateScrub, pgmfSHIPDATE, False, False)
        ' The raw ship date goes through FixDate in place, with its result ignored, before the
        ' empty test and the checked conversion into SDateStr.
        FixDate(DateScrub, DateScrub, False, "")

        If DateScrub = "" Then
        Else
            If FixDate(SDateStr, DateScrub, False, pOutReason) = False Then
                pOutReason = "Invalid Ship date " & DateScrub & " " & pOutReason & " name=" & TheName & " RefNo=" & TheRefNo & " Record#=" & InCntWorkingOn
                DoErrorsNoReturnCancelStop(pOutReason, "WARNING" & vbTab & InCntWorkingOn & vbTab & TheName & pOutReason,
    "Continue without Ship date, Hit Yes to continue with no Ship date, No to Skip, Cancel to abort import", MsgBoxStyle.YesNo, -5, False, False, True, True)
                ' Same three-way choice as for the due date, applied to the ship date.
                If retB = MsgBoxResult.Cancel Then
                    GoTo Exit_
                ElseIf retB = MsgBoxResult.Yes Then
                    SDateStr = ""
                    SkipSPLs = False
                Else
                    SkipSPLs = True
                    GoTo Exit_
                End If
            End If
        End If

        GetFldSNdxIfThere(ApAcctFN, pgmfACCNT, False, False, Nothing)
        ' A ship address of only blanks is sent as Nothing. For example, five empty lines join to
        ' "", so no ship address goes on the order.
        If Trim(Join(SAddrAR, "")) = "" Then SAddrAR = Nothing

        ' The order is always created with status Open. opF is True only when this call reports
        ' success, so every early exit above returns False.
        opF = QBAPIV3Cl.QBAPIPurchaseOrderAddSub(PurchaseOrderAdd, ListID, TheName, TheDate, TheRefNo, False, Memo, MemoStr, BAddrAR, SAddrAR, ClassFN,
                                               DueDateStr, ShipMeth, SDateStr, ToPrintStr, TaxCodeXID, ApAcctFN, "", False, EmailStr, True, DeptFN, DeptXID,
                                               TermsName, TermsXID, Nothing, Nothing, 0D, True, Nothing, Nothing, Nothing, VendXID, EmpXID, False,
                                               PurchaseOrderStatusEnum.Open, pOutReason)
        If opF = False Then
            pOutReason = "Failed to add Purchase Order " & pOutReason & " Name=" & TheName & " DocNum=" & TheRefNo &
                    " Date=" & TheDate & " Record#=" & InCntWorkingOn & vbCrLf & vbCrLf & "Continue?"
            DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                    "Yes to skip transaction, No to terminate, Cancel to Abort", MsgBoxStyle.YesNo, 7, False, False, True, True)
            ' Here Yes means skip: SkipSPLs is set so the failed order's split lines are not
            ' added, and opF stays False.
            If retB = MsgBoxResult.Cancel Then
                GoTo Exit_
            ElseIf retB = MsgBoxResult.Yes Then
                SkipSPLs = True
            End If
        End If
Exit_:
        fnDebug("Purchase Order Add Sub IIF " & opF & " " & pOutReason, 5, False, True, True, False, "")
        Return opF
Err_:
        ' Error handler for the header. Err.Number and Err.Description are kept in the shared Ern
        ' and Erd before building Msg.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Purchase Order Add Sub IIF err=" & Ern & " " & Erd
        If MyTesting = True Then
            ' This one error number is always ignored, and execution resumes after the failing
            ' statement. In testing, any other error stops in the debugger and retries the line.
            If Ern = -2147220725 Then Resume Next
            Stop : Resume
        Else
            If Ern = -2147220725 Then Resume Next
        End If
        ' Outside testing, any other error is shown to the user. The function then leaves through
        ' Exit_, returning the value opF held at that point.
        DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & Msg,
                    "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
        Resume Exit_
    End Function

    Public Function PurchaseOrderLineAddSubIIF(Optional ByRef pOutReason As String = "") As Boolean
        Dim AcctFNStr As String, FldStr As String
        Dim AddedOK As Boolean, CleardStatus As Boolean
        On Error GoTo Err_

        Dim ClassFN As String = "", ItemXID As String = "", AcctFN As String = "", TaxCodeXID As String = "", TaxCodeXIDStr As String = "", BillableStat As String = "NotBillable"
        Dim ClassXID As String, TaxCodeID As String
        ' A line with no item and no account already selected is flagged AcctNoScreen. It keeps
        ' ItemXID empty, and the flag is passed on to PurchaseLineAddSub.
        Dim AcctNoScreen As Boolean = (Item = "" AndAlso QBAPIV3Cl.ThisAccntNdx < 0)

        fnDebug("Purchase Order Line Add Sub IIF Entered ", 5, False, True, True, False, "")

        If AcctNoScreen = True Then
        ElseIf QBAPIV3Cl.ThisItemNdx > -1 Then
            ItemXID = QBAPIV3Cl.ItemXIDAR(QBAPIV3Cl.ThisItemNdx)
        End If

        ' Unit cost comes from the PRICE field, or from the COST field when the PRICE lookup
        ' leaves B2 False.
        GetFldSNdxIfThere(qbCommon.CostStr, pgmfPRICE, False, B2, Nothing)
        If B2 = False Then GetFldSNdxIfThere(qbCommon.CostStr, pgmFCost, False, B3, Nothing)
        Dim AmtDbl As Double
        ' With no cost, the AMOUNT field is formatted with FormatAmt, parsed back and negated. For
        ' example, "25" becomes "-25" and "-25" becomes "25".
        If CostStr = "" Then
            GetFldSNdxIfThere(LineAmtStr, pgmfAMOUNT, False, B4, Nothing)
            AmtDbl = Val(LineAmtStr)
            LineAmtStr = CStr(-CDbl(AmtDbl.ToString(FormatAmt)))
        End If

        GetFldSNdxIfThere(QtyStr, pgmFQNTY, False, False, Nothing)
        QtyDBL = Val(QtyStr)

        PriceStr = FixAmt(PriceStr, False, True)
        CostStr = FixAmt(CostStr, False, True)

        ' Price is the fallback cost. For example, cost empty, price 4 and quantity 3 give
        ' LineAmtDbl 12.
        If CostStr = "" Then CostStr = PriceStr
        QtyStr = FixAmt(QtyStr, False, True)

        LineAmtDbl = Val(CostStr) * Val(QtyStr)
        ' The computed total fills LineAmtStr only when no amount is already in it.
        If LineAmtStr = "" Then LineAmtStr = LineAmtDbl.ToString(FormatAmt)

        GetFldSNdxIfThere(FldStr, pgmfACCNT, False, False, Nothing)
        ' The ACCNT field is resolved to an account index. On success, the account's ID replaces
        ' any item ID in ItemXID, and AcctFN gets its full name.
        QBAPIV3Cl.ThisAccntNdx = QBAPIV3Cl.GetAccountNdx(FldStr, False, "", True, "", CType(-3, AccountTypeEnum), False, AccountTypeEnum.Bank, True,
                                                       AcctFNStr, "", Nothing, "true", False, False, False, False, False, pOutReason)
        If QBAPIV3Cl.ThisAccntNdx > -1 Then
            ItemXID = QBAPIV3Cl.AccountIDAR(QBAPIV3Cl.ThisAccntNdx)
            AcctFN = QBAPIV3Cl.AccountFNAR(QBAPIV3Cl.ThisAccntNdx)
        Else
            ' Without an account, the line is not added and the function returns False after the
            ' prompt, whatever the user answers.
            pOutReason = "Account missing on Purchase Order SPL line Name=" & TheName & " DocNum=" & TheRefNo & " Date=" & TheDate & " Record#=" & InCntWorkingOn
            DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
            GoTo Exit_
        End If
        'check if class exist
        If QBAPIV3Cl.ThisClassNdx > -1 Then ClassFN = QBAPIV3Cl.ClassFNAR(QBAPIV3Cl.ThisClassNdx) : ClassXID = QBAPIV3Cl.ClassIDAR(QBAPIV3Cl.ThisClassNdx)
        GetFldSNdxIfThere(qbCommon.Desc, pgmfMEMO, False, False, Nothing)

        GetFldSNdxIfThere(TaxCodeXIDStr, pgmFTaxCode, False, False, Nothing)
        ' The tax code comes from the line's TaxCode field first, then the selected tax code, then
        ' the selected item's own tax code.
        If TaxCodeXIDStr = "" Then
            If QBAPIV3Cl.ThisTaxCodeNdx > -1 Then
                TaxCodeXIDStr = QBAPIV3Cl.TaxCodeAR(QBAPIV3Cl.ThisTaxCodeNdx) : TaxCodeID = QBAPIV3Cl.TaxCodeIDAR(QBAPIV3Cl.ThisTaxCodeNdx)
            ElseIf QBAPIV3Cl.ThisItemNdx > -1 Then
                TaxCodeXIDStr = QBAPIV3Cl.ItemXTaxCodeAR(QBAPIV3Cl.ThisItemNdx)
            End If
        End If

        GetFldSNdxIfThere(FldStr, pgmfBillingStatus, True, B2, Nothing)

        ' AcctFNStr is reused here to hold the NAME field. The account's full name is already kept
        ' in AcctFN.
        GetFldSNdxIfThere(AcctFNStr, pgmfNAME, False, B3, Nothing)

        ' An empty status keeps the default NotBillable, as does a line with no name. NOTB is
        ' tested before BILL, so "NOTBILLABLE", which contains both, stays NotBillable.
        If FldStr = "" Then
        ElseIf FldStr.Contains("NOTB") OrElse FldStr = "N" OrElse FldStr = "F" OrElse AcctFNStr = "" Then
            BillableStat = "NotBillable"
        ElseIf FldStr.Contains("BILL") OrElse FldStr = "Y" OrElse FldStr = "T" OrElse FldStr.StartsWith("B") Then
            BillableStat = "Billable"
        End If

        GetFldSNdxIfThere(FldStr, fCLEAR, True, False, Nothing)
        If FldStr = "" Then
        Else
            ' Cleared is set only by T, Y or 1. An empty field leaves CleardStatus False.
            CleardStatus = (FldStr = "T" OrElse FldStr = "Y" OrElse FldStr = "1")
        End If

        ' The amount is sent without its sign. Combined with the negation above, both "25" and
        ' "-25" from AMOUNT reach PurchaseLineAddSub as "25".
        Dim AmtNoSignStr As String = LineAmtStr
        If AmtNoSignStr.StartsWith("-") = True Then AmtNoSignStr = Mid(AmtNoSignStr, 2)
        AddedOK =
            aQBCom.PurchaseLineAddSub(IPPLineAR, TheName, TheDate, Item, ItemXID, QtyStr, CostStr, AmtNoSignStr,
                                      qbCommon.Desc, AcctFNStr, "", ClassFN, "", Memo, AcctFN, TaxCodeXID, TaxCodeXIDStr, "", Nothing, Nothing, False, AcctNoScreen, CleardStatus, Nothing, BillableStat,
                                      pOutReason)
        ' A failed add is reported, but the function still returns False, so the caller sees the
        ' failure.
        If AddedOK = False Then
            pOutReason = "Failed to add Purchase Order SPL Line Name=" & TheName & " DocNum=" & TheRefNo & " Date=" & TheDate & " Record#=" & InCntWorkingOn
            DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End If
Exit_:
        fnDebug("Purchase Order Line Add Sub IIF Exit " & AddedOK & " " & pOutReason, 5, False, True, True, False, "")
        Return AddedOK
Err_:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Purchase Order Line Add Sub IIF Err=" & Ern & " " & Erd & " Name=" & TheName & " DocNum=" & TheRefNo & " Date=" & TheDate &
            " Record#=" & InCntWorkingOn
        ' In testing, L is set to 0 before Stop, so unless L is changed while stopped, the failing
        ' line is retried. A value of 1 returns False, and 2 resumes at the next statement.
        If MyTesting = True Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Return False
            If L = 2 Then Resume Next
        End If
        ' Outside testing, the error is shown as CRITICAL and the function returns through Exit_
        ' with the value AddedOK held at that point.
        DoErrorsNoReturnCancel(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
            "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
        Resume Exit_
    End Function

    Public Function UseOldTaxModule(ByRef pPrice As String, ByRef pAmt As String, ByRef pAddObj As Object, ByRef pOrLineObj As Object,
                                        ByRef pLineObj As Object, Optional ByRef pOutReason As String = "") As Boolean

    End Function
End Module
