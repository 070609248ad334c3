' Two query wrappers fetch bills and vendor credits that match optional filters. Each clears a
' shared line collection, calls QBOpen, then passes the filters to a QBAPI query function. When
' the result is non-empty, the first record goes out through a ByRef argument, and with
' pDoCollection every record is copied into a new Collection. The bill list comes back through
' pOutBillRetList, while the vendor credit list is kept in the shared VendorCreditRetList field.
' Errors go through a common handler that reports them and resumes at the exit log with a False
' result; the item receipt and purchase order declarations have empty bodies, so they return False
' and change none of their ByRef arguments.
Option Compare Text

Partial Public Class QBCommonCL

    Public InvDate As Object

    ''' <summary>
    ''' The result is True only when the query returns at least one bill; pOutBillRet is then that
    ''' list's first bill. With no bills the result is False and pCol keeps whatever the caller
    ''' passed in.
    ''' </summary>
    Public Function BillQuerySub(Optional ByVal pName As String = "", Optional ByVal pRefNo As String = "", Optional ByVal pTxnID As String = "", Optional ByVal pFromTxnDate As String = "", _
                                      Optional ByVal pToTxnDate As String = "", Optional ByVal pMaxNum As String = "", Optional ByVal pFromModDate As String = "", _
                                      Optional ByVal pFromModTime As String = "", Optional ByVal pToModDate As String = "", Optional ByVal pToModTime As String = "", _
                                      Optional ByVal pJob As String = "", Optional ByVal pGetLines As Boolean = True, Optional ByVal pGetLinkedTxns As Boolean = True, _
                                      Optional ByRef pCol As Collection = Nothing, Optional ByVal pDoCollection As Boolean = False, Optional ByVal pUseIteration As Boolean = True, _
                                      Optional ByVal pIterationMax As Int16 = 200, Optional pPaidStatus As enPaidStatus = enPaidStatus.psAll, Optional ByVal pTxnIDAR() As String = Nothing, _
                                      Optional ByRef pOutBillRet As Intuit.Ipp.Data.Bill = Nothing, Optional ByRef pOutBillRetList As List(Of Intuit.Ipp.Data.Bill) = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        ' Get Bills either 1 or multiple according to criteria
        ' If pDoCollection and multiple; then get the list otherwise assume the caller is looping through Bill associated with pName and return first one

        Dim aCnt As Object
        ' Run-time errors jump to Handler, which reports them and resumes at Cleanup, so callers
        ' get False and a message in pOutReason instead of an exception.
        On Error GoTo Handler
        ' The outputs are reset first, so a caller that reuses its variables never sees a bill
        ' from an earlier call when this one finds nothing.
        pOutReason = ""
        pOutBillRet = Nothing
        pOutBillRetList = Nothing
        Dim pGetLinks, pGetLns As Boolean
        fnDebug("Bill Query Sub Entered ", 5, False, True, True, False, False)
        pGetLinks = pGetLinkedTxns
        pGetLns = pGetLines
        ' BillLineCollection is emptied before the query runs, so whatever it held from an earlier
        ' call is gone even when this query fails or finds nothing.
        CollectionClear(BillLineCollection)
        QBOpen("", True, False, "", False, True, "XML", "")

        ' The query takes TxnID before RefNo, the reverse of this function's own order. Only
        ' name, IDs, ref number, transaction dates, the from-modified date and time, the
        ' to-modified date and time and pTxnIDAR are passed on. Max count, job, paid status
        ' and the iteration settings have no effect here.
        pOutBillRetList = QBAPIBillQuerySub(pName, pTxnID, pRefNo, pFromTxnDate, pToTxnDate, pFromModDate, pFromModTime, pToModDate, pToModTime, Nothing, Nothing, Nothing, Nothing, 0, "", "", Nothing, pTxnIDAR, "", pOutReason)

        ' aIsNothingOrEmpty rejects both a Nothing list and an empty one, so index 0 on the next
        ' line always exists.
        If aIsNothingOrEmpty(pOutBillRetList, "") = False Then
            pOutBillRet = pOutBillRetList(0)
            If pDoCollection Then
                ' pCol is replaced rather than appended to. For example, three bills with
                ' pDoCollection True give a pCol.Count of 3, and pOutBillRet is the first of those
                ' bills.
                pCol = New Collection
                For Each billrt In pOutBillRetList
                    pCol.Add(billrt)
                Next
            End If
            ' The True result is set only after the copy loop, so an error while filling pCol
            ' reaches Handler with the result still False even though pOutBillRet is already set.
            BillQuerySub = True
            GoTo Cleanup
        End If

' This point is reached from the found path, the not-found path and Handler; when no bills are
' found, the function keeps its default result of False.
Cleanup:
        fnDebug("Bill Query Sub exit " & BillQuerySub & " " & pOutReason & "  cnt=" & aCnt, 5, False, True, True, False, False)
        Exit Function
Handler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Bill Query Sub err=" & Ern & " " & Erd & " " & WhereAt
        ' With MyTesting on, Stop breaks into the debugger and Resume retries the failing
        ' statement; otherwise the error is reported and control moves to Cleanup.
        If MyTesting Then
            Stop : Resume
        End If
        pOutReason = Msg
        pOutReason = Msg
        ' The second argument is a tab-separated line that carries InCntWorkingOn next to the
        ' message; the YES/NO prompt and the remaining flags are handled inside DoErrorsNoReturn.
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        ' Resume Cleanup clears the error state and still writes the exit log, so the caller
        ' receives False along with the message in pOutReason.
        Resume Cleanup
    End Function
    ' --------------------------------------------------------------------------------------------------------------------------------------
    Public Function VendorCreditQuerySub(Optional ByVal pName As String = "", Optional ByVal pRefNo As String = "", Optional ByVal pTxnID As String = "", Optional ByVal pFromTxnDate As String = "", _
                                      Optional ByVal pToTxnDate As String = "", Optional ByVal pMaxNum As String = "", Optional ByVal pFromModDate As String = "", _
                                      Optional ByVal pFromModTime As String = "", Optional ByVal pToModDate As String = "", Optional ByVal pToModTime As String = "", _
                                      Optional ByVal pJob As String = "", Optional ByVal pGetLines As Boolean = True, Optional ByVal pGetLinkedTxns As Boolean = True, _
                                      Optional ByRef pCol As Collection = Nothing, Optional ByVal pDoCollection As Boolean = False, Optional ByVal pUseIteration As Boolean = True, _
                                      Optional ByVal pIterationMax As Int16 = 200, Optional pPaidStatus As enPaidStatus = enPaidStatus.psAll, Optional ByRef pOutRetObj As Intuit.Ipp.Data.VendorCredit = Nothing, _
                                      Optional ByRef pOutReason As String = "") As Boolean
        ' Get VendorCredit either 1 or multiple according to criteria
        ' If pDoCollection and multiple; then get the list otherwise assume the caller is looping through VendorCredit associated with pName and return first one
        On Error GoTo Handler
        ' Unlike BillQuerySub, pOutRetObj is not reset here, so when no vendor credit is found it
        ' keeps the caller's value; check the Boolean result instead.
        pOutReason = ""
        Dim pGetLinks, pGetLns As Boolean
        fnDebug("VendorCredit Query Sub Entered ", 5, False, True, True, False, False)
        pGetLinks = pGetLinkedTxns
        pGetLns = pGetLines

        ' VendorCreditLineCollection is cleared before each query, the same way the bill method
        ' clears its own line collection.
        CollectionClear(VendorCreditLineCollection)
        QBOpen("", True, False, "", False, True, "XML", "")

        ' The result goes into the shared field and is replaced only when the call returns, so
        ' after an error the field still holds the previous call's list. The
        ' to-modified time is passed through here.
        VendorCreditRetList = QBAPIVendorCreditQuerySub(pName, pTxnID, pRefNo, pFromTxnDate, pToTxnDate, pFromModDate, pFromModTime, pToModDate, pToModTime, Nothing, Nothing, Nothing, Nothing, 0, "", "", Nothing, pOutReason)
        ' Ignores job and vendorcredit num

        If aIsNothingOrEmpty(VendorCreditRetList, "") = False Then
            If pDoCollection Then
                ' pCol is a new Collection holding every returned vendor credit; without
                ' pDoCollection, or when the list is empty, the caller's pCol is left unchanged.
                pCol = New Collection
                For Each pTrnsRec In VendorCreditRetList
                    pCol.Add(pTrnsRec)
                Next
            End If
            ' Inside this branch the list is already known to be non-empty, so this evaluates to
            ' True and the first record is handed back through pOutRetObj.
            VendorCreditQuerySub = Not aIsNothingOrEmpty(VendorCreditRetList, "")
            If VendorCreditQuerySub Then pOutRetObj = VendorCreditRetList(0)
        End If

Cleanup:
        Dim pn As String
        pn = " None "
        ' Count is converted to text when it is stored in pn, so an empty list logs 0, and " None
        ' " appears only when the shared list is Nothing.
        If VendorCreditRetList IsNot Nothing Then pn = VendorCreditRetList.Count
        fnDebug("VendorCredit Query Sub exit " & VendorCreditQuerySub & " " & pOutReason & "  cnt=" & pn, 5, False, True, True, False, False)
        Exit Function
Handler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "VendorCredit Query Sub err=" & Ern & " " & Erd & " " & WhereAt
        ' In testing mode the failing statement is retried under the debugger instead of being
        ' reported.
        If MyTesting Then
            Stop : Resume
        End If
        pOutReason = Msg
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        ' After the report, execution continues at Cleanup, so the exit log is still written and
        ' the result stays False unless it was set before the error.
        Resume Cleanup
    End Function
    ' --------------------------------------------------------------------------------------------------------------------------------------
    Public Function ItemReceiptQuerySub( _
    ByRef pVend As String, _
    Optional ByRef pRefNo As String = "", _
    Optional ByRef pFromTxnDate As String = "", _
    Optional ByRef pToTxnDate As String = "", _
    Optional ByRef pGetLines As Boolean = True, _
    Optional ByRef pFromModDate As String = "", _
    Optional ByRef pFromModTime As String = "", _
    Optional ByRef pToModDate As String = "", _
    Optional ByRef pToModTime As String = "", _
    Optional ByRef pFromTxnNo As String = "", _
    Optional ByRef pToTxnNo As String = "", _
    Optional ByRef pMaxNum As String = "", _
    Optional ByRef pPaidStatus As String = "", _
    Optional ByRef pItemTypeStrAR As String() = Nothing, _
    Optional ByRef pVendorAR As Object = Nothing, _
    Optional ByRef pVendorListIDar As String() = Nothing, _
    Optional ByRef pRefNoAR As String() = Nothing, _
    Optional ByRef pClear As Boolean = True, _
    Optional ByRef pAddto As Boolean = True, _
    Optional ByRef pColTrns As Collection = Nothing, _
    Optional ByRef pColLines As Collection = Nothing, _
    Optional ByRef pOutReason As String = "" _
        ) As Boolean
    End Function
    ' --------------------------------------------------------------------------------------------------------------------------------------
    Public Function PurchaseOrderQuerySub(Optional ByRef pName As String = "", Optional ByRef pTxnID As String = "", Optional ByRef pRefNo As String = "", Optional ByRef pFromTxnDate As String = _
       "", Optional ByRef pToTxnDate As String = "", Optional ByRef pMaxNum As String = "", Optional ByRef pFromModDate As String = "", _
      Optional ByRef pFromModTime As String = "", Optional ByRef pToModDate As String = "", Optional ByRef pToModTime As String = "", Optional ByRef pJob As String = "", _
      Optional ByRef pGetLines As Boolean = True, Optional ByRef pGetLinkedTxns As Boolean = True, Optional ByRef pClosed As String = "", Optional ByRef pReceived As String = "", _
      Optional ByRef pLineClosed As String = "", Optional ByRef pOwner As String = "0", Optional ByRef pCol As Collection = Nothing, Optional ByVal pColClear As Boolean = True, _
       Optional ByVal pDoCollection As Boolean = True, Optional ByRef pColLines As Collection = Nothing, Optional pGetLinked As Boolean = True, _
       Optional ByVal pShipMeth As String = "", Optional ByVal pListId As String = "", Optional ByRef pOutPurchaseOrderRetList As Object = Nothing, Optional ByRef pOutRetObj As Intuit.Ipp.Data.PurchaseOrder = Nothing, _
       Optional ByRef pOutTxnID As String = "", Optional ByRef pOutEditSequence As String = "", Optional ByVal pUseIteration As Boolean = False, Optional ByVal pIterationMax As Integer = 500, _
       Optional ByRef pTxnIDAR As String() = Nothing, Optional ByRef pOutReason As String = "") As Boolean
    End Function

End Class
