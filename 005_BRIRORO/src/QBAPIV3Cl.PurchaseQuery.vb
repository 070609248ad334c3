' Runs QuickBooks Online queries for Purchase and PurchaseOrder entities through the Intuit IPP
' QueryService, building the query text from whichever optional filters the caller sets. Each
' function first clears its ByRef outputs, builds the query inside one Try block and executes it
' in a second. A build failure jumps to the Fini label with a reason and a Nothing list. The
' Purchase query supports document-number matching modes, a payment type and transaction-date
' bounds, and it pages through results; the PurchaseOrder query keeps only the first match. Option
' Compare Text makes comparisons such as pId <> "" case-insensitive.
Option Compare Text
Imports System.Diagnostics.Eventing
Imports System.Web
Imports System.Web.ApplicationServices
Imports System.Data.SqlClient
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Utility
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Core
Imports System.Collections.Generic

Imports OAuth
Imports DevDefined
Imports System.Linq
 
Imports System.Web.HttpServerUtility
Imports BRIRORO.CommonStubNew
Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Returns every matching Purchase, or Nothing if building or running the query throws. It
    ''' returns an empty list with pOutReason set when a filter value is rejected. The outputs
    ''' pOutRetObj, pOutID and pOutSyncToken describe the last entity added.
    ''' </summary>
    Public Shared Function QBAPIPurchaseQuerySub(Optional pName As String = Nothing, Optional pId As String = Nothing, Optional pDocNum As String = Nothing, Optional pType As PaymentTypeEnum = -3,
  Optional pTxnDateFrom As String = Nothing,
  Optional pTxnDateTo As String = Nothing,
  Optional pLastUpdatedDateFrom As String = Nothing,
  Optional pLastUpdatedTimeFrom As String = Nothing,
  Optional pLastUpdatedDateTo As String = Nothing,
  Optional pLastUpdatedTimeTo As String = Nothing,
    Optional pIDAR() As String = Nothing,
    Optional ByRef pOutID As String = "",
    Optional ByRef pOutSyncToken As String = "",
    Optional ByRef pOutRetObj As Purchase = Nothing,
    Optional pBankAccnt As String = "",
    Optional ByRef pOutInBankAccntId As String = "",
    Optional pDocNumHow As String = "",
    Optional pMaxResults As String = "1000",
    Optional ByRef pOutReason As String = "") As List(Of Purchase)
        Dim sID As String = pId

        Dim sFltDocNum As String = Nothing
        Dim sFilterListID As String = ""
        Dim pFltDocNum As String = ""
        Dim pFltDocNumHow As String = ""

        ' The outputs are cleared first so that values the caller passed in never survive a failed
        ' or empty query.
        pOutReason = ""
        pOutID = ""
        pOutSyncToken = ""
        pOutRetObj = Nothing
        Dim aList As List(Of Purchase) = New List(Of Purchase)
        ' sWhr holds the keyword for the next condition; each filter writes it and then switches
        ' it to " AND ".
        Dim sWhr As String = " WHERE "

        Dim qsPurchase As QueryService(Of Purchase) = New QueryService(Of Purchase)(theContext)
        Dim entities As Object = Nothing
        Dim entity As Object = Nothing
        ' queryDone is never changed, so the STARTPOSITION placeholder is added whenever
        ' maxResults is non-empty.
        Dim queryDone As Boolean = True

        Try
            fnDebug("QB API Purchase Query Sub Entered " + pName + "/" + pId + " DocNum=" + pDocNum + " how" + pDocNumHow, 5, False, True, True, False, False)
            If pId <> "" Then
                ' An Id lookup can match only one row, so it is capped at MaxResults 2.
                sFltDocNum = Convert.ToString("SELECT * FROM Purchase WHERE Id = '") & EscapeQBOFld(pId) & "' MaxResults 2"
                sWhr = " AND "
            ElseIf pDocNum <> "" Then
                pFltDocNum = EscapeQBOFld(pDocNum)
                ' Only the first letter of pDocNumHow counts, upper-cased. For example, "contains"
                ' with pDocNum "42" gives DocNumber LIKE '%42%'.
                pFltDocNumHow = Left(EscapeQBOFld(pDocNumHow), 1).ToUpper
                If pFltDocNumHow = "" Then
                    sFltDocNum = "SELECT * FROM Purchase " & sWhr & " DocNumber = '" & pFltDocNum & "' "
                ElseIf pFltDocNumHow.StartsWith("S") Then
                    sFltDocNum = "SELECT * FROM Purchase " & sWhr & " DocNumber LIKE '" & pFltDocNum & "%' "
                ElseIf pFltDocNumHow.StartsWith("C") Then
                    sFltDocNum = "SELECT * FROM Purchase " & sWhr & " DocNumber LIKE '%" & pFltDocNum & "%' "
                ElseIf pFltDocNumHow.StartsWith("E") Then
                    sFltDocNum = "SELECT * FROM Purchase " & sWhr & " DocNumber LIKE '%" & pFltDocNum & "' "
                Else
                    ' An unrecognised letter skips the query entirely, so the caller gets an empty
                    ' list rather than Nothing.
                    pOutReason = "Invalid DocNumber starts with " + pDocNumHow
                    GoTo Fini
                End If
                sWhr = " AND "
            Else
                sFltDocNum = "SELECT * FROM Purchase "
            End If


            ' The default of -3 means no payment-type filter. Any value of 0 or more is written
            ' with ToString, which gives the enum member's name.
            If pType >= 0 Then
                sFltDocNum = sFltDocNum & sWhr & " PaymentType = '" & pType.ToString & "' "
                sWhr = " AND "
            End If


            ' When either date bound is given, the LastUpdated check, the bulk path and the
            ' ID-list filter below are all skipped.
            If pTxnDateFrom <> "" Or pTxnDateTo <> "" Then
                If pTxnDateFrom <> "" Then
                    ' The date is parsed with the current culture and rewritten as yyyy-MM-dd. An
                    ' unparseable value ends the call through Fini with an empty list.
                    If Date.TryParse(pTxnDateFrom, DT) = False Then
                        pOutReason = "Invalid Txn Date from " & DT
                        GoTo Fini
                    Else
                        pTxnDateFrom = DT.ToString("yyyy-MM-dd")
                    End If
                    sFltDocNum = sFltDocNum & sWhr & " TxnDate >='" & pTxnDateFrom & "' "
                    sWhr = " AND "
                End If
                If pTxnDateTo <> "" Then
                    If Date.TryParse(pTxnDateTo, DT) = False Then
                        pOutReason = "Invalid Txn Date To " & DT
                        GoTo Fini
                    Else
                        pTxnDateTo = DT.ToString("yyyy-MM-dd")
                    End If

                    sFltDocNum = sFltDocNum & sWhr & " TxnDate <='" & pTxnDateTo & "' "
                    sWhr = " AND "
                End If
            Else

                ' The LastUpdated parameters are only tested for emptiness. If any one is set,
                ' neither the bulk path nor the ID list applies, and no last-updated condition is
                ' added.
                If String.IsNullOrEmpty(pLastUpdatedDateFrom) AndAlso String.IsNullOrEmpty(pLastUpdatedDateTo) AndAlso String.IsNullOrEmpty(pLastUpdatedTimeFrom) AndAlso String.IsNullOrEmpty(pLastUpdatedTimeTo) Then
                    ' With no name, Id or DocNum, this runs one query of at most 1000 rows and
                    ' returns it directly. That bypasses paging, the quote checks and the exit
                    ' log.
                    If pName = "" AndAlso pId = "" AndAlso pDocNum = "" Then
                        sFltDocNum = "SELECT * FROM Purchase   "
                        If pType >= 0 Then
                            sFltDocNum = sFltDocNum & " WHERE PaymentType = '" & pType.ToString & "' "
                        End If

                        sFltDocNum = sFltDocNum & " MaxResults 1000 "
                        entities = qsPurchase.ExecuteIdsQuery(sFltDocNum)
                        For Each obj In entities
                            aList.Add(obj)
                        Next
                        Return aList
                    End If

                    If Not pIDAR Is Nothing Then
                        ' Each ID is escaped and quoted before joining, so {"5","7"} becomes
                        ' '5','7' inside the IN list.
                        sFilterListID = Join(pIDAR.Select(Function(x) "'" & EscapeQBOFld(x) & "'").ToArray(), ",")
                        sFltDocNum = sFltDocNum + " WHERE ID IN (" + sFilterListID + ")"
                    End If

                End If
            End If

            ' Bank account
            If pBankAccnt <> "" OrElse pOutInBankAccntId <> "" Then


            End If

            ' A quote is appended whenever the trimmed query does not already end with one.
            If Not sFltDocNum.Trim.EndsWith("'") Then
                sFltDocNum += "' "
            End If


        Catch ex As Exception
            ' Any exception while building returns Nothing instead of a partial list.
            pOutReason = "abapi Purchase query failed " + ex.Message
            aList = Nothing
            GoTo Fini
        End Try

        Dim maxResults As String = pMaxResults
        Try

            Dim sTmp As String = ""
            ' Val reads the leading number, so "1000" gives 1000 and non-numeric text gives 0.
            Dim factor As Integer = Val(maxResults)
            Dim retObj As Purchase = Nothing

            If Not sFltDocNum.Trim.EndsWith("'") Then
                sFltDocNum += "' "
            End If

            ' Splitting on the quote gives an odd number of pieces exactly when the quote count is
            ' even. An even piece count therefore triggers one more appended quote.
            sAR = Split(sFltDocNum, "'")
            If sAR.Length Mod 2 <> 1 Then
                sFltDocNum += "' "
            End If


            ' With an empty pMaxResults, neither MaxResults nor the %start% placeholder is added,
            ' so the loop below runs once.
            If maxResults <> "" Then
                sFltDocNum += " MaxResults " + factor.ToString() + " "
                If queryDone Then
                    sFltDocNum += " STARTPOSITION %start% "
                End If
            End If

            ' we should not need paging anymore with the bulk load query is patched by intuit
            For i As Integer = 0 To 99999
                ' The offset is the page number times the page size, plus one. With 1000 per page, pages 0,
                ' 1 and 2 start at 1, 1001 and 2001.
                sTmp = sFltDocNum.Replace("%start%", Format(i * factor + 1, "0"))
                fnDebug("AB API Purchase Query Sub SQL=" + sTmp, 5, False, True, True, False, False)
                ' Each page repeats the same query with a new start position. An empty or null
                ' result ends the loop.
                entities = qsPurchase.ExecuteIdsQuery(sTmp)


                If entities IsNot Nothing AndAlso entities.count > 0 Then
                    For Each obj In entities
                        aList.Add(obj)
                        ' These outputs are overwritten for every entity, so they end up
                        ' describing the last entity of the last non-empty page.
                        pOutRetObj = obj
                        pOutID = obj.Id
                        pOutSyncToken = obj.SyncToken
                    Next
                Else
                    Exit For
                End If

                ' Without the placeholder every pass would fetch the same rows, so a query without
                ' it stops after one pass.
                If Not sFltDocNum.Contains("%start%") Then Exit For 'specid query use APIQuery
            Next
 


        Catch ex As Exception
            ' The reason carries the query text without the page offset substituted, and the list
            ' becomes Nothing.
            pOutReason = Convert.ToString("abapi Purchase query failed " + ex.Message + " SQL=") & sFltDocNum
            aList = Nothing
        End Try


Fini:

        ' sFilterListID is reused only for the exit log, showing the list count, or "none" when
        ' the list is Nothing.
        sFilterListID = "none"
        If Not aList Is Nothing Then sFilterListID = aList.Count
        fnDebug("QB API Purchase Query Sub Exit " + pOutReason + " Count=" + sFilterListID, 5, False, True, True, False, False)

        Return aList
    End Function

    ''' <summary>
    ''' Returns a list holding at most the first matching PurchaseOrder, or Nothing if the query
    ''' throws. The ByRef outputs describe that order.
    ''' </summary>
    Public Shared Function QBAPIPurchaseOrderQuerySub(Optional pName As String = Nothing, Optional pId As String = Nothing, Optional pDocNum As String = Nothing, Optional pType As PaymentTypeEnum = -3,
      Optional pTxnDateFrom As String = Nothing,
      Optional pTxnDateTo As String = Nothing,
      Optional pLastUpdatedDateFrom As String = Nothing,
      Optional pLastUpdatedTimeFrom As String = Nothing,
      Optional pLastUpdatedDateTo As String = Nothing,
      Optional pLastUpdatedTimeTo As String = Nothing,
       Optional pIDAR() As String = Nothing,
       Optional ByRef pOutID As String = "",
       Optional ByRef pOutSyncToken As String = "",
       Optional ByRef pOutRetObj As PurchaseOrder = Nothing,
       Optional pBankAccnt As String = "",
       Optional ByRef pOutInBankAccntId As String = "",
       Optional ByRef pOutReason As String = "") As List(Of PurchaseOrder)

        Dim sID = pId
        Dim sFltDocNum As String = Nothing
        Dim sFilterListID As String = Nothing

        pOutReason = ""
        pOutID = ""
        pOutSyncToken = ""
        pOutRetObj = Nothing
        Dim aList As List(Of PurchaseOrder) = New List(Of PurchaseOrder)
        Dim qsPurchaseOrder As QueryService(Of PurchaseOrder) = New QueryService(Of PurchaseOrder)(theContext)
        Dim entities As Object = Nothing
        Dim entity As Object = Nothing

        Try
            If pId <> "" Then
                ' An Id lookup is capped at MaxResults 2, as in the Purchase query.
                sFltDocNum = Convert.ToString("SELECT * FROM PurchaseOrder WHERE Id = '") & EscapeQBOFld(pId) & "' MaxResults 2"
            ElseIf pDocNum <> "" Then
                ' The document number matches exactly here; there are no LIKE modes.
                sFltDocNum = "SELECT * FROM PurchaseOrder WHERE DocNumber = '" & EscapeQBOFld(pDocNum) & "' "


                If pType >= 0 Then
                    sFltDocNum = sFltDocNum & " PaymentType = '" & pType.ToString & "' "
                End If

                ' The DocNum query is capped at 1000 rows, though only the first result is kept
                ' below.
                sFltDocNum = sFltDocNum & "'  MaxResults 1000 "
            Else
                If String.IsNullOrEmpty(pTxnDateFrom) AndAlso String.IsNullOrEmpty(pTxnDateTo) Then
                    If String.IsNullOrEmpty(pLastUpdatedDateFrom) AndAlso String.IsNullOrEmpty(pLastUpdatedDateTo) AndAlso String.IsNullOrEmpty(pLastUpdatedTimeFrom) AndAlso String.IsNullOrEmpty(pLastUpdatedTimeTo) Then
                        ' With no name, Id or DocNum, this returns up to 1000 orders directly,
                        ' bypassing the single-result step below.
                        If pName = "" AndAlso pId = "" AndAlso pDocNum = "" Then
                            sFltDocNum = "SELECT * FROM PurchaseOrder   "
                            If pType >= 0 Then
                                sFltDocNum = sFltDocNum & " WHERE PaymentType = '" & pType.ToString & "' "
                            End If

                            sFltDocNum = sFltDocNum & " MaxResults 1000 "
                            entities = qsPurchaseOrder.ExecuteIdsQuery(sFltDocNum)
                            For Each obj In entities
                                aList.Add(obj)
                            Next
                            Return aList
                        End If

                        If Not pIDAR Is Nothing Then
                            sFilterListID = Join(pIDAR.Select(Function(x) "'" & EscapeQBOFld(x) & "'").ToArray(), ",")
                            sFltDocNum = sFltDocNum + " WHERE ID IN (" + sFilterListID + ")"
                        End If
                    End If

                End If

            End If

            ' Bank account 
            If pBankAccnt <> "" OrElse pOutInBankAccntId <> "" Then


            End If

        Catch ex As Exception
            pOutReason = "abapi PurchaseOrder query failed " + ex.Message
            aList = Nothing
            GoTo Fini
        End Try

        Try
            ' store ID
            Dim oTmp As PurchaseOrder = qsPurchaseOrder.ExecuteIdsQuery(sFltDocNum).FirstOrDefault()
            If oTmp IsNot Nothing Then
                aList.Add(oTmp)
                pOutRetObj = oTmp
                pOutID = oTmp.Id
                pOutSyncToken = oTmp.SyncToken
            End If

        Catch ex As Exception
            ' The reason includes the query text, and the list becomes Nothing.
            pOutReason = Convert.ToString("abapi PurchaseOrder query failed " + ex.Message + " SQL=") & sFltDocNum
            aList = Nothing

        End Try

Fini:


        ' The result is an empty list when nothing matched and Nothing when either Try block
        ' failed.
        Return aList
    End Function

End Class
