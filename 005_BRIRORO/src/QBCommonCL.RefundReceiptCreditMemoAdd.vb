' Adds refund receipts and credit memos to QuickBooks Online through the Intuit IPP data service.
' Both functions follow the same path. They reset their outputs, work out the print and email
' status, and open the connection. Then they reject a call whose customer name and id are both
' blank, optionally stop on an existing document with the same reference number, and build the
' transaction object with its customer reference. The remaining work is handed to
' QBAPICommonSalesAddSub, whose result they return. Both functions share class-level state with
' the rest of the class: LineAR, the query result lists and fields, and the error fields Ern, Erd
' and Msg. Option Compare Text makes every = and <> string comparison in this file
' case-insensitive.
Option Compare Text
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports QBOAuthCom
Partial Public Class QBCommonCL
    ''' <summary>
    ''' Returns True only when QBAPICommonSalesAddSub returns True. Every early exit and every
    ''' unrecoverable error returns False with pOutReason set. pName and pOutInListID are ByRef so a
    ''' customer id found by name lookup flows back to the caller, and pOutAddObj receives the built
    ''' RefundReceipt.
    ''' </summary>
    Public Function RefundReceiptAddSub(Optional ByRef pName As String = "",
                                        Optional ByVal pDate As String = "",
                                        Optional ByVal pMemo As String = "",
                                        Optional pCustomerMsg As String = "",
                                        Optional ByVal pPending As String = "",
                                        Optional ByRef pOutInListID As String = "",
                                        Optional ByVal pTemplate As String = "",
                                        Optional ByVal pTemplateListid As String = "",
                                        Optional ByVal pRep As String = "",
                                        Optional ByVal pClass As String = "",
                                        Optional ByVal pClassListID As String = "",
                                        Optional ByVal pPONum As String = "",
                                        Optional pTerms As String = "",
                                        Optional ByVal pRefNo As String = "",
                                        Optional ByVal pAllowBlankRefNO As Boolean = False,
                                        Optional ByVal pSetToPrint As Boolean = False,
                                        Optional ByVal pSetToEmail As Boolean = False,
                                        Optional ByVal pPrintStatus As String = "",
                                        Optional ByVal pEmailStatus As String = "",
                                        Optional ByVal pBAddrAR() As String = Nothing,
                                        Optional ByVal pSAddrAR() As String = Nothing,
                                        Optional ByVal pAccntRec As String = "",
                                        Optional ByRef pOutInAccntRecId As String = "",
                                        Optional ByRef pOutAddObj As RefundReceipt = Nothing,
                                        Optional ByVal pClearAddObj As Boolean = True,
                                        Optional ByVal pAllowDups As Boolean = False,
                                        Optional ByVal pShipDate As String = "",
                                        Optional ByVal pLinkedId As String = "",
                                        Optional ByVal pLinkedAmt As String = "",
                                        Optional ByVal pLinkedType As String = "",
                                        Optional ByRef pOutTxnId As String = "",
                                        Optional ByRef pOutEditSequence As String = "",
                                        Optional ByRef pCFAR() As String = Nothing,
                                        Optional ByVal pCurrencyCode As String = "",
                                        Optional ByVal pExchangeRate As String = "",
                                        Optional ByVal pAsOfDate As Date = Nothing,
                                        Optional ByVal pPaymentMethod As String = "",
                                        Optional ByRef pOutInPaymentMethodId As String = "",
                                        Optional ByVal pTaxCode As String = "",
                                        Optional ByRef pOutReason As String = ""
                                        ) As Boolean
        Dim Repeating As Integer = 0
        Dim NewValue As String = ""
        Dim UseValue As String = ""
        ' Runtime errors from here on jump to the L1 handler at the end of the function instead of
        ' propagating to the caller.
        On Error GoTo L1
        fnDebug("RefundReceipt Add Sub " & pName, 5, False, True, True, False, False)
        ' Outputs are cleared first so a False return never carries a transaction id or edit
        ' sequence left over from an earlier call.
        pOutReason = ""
        pOutTxnId = ""
        pOutEditSequence = ""
        ' Only when pClearAddObj is True is the class-level LineAR list replaced. Passing False
        ' keeps any lines already in LineAR for this add, while pOutAddObj is still replaced
        ' further down.
        If pClearAddObj Then
            pOutAddObj = Nothing
            LineAR = New List(Of Line)
        End If
        ' An explicit status string wins over the flag. For example, pPrintStatus "PrintComplete"
        ' with pSetToPrint True gives "PrintComplete", and an empty status with the flag False
        ' leaves pPrint as "" for the common add.
        Dim pPrint As String = ""
        If pPrintStatus <> "" Then
            pPrint = pPrintStatus
        ElseIf pSetToPrint Then
            pPrint = "NeedToPrint"
        End If
        Dim pEmail As String = ""
        If pEmailStatus <> "" Then
            pEmail = pEmailStatus
        ElseIf pSetToEmail Then
            pEmail = "NeedToSend"
        End If
        Doing = "L"
        Dim pPending1 = pPending
        ' The connection is opened before the duplicate and customer queries that follow.
        QBOpen("", True, False, "", False, True, "XML", "")
        On Error GoTo L1
        pOutReason = ""
        ' With neither a name nor an id there is nothing to build a customer reference from, so
        ' the add is refused before any query runs.
        If pName = "" AndAlso pOutInListID = "" Then
            pOutReason = "Name and id are blank"
            Return False
        End If
        ' The duplicate check runs only for a non-blank reference number with duplicates
        ' disallowed, so blank reference numbers are never checked here. The first match is kept
        ' in RefundReceiptRet, and the message carries the count, e.g. two existing receipts with
        ' the same number give "count=2".
        If pRefNo <> "" Then
            If pAllowDups = False Then
                RefundReceiptRetList = QBAPIRefundReceiptQuerySub(Nothing, Nothing, pRefNo, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                                                  pOutReason)
                If RefundReceiptRetList IsNot Nothing AndAlso RefundReceiptRetList.Count > 0 Then
                    RefundReceiptRet = RefundReceiptRetList(0)
                    pOutReason = "Duplicate Transaction Document(s) Found count=" & RefundReceiptRetList.Count
                    Return False
                End If
            End If
        End If
        ' A new object is created on every call that gets this far, whatever pClearAddObj says.
        pOutAddObj = New RefundReceipt
        pOutAddObj.CustomerRef = New ReferenceType
        ' With no id supplied, the customer is looked up by name and the first match's Id is used.
        ' If nothing matches, the reference value stays blank and only the name is set through
        ' QBSetValRN.
        If pOutInListID = "" Then
            Dim pOutMyCustomerRetList = QBAPICustomerQuerySub(pName, Nothing, Nothing, "", "", "", 0, Nothing, Nothing, False, False, Nothing, "")
            If pOutMyCustomerRetList IsNot Nothing AndAlso pOutMyCustomerRetList.Count > 0 Then
                pOutInListID = pOutMyCustomerRetList(0).Id
            End If
            pOutAddObj.CustomerRef.Value = pOutInListID
            QBSetValRN(pOutAddObj.CustomerRef, pName, False, "")
        Else
            pOutAddObj.CustomerRef.Value = pOutInListID
        End If
        ' All remaining fields go to the shared sales add routine, which also fills pOutTxnId,
        ' pOutEditSequence and pOutReason through its ByRef arguments. A blank reference number is
        ' allowed when either the parameter or the main form's checkbox permits it.
        Return QBAPICommonSalesAddSub("I", pOutAddObj, pOutInListID, pName, pDate, pRefNo, "", False, pMemo, pCustomerMsg,
                                      pBAddrAR, pSAddrAR, pClass, pClassListID, pPaymentMethod, pOutInPaymentMethodId, Nothing, pShipDate, Nothing, Nothing,
                                      pPrint, pEmail, pAccntRec, pOutInAccntRecId, "", "", False, Nothing, True, Nothing,
                                      Nothing, True, pTerms, Nothing, pTaxCode, Nothing, 0D, False, "", False,
                                      True, Nothing, Nothing, Nothing, pTemplate, pTemplateListid, pPending, pAllowBlankRefNO OrElse FormMainchkRefNoBlankOKChecked, pPONum, pRep,
                                      False, Nothing, pLinkedId, pLinkedAmt, pLinkedType, pOutTxnId, pOutEditSequence, "", pAllowDups, Nothing,
                                      True, True, True, True, pCFAR, "", pCurrencyCode, pExchangeRate, pAsOfDate, "",
                                      "", "", Nothing, "", False, pOutReason)
' Reached only through On Error, because the normal path returns above. Errors 438 and 1030 resume
' at the statement after the one that failed, so processing carries on past it.
L1:
        Ern = Err.Number ' current error
        Erd = Err.Description
        Msg = "RefundReceipt Add Sub Err=" & Ern & " " & Erd
        If Ern = 438 Or Ern = 1030 Then
            If MyTesting Then Stop
            Resume Next
        End If
        ' In testing, execution stops with L set to 0. Leaving L at 0 retries the failing
        ' statement with Resume, while setting it to anything else in the debugger falls through
        ' to the error report.
        If MyTesting Then L = 0 : Stop : If L = 0 Then Resume
        Msg = "Unable to complete RefundReceipt add " & vbCrLf & Msg
        pOutReason = Msg
        ' The user's answer is checked through RetB right after the report. Cancel only sets the
        ' main form message, and every path through this handler returns False.
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        If RetB = vbCancel Then
            formMainlblMsgText = "Operation aborted (AAQ38)"
        End If
        Return False
    End Function
    ''' <summary>
    ''' Works like RefundReceiptAddSub but uses Try/Catch and can link the memo to an invoice. It
    ''' also passes ship method, department and tax settings on to the common add. The result is
    ''' assigned to the function name rather than returned, so the exit log at the end runs on every
    ''' path, and a path that never reaches that assignment leaves the function False.
    ''' </summary>
    Public Function CreditMemoAddSub(Optional ByRef pName As String = "",
                                     Optional ByVal pDate As String = "",
                                     Optional ByVal pMemo As String = "",
                                     Optional pCustomerMsg As String = "",
                                     Optional ByVal pPending As String = "",
                                     Optional ByRef pOutInListID As String = "",
                                     Optional ByVal pTemplate As String = "",
                                     Optional ByVal pTemplateListid As String = "",
                                     Optional ByVal pShipMethod As String = "",
                                     Optional ByVal pRep As String = "",
                                     Optional ByVal pClass As String = "",
                                     Optional ByVal pClassListID As String = "",
                                     Optional ByVal pPONum As String = "",
                                     Optional pTerms As String = "",
                                     Optional ByVal pRefNo As String = "",
                                     Optional ByVal pAllowBlankRefNO As Boolean = False,
                                     Optional ByVal pSetToPrint As Boolean = False,
                                     Optional ByVal pSetToEmail As Boolean = False,
                                     Optional ByVal pPrintStatus As String = "",
                                     Optional ByVal pEmailStatus As String = "",
                                     Optional ByVal pBAddrAR() As String = Nothing,
                                     Optional ByVal pSAddrAR() As String = Nothing,
                                     Optional ByVal pAccntRec As String = "",
                                     Optional ByRef pOutInAccntRecId As String = "",
                                     Optional ByRef pOutAddObj As CreditMemo = Nothing,
                                     Optional ByVal pClearAddObj As Boolean = True,
                                     Optional ByVal pAllowDups As Boolean = False,
                                     Optional ByVal pShipDate As String = "",
                                     Optional ByVal pLinkedId As String = "",
                                     Optional ByVal pLinkedAmt As String = "",
                                     Optional ByVal pLinkedType As String = "",
                                     Optional ByRef pOutTxnId As String = "",
                                     Optional ByRef pOutEditSequence As String = "",
                                     Optional ByRef pCFAR() As String = Nothing,
                                     Optional ByVal pCurrencyCode As String = "",
                                     Optional ByVal pExchangeRate As String = "",
                                     Optional ByVal pAsOfDate As Date = Nothing,
                                     Optional ByVal pTaxCode As String = "",
                                     Optional ByVal pTaxCodeId As String = "",
                                     Optional ByVal pDoTax As Boolean = True,
                                     Optional pTaxAmt As Decimal = 0,
                                     Optional pTaxIncludedStr As String = "",
                                     Optional pTaxLetQBODo As Boolean = False,
                                     Optional ByVal pTaxItem As String = "",
                                     Optional ByVal pInvoiceRefNo As String = "",
                                     Optional ByRef pOutInpInvoiceId As String = "",
                                     Optional ByVal pDepartment As String = "",
                                     Optional ByVal pDepartmentId As String = "",
                                     Optional ByRef pOutReason As String = ""
                                     ) As Boolean
        Dim Repeating As Integer = 0
        Dim NewValue As String = ""
        Dim UseValue As String = ""
        Try
            fnDebug("CreditMemo Add Sub " & pName, 5, False, True, True, False, False)
            pOutReason = ""
            pOutTxnId = ""
            pOutEditSequence = ""
            If pClearAddObj Then
                pOutAddObj = Nothing
                LineAR = New List(Of Line)
            End If
            Dim pPrint As String = ""
            ' These single-line If…Else If statements give the same precedence as in the refund
            ' function: an explicit status first, then the flag's default, otherwise "".
            If pPrintStatus <> "" Then pPrint = pPrintStatus Else If pSetToPrint Then pPrint = "NeedToPrint"
            Dim pEmail As String = ""
            If pEmailStatus <> "" Then pEmail = pEmailStatus Else If pSetToEmail Then pEmail = "NeedToSend"
            Doing = "L"
            Dim pPending1 = pPending
            QBOpen("", True, False, "", False, True, "XML", "")
            pOutReason = ""
            If pName = "" AndAlso pOutInListID = "" Then
                pOutReason = "Name and id are blank"
                ' Exit Try skips to the exit log with the function value still False.
                Exit Try
            End If
            If pRefNo <> "" Then
                If pAllowDups = False Then
                    ' Same rule as for refund receipts. A non-blank reference number with
                    ' duplicates disallowed must match no existing credit memo, and the first
                    ' match is kept in CreditMemoRet.
                    CreditMemoRetList = QBAPICreditMemoQuerySub(Nothing, Nothing, pRefNo, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                                                Nothing, Nothing, Nothing, "", "", Nothing, "", pOutReason)
                    If CreditMemoRetList IsNot Nothing AndAlso CreditMemoRetList.Count > 0 Then
                        CreditMemoRet = CreditMemoRetList(0)
                        pOutReason = "Duplicate Transaction Document(s) Found count=" & CreditMemoRetList.Count
                        Exit Try
                    End If
                End If
            End If
            pOutAddObj = New CreditMemo
            ' An invoice link is built when either a reference number or an invoice id is given. A
            ' supplied id skips the query entirely, and the reference name stays as passed.
            If pInvoiceRefNo <> "" OrElse pOutInpInvoiceId <> "" Then
                Dim pOutMyInvoiceRetList As List(Of Invoice) = Nothing
                If pOutInpInvoiceId = "" Then
                    ' The invoice is searched by customer name and reference number. Exactly one
                    ' match is required: none gives a "No invoices" reason and more than one gives
                    ' a "Duplicate invoices" reason, and both exit with False.
                    pOutMyInvoiceRetList = QBAPIInvoiceQuerySub(pName, "", "", "", pInvoiceRefNo, "", "", "", "", "",
                                                                "", "", "", Nothing, Nothing, Nothing, Nothing, Nothing, 0, pOutInpInvoiceId,
                                                                "", Nothing, Nothing, "", False, False, "", False, pOutReason)
                    If pOutMyInvoiceRetList Is Nothing OrElse pOutMyInvoiceRetList.Count = 0 Then
                        pOutReason = "No invoices found for Credit Memo Invoice Reference " & pInvoiceRefNo
                        Exit Try
                    End If
                    If pOutMyInvoiceRetList.Count > 1 Then
                        pOutReason = "Duplicate invoices found for Credit Memo Invoice Refernce "
                        Exit Try
                    End If
                End If
                ' With a query result, the reference number is read from the found invoice;
                ' otherwise the caller's value is kept. Because of Option Compare Text, the
                ' comparison below treats values that differ only in case as equal.
                If pOutMyInvoiceRetList IsNot Nothing Then QBGetValRN(pOutMyInvoiceRetList(0), NewValue, False, False) Else NewValue = pInvoiceRefNo
                If pInvoiceRefNo <> NewValue Then
                    Repeating = Repeating
                End If
                pInvoiceRefNo = NewValue
                ' The reference Value takes pOutInpInvoiceId as it stands after the lookup, and
                ' the name takes the reference number settled above.
                pOutAddObj.InvoiceRef = New ReferenceType With {
                    .Value = pOutInpInvoiceId,
                    .name = pInvoiceRefNo
                }
            End If
            ' The customer reference is resolved the same way as for refund receipts: a supplied
            ' id is used directly, otherwise the first name match, and with no match only the name
            ' is set.
            pOutAddObj.CustomerRef = New ReferenceType
            If pOutInListID = "" Then
                Dim pOutMyCustomerRetList = QBAPICustomerQuerySub(pName, Nothing, Nothing, "", "", "", 0, Nothing, Nothing, False, False, Nothing, "")
                If pOutMyCustomerRetList IsNot Nothing AndAlso pOutMyCustomerRetList.Count > 0 Then
                    pOutInListID = pOutMyCustomerRetList(0).Id
                End If
                pOutAddObj.CustomerRef.Value = pOutInListID
                QBSetValRN(pOutAddObj.CustomerRef, pName, False, "")
            Else
                pOutAddObj.CustomerRef.Value = pOutInListID
            End If
            ' Unlike the refund call, no payment method is passed. Ship method, department and the
            ' tax arguments are passed instead, and pDoTax decides whether the common routine
            ' applies tax.
            CreditMemoAddSub = QBAPICommonSalesAddSub("I", pOutAddObj, pOutInListID, pName, pDate, pRefNo, "", False, pMemo, pCustomerMsg,
                                                      pBAddrAR, pSAddrAR, pClass, pClassListID, Nothing, Nothing, Nothing, pShipDate, pShipMethod, Nothing,
                                                      pPrint, pEmail, pAccntRec, pOutInAccntRecId, "", "", False, Nothing, True, pDepartment,
                                                      pDepartmentId, True, pTerms, Nothing, pTaxCode, pTaxCodeId, pTaxAmt, pTaxLetQBODo, pTaxIncludedStr, False,
                                                      pDoTax, Nothing, Nothing, Nothing, pTemplate, pTemplateListid, pPending, pAllowBlankRefNO OrElse FormMainchkRefNoBlankOKChecked, pPONum, pRep,
                                                      False, Nothing, pLinkedId, pLinkedAmt, pLinkedType, pOutTxnId, pOutEditSequence, "", pAllowDups, Nothing,
                                                      True, True, True, True, pCFAR, "", pCurrencyCode, pExchangeRate, pAsOfDate, "",
                                                      "", "", Nothing, "", False, pOutReason)
        Catch ex As Exception
            ' The reason text gathers the error number, the exception message, the inner exception
            ' message when there is one, and the full stack trace, so callers that only read
            ' pOutReason see all of it.
            Ern = Err.Number ' current error
            Erd = ex.Message
            pOutReason = "CreditMemo Add Sub Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            Dim pOutStackTrace = Right(ex.StackTrace, 20)
            pOutReason = pOutReason & " " & ex.StackTrace.ToString
            If MyTesting Then Stop
            Msg = pOutReason
            ' The error is reported to the user. The function value is left as it was, False
            ' whenever the common add did not complete its assignment.
            DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        End Try
        ' Runs after success, after every Exit Try and after a handled exception, logging the
        ' final result with its reason.
        fnDebug("Credit Memo Add Sub Exit " & CreditMemoAddSub & " " & pOutReason, 5, False, True, True, False, False)
    End Function
End Class
