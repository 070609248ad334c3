' Turns the current IIF transaction record into either a credit memo or a received payment, and
' hands it to qbCommon.aQBCom for the add. Both functions read module-level state rather than
' their parameters for most values: TrnsFlds through tNdxAR, TheName, TheRefNo, TheDate, and the
' QBAPIV3Cl lookup arrays that are indexed by ThisCustomerNdx, ThisClassNdx and ThisAccntNdx. The
' caller must therefore have parsed the record and set those indexes first. Each function opens
' the connection with QBOpen, may add the customer first, gathers and normalises values, and calls
' the add routine. On success it stores the add object in qbCommon.TrnsAddObj. Problems go through
' ErrLogHandling dialogs, and the user's answer comes back in CommonM.retB.
Imports System.IO
Imports System.Reflection
Imports DevDefined
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Interop.Scripting
Imports Newtonsoft
Imports BRIRORO

Partial Module aIIFImporterM


    ''' <summary>
    ''' Returns True only when aQBCom.CreditMemoAddSub succeeds with no exception. Every early exit
    ''' goes through L0 with MainAdded still False. pOutReason carries the failure text back to the
    ''' caller. Most values come from the shared transaction record through GetFldTrnsNdxIfThere,
    ''' not from pFlds.
    ''' </summary>
    Public Function CreditMemoAddSubIIF(ByRef pNdxAR() As Short, ByRef pFlds() As String, ByRef pCFAR() As String,
                                     Optional ByRef pOutReason As String = "") As Boolean
        Dim ParentRefListID As String
        Dim ARLName As String
        Dim n As Integer
        Dim ToPrint As String
        Dim Email As String
        Dim tEmail As Boolean
        Dim tPrint As Boolean

        Dim TheSTaxItem As String = ""
        Dim TheTaxValue As Decimal = 0D
        Dim TheSTaxCode As String = ""
        Dim TheTaxable As String = ""
        Dim NameIsTaxableStr As String = ""
        Dim TheSTaxType As String = ""
        Dim STaxAmtStr As String = ""
        Dim TaxStat As String = ""
        Dim TheMemo As String
        Dim TheCLSName As String  'ref class name
        Dim TheShipVia As String

        Dim TheShipDate As String
        Dim TheInvoiceDate As String
        Dim TheCLSListID1 As String
        Dim MainAdded As Boolean

        Dim Dept As String
        Dim DeptID As String

        Dim DidIt As Boolean
        Dim Msg As String
        Dim TheCustIDStr As String

        ' retB is cleared so that the ERRCANCEL and vbNo checks further down see only the answer
        ' to the dialog raised in this call, not one left over from an earlier record.
        CommonM.retB = 0
        pOutReason = ""
        Dim TheFPO As String = ""

        Const DBID1 As String = ""
        Const DBPw1 As String = ""

#If AUTODOC = "1" Then
        DidIt = CommonM.SetTransNum(pNdxAR, pFlds, pOutReason)
#End If

        Try
            DidIt = CommonM.fnDebug("Credit memo Add Sub IIF Entered ", 5, False, True, True, False, "")

            DidIt = qbCommon.QBOpen(DBID1, DBPw1, True, False, "", False, True, "")

            ' The customer is added before the QBAPIV3Cl customer arrays are read further down, so
            ' the ThisCustomerNdx lookup can see it.
            If FormMain.optAddEachCustomer.Checked Then
                DidIt = CustomerAddSubIIF(pNdxAR, System.String.Empty, System.String.Empty, True, False, System.String.Empty)
            End If

            ' The PO number is used only to fill the PO custom-field slot in CFTrnsAR just before
            ' the add call.
            DidIt = CommonM.GetFldTrnsNdxIfThere(TheFPO, PgmFPONum, False, False)

            DidIt = CommonM.GetFldTrnsNdxIfThere(TaxStat, pgmfTAXABLE, True, False)

            'NamIsTaxable field
            DidIt = CommonM.GetFldTrnsNdxIfThere(NameIsTaxableStr, pgmFNameIsTaxable, True, False)

            'see if there is an auto sales tax
            If AutoSTAXNdxAR IsNot Nothing AndAlso AutoSTAXFlds IsNot Nothing Then
                ' The auto sales tax amount and item come from the separate
                ' AutoSTAXFlds/AutoSTAXNdxAR record, not from TrnsFlds. They stay empty when that
                ' record is absent, which leaves TheTaxValue at 0.
                CommonHeaderM.GetFldIfThere(STaxAmtStr, pgmfAMOUNT, AutoSTAXFlds, AutoSTAXNdxAR, False, 0, CommonM.B, 1, " ", True, False, pOutReason)
                CommonHeaderM.GetFldIfThere(TheSTaxItem, pgmfInvItem, AutoSTAXFlds, AutoSTAXNdxAR, False, 0, CommonM.B3, 1, " ", True, False, pOutReason)
                If TheSTaxItem <> System.String.Empty Then
                    TheSTaxCode = TheSTaxItem
                End If
            End If

            ' A non-numeric tax amount shows an error and jumps to L0, so no credit memo is added
            ' for this record.
            If Not (STaxAmtStr = System.String.Empty) Then
                If Not Decimal.TryParse(STaxAmtStr, TheTaxValue) Then
                    pOutReason = "Invoice AutoSTAX amount (" & STaxAmtStr & ") is invalid name=" & TheName &
                                         " Record#=" & InCntWorkingOn
                    Msg = "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason
                    ErrLogHandling.DoErrorsNoReturnCancelStop(pOutReason, Msg, "YES to continue, NO to terminate, Cancel to cancel operation",
                                                              MsgBoxStyle.YesNo, 7, False, False, True, True)
                    GoTo L0
                End If
            End If

            'now set tstat and ALL final values
            If TaxStat = "Y" OrElse TaxStat = System.String.Empty Then
                TaxStat = "TAX"
            ElseIf TaxStat = "N" Then
                TaxStat = "NON"
            End If

            ' NameIsTaxable overrides the TAXABLE mapping. For "N" with a non-zero tax amount the
            ' user is asked. Cancel sets bStop and exits without adding. No forces "TAX". Yes
            ' keeps whatever TaxStat the TAXABLE field produced; for example, TAXABLE "Y" with
            ' 5.00 tax stays "TAX".
            If NameIsTaxableStr = "Y" Then
                TaxStat = "TAX"
            ElseIf NameIsTaxableStr = "N" Then
                If Not (TheTaxValue = 0D) Then
                    pOutReason = "NameIsTaxable set as no tax actual value in file=(" & NameIsTaxableStr & ") but there is " &
                                            "a tax amount=value in file=(" & STaxAmtStr & ")" & vbCrLf & vbCrLf &
                                            "Name=" & TheName & " RefNo=" & TheRefNo & " Record#=" & InCntWorkingOn &
                                            vbCrLf & vbCrLf &
                                            "Accept as is with no tax (you can correct in QuickBooks later), " & vbCrLf & vbCrLf &
                                            "No to attempt to add the tax, Cancel to cancel import"
                    DidIt = ErrLogHandling.DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "", MsgBoxStyle.YesNoCancel, -4, False, False, True, 1, True, "")
                    If CommonM.retB = ERRCANCEL Then
                        bStop = True
                        GoTo L0
                    Else
                        If CommonM.retB = vbNo Then
                            TaxStat = "TAX"
                        End If
                    End If
                Else
                    TaxStat = "NON"
                End If
            End If

            'for US the NameIsTaxable field decides the tax code
            If qbCommon.qbCountry = "US" Then
                If NameIsTaxableStr = "N" Then
                    TheSTaxType = "NON"
                ElseIf NameIsTaxableStr = "Y" Then
                    TheSTaxType = "TAX"
                End If

                TheSTaxType = TaxStat
                TheSTaxCode = TaxStat
            End If

            'this overrides TheSTaxCode set above
            If TheSTaxItem <> System.String.Empty Then
                TheSTaxCode = TheSTaxItem
            End If

            Dim bCustSupportsSTax As Boolean
            bCustSupportsSTax = True

            'US Test for qb ATS version
            If QBAPIV3Cl.AutomatedSalesTaxSupported Then

                If Not QBAPIV3Cl.AutomatedSalesTaxSetup Then
                    If TheTaxValue = 0D Then
                        TheSTaxCode = System.String.Empty
                        TheSTaxItem = System.String.Empty
                        bCustSupportsSTax = False
                    End If
                End If
            End If

            ' A zero amount clears the code and the flag whatever the country. TheSTaxItem is kept
            ' unless the block above cleared it. For example, with no AutoSTAX record, TheTaxValue
            ' is 0, the code becomes empty and bCustSupportsSTax is False.
            If TheTaxValue = 0D Then  'no amount in file no tax
                Msg = "Invoice Add Sub IIF 0 tax removing tax code=" & TheSTaxCode
                DidIt = CommonM.fnDebug(Msg, 5, False, True, True, False, "")
                bCustSupportsSTax = False
                TheSTaxCode = System.String.Empty
            End If

            DidIt = CommonM.GetFldTrnsNdxIfThere(TheCLSName, pgmfClass, False, False)
            DidIt = CommonM.GetFldTrnsNdxIfThere(TheMemo, pgmfMEMO, False, False)
            DidIt = CommonM.GetFldTrnsNdxIfThere(TheShipVia, pgmfSHIPVIA, False, False)
            DidIt = CommonM.GetFldTrnsNdxIfThere(TheInvoiceDate, pgmfDATE, False, False)
            ' FixDate rewrites the date in place. A failed conversion does not stop the import;
            ' the date is passed on as returned.
            DidIt = CommonM.FixDate(TheInvoiceDate, TheInvoiceDate, False, "")
            If Not DidIt Then
                n = n
            End If
            DidIt = CommonM.GetFldTrnsNdxIfThere(ToPrint, pgmfTOPRINT, True, False)
            DidIt = CommonM.GetFldTrnsNdxIfThere(Email, pgmFToSend, True, False)

            ' Only the first character is tested, so "Yes", "Y", "True" and "1" all count as set.
            ' The form checkboxes turn printing or emailing on for every record, whatever the file
            ' says.
            ToPrint = Left(ToPrint, 1)
            Email = Left(Email, 1)

            tPrint = (ToPrint = "T" OrElse ToPrint = "1" OrElse ToPrint = "Y" OrElse FormMain.chkSetToPrint.Checked)
            tEmail = (Email = "T" OrElse Email = "1" OrElse Email = "Y" OrElse FormMain.chkSetToEmail.Checked)

            DidIt = CommonM.GetFldTrnsNdxIfThere(TheShipDate, pgmfSHIPDATE, False, False)  'in trns
            DidIt = CommonM.FixDate(TheShipDate, TheShipDate, False, "")

            ' The bounds check keeps a stale or -1 index from reading past the arrays. When it
            ' fails, ARLName and TheCustIDStr are left unassigned. TheName is replaced by the
            ' stored customer name, so later error messages use that name.
            If QBAPIV3Cl.ThisCustomerNdx > -1 AndAlso QBAPIV3Cl.CustomerFNAR IsNot Nothing AndAlso
                                  QBAPIV3Cl.ThisCustomerNdx < QBAPIV3Cl.CustomerFNAR.Length Then
                ARLName = QBAPIV3Cl.CustomerFNAR(QBAPIV3Cl.ThisCustomerNdx)
                TheName = ARLName
                TheCustIDStr = QBAPIV3Cl.CustomerIDAR(QBAPIV3Cl.ThisCustomerNdx)
            End If

            ' Only the class ID comes from the lookup. TheCLSName is the raw class field read
            ' earlier.
            If QBAPIV3Cl.ThisClassNdx > -1 AndAlso QBAPIV3Cl.ClassFNAR IsNot Nothing AndAlso
                                QBAPIV3Cl.ThisClassNdx < QBAPIV3Cl.ClassFNAR.Length Then
                TheCLSListID1 = QBAPIV3Cl.ClassIDAR(QBAPIV3Cl.ThisClassNdx)
            End If

            n = n

            ' The ADDR and SADDR field groups are read from the shared TrnsFlds record through
            ' tNdxAR, not from pFlds.
            DidIt = DoTrnsAddr(Nothing, pgmfADDR1, pgmfADDR2, pgmfADDR3, pgmfADDR4, pgmfADDR5, tNdxAR, TrnsFlds, pOutReason)
            DidIt = DoTrnsAddr(Nothing, pgmfSADDR1, pgmfSADDR2, pgmfSADDR3, pgmfSADDR4, pgmfSADDR5, tNdxAR, TrnsFlds, pOutReason)

            Dept = System.String.Empty
            DeptID = System.String.Empty

            ' When the department is found, its stored name and ID replace the file value.
            ' Otherwise the file name is kept and DeptID stays empty.
            CommonHeaderM.GetFldIfThere(Dept, pgmfDepartment, TrnsFlds, tNdxAR, False, 0, CommonM.B, 1, " ", True, False, pOutReason)
            If Dept <> System.String.Empty Then
                QBAPIV3Cl.ThisDepartmentNdx = QBAPIV3Cl.GetDepartmentNdx(Dept, "", False, True, "")
                If QBAPIV3Cl.ThisDepartmentNdx > -1 Then
                    Dept = QBAPIV3Cl.DepartmentFNAR(QBAPIV3Cl.ThisDepartmentNdx)
                    DeptID = QBAPIV3Cl.DepartmentIDAR(QBAPIV3Cl.ThisDepartmentNdx)
                End If
            End If

            ' The PO is written into CFTrnsAR only when no custom field was already placed in slot
            ' 0, and only when CustFldPONumAR holds a field name at 0 and a slot number at 1. The
            ' array is grown first so that the slot exists. For example, with {"PO","3"} and PO
            ' "A12", CFTrnsAR is resized to indexes 0..3 and element 3 becomes "PO", tab, "A12",
            ' tab.
            If TheFPO <> System.String.Empty Then
                If qbCommon.CFTrnsAR Is Nothing OrElse qbCommon.CFTrnsAR.Length = 0 OrElse qbCommon.CFTrnsAR(0) = System.String.Empty Then
                    If qbCommon.CustFldPONumAR IsNot Nothing AndAlso qbCommon.CustFldPONumAR.Length > 1 AndAlso qbCommon.CustFldPONumAR(0) <> System.String.Empty Then
                        If qbCommon.CFTrnsAR Is Nothing OrElse qbCommon.CFTrnsAR.Length <= CInt(Val(qbCommon.CustFldPONumAR(1))) Then
                            ReDim Preserve qbCommon.CFTrnsAR(CInt(Val(qbCommon.CustFldPONumAR(1))))
                        End If
                        qbCommon.CFTrnsAR(CInt(Val(qbCommon.CustFldPONumAR(1)))) = (qbCommon.CustFldPONumAR(0) & vbTab & TheFPO & vbTab)
                    End If
                End If
            End If

            DidIt = CommonM.fnDebug("Credit memo Add sub IIF before aQB Com Credit memo Add Sub Reason=" & pOutReason &
                                "Department=" & Dept & "/" & DeptID, 5, False, True, True, False, "")

            ' This is the single add call. qbCommon.CreditMemoAdd is passed as the request object,
            ' so on success the same object is stored in TrnsAddObj. The tax code, item, amount
            ' and bCustSupportsSTax carry the decisions made above.
            DidIt = qbCommon.aQBCom.CreditMemoAddSub(ARLName, TheInvoiceDate, TheMemo, ParentRefListID, "",
                                                     TheCustIDStr, "", "", TheShipVia, "",
                                                     TheCLSName, TheCLSListID1, "", "",
                                                     TheRefNo, False, tPrint, tEmail, "", "",
                                                     BAddrAR, SAddrAR, "", "",
                                                     qbCommon.CreditMemoAdd, True, qbCommon.AllowDupDocNumSales, TheShipDate, "", "", "",
                                                     "", "", qbCommon.CFTrnsAR, "", "", Date.MinValue, TheSTaxCode, "", bCustSupportsSTax, TheTaxValue, TheTaxable, False, TheSTaxItem, "", "",
                                                     Dept, DeptID, pOutReason)
            ' On failure the reason is prefixed and shown, then control jumps to L0 and the
            ' function returns False.
            If Not DidIt Then
                pOutReason = "Failed to Add CreditMemo " & pOutReason
                Msg = "ERROR"
                DidIt = ErrLogHandling.DoErrorsNoReturnStdCancel(pOutReason, Msg, "YES to continue, NO to terminate, Cancel to cancel operation",
                                                                 MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")
                GoTo L0
            End If

            DidIt = CommonM.fnDebug("Credit memo Add sub IIF after aQB Com Credit memo Add Sub Reason=" & pOutReason, 5, False, True, True, False, "")

            'set tran add object with this add for cmver handling
            qbCommon.TrnsAddObj = qbCommon.CreditMemoAdd

            MainAdded = True

        Catch ex As Exception
            ' Any exception ends in a False return, because MainAdded is set only after the add
            ' succeeds. The reason text gathers the error number, the inner message and the stack
            ' trace for the log.
            pOutReason = "CreditMemo Add sub Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If ex.StackTrace IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.StackTrace.ToString
            End If
            If MyTesting Then
                Stop
            End If
            Msg = "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason
            DidIt = ErrLogHandling.DoErrorsNoReturn(pOutReason, Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
' This is the common exit for the early GoTo paths and the normal path, so the exit debug line is
' always written before the return.
L0:
        DidIt = CommonM.fnDebug("CreditMemo Add Sub IIF Exit " & MainAdded & " " & pOutReason, 5, False, True, True, False, "")
        Return MainAdded
    End Function
    ''' <summary>
    ''' Returns True only when aQBCom.ReceivePaymentAddSub succeeds. pAmt, when non-empty, replaces
    ''' the AMOUNT field. An empty pPaymentMethod is filled from the payment-method field and
    ''' written back through ByRef. Runtime errors jump to L0 through On Error rather than Try.
    ''' </summary>
    Public Function ReceivePaymentAddSubIIF(ByRef pNdxAR() As Short, ByRef pFlds() As String,
                                         Optional ByRef pAutoApply As Boolean = False,
                                         Optional ByRef pAmt As String = "",
                                         Optional ByRef pContinue As Boolean = False,
                                         Optional ByRef pPaymentMethod As String = "",
                                         Optional ByRef pCFAR() As String = Nothing,
                                         Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo L0
        Dim ARLName As String
        Dim PayDate As String
        Dim AcctName As String
        Dim MainAdded As Boolean
        Dim n As Integer
        Dim ToPrint As String
        Dim DidIt As Boolean
        Dim AutoApply As Boolean

        DidIt = CommonM.fnDebug("Receive Payment Add Sub IIF " & pAutoApply & " " & pContinue, 5)

        ' While credit memo applications are being processed, the NAME field in the shared record
        ' is overwritten with SpecCMName. The case-insensitive test skips the write when only the
        ' case differs.
        If DoingCMAppliesBol Then
            If UCase(SpecCMName) <> UCase(TrnsFlds(tNdxAR(pgmfNAME))) Then
                TrnsFlds(tNdxAR(pgmfNAME)) = SpecCMName
            End If
        End If

        If Not pContinue Then
            If MyTesting Then
                If pAutoApply Then
                    AutoApply = FormMain.optRPApplyAuto.Checked
                End If
            End If
        End If

        If pPaymentMethod = System.String.Empty Then
            DidIt = CommonM.GetFldTrnsNdxIfThere(pPaymentMethod, pgmfPayMeth, False)
        End If

        ' RPDoing is set before any check, so it stays "R" even when the amount check below
        ' returns early.
        RPDoing = "R"

        Dim Amt As String

        Dim AmtDec As Decimal

        ' The amount is read directly by index, so tNdxAR(pgmfAMOUNT) must point inside TrnsFlds.
        ' An empty amount skips parsing and leaves AmtDec at 0, which is sent as "0".
        Amt = TrnsFlds(tNdxAR(pgmfAMOUNT))

        If pAmt <> System.String.Empty Then
            Amt = pAmt
        End If

        ' A parse failure is reported and the payment is not added.
        If Amt <> System.String.Empty Then
            If Not Decimal.TryParse(Amt, AmtDec) Then
                pOutReason = "TRNS AMOUNT is invalid " & Amt
                DidIt = ErrLogHandling.DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation",
                                                                 MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")
                ' This early return skips the exit debug line at the end of the function.
                Return False
            End If
        End If

#If AUTODOC = "1" Then
        DidIt = CommonM.SetTransNum(pNdxAR, pFlds, pOutReason)
#End If

        Const DBID1 As String = ""
        Const DBPw1 As String = ""
        DidIt = qbCommon.QBOpen(DBID1, DBPw1, True, False)

        If FormMain.optAddEachCustomer.Checked Then
            DidIt = CustomerAddSubIIF(pNdxAR, System.String.Empty, System.String.Empty, True, False, System.String.Empty)
        End If

        Dim Memo As String

        DidIt = CommonM.GetFldTrnsNdxIfThere(Memo, pgmfMEMO, False)

        ' ARLName starts as TheName. That is what the fallback below tests when no customer index
        ' is current.
        ARLName = TheName

        ' PayDate carries TheDate into the payment call.
        PayDate = TheDate

        ToPrint = Left(ToPrint, 1)
        Dim CustomerListID As String

        ' A valid current index supplies both the stored name and its list ID, ignoring TheName.
        If QBAPIV3Cl.ThisCustomerNdx > -1 AndAlso QBAPIV3Cl.CustomerFNAR IsNot Nothing AndAlso
                                                                     QBAPIV3Cl.ThisCustomerNdx < QBAPIV3Cl.CustomerFNAR.Length Then
            ARLName = QBAPIV3Cl.CustomerFNAR(QBAPIV3Cl.ThisCustomerNdx)
            CustomerListID = QBAPIV3Cl.CustomerIDAR(QBAPIV3Cl.ThisCustomerNdx)
        Else
            ' With no current customer index, the name comes from TheName, or from the NAME field
            ' when TheName is empty. CustomerListID is set only when that name is found.
            If ARLName = System.String.Empty Then
                DidIt = CommonM.GetFldTrnsNdxIfThere(ARLName, pgmfNAME, False)
            Else
                ARLName = TheName
            End If

            If ARLName <> System.String.Empty Then
                ' The lookup overwrites the shared ThisCustomerNdx, so later code for this record
                ' sees the found customer, or -1 when none is found.
                QBAPIV3Cl.ThisCustomerNdx = QBAPIV3Cl.GetCustomerNdx(ARLName, False, False, "", True, "", "", Nothing, "", "", False, "", False, pOutReason)
                If QBAPIV3Cl.ThisCustomerNdx > -1 Then
                    CustomerListID = QBAPIV3Cl.CustomerIDAR(QBAPIV3Cl.ThisCustomerNdx)
                End If
            End If
        End If

        n = n

        AcctName = System.String.Empty
        ' The account is looked up as a Bank type. When it is not found, only a debug line is
        ' written, and the payment is still sent with an empty account ID.
        DidIt = CommonM.GetFldTrnsNdxIfThere(AcctName, pgmfACCNT, False, False)
        QBAPIV3Cl.ThisAccntNdx = QBAPIV3Cl.GetAccountNdx(AcctName, False, "", False, "", CType(-3, AccountTypeEnum), False, AccountTypeEnum.Bank, True,
                                                         "", "", Nothing, "true", False, False, False, False, False, pOutReason)

        If QBAPIV3Cl.ThisAccntNdx < 0 Then
            DidIt = CommonM.fnDebug("Receive Payment Account not found " & AcctName, 5)
        Else
            n = n
        End If

        ' The amount goes out as the parsed decimal re-stringified, not as the raw text; for
        ' example, "12.50" becomes "12.5". qbCommon.ReceivePaymentAdd is both the first and a
        ' later argument, and it is the object stored in TrnsAddObj on success.
        DidIt = qbCommon.aQBCom.ReceivePaymentAddSub(qbCommon.ReceivePaymentAdd, ARLName, CustomerListID, PayDate, TheRefNo, CStr(AmtDec),
                                                    "",
                                                     pPaymentMethod,
                                                     Memo,
                                                    AcctName, If(QBAPIV3Cl.ThisAccntNdx > -1, QBAPIV3Cl.AccountIDAR(QBAPIV3Cl.ThisAccntNdx), ""), "BYTXNID", "", "", "", "",
                                                    qbCommon.ReceivePaymentAdd, "", "", False, "", False, True, True, True, False, False,
                                                    "", "", Date.MinValue, False, "", False, pOutReason)
        ' On failure MainAdded stays False and the user is shown the reason. Nothing here stops
        ' the import; the choice is left to the dialog.
        If Not DidIt Then
            pOutReason = "Failed to Add Invoice " & pOutReason
            DidIt = ErrLogHandling.DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation",
                                                             MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")
        Else
            'set tran add object with this add for cmver handling
            qbCommon.TrnsAddObj = qbCommon.ReceivePaymentAdd

            MainAdded = True
        End If

        DidIt = CommonM.fnDebug("Receive Payment Add Sub IIF Exit " & MainAdded & " " & pOutReason, 5)

        Return MainAdded
' This is the On Error target. The error is stored in CommonM.Ern/Erd/Msg, and in testing mode the
' failing statement is resumed. The one listed error number resumes at the next statement. Any
' other error is logged and the function returns Nothing, which a Boolean reads as False.
L0:
        CommonM.Ern = Err.Number
        CommonM.Erd = Err.Description
        CommonM.Msg = "Receive Payment Add Sub IIF ERR=" & CommonM.Ern & " " & CommonM.Erd
        If MyTesting Then
            Stop : Resume
        End If
        If MyTesting Then Stop : Resume
        If Err.Number() = -2147220725 Then Resume Next

        DidIt = ErrLogHandling.DoErrorsNoReturn(CommonM.Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & vbTab & CommonM.Msg,
                                                "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

        ReceivePaymentAddSubIIF = Nothing
    End Function
End Module
