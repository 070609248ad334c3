' Builds QuickBooks Online query text for estimates and invoices from optional filters, sends it
' through a QueryService one page at a time, and returns the matching objects as a list. The same
' functions also fill ByRef outputs with the last record's Id, SyncToken and object, plus a
' Collection of every record, a project flag and a failure reason. Each query function first
' assembles its clauses inside one Try, then pages through results inside a second Try, and both
' paths leave through the finish label, which logs the count. The private helpers escape literal
' values, quote an Id list and vet a sort field before any of these go into the query text. Option
' Compare Text makes the = and <> string tests case-insensitive, and, as in any VB string
' comparison, a Nothing argument counts as "".
Option Compare Text

Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Exception


Imports System.Web


Imports System.Xml.Serialization

Imports DevDefined.OAuth
Imports DevDefined.OAuth.Consumer
Imports DevDefined.OAuth.Framework

Imports Intuit.Ipp.GlobalTaxService

Partial Public Class QBAPIV3Cl
    ''' <summary>
    ''' Applies filters in a fixed priority. A given Id is used alone. Otherwise the customer
    ''' (pNameId first, else pName resolved by GetCustomerNdx) and DocNumber are added, then at most
    ''' one of the transaction-date, modification-date, creation-date or Id-list groups, in that
    ''' order. Returns Nothing after an exception. A validation exit returns the list as it stands,
    ''' empty, with pOutReason set.
    ''' </summary>
    Public Shared Function QBAPIEstimateQuerySub(
    Optional pName As String = Nothing,
    Optional pId As String = "",
    Optional pNameId As String = "",
    Optional pFullyQualifiedpName As String = "",
    Optional pDocNum As String = "",
    Optional pTxnDateFrom As String = "", Optional pTxnDateTo As String = "",
    Optional pModDateFrom As String = "", Optional pModTimeFrom As String = "", Optional pModDateTo As String = "", Optional pModTimeTo As String = "",
    Optional pCreateDateFrom As String = Nothing,
    Optional pCreateTimeFrom As String = Nothing,
    Optional pCreateDateTo As String = Nothing,
    Optional pCreateTimeTo As String = Nothing,
    Optional pIDAR As String() = Nothing,
    Optional pPaidStatus As enPaidStatus = enPaidStatus.psAll,
    Optional ByRef pOutID As String = "",
    Optional ByRef pOutSyncToken As String = "",
    Optional ByRef pOutRetObj As Estimate = Nothing,
    Optional ByRef pOutCollection As Collection = Nothing,
    Optional ByRef pOutIsProject As Boolean = False,
    Optional ByRef pOutReason As String = ""
    ) As List(Of Estimate)
        Dim i As Integer = 0
        Dim IDList As String = ""
        Dim pFullName As String = pId
        Dim Parts() As String
        Dim Sql As String = "SELECT * FROM Estimate "
        Dim DateFrom As DateTime
        Dim DateTo As DateTime

        Dim qryDateFrom As DateTime
        Dim qryDateTo As DateTime
        Dim SA() As String
        Dim SA2() As String
        Dim SA3() As String
        Dim lRecCount As Long
        Dim lAge As Long
        Dim lDays As Long
        Dim dblBalance As Double
        Dim dpdAmt As Double

        Dim lNdx As Long

        ' The page size comes from QBOGetLimit. An empty value leaves out both the STARTPOSITION
        ' and MaxResults clauses.
        Dim MaxPerPage As String = QBOGetLimit
        Dim W As String = " WHERE "
        pOutReason = ""
        pOutIsProject = False
        Dim SA_TableCol() As String
        Dim SA_Values() As String
        Dim bRangeQuery As Boolean
        Dim PageSQL As String

        Dim wMsg As String = "AB API Estimate Query Sub Entered name=" + pName + " Doc=" + pDocNum + " id=" + pId + " txndatefrom=" + pTxnDateFrom + " txdateto=" + pTxnDateTo _
            + " moddatefrom" + pModDateFrom + " ModTimeFrom=" + pModTimeFrom _
            + " ModDateTo=" + pModDateTo + " ModTimeTo=" + pModTimeTo
        fnDebug(wMsg, 5, False, True, True, False, False)
        ' Only requests with neither an Id nor a DocNumber are paged. Those two are treated as
        ' single-page lookups.
        bRangeQuery = (pId = "" And pDocNum = "")

        ' Outputs are cleared first, so an early exit never hands back a caller's earlier values.
        ' pOutCollection stays Nothing if the function leaves before the page loop.
        pOutID = ""
        pOutSyncToken = ""
        pOutRetObj = Nothing
        pOutCollection = Nothing
        Dim QBO As List(Of Estimate) = New List(Of Estimate)
        ' The query service is built on the shared theContext. ExecuteIdsQuery below sends each
        ' page's text through it.
        Dim CustomerQueryService As QueryService(Of Estimate) = New QueryService(Of Estimate)(theContext)
        Dim pageListCollection As Object = Nothing


        Dim pageList As Object = Nothing
        Dim pagedList As Object = Nothing

        Dim sResCheck As String
        Dim resObj As Object
        Dim lDelay = 0
        Dim PWhere = " WHERE "
        Dim IdMaxPerPage As String = QBOGetLimit
        Dim TxnCustomer As Customer
        Dim LogText As String

        Dim bResult As Boolean

Recheck:

        Try
            ' An Id filter is used on its own. Everything in the Else part is skipped, including
            ' the customer, document number, date and Id-list filters.
            If pId <> "" Then
                Sql = Sql & PWhere & " Id = '" & QBOQueryText(pId) & "' "
                IdMaxPerPage = "2"
                PWhere = " AND "
            Else
                ' A known customer Id takes priority over pName, so no name lookup is made when
                ' pNameId is given.
                If pNameId <> "" Then
                    Sql = Sql & PWhere & " CustomerRef = '" & QBOQueryText(pNameId) & "' "
                    PWhere = " AND "
                ElseIf pName <> "" Then
                    ' For a colon-separated name only the last segment is looked up, so
                    ' "Parent:Child" searches for "Child".
                    If pName.Contains(":") Then
                        pFullyQualifiedpName = pName
                        SA = Split(pName, ":", , CompareMethod.Text)
                        pName = SA(SA.Length - 1)
                    End If
                    wMsg = ""
                    TxnCustomer = Nothing
                    LogText = ""
                    ' A negative index means the name was not found. The CustomerRef clause built
                    ' next uses pNameId, which is passed into this lookup together with the
                    ' project flag and reason outputs.
                    i = GetCustomerNdx(pName, True, False, "", True,
                        pNameId, wMsg, TxnCustomer, LogText, "",
                        False, "",
                        pOutIsProject, pOutReason)
                    If i < 0 Then
                        ' This message replaces any reason the lookup itself wrote.
                        pOutReason = "Name was not found " & pName
                        GoTo finish
                    End If

                    Sql = Sql & PWhere & " CustomerRef= '" & QBOQueryText(pNameId) & "' "
                    PWhere = " AND "
                End If

                ' The document number is ANDed with any customer filter, and it does not stop the
                ' date filters below.
                If pDocNum <> "" Then
                    Sql = Sql & PWhere & " DocNumber = '" & QBOQueryText(pDocNum) & "'  "
                    PWhere = " AND "
                End If

                If pTxnDateFrom <> "" Or pTxnDateTo <> "" Then
                    MaxPerPage = QBOGetLimit
                    If Sql = "" Then
                        Sql = "SELECT * FROM Estimate "
                    End If
                    If pTxnDateFrom <> "" Then
                        ' The text is checked with IsDate before CDate, so a bad value ends the
                        ' call with a reason instead of raising an exception.
                        If Not IsDate(pTxnDateFrom) Then
                            pOutReason = "Date From is not a proper date " & pTxnDateFrom
                            GoTo finish

                        End If
                        DateFrom = CDate(pTxnDateFrom)
                        ' The yyyy-MM-dd format keeps only the calendar day. Both bounds therefore
                        ' compare whole days and include the end days.
                        Sql = Sql & PWhere & " TxnDate >='" & Replace(Format(DateFrom, "yyyy-MM-dd"), " ", "T") & "' "
                        PWhere = " AND "
                    End If
                    If pTxnDateTo <> "" Then
                        If Not IsDate(pTxnDateTo) Then
                            pOutReason = "Date To is not a proper date " & pTxnDateTo
                            GoTo finish
                        End If
                        DateTo = CDate(pTxnDateTo)
                        Sql = Sql & PWhere & " TxnDate <='" & Replace(Format(DateTo, "yyyy-MM-dd"), " ", "T") & "' "
                        PWhere = " AND "
                    End If


                ElseIf pModDateFrom <> "" Or pModDateTo <> "" Or pModTimeFrom <> "" Or pModTimeTo <> "" Then
                    ' A modification time given without its date still selects this branch but
                    ' adds no clause for that side.
                    If pModDateFrom <> "" Then
                        If Not IsDate(pModDateFrom) Then
                            pOutReason = "Mod Date From not a date " & pModDateFrom
                            GoTo finish
                        End If
                        ' Without a time, the date text is escaped but not reformatted, so it must
                        ' already be in a form the service accepts. With a time, the two are
                        ' parsed together and written as yyyy-MM-ddTHH:mm:ss. For example, a time
                        ' of "9:05" comes out as T09:05:00.
                        If pModTimeFrom = "" Then
                            Sql = Sql & PWhere & "MetaData.LastUpdatedTime >= '" & QBOQueryText(pModDateFrom) & "' "
                        Else
                            Sql = Sql & PWhere & "MetaData.LastUpdatedTime >= '" & Replace(Format(CDate(pModDateFrom & " " & pModTimeFrom), "yyyy-MM-dd HH':'mm':'ss"), " ", "T") & "' "
                        End If
                        PWhere = " AND "
                    End If
                    If pModDateTo <> "" Then
                        If Not IsDate(pModDateTo) Then
                            pOutReason = "Mod Date To not a date " & pModDateTo
                            GoTo finish
                        End If
                        If pModTimeTo = "" Then
                            Sql = Sql & PWhere & "MetaData.LastUpdatedTime <= '" & QBOQueryText(pModDateTo) & "' "
                        Else
                            Sql = Sql & PWhere & "MetaData.LastUpdatedTime <= '" & Replace(Format(CDate(pModDateTo & " " & pModTimeTo), "yyyy-MM-dd HH':'mm':'ss"), " ", "T") & "' "
                        End If
                        PWhere = " AND "
                    End If
                ElseIf pCreateDateFrom <> "" Or pCreateDateTo <> "" Then
                    If pCreateDateFrom <> "" Then
                        ' Create dates get no IsDate check. Unparseable text makes CDate throw,
                        ' which the Catch below turns into a Nothing result with a reason. Trim
                        ' removes the trailing space when no time is given, so the bound is parsed
                        ' as midnight.
                        Sql = Sql & PWhere & "MetaData.CreateTime >= '" & Replace(Format(CDate(Trim(pCreateDateFrom & " " & pCreateTimeFrom)), "yyyy-MM-dd HH':'mm':'ss"), " ", "T") & "' "
                        PWhere = " AND "
                    End If
                    If pCreateDateTo <> "" Then
                        Sql = Sql & PWhere & "MetaData.CreateTime <= '" & Replace(Format(CDate(Trim(pCreateDateTo & " " & pCreateTimeTo)), "yyyy-MM-dd HH':'mm':'ss"), " ", "T") & "' "
                        PWhere = " AND "
                    End If

                Else
                    ' When no name, Id, document number or Id array is given, the jump skips only
                    ' the Id-list step. The query then runs with whatever clauses already exist.
                    If pName = "" And pId = "" And pDocNum = "" And pIDAR Is Nothing Then
                        GoTo CheckAgain
                    End If


                    If pIDAR IsNot Nothing Then
                        IDList = QBOQueryIdList(pIDAR)
                        ' Only reached when no date group applied. QBOQueryIdList turns the array
                        ' into quoted, escaped values separated by commas.
                        Sql = Sql & " " & PWhere & " ID IN (" & IDList & ")"
                        PWhere = " AND "
                    End If
                End If
CheckAgain:
                bResult = False

            End If

            ' Paging clauses go after every filter. The %start% placeholder stays in the template
            ' and is filled in for each page inside the loop.
            If MaxPerPage <> "" Then
                If bRangeQuery Then
                    Sql = Sql & " STARTPOSITION %start% "
                End If
                Sql = Sql & " MaxResults " & MaxPerPage & " "
            End If

            If pName <> "" Then
                If Sql <> "" Then
                End If
            End If

        Catch ex As Exception
            ' An inner exception's message replaces the whole reason, including the prefix.
            pOutReason = "abapi Estimate query failed " & ex.Message
            If ex.InnerException IsNot Nothing AndAlso ex.InnerException.Message IsNot Nothing Then
                pOutReason = ex.InnerException.Message
            End If
            QBO = Nothing
            GoTo finish
        End Try
        PageSQL = ""
        ' Val turns an empty limit into 0. That case does no harm, because without a limit there
        ' is no placeholder and the loop stops after one pass.
        Dim dblPageSize As Integer = Val(MaxPerPage)
        Try
            ' pOutCollection was cleared on entry, so this always creates a new Collection for the
            ' caller.
            If pOutCollection Is Nothing Then
                pOutCollection = New Collection
            End If
            Dim pListCollection As Estimate = Nothing
            For jj As Integer = 0 To 99999
                ' The page start is page number times page size plus one, so with a size of 1000 the starts
                ' are 1, 1001, 2001. Only range queries have the placeholder to fill; other
                ' queries run unchanged.
                PageSQL = Sql.Replace("%start%", Format(jj * dblPageSize + 1, "0"))
                LogText = "AB API Estimate Query Sub SQL=" & PageSQL
                fnDebug(LogText, 5, False, True, True, False, False)
                ' The page result is held as Object, so .count and the For Each below are resolved
                ' at run time.
                pageListCollection = CustomerQueryService.ExecuteIdsQuery(PageSQL)

                ' Only an empty or Nothing page ends a range query; a short page does not. For
                ' example, 1500 estimates at 1000 per page take three requests starting at 1, 1001
                ' and 2001, and the third returns nothing.
                If pageListCollection IsNot Nothing AndAlso pageListCollection.count > 0 Then
                    For Each pListCollection In pageListCollection


                        If pPaidStatus = enPaidStatus.psNotPaidOnly Then


                            If pListCollection.LinkedTxn Is Nothing Then
                            End If
                        End If
                        ' Each record goes into both the list and the Collection. The single-value
                        ' outputs are overwritten every time, so afterwards they describe the last
                        ' record of the last non-empty page, which for an Id query is the match
                        ' itself.
                        QBO.Add(pListCollection)
                        pOutCollection.Add(pListCollection)
                        pOutRetObj = pListCollection
                        pOutID = pListCollection.Id
                        pOutSyncToken = pListCollection.SyncToken
                    Next
                Else
                    Exit For
                End If
                ' Queries without the placeholder are single-page lookups and stop after one pass.
                If Sql.Contains("%start%") = False Then
                    Exit For
                End If
            Next

        Catch exH As Exception
            ' The reason includes both the template and the page text that failed. Records added
            ' from earlier pages stay in pOutCollection even though the returned list becomes
            ' Nothing.
            pOutReason = "abapi Estimate query failed " & exH.Message & " SQL=" & Sql & "///" & PageSQL
            If exH.InnerException IsNot Nothing AndAlso exH.InnerException.Message IsNot Nothing Then
                pOutReason = exH.InnerException.Message
            End If
            QBO = Nothing
        End Try
finish:
        ' lCnt reads " none " when an exception cleared the list. Otherwise it holds the count as
        ' text for the exit log.
        Dim lCnt As String = " none "
        If QBO IsNot Nothing Then
            lCnt = QBO.Count
        End If
        LogText = "AB API Estimate Query Sub Exit " & lCnt & " Range=" & bRangeQuery
        fnDebug(LogText, 5, False, True, True, False, False)
        Return QBO
    End Function
    ''' <summary>
    ''' Works like the estimate query, plus a DocNumber range, a Balance-based paid filter, an
    ''' optional ORDERBY, and a case-insensitive customer-name prefix match done after fetching.
    ''' Returns Nothing after an exception, and the list, possibly empty, on a validation exit.
    ''' </summary>
    Public Shared Function QBAPIInvoiceQuerySub(
        Optional pName As String = Nothing,
        Optional pId As String = "",
        Optional pNameId As String = "",
        Optional pFullyQualifiedpName As String = "",
        Optional pDocNum As String = "",
        Optional pDocNumFrom As String = "", Optional pDocNumTo As String = "",
        Optional pTxnDateFrom As String = "", Optional pTxnDateTo As String = "",
        Optional pModDateFrom As String = "", Optional pModTimeFrom As String = "", Optional pModDateTo As String = "", Optional pModTimeTo As String = "",
        Optional pCreateDateFrom As String = Nothing,
        Optional pCreateTimeFrom As String = Nothing,
        Optional pCreateDateTo As String = Nothing,
        Optional pCreateTimeTo As String = Nothing,
        Optional pIDAR As String() = Nothing,
        Optional pPaidStatus As enPaidStatus = enPaidStatus.psAll,
        Optional ByRef pOutID As String = "",
        Optional ByRef pOutSyncToken As String = "",
        Optional ByRef pOutRetObj As Invoice = Nothing,
        Optional ByRef pOutCollection As Collection = Nothing,
        Optional pSortFld As String = "",
        Optional pSortOrderDescending As Boolean = False, Optional pDoStartingWith As Boolean = False, Optional pEndingWildCard As String = "",
        Optional ByRef pOutIsProject As Boolean = False,
        Optional ByRef pOutReason As String = ""
        ) As List(Of Invoice)
        Dim i As Integer = 0
        Dim IDList As String = ""
        Dim pFullName As String = pId
        Dim Parts() As String
        Dim Sql As String = "SELECT * FROM Invoice "
        Dim DateFrom As DateTime
        Dim DateTo As DateTime

        Dim qryDateFrom As DateTime
        Dim qryDateTo As DateTime
        Dim SA() As String
        Dim SA2() As String
        Dim SA3() As String
        Dim lRecCount As Long
        Dim lAge As Long
        Dim lDays As Long
        Dim dblBalance As Double
        Dim dpdAmt As Double

        Dim lNdx As Long

        Dim MaxPerPage As String = QBOGetLimit
        Dim W As String = " WHERE "
        pOutReason = ""
        pOutIsProject = False
        Dim SA_TableCol() As String
        Dim SA_Values() As String
        Dim bRangeQuery As Boolean
        Dim PageSQL As String

        Dim wMsg As String = "AB API Invoice Query Sub Entered name=" + pName + " Doc=" + pDocNum + " DocFrom=" + pDocNumFrom + " DocTo=" + pDocNumTo + " id=" + pId + " txndatefrom=" + pTxnDateFrom + " txdateto=" + pTxnDateTo _
            + " moddatefrom" + pModDateFrom + " ModTimeFrom=" + pModTimeFrom _
            + " ModDateTo=" + pModDateTo + " ModTimeTo=" + pModTimeTo
        fnDebug(wMsg, 5, False, True, True, False, False)
        ' DocNumFrom and DocNumTo do not count here, so document-number ranges are paged like
        ' other range queries.
        bRangeQuery = (pId = "" And pDocNum = "")

        pOutID = ""
        pOutSyncToken = ""
        pOutRetObj = Nothing
        pOutCollection = Nothing
        Dim QBO As List(Of Invoice) = New List(Of Invoice)
        Dim CustomerQueryService As QueryService(Of Invoice) = New QueryService(Of Invoice)(theContext)
        Dim pageListCollection As Object = Nothing


        Dim pageList As Object = Nothing
        Dim pagedList As Object = Nothing

        Dim sResCheck As String
        Dim resObj As Object
        Dim lDelay = 0
        Dim PWhere = " WHERE "
        Dim IdMaxPerPage As String = QBOGetLimit
        Dim TxnCustomer As Customer
        Dim LogText As String

        Dim bResult As Boolean

Recheck:

        Try
            If pId <> "" Then
                Sql = Sql & PWhere & " Id = '" & QBOQueryText(pId) & "' "
                IdMaxPerPage = "2"
                PWhere = " AND "
            Else
                If pNameId <> "" Then
                    Sql = Sql & PWhere & " CustomerRef = '" & QBOQueryText(pNameId) & "' "
                    PWhere = " AND "
                ElseIf pName <> "" Then
                    If pName.Contains(":") Then
                        pFullyQualifiedpName = pName
                        SA = Split(pName, ":", , CompareMethod.Text)
                        pName = SA(SA.Length - 1)
                    End If
                    ' With pDoStartingWith there is no lookup and no CustomerRef clause. The
                    ' service returns invoices for every customer that pass the other filters, and
                    ' the prefix test in the page loop discards the rest.
                    If pDoStartingWith Then

                    Else
                        wMsg = ""
                        TxnCustomer = Nothing
                        LogText = ""
                        ' pEndingWildCard only reaches the lookup on this path, where
                        ' pDoStartingWith is always False.
                        i = GetCustomerNdx(pName, True, False, "", True,
                                pNameId, wMsg, TxnCustomer, LogText, "",
                                pDoStartingWith, pEndingWildCard,
                                pOutIsProject, pOutReason)
                        If i < 0 Then
                            pOutReason = "Name was not found " & pName
                            GoTo finish
                        End If

                        Sql = Sql & PWhere & " CustomerRef= '" & QBOQueryText(pNameId) & "' "
                        PWhere = " AND "
                    End If
                End If

                ' An exact DocNumber overrides the range. Either range bound may be given alone,
                ' and both are inclusive.
                If pDocNum <> "" Then
                    Sql = Sql & PWhere & " DocNumber = '" & QBOQueryText(pDocNum) & "'  "
                    PWhere = " AND "
                Else
                    If pDocNumFrom <> "" Then
                        Sql = Sql & PWhere & " DocNumber >= '" & QBOQueryText(pDocNumFrom) & "'  "
                        PWhere = " AND "
                    End If
                    If pDocNumTo <> "" Then
                        Sql = Sql & PWhere & " DocNumber <= '" & QBOQueryText(pDocNumTo) & "'  "
                        PWhere = " AND "
                    End If
                End If

                ' Transaction dates take precedence over modification dates, and those over create
                ' dates. When either transaction date is given, the modification-date, create-date
                ' and ID-list branches are not used.
                If pTxnDateFrom <> "" Or pTxnDateTo <> "" Then
                    MaxPerPage = QBOGetLimit
                    If Sql = "" Then
                        Sql = "SELECT * FROM Invoice "
                    End If
                    If pTxnDateFrom <> "" Then
                        If Not IsDate(pTxnDateFrom) Then
                            pOutReason = "Date From is not a proper date " & pTxnDateFrom
                            GoTo finish

                        End If
                        DateFrom = CDate(pTxnDateFrom)
                        Sql = Sql & PWhere & " TxnDate >='" & Replace(Format(DateFrom, "yyyy-MM-dd"), " ", "T") & "' "
                        PWhere = " AND "
                    End If
                    If pTxnDateTo <> "" Then
                        If Not IsDate(pTxnDateTo) Then
                            pOutReason = "Date To is not a proper date " & pTxnDateTo
                            GoTo finish
                        End If
                        DateTo = CDate(pTxnDateTo)
                        Sql = Sql & PWhere & " TxnDate <='" & Replace(Format(DateTo, "yyyy-MM-dd"), " ", "T") & "' "
                        PWhere = " AND "
                    End If


                ElseIf pModDateFrom <> "" Or pModDateTo <> "" Or pModTimeFrom <> "" Or pModTimeTo <> "" Then

                    ' The modification-date rules match the estimate query. A time without its
                    ' date adds nothing, and a date without a time is sent as escaped text.
                    If pModDateFrom <> "" Then
                        If Not IsDate(pModDateFrom) Then
                            pOutReason = "Mod Date From not a date " & pModDateFrom
                            GoTo finish
                        End If
                        If pModTimeFrom = "" Then
                            Sql = Sql & PWhere & "MetaData.LastUpdatedTime >= '" & QBOQueryText(pModDateFrom) & "' "
                        Else
                            ' With a time, the date and the time are sent as one date-time.
                            Sql = Sql & PWhere & "MetaData.LastUpdatedTime >= '" & Replace(Format(CDate(pModDateFrom & " " & pModTimeFrom), "yyyy-MM-dd HH':'mm':'ss"), " ", "T") & "' "
                        End If
                        PWhere = " AND "
                    End If

                    If pModDateTo <> "" Then
                        If Not IsDate(pModDateTo) Then
                            pOutReason = "Mod Date To not a date " & pModDateTo
                            GoTo finish
                        End If
                        If pModTimeTo = "" Then
                            Sql = Sql & PWhere & "MetaData.LastUpdatedTime <= '" & QBOQueryText(pModDateTo) & "' "
                        Else
                            Sql = Sql & PWhere & "MetaData.LastUpdatedTime <= '" & Replace(Format(CDate(pModDateTo & " " & pModTimeTo), "yyyy-MM-dd HH':'mm':'ss"), " ", "T") & "' "
                        End If
                        PWhere = " AND "
                    End If
                ElseIf pCreateDateFrom <> "" Or pCreateDateTo <> "" Then
                    ' A create date is sent with its time, when one is given, as one date-time.
                    If pCreateDateFrom <> "" Then
                        ' A create date that CDate cannot parse throws, and the first Catch turns
                        ' it into a Nothing result with a reason.
                        Sql = Sql & PWhere & "MetaData.CreateTime >= '" & Replace(Format(CDate(Trim(pCreateDateFrom & " " & pCreateTimeFrom)), "yyyy-MM-dd HH':'mm':'ss"), " ", "T") & "' "
                        PWhere = " AND "
                    End If
                    If pCreateDateTo <> "" Then
                        Sql = Sql & PWhere & "MetaData.CreateTime <= '" & Replace(Format(CDate(Trim(pCreateDateTo & " " & pCreateTimeTo)), "yyyy-MM-dd HH':'mm':'ss"), " ", "T") & "' "
                        PWhere = " AND "
                    End If
                Else
                    If pName = "" And pId = "" And pDocNum = "" And pIDAR Is Nothing Then
                        GoTo CheckAgain
                    End If


                    ' Only reached when no date group applied. Each Id is escaped and quoted
                    ' before joining.
                    If pIDAR IsNot Nothing Then
                        IDList = QBOQueryIdList(pIDAR)
                        Sql = Sql & " " & PWhere & " ID IN (" & IDList & ")"
                        PWhere = " AND "
                    End If
                End If
CheckAgain:
                ' Every non-Id query reaches this point, including one that jumped past the Id
                ' list. psNotPaidOnly keeps invoices with a positive Balance, psPaidOnly keeps a
                ' zero Balance, and psAll adds nothing.
                If pPaidStatus = enPaidStatus.psNotPaidOnly Then
                    Sql = Sql & PWhere & "Balance > '0' "
                    PWhere = " AND "
                ElseIf pPaidStatus = enPaidStatus.psPaidOnly Then
                    Sql = Sql & PWhere & "Balance = '0' "
                    PWhere = " AND "
                End If
                If pSortFld <> "" Then
                    ' The sort field goes into the query unquoted, so only letters, digits, dots
                    ' and underscores are accepted. "MetaData.CreateTime" passes, but "TxnDate
                    ' DESC" fails on its space; the direction comes only from
                    ' pSortOrderDescending.
                    If Not IsQBOFieldName(pSortFld.Trim()) Then
                        pOutReason = "Sort field is not a field name " & pSortFld
                        GoTo finish
                    End If
                    Sql = Sql & " ORDERBY " & pSortFld.Trim()
                    If pSortOrderDescending Then
                        Sql = Sql & " DESC "
                    End If
                End If


            End If

            ' Paging clauses follow ORDERBY, so each page is cut from the sorted order.
            If MaxPerPage <> "" Then
                If bRangeQuery Then
                    Sql = Sql & " STARTPOSITION %start% "
                End If
                Sql = Sql & " MaxResults " & MaxPerPage & " "
            End If

            If pName <> "" Then
                If Sql <> "" Then
                End If
            End If

        Catch ex As Exception
            pOutReason = "abapi Invoice query failed " & ex.Message
            If ex.InnerException IsNot Nothing AndAlso ex.InnerException.Message IsNot Nothing Then
                pOutReason = ex.InnerException.Message
            End If
            QBO = Nothing
            GoTo finish
        End Try
        PageSQL = ""
        Dim dblPageSize As Integer = Val(MaxPerPage)
        Try
            If pOutCollection Is Nothing Then
                pOutCollection = New Collection
            End If
            Dim pListCollection As Invoice = Nothing
            For jj As Integer = 0 To 99999
                ' Each page starts at its page number times the page size plus one. Queries
                ' without the placeholder run unchanged.
                PageSQL = Sql.Replace("%start%", Format(jj * dblPageSize + 1, "0"))
                LogText = "AB API Invoice Query Sub SQL=" & PageSQL
                fnDebug(LogText, 5, False, True, True, False, False)
                pageListCollection = CustomerQueryService.ExecuteIdsQuery(PageSQL)

                If pageListCollection IsNot Nothing AndAlso pageListCollection.count > 0 Then
                    For Each pListCollection In pageListCollection


                        If pPaidStatus = enPaidStatus.psNotPaidOnly Then


                            If pListCollection.LinkedTxn Is Nothing Then
                            End If
                        End If
                        ' bIsOK is True when prefix matching is off. When it is on, both the
                        ' invoice's customer name and pName are upper-cased, so a pName of "ab"
                        ' keeps an invoice whose customer name starts with "Abc".
                        Dim bIsOK As Boolean = Not pDoStartingWith
                        If pDoStartingWith Then
                            IDList = pListCollection.CustomerRef.name.ToUpper
                            bIsOK = IDList.StartsWith(pName.ToUpper)
                        End If

                        ' Outputs are updated only for kept invoices. A page whose invoices are
                        ' all discarded still counts as non-empty and does not end the loop.
                        If bIsOK Then
                            QBO.Add(pListCollection)
                            pOutCollection.Add(pListCollection)
                            pOutRetObj = pListCollection
                            pOutID = pListCollection.Id
                            pOutSyncToken = pListCollection.SyncToken
                        End If
                    Next
                Else
                    Exit For
                End If
                If Sql.Contains("%start%") = False Then
                    Exit For
                End If
            Next

        Catch exH As Exception
            ' As in the estimate query, records from earlier pages stay in pOutCollection while
            ' the returned list becomes Nothing.
            pOutReason = "abapi Invoice query failed " & exH.Message & " SQL=" & Sql & "///" & PageSQL
            If exH.InnerException IsNot Nothing AndAlso exH.InnerException.Message IsNot Nothing Then
                pOutReason = exH.InnerException.Message
            End If
            QBO = Nothing
        End Try
finish:
        Dim lCnt As String = " none "
        If QBO IsNot Nothing Then
            lCnt = QBO.Count
        End If
        ' Unlike the estimate exit log, this one includes pOutReason.
        LogText = "AB API Invoice Query Sub Exit " & lCnt & ", Reason=" & pOutReason & " Range=" & bRangeQuery
        fnDebug(LogText, 5, False, True, True, False, False)
        Return QBO
    End Function

    ''' <summary>
    ''' Escapes a value for a single-quoted literal and turns Nothing into "". Backslashes are
    ''' doubled before quotes are escaped, so the backslash added before a quote is not doubled
    ''' again. For example, a\b'c becomes a\\b\'c.
    ''' </summary>
    Private Shared Function QBOQueryText(ByVal pValue As String) As String
        If pValue Is Nothing Then
            Return ""
        End If
        Return pValue.Replace("\", "\\").Replace("'", "\'")
    End Function

    ''' <summary>
    ''' Produces the text inside the IN parentheses. The array {"1","2"} becomes '1','2', and an
    ''' empty array gives empty text. Both callers pass only a non-Nothing array.
    ''' </summary>
    Private Shared Function QBOQueryIdList(ByVal pIds As String()) As String
        Dim QuotedIds As New List(Of String)
        For Each sId As String In pIds
            QuotedIds.Add("'" & QBOQueryText(sId) & "'")
        Next
        Return String.Join(",", QuotedIds)
    End Function

    ''' <summary>
    ''' Rejects Nothing, empty text, and any character other than a letter, digit, dot or
    ''' underscore. Char.IsLetterOrDigit also accepts non-Latin letters and digits.
    ''' </summary>
    Private Shared Function IsQBOFieldName(ByVal pField As String) As Boolean
        If pField Is Nothing OrElse pField.Length = 0 Then
            Return False
        End If
        For Each c As Char In pField
            If Not (Char.IsLetterOrDigit(c) OrElse c = "."c OrElse c = "_"c) Then
                Return False
            End If
        Next
        Return True
    End Function

End Class
