' Sends one QuickBooks request through the session object, checks every response status, and hands
' back the Id and SyncToken of the last response detail. The request source is chosen in order:
' serialized request XML on the first pass when the special-character options are set, then the
' one-shot RequestMsgSetTempXML or pXML, then the message set object itself. A lock-type failure
' can loop back to RetryRequest, with at most 16 sends per call. Results land in shared class
' state (ResponseMsgSet, Response, StatusCode, TxnId, ListID, EditSequence) as well as in the
' ByRef outputs. Text comparison mode makes checks such as the severity "Info" test and the InStr
' "lock" search case-insensitive.
Option Compare Text

Imports System.Data.OleDb
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.LinqExtender
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Utility
Imports Microsoft.VisualBasic
Imports System.Threading
Imports System.Web
Imports System.Net.Http

Partial Public Class QBCommonCL
    ''' <summary>
    ''' Default request set used whenever the caller passes no pRequestMsgSet.
    ''' </summary>
    Public RequestMsgSet As Object
    Public QBSessionManager As Object

    ''' <summary>
    ''' Returns True only when every response in the list passes the status checks. It stays False
    ''' if there is no response set, the response list is missing or empty, any response fails, or
    ''' the call is cancelled. pResponseMsgSet is ByVal, so the response reaches the caller only
    ''' through the ResponseMsgSet field, and only when pRequestMsgSet is omitted.
    ''' </summary>
    Public Function qbDoRequest(Optional ByVal pID As String = "", Optional ByVal pGetLines As Boolean = False, Optional ByVal pRequestMsgSet As Object = Nothing, Optional ByVal pResponseMsgSet As Object = Nothing, Optional ByVal pClearDoing As Boolean = False, Optional ByRef pReportErr As Boolean = True, Optional ByRef pCollection As Collection = Nothing, Optional ByVal pRetry As Boolean = False, Optional ByRef pIgnoreNotInList As Boolean = False, Optional ByVal pReportStandErr As Boolean = False, Optional ByVal pXML As String = "", Optional ByRef pOutTxnID As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByVal formSpecialchkRepSpecCharsB4DoChecked As Boolean = False, Optional ByVal formSpecialchkRepSpecCharsChecked As Boolean = False, Optional ByVal frmSpecialchkRepAllSpecCharsChecked As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        Dim RetryCnt As Short
        Dim SpecXML As String
        On Error GoTo ErrRequest
        Dim TmpStr As String
        Dim ReqMsgSet, DetailObj As Object
        pOutTxnID = ""
        pOutEditSequence = ""
        ' Pending temp XML takes priority over pXML, because pXML is copied in only when MyXML is
        ' still empty.
        Dim MyXML As String = RequestMsgSetTempXML
        pOutReason = ""
        CommonStubNew.RetB = 1
        CommonStubNew.Msg = ""
        TmpStr = ""
        If pXML <> "" Then
            TmpStr = TmpStr & vbCrLf & "p XML=" & pXML
        End If
        If MyXML <> "" Then
            TmpStr = TmpStr & vbCrLf & "My XML=" & MyXML
        End If
        Dim bFirstPass As Boolean
        Dim I As Integer
        Dim EnglishMsg As String
        Dim AnyObj As Object
        CommonStubNew.fnDebug("QuickBooks Do Request entered " & pID & TmpStr & " OrderId=" & CommonStubNew.OrderIdStr, 5, False, True, True, False, False)
        TmpStr = ""
        If pClearDoing Then
            Doing = ""
        End If
        ' A pending stop request cancels before anything is sent, so the function returns False
        ' with RetB set to vbCancel.
        If CommonStubNew.bStop Then
            CommonStubNew.bStopIgnore = False
            CommonStubNew.RetB = vbCancel
            CommonStubNew.formMainlblMsgText = "User Cancelled (QDR003038)"
        Else
            If DoingQBOE AndAlso QBOpenTimer > 0 AndAlso QBOpenTime <> CommonStubNew.DateNull Then
                ' Errors in this timing arithmetic are swallowed so they cannot reach ErrRequest,
                ' and the normal handler is restored right after.
                On Error Resume Next
                CommonStubNew.D3 = DateAndTime.Timer - QBOpenTimer
                CommonStubNew.D = DateDiff(DateInterval.Minute, Now, QBOpenTime)
                On Error GoTo ErrRequest
                CommonStubNew.D2 = 0
            End If
            ReqMsgSet = RequestMsgSet
            If Not IsNothing(pRequestMsgSet) Then
                ReqMsgSet = pRequestMsgSet
            End If
            DetailObj = Nothing
            ' Clears the line collection up front so lines from an earlier call are not mixed in;
            ' the caller's collection is cleared in preference to InvoiceLineCollection.
            If pGetLines Then
                If pCollection IsNot Nothing Then
                    CommonStubNew.CollectionClear(pCollection)
                Else
                    CommonStubNew.CollectionClear(InvoiceLineCollection)
                End If
            End If
            bFirstPass = True
' Only the lock-retry prompt jumps back here. RetryCnt starts at 0, so passes 1 to 16 send the
' request and pass 17 reports the limit and falls through to ExitRequest with the result already
' set.
RetryRequest:
            RetryCnt += 1
            If CommonStubNew.bStop Then
                CommonStubNew.bStopIgnore = False
                CommonStubNew.RetB = vbCancel
            ElseIf RetryCnt > 16 Then
                CommonStubNew.Msg = "QuickBooks Do Request - Max Number of retries per request reached"
                pOutReason = CommonStubNew.Msg
                CommonStubNew.DoErrorsNoReturnStd(CommonStubNew.Msg, "ERROR", "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
            Else
                If MyXML = "" Then
                    MyXML = pXML
                End If
                ' This path runs only while bFirstPass is True. After a lock retry the second pass
                ' uses MyXML if set, otherwise DoRequests(ReqMsgSet).
                If formSpecialchkRepSpecCharsB4DoChecked AndAlso (formSpecialchkRepSpecCharsChecked OrElse frmSpecialchkRepAllSpecCharsChecked) AndAlso bFirstPass Then
                    SpecXML = ReqMsgSet.ToXMLString
                    CommonStubNew.fnDebug("QuickBooks Do Request - Doing the Request XML string " & SpecXML, 5, False, True, True, False, False)
                    pResponseMsgSet = QBSessionManager.DoRequestsFromXMLString(SpecXML)
                    bFirstPass = False
                ElseIf MyXML <> "" Then
                    CommonStubNew.fnDebug("QuickBooks Do Request Using my XML" & MyXML, 5, False, True, True, False, False)
                    pResponseMsgSet = QBSessionManager.DoRequestsFromXMLString(MyXML)
                Else
                    CommonStubNew.fnDebug("QuickBooks Do Request - Doing the Request FC ", 5, False, True, True, False, False)
                    pResponseMsgSet = QBSessionManager.DoRequests(ReqMsgSet)
                End If
                ' The shared ResponseMsgSet is overwritten only when the class-level request set
                ' was used, so a per-call request leaves it untouched.
                If IsNothing(pRequestMsgSet) Then
                    ResponseMsgSet = pResponseMsgSet
                End If
                CommonStubNew.fnDebug("QuickBooks Do Request - return ", 5, False, True, True, False, False)
                CommonStubNew.Msg = ""
                If pResponseMsgSet Is Nothing Then
                    CommonStubNew.fnDebug("QuickBooks Do Request Response Msg Set Is Nothing ", 5, False, True, True, False, False)
                    If ReqMsgSet Is Nothing Then
                        CommonStubNew.fnDebug("QuickBooks Do Request - Request Msg Set is nothing ", 5, False, True, True, False, False)
                    End If
                ElseIf pResponseMsgSet.ResponseList Is Nothing Then
                    CommonStubNew.fnDebug("QuickBooks Do Request Response List Is Nothing ", 5, False, True, True, False, False)
                    pOutReason = "QuickBooks Do Request Response List Is Nothing "
                Else
                    ' Response, StatusCode, StatusMessage and StatusSeverity are class fields, so
                    ' after the loop they describe the last response handled.
                    For I = 0 To pResponseMsgSet.ResponseList.Count - 1
                        Response = pResponseMsgSet.ResponseList(I)
                        StatusCode = Response.StatusCode
                        StatusMessage = Response.StatusMessage
                        StatusSeverity = Response.StatusSeverity
                        CommonStubNew.fnDebug("QuickBooks Do Request - After the request " & CommonStubNew.Msg, 5, False, True, True, False, False)
                        CommonStubNew.Msg = pID & " Status: Code = " & CStr(Response.StatusCode) & ", Message = " & StatusMessage & ", Severity = " & Response.StatusSeverity & vbCrLf & "Name=" & CommonStubNew.TheName & ", OrderID=" & CommonStubNew.OrderIdStr & " Rec#=" & CommonStubNew.InCntWorkingOn
                        pOutReason = CommonStubNew.Msg
                        CommonStubNew.fnDebug("QuickBooks Do Request - After the request " & CommonStubNew.Msg, 5, False, True, True, False, False)
                        DetailObj = Response.Detail
                        ' A 530 status counts as success, and so does any nonzero status whose
                        ' severity is "Info". For example, code 500 with severity "Info" reaches
                        ' the success block, while code 3100 with severity "Error" fails.
                        If StatusCode = 530 AndAlso DoingQBOE Then
                            CommonStubNew.fnDebug("QuickBooks DO, QuickBooks Online 530 changing to 0 ", 5, False, True, True, False, False)
                            StatusCode = 0
                        ElseIf StatusCode <> 0 AndAlso Response.StatusSeverity <> "Info" AndAlso Not (StatusCode = 530) Then
                            qbDoRequest = False
                            CommonStubNew.fnDebug(CommonStubNew.Msg, 5, False, True, True, False, False)
                            If pResponseMsgSet Is Nothing Then
                                CommonStubNew.fnDebug("pResponseXML is nothing ", 5, False, True, True, False, False)
                            End If
                            ' With pReportErr False, a failing status returns False silently with
                            ' pOutReason already filled.
                            If Not pReportErr Then
                                GoTo ExitRequest
                            End If
                            EnglishMsg = QBGetEnglishMsg(StatusMessage, StatusCode, "", 0, "", False, "Hit YES to continue, NO to terminate, Cancel to STOP process", MsgBoxStyle.YesNoCancel, -8, "")
                            If EnglishMsg <> "" Then
                                CommonStubNew.Msg = pID & " " & EnglishMsg
                            End If
                            ' The surrounding spaces mean only the whole word "negative" triggers
                            ' this prefix, not words such as "nonnegative".
                            If InStr(LCase(StatusMessage), " negative ") <> 0 Then
                                CommonStubNew.Msg = "It looks like this may be the wrong transaction type since the total order amount is negative or the credits are greater than the charges" & vbCrLf & vbCrLf & CommonStubNew.Msg
                            End If
                            ' Asks the user about a locked record. Yes jumps back to RetryRequest
                            ' and uses up one of the 16 passes, Cancel exits, and No continues to
                            ' the normal failure exit.
                            If (StatusCode = 3175 OrElse StatusCode = 3176 OrElse StatusCode = 3180) AndAlso InStr(StatusMessage, "lock") > 0 Then
                                CommonStubNew.Msg = "Looks like the transactions is held by another user or process. Retry?" & vbCrLf & vbCrLf & CommonStubNew.Msg
                                pOutReason = CommonStubNew.Msg
                                CommonStubNew.DoErrorsNoReturn(CommonStubNew.Msg, "WARNING" & vbTab & CommonStubNew.Msg & vbTab & CommonStubNew.InCntWorkingOn & vbTab & vbTab & CommonStubNew.Msg, "Hit Yes to Retry, No to Skip or Cancel to terminate", 3, 99, False, False, True, 1, True, Nothing)
                                If CommonStubNew.RetB = vbYes Then
                                    GoTo RetryRequest
                                End If
                                If CommonStubNew.RetB = vbCancel Then
                                    CommonStubNew.formMainlblMsgText = "Cancelled " & CommonStubNew.Msg
                                    GoTo ExitRequest
                                End If
                            End If
                            If QBAPIV3Cl.MyTesting Then
                                AnyObj = Response.Detail
                                If AnyObj Is Nothing Then
                                    TmpStr = "Edit Seq blank, AnyObj is nothing " & StatusMessage
                                Else
                                    QBGetVal(AnyObj.SyncToken, TmpStr, False, False, False)
                                End If
                            End If
                            CommonStubNew.fnDebug("QuickBooks Do Request Exiting with err reported " & CStr(qbDoRequest), 5, False, True, True, False, False)
                            GoTo ExitRequest
                        End If
                        ' Each successful response sets True, but a later failing response in the
                        ' same list still returns False through ExitRequest.
                        qbDoRequest = True
                        TxnId = ""
                        ListID = ""
                        EditSequence = ""
                        ' Each assignment below may fail and is skipped, so the last one that
                        ' succeeds wins. DetailObj's Id and SyncToken override the customer
                        ' reference and token taken from the invoice or sales order, and TxnId
                        ' comes from SalesOrderRet when both are readable.
                        On Error Resume Next
                        TxnId = InvoiceRet.Id
                        ListID = InvoiceRet.CustomerRef.Value
                        EditSequence = InvoiceRet.SyncToken
                        TxnId = SalesOrderRet.Id
                        ListID = SalesOrderRet.CustomerRef.Value
                        EditSequence = SalesOrderRet.SyncToken
                        EditSequence = DetailObj.SyncToken
                        ListID = DetailObj.Id
                        On Error GoTo ErrRequest
                    Next
                End If
                ' DetailObj holds the detail of the last response looped over, so the outputs
                ' describe that response only.
                If DetailObj IsNot Nothing Then
                    On Error Resume Next
                    pOutTxnID = DetailObj.Id
                    pOutEditSequence = DetailObj.SyncToken
                End If
            End If
        End If
' Every normal path ends here, and clearing RequestMsgSetTempXML makes the temp XML apply to one
' call only.
ExitRequest:
        CommonStubNew.fnDebug("QuickBooks Do Request Exit " & CStr(qbDoRequest) & " " & pOutReason & " id=" & pID, 5, False, True, True, False, False)
        RequestMsgSetTempXML = ""
        Exit Function
ErrRequest:
        CommonStubNew.Ern = Err.Number
        CommonStubNew.Erd = Err.Description
        CommonStubNew.Msg = "QuickBooks Do Request err=" & CStr(CommonStubNew.Ern) & " Hex(" & Hex(CommonStubNew.Ern) & ") " & CommonStubNew.Erd
        ' In testing mode this breaks into the debugger. Afterwards 0 re-executes the failing
        ' statement, 1 leaves immediately without the ExitRequest logging and clearing, and 2 goes
        ' to ExitRequest.
        If QBAPIV3Cl.MyTesting Then
            CommonStubNew.L = 0
            Stop
            If CommonStubNew.L = 0 Then
                Resume
            End If
            If CommonStubNew.L = 1 Then
                Exit Function
            End If
            If CommonStubNew.L = 2 Then
                GoTo ExitRequest
            End If
        End If
        CommonStubNew.fnDebug(CommonStubNew.Msg, 5, False, True, True, False, False)
        ' For this error number the description is kept as StatusMessage and execution resumes at
        ' the statement after the one that failed.
        If CommonStubNew.Ern = -2147220736 Then
            If QBAPIV3Cl.MyTesting Then
                Stop
            End If
            StatusMessage = CommonStubNew.Erd
            Resume Next
        End If
        ' A clipboard failure turns clipboard use off for later calls. Unless the user cancels,
        ' execution resumes at the next statement.
        If CommonStubNew.Ern = 5 AndAlso InStr(CommonStubNew.Erd, "Clipboard operation") > 0 Then
            CommonStubNew.bClipBoardDisabled = True
            CommonStubNew.Msg = "Clipboard not functioning - being disabled"
            pOutReason = CommonStubNew.Msg
            CommonStubNew.DoErrorsNoReturn(CommonStubNew.Msg, "WARNING" & vbTab & vbTab & CommonStubNew.Msg, "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
            If CommonStubNew.RetB = vbCancel Then
                CommonStubNew.formMainlblMsgText = "Operation Canceled (QDR0521)"
                GoTo ExitRequest
            End If
            Resume Next
        End If
        If QBAPIV3Cl.MyTesting Then
            CommonStubNew.L = 0
            Stop
            If CommonStubNew.L = 0 Then
                Resume
            End If
            If CommonStubNew.L = 1 Then
                Exit Function
            End If
            If CommonStubNew.L = 2 Then
                GoTo ExitRequest
            End If
            If CommonStubNew.Ern = 5 AndAlso InStr(CommonStubNew.Erd, "Clipboard operation") > 0 Then
                CommonStubNew.bClipBoardDisabled = True
                CommonStubNew.Msg = "Clipboard not functioning - being disabled"
                pOutReason = CommonStubNew.Msg
                CommonStubNew.DoErrorsNoReturn(CommonStubNew.Msg, "WARNING" & vbTab & vbTab & CommonStubNew.Msg, "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
                If CommonStubNew.RetB = vbCancel Then
                    CommonStubNew.formMainlblMsgText = "Operation Canceled (QDR0521)"
                    GoTo ExitRequest
                End If
                Resume
            End If
            ' In testing mode any other error returns False directly, skipping ExitRequest.
            Return False
        End If
        ' In normal mode any other error is shown as a manual-entry message. Resume ExitRequest
        ' clears the error state and returns whatever result was set before the error, or False if
        ' none was set.
        CommonStubNew.Msg = "Error trying to process QuickBooks Transaction - You will have to enter this one manually" & vbCrLf & CommonStubNew.Msg
        pOutReason = CommonStubNew.Msg
        CommonStubNew.DoErrorsNoReturnStd(CommonStubNew.Msg, "ERROR", "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Resume ExitRequest
    End Function
End Class
