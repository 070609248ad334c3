' Edits a received payment and queries credit memos through the Intuit IPP data types. Both
' routines call QBOpen before building a request, log entry and exit with fnDebug, and send
' run-time errors to an On Error handler that puts the message in pOutReason and resumes at label
' L0 so the exit log always runs. The payment edit queues one modify request on the shared
' RequestMsgSet, identified by Id and SyncToken, and sends it with qbDoRequest. The credit memo
' query hands its filters to QBAPICreditMemoQuerySub and can copy the returned list into a
' Collection.
Imports System.Collections.ObjectModel
Imports System.Math
Imports System.Web
Imports System.Web.Security
Imports System.Xml
Imports DevDefined.OAuth.Consumer
Imports DevDefined.OAuth.Framework
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.GlobalTaxService

Partial Public Class QBCommonCL

    ''' <summary>
    ''' Late-bound Object, so ToXMLString is resolved at run time; here these are only read by the
    ''' credit memo error handler, which logs their XML when they are not Nothing.
    ''' </summary>
    Public RequestMsgSetQ As Object
    Public ResponseMsgSetQ As Object

#Region "Support"

    ''' <summary>
    ''' Returns the result of qbDoRequest, or False with pOutReason set when pDate is given but
    ''' cannot be parsed; blank optional fields are passed to QBSetVal together with pBlanksOK.
    ''' </summary>
    Function ReceivePaymentModSub(ByRef pTxnID As String, ByRef pEditSeq As String,
                                  Optional ByRef pDate As String = "", Optional ByRef pPaymentMethod As String = "", Optional ByRef pMemo As String = "", Optional ByRef pFOB As String = "",
                                  Optional ByRef pPO As String = "", Optional ByRef pOther As String = "",
                                  Optional ByVal pBlanksOK As Boolean = False,
                                  Optional pAppliedTxnID As String = "", Optional pAppliedAmtStr As String = "",
                                  Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo L1
        Dim I As Integer = 0
        Dim Tmp As String = ""
        pOutReason = ""
        fnDebug("ReceivePayment Mod sub entered " & pTxnID & "/" & pEditSeq, 5, False, True, True, False, False)
        Tmp = ""
        QBOpen(Tmp, True, False, "", False, True, "XML", "")
        ' Clears earlier requests so that only this modify request is sent with the batch.
        RequestMsgSet.ClearRequests()
        ReceivePaymentMod = RequestMsgSet.AppendReceivePaymentModRq
        ReceivePaymentMod.Id = pTxnID
        ' The payment is identified by Id, and SyncToken carries the edit sequence of the version
        ' being changed.
        ReceivePaymentMod.SyncToken = pEditSeq
        ' The date is applied only when supplied; text such as "abc" fails TryParse and returns
        ' False before anything is sent.
        If aIsNotNil(pDate) Then
            If Not Date.TryParse(pDate, DT) Then
                lblMsgText &= "Invalid TxnDate " & pDate
                pOutReason = "Invalid date " & pDate
                Return False
            Else
                ' TxnDateSpecified must be True, or the XML serializer leaves TxnDate out even
                ' though it has a value.
                QBSetVal(ReceivePaymentMod.TxnDate, DT, pBlanksOK, False, False, True, False, "") : ReceivePaymentMod.TxnDateSpecified = True
            End If
        End If
        QBSetVal(ReceivePaymentMod.PaymentMethodRef, pPaymentMethod, pBlanksOK, False, False, True, False, "")
        QBSetVal(ReceivePaymentMod.PrivateNote, pMemo, pBlanksOK, False, False, True, False, "")
        Tmp = "ReceivePayment Mod"
        ' The function's value is whatever qbDoRequest reports for the queued request.
        ReceivePaymentModSub = qbDoRequest(Tmp, False, Nothing, Nothing, False, True, Nothing, False, False, False, "", "", "", False, False, False, "")
L0:
        Tmp = "ReceivePayment Mod sub Exit " & ReceivePaymentModSub & " " & pOutReason
        fnDebug(Tmp, 5, False, True, True, False, False)
        Exit Function
L1:
        Ern = Err.Number : Erd = Err.Description
        Msg = "ReceivePayment Mod Sub Err=" & Ern & " " & Erd
        Select Case Ern
            ' For these error numbers, the failing statement is skipped and execution continues
            ' with the next one.
            Case 1030, qbErrNotInVer, 438 : Resume Next
            Case Else
        End Select
        ' While testing, execution breaks into the debugger and then Resume retries the statement
        ' that failed.
        If MyTesting Then Stop : Resume
        pOutReason = Msg : DoErrorsNoReturnStdCancel(Msg, ErrorToString(), "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        If RetB = vbCancel Then formMainlblMsgText = "Operation Canceled (IMS2829)"
        ' Jumps to the exit path so the result and reason are logged; if the error came before
        ' qbDoRequest, the function returns its default, False.
        Resume L0
    End Function

    Function CreditMemoQuerySub(Optional ByVal pName As String = "", Optional ByVal pRefNo As String = "", Optional ByVal pGetLines As Boolean = True, Optional ByVal pShipMeth As String = "",
              Optional ByVal pTxnID As String = "", Optional ByVal pGetLinked As Boolean = True,
              Optional pFromTxnDate As String = "", Optional pToTxnDate As String = "", Optional ByVal pPending As String = "",
              Optional ByVal pFromModDate As String = "", Optional ByVal pFromModTime As String = "", Optional ByVal pToModDate As String = "", Optional ByVal pToModTime As String = "",
              Optional ByRef pColLines As Collection = Nothing, Optional ByRef pCol As Collection = Nothing,
            Optional ByVal pUseIteration As Boolean = True, Optional ByVal pIterationMax As Integer = 500,
            Optional ByRef pOutRetObj As Intuit.Ipp.Data.CreditMemo = Nothing, Optional ByVal pListID As String = "", Optional ByVal pWithChildren As Boolean = False, Optional ByVal pDoCollection As Boolean = False,
          Optional pPaidStatus As QBCommonCL.enPaidStatus = enPaidStatus.psAll, Optional ByVal pTxnIDAR() As String = Nothing,
              Optional ByRef pOutTxnID As String = "", Optional ByRef pOutEditSequence As String = "",
              Optional ByVal pOpenedStr As String = "", Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo L1
        Dim X As Intuit.Ipp.Data.CreditMemo, Tmp As String
        ' Resets every output first so that a failure or empty result never leaves values from an
        ' earlier call.
        pOutReason = "" : pOutTxnID = "" : pOutEditSequence = "" : pOutRetObj = Nothing
        pCol = Nothing
        Tmp = "CreditMemo Query Sub " & pName & ", " & pRefNo & ", " & pFromTxnDate & "-" & pToTxnDate & ", " & MyTesting
        fnDebug(Tmp, 5, False, True, True, False, False)
        ' WhereAt is appended to the error message, marking how far the routine got.
        WhereAt = "IQS,  Entry "
        Tmp = "" : QBOpen(Tmp, True, False, "", False, True, "XML", "")
        CreditMemoRetList = QBAPICreditMemoQuerySub(pName, pTxnID, pRefNo, pFromTxnDate, pToTxnDate, pFromModDate, pFromModTime, pToModDate, pToModTime, Nothing, Nothing, Nothing, pTxnIDAR, pOutTxnID, pOutEditSequence, Nothing, pOpenedStr, pOutReason)
        ' Success means the query returned a non-empty list, and the list stays in
        ' CreditMemoRetList for other members to use.
        CreditMemoQuerySub = Not aIsNothingOrEmpty(CreditMemoRetList, "")
        If CreditMemoQuerySub Then
            If pDoCollection Then
                ' pCol is filled only when pDoCollection is True; otherwise it stays Nothing even
                ' on success.
                pCol = New Collection : For Each X In CreditMemoRetList : pCol.Add(X) : Next
            End If
        End If
L0:
        Tmp = "CreditMemo Query Sub Exit " & CreditMemoQuerySub & " " & pOutReason : fnDebug(Tmp, 5, False, True, True, False, False)
        Exit Function
L1:
        Ern = Err.Number : Erd = Err.Description : Msg = "CreditMemo Query Sub Exit Err=" & Ern & " " & Erd & " " & WhereAt
        If MyTesting Then Stop : Resume
        ' Logs the request and response XML, when present, to help trace the failure before
        ' reporting it.
        If RequestMsgSetQ IsNot Nothing Then
            Tmp = "CreditMemo Query Sub Request " & RequestMsgSetQ.ToXMLString
            fnDebug(Tmp, 5, False, True, True, False, False)
        Else
            Tmp = "CreditMemo Query Sub Request Nothing" : fnDebug(Tmp, 5, False, True, True, False, False)
        End If
        If ResponseMsgSetQ IsNot Nothing Then
            Tmp = "CreditMemo Query Sub Resposne " & ResponseMsgSetQ.ToXMLString
            fnDebug(Tmp, 5, False, True, True, False, False)
        Else
            Tmp = "CreditMemo Query Sub Resposne Nothing"
            fnDebug(Tmp, 5, False, True, True, False, False)
        End If
        pOutReason = Msg
        pOutReason = Msg : DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        ' Returns through L0, so the function ends with False unless success was assigned before
        ' the error.
        Resume L0
    End Function
#End Region
End Class
