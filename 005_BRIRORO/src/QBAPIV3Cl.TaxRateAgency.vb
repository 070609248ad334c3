' Keeps QuickBooks Online tax agencies and tax rates in shared parallel cache arrays and creates
' new tax rates through the data service. Adding a rate resolves its agency through
' GetTaxAgencyNdx. That routine searches the agency cache and calls QBAPITaxAgencyQuerySub, which
' runs a QBO query and appends each returned agency to the cache through AddTaxAgencyToArray. The
' two add-to-array routines write one slot across their arrays and advance the shared count only
' when appending. Failures are reported through a ByRef reason string and the debug log. Option
' Compare Text makes the = and <> string tests here case-insensitive, but Array.IndexOf is
' unaffected.
Option Compare Text
Imports System.Math
Imports System.DateTime
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Utility
Imports System.Web

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Creates an active tax rate in QBO and returns True only when the service hands back an
    ''' object, whose Id and SyncToken are then copied out. The agency may be given by id or by
    ''' name. When only the name is given, it is resolved to an id and to the cached spelling of the
    ''' name, and both ByRef arguments are updated for the caller.
    ''' </summary>
    Public Shared Function QBAPITaxRateAddSub(ByVal pTaxRate As String, ByVal pRate As String, Optional ByRef pOutInTaxAgency As String = "",
                                              Optional ByRef pOutInTaxAgencyId As String = "",
                                              Optional pDesc As String = "",
                                              Optional ByRef pOutRetObj As Intuit.Ipp.Data.TaxRate = Nothing,
                                              Optional ByRef pOutId As String = "",
                                              Optional ByRef pOutSyncToken As String = "",
                                              Optional ByRef pOutWasAdded As Boolean = False,
                                              Optional ByRef pOutReason As String = "") As Boolean
        Dim retval As Boolean
        ' Out values are reset first, so an early exit through get_out returns blanks rather than
        ' whatever the caller passed in.
        pOutReason = ""
        pOutRetObj = Nothing
        pOutSyncToken = ""
        pOutId = ""
        pOutWasAdded = False
        Dim Ndx As Integer

        Dim newObj As New Intuit.Ipp.Data.TaxRate
        newObj.sparse = True
        newObj.Active = True
        ' ActiveSpecified must accompany Active; the Specified flag is what tells the serializer
        ' to include the value.
        newObj.ActiveSpecified = True
        newObj.Name = pTaxRate
        Dim NewRate As Decimal
        Dim errMsg, InWhere As String

        ' A caller-supplied agency id is used without any lookup, and the name then goes into the
        ' reference unchanged; only a blank id triggers a lookup.
        If pOutInTaxAgencyId = "" Then
            If pOutInTaxAgency = "" Then
                pOutReason = "Agency missing"
                GoTo get_out
            End If
            ' Arguments are positional, so errMsg and InWhere fill the id and sync-token out
            ' slots. The lookup also queries QBO by name, so this call can append the agency to
            ' the cache arrays.
            Ndx = GetTaxAgencyNdx(pOutInTaxAgency, False, True, errMsg, InWhere, Nothing, "", pOutReason)
            ' The name is known to be non-blank here, so a negative index means the QBO query
            ' returned no row (-9992999) or the lookup hit an error. A reason set by the lookup is
            ' kept rather than replaced.
            If Ndx < 0 Then
                If pOutReason = "" Then pOutReason = "Agency not found " & pOutInTaxAgency
                GoTo get_out
            Else
                pOutInTaxAgencyId = TaxAgencyIDAR(Ndx)
                pOutInTaxAgency = TaxAgencyNameAR(Ndx)
            End If
        End If
        newObj.AgencyRef = New Intuit.Ipp.Data.ReferenceType With {.name = pOutInTaxAgency, .Value = pOutInTaxAgencyId}

        ' The rate is parsed only after the agency is resolved, so a bad rate string still costs
        ' an agency lookup. TryParse uses the current culture; for example "8.25" gives 8.25 where
        ' the decimal separator is a period.
        If Not Decimal.TryParse(pRate, NewRate) Then
            pOutReason = "Rate invalid " & pTaxRate
            GoTo get_out
        End If
        newObj.RateValue = NewRate
        newObj.RateValueSpecified = True
        QBSetVal(newObj.Description, pDesc, False, False, False, True, False, -4, "")
        Try
            ' A non-null returned entity is the only success signal.
            pOutRetObj = TheDataService.Add(Of Intuit.Ipp.Data.TaxRate)(newObj)
            retval = pOutRetObj IsNot Nothing
            If retval Then
                pOutId = pOutRetObj.Id
                pOutSyncToken = pOutRetObj.SyncToken
            End If
        Catch ex As Exception
            ' The inner exception text is appended with no separator, so both messages run
            ' together.
            pOutReason = "QB API Tax Rate Add sub Err=" & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & ex.InnerException.Message
            End If
            ' In testing mode execution breaks into the debugger; otherwise the error lives only
            ' in pOutReason and retval stays False.
            If MyTesting Then Stop
        End Try
get_out:
        ' Each exit is logged with the resolved agency name and id, showing which agency the
        ' lookup picked.
        errMsg = "QB API Tax Rate Add Sub Exit " & retval & " " & pOutReason & " name=" & pTaxRate & "/" & pOutId & " rate=" & pRate &
            " Agency=" & pOutInTaxAgency & "/" & pOutInTaxAgencyId
        fnDebug(errMsg, 5, False, True, True, False, False)
        QBAPITaxRateAddSub = retval
    End Function
    ''' <summary>
    ''' Copies a TaxRate into the next free slot of the parallel TaxRate arrays, or overwrites slot
    ''' pNdx when it is zero or more. The name is also registered as a TaxRateCollection key.
    ''' Returns True when the object is non-null and no runtime error occurs, even if the name was
    ''' already in the collection.
    ''' </summary>
    Public Shared Function AddTaxRateToArray(ByVal pTaxRateObj As Intuit.Ipp.Data.TaxRate, Optional pConfirm As Boolean = True, Optional pAddToCollection As Boolean = True, Optional pNdx As Integer = -3,
                                             Optional ByRef pOutReason As String = "") As Boolean
        Dim fname As String
        Dim retval As Boolean

        ' TaxRateNdx is the number of filled slots and so also the index of the next free one; the
        ' default pNdx of -3 selects it.
        Dim workNdx As Integer = TaxRateNdx
        If pNdx > -1 Then
            workNdx = pNdx
        End If
        On Error GoTo bye
        Dim vError As Boolean, vDimSize As Integer

        If pTaxRateObj Is Nothing Then
            pOutReason = "TaxRate is nothing "
        Else
            vError = False
            vDimSize = 20
            fname = ""
            ' Called before any array write, since workNdx may equal the current count, one past
            ' the last filled slot.
            CheckTaxRateBounds(vError, vDimSize, 20, -33, False, False, fname)
            TaxRateNmAR(workNdx) = pTaxRateObj.Name
            TaxRateIdAR(workNdx) = pTaxRateObj.Id
            TaxRateSyncTokenAR(workNdx) = pTaxRateObj.SyncToken
            TaxRateValAR(workNdx) = pTaxRateObj.RateValue
            ' When both times are specified, the last-updated time overwrites the creation time in
            ' the same array.
            If pTaxRateObj.MetaData.CreateTimeSpecified Then
                TaxRateDateTimeCreatedStrAR(workNdx) = pTaxRateObj.MetaData.CreateTime
            End If
            If pTaxRateObj.MetaData.LastUpdatedTimeSpecified Then
                TaxRateDateTimeCreatedStrAR(workNdx) = pTaxRateObj.MetaData.LastUpdatedTime
            End If
            TaxRateConfirmedAR(workNdx) = pConfirm
            If pAddToCollection Then
                ' VB Collection keys compare without regard to case, so "GST" and "gst" collide. A
                ' duplicate only sets a reason; the slot is still written. The stored item is the
                ' current reason text and the key is the name.
                If Not (TaxRateCollection.Contains(TaxRateNmAR(workNdx))) Then
                    TaxRateCollection.Add(pOutReason, TaxRateNmAR(workNdx))
                Else
                    pOutReason = "TaxRate already in collection " & TaxRateNmAR(workNdx)
                End If
            End If
            ' Overwriting a given slot leaves the count alone. For example, with TaxRateNdx 5 and
            ' pNdx -3, slot 5 is filled and the count becomes 6.
            If pNdx < 0 Then
                TaxRateNdx = TaxRateNdx + 1
            End If
            retval = True
        End If
        ' Only failures, or calls that produced a reason such as a duplicate name, are logged.
        If Not retval OrElse pOutReason <> "" Then
            fname = "Add TaxRate To AR exit " & retval & " " & pOutReason
            fnDebug(fname, 5, False, True, True, False, False)
        End If
        AddTaxRateToArray = retval
        Exit Function
' In testing mode L is set to 0 before Stop so it can be changed in the debugger: 0 retries the
' failing line, 1 resumes after it, 2 returns True, and any other value exits returning False.
' Otherwise the error text becomes the reason and the error dialog is raised.
bye:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Add TaxRate To AR Err=" & Ern & " " & Erd
        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Resume Next
            If L = 2 Then
                AddTaxRateToArray = True
                Exit Function
            ElseIf L <> 0 Then
                Exit Function
            End If
        Else
            pOutReason = Msg
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        AddTaxRateToArray = retval
    End Function
    ''' <summary>
    ''' Runs a QBO TaxAgency query, returns the matched agencies, and caches each one. An id filter
    ''' wins over a name filter, and either limits the query to one row. The create and last-updated
    ''' bounds add inclusive conditions. An unparseable date stops before any query and returns an
    ''' empty list with a reason.
    ''' </summary>
    Public Shared Function QBAPITaxAgencyQuerySub(ByVal pName As String,
                                             Optional ByVal pId As String = vbNullString,
                                             Optional pDateTimeCreateFromStr As String = "",
                                             Optional pDateTimeCreateToStr As String = "",
                                             Optional pDateTimeLastUpdatedFromStr As String = "",
                                             Optional pDateTimeLastUpdatedToStr As String = "",
                                             Optional ByRef pOutReason As String = "") _
    As List(Of Intuit.Ipp.Data.TaxAgency)

        Dim ReturnList As New List(Of Intuit.Ipp.Data.TaxAgency)

        Dim retval, doall, b As Boolean
        Dim Aud, WorkId, SQL, Whereou, SQLPre, SQLWhere As String
        Dim queryCtxt As Object
        Dim returnVal As Object

        WorkId = pId
        SQL = Nothing
        Aud = ""
        Whereou = ""
        SQLWhere = ""
        Dim queryResponse As Intuit.Ipp.Exception.IdsException

        Dim QueryLimit As String = QBOGetLimit
        Dim taxAgencyQS As New QueryService(Of Intuit.Ipp.Data.TaxAgency)(theContext)
        returnVal = Nothing
        queryCtxt = Nothing

        doall = pName = "" AndAlso pId = ""
        pOutReason = ""

        SQLPre = " WHERE "
        ' In a web app, an unfiltered request returns an empty list at once without querying.
        If pName = "" AndAlso pId = "" Then
            If ThisIsAWebApp Then
                SQL = "SELECT * FROM TaxAgency "
                If ThisIsAWebApp Then Return ReturnList
            End If
        End If
        If pId <> "" Then
            SQL = "SELECT * FROM TaxAgency WHERE Id = '" & EscapeQBOFld(pId) & "' "
            QueryLimit = "1"
            SQLPre = " AND "
        ElseIf pName <> "" Then
            ' The name is matched against DisplayName, not FullyQualifiedName, after escaping with
            ' EscapeQBOFld.
            SQL = "SELECT * FROM TaxAgency WHERE DisplayName = '" & EscapeQBOFld(pName) & "' "
            SQLPre = " AND "
            QueryLimit = "1"
        Else
            SQL = "SELECT * FROM TaxAgency "
        End If

        If pDateTimeCreateFromStr <> "" Then
            ' DT1 is a shared field, not a local, so each parse overwrites it. SQLPre makes the
            ' first added condition start with WHERE and later ones with AND.
            b = Date.TryParse(pDateTimeCreateFromStr, DT1)
            If Not b Then
                pOutReason = "Invalid Date Time Create From " & pDateTimeCreateFromStr
                GoTo get_out
            End If
            ' Formatting with a space and then replacing it with T gives an ISO 8601 style value,
            ' for example a time of 14:05:09 becomes ...T14:05:09.
            SQL = SQL & SQLPre & " MetaData.CreateTime >='" & Replace(Format(DT1, "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' "
            SQLPre = " AND "
        End If
        If pDateTimeCreateToStr <> "" Then
            b = Date.TryParse(pDateTimeCreateToStr, DT1)
            If Not b Then
                pOutReason = "Invalid Date Time Create To " & pDateTimeCreateToStr
                GoTo get_out
            End If
            SQL = SQL & SQLPre & " MetaData.CreateTime <='" & Replace(Format(DT1, "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' "
            SQLPre = " AND "
        End If
        If pDateTimeLastUpdatedFromStr <> "" Then
            b = Date.TryParse(pDateTimeLastUpdatedFromStr, DT1)
            If Not b Then
                pOutReason = "Invalid Date Time LastUpdatedTime From " & pDateTimeLastUpdatedFromStr
                GoTo get_out
            End If
            SQL = SQL & SQLPre & " MetaData.LastUpdatedTime >='" & Replace(Format(DT1, "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' "
            SQLPre = " AND "
        End If
        If pDateTimeLastUpdatedToStr <> "" Then
            b = Date.TryParse(pDateTimeLastUpdatedToStr, DT1)
            If Not b Then
                pOutReason = "Invalid Date Time LastUpdatedTime To " & pDateTimeLastUpdatedToStr
                GoTo get_out
            End If
            SQL = SQL & SQLPre & " MetaData.LastUpdatedTime <='" & Replace(Format(DT1, "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' "
            SQLPre = " AND "
        End If

        If QueryLimit <> "" Then
            ' Only unfiltered queries page. For example, with a limit of 1000, istart = 2
            ' becomes STARTPOSITION 2001.
            If doall Then SQL = SQL & " STARTPOSITION %start% "
            SQL = SQL & " MaxResults " & QueryLimit & " "
        End If
        ' When QBOGetLimit is blank, neither MaxResults nor the placeholder is added and Val gives
        ' 0, so exactly one query runs.
        Dim iMaxResults As Integer = Val(QueryLimit)
        Dim istart As Integer = 0

        Dim tsql As String
        Dim obj As Intuit.Ipp.Data.TaxAgency
        ' Each pass substitutes the start position: with a limit of 1000, istart 0 gives 1 and
        ' istart 1 gives 1001. The loop ends on a query error, an empty or null page, a query
        ' without the placeholder, or after 100000 pages.
        Do
            tsql = SQL.Replace("%start%", Format((istart * iMaxResults) + 1, "0"))
            Try
                ' Only IdsException is caught; rows from earlier pages are kept and returned with
                ' the reason. returnVal is an Object, so its count and enumeration are resolved
                ' late-bound at run time.
                returnVal = taxAgencyQS.ExecuteIdsQuery(tsql)
            Catch ex As IdsException
                queryResponse = ex
                pOutReason = "AB API TaxAgency Query sub err=" & queryResponse.Message.ToString & " sql=" & tsql & " "
                If queryResponse.InnerException IsNot Nothing Then
                    pOutReason = pOutReason & queryResponse.InnerException.Message
                End If
                Exit Do
            End Try

            If returnVal IsNot Nothing AndAlso returnVal.count > 0 Then
                For Each obj In returnVal
                    ReturnList.Add(obj)
                    ' Each row is appended to the agency cache with pNdx -3, so repeated queries
                    ' for one agency add further slots. The add's result is not acted on, but its
                    ' reason can land in pOutReason.
                    If Not AddTaxAgencyToArray(obj, True, True, -3, pOutReason) Then
                    End If
                    If ReturnList.Count >= 39 Then
                    End If
                Next
            Else
                Exit Do
            End If
            If Not SQL.Contains("%start%") Then Exit Do
            istart = istart + 1
        Loop Until istart > 99999
get_out:
        ' SQL is reused to hold the count text for the exit log.
        SQL = "return is nothing"
        If ReturnList IsNot Nothing Then SQL = "Count=" & ReturnList.Count
        fnDebug("AB API TaxAgency Query Sub Exit " & SQL & " " & pOutReason, 5, False, True, True, False, False)
        QBAPITaxAgencyQuerySub = ReturnList
    End Function
    ''' <summary>
    ''' Finds an agency's slot in the agency cache arrays and copies out the cached id and sync
    ''' token when the slot is non-negative. The search goes by id, then the full-name array, then
    ''' the name array, and QBO is also queried. Results: -20 for a blank name, -1 when not cached
    ''' and no query applies, and -9992999 when a needed query finds nothing, even for a cached
    ''' agency when pDoQueryAlways is set.
    ''' </summary>
    Public Shared Function GetTaxAgencyNdx(ByVal pName As String, Optional pDoQueryAlways As Boolean = False, Optional pDoQueryIfNotInNdx As Boolean = True,
                                           Optional ByRef pOutId As String = "",
                                           Optional ByRef pOutSyncToken As String = "",
                                           Optional ByRef pOutTaxAgencyIfQueried As Intuit.Ipp.Data.TaxAgency = Nothing,
                                           Optional pId As String = "",
                                           Optional ByRef pOutReason As String = "") As Integer
        Dim Ndx, workNdx As Integer
        Dim errMsg, workLookup, workReason, pWorkTaxAgencyName, workFN, workFnUC As String
        Dim newObj As Intuit.Ipp.Data.TaxAgency
        Dim retobj As Boolean

        On Error GoTo bye
        workNdx = -20
        Dim qryresp As List(Of Intuit.Ipp.Data.TaxAgency) = Nothing
        pOutReason = ""
        pOutId = ""
        pOutSyncToken = ""
        pOutTaxAgencyIfQueried = Nothing
        errMsg = "Get TaxAgency Ndx " & pName & " " & pDoQueryAlways & " " & pDoQueryIfNotInNdx &
            " TaxAgency Ndx=" & TaxAgencyNdx & " id=" & pId
        fnDebug(errMsg, 5, False, True, True, False, False)
        workLookup = UCase(pName)
        If pName = "" Then
            pOutReason = "Blank Name"
            GoTo get_out
        End If
        ' A missing full-name array means the cache is not yet set up, so the bounds routine is
        ' called before any lookup.
        If TaxAgencyFNAR Is Nothing Then
            CheckTaxAgencyBounds(True, 20, 1000, -33, False, False, pOutReason)
        End If
        ' A cached id match takes priority over any name match.
        If pId <> "" Then
            workNdx = Array.IndexOf(TaxAgencyIDAR, pId)
        End If
        If workNdx < 0 Then
            workNdx = Array.IndexOf(TaxAgencyFNAR, pName)
        End If
        If workNdx < 0 Then
            Ndx = Array.IndexOf(TaxAgencyFNAR, workLookup)
        End If
        If workNdx < 0 Then
            ' Scans only the filled slots 0 to TaxAgencyNdx - 1, uppercasing both sides so the
            ' match ignores case.
            For Ndx = 0 To TaxAgencyNdx - 1
                If workLookup = UCase(TaxAgencyFNAR(Ndx)) Then
                    workNdx = Ndx
                    Exit For
                End If
            Next Ndx
        End If
        ' Array.IndexOf compares exactly regardless of Option Compare Text, so the name array is
        ' tried as given and then uppercased before the case-insensitive scan.
        If workNdx < 0 Then workNdx = Array.IndexOf(TaxAgencyNameAR, pName)
        If workNdx < 0 Then workNdx = Array.IndexOf(TaxAgencyNameAR, workLookup)
        If workNdx < 0 Then
            For Ndx = 0 To TaxAgencyNdx - 1
                If UCase(TaxAgencyNameAR(Ndx)) = workLookup Then
                    workNdx = Ndx
                    Exit For
                End If
            Next Ndx
        End If
        ' QBO is queried by name on every call; the query itself appends the result to the cache.
        ' Each QBAPITaxAgencyQuerySub call resets pOutReason.
        qryresp = QBAPITaxAgencyQuerySub(pName, Nothing, "", "", "", "", pOutReason)
        ' A second query, by name and id, must return a row or the call fails with -9992999; its
        ' first row goes back in pOutTaxAgencyIfQueried.
        If pDoQueryAlways Then
            qryresp = QBAPITaxAgencyQuerySub(pName, pId, "", "", "", "", pOutReason)
            If aIsNothingOrEmpty(qryresp, "") Then
                workNdx = -9992999
                pOutReason = "Not Found "
                GoTo get_out
            Else
                pOutTaxAgencyIfQueried = qryresp(0)
            End If

        End If
        If workNdx < 0 Then
            If pDoQueryIfNotInNdx Then
                qryresp = QBAPITaxAgencyQuerySub(pName, Nothing, "", "", "", "", pOutReason)
                If aIsNothingOrEmpty(qryresp, "") Then
                    workNdx = -9992999
                Else
                    ' Adding with the negative workNdx appends, so after the count advances the
                    ' new slot is TaxAgencyNdx - 1, which is returned and marked confirmed. If the
                    ' add fails, the index stays negative.
                    If Not (AddTaxAgencyToArray(qryresp(0), True, True, workNdx, pOutReason)) Then
                        pOutReason = "Could not add TaxAgency to array " & pName & " " & pOutReason
                    Else
                        workNdx = TaxAgencyNdx - 1
                        TaxAgencyConfirmedAR(workNdx) = True
                    End If
                End If
            Else
                Ndx = Ndx
            End If
        Else
            ' For a cached agency, the first query row overwrites its slot in place, refreshing
            ' id, sync token and name without changing the count. The slot is confirmed whether or
            ' not a row came back.
            If aIsNothingOrEmpty(qryresp, "") Then

            Else
                If Not (AddTaxAgencyToArray(qryresp(0), True, True, workNdx, pOutReason)) Then
                    Ndx = Ndx
                End If
            End If
            TaxAgencyConfirmedAR(workNdx) = True
        End If
get_out:
        ' The id and token come from the cache slot after any refresh, not straight from the query
        ' result.
        If workNdx > -1 Then
            pOutId = TaxAgencyIDAR(workNdx)
            pOutSyncToken = TaxAgencySyncTokenAR(workNdx)
        End If
        errMsg = "Get TaxAgency Ndx exit " & workNdx & " " & pOutReason
        fnDebug(errMsg, 5, False, True, True, False, False)
        GetTaxAgencyNdx = workNdx
        Exit Function
' In testing mode, 0 retries, 1 returns index 0 and 2 resumes after the failing line. Otherwise
' the reason is set, the error dialog is raised, and the index reached so far is returned.
bye:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get TaxAgency Ndx Err=" & Ern & " " & Erd
        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then
                GetTaxAgencyNdx = 0
                Exit Function
            ElseIf L = 2 Then
                Resume Next
            End If
        End If
        pOutReason = Msg
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        GetTaxAgencyNdx = workNdx
        Exit Function
    End Function
    ''' <summary>
    ''' Caches a TaxAgency with the same slot, count and collection rules as AddTaxRateToArray. The
    ''' stored name is FullyQualifiedName when present, else DisplayName, and the full-name array
    ''' gets the same string.
    ''' </summary>
    Public Shared Function AddTaxAgencyToArray(ByVal pTaxAgency As Intuit.Ipp.Data.TaxAgency, Optional pConfirm As Boolean = True, Optional pAddToCollection As Boolean = True, Optional pNdx As Integer = -3,
                                                Optional ByRef pOutReason As String = "") As Boolean
        Dim fname As String
        Dim retval As Boolean

        Dim workNdx As Integer = TaxAgencyNdx
        If pNdx > -1 Then
            workNdx = pNdx
        End If
        On Error GoTo bye
        Dim vError As Boolean, vDimSize As Integer

        If pTaxAgency Is Nothing Then
            pOutReason = "TaxAgency is nothing "
        Else
            vError = False
            vDimSize = 2000
            fname = ""
            CheckTaxAgencyBounds(vError, vDimSize, 1000, -33, False, False, fname)
            If pTaxAgency.FullyQualifiedName IsNot Nothing Then
                TaxAgencyNameAR(workNdx) = pTaxAgency.FullyQualifiedName
            Else
                TaxAgencyNameAR(workNdx) = pTaxAgency.DisplayName
            End If
            TaxAgencyFNAR(workNdx) = TaxAgencyNameAR(workNdx)
            TaxAgencyIDAR(workNdx) = pTaxAgency.Id
            TaxAgencySyncTokenAR(workNdx) = pTaxAgency.SyncToken
            ' The last-updated time overwrites the creation time when both are specified.
            If pTaxAgency.MetaData.CreateTimeSpecified Then
                TaxAgencyDateTimeCreatedStrAR(workNdx) = pTaxAgency.MetaData.CreateTime
            End If
            If pTaxAgency.MetaData.LastUpdatedTimeSpecified Then
                TaxAgencyDateTimeCreatedStrAR(workNdx) = pTaxAgency.MetaData.LastUpdatedTime
            End If
            TaxAgencyConfirmedAR(workNdx) = pConfirm
            If pAddToCollection Then
                ' Collection keys ignore case; a duplicate name only sets the reason, and the slot
                ' is still written and True returned.
                If Not (TaxAgencyCollection.Contains(TaxAgencyFNAR(workNdx))) Then
                    TaxAgencyCollection.Add(pOutReason, TaxAgencyFNAR(workNdx))
                Else
                    pOutReason = "TaxAgency already in collection " & TaxAgencyFNAR(workNdx)
                End If
            End If
            If pNdx < 0 Then
                TaxAgencyNdx = TaxAgencyNdx + 1
            End If
            retval = True
        End If
        If Not retval OrElse pOutReason <> "" Then
            fname = "Add TaxAgency To AR exit " & retval & " " & pOutReason
            fnDebug(fname, 5, False, True, True, False, False)
        End If
        AddTaxAgencyToArray = retval
        Exit Function
' Same debugger choices as AddTaxRateToArray: 0 retries, 1 resumes next, 2 returns True, any other
' value returns False.
bye:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Add TaxAgency To AR Err=" & Ern & " " & Erd
        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Resume Next
            If L = 2 Then
                AddTaxAgencyToArray = True
                Exit Function
            ElseIf L <> 0 Then
                Exit Function
            End If
        Else
            pOutReason = Msg
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        AddTaxAgencyToArray = retval
    End Function

End Class
