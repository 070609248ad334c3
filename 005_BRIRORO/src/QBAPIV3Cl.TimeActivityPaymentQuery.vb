' Builds Intuit query statements for TimeActivity and Payment records from optional filters, runs
' them through QueryService, and reads the results page by page. Each query function adds
' conditions in a fixed order. sWhere changes from WHERE to AND after the first condition, and
' STARTPOSITION and MaxResults are appended last. The loop then keeps requesting pages until one
' comes back empty. Records go into the returned list and the ByRef collection, while the ByRef
' Id, SyncToken and object end up holding the last record kept. A validation failure returns an
' empty list with pOutReason set, and an exception returns Nothing.
Option Compare Text

Imports DevDefined.OAuth.Common
Imports DevDefined.OAuth.Consumer
Imports System.Web
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports System.Web.ApplicationServices
Imports Intuit.Ipp.QueryFilter


Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Turns an Id array into the body of an IN (...) clause. Each Id is escaped by EscapeQBOFld,
    ''' wrapped in single quotes and joined with commas, so {"12","40"} becomes '12','40'. An empty
    ''' array gives an empty string. Callers only call this when the array is not Nothing.
    ''' </summary>
    Private Shared Function QBOIdList(ByVal pIds As String()) As String
        Dim arQuoted(pIds.Length - 1) As String
        For i As Integer = 0 To pIds.Length - 1
            arQuoted(i) = "'" & CommonStubNew.EscapeQBOFld(pIds(i)) & "'"
        Next
        Return Join(arQuoted, ",")
    End Function

    ''' <summary>
    ''' Accepts the clause only if every character is a letter, digit, dot, comma or space. So
    ''' "TxnDate DESC, DocNumber" passes, but a quote, parenthesis or semicolon fails. This is the
    ''' only check on pSortFld before it is pasted unescaped after ORDERBY. An empty string passes,
    ''' but the caller never sends one.
    ''' </summary>
    Private Shared Function IsQBOSortClause(ByVal pSort As String) As Boolean
        For Each c As Char In pSort
            If Not (Char.IsLetterOrDigit(c) OrElse c = "."c OrElse c = ","c OrElse c = " "c) Then Return False
        Next
        Return True
    End Function

#Region "TimeActivity"
    ''' <summary>
    ''' Returns the matching TimeActivity records. An Id overrides every other filter. Otherwise the
    ''' employee, document number, either a TxnDate range or a LastUpdatedTime range, the Id list,
    ''' the paid status and the sort are combined with AND.
    ''' </summary>
    Public Shared Function QBAPITimeActivityQuerySub(Optional ByVal pName As String = Nothing, Optional pId As String = "", Optional pNameId As String = "", Optional pFullyQualifiedpName As String = "", Optional pDocNum As String = "", Optional pDocNumFrom As String = "", Optional pDocNumTo As String = "",
    Optional ByVal pTxnDateFrom As String = "", Optional pTxnDateTo As String = "",
    Optional ByVal pModDateFrom As String = "", Optional ByVal pModTimeFrom As String = "", Optional pModDateTo As String = "", Optional pModTimeTo As String = "", Optional pCreateDateFrom As String = Nothing,
    Optional pCreateTimeFrom As String = Nothing, Optional pCreateDateTo As String = Nothing, Optional pCreateTimeTo As String = Nothing,
    Optional pIDAR As String() = Nothing, Optional pPaidStatus As enPaidStatus = enPaidStatus.psAll,
      Optional ByRef pOutID As String = "", Optional ByRef pOutSyncToken As String = "", Optional ByRef pOutRetObj As TimeActivity = Nothing, Optional ByRef pOutCollection As Collection = Nothing,
      Optional pSortFld As String = "", Optional pSortOrderDescending As Boolean = False, Optional pDoStartingWith As Boolean = False, Optional pEndingWildCard As String = "", Optional ByRef pOutReason As String = "") As List(Of TimeActivity)
        Dim ndx As Integer = 0
        Dim FldList As String = ""
        Dim sID As String = pId
        Dim strIDAR As String = ""
        Dim sSQL As String = "SELECT * FROM TimeActivity "
        Dim myd As Date
        Dim dInv As Date
        Dim QueryArray As String()
        Dim tLong, nSkipLong, nNSkipLong As Long
        Dim tDouble, nSkip, nNSkip As Double
        Dim sStart As String = QBOGetLimit
        Dim sWhere As String = " WHERE "
        Dim bRange As Boolean

        pOutReason = ""

        CommonStubNew.fnDebug("AB API TimeActivity Query Sub Entered name=" & pName & " Doc=" & pDocNum & " DocFrom=" & pDocNumFrom & " DocTo=" & pDocNumTo & " id=" & pId & " txndatefrom=" & pTxnDateFrom & " txdateto=" & pTxnDateTo & " moddatefrom" & pModDateFrom & " ModTimeFrom=" & pModTimeFrom & " ModDateTo=" & pModDateTo & " ModTimeTo=" & pModTimeTo, 5, False, True, True, False, False)
        ' Only queries without an Id and without an exact document number are paged. VB string
        ' comparison treats Nothing as "", so an omitted Id or document number counts as blank.
        bRange = (pId = "") AndAlso (pDocNum = "")
        ' The ByRef outputs are cleared first, so a failed call never leaves values from an
        ' earlier call in them.
        pOutID = ""
        pOutSyncToken = ""
        pOutRetObj = Nothing
        pOutCollection = Nothing

        Dim oRetCollection As New List(Of TimeActivity)

        Dim svcNew As New QueryService(Of TimeActivity)(theContext)
        Dim vendors = Nothing
        Dim obj As Object = Nothing
        Dim oState As Object
        Dim tstr As String
        Dim sLimit As String

        Dim RetStr As String = ""
        Dim RetAmt As Decimal = 0.0

        Dim sHideStart As String = ""
        Dim sStartingWith As String = ""
        Dim sEndWith As String = ""
        Dim nMyHideStart As Integer = 0
        Dim nQBOSerMaxResult As Integer = 0

        Dim sFldsAgainst As String = ""

        Dim sQueryName As String = pName

        Dim sQueryNameEmp As String
        Dim bGetAll As Boolean
        Dim mEmployee As Employee
        Dim mErrorReason As String = ""

        sLimit = QBOGetLimit
        Try
            ' An Id lookup skips every other filter, including the sort, because that whole block
            ' sits in the Else branch.
            If Not String.IsNullOrEmpty(pId) Then
                sSQL = sSQL & sWhere & " Id = '" & CommonStubNew.EscapeQBOFld(pId) & "' "
                sLimit = "2"
                sWhere = " AND "
            Else
                ' An employee Id given directly is used as it is, and pName is then ignored.
                If Not String.IsNullOrEmpty(pNameId) Then
                    sSQL &= sWhere & " EmployeeRef = '" & CommonStubNew.EscapeQBOFld(pNameId) & "' "
                    sWhere = " AND "
                ElseIf pName <> "" Then 'Optional param not there skips this.
                    ' A colon-qualified name keeps only its last segment for matching, so "A:B:C"
                    ' is matched as "C". The full text is copied to pFullyQualifiedpName.
                    If pName.Contains(":") Then
                        pFullyQualifiedpName = pName
                        Dim arFindOnlyName() As String = Split(pName, ":")
                        pName = arFindOnlyName(arFindOnlyName.Length - 1)
                    End If
                    ' In starting-with mode no EmployeeRef condition is added. The prefix test
                    ' runs later on each record's NameAndId inside the page loop, so every record
                    ' the other filters allow gets read.
                    If pDoStartingWith = True Then
                        'Do nothing because it cannot because the Employee file (not qry) must return something and at this time it does not return anyting with these field. So this query is not fetching that data reliably.
                    Else
                        ' The employee lookup must succeed before EmployeeRef is added, and the
                        ' condition uses pNameId as it stands after this call. The wildcard flag
                        ' is CBool of pEndingWildCard. Text such as "True" converts, but text
                        ' CBool cannot convert raises an exception that the Catch turns into a
                        ' Nothing result.
                        ndx = GetEmployeeNdx(pName, False, True, mEmployee, pNameId, "", "", mErrorReason, "", pDoStartingWith, pEndingWildCard <> "" AndAlso CBool(pEndingWildCard), pOutReason)
                        ' An unknown name returns the empty list, not Nothing, with pOutReason
                        ' explaining why.
                        If ndx < 0 Then
                            pOutReason = "Name was not found " & pName
                            GoTo nextsub
                        End If
                        sSQL = sSQL & sWhere & " EmployeeRef= '" & CommonStubNew.EscapeQBOFld(pNameId) & "' "
                        sWhere = " AND "

                    End If
                End If
                ' If we have a number. search on it. Otherwise we had a Name
                If Not String.IsNullOrEmpty(pDocNum) Then
                    sSQL = sSQL & sWhere & " DocNumber = '" & CommonStubNew.EscapeQBOFld(pDocNum) & "'  "
                    sWhere = " AND "
                Else
                    ' Used only when there is no exact document number. Either bound may be given
                    ' alone, and both bounds include the boundary value.
                    If Not String.IsNullOrEmpty(pDocNumFrom) Then
                        sSQL = sSQL & sWhere & " DocNumber >= '" & CommonStubNew.EscapeQBOFld(pDocNumFrom) & "'  "
                        sWhere = " AND "
                    End If
                    If Not String.IsNullOrEmpty(pDocNumTo) Then
                        sSQL = sSQL & sWhere & " DocNumber <= '" & CommonStubNew.EscapeQBOFld(pDocNumTo) & "'  "
                        sWhere = " AND "
                    End If
                End If


                ' Blank name is not a problem (eg date range)

                If Not String.IsNullOrEmpty(pTxnDateFrom) OrElse Not String.IsNullOrEmpty(pTxnDateTo) Then
                    ' PROCESS A SEARCH ON TxnDate
                    sStart = QBOGetLimit
                    If sSQL = "" Then
                        sSQL = "SELECT * FROM TimeActivity "
                    End If
                    ' IsDate and CDate parse the text with the current culture. The parsed date is
                    ' then written as yyyy-MM-dd, so the query does not depend on how the caller
                    ' typed it. Both bounds are inclusive.
                    If Not String.IsNullOrEmpty(pTxnDateFrom) Then
                        If Not IsDate(pTxnDateFrom) Then
                            pOutReason = "Date From is not a proper date " & pTxnDateFrom
                            GoTo nextsub
                        End If
                        dInv = CDate(pTxnDateFrom)
                        sSQL = sSQL & sWhere & " TxnDate >='" & Replace(Format(dInv, "yyyy-MM-dd"), " ", "T") & "' "
                        sWhere = " AND "
                    End If
                    If Not String.IsNullOrEmpty(pTxnDateTo) Then
                        If Not IsDate(pTxnDateTo) Then
                            pOutReason = "Date To is not a proper date " & pTxnDateTo
                            GoTo nextsub
                        End If
                        dInv = CDate(pTxnDateTo)
                        sSQL = sSQL & sWhere & " TxnDate <='" & Replace(Format(dInv, "yyyy-MM-dd"), " ", "T") & "' "
                        sWhere = " AND "
                    End If
                ElseIf (Not String.IsNullOrEmpty(pModDateFrom) OrElse Not String.IsNullOrEmpty(pModDateTo) OrElse Not String.IsNullOrEmpty(pModTimeFrom)) OrElse Not String.IsNullOrEmpty(pModTimeTo) Then
                    ' LastUpdatedTime filtering happens only when no TxnDate bound was given. A
                    ' mod time passed without its date enters this branch but adds no condition.
                    If Not String.IsNullOrEmpty(pModDateFrom) Then
                        If Not IsDate(pModDateFrom) Then
                            pOutReason = "Mod Date From not a date " & pModDateFrom
                            GoTo nextsub

                        Else

                            If String.IsNullOrEmpty(pModTimeFrom) Then  ' No time (day increment). Will not allow a time less than (it is greater than a day).
                                ' Unlike TxnDate, the date text goes in as typed and is only
                                ' escaped. When a mod time is also given, the bound is the date
                                ' and time together.
                                sSQL = sSQL & sWhere & "MetaData.LastUpdatedTime >= '" & CommonStubNew.EscapeQBOFld(pModDateFrom) & "' "
                                sWhere = " AND "
                            Else
                                ' The date and time are joined with a space and parsed together,
                                ' then formatted as yyyy-MM-dd HH:mm:ss. Swapping the space for T
                                ' gives the ISO form, so a time of 2:30 PM ends in T14:30:00. A
                                ' time that CDate cannot parse throws, and the Catch turns that
                                ' into a Nothing result.
                                sSQL = sSQL & sWhere & "MetaData.LastUpdatedTime >= '" & Replace(Format(CDate(pModDateFrom & " " & pModTimeFrom), "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' "
                                sWhere = " AND "
                            End If

                        End If
                    End If
                    If Not String.IsNullOrEmpty(pModDateTo) Then
                        If Not IsDate(pModDateTo) Then
                            pOutReason = "Mod Date To not a date " & pModDateTo
                            GoTo nextsub
                        Else
                            If String.IsNullOrEmpty(pModTimeTo) Then  ' no time given so a range by day
                                ' Without a time, the upper bound is also the escaped text as
                                ' typed.
                                sSQL = sSQL & sWhere & "MetaData.LastUpdatedTime <= '" & CommonStubNew.EscapeQBOFld(pModDateTo) & "' "
                                sWhere = " AND "
                            Else
                                sSQL = sSQL & sWhere & "MetaData.LastUpdatedTime <= '" & Replace(Format(CDate(pModDateTo & " " & pModTimeTo), "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' "
                                sWhere = " AND "
                            End If
                        End If
                    End If
                Else
                    ' The Id list is applied only when no TxnDate or mod-date bound was given and
                    ' a name or document number is non-blank. An Id list passed with pNameId alone
                    ' adds no condition.
                    If pName = "" AndAlso pId = "" AndAlso pDocNum = "" Then
                        ' All criteria was blank
                    ElseIf pIDAR IsNot Nothing Then ' no date or time passed. Must be name.
                        strIDAR = QBOIdList(pIDAR)
                        sSQL = sSQL & " " & sWhere & " ID IN (" & strIDAR & ")"
                        sWhere = " AND "
                    End If
                End If

                ' Balance is compared with a quoted zero. psAll adds no condition.
                If pPaidStatus = enPaidStatus.psNotPaidOnly Then
                    sSQL = sSQL & sWhere & "Balance > '0' "
                    sWhere = " AND "
                ElseIf pPaidStatus = enPaidStatus.psPaidOnly Then
                    sSQL = sSQL & sWhere & "Balance = '0' "
                    sWhere = " AND "
                End If

                ' ================================= PROCESS Order by CLAUSE
                If pSortFld <> "" Then
                    ' A rejected sort clause returns the empty list with the reason set.
                    If Not IsQBOSortClause(pSortFld) Then
                        pOutReason = "Sort field is not valid " & pSortFld
                        GoTo nextsub
                    End If
                    ' ORDERBY must come before the STARTPOSITION and MaxResults appended after the
                    ' Try.
                    sSQL = sSQL & " ORDERBY " & pSortFld
                    If pSortOrderDescending Then
                        sSQL = sSQL & " DESC "
                    End If
                End If
            End If
        Catch ex As Exception
            ' When there is an inner exception, its message replaces the whole reason, prefix
            ' included. The result is Nothing, which lets callers tell an exception apart from a
            ' validation failure (empty list).
            pOutReason = "abapi TimeActivity query failed " & ex.Message
            If ex.InnerException IsNot Nothing AndAlso ex.InnerException.Message IsNot Nothing Then
                pOutReason = ex.InnerException.Message
            End If
            oRetCollection = Nothing
            GoTo nextsub
        End Try
        ' MaxResults is added whenever the limit is non-empty, and the STARTPOSITION placeholder
        ' only for range queries. With an empty limit neither is added and the statement runs
        ' once.
        If sStart <> "" Then
            If bRange Then sSQL &= " STARTPOSITION %start% "
            sSQL = sSQL & " MaxResults " & sStart & " "
        End If

        ' =====================
        Dim sSQLEx As String = ""
        ' Val("1000") gives 1000. A non-numeric limit would give 0, and every page would repeat
        ' STARTPOSITION 1.
        Dim nChunk As Integer = Val(sStart)
        Try
            If pOutCollection Is Nothing Then
                pOutCollection = New Collection
            End If
            Dim tempTimeActivity As TimeActivity = Nothing
            ' The loop ends on an empty page, after the first page when there is no placeholder,
            ' or after 100000 pages. A final page shorter than nChunk still leads to one more
            ' query, which returns nothing.
            For nPage As Integer = 0 To 99999
                ' Page n starts at n times nChunk plus one, so with the 1000 limit the pages read
                ' STARTPOSITION 1, 1001, 2001 and so on.
                sSQLEx = sSQL.Replace("%start%", Format(nPage * nChunk + 1, "0"))
                sFldsAgainst = "AB API TimeActivity Query Sub SQL=" & sSQLEx
                CommonStubNew.fnDebug(sFldsAgainst, 5, False, True, True, False, False)
                ' The result is held as Object, so count and For Each are resolved at run time,
                ' and each item is converted implicitly to TimeActivity.
                oState = svcNew.ExecuteIdsQuery(sSQLEx)
                If oState IsNot Nothing AndAlso oState.count > 0 Then
                    For Each bo In oState
                        tempTimeActivity = bo
                        ' There is no starting pattern in the API. So it was sent the Name so the name would be in the record if 
                        ' wanted. Just look for it.
                        Dim dotestitem As Boolean = Not pDoStartingWith
                        ' The prefix test is case-insensitive because both sides are uppercased.
                        ' pName here is already reduced to its last colon segment.
                        If pDoStartingWith Then
                            sFldsAgainst = tempTimeActivity.NameAndId.ToUpper
                            dotestitem = sFldsAgainst.StartsWith(pName.ToUpper)
                        End If
                        ' Each kept record goes into both collections. The out Id, SyncToken and
                        ' object are overwritten every time, so they finish as the last record
                        ' kept in page order.
                        If dotestitem = True Then
                            oRetCollection.Add(tempTimeActivity)
                            pOutCollection.Add(tempTimeActivity)
                            pOutRetObj = tempTimeActivity
                            pOutID = tempTimeActivity.Id
                            pOutSyncToken = tempTimeActivity.SyncToken
                        End If
                    Next
                Else
                    Exit For
                End If
                ' Id and exact document number queries have no placeholder, so they stop after the
                ' first page.
                If sSQL.Contains("%start%") = False Then
                    Exit For
                End If
            Next
        Catch ex As Exception
            pOutReason = "abapi TimeActivity query failed " & ex.Message & " SQL=" & sSQL & "///" & sSQLEx
            If ex.InnerException IsNot Nothing AndAlso ex.InnerException.Message IsNot Nothing Then
                pOutReason = ex.InnerException.Message
            End If
            ' A failure partway through returns Nothing. Records added to pOutCollection before
            ' the failure stay there.
            oRetCollection = Nothing
        End Try
' Both the validation GoTo jumps and the exception paths end here. The exit log shows the record
' count, or " none " when the result is Nothing.
nextsub:
        tstr = " none "
        If oRetCollection IsNot Nothing Then
            tstr = oRetCollection.Count
        End If
        CommonStubNew.fnDebug("AB API TimeActivity Query Sub Exit " & tstr & ", Reason=" & pOutReason & " Range=" & bRange, 5, False, True, True, False, False)

        Return oRetCollection
    End Function
#End Region

#Region "Payment"

    ''' <summary>
    ''' Returns matching Payment records. Unlike the TimeActivity query, it resolves a name to a
    ''' customer, matches an exact document number only, ignores modification dates, applies any Id
    ''' list it is given, and has no sort or starting-with filter.
    ''' </summary>
    Public Shared Function QBAPIPaymentQuerySub(Optional ByVal pName As String = Nothing, Optional ByVal pId As String = Nothing,
     Optional pNameId As String = "",
     Optional pFullyQualifiedpName As String = Nothing, Optional pDocNum As String = Nothing,
    Optional ByVal pTxnDateFrom As String = Nothing, Optional pTxnDateTo As String = Nothing,
    Optional ByVal pModDateFrom As String = Nothing, Optional ByVal pModTimeFrom As String = Nothing, Optional pModDateTo As String = Nothing, Optional pModTimeTo As String = Nothing, Optional pCreateDateFrom As String = Nothing,
    Optional pCreateTimeFrom As String = Nothing, Optional pCreateDateTo As String = Nothing, Optional pCreateTimeTo As String = Nothing,
    Optional pIDAR As String() = Nothing, Optional pPaidStatus As enPaidStatus = enPaidStatus.psAll,
      Optional ByRef pOutID As String = "", Optional ByRef pOutSyncToken As String = "", Optional ByRef pOutRetObj As Payment = Nothing, Optional ByRef pOutCollection As Collection = Nothing,
     Optional pDoQueryIfNotInArray As Boolean = True,
    Optional ByRef pOutIsProject As Boolean = False,
      Optional ByRef pOutReason As String = "") As List(Of Payment)
        Dim ndx As Integer = 0
        Dim FldList As String = ""
        Dim sID As String = pId
        Dim strIDAR As String = ""
        Dim sSQL As String = "SELECT * FROM Payment "
        Dim myd As Date
        Dim dInv As Date
        Dim QueryArray As String()
        Dim tLong, nSkipLong, nNSkipLong As Long
        Dim tDouble, nSkip, nNSkip As Double
        Dim sStart As String = QBOGetLimit
        Dim sWhere As String = " WHERE "
        Dim bRange As Boolean

        pOutReason = ""
        ' Reset here so it is False unless the customer lookup below sets it.
        pOutIsProject = False

        CommonStubNew.fnDebug("AB API Payment Query Sub Entered name=" & pName & " Doc=" & pDocNum & " id=" & pId & " txndatefrom=" & pTxnDateFrom & " txdateto=" & pTxnDateTo & " moddatefrom" & pModDateFrom & " ModTimeFrom=" & pModTimeFrom & " ModDateTo=" & pModDateTo & " ModTimeTo=" & pModTimeTo, 5, False, True, True, False, False)
        bRange = (pId = "") AndAlso (pDocNum = "")
        pOutID = ""
        pOutSyncToken = ""
        pOutRetObj = Nothing
        pOutCollection = Nothing

        Dim oRetCollection As New List(Of Payment)

        Dim svcNew As New QueryService(Of Payment)(theContext)
        Dim vendors = Nothing
        Dim obj As Object = Nothing
        Dim oState As Object
        Dim tstr As String
        Dim sLimit As String

        Dim RetStr As String = ""
        Dim RetAmt As Decimal = 0.0

        Dim sHideStart As String = ""
        Dim sStartingWith As String = ""
        Dim sEndWith As String = ""
        Dim nMyHideStart As Integer = 0
        Dim nQBOSerMaxResult As Integer = 0

        Dim sFldsAgainst As String = ""

        Dim sQueryName As String = pName

        Dim sQueryNameEmp As String
        Dim bGetAll As Boolean
        Dim mCustomer As Customer = Nothing
        Dim mErrorReason As String = ""


        sLimit = QBOGetLimit
        Try

            If Not String.IsNullOrEmpty(pId) Then
                ' An Id lookup rebuilds the statement from scratch and skips every other filter.
                sSQL = "SELECT * FROM Payment WHERE Id = '" & CommonStubNew.EscapeQBOFld(pId) & "' "
                sLimit = "2"
                sWhere = " AND "
            Else
                ' If we have a number. search on it. Otherwise we had a Name
                If Not String.IsNullOrEmpty(pName) Then
                    ' Here the name takes precedence over pNameId, which is the reverse of the
                    ' TimeActivity order. pDoQueryIfNotInArray is passed to the customer lookup.
                    ' CustomerRef uses pNameId as it stands after this call.
                    ndx = GetCustomerNdx(pName, pDoQueryIfNotInArray, False, "", True, pNameId, "", mCustomer, mErrorReason, "", False, "", pOutIsProject, pOutReason)
                    If ndx < 0 Then
                        pOutReason = "Name not found " & pName
                        GoTo nextsub
                    End If
                    sSQL = sSQL & sWhere & "  CustomerRef = '" & CommonStubNew.EscapeQBOFld(pNameId) & "' "
                    sWhere = " AND "
                    sLimit = QBOGetLimit
                ElseIf Not String.IsNullOrEmpty(pNameId) Then
                    sSQL = sSQL & sWhere & " CustomerRef = '" & CommonStubNew.EscapeQBOFld(pNameId) & "' "
                    sWhere = " AND "
                End If

                ' Only an exact match is supported. It combines with the customer condition
                ' through AND.
                If Not String.IsNullOrEmpty(pDocNum) Then
                    sSQL = sSQL & sWhere & " DocNumber = '" & CommonStubNew.EscapeQBOFld(pDocNum) & "'  "

                    sWhere = " AND "
                End If


                ' Blank name is not a problem (eg date range)

                If Not String.IsNullOrEmpty(pTxnDateFrom) OrElse Not String.IsNullOrEmpty(pTxnDateTo) Then
                    ' PROCESS A SEARCH ON TxnDate
                    sStart = QBOGetLimit
                    If sSQL = "" Then
                        sSQL = "SELECT * FROM Payment "
                    End If
                    ' Same TxnDate handling as TimeActivity, but the modification-date test below
                    ' is a separate If, not an alternative.
                    If Not String.IsNullOrEmpty(pTxnDateFrom) Then
                        If Not IsDate(pTxnDateFrom) Then
                            pOutReason = "Date From is not a proper date " & pTxnDateFrom
                            GoTo nextsub
                        End If
                        dInv = CDate(pTxnDateFrom)
                        sSQL = sSQL & sWhere & " TxnDate >='" & Replace(Format(dInv, "yyyy-MM-dd"), " ", "T") & "' "
                        sWhere = " AND "
                    End If
                    If Not String.IsNullOrEmpty(pTxnDateTo) Then
                        If Not IsDate(pTxnDateTo) Then
                            pOutReason = "Date To is not a proper date " & pTxnDateTo
                            GoTo nextsub
                        End If
                        dInv = CDate(pTxnDateTo)
                        sSQL = sSQL & sWhere & " TxnDate <='" & Replace(Format(dInv, "yyyy-MM-dd"), " ", "T") & "' "
                        sWhere = " AND "
                    End If
                End If
                If (Not String.IsNullOrEmpty(pModDateFrom) OrElse Not String.IsNullOrEmpty(pModDateTo) OrElse Not String.IsNullOrEmpty(pModTimeFrom)) OrElse Not String.IsNullOrEmpty(pModTimeTo) Then
                    ' Modification dates are not used to filter payments.
                ElseIf pName = "" AndAlso pId = "" AndAlso pDocNum = "" AndAlso sWhere = " WHERE " Then
                    ' Reached only when no condition has been added yet, so the statement stays
                    ' unfiltered. The paid-status and Id-list conditions below can still be added.
                    sSQL = "SELECT * FROM Payment  "
                End If
                If pPaidStatus = enPaidStatus.psNotPaidOnly Then
                    sSQL = sSQL & sWhere & "Balance > '0' "
                    sWhere = " AND "
                ElseIf pPaidStatus = enPaidStatus.psPaidOnly Then
                    sSQL = sSQL & sWhere & "Balance = '0' "
                    sWhere = " AND "
                End If
                ' The Id list is added whenever it is given, whatever other filters are present.
                If pIDAR IsNot Nothing Then
                    strIDAR = QBOIdList(pIDAR)
                    sSQL = sSQL & sWhere & " ID IN (" & strIDAR & ")"
                    sWhere = " AND "
                End If

                If pPaidStatus = enPaidStatus.psNotPaidOnly Then
                    sSQL = sSQL & sWhere & "Balance > '0' "
                    sWhere = " AND "
                ElseIf pPaidStatus = enPaidStatus.psPaidOnly Then
                    sSQL = sSQL & sWhere & "Balance = '0' "
                    sWhere = " AND "
                End If
            End If
            ' Same paging setup as TimeActivity, but here it sits inside the Try, so an error in
            ' it also returns Nothing.
            If sStart <> "" Then
                If bRange Then sSQL &= " STARTPOSITION %start% "
                sSQL = sSQL & " MaxResults " & sStart & " "
            End If

            ' =====================
        Catch ex As Exception
            ' Unlike TimeActivity, only the outer exception message is reported.
            pOutReason = "abapi Payment query failed " & ex.Message
            oRetCollection = Nothing
            GoTo nextsub
        End Try
        Dim sSQLEx As String = ""
        Dim nChunk As Integer = Val(sStart)
        Try
            If pOutCollection Is Nothing Then
                pOutCollection = New Collection
            End If
            Dim tempPayment As Payment = Nothing
            For nPage As Integer = 0 To 99999
                sSQLEx = sSQL.Replace("%start%", Format(nPage * nChunk + 1, "0"))
                sFldsAgainst = "AB API Payment Query Sub SQL=" & sSQLEx
                CommonStubNew.fnDebug(sFldsAgainst, 5, False, True, True, False, False)
                oState = svcNew.ExecuteIdsQuery(sSQLEx)
                If oState IsNot Nothing AndAlso oState.count > 0 Then
                    ' Every returned record is kept, since there is no prefix filter. The out
                    ' values finish as the last record read.
                    For Each bo In oState
                        tempPayment = bo
                        oRetCollection.Add(tempPayment)
                        pOutCollection.Add(tempPayment)
                        pOutRetObj = tempPayment
                        pOutID = tempPayment.Id
                        pOutSyncToken = tempPayment.SyncToken
                    Next
                Else
                    Exit For
                End If
                If sSQL.Contains("%start%") = False Then
                    Exit For
                End If
            Next
        Catch ex As Exception
            pOutReason = "abapi Payment query failed " & ex.Message & " SQL=" & sSQL & "///" & sSQLEx
            ' Records already added to pOutCollection stay there even though the return value
            ' becomes Nothing.
            oRetCollection = Nothing
        End Try
nextsub:
        tstr = " none "
        If oRetCollection IsNot Nothing Then
            tstr = oRetCollection.Count
        End If
        ' Unlike TimeActivity, the exit log does not include pOutReason.
        CommonStubNew.fnDebug("AB API Payment Query Sub Exit " & tstr & " Range=" & bRange, 5, False, True, True, False, False)

        Return oRetCollection
    End Function
#End Region

End Class
