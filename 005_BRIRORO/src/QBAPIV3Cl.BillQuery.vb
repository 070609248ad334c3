' Queries QuickBooks Online bills through the Intuit IPP QueryService and returns the matches as a
' list. QBAPIBillQuerySub picks one filter and builds a query text from it. For range queries it
' adds a page size and a start-position placeholder, then calls ExecuteIdsQuery page by page until
' a page comes back empty. QBAPIBillQuerySubOld builds a simpler query and runs it once. Both use
' theContext for the service, EscapeQBOFld for quoted values, fnDebug for logging and
' QBOPageSizeText for page sizes, and report failures through pOutReason.
Option Compare Text

Imports Intuit.Ipp.Security
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Imports Microsoft.VisualBasic.FileIO
Imports System.Web
Imports System.Runtime.InteropServices

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Returns the bills matching the chosen filter, or Nothing when an exception is caught.
    ''' pOutReason is cleared on entry and set on each failure. pOutID, pOutSyncToken and pOutRetObj
    ''' are never reset, so they keep the caller's values when no bill is found. Date and time
    ''' parameters are strings checked with IsDate before use.
    ''' </summary>
    Public Shared Function QBAPIBillQuerySub(Optional ByVal pName As String = Nothing, Optional ByVal pId As String = Nothing, Optional ByVal pDocNum As String = Nothing _
                                              , Optional ByVal pTxnDateFrom As String = Nothing, Optional ByVal pTxnDateTo As String = Nothing _
                                              , Optional ByVal pModDateFrom As String = Nothing, Optional ByVal pModTimeFrom As String = Nothing, Optional ByVal pModDateTo As String = Nothing, Optional ByVal pModTimeTo As String = Nothing _
                                              , Optional ByVal pCreateDateFrom As String = Nothing, Optional ByVal pCreateTimeFrom As String = Nothing, Optional ByVal pCreateDateTo As String = Nothing, Optional ByVal pCreateTimeTo As String = Nothing _
                                              , Optional ByVal pPaidStatus As enPaidStatus = enPaidStatus.psAll _
                                              , Optional ByRef pOutID As String = "", Optional ByRef pOutSyncToken As String = "", Optional ByRef pOutRetObj As Intuit.Ipp.Data.Bill = Nothing _
                                            , Optional ByVal pIDAR() As String = Nothing, Optional ByVal pMaxResults As String = "" _
                                            , Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.Bill)
        Dim lv As Integer = 0
        Dim lvV As String
        Dim lvWS As String = Nothing
        ' lvWSI starts as pId but is only read in the vendor branch, where it is passed to
        ' GetVendorNdx and then used as the VendorRef value.
        Dim lvWSI As String = pId
        Dim lvSQL As String = Nothing
        Dim lvDate As DateTime
        Dim lvDateFr As DateTime, lvDateTo As DateTime
        Dim lvIDAR() As String
        Dim lvDocAR() As String
        Dim lvCrit() As String
        Dim lvTmp1 As Long, lvTmp2 As Long, lvTmp3 As Long, lvTmp4 As Long
        Dim lvCntTot As Long = 0, lvCntThis As Long = 0
        Dim lvDblT1 As Double
        Dim lvDblT2 As Double
        Dim lvDblT3 As Double
        Dim lvDblT4 As Double
        Dim lvDblT5 As Double
        Dim lvDblT6 As Double
        ' The first condition added is preceded by WHERE. Each branch then switches this to AND,
        ' or to OR in the id list, so later conditions chain onto the same clause.
        Dim lvWSand As String = " WHERE "
        Dim lvObj As Long = 0
        pOutReason = ""

        Dim aDAR As New List(Of Intuit.Ipp.Data.Bill) '' Declare the return object
        Dim isRangeQuery As Boolean = False
        ' Under Option Compare Text a Nothing string equals "", so omitted pId and pDocNum both
        ' count as empty. Only range queries later get a STARTPOSITION placeholder.
        If pId = "" And pDocNum = "" Then isRangeQuery = True
        Dim QBOPageSize As String = ""
        ' A caller-given size is normalised by QBOPageSizeText and is kept by every branch that
        ' would otherwise fall back to QBOGetLimit.
        If pMaxResults <> "" Then QBOPageSize = QBOPageSizeText(pMaxResults)
        Dim oCol As QueryService(Of Intuit.Ipp.Data.Bill) '' Create a generic tag of IntuitEntity for the return collection
        Dim oColR, oColOR As Object
        lvV = "AB API Credit Memo Query Sub Entered name=" & pName & " Doc=" & pDocNum & " id=" & pId _
                 & " txndatefrom=" & pTxnDateFrom & " txdateto=" & pTxnDateTo & " moddatefrom" & pModDateFrom _
                 & " ModTimeFrom=" & pModTimeFrom & " ModDateTo=" & pModDateTo & " ModTimeTo=" & pModTimeTo
        fnDebug(lvV, 5, False, True, True, False, False)
        oCol = New QueryService(Of Intuit.Ipp.Data.Bill)(theContext) '' Create a query service of IntuitEntity to run the query
        oColR = Nothing
        oColOR = Nothing
        Try
            ' Only the first matching filter is used, in this order: id, id list, document number,
            ' transaction dates, create dates, modify dates, then vendor name and paid status.
            If pId <> "" Then
                ' An id lookup is not a range query. QBOPageSize is cleared, so one call is made.
                lvWS = "SELECT * FROM Bill WHERE Id = '" & EscapeQBOFld(pId) & "' MaxResults 2"
                QBOPageSize = ""
            ElseIf pIDAR IsNot Nothing Then
                If QBOPageSize = "" Then QBOPageSize = QBOGetLimit

                ' Each non-empty id adds one Id condition, the first after WHERE and the rest
                ' after OR. The trailing comma is trimmed in the same pass, so ids a and b give
                ' SELECT * FROM Bill WHERE Id= 'a' OR Id= 'b'. An id list counts as a range query,
                ' so it is paged.
                For Each lvV In pIDAR
                    If lvWS = "" Then lvWS = "SELECT * FROM Bill "
                    If lvV <> "" Then
                        lvWS = lvWS & lvWSand & " Id= '" & EscapeQBOFld(lvV) & "',"
                        lvWSand = " OR "
                    End If
                    If lvWS.EndsWith(",") Then lvWS = Left(lvWS, lvWS.Length - 1) ''Trim Last ,
                Next
            ElseIf pDocNum <> "" Then
                lvWS = "SELECT * FROM Bill WHERE DocNumber = '" & EscapeQBOFld(pDocNum) & "' "
                ' A document number is not a range query, so it gets MaxResults but no
                ' STARTPOSITION, and the loop below runs once.
                If QBOPageSize = "" Then QBOPageSize = QBOGetLimit
            ElseIf String.IsNullOrEmpty(pTxnDateFrom) = False OrElse String.IsNullOrEmpty(pTxnDateTo) = False Then
                If QBOPageSize = "" Then QBOPageSize = QBOGetLimit

                If lvWS = "" Then lvWS = "SELECT * FROM Bill "
                If pTxnDateFrom <> "" Then
                    If Not IsDate(pTxnDateFrom) Then
                        pOutReason = "Date From is not a proper date " & pTxnDateFrom
                        GoTo fini
                    End If
                    lvDateFr = pTxnDateFrom
                    ' Only the date part reaches the query, and both bounds are inclusive. The
                    ' pattern contains no space, so the Replace leaves it unchanged.
                    lvWS &= lvWSand & " TxnDate >='" & Replace(Format(lvDateFr, "yyyy-MM-dd"), " ", "T") & "' "
                    lvWSand = " AND "
                End If
                If pTxnDateTo <> "" Then
                    If Not IsDate(pTxnDateTo) Then
                        pOutReason = "Date To is not a proper date " & pTxnDateTo
                        GoTo fini
                    End If
                    lvDateTo = pTxnDateTo
                    lvWS &= lvWSand & " TxnDate <='" & Replace(Format(lvDateTo, "yyyy-MM-dd"), " ", "T") & "' "
                    lvWSand = " AND "
                End If
            ElseIf String.IsNullOrEmpty(pCreateDateFrom) = False OrElse String.IsNullOrEmpty(pCreateDateTo) = False _
                    OrElse String.IsNullOrEmpty(pCreateTimeFrom) = False OrElse String.IsNullOrEmpty(pCreateTimeTo) = False Then
                If QBOPageSize = "" Then QBOPageSize = QBOGetLimit

                If lvWS = "" Then lvWS = "SELECT * FROM Bill "
                If pCreateDateFrom <> "" Then
                    If Not IsDate(pCreateDateFrom) Then
                        pOutReason = "Date From is not a proper date " & pCreateDateFrom
                        GoTo fini
                    End If
                    ' The time is joined to the date before CDate, so a time CDate cannot read
                    ' throws, ends in the Catch and gives a Nothing result. IsDate above checks
                    ' only the date. The format then drops the time again, so create-time bounds
                    ' compare whole days. If only times are given, this branch adds no condition.
                    lvDateFr = CDate(Trim(pCreateDateFrom & " " & pCreateTimeFrom))
                    lvWS &= lvWSand & " MetaData.CreateTime >='" & Replace(Format(lvDateFr, "yyyy-MM-dd"), " ", "T") & "' "
                    lvWSand = " AND "
                End If
                If pCreateDateTo <> "" Then
                    If Not IsDate(pCreateDateTo) Then
                        pOutReason = "Date To is not a proper date " & pCreateDateTo
                        GoTo fini
                    End If
                    lvDateTo = CDate(Trim(pCreateDateTo & " " & pCreateTimeTo))
                    lvWS &= lvWSand & " MetaData.CreateTime <='" & Replace(Format(lvDateTo, "yyyy-MM-dd"), " ", "T") & "' "
                    lvWSand = " AND "
                End If
            ElseIf String.IsNullOrEmpty(pModDateFrom) = False OrElse String.IsNullOrEmpty(pModDateTo) = False _
                    OrElse String.IsNullOrEmpty(pModTimeFrom) = False OrElse String.IsNullOrEmpty(pModTimeTo) = False Then
                If QBOPageSize = "" Then QBOPageSize = QBOGetLimit

                If lvWS = "" Then lvWS = "SELECT * FROM Bill "
                If pModDateFrom <> "" Then
                    If Not IsDate(pModDateFrom) Then
                        pOutReason = "Date From is not a proper date " & pModDateFrom
                        GoTo fini
                    End If
                    lvDateFr = CDate(Trim(pModDateFrom & " " & pModTimeFrom))
                    lvWS &= lvWSand & " MetaData.LastUpdatedTime >='" & Replace(Format(lvDateFr, "yyyy-MM-dd"), " ", "T") & "' "
                    lvWSand = " AND "
                End If
                If pModDateTo <> "" Then
                    If Not IsDate(pModDateTo) Then
                        pOutReason = "Date To is not a proper date " & pModDateTo
                        GoTo fini
                    End If
                    lvDateTo = CDate(Trim(pModDateTo & " " & pModTimeTo))
                    ' When no time is given and the date carries none, the upper bound moves to
                    ' the last second of that day. Bills updated at any time on the To date are
                    ' then included. For example, a date-only To value becomes that date at
                    ' 23:59:59, written as yyyy-MM-ddT23:59:59 once the space is replaced.
                    If Trim(pModTimeTo) = "" AndAlso lvDateTo.TimeOfDay = TimeSpan.Zero Then lvDateTo = lvDateTo.AddDays(1).AddSeconds(-1)
                    lvWS &= lvWSand & " MetaData.LastUpdatedTime <='" & Replace(Format(lvDateTo, "yyyy-MM-dd HH':'mm':'ss"), " ", "T") & "' "
                    lvWSand = " AND "
                End If
            Else
                If aIsNil(pId) AndAlso aIsNil(pDocNum) Then
                    lvWS = "SELECT * FROM Bill "
                    ' A name alone asks for the bills of that vendor.
                    If Not aIsNil(pName) Then
                        ' If GetVendorNdx returns a negative value, the call ends with the reason
                        ' set and the still-empty list, not Nothing.
                        If GetVendorNdx(pName, False, True, lvWSI) < 0 Then pOutReason = "Vendor not found " & pName : GoTo fini
                        lvWS &= lvWSand & " VendorRef = '" & EscapeQBOFld(lvWSI) & "' " : lvWSand = " AND "
                    End If
                    ' Paid status maps onto the bill balance. Paid means Balance = 0, not paid
                    ' means any non-zero balance, and psAll adds no condition.
                    If pPaidStatus <> enPaidStatus.psAll Then
                        If pPaidStatus = enPaidStatus.psPaidOnly Then
                            lvWS &= lvWSand & " Balance = 0 "
                        ElseIf pPaidStatus = enPaidStatus.psNotPaidOnly Then
                            lvWS &= lvWSand & " Balance <> 0 "
                        End If
                    End If
                    ' QBOPageSize stays empty here unless pMaxResults was given, so no
                    ' STARTPOSITION is added and the loop runs once. Without pMaxResults at most
                    ' 1000 bills come back.
                    If QBOPageSize = "" Then lvWS &= " MaxResults 1000 "
                End If
            End If
        Catch exCOM As Exception ''Any COM errors abort and return nothing
            ' Build failures return Nothing, which lets callers tell them apart from the
            ' validation exits, which return an empty list.
            pOutReason = "abapi Bill query failed " & exCOM.Message
            aDAR = Nothing
            GoTo fini
        End Try
        lvSQL = ""
        Try

            If QBOPageSize <> "" Then
                If isRangeQuery = True Then
                    ' The loop fills %start% in for each page. Queries without the placeholder
                    ' stop after one call.
                    lvWS = lvWS & " STARTPOSITION %start% "
                End If
                lvWS = lvWS & " MaxResults " & QBOPageSize & " "
            End If
            ' With no page size, lvPgSz is 0, but then no placeholder exists either, so the single
            ' call is unaffected.
            Dim lvPgSz As Integer = Val(QBOPageSize)
            Dim aBill As Intuit.Ipp.Data.Bill = Nothing
            Dim lvPNum As Integer = 0
            Do While True
                ' The start position is the page number times the page size, plus one. With a size
                ' of 1000 the calls use 1, 1001, 2001 and so on.
                lvSQL = lvWS.Replace("%start%", Format(lvPNum * lvPgSz + 1, "0"))
                lvV = "AB API Bill Query Sub SQL=" & lvSQL
                fnDebug(lvV, 5, False, True, True, False, False)

                ' The result is held in an Object and read late-bound through count and For Each.
                ' A Nothing or empty result ends paging.
                oColR = oCol.ExecuteIdsQuery(lvSQL, QueryOperationType.query)
                If oColR IsNot Nothing AndAlso oColR.count > 0 Then
                    For Each aBill In oColR
                        aDAR.Add(aBill)
                        ' The ByRef outputs are overwritten for each bill, so afterwards they hold
                        ' the last bill of the last non-empty page.
                        pOutRetObj = aBill
                        pOutID = aBill.Id
                        pOutSyncToken = aBill.SyncToken
                    Next
                Else
                    ' Paging stops only on an empty page, not on a short one. With 2500 bills and
                    ' a size of 1000, calls start at 1, 1001, 2001 and 3001, and the fourth
                    ' returns nothing and ends the loop.
                    Exit Do
                End If
                If Not lvWS.Contains("%start%") Then Exit Do 'If not delimited in original SQL then only do once
                lvPNum = lvPNum + 1
                ' A cap of 100000 pages stops the loop even if the service keeps returning rows.
                If lvPNum > 99999 Then Exit Do
            Loop
        Catch exCOM As Exception ''Any COM errors abort and return nothing
            ' The reason carries both the template and the last substituted SQL, which shows the
            ' failing page. Bills already collected are discarded.
            pOutReason = "abapi Bill query failed " & exCOM.Message & " SQL=" & lvWS & "///" & lvSQL
            aDAR = Nothing
            GoTo fini
        End Try
fini:
        lvV = "Count=none "
        ' The exit log shows none when an exception set the result to Nothing.
        If aDAR IsNot Nothing Then lvV = "Count=" & aDAR.Count
        lvV = "AB API Bill Query Sub Exit " & lvV & " Range=" & isRangeQuery
        fnDebug(lvV, 5, False, True, True, False, False)
        Return aDAR
    End Function 'QBAPIBillQuerySub

    ''' <summary>
    ''' Builds one query from the first of id, id list or document number, or adds a paid-status
    ''' filter when none applies, and runs it once. Date parameters only select branches that add no
    ''' condition. The result is Nothing on exceptions, with pOutReason set.
    ''' </summary>
    Public Shared Function QBAPIBillQuerySubOld(Optional ByVal pName As String = Nothing, Optional ByVal pId As String = Nothing, Optional ByVal pDocNum As String = Nothing _
                                              , Optional ByVal pTxnDateFrom As String = Nothing, Optional ByVal pTxnDateTo As String = Nothing _
                                              , Optional ByVal pModDateFrom As String = Nothing, Optional ByVal pModTimeFrom As String = Nothing, Optional ByVal pModDateTo As String = Nothing, Optional ByVal pModTimeTo As String = Nothing _
                                              , Optional ByVal pPaidStatus As enPaidStatus = enPaidStatus.psAll _
                                            , Optional ByVal pIDAR() As String = Nothing, Optional ByVal pMaxResults As String = "1000" _
                                            , Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.Bill)
        Dim lv As Integer = 0
        Dim lvV As String = ""
        Dim lvWS As String = ""
        Dim lvWSI As String = ""
        Dim lvSQL As String = Nothing
        Dim lvCntTot As Integer = 0, lvCntThis As Integer = 0
        pOutReason = ""
        Dim aDAR As New List(Of Intuit.Ipp.Data.Bill) '' Declare the return object
        Dim oCol As QueryService(Of Intuit.Ipp.Data.Bill) '' Create a generic tag of IntuitEntity for the return collection
        Dim oColR, oColOR As Object
        oCol = New QueryService(Of Intuit.Ipp.Data.Bill)(theContext) '' Create a query service of IntuitEntity to run the query
        oColR = Nothing
        oColOR = Nothing
        Dim QBOPageSize As String = pMaxResults
        ' An empty pMaxResults leaves the size empty, so no MaxResults clause is appended.
        If QBOPageSize <> "" Then QBOPageSize = QBOPageSizeText(QBOPageSize)
        Dim lvUandOr As String = " WHERE "
        Try
            lvWS = "SELECT * FROM Bill "
            If pId <> "" Then
                lvWS = lvWS & lvUandOr & " Id = '" & EscapeQBOFld(pId) & "' "
                lvUandOr = " AND "
            Else
                If Not aIsNothingOrEmpty(pIDAR, "") Then
                    Dim lvEscIDAR(pIDAR.Length - 1) As String
                    For lvI As Integer = 0 To pIDAR.Length - 1
                        lvEscIDAR(lvI) = EscapeQBOFld(pIDAR(lvI))
                    Next
                    ' Each id is escaped separately and the results are joined into one IN list,
                    ' so ids a and b give Id IN ('a','b').
                    lvWS = lvWS & lvUandOr & " Id IN ('" & Join(lvEscIDAR, "','") & "') "
                    lvUandOr = " AND "
                ElseIf pDocNum <> "" Then
                    lvWSI = ""
                    ' The one-element array runs the quoting loop once, and trimming the trailing
                    ' comma leaves DocNumber = 'x'.
                    For Each lvV In New String() {pDocNum}
                        If lvV <> "" Then lvWSI = lvWSI & "'" & EscapeQBOFld(lvV) & "',"
                    Next
                    lvWSI = Trim(lvWSI)
                    If lvWSI.EndsWith(",") Then lvWSI = Left(lvWSI, Len(lvWSI) - 1)
                    lvWS = lvWS & lvUandOr & " DocNumber = " & lvWSI & " "
                    lvUandOr = " AND "

                ElseIf String.IsNullOrEmpty(pTxnDateFrom) = False OrElse String.IsNullOrEmpty(pTxnDateTo) = False Then

                ElseIf String.IsNullOrEmpty(pModDateFrom) = False OrElse String.IsNullOrEmpty(pModDateTo) = False _
                        OrElse String.IsNullOrEmpty(pModTimeFrom) = False OrElse String.IsNullOrEmpty(pModTimeTo) = False Then

                Else
                    ' This branch is reached only when no id, id list, document number or date
                    ' filter was given. pName adds no condition here; a non-empty name only keeps
                    ' the paid-status filter off.
                    If aIsNil(pName) AndAlso aIsNil(pId) AndAlso aIsNil(pDocNum) Then
                        lvWS = "SELECT * FROM Bill "
                        If pPaidStatus <> enPaidStatus.psAll Then
                            If pPaidStatus = enPaidStatus.psPaidOnly Then
                                lvWS = lvWS & lvUandOr & " Balance = 0 "
                                lvUandOr = " AND "
                            ElseIf pPaidStatus = enPaidStatus.psNotPaidOnly Then
                                lvWS = lvWS & lvUandOr & " Balance <> 0 "
                                lvUandOr = " AND "
                            End If
                        End If
                    End If
                End If
            End If
        Catch exCOM As Exception ''Any COM errors abort and return nothing
            pOutReason = "abapi Bill query failed " & exCOM.Message
            aDAR = Nothing
            GoTo fini
        End Try

        If QBOPageSize <> "" Then
            lvWS = lvWS & " MaxResults " & QBOPageSize
        End If
        lvSQL = ""
        Dim lvPgSz As Integer = Val(QBOPageSize)
        Dim lvPSz As Integer = Val(QBOPageSize)
        Dim aBill As Intuit.Ipp.Data.Bill = Nothing
        Try

            ' The For limit and step are fixed when the loop starts, so the body runs once for any
            ' page size. With 1000 the limit is 999 and the next value would be 1001. An empty
            ' size or a size of 1 gives a limit and step of 1.
            Dim lv1 As Double = Math.Max(Val(QBOPageSize) - 1, 1)
            Dim lvLoop As Double = Math.Max(lvPSz, 1)
            For ll1 As Double = 1 To lv1 Step lvLoop
                ' None of the text this method adds contains %max% or %start%, so these Replace
                ' calls leave its own clauses unchanged.
                lvSQL = Replace(Replace(lvWS, "%max%", QBOPageSize, , , vbTextCompare), "%start%", ll1, , , vbTextCompare)

                oColR = oCol.ExecuteIdsQuery(lvSQL, QueryOperationType.query)

                ' Nothing entries are counted but not added to the list.
                For Each aBill In oColR
                    lvCntTot = lvCntTot + 1 : lvCntThis = lvCntThis + 1
                    If aBill IsNot Nothing Then
                        aDAR.Add(aBill)
                    End If
                Next

                lvV = "AB API Bill Query Sub Loop Start=" & ll1 & " max=" & QBOPageSize & " CntThis=" & lvCntThis _
                        & " SQL=" & lvSQL
                fnDebug(lvV, 5, False, True, True, False, False)
                ' Reassigning lvPSz here does not change the step of the running loop.
                lvPSz = lvCntThis : lvCntThis = 0
            Next
        Catch exCOM As Exception ''Any COM errors abort and return nothing
            pOutReason = "abapi Bill query failed " & exCOM.Message & " SQL=" & lvWS
            aDAR = Nothing
            GoTo fini
        End Try
fini:
        lvV = ""
        ' The exit log reports the raw entry count of the query result, when a result was
        ' returned.
        If oColR IsNot Nothing Then lvV = " ObjCnt=" & oColR.count
        lvV = "AB API Bill Query Exit " & lvV & " Max=" & QBOPageSize & " SQL=" & lvSQL
        fnDebug(lvV, 5, False, True, True, False, False)
        Return aDAR
    End Function

    Private Shared Function QBOPageSizeText(ByVal pMaxResults As String) As String
        Dim lvN As Integer
        ' A trimmed positive integer comes back in plain form, so " 0500 " gives "500". Zero,
        ' negative values, non-numeric text and values too large for Integer fall back to
        ' QBOGetLimit.
        If Integer.TryParse(Trim(pMaxResults), lvN) AndAlso lvN > 0 Then Return lvN.ToString()
        Return QBOGetLimit
    End Function

End Class
