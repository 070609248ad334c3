' Turns the current IIF record into QuickBooks Online line objects for two kinds of transaction:
' received-payment lines and check lines. The payment path reads amounts from the transaction and
' split fields, makes sure a payment header exists, and then hands the line to
' aQBCom.ReceivePaymentLineAddSub. The check path reads the split fields, looks up the account (or
' creates it when allowed), and adds an expense line or an item line to the shared IPPLineAR list.
' Both functions depend on module-level state such as IPPLineAR, ReceivePaymentAdd, ThisAccntNdx,
' TheName and retB, which is set elsewhere. Both report problems through pOutReason and fnDebug.
Imports System
Imports BRIRORO.QBAPIV3Cl
Imports BRIRORO
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.QueryFilter
Imports RestSharp
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Windows.Forms

Partial Module aIIFImporterM

    ''' <summary>
    ''' Builds one received-payment line and returns True when it is added or deliberately skipped.
    ''' The line amount is the negated split amount, and a non-empty pAmt overrides it. For example,
    ''' a split amount of "125.50" gives Val = 125.5, so Amt becomes "-125.5".
    ''' </summary>
    Public Function ReceivePaymentLineAddSubIIF(ByRef pAmt As String, Optional ByRef pTxnID As String = "", Optional ByRef pLineTxnID As String = "", Optional ByRef pAutoApply As Boolean = False, Optional ByRef pPaymentMethod As String = "",
                                                Optional ByRef pDoCredit As Boolean = True, Optional ByRef pDoWithoutTxnId As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo ERRORHandler

        ' Clears the shared dialog answer before any prompt in this call can set it.
        retB = 0
        Dim NdxAmt As Integer
        pOutReason = ""
        Dim TrnsAmtStr As String = ""
        Dim SplAmtStr As String

        Dim Amt As String = ""

        GetFldTrnsNdxIfThere(TrnsAmtStr, pgmfAMOUNT, False, False)
        Dim memotrns As String = ""
        GetFldTrnsNdxIfThere(memotrns, pgmfMEMO, False, False)

        GetFldSNdxIfThere(SplAmtStr, pgmfAMOUNT, False, False)


        fnDebug("Receive Payment Line Add Sub IIF Entered Amt=" & pAmt & " TrnsAmt=" & TrnsAmtStr & " SPLAmt=" & SplAmtStr & " Memo=" & memotrns)

        Amt = -Val(SplAmtStr)
        If pAmt <> "" Then
            Amt = -Val(pAmt)
        End If

        ' With RPDoing empty, the payment header is built from the transaction fields first. A
        ' failure leaves the result False.
        If RPDoing = "" Then
            If Not ReceivePaymentAddSubIIF(tNdxAR, TrnsFlds, False, "", False, pPaymentMethod, , pOutReason) Then
                GoTo HandleExit
            End If
        End If

        NdxAmt = tNdxAR(pgmfAMOUNT)
        ' If no payment object exists yet, a second attempt uses the split fields Flds together
        ' with the TRNS amount. When that also fails, the user is asked whether to continue.
        If ReceivePaymentAdd Is Nothing Then

            If Not ReceivePaymentAddSubIIF(tNdxAR, Flds, True, TrnsFlds(tNdxAR(pgmfAMOUNT)), False, "", , pOutReason) Then
                pOutReason = "Unable to create payment " & pOutReason & " Name=" & TheName & " Amt=" & TrnsFlds(tNdxAR(pgmfAMOUNT)) & " Date=" & TheDate & " Record#=" & InCntWorkingOn
                DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, 7, False, False, True, True)
                GoTo HandleExit
            End If

        End If

        ' A line is sent only when a TxnID is supplied or pDoWithoutTxnId is set. Otherwise the
        ' function returns True without adding anything, so an unlinked line is skipped instead of
        ' counted as a failure.
        B = pDoWithoutTxnId OrElse pTxnID <> ""
        If B Then
            ReceivePaymentLineAddSubIIF = aQBCom.ReceivePaymentLineAddSub(IPPLineAR, ReceivePaymentAdd, TheName, CustomerIDAR(ThisCustomerNdx), TheDate, AccountFNAR(ThisAccntNdx), AccountIDAR(ThisAccntNdx),
                                          TrnsAmtStr, "",
                                          Desc, True, "", memotrns, "", False, TheRefNo, , , Amt.ToString, "", pTxnID, , "", "", "", , ReceivePaymentAdd, False, pOutReason)
        Else
            ReceivePaymentLineAddSubIIF = True
            GoTo HandleExit

        End If
HandleExit:
        fnDebug("Receive Payment Line Add Sub IIF Exit " & ReceivePaymentLineAddSubIIF & " " & pOutReason)
        Exit Function

ERRORHandler:
        ' Error details are kept in the shared Ern and Erd values, and Msg carries them into the
        ' reason and the dialog.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Receive Payment Line Add Sub IIF ERR=" & Ern & " " & Erd

        If MyTesting Then
            Stop
            Resume

        End If
        ' This one error number is ignored, and execution resumes at the statement after the one
        ' that failed.
        If Err.Number = -2147220725 Then Resume Next

        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", vbYesNo)

        ' Before leaving through HandleExit, the request set is switched to payments.
        WhichRequestMsgSet = RequestMsgSetPayments
        Resume HandleExit
    End Function
    ''' <summary>
    ''' Builds one check line from the current split record and appends it to IPPLineAR. The result
    ''' B stays False unless a line builder succeeds, or the user answers Yes after an account could
    ''' not be added.
    ''' </summary>
    Public Function CheckLineAddSubIIF(Optional ByRef pOutReason As String = "") As Boolean
        Dim DepositToAcctStr As String
        Dim AcctNm As String
        Dim B As Boolean
        Dim DepartmentName As String
        Dim Memo As String
        Dim ExtraStr As String

        Dim AcctName As String
        Try

            Dim NamStr As String
            Dim ClassNm As String

            fnDebug("Check Line Add Sub IIF Entered ")


            GetFldSNdxIfThere(Item, pgmfInvItem, False, False)
            GetFldSNdxIfThere(AcctName, pgmfACCNT, False, False)

            GetFldSNdxIfThere(QtyStr, pgmFQNTY, False, False)
            GetFldSNdxIfThere(CostStr, pgmfPRICE, False, False)

            GetFldSNdxIfThere(AmtStr, pgmfAMOUNT, False, False)

            GetFldSNdxIfThere(ClassName, pgmfClass, False, False)
            GetFldSNdxIfThere(custNm, pgmfNAME, False, False)

            GetFldSNdxIfThere(ClassNm, pgmfDepartment, False, False)

            GetFldSNdxIfThere(Desc, pgmfMEMO, False, False)

            ' Price and cost are normalized with FixAmt using False, while quantity uses FixAmt's
            ' default.
            PriceStr = FixAmt(PriceStr, False)
            CostStr = FixAmt(CostStr, False)
            QtyStr = FixAmt(QtyStr)

            ' A split name that matches the TRNS name, ignoring case, is cleared. For example,
            ' "acme" against "ACME" becomes "", so the payee is not repeated on the line.
            If custNm <> "" Then
                GetFldIfThere(NamStr, pgmfNAME, TrnsFlds, tNdxAR, True, , False, 1, " ")
                If NamStr <> "" Then
                    If custNm.ToUpper = NamStr.ToUpper Then
                        custNm = ""
                    End If
                End If

            End If

            ' The shared line list is created on first use, and each call adds one more line to
            ' it.
            If IPPLineAR Is Nothing Then
                IPPLineAR = New List(Of Intuit.Ipp.Data.Line)
            End If

            ' An empty item produces an account-based expense line. Otherwise an item line is
            ' built.
            If Item = "" Then
                ThisAccntNdx = GetAccntNdx(AcctName, "", "true", pOutReason)
                If ThisAccntNdx < 0 Then
                    ' A missing account is created only when simulation or dynamic account adding
                    ' is checked. Without either, the line fails with "Account not found".
                    If FormMain.chkQBIIFSimulation.Checked OrElse FormMain.chkDynaAddAccnts.Checked Then

                        If Not AccountAddSubIIF(sNdxAR, AcctName, "12", , CType(-4, AccountTypeEnum), , AcctNm, DepositToAcctStr, AccountRet, , "", pOutReason) Then
                            pOutReason = "Failed to add expense account " & AcctName & " Record#=" & InCntWorkingOn
                            DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, 7, False, False, True, 1, True)
                            If retB = vbYes Then B = True
                            GoTo HandleExit
                        End If

                        If Not AddAccntToAR(AccountRet, pOutReason) Then
                            GoTo HandleExit
                        End If
                        ' AddAccntToAR appends the new account, so its index is the last slot,
                        ' AccountNdx - 1.
                        ThisAccntNdx = AccountNdx - 1

                    Else
                        pOutReason = "Account not found " & AcctName
                        GoTo HandleExit
                    End If

                End If

                AcctNm = AccountIDAR(ThisAccntNdx)

                ' A name type that does not start with "C" is not allowed on an expense line. The
                ' name is either dropped or the user is prompted. Answering Yes sets
                ' MsgIgnoreExpenseNameErrorBol, which drops such names silently for the rest of
                ' the run.
                If Not TheNameTypeStr.StartsWith("C") Then
                    If MsgIgnoreExpenseNameErrorBol Then
                        custNm = ""
                    Else
                        If custNm <> "" Then
                            Msg = "Name must be a Customer on an Expense line but is a Vendor name=" & custNm & " Ignore name for all is this execution?"
                            DoErrorsNoReturnCancel(Msg, "WARNING" & InCntWorkingOn & vbTab & custNm & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, 7, False, False, True, True)

                            If retB = vbYes Then
                                MsgIgnoreExpenseNameErrorBol = True
                            Else
                                GoTo HandleExit
                            End If

                            custNm = ""

                        End If
                    End If
                End If

                B = aQBCom.ExpenseLineAddSub(AmtStr, IPPLineAR, Desc, AcctName, AcctNm, ClassName, DepartmentName, custNm, Memo, "", "", ExtraStr, , pOutReason)
            Else
                B = aQBCom.ItemLineAddSub(Item, IPPLineAR, AcctNm, "", AmtStr, Desc, "", ClassName, DepartmentName, "", custNm, Memo, False, "", ExtraStr, "", "", False, , pOutReason)
            End If
            ' When the line builder fails, the reason gets the record number added before the user
            ' is asked whether to continue.
            If Not B Then

                pOutReason = "Check Line Add Sub IIF Failed - line " & InCntWorkingOn & " " & pOutReason

                DoErrorsNoReturnCancel(pOutReason, pOutReason & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, 7, False, False, True, True)
            End If
        Catch ex As Exception
            ' The catch block builds the reason from the exception and any inner exception. B
            ' keeps its value from before the error, and execution then falls through to
            ' HandleExit.
            Ern = Err.Number
            Erd = ex.Message

            pOutReason = "Check Line Add Sub IIF Err=" & Err.Number & " " & ex.Message

            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message

            End If

            If MyTesting Then
                Stop

            End If

            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate")
        End Try
' The normal path, the GoTo exits and the catch path all end here, where the result is logged and
' B is returned.
HandleExit:

        fnDebug("Check Line Add Sub IIF Exit " & B & " " & pOutReason)

        CheckLineAddSubIIF = B

        Exit Function

    End Function

End Module
