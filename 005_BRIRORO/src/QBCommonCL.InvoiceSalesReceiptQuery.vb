' Holds two query wrappers that look up invoices and sales receipts through the QBAPIV3Cl API
' layer and hand results back mostly through ByRef parameters. Each one logs its entry with
' fnDebug, calls QBOpen, runs the API query, and copies the first match and optionally every match
' into caller-supplied objects. Both share the class-level Ern, Erd, Msg and WhereAt fields in
' their On Error handlers, which log, show a dialog and then jump to a common exit label that logs
' the outcome. Option Compare Text makes the VB =, <> and Like string comparisons in this file
' case-insensitive.
Option Compare Text

Imports DevDefined.OAuth.Framework
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Utility
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Data
Imports System.Collections.Generic

Partial Public Class QBCommonCL

    ' Below Copied From Invoice08

    '07-08-2010 all vars this level just to clean up for each call

    ''' <summary>
    ''' Invoice Query 
    ''' </summary>
    ''' <param name="pName"></param>
    ''' <param name="pRefNo"></param>
    ''' <param name="pGetLines"></param>
    ''' <param name="pShipMeth"></param>
    ''' <param name="pTxnID"></param>
    ''' <param name="pGetLinked"></param>
    ''' <param name="pFromTxnDate"></param>
    ''' <param name="pToTxnDate"></param>
    ''' <param name="pPending"></param>
    ''' <param name="pFromModDate"></param>
    ''' <param name="pFromModTime"></param>
    ''' <param name="pToModDate"></param>
    ''' <param name="pToModTime"></param>
    ''' <param name="pColLines"></param>
    ''' <param name="pUseIteration"></param>
    ''' <param name="pIterationMax"></param>
    ''' <param name="pOutRetObj">Caller must interpret results is pOutRetObj multiple items are returnd is changed </param>
    ''' <param name="pListID"></param>
    ''' <param name="pWithChildren"></param>
    ''' <param name="pDoCollection"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function InvoiceQuerySub(
       Optional ByVal pName As String = "",
       Optional ByVal pRefNo As String = "",
       Optional ByVal pGetLines As Boolean = True,
       Optional ByVal pShipMeth As String = "",
       Optional ByVal pTxnID As String = "",
       Optional ByVal pGetLinked As Boolean = True,
       Optional ByVal pFromTxnDate As String = "",
       Optional ByVal pToTxnDate As String = "",
       Optional ByVal pPending As String = "",
       Optional ByVal pFromModDate As String = "",
       Optional ByVal pFromModTime As String = "",
       Optional ByVal pToModDate As String = "",
       Optional ByVal pToModTime As String = "",
       Optional ByRef pColLines As Collection = Nothing,
       Optional ByVal pUseIteration As Boolean = True,
       Optional ByVal pIterationMax As Integer = 500,
       Optional ByRef pOutRetObj As Invoice = Nothing,
       Optional ByVal pListID As String = "",
       Optional ByVal pWithChildren As Boolean = False,
       Optional ByVal pDoCollection As Boolean = False,
       Optional ByRef pCol As Microsoft.VisualBasic.Collection = Nothing,
       Optional ByVal pColClear As Boolean = False,
       Optional ByVal pPaidStatus As enPaidStatus = enPaidStatus.psAll,
       Optional ByVal pTxnIDAR() As String = Nothing,
       Optional ByRef pOutTxnID As String = "",
       Optional ByRef pOutEditSequence As String = "",
       Optional ByRef pOutInvoiceRetList As List(Of Invoice) = Nothing,
       Optional ByRef pOutInvoiceReadOnlyColObj As Microsoft.VisualBasic.Collection = Nothing,
       Optional ByVal pSortFld As String = "",
   Optional ByVal pSortOrderDescending As Boolean = False,
       Optional ByVal pEndingWildCard As String = "",
            Optional ByVal pDoStartingWith As Boolean = False,
       Optional ByRef pOutReason As String = ""
       ) As Boolean
        On Error GoTo PROC_ERR

        ' Outputs are reset first so that an empty result or an error leaves no values from an
        ' earlier call in the caller's variables.
        pOutReason = ""
        pOutTxnID = ""
        pOutEditSequence = ""
        pOutRetObj = Nothing
        pOutInvoiceReadOnlyColObj = Nothing

        ' The entry log records the name, reference number, date range and the MyTesting flag,
        ' which also controls the debugger stops in the error handler.
        Dim Reason As String = "Invoice Query Sub " & pName & ", " & pRefNo & ", " & pFromTxnDate & "-" & pToTxnDate & ", " & QBAPIV3Cl.MyTesting
        fnDebug(Reason, 5, False, True, True, False, False)
        WhereAt = "IQS,  Entry "

        Reason = ""
        Dim LP As Boolean = True
        Dim LBoxYN As Boolean = False
        Dim LBoxTitle As String = ""
        Dim LBoxAtLeast As Boolean = False
        Dim FsMore As Boolean = True
        ' QBOpen runs before every query, with freshly initialised locals passed in.
        QBOpen(Reason, LP, LBoxYN, LBoxTitle, LBoxAtLeast, FsMore, "XML", "")

        ' A trailing wildcard turns the name into a prefix search. For example, pName "Smith*"
        ' with pEndingWildCard "*" becomes "Smith" with pDoStartingWith True. If the wildcard is
        ' not at the end, the name is left unchanged.
        If pEndingWildCard <> "" AndAlso pName <> "" Then
            If pName.EndsWith(pEndingWildCard) Then
                pName = Microsoft.VisualBasic.Left(pName, pName.Length - pEndingWildCard.Length)
                pDoStartingWith = True
            End If
        End If

        ' This must run after the wildcard step so the API receives the trimmed name and the
        ' starting-with flag. The list it returns is also handed straight back to the caller
        ' through pOutInvoiceRetList.
        pOutInvoiceRetList = QBAPIV3Cl.QBAPIInvoiceQuerySub(pName, pTxnID, pListID, "", pRefNo, "", "", pFromTxnDate, pToTxnDate, pFromModDate, pFromModTime, pToModDate, pToModTime, Nothing, Nothing, Nothing, Nothing, pTxnIDAR, pPaidStatus, pOutTxnID, pOutEditSequence, Nothing, pOutInvoiceReadOnlyColObj, pSortFld, pSortOrderDescending, pDoStartingWith, pEndingWildCard, False, pOutReason)

        ' The function's result is True only when aIsNothingOrEmpty reports that the returned list
        ' is neither Nothing nor empty, so no matches gives False without any error.
        InvoiceQuerySub = Not aIsNothingOrEmpty(pOutInvoiceRetList, "")
        If InvoiceQuerySub Then
            If pDoCollection Then
                ' A caller-supplied pCol is appended to unless pColClear is set. A Nothing pCol is
                ' replaced with a new collection that the caller receives ByRef.
                If pCol Is Nothing Then
                    pCol = New Microsoft.VisualBasic.Collection
                Else
                    If pColClear Then pCol.Clear()
                End If

                ' pOutRetObj is the loop variable here, so it passes through every invoice. For a
                ' three-item list, pCol gains three entries and pOutRetObj briefly holds the last
                ' one.
                For Each pOutRetObj In pOutInvoiceRetList
                    pCol.Add(Item:=pOutRetObj)
                Next
            End If

            ' After the loop, pOutRetObj is set to the first invoice, whether or not a collection
            ' was built.
            pOutRetObj = pOutInvoiceRetList(0)
        End If

' The normal path and the error path both end here, so every call logs its exit with the result
' and the reason.
PROC_RETURN:
        fnDebug("Invoice Query Sub Exit " & CStr(InvoiceQuerySub) & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function

PROC_ERR:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Invoice Query Sub Exit Err=" & Ern & " " & Erd & " " & WhereAt
        ' When testing, Stop breaks into the debugger and Resume retries the statement that
        ' failed.
        If QBAPIV3Cl.MyTesting Then Stop : Resume
        ' RequestMsgSetQ and ResponseMsgSetQ are class-level fields that this method does not set.
        ' Their XML is dumped when present to help trace the failure.
        If Not RequestMsgSetQ Is Nothing Then
            fnDebug("Invoice Query Sub Request " & RequestMsgSetQ.ToXMLString, 5, False, True, True, False, False)
        Else
            fnDebug("Invoice Query Sub Request Nothing", 5, False, True, True, False, False)
        End If
        If Not ResponseMsgSetQ Is Nothing Then
            fnDebug("Invoice Query Sub Resposne " & ResponseMsgSetQ.ToXMLString, 5, False, True, True, False, False)
        Else
            fnDebug("Invoice Query Sub Resposne Nothing", 5, False, True, True, False, False)
        End If
        pOutReason = Msg
        pOutReason = Msg

        ' After the error dialog, control returns through PROC_RETURN. The function then returns
        ' its last assigned value, which is False if the failure happened before the result was
        ' set.
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Resume PROC_RETURN
    End Function


    Public Function SalesReceiptQuerySub _
           (Optional ByRef pName As String = "", Optional ByRef pRefNo As String = "", Optional ByRef pGetLines As Boolean = True,
            Optional ByRef pShipMeth As String = "", Optional ByRef pTxnID As String = "", Optional ByRef pGetLinked As Boolean = True,
            Optional ByRef pFromTxnDate As String = "", Optional ByRef pToTxnDate As String = "", Optional ByRef pPending As String = "",
            Optional ByRef pFromModDate As String = "", Optional ByRef pFromModTime As String = "",
            Optional ByRef pToModDate As String = "", Optional ByRef pToModTime As String = "",
            Optional ByRef pReportErr As Boolean = False, Optional ByRef pColItems As Collection = Nothing, Optional ByRef pListID As String = "",
            Optional ByRef pOutCollection As Microsoft.VisualBasic.Collection = Nothing, Optional ByRef pOutRetObj As SalesReceipt = Nothing, Optional ByRef pOutReason As String = "") As Boolean

        On Error GoTo PROC_ERR
        Dim SearchCriteria As String
        SearchCriteria = "SalesReceipt Query Sub Entered " & pName & ", " & pRefNo & ", " & pFromTxnDate & "-" & pToTxnDate & ", " & QBAPIV3Cl.MyTesting
        fnDebug(SearchCriteria, 5, False, True, True, False, False)

        ' Every output is reset, pOutCollection always starts as a fresh collection, and pColItems
        ' is cleared, even when the query later finds nothing.
        pOutReason = ""
        pOutRetObj = Nothing
        pOutCollection = New Collection
        CollectionClear(pColItems)

        Dim LogText As String = ""
        Dim vLLItems As Object

        Dim LP As Boolean = True
        Dim LBoxYN As Boolean = False
        Dim LBoxTitle As String = ""
        Dim LBoxAtLeast As Boolean = False

        Dim FsMore As Boolean = True

        SearchCriteria = ""
        QBOpen(SearchCriteria, LP, LBoxYN, LBoxTitle, LBoxAtLeast, FsMore, "XML", "")

        Dim SalesReceiptRetList As List(Of SalesReceipt)
        Dim vRet As Boolean

        ' vLLItems is passed uninitialised and is read only after this call. The empty strings and
        ' Nothing values fill criteria this wrapper does not offer.
        SalesReceiptRetList = QBAPIV3Cl.QBAPISalesReceiptQuerySub(pName, Nothing, pTxnID, pRefNo, pFromTxnDate, pToTxnDate, pFromModDate, pFromModTime, pToModDate, pToModTime, Nothing, Nothing, Nothing, Nothing, vLLItems, "", "", Nothing, LogText, True, True, False, pOutReason)
        ' Success means the API returned a list with at least one receipt. A Nothing list and an
        ' empty list both count as no match.
        vRet = (SalesReceiptRetList IsNot Nothing AndAlso SalesReceiptRetList.Count > 0)

        If vRet Then
            ' Only the first receipt goes to pOutRetObj when several match, so callers that need
            ' all of them must use pOutCollection.
            pOutRetObj = SalesReceiptRetList(0)

            If pOutCollection Is Nothing Then pOutCollection = New Collection

            ' pOutCollection is filled from vLLItems, as set by the API call, rather than from
            ' SalesReceiptRetList.
            For Each SalesReceiptRet In vLLItems
                pOutCollection.Add(SalesReceiptRet)
            Next
        End If

PROC_RETURN:
        ' LogText, passed above as the (empty) e-mail address, now holds the exit log text.
        LogText = "SalesReceipt Query Sub Exit " & CStr(vRet) & " " & pOutReason
        fnDebug(LogText, 5, False, True, True, False, False)
        Return vRet

PROC_ERR:
        ' The error number and description are captured before anything else runs, because later
        ' statements in the handler could change the Err object.
        Ern = Err.Number : Erd = Err.Description
        If QBAPIV3Cl.MyTesting Then Stop : Resume
        LogText = "Sales Receipt Query Sub  Err=" & Ern & " " & Erd
        fnDebug(LogText, 5, False, True, True, False, False)
        ' The message shown to the user describes a failed duplicate-order check, so the caller
        ' sees the query failure in that context.
        Msg = "An internal error has prevented this order from being checked for a duplicate " & vbCrLf & vbCrLf & LogText
        pOutReason = Msg

        pOutReason = Msg
        ' This dialog adds a Cancel choice to stop the process, unlike the invoice query's
        ' handler.
        DoErrorsNoReturnStdCancel(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        ' Both the function name and vRet are set to False because the exit path returns vRet, not
        ' the function name.
        SalesReceiptQuerySub = False
        vRet = False
        If QBAPIV3Cl.MyTesting Then
            On Error GoTo 0
            Resume
        End If
        Resume PROC_RETURN
    End Function

End Class
