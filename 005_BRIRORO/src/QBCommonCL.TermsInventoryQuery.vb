' Wraps QuickBooks Online (Intuit IPP v3) lookups for payment terms and items so callers can take
' the results as a VB Collection. Each query opens the connection with QBOpen, calls the matching
' QBAPIV3Cl query method and appends each returned object to the caller's collection. The shared
' ListID and EditSequence fields are overwritten with the Id and SyncToken of a returned object.
' Failures come back as a False result with a text reason in pOutReason. Option Compare Text makes
' every = and <> between strings in this file ignore case.
Option Compare Text

Imports IPP30DotNetAppLib.IPP30Helper
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Services
Imports Intuit.Ipp.Utility

Imports System.Collections.ObjectModel
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports System.ServiceModel
Imports System.Web.Configuration

Imports Microsoft.Win32

Partial Public Class QBCommonCL

#Region " Item Lists "

    ''' <summary>
    ''' Looks up payment terms by name or id and appends each match to pCol. Returns True whenever
    ''' the lookup returns any terms. When a name or id is given, it also records the first
    ''' match's Id and SyncToken.
    ''' </summary>
    Public Function TermsQuerySub(ByRef pCol As Collection,
      Optional ByVal pName As String = "",
      Optional ByVal pListID As String = "",
      Optional ByVal pActive As String = "",
      Optional ByRef pOutListOf As Generic.List(Of Term) = Nothing,
      Optional ByRef pOutListId As String = "",
      Optional ByRef pOutEditSequence As String = "",
      Optional ByRef pOutReason As String = "") As Boolean


        Dim ua As Short              'use for debugging, keep for now
        Dim ub As Short              'use for debugging, keep for now
        Dim uc As Short              'use for debugging, keep for now
        Dim ud As String
        Dim ue As String

        ' Starts the debug trace line, which is this text followed by the name and the id.
        Const CNAME As String = "Ship Method Query Sub Entered "

        pOutReason = ""
        Dim Msg As String = CNAME & pName & ", " & pListID
        fnDebug(Msg)

        QBOpen()

        ' TermsQuery is a shared Term object. Replacing it on each call stops a Name or Id set by
        ' an earlier call from carrying over.
        TermsQuery = New Term

        ' pCol is emptied only for an unfiltered lookup. A lookup by name or id appends to
        ' whatever pCol already holds.
        If pListID = "" AndAlso pName = "" Then
            CollectionClear(pCol)
            If Len(pName) > 0 Then
                QBAddVal(TermsQuery.Name, pName)
            Else
            End If
        Else
            ' With a name or id given, only the id is stored on TermsQuery; the lookup itself
            ' receives both values directly.
            QBAddVal(TermsQuery.Id, pListID)
        End If
        ' pName and pListID are passed to the lookup. pOutReason receives any reason it reports.
        pOutListOf = QBAPIV3Cl.QBAPITermQuerySub(pName, pListID, , , , pOutReason)
        ' Terms are appended in the order the lookup returned them, and the caller also gets the
        ' same list through the ByRef pOutListOf.
        If pOutListOf IsNot Nothing AndAlso pOutListOf.Count > 0 Then
            For Each TermX In pOutListOf
                pCol.Add(TermX)
            Next
        End If

        ' Success depends on the lookup returning terms, not on entries pCol held before.
        TermsQuerySub = pOutListOf IsNot Nothing AndAlso pOutListOf.Count > 0
        ' For an unfiltered lookup, ListID and EditSequence keep their earlier values. For
        ' example, a lookup by pName that returns two terms stores the first term's Id and
        ' SyncToken.
        If TermsQuerySub Then
            If pName <> "" OrElse pListID <> "" Then
                ListID = pOutListOf(0).Id
                pOutListId = pOutListOf(0).Id

                EditSequence = pOutListOf(0).SyncToken
                pOutEditSequence = pOutListOf(0).SyncToken
            End If
        End If

    End Function

    ''' <summary>
    ''' Queries items by name, id or id list and by modified and created date ranges, then adds each
    ''' one to pCol through AddItemToARandCollection. The result is True only when items came back
    ''' and the loop finished without a cancel. Any runtime error jumps to PErr, which may resume
    ''' execution.
    ''' </summary>
    Function ItemInventoryQuerySub(Optional ByRef pName As String = "",
      Optional ByRef pActive As ENActiveStatus = ENActiveStatus.asAll,
      Optional ByRef pFromModDate As String = "",
      Optional ByRef pFromModTime As String = "",
      Optional ByRef pToModDate As String = "",
      Optional ByRef pToModTime As String = "",
      Optional ByRef pFromCreatedDate As String = "",
      Optional ByRef pToCreatedDate As String = "",
      Optional ByRef pItemType As String = "",
      Optional ByRef pListIDAR As Object = "",
      Optional ByRef pListID As String = "",
      Optional ByRef pReportErr As Boolean = False,
      Optional ByRef pUseIteration As Boolean = True,
      Optional ByRef pIterationMax As Short = 100,
      Optional ByRef pCol As Collection = Nothing,
      Optional ByRef pAR As Object = Nothing,
      Optional ByRef pOutObjRet As Object = Nothing,
      Optional ByRef pDoCol As Boolean = True,
      Optional ByRef pMatchCriteria As ENMatchCriterion = -3,
      Optional ByRef pOutReason As String = "") As Boolean
        ' usage
        ' ItemInventoryQuerySub(ToEdit, , , , , , , , , np(listidar), , , , , (IIf(pAdd, colI, colIDel)), pAR, i) cant combine
        Dim lListIDS As String
        Dim i As Integer
        Const CNAME As String = "ItemInventoryQuerySub"
        Dim DoCol As Boolean
        Dim lItemType As Intuit.Ipp.Data.ItemTypeEnum

        On Error GoTo PErr
        ' pDoCol defaults to True; passing False lets results from several calls build up in pCol.
        If pDoCol Then
            CollectionClear(pCol)
        End If
        ' pAR is reset to a new one-element array on every call, whatever the caller passed in.
        pAR = New Object(0) {}
        pOutReason = ""
        If pUseIteration Then
            If Not DoingQBOE Then
                If pName = "" AndAlso pListID = "" Then
                    ' have to reset master data
                End If
            End If
        End If

        Dim lUseListIDAR As Boolean = False
        Dim lItem As Intuit.Ipp.Data.Item
        Dim lItems As List(Of Intuit.Ipp.Data.Item)
        Dim FullName As String

        fnDebug("Item Inventory Query  entered " & pName)

        ' A failed open goes straight to the exit log with the result still False and pOutReason
        ' empty.
        If Not QBOpen() Then
            GoTo Exit_Sub
        End If

        lItem = New Intuit.Ipp.Data.Item

        If Len(pName) > 0 Then     ' if name passed, set it
            ' The name is put on lItem only when pMatchCriteria is negative (the default is -3).
            ' With a match criterion, the name reaches the query only through its parameters.
            If pMatchCriteria < 0 Then   ' dont call if not using, may over write 
                lItem.Name = pName
            End If
        ElseIf Len(pName) > 0 AndAlso pMatchCriteria > -1 Then
            ' matching on name, use in query
        End If

        ' The loop leaves lItem.Id holding the last id, so for ids {"5","9"} it ends as "9". The
        ' full set goes to the query as the single list built by ItemIdListSql.
        If Not aIsNothingOrEmpty(pListIDAR) Then
            lUseListIDAR = True
            For i = 0 To UBound(pListIDAR)
                lItem.Id = pListIDAR(i)
            Next
            ' The ids go to the query as one list.
            lListIDS = ItemIdListSql(pListIDAR)
        Else
            ' On this path lListIDS is never assigned, so pListID is the only id filter passed to
            ' the query.
            QBAddVal(lItem.Id, pListID)
        End If

        Dim lLastListID As String = ""
        Dim lMaxRet As Integer = 1

        ' FullName is filled only for a starts-with match, so other criteria send an empty
        ' full-name filter.
        If pMatchCriteria = ENMatchCriterion.mcStartsWith Then
            FullName = pName
        Else
            FullName = ""
        End If
        lItems = QBAPIV3Cl.QBAPIItemQuerySub(pName, pListID, lListIDS, , , , , , , , , FullName, , , , , , , , , , , , , , pFromModDate, pFromModTime, pToModDate, pToModTime, pFromCreatedDate, pToCreatedDate, , , , , pOutReason)
        ' An empty result leaves the function False and replaces any reason the query reported
        ' with this fixed text.
        If lItems Is Nothing OrElse lItems.Count = 0 Then
            pOutReason = "Return is nothing or empty"
        Else
            ' Each item overwrites ListID and EditSequence, so after the loop they hold the last
            ' item's Id and SyncToken.
            For Each lItem In lItems
                ListID = lItem.Id
                EditSequence = lItem.SyncToken

                ' lItemType is passed with its default value. A failed add stops everything only
                ' when RetB is vbCancel; the jump happens before the result is set, so the
                ' function returns False. Any other failed add moves on to the next item.
                If Not AddItemToARandCollection(lItem.FullyQualifiedName, lItem, lItemType, lItem, -9999, True, pCol, pOutReason) Then
                    If RetB = vbCancel Then GoTo Exit_Sub
                End If
            Next
            ItemInventoryQuerySub = lItems IsNot Nothing AndAlso lItems.Count > 0
        End If

Exit_Sub:
        ' Logs both the result and the reason on every normal exit path.
        fnDebug("Item Inventory Query Sub Exit " & CStr(ItemInventoryQuerySub) & " " & pOutReason)
        Exit Function

PErr:
        ' In testing mode the debugger breaks first, and then the request and response XML are
        ' logged when they exist.
        If QBAPIV3Cl.MyTesting Then System.Diagnostics.Debugger.Break()
        If RequestMsgSetI IsNot Nothing Then fnDebug(RequestMsgSetI.ToXMLString())
        If ResponseMsgSetI IsNot Nothing Then fnDebug(ResponseMsgSetI.ToXMLString())

        ' This name-specific reason is replaced by the generic error message further down unless a
        ' Resume leaves the handler first.
        If Len(pName) > 0 And pReportErr Then
            Msg = "Item " & pName & " could not be retried from QuickBooks" & vbCrLf &
                    "Error = " & StatusCode & " " & StatusMessage
            fnDebug(Msg)

            pOutReason = Msg
        End If
        ItemInventoryQuerySub = False

        ' The error number and text are captured here, before later calls in the handler can reset
        ' Err.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Inventory Query Err  " & Ern & " hex(" &
          Hex(Ern) & ") " & Erd
        ' In testing mode, qbErrNotInVer skips the failing statement. Any other code except the
        ' one excluded here breaks into the debugger, and Resume then re-runs the same statement.
        If QBAPIV3Cl.MyTesting And Ern <> -2147220477 Then  ' QBO cant set active in query.
            If Ern = qbErrNotInVer Then
                Resume Next
            End If
            System.Diagnostics.Debugger.Break()
            Resume
        End If
        ' Outside testing, qbErrNotInVer skips the failing statement and continues normally, so
        ' the function can still end True.
        If Ern = qbErrNotInVer Then
            Resume Next
        End If

        ' For this error code, the request XML and the response XML are logged; a missing response
        ' is logged as such.
        If Ern = -2147220477 Then

            fnDebug("Item Inventory Query Problem Comm with QuickBooks " & vbCrLf &
                        Msg)

            If RequestMsgSetI IsNot Nothing Then fnDebug(RequestMsgSetI.ToXMLString())

            If ResponseMsgSetI Is Nothing Then
                fnDebug("ResponseMsgSetI is nothing")
            Else
                fnDebug(ResponseMsgSetI.ToXMLString())
            End If
        End If
        If Ern = qbErrOENoConn Then
        End If

        fnDebug(Msg)
        pOutReason = Msg
        ' The remaining errors end with the generic message shown through DoErrorsNoReturn, and
        ' the function returns False.
        DoErrorsNoReturn(Msg, "INFO" & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
    End Function


    ''' <summary>
    ''' Takes the same parameters as ItemInventoryQuerySub, except that the id list and the output
    ''' array are typed String arrays and pMatchCriteria defaults to -1.
    ''' </summary>
    Function ItemInventoryAssemblyQuerySub(Optional ByRef pName As String = "",
      Optional ByRef pActive As ENActiveStatus = ENActiveStatus.asAll,
      Optional ByRef pFromModDate As String = "",
      Optional ByRef pFromModTime As String = "",
      Optional ByRef pToModDate As String = "",
      Optional ByRef pToModTime As String = "",
      Optional ByRef pFromCreatedDate As String = "",
      Optional ByRef pToCreatedDate As String = "",
      Optional ByRef pItemType As String = "",
      Optional ByRef pListIDAR() As String = Nothing,
      Optional ByRef pListID As String = "",
      Optional ByRef pReportErr As Boolean = False,
      Optional ByRef pUseIteration As Boolean = True,
      Optional ByRef pIterationMax As Short = 100,
      Optional ByRef pCol As Collection = Nothing,
      Optional ByRef pAR() As String = Nothing,
      Optional ByRef pOutObjRet As Object = Nothing,
      Optional ByRef pDoCol As Boolean = True,
      Optional ByRef pMatchCriteria As ENMatchCriterion = -1,
      Optional ByRef pOutReason As String = "") As Boolean

        ' usage
        ' ItemInventoryQuerySub(ToEdit, , , , , , , , , np(listidar), , , , , (IIf(pAdd, colI, colIDel)), pAR, i) cant combine

    End Function

#End Region

#Region " Transactions  -------------------------------------------------"

    Function TransactionQuerySub(Optional ByRef pName As String = "",
                  Optional ByRef pRefNo As String = "",
                  Optional ByRef pGetLines As Boolean = True,
                  Optional ByRef pShipMeth As String = "",
                  Optional ByRef pTxnID As String = "",
                  Optional ByRef pGetLinked As Boolean = True,
                  Optional ByRef pFromTxnTxnDate As String = "",
                  Optional ByRef pToTxnDate As String = "",
                  Optional ByRef pFromTxnModDate As String = "",
                  Optional ByRef pFromTxnModTime As String = "",
                  Optional ByRef pToModDate As String = "",
                  Optional ByRef pToModTime As String = "",
                  Optional ByRef pFromTxnRefNo As String = "",
                  Optional ByRef pToRefNo As String = "",
                  Optional ByRef pAccnt As String = "",
                  Optional ByRef pPaidStatus As String = "",
                  Optional ByRef pTypesAR As Object = Nothing,
                  Optional ByRef pTrnsCol As Collection = Nothing,
                  Optional ByRef pLinesCol As Object = Nothing,
                  Optional ByRef pLinkedCol As Object = Nothing,
                  Optional ByRef pDoCol As Boolean = False,
                  Optional ByRef pListID As String = "",
                  Optional ByRef pOutReason As String = "") As Boolean
        ' Bill, BillCreditCardRed, COD, CreditMemo, CreditTransaction, Estimate
        ' Invoice, Payment, DebitCardRed, PurchOrd, RecurRefund

        Dim ua As Integer              'use for debugging, keep for now
        Dim ub As Integer              'use for debugging, keep for now
        Dim uc As Integer              'use for debugging, keep for now
        Dim ud As String
        Dim ue As String

        Dim DoCol As Boolean = False

    End Function


#End Region

End Class
