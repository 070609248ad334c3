' Builds QuickBooks Online payment transactions through the Intuit.Ipp types, with the actual
' service work delegated to QBAPIV3Cl. Each of the two line-add functions first makes sure a
' payment header exists, calling ReceivePaymentAddSub unless the shared Doing field already holds
' "L". It then appends one line to the caller's pLineAR list and, where supported, attaches custom
' data elements. ReceivePaymentAddSub sets Doing to "L" on success, and the line functions also
' set it afterwards, so the calls that follow in a batch reuse the header. Status and error fields
' such as L, Ern, RetB and Doing are shared at class level, so concurrent or interleaved calls
' would overwrite each other's state.
Option Compare Text
Imports BRIRORO.QBCommonCL
Imports BRIRORO.QBCustomerFieldsCL

Imports DevDefined.OAuth
Imports System.Web
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.QueryFilter
Imports DevDefined.OAuth.Storage.Basic
Imports DevDefined.OAuth.Consumer
Imports SyveFen

' ReSharper disable RedundantNameQualifier
Partial Public Class QBCommonCL


    ''' <summary>
    ''' Adds one sales-style line to a payment, built from item, description, price, quantity,
    ''' amount, tax code, service date and class. Only the name, date, ref number, memo, duplicate
    ''' flag and blank-ref flag reach the header call. Returns True only when the line call
    ''' succeeds, and pOutReason carries the failure text otherwise.
    ''' </summary>
    Public Function ReceivePaymentLineAddSub_Wrong(ByRef pName As String, ByRef pLineAR As List(Of Intuit.Ipp.Data.Line),
                                                   Optional ByRef pOutReceivePaymentAdd As Intuit.Ipp.Data.Payment = Nothing,
                                                   Optional ByRef pOutRetObj As Intuit.Ipp.Data.Payment = Nothing,
                                                   Optional pDate As String = "",
                                                   Optional pServiceDate As String = "",
                                                   Optional pSetToPrint As String = "",
                                                   Optional pSetToEmail As String = "",
                                                   Optional pItem As String = "",
                                                   Optional pIsTaxable As Boolean = True,
                                                   Optional pQty As String = "", Optional pPrice As String = "",
                                                   Optional pAmt As String = "",
                                                   Optional pDesc As String = "", Optional pUOM As String = "",
                                                   Optional pDoTax As Boolean = True,
                                                   Optional pPending As String = "",
                                                   Optional pShipMethod As String = "", Optional pTemplate As String = "",
                                                   Optional pRep As String = "",
                                                   Optional pClass As String = "",
                                                   Optional pClassListID As String = "",
                                                   Optional pLineClass As String = "",
                                                   Optional pLineClassListID As String = "",
                                                   Optional pGroup As Boolean = False, Optional pPONum As String = "",
                                                   Optional pMemo As String = "",
                                                   Optional ByRef pOutInListID As String = "",
                                                   Optional pBlanksOK As Boolean = False,
                                                   Optional pRefNo As String = "", Optional pCFAR As Object = Nothing,
                                                   Optional ByRef pOutInItemListID As String = "",
                                                   Optional pTaxCode As String = "",
                                                   Optional pInventorySite As String = "",
                                                   Optional pAllowBlankRefNO As Boolean = False,
                                                   Optional pAllowDups As Boolean = False, Optional pTaxableStr As String = "",
                                                   Optional ByRef pOutReason As String = "") As Boolean
        ReceivePaymentLineAddSub_Wrong = False
        ' Resets the class-wide error and status fields that the L2 handler reads and writes, so
        ' values left by an earlier call are not mistaken for this call's.
        L = 0
        Ern = 0
        RetB = 0
        ErrorMessage = ""
        SkipExit = ""
        BuildB = ""
        LastEVar = ""
        xWhere = ""
        Ctl = ""

        ' Any runtime error from here on jumps to L2, which may retry the failing statement,
        ' resume after it, or finish at L1.
        On Error GoTo L2
        pOutReason = ""
        Dim bSol As Boolean
        Dim EntryMsg As String = "ReceivePayment Line Add Sub entered " & pName & "," & pServiceDate & "," & pItem
        fnDebug(EntryMsg, 5, False, True, True, False, False)
        ' The default tax code is chosen only when no explicit pTaxCode is given and pTaxableStr
        ' starts with Y, T or 1, ignoring case. For example, pTaxCode "" with pTaxableStr "yes"
        ' gives bSol True and the default code. "No", "0" or a blank string leave pTaxCode empty.
        If pTaxCode = "" Then
            If pTaxableStr <> "" Then
                If pTaxableStr.ToUpper.StartsWith("Y") OrElse pTaxableStr.ToUpper.StartsWith("T") Then
                    bSol = True
                Else
                    bSol = pTaxableStr.ToUpper.StartsWith("1")
                End If
            Else
                bSol = False
            End If
        Else
            bSol = False
        End If
        If bSol Then pTaxCode = QBAPIV3Cl.TaxCodeTaxDefault
        Dim Msg2 As String
        ' The header is created only when no header is marked as in progress. On failure the
        ' reason is prefixed and control skips to L1, so the function returns False with no line
        ' added.
        If Doing <> "L" Then
            If Not ReceivePaymentAddSub(pOutReceivePaymentAdd, pName, "", pDate, pRefNo, "", "", "", pMemo, "", "", AutoApplyByTxnId, "", "", "", "", pOutRetObj, "", "", False, "", False, True, pAllowDups, pAllowBlankRefNO, False, False, "", "", Date.MinValue, False, "", False, pOutReason) Then
                pOutReason = "ReceivePayment Add sub Failed " & pOutReason
                GoTo L1
            End If
        End If
        ' Set regardless of which path got here, so later line calls in the same batch skip header
        ' creation.
        Doing = "L"
        Msg2 = "ReceivePayment Line Add Sub  2 entered " & pName & "," & pDate & "," & pItem
        fnDebug(Msg2, 5, False, True, True, False, False)
        ORItemRet = Nothing
        ' On failure the function exits immediately with False and skips the L1 exit log.
        ' pOutReason keeps whatever the line call reported.
        If Not QBAPIV3Cl.QBAPIAddSalesLine(ORItemRet, pLineAR, pItem, pOutInItemListID, pDesc, pPrice, pQty, pAmt, Nothing, pTaxCode, "", "", pServiceDate, pClass, Nothing, Nothing, Nothing, Nothing, Nothing, False, "", False, False, pOutReason) Then
            L = 2
            Exit Function
        End If
        WhereAt = "ILAS, no qty DEs "
        ' Custom fields are applied only when line data elements are supported and pCFAR was
        ' supplied. They go to ReceivePaymentLineAdd, not to the pLineAR list.
        If Not bQBLineDEsNotSupported Then
            If Not IsNothing(pCFAR) Then
                QBCustomerFields.DEAddSub(ReceivePaymentLineAdd, pCFAR, "")
            End If
        End If
        ReceivePaymentLineAddSub_Wrong = True
' Common exit reached on success, on header failure and after a handled error. It logs the result,
' the reason and pQty.
L1:     Msg2 = "ReceivePayment Line Add Sub Exit " & ReceivePaymentLineAddSub_Wrong & " " & pOutReason & " MIC=" & pQty : fnDebug(Msg2, 5, False, True, True, False, False)
        Exit Function
' Error 438 and qbErrNotInVer are treated as ignorable, and execution resumes at the statement
' after the one that failed.
L2:     Ern = Err.Number : Erd = Err.Description : Msg = "ReceivePayment Add Line Sub Err=" & Ern & " " & Erd
        If Ern = qbErrNotInVer Or Ern = 438 Then ' 438 is not a form data element
            If QBAPIV3Cl.MyTesting Then Stop
            Resume Next
        End If
        ' In testing mode the code breaks into the debugger with L reset to 0. A developer can
        ' change L to choose the outcome: 0 retries the failing statement, 1 returns False, 2
        ' resumes at the next statement.
        If QBAPIV3Cl.MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Return False
            If L = 2 Then Resume Next
        End If
        ' Outside testing, the error goes into pOutReason and is shown through a YES/NO/Cancel
        ' prompt. A Cancel answer in RetB records an abort message on the main form before control
        ' finishes at L1 with a False result.
        Msg = "Unable to complete ReceivePayment Line Add " & vbCrLf & Msg
        pOutReason = Msg
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        If RetB = vbCancel Then formMainlblMsgText = "Operation aborted (ILA38)"
        Resume L1
    End Function

    ''' <summary>
    ''' Creates the payment header by passing its arguments positionally to
    ''' QBAPIV3Cl.QBAPIPaymentAddSub. Every exception is turned into text in pOutReason instead of
    ''' being rethrown, so callers must check the Boolean result.
    ''' </summary>
    Public Function ReceivePaymentAddSub(ByRef pOutReceivePaymentAdd As Intuit.Ipp.Data.Payment,
Optional ByVal pName As String = "",
Optional ByVal pListID As String = "",
Optional ByVal pDate As String = "",
Optional ByVal pRefNo As String = "",
Optional ByVal pTotalAmt As String = "",
Optional ByVal pTotalAmtStr As String = "",
Optional ByVal pPaymentMethod As String = "",
Optional ByVal pMemo As String = "",
Optional ByVal pDepositTo As String = "",
Optional ByRef pDepositToId As String = "",
Optional ByVal pAutoApply As String = AutoApplyByTxnId,
Optional ByVal pTxnID As String = "",
Optional ByVal pPayingRefNo As String = "",
Optional ByVal pAccntRec As String = "",
Optional ByVal pARAccntListID As String = "",
Optional ByRef pOutRetObj As Intuit.Ipp.Data.Payment = Nothing,
Optional ByRef pOutTxnID As String = "",
Optional ByRef pOutEditSequence As String = "",
Optional ByVal pDoApplied As Boolean = False,
Optional ByVal pTxnAmtStr As String = "",
Optional ByVal pDoQBReq As Boolean = False,
Optional ByVal pAddLine As Boolean = True,
Optional ByVal pAllowDups As Boolean = True,
Optional ByVal pAllowBlankRefNo As Boolean = True,
Optional ByVal pContinue As Boolean = False,
Optional ByVal pContinueSameReq As Boolean = False,
Optional pCurrencyCode As String = "", Optional pExchangeRate As String = "", Optional pAsOfDate As Date = Nothing,
Optional pAddLineOnly As Boolean = False, Optional pLineAmt As String = "", Optional pDoNotAddLine As Boolean = False,
Optional ByRef pOutReason As String = ""
        ) As Boolean
        ReceivePaymentAddSub = False
        Dim Msg As String, Msg1 As String, Msg2 As String, TmpDateStr As String = ""
        ' Output arguments are cleared on entry so a failed or short-circuited call never hands
        ' back values from a previous call.
        pOutReason = "" : pOutRetObj = Nothing : pOutTxnID = "" : pOutEditSequence = ""
        Try
            Msg = "Receive Payment Add Sub Entered " & pName & ", " & pListID & " //" & pTxnID & " " & pAutoApply & " memo=" & pMemo & " LineAmt=" & pLineAmt
            fnDebug(Msg, 5, False, True, True, False, False)
            ' The two total-amount arguments are alternatives. For example, pTotalAmt "" with
            ' pTotalAmtStr "125.00" sends "125.00" as the total.
            If pTotalAmt = "" Then pTotalAmt = pTotalAmtStr
            ' A continue request reports success with reason "Continue" and makes no service call.
            ' Doing is left unchanged, so this path alone does not mark a header as created.
            If pContinue Then
                ReceivePaymentAddSub = True
                pOutReason = "Continue"
                GoTo Exit1
            End If
            ' Applies only to foreign-currency payments. When no as-of date is given and pDate
            ' parses as a date, the exchange-rate as-of date is taken from pDate. An unparseable
            ' pDate leaves it at its default.
            If pCurrencyCode <> "" Then
                If pAsOfDate = Nothing Then
                    If IsDate(pDate) Then
                        pAsOfDate = pDate
                    End If
                End If
            End If
            ' The payment is linked with transaction type "Invoice", and the boolean returned by
            ' this call becomes this function's result.
            ReceivePaymentAddSub = QBAPIV3Cl.QBAPIPaymentAddSub(pOutRetObj, pOutReceivePaymentAdd, pListID, pName, pDate, pRefNo, False, pMemo, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, pAccntRec, Nothing, False, Nothing, True, Nothing, "", pTotalAmt, pPaymentMethod, "", pDepositTo, pDepositToId, pTxnID, Nothing, False, pDoQBReq, pOutTxnID, pOutEditSequence, pAddLine, pAddLineOnly, 0, pCurrencyCode, pExchangeRate, pAsOfDate, "Invoice", False, pLineAmt, pDoNotAddLine, "", False, pOutReason)
            ' Set only when the service call reports success, so later line calls skip header
            ' creation.
            If ReceivePaymentAddSub Then Doing = "L"
        Catch ex As Exception
            ' The result stays False. The reason combines the exception message, the inner
            ' IdsException message when that exception carries inner exceptions, and the stack
            ' trace.
            pOutReason = "AB API Payment Add Sub " & ex.Message
            Dim ie As IdsException = TryCast(ex.InnerException, IdsException)
            If Not ie Is Nothing AndAlso Not ie.InnerExceptions Is Nothing AndAlso ie.InnerExceptions.Count > 0 Then pOutReason &= vbCrLf & ie.Message
            If Not ex.StackTrace Is Nothing Then pOutReason &= " " & ex.StackTrace.ToString()
        End Try
' Reached both after the service call and from the continue short-circuit. It logs RetB, which
' this function never assigns.
Exit1:  Msg = "Receive Payment Add Sub Exit " & ReceivePaymentAddSub & " " & pOutReason & " ret b=" & RetB : fnDebug(Msg, 5, False, True, True, False, False)
    End Function

    ''' <summary>
    ''' Adds a payment-application line that links pLineAmt to an invoice identified by pPayingNo
    ''' and PayRecId. A header is created first when Doing is not "L" or when no payment object was
    ''' passed in. It can also add pAdd2TotalAmt onto an existing payment's total.
    ''' </summary>
    Public Function ReceivePaymentLineAddSub(ByRef pLineAR As List(Of Intuit.Ipp.Data.Line),
                                             ByRef pOutReceivePaymentAdd As Intuit.Ipp.Data.Payment,
                                             Optional ByRef pName As String = "", Optional pOutInCustListID As String = "",
                                             Optional pDate As String = "", Optional pAccntRec As String = "",
                                             Optional pAccntRecId As String = "",
                                             Optional pTotalAmt As String = "", Optional pAdd2TotalAmt As String = "",
                                             Optional pDesc As String = "",
                                             Optional ByVal pDoTax As Object = True,
                                             Optional pPending As String = "", Optional pMemo As String = "",
                                             Optional ByRef pOutInListID As String = "",
                                             Optional pBlanksOK As Boolean = False,
                                             Optional pRefNo As String = "", Optional ByVal pCFAR As Object = Nothing,
                                             Optional pAllowBlankRefNO As Boolean = False, Optional pLineAmt As String = "",
                                             Optional pPayingNo As String = "",
                                             Optional pPayingId As String = "", Optional pAllowDups As Boolean = False,
                                             Optional pPaymentMethod As String = "", Optional pDepositTo As String = "",
                                             Optional ByRef pDepositToId As String = "", Optional pTxnId As String = "",
                                             Optional ByRef pOutInAddObj As Intuit.Ipp.Data.Payment = Nothing,
                                             Optional pAutoApply As Boolean = False, Optional ByRef pOutReason As String = ""
                                             ) As Boolean
        ReceivePaymentLineAddSub = False
        L = 0
        Ern = 0
        RetB = 0
        ErrorMessage = ""
        SkipExit = ""
        BuildB = ""
        LastEVar = ""
        xWhere = ""
        Ctl = ""
        On Error GoTo L2
        ' Captured before any header is created, so the total-amount accumulation below runs only
        ' for a payment object that already existed on entry. A new header keeps the pTotalAmt it
        ' was created with.
        Dim bNew As Boolean = IsNothing(pOutReceivePaymentAdd)
        Dim EntryMsg As String, Msg1 As String, TAmount As Decimal = 0.0, PayRecId As String
        pOutReason = ""
        EntryMsg = "ReceivePayment Line Add Sub entered " & pName & "," & pOutInCustListID & "," & pLineAmt & "," & pDate
        fnDebug(EntryMsg, 5, False, True, True, False, False)
        PayRecId = pPayingId
        ' The invoice reference falls back to pTxnId. For example, pPayingId "" with pTxnId "42"
        ' links the line to "42", while a non-blank pPayingId always wins.
        If pPayingId = "" And pTxnId <> "" Then PayRecId = pTxnId
        If Doing <> "L" OrElse IsNothing(pOutReceivePaymentAdd) Then
            ' pOutInAddObj is passed as the header call's returned-object argument, and the
            ' payment method, deposit account and receivables account reach the header only
            ' through this call.
            If Not ReceivePaymentAddSub(pOutReceivePaymentAdd, pName, "", pDate, pRefNo, pTotalAmt, "", pPaymentMethod,
                            pMemo, pDepositTo, pDepositToId, AutoApplyByTxnId, "", "", pAccntRec, pAccntRecId,
                            pOutInAddObj, "", "", pAddLine:=True, pAllowDups:=pAllowDups, pAllowBlankRefNo:=pAllowBlankRefNO, pOutReason:=pOutReason) Then
                pOutReason = "ReceivePayment Add sub Failed " & pOutReason
                GoTo L1
            End If
        End If
        Doing = "L"
        ' A failure returns False straight away without the exit log. The header created above, if
        ' any, stays in place and Doing stays "L".
        If Not QBAPIV3Cl.QBAPIPaymentLineAddSub(pLineAR, "", pDesc, pLineAmt, "", False, False, True, pPayingNo, PayRecId, "Invoice", pOutReason) Then
            L = 2
            Exit Function
        End If
        TAmount = 0
        ' Adds pAdd2TotalAmt to the payment's existing total. For example, TotalAmt 100 with
        ' pAdd2TotalAmt "25.50" gives 125.50. TotalAmtSpecified is set so the SDK includes the new
        ' total when the payment is serialized.
        If pAdd2TotalAmt <> "" Then
            If Not bNew Then
                D = FixVal(pAdd2TotalAmt, False, True)
                QBGetVal(pOutReceivePaymentAdd.TotalAmt, TAmount, False, False, False)
                TAmount = D + CDbl(TAmount)
                pOutReceivePaymentAdd.TotalAmt = TAmount
                pOutReceivePaymentAdd.TotalAmtSpecified = True
            End If
        End If
        WhereAt = "ILAS, no qty DEs "
        If Not bQBLineDEsNotSupported Then
            If Not IsNothing(pCFAR) Then
                QBCustomerFields.DEAddSub(ReceivePaymentLineAdd, pCFAR, "")
            End If
        End If
        ReceivePaymentLineAddSub = True
L1:     Msg1 = "ReceivePayment Line Add Sub Exit " & ReceivePaymentLineAddSub & " " & pOutReason & " amt=" & pLineAmt : fnDebug(Msg1, 5, False, True, True, False, False)
        Exit Function
' Only error 438 is skipped here, whereas the sales-line variant also skips qbErrNotInVer. All
' other errors follow the same testing-mode and prompt handling and finish at L1.
L2:     Ern = Err.Number : Erd = Err.Description : Msg = "ReceivePayment Add Line Sub Err=" & Ern & " " & Erd
        If Ern = 438 Then ' 438 is not a form data element
            If QBAPIV3Cl.MyTesting Then Stop
            Resume Next
        End If
        If QBAPIV3Cl.MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Return False
            If L = 2 Then Resume Next
        End If
        Msg = "Unable to complete ReceivePayment Line Add " & vbCrLf & Msg
        pOutReason = Msg
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        If RetB = vbCancel Then formMainlblMsgText = "Operation aborted (ILA38)"
        Resume L1
    End Function


End Class
' ReSharper restore RedundantNameQualifier
