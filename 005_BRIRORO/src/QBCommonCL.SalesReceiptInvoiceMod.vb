' Updates existing sales receipts and invoices, and sorts failed-request status codes into fixable
' and reportable cases. Each Mod sub opens the connection and clears pending requests. It then
' appends one modify request keyed by transaction Id and SyncToken, fills the header fields it was
' given, and sends the request with qbDoRequest. All three methods share class-level state such as
' RequestMsgSet, DT, Msg, RetB, StatusMessage and lblMsgText, so each call overwrites what the
' last one left. CheckIfNotInList reads the StatusMessage left by the last request to decide
' whether a missing customer or item may be added and retried.
Imports System.Data.SqlClient

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.GlobalTaxService
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Exception
Imports System.Xml

Imports System.Web
Imports Microsoft.VisualBasic.ApplicationServices

Partial Public Class QBCommonCL


    ''' <summary>
    ''' Returns True only for status 3140, and only in two cases: the message names a missing
    ''' customer and pAddCustomer is set, or it names an item reference and pAddItem or
    ''' pItemNotFoundAsk is set. Every other path returns False after logging or reporting.
    ''' pReportErr is an Object converted with CBool, so its default of False means log only, with
    ''' no dialog.
    ''' </summary>
    Public Function CheckIfNotInList(ByVal pStatusCode As Integer, Optional ByVal pStatusMessage As String = "",
                    Optional ByVal pAddItem As Boolean = True, Optional ByVal pItemNotFoundAsk As Boolean = False,
                     Optional ByVal pAddCustomer As Boolean = True,
                     Optional ByRef pReportErr As Object = False, Optional ByRef pOutReason As String = "") As Boolean
        '=====================================================================================
        '=== Check if bad ref EXCEPT for ok cust/vendor or item
        '=== Do not use for other lists..They will not add anyway
        '=== Status Code (can be neg with msgBox)
        '=== Status 3080 in QBE = The element supplied is too long: The maximum length is 160 characters. [Address: addr1]
        '===   .. so just ignore
        '===04/03/08 Added response xml to error log for easier trouble shooting
        '=== 08/28/08 Added pReportErr param
        '=== 12/18/12 error report items fixed on cust msg/clear on item not found response
        '=====================================================================================

        Dim vRtnBool As Boolean = False
        fnDebug("Check If Not In List ", 5, False, True, True, False, False)
        ' The text tested is the shared StatusMessage, not pStatusMessage. The matched phrase puts
        ' LCase(AccntAp) between "invalid reference to" and the list name.
        If pStatusCode = 3140 Then '=== QBE only
            If InStr(LCase(StatusMessage), "invalid reference to " & LCase( AccntAp) & " customer",
                     CompareMethod.Text) > 0 Then
                ' A customer reference counts only when the message also says the entry does not
                ' exist in the list. Any other customer message leaves the result False and writes
                ' nothing.
                If InStr(LCase(StatusMessage), "does not exist in the list", CompareMethod.Text) > 0 Then
                    If pAddCustomer Then vRtnBool = True
                End If
            ElseIf InStr(LCase(StatusMessage), "invalid reference to " & LCase( AccntAp) & " item",
                         CompareMethod.Text) > 0 Then
                ' An item reference needs no second phrase. Either the add option or the ask
                ' option makes the caller treat it as not in the list.
                If pAddItem OrElse pItemNotFoundAsk Then vRtnBool = True
            Else
                ' Any other 3140 message is reported with the record counter InCnt appended, so
                ' the failing input row can be traced.
                Msg = StatusMessage & vbCrLf & "Rec#=" & InCnt
                If CBool(pReportErr) Then
                    pOutReason = Msg
                    DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg,
                                     "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
                    ' Cancel leaves through Exit Function, so the result is False and only the
                    ' cancel text is set.
                    If RetB = vbCancel Then formMainlblMsgText = "Operation Canceled (229AA)" : Exit Function
                Else
                    fnDebug("Check If Not In List " & Msg, 5, False, True, True, False, False)
                End If
            End If '=== "invalid ref to xxxx item"
        Else
            ' For any code other than 3140, the full request and response XML go to the debug log
            ' before the message is built. For example, a code of 500 always ends here and returns
            ' False.
            fnDebug(RequestMsgSet.ToXMLString(), 5, False, True, True, False, False) '=== Write request xml to log file
            fnDebug(ResponseMsgSet.ToXMLString(), 5, False, True, True, False, False) '=== Write response xml to log file
            Msg = StatusMessage & vbCrLf & "Rec#=" & InCnt
            If CBool(pReportErr) Then
                pOutReason = Msg
                DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg,
                                 "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
                If RetB = vbCancel Then formMainlblMsgText = "Operation Canceled (229DF)" : Exit Function
            Else
                fnDebug("Check If Not In List (2) " & Msg, 5, False, True, True, False, False)
            End If
        End If

        Return vRtnBool
    End Function
    ''' <summary>
    ''' Returns True only when qbDoRequest reports success. A bad date returns False before anything
    ''' is sent. A handled error returns RetBool as it stands, which is False unless the send had
    ''' already succeeded.
    ''' </summary>
    Public Function SalesReceiptModSub(ByRef pTxnID As String, ByRef pEditSeq As String, _
                              Optional ByRef pShipVia As String = "", Optional ByRef pPending As String = "",
                              Optional ByRef pDate As String = "", Optional ByRef pShipDate As String = "",
                              Optional ByRef pRep As String = "",
                              Optional ByRef pClass As String = "", Optional ByRef pClassListID As String = "",
                              Optional ByRef pMemo As String = "",
                              Optional ByRef pFOB As String = "", Optional ByRef pPO As String = "",
                              Optional ByRef pOther As String = "",
                              Optional ByVal pBlanksOK As Boolean = False,
                              Optional ByRef pOutReason As String = "") As Boolean  'NOT USED
        '========================================================================================
        '=== Open request & update SalesReceipt
        '=== 03/16/06 CheckClass added in for --class--nnn format from txt file
        '========================================================================================
        Dim RetBool As Boolean
        Dim lCallerLine As Integer = 0, CallerName As String = ""

        On Error GoTo ErrorHandler

        pOutReason = ""
        fnDebug("SalesReceipt Mod sub entered " & pTxnID & "/" & pEditSeq)
        '==== Open request message set
        Call QBOpen()
        ' Clearing first means the message set carries only this one modify request.
        ' SalesReceiptMod is a shared field, so each call replaces it.
        RequestMsgSet.ClearRequests()
        SalesReceiptMod = RequestMsgSet.AppendSalesReceiptModRq

        ' Id selects the receipt. In the QuickBooks Online API, SyncToken must match the entity's
        ' current version or the update is rejected.
        SalesReceiptMod.Id = pTxnID
        SalesReceiptMod.SyncToken = pEditSeq
        With SalesReceiptMod
            QBSetValRN(.ShipMethodRef, pShipVia, pBlanksOK)
            Call CheckClass(pClass)
            ' A class list ID, when given, takes precedence over the class name. The name path
            ' runs only when the ID is empty, after CheckClass has processed pClass.
            If Len(pClassListID) > 0 Then
                QBSetVal(.ClassRef.Value, pClassListID)
            Else
                QBSetValRN(.ClassRef, pClass, pBlanksOK)
            End If
            ' Each date is checked with Date.TryParse into the shared DT. A bad date is appended
            ' to lblMsgText, fills pOutReason and returns False at once, which skips the exit log.
            ' In this sub the original string, not DT, is passed to QBSetVal.
            If aIsNotNil(pShipDate) Then
                If Date.TryParse(pShipDate, DT) = False Then
                    lblMsgText &= "Invalid Ship Date " & pShipDate
                    pOutReason = "Invalid ShipDate " & pShipDate
                    Return RetBool
                End If
                QBSetVal(.ShipDate, pShipDate, pBlanksOK)
                ' The Specified flag tells the XML serializer to emit the date; without it the
                ' value set above is not sent.
                SalesReceiptMod.ShipDateSpecified = True
            End If
            If aIsNotNil(pDate) Then
                If Date.TryParse(pDate, DT) = False Then
                    lblMsgText &= "Invalid TxnDate " & pDate
                    pOutReason = "Invalid date " & pDate
                    Return RetBool
                End If
                QBSetVal(.TxnDate, pDate, pBlanksOK)
                SalesReceiptMod.TxnDateSpecified = True
            End If

            ' These three fields are set without a guard; how empty values are treated is left to
            ' QBSetVal together with pBlanksOK.
            QBSetVal(.FOB, pFOB, pBlanksOK)
            QBSetVal(.PrivateNote, pMemo, pBlanksOK)
            QBSetVal(.PONumber, pPO, pBlanksOK)

        End With '=== SalesReceiptMod

        RetBool = qbDoRequest("SalesReceipt Mod")

ExitFunction:
        fnDebug("SalesReceipt Mod sub Exit " & RetBool & " " & pOutReason)

        Return RetBool
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "SalesReceipt Mod Sub Err=" & Ern & " " & Erd
        ' Errors 1030, qbErrNotInVer and 438 (object does not support the property or method) are
        ' skipped with Resume Next. A field the connected version lacks is simply left out, and
        ' the rest of the request is still built.
        If Ern = 1030 Or Ern = qbErrNotInVer Or Ern = 438 Then Resume Next  '=== do not show "not in this version of QB"
        ' In testing mode, execution breaks into the debugger and then retries the failing
        ' statement.
        If MyTesting Then Stop : Resume
        pOutReason = Msg
        DoErrorsNoReturnStdCancel(Msg, ErrorToString(), "Hit YES to continue, NO to terminate, Cancel to STOP process",
                                  3, 7, False, False, True)
        If RetB = vbCancel Then formMainlblMsgText = "Operation Canceled (IMS2829)"
        ' Resume ExitFunction clears the error and routes through the exit log, so the caller gets
        ' RetBool as it stood when the error occurred.
        Resume ExitFunction
    End Function

    ''' <summary>
    ''' Follows the same build steps as SalesReceiptModSub, but for an invoice. pDoNow chooses
    ''' whether the request is sent now or left queued for the caller.
    ''' </summary>
    Public Function InvoiceModSub(ByRef pTxnID As String, ByRef pEditSeq As String, _
                              Optional ByRef pShipVia As String = "", Optional ByRef pPending As String = "",
                              Optional ByRef pDate As String = "", Optional ByRef pShipDate As String = "",
                              Optional ByRef pRep As String = "",
                              Optional ByRef pClass As String = "", Optional ByRef pClassListID As String = "",
                              Optional ByRef pMemo As String = "",
                              Optional ByRef pFOB As String = "", Optional ByRef pPO As String = "",
                              Optional ByRef pOther As String = "",
                              Optional ByVal pBlanksOK As Boolean = False, Optional ByVal pDoNow As Boolean = True,
                              Optional ByVal pSetCredit As Boolean = False, Optional ByVal pCreditAmt As Double = 0,
                              Optional ByVal pCreditTxnID As String = "",
                              Optional ByRef pOutReason As String = "") As Boolean
        '======================================================================
        '=== Not Code Complete yet
        '=== Input Credit applies txnID & creditAmt
        '=== Next is output form with txn ID that created receipt/credit.
        '=== 10/04/07 Added set credit param for InvoiceMod//ApplyCredit modes
        '=== 03/16/06 - Added check class routine for --class--> in from txt file
        '================================================================================
        Dim RetBool As Boolean
        Dim lCallerLine As Integer = 0, CallerName As String = ""

        On Error GoTo ErrorHandler

        pOutReason = ""
        fnDebug("Invoice Mod sub entered " & pTxnID & "/" & pEditSeq & " DoNow=" & pDoNow)
        '==== Open request message set
        Call QBOpen()
        RequestMsgSet.ClearRequests()
        InvoiceMod = RequestMsgSet.AppendInvoiceModRq

        InvoiceMod.Id = pTxnID
        InvoiceMod.SyncToken = pEditSeq
        With InvoiceMod
            ' The condition is always true, so the ship method is set whether or not DoingQBOE is.
            If 1 = 1 Or Not DoingQBOE Then QBSetValRN(.ShipMethodRef, pShipVia, pBlanksOK)
            Call CheckClass(pClass)
            If Len(pClassListID) > 0 Then
                QBSetVal(.ClassRef.Value, pClassListID)
            Else
                QBSetValRN(.ClassRef, pClass, pBlanksOK)
            End If
            If aIsNotNil(pShipDate) Then
                If Date.TryParse(pShipDate, DT) = False Then
                    lblMsgText &= "Invalid Ship Date " & pShipDate
                    pOutReason = "Invalid ShipDate " & pShipDate
                    Return RetBool
                End If
                ' Here the parsed DT is passed rather than the input string, so the field gets the
                ' Date value that TryParse produced.
                QBSetVal(.ShipDate, DT, pBlanksOK)
                InvoiceMod.ShipDateSpecified = True
            End If
            If aIsNotNil(pDate) Then
                If Date.TryParse(pDate, DT) = False Then
                    lblMsgText &= "Invalid TxnDate " & pDate
                    pOutReason = "Invalid date " & pDate
                    Return RetBool
                End If
                QBSetVal(.TxnDate, DT, pBlanksOK)
                InvoiceMod.TxnDateSpecified = True
            End If

            QBSetVal(.FOB, pFOB, pBlanksOK)
            QBSetVal(.PrivateNote, pMemo, pBlanksOK)
            QBSetVal(.PONumber, pPO, pBlanksOK)

        End With '=== InvoiceMod

        ' When pDoNow is False, the request stays appended to RequestMsgSet and True is returned
        ' without contacting the service. The caller must send it before any later Mod sub clears
        ' the set with ClearRequests.
        If pDoNow Then
            RetBool = qbDoRequest("Invoice Mod")
        Else
            RetBool = True
        End If

ExitFunction:
        fnDebug("Invoice Mod sub Exit " & RetBool & " " & pOutReason)

        Return RetBool
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Invoice Mod Sub Err=" & Ern & " " & Erd
        If Ern = 1030 Or Ern = qbErrNotInVer Or Ern = 438 Then Resume Next  '=== do not show "not in this version of QB"
        If MyTesting Then Stop : Resume
        pOutReason = Msg
        DoErrorsNoReturnStdCancel(Msg, ErrorToString(), "Hit YES to continue, NO to terminate, Cancel to STOP process",
                                  3, 7, False, False, True)
        ' The cancel text matches the receipt sub's, so it does not show which of the two subs was
        ' cancelled.
        If RetB = vbCancel Then formMainlblMsgText = "Operation Canceled (IMS2829)"
        Resume ExitFunction
    End Function

End Class
