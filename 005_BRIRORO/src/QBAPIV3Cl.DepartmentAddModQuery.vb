' Creates, updates and looks up QuickBooks Online departments, and lists company currencies, as
' shared functions that use the shared Intuit context and data service (theContext,
' TheDataService). The add function splits a colon-separated full name, looks up the parent
' through the query function, and adds any missing parents by recursion before it adds the leaf
' with a parent reference. Query and add record each returned department in the shared department
' arrays through AddToDepartmentArrayFromObj. After a successful update, the modify function
' removes the old entry from those arrays by its fully qualified name. The currency query either
' runs a filtered statement through the query service or parses the raw XML text of a REST call by
' string search. Option Compare Text makes = and <> ignore case, so name and empty-string tests
' here are case-insensitive, but .NET calls such as Contains, IndexOf and Array.IndexOf still
' compare exactly.
Option Compare Text

Imports System.Collections.ObjectModel
Imports System.Collections.Generic
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Security
Imports DevDefined.OAuth
Imports DevDefined.OAuth.Consumer
Imports DevDefined.OAuth.Framework
Imports DevDefined.OAuth.Logging
Imports DevDefined.OAuth.Storage
Imports DevDefined.OAuth.Storage.Basic
Imports System.Web.ApplicationServices
Imports Intuit.Ipp.GlobalTaxService

Partial Public Class QBAPIV3Cl


    ''' <summary>
    ''' Returns True only when the data service returns the added object, and then sets pOutID and
    ''' pOutSyncToken from it. A name such as "A:B:C" creates "C" under "A:B", and any ancestor that
    ''' does not exist yet is added first by recursion.
    ''' </summary>
    Public Shared Function QBAPIDepartmentAddSub(ByVal pName As String, Optional ByVal pParent As String = "", Optional ByRef pOutID As String = "", Optional ByRef pOutSyncToken As String = "",
                                                         Optional ByRef pOutRetObj As Intuit.Ipp.Data.Department = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        ' Static, so one counter is shared by every call, including recursive ones; it only shows
        ' nesting depth in the exit log.
        Static Level As Integer
        Dim SQL As String = Nothing
        Dim TmpErrorLogText As String
        ' Any runtime error, including an exception from the query or from Add, jumps to L2, which
        ' builds a reason and normally resumes at L1 so the call still logs and returns False.
        On Error GoTo L2

        pOutReason = ""
        pOutID = ""
        pOutSyncToken = ""
        pOutRetObj = New Intuit.Ipp.Data.Department
        ' Removes one space on either side of each colon, so "Sales : East" becomes "Sales:East"
        ' before the split below.
        pName = Replace(Replace(pName, " :", ":"), ": ", ":")

        ' The check applies only once ThePreferences is loaded; with no preferences the add goes
        ' ahead.
        If ThePreferences IsNot Nothing AndAlso Not DepartmentSupported Then
            pOutReason = "Department/locations not supported per preferences"
            GoTo L1
        End If
        'fix misspaced names (:x:)
        Dim tmpName As String = Trim(pName)
        Dim ParentName As String
        Dim tpFQN As String

        If pName = "" Then
            pOutReason = "Department Name Missing "
            GoTo L1
        End If


        Level += 1

        Dim SubPFN As String = ""
        Dim SubPSyncToken As String = ""
        'See if have a parent

        If pName.Contains(":") Then
            ' For "A:B:C" the split gives {"A","B","C"}; the last part becomes the new
            ' department's own name, ReDim Preserve drops it, and Join rebuilds "A:B" as the
            ' parent's full name.
            sAR = Split(pName, ":")
            tmpName = sAR.Last
            ReDim Preserve sAR(sAR.Length - 2)
            ParentName = Join(sAR, ":")
            tpFQN = ParentName
            Dim tmpOutID As String = ""
            Dim tmpOutSyncToken As String = ""
            ' For "A:B" the parent "A" has no colon and is looked up by Name; for "A:B:C" the
            ' parent "A:B" is looked up by FullyQualifiedName. Found rows are also cached by the
            ' query.
            Dim RetObj As List(Of Department) = QBAPIDepartmentQuerySub(tpFQN, Nothing, tmpOutID, tmpOutSyncToken, Nothing, pOutReason)
            ' A Nothing list, or an empty list with a reason set by the query's exception handler,
            ' counts as a failed lookup; an empty list with no reason only means the parent does
            ' not exist yet.
            If RetObj Is Nothing OrElse (RetObj.Count = 0 AndAlso pOutReason <> "") Then
                pOutReason = "Department Parent Query failed Name=" & pName & " Parent=" & ParentName & " " & pOutReason
                GoTo L1
            End If
            tmpOutSyncToken = ""
            ' When no parent is found, the recursive call adds it, together with its own missing
            ' ancestors, and returns its new Id in SubPFN for the ParentRef below.
            If aIsNothingOrEmpty(RetObj, tmpOutSyncToken) Then
                'see if have to add parent 
                If Not QBAPIDepartmentAddSub(ParentName, "", SubPFN, SubPSyncToken, Nothing, pOutReason) Then
                    Level = -93
                    pOutReason = "Failed to add Department Parent Query failed Name=" & pName & "Parent=" & ParentName & " " & pOutReason
                    GoTo L1
                End If
                pParent = ParentName
            Else
                'Found
                SubPFN = RetObj(0).Id
                SubPSyncToken = RetObj(0).SyncToken
                ' pParent is replaced with the derived path, so a caller's pParent matters only
                ' when pName has no colon.
                pParent = ParentName
            End If
        End If

        pOutRetObj.Name = tmpName
        ' With a caller-supplied pParent and no colon in pName, SubPFN is still empty, so
        ' ParentRef carries the name but an empty Value.
        If pParent <> "" Then
            pOutRetObj.ParentRef = New Intuit.Ipp.Data.ReferenceType
            QBSetVal(pOutRetObj.ParentRef.name, pParent, , , , True, , -4)
            pOutRetObj.ParentRef.Value = SubPFN
        End If

        ' Add returns the stored department with its server Id and SyncToken; if it throws, On
        ' Error sends control to L2.
        pOutRetObj = TheDataService.Add(pOutRetObj)

        Dim TrueFalse As Boolean = (pOutRetObj IsNot Nothing)
        If TrueFalse Then            'succeeded
            pOutID = pOutRetObj.Id
            pOutSyncToken = pOutRetObj.SyncToken
            ' Caches the new department for later lookups; if caching fails, the add still counts
            ' as successful.
            If Not AddToDepartmentArrayFromObj(pOutRetObj, True, pOutReason) Then
                L = L
            End If

        End If
' Common exit reached by the early checks, by the normal path and by the error handler's Resume.
' It decrements Level and logs the result and reason.
L1:
        Level -= 1
        TmpErrorLogText = "AB API Department Add Sub Exit " & TrueFalse & " " & pOutReason & " Level=" & Level
        fnDebug(TmpErrorLogText)

        Return TrueFalse
' Stores the error number and description in the shared Ern and Erd. Under MyTesting it stops in
' the debugger and returns directly, skipping the L1 log; otherwise it resets Level and resumes at
' L1, returning False.
L2:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Department Add Sub Err=" & Ern & " " & Erd
        If MyTesting Then
            L = 0
            Stop
            Return TrueFalse
        End If
        pOutReason = "An internal error has prevented this Department add from working " & pOutReason
        Level = 0
        Resume L1
    End Function


    ''' <summary>
    ''' Only pObj is passed to Update, so its own Id and SyncToken pick the record. Active is set
    ''' from pActive, so the same call edits, deactivates or reactivates a department.
    ''' </summary>
    Public Shared Function QBAPIDepartmentModSub(ByVal pObj As Intuit.Ipp.Data.Department, pID As String,
                                             Optional ByRef pSyncToken As String = "0",
                                             Optional ByVal pActive As Boolean = True,
                                                 Optional ByRef pOutRetObj As Intuit.Ipp.Data.Department = Nothing,
                                             Optional ByRef pOutID As String = "",
                                             Optional ByRef pOutSyncToken As String = "",
                                             Optional ByRef pOutReason As String = "") As Boolean

        Dim cnt As Integer = 0
        Dim ErrorLogText As String
        Dim ErrorDisplayText As String
        Dim DetailsLoc As String = ""

        pOutReason = ""
        pOutRetObj = New Intuit.Ipp.Data.Department
        pOutID = ""
        pOutSyncToken = ""
        Dim TrueFalse As Boolean
        Dim DidFind As Integer
        Dim DepNameIdx As String = ""
        Dim DepFNIdx As String
        Dim DepIdIdx As String
        Dim DepSyncTokenIdx As String

        ErrorLogText = "QB API department Mod Sub Entered "
        fnDebug(ErrorLogText)
        WhereAt = "CMS, Enter "

        ' Same preference gate as the add; TrueFalse is still False when it jumps to L1.
        If ThePreferences IsNot Nothing AndAlso Not DepartmentSupported Then
            pOutReason = "departmentes not supported via preferences "
            GoTo L1
        End If

        Try
            ' Active is written onto the caller's own object, so the caller sees the change even
            ' if the update fails.
            pObj.Active = pActive
            pOutRetObj = TheDataService.Update(pObj)

            TrueFalse = (pOutRetObj IsNot Nothing)

            If TrueFalse Then            'succeeded
                pOutID = pOutRetObj.Id
                pOutSyncToken = pOutRetObj.SyncToken

                ' The cache is searched by pObj's FullyQualifiedName with exact, case-sensitive
                ' matching. The same index is removed from the four parallel arrays, and
                ' DepartmentCollection is addressed one position higher. The updated department is
                ' not added back; a later query or add caches it again.
                DidFind = Array.IndexOf(DepartmentNameAR, pObj.FullyQualifiedName)
                If DidFind > -1 Then
                    DepartmentNameAR = RemoveFromSTRArray(DepartmentNameAR, DidFind, DepNameIdx)
                    DepartmentFNAR = RemoveFromSTRArray(DepartmentFNAR, DidFind, DepFNIdx)
                    DepartmentIDAR = RemoveFromSTRArray(DepartmentIDAR, DidFind, DepIdIdx)
                    DepartmentSyncTokenAR = RemoveFromSTRArray(DepartmentSyncTokenAR, DidFind, DepSyncTokenIdx)
                    DepartmentCollection.Remove(DidFind + 1)
                Else
                    cnt = cnt
                End If
            End If
        Catch excp As Exception
            ' Adds messages from up to two levels of inner exceptions, so the service's detailed
            ' cause reaches the caller's reason string.
            pOutReason = excp.Message
            If excp.InnerException IsNot Nothing Then
                pOutReason &= " " & excp.InnerException.Message
            End If
            If excp.InnerException IsNot Nothing AndAlso excp.InnerException.InnerException IsNot Nothing Then
                pOutReason &= " " & excp.InnerException.InnerException.Message
            End If
            ' ToLower makes the test case-insensitive. For validation failures, the IdsException
            ' inside the first inner exception adds its own message, its inner message and the
            ' first of its InnerExceptions, so some text may repeat.
            If pOutReason.ToLower.Contains("validation") Then
                Dim idsExcp As IdsException = TryCast(excp.InnerException, IdsException)
                If idsExcp IsNot Nothing Then
                    pOutReason &= " " & idsExcp.Message
                    If idsExcp.InnerException IsNot Nothing Then
                        pOutReason &= " " & idsExcp.InnerException.Message
                    End If
                    If idsExcp.InnerExceptions IsNot Nothing Then
                        pOutReason &= " " & idsExcp.InnerExceptions(0).Message
                    End If
                End If
            End If

            ErrorLogText = "QB API department Mod Sub Err=" & pOutReason
            fnDebug(ErrorLogText)
        End Try
' Reached by the preference exit and after the Try; TrueFalse is True only if Update returned an
' object.
L1:

        ErrorLogText = "AB API department Mod Sub Exit " & TrueFalse & " " & pOutReason
        fnDebug(ErrorLogText)

        Return TrueFalse

    End Function


    ''' <summary>
    ''' Returns the matching departments as a list, and returns Nothing only when building the
    ''' statement throws. An Id takes priority over a name; a name with a colon matches
    ''' FullyQualifiedName, and any other name matches Name. For example, "Sales:East" gives WHERE
    ''' FullyQualifiedName = 'Sales:East' with MaxResults 1. pOutRetObj is always left Nothing.
    ''' </summary>
    Public Shared Function QBAPIDepartmentQuerySub(ByVal pName As String, Optional pId As String = Nothing, Optional ByRef pOutId As String = "",
                                   Optional ByRef pOutSyncToken As String = "", Optional ByRef pOutRetObj As Department = Nothing,
                                   Optional ByRef pOutReason As String = "") As List(Of Department)

        Dim iDs As String = pId
        Dim SQL As String = Nothing
        Dim MaxResml As String = Nothing
        Dim tmp0 As String
        Dim RecArray As New List(Of Department)


        pOutReason = ""
        pOutId = ""
        pOutSyncToken = ""
        pOutRetObj = Nothing

        ' Without a context the function returns an empty list with a reason; it does not try to
        ' build a context, unlike the currency query.
        If theContext Is Nothing Then
            pOutReason = "context is nothing"
            GoTo L1
        End If


        Dim service As QueryService(Of Department) = New QueryService(Of Department)(theContext)
        Dim QueryResultsId = Nothing
        Dim QueryResults = Nothing

        ' The configured limit applies only to the unfiltered query; every filtered form caps
        ' results at 1, and an empty limit leaves out MaxResults.
        tmp0 = QBOGetLimit
        Try
            ' Under VB string comparison a Nothing pId equals "", so the default Nothing counts as
            ' no Id.
            If pName = "" AndAlso pId = "" Then
                SQL = "SELECT * FROM Department "
            ElseIf pId <> "" Then
                SQL = "SELECT * FROM Department WHERE Id = '" & EscapeQBOFld(pId) & "' "
                tmp0 = "1"
            ElseIf pName.Contains(":") Then
                SQL = "SELECT * FROM Department WHERE FullyQualifiedName = '" & EscapeQBOFld(pName) & "' "
                tmp0 = "1"
            Else
                SQL = "SELECT * FROM Department WHERE Name = '" & EscapeQBOFld(pName) & "' "
                tmp0 = "1"
            End If


            If tmp0 <> "" Then SQL &= " MaxResults " & tmp0 & " "
        Catch excp As System.Exception
            pOutReason = "abapi Department query Sub failed " & excp.Message
            Return Nothing
        End Try
        Try
            QueryResultsId = service.ExecuteIdsQuery(SQL)      'cant go by ID as filters are screwed up
            ' Each row is added to the list and to the shared cache, and a cache failure is
            ' ignored. If an exception occurs partway through, the rows already added are still
            ' returned along with a reason.
            For Each rec As Department In QueryResultsId
                If rec IsNot Nothing Then
                    RecArray.Add(rec)
                    If Not AddToDepartmentArrayFromObj(rec, True, pOutReason) Then
                        L = L
                    End If


                End If
            Next
        Catch excp As System.Exception
            pOutReason = "abapi Department query failed " & excp.Message & " SQL=" & SQL
        End Try
        ' The first record supplies the output Id and SyncToken; with no rows both stay empty.
        If Not aIsNothingOrEmpty(RecArray) Then
            pOutId = RecArray(0).Id
            pOutSyncToken = RecArray(0).SyncToken
        End If
L1:
        Dim HowMany As String = " cnt=none"
        If RecArray IsNot Nothing Then
            HowMany = " Cnt=" & RecArray.Count
        End If
        Dim ErrorLogText = "AB API Department Query Sub Exit " & HowMany & pOutReason
        fnDebug(ErrorLogText)

        Return RecArray


    End Function


    ''' <summary>
    ''' Has two paths. With pRestCall False, it runs a query filtered by at most one of Id, Name or
    ''' Code, in that order of priority, plus an optional Active filter and the limit. With True, it
    ''' fetches every currency through a REST call, parses the XML text and applies the Active
    ''' filter on the client. Rows are also cached through AddCompanyCurrencyToARFromObj.
    ''' </summary>
    Public Shared Function QBAPICompanyCurrencyQuerySub(Optional ByVal pName As String = "", Optional pId As String = Nothing, Optional ByRef pOutId As String = "",
                                   Optional ByRef pOutSyncToken As String = "", Optional ByRef pOutRetObj As Intuit.Ipp.Data.CompanyCurrency = Nothing,
                                   Optional pActiveStr As String = "", Optional pCode As String = "", Optional pRestCall As Boolean = False, Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.CompanyCurrency)

        Dim cnt As Integer
        Dim BeginPosi As Integer = 0
        Dim EndPosi As Integer
        Dim SubEndPosi As Integer
        Dim FoundPosi As Integer
        Dim Pass As String = ""
        Dim tmp0 As String = ""
        Dim tmp1 As String = ""
        Dim tmp2 As String = ""
        Dim tmp3 As String = ""
        Dim tmp4 As String = ""
        Dim tmp5 As String = ""
        Dim tmp6 As String = ""
        Dim tmp7 As String = ""
        Dim RetCollection As List(Of CompanyCurrency) = Nothing         'format temp info into new collection
        Dim SQL As String = Nothing
        Dim MaxResml As String = QBOGetLimit
        Dim rec5 As CompanyCurrency = Nothing
        Dim ErrorLogText As String


        pOutReason = ""
        pOutId = ""
        pOutSyncToken = ""
        pOutRetObj = Nothing
        Try
            ErrorLogText = "QB API Company Currency Query Sub Entered "
            fnDebug(ErrorLogText)

            If theContext Is Nothing Then
                ' If there is no context, QBAPIHouseKeeper builds the context and data service
                ' from the shared credentials; on failure the function returns Nothing, because
                ' the list has not been created yet.
                If Not QBAPIHouseKeeper(TheRealmID, accessToken, accessTokenSecret, consumerKey, consumerSecret, theContext, TheDataService, False,, pOutReason) Then
                    Return RetCollection
                End If
            End If

            Dim service As QueryService(Of CompanyCurrency) = New QueryService(Of CompanyCurrency)(theContext)
            Dim QueryResultsId = Nothing
            Dim QueryResults = Nothing
            Dim QBWhere As String = " WHERE "
            Dim CallRest As New IPPRestCalls
            Dim QBSel As String = "Select * From CompanyCurrency "
            Dim OutResponse As String
            cnt = cnt
            Pass = ""
            BeginPosi = 1
            tmp0 = ""
            tmp1 = ""
            tmp2 = ""
            tmp3 = ""
            tmp4 = ""
            tmp5 = ""
            tmp6 = ""
            tmp7 = ""

            ' Fills TheConsumerKey and TheConsumerSecret from the other credential fields when
            ' they are empty, since the REST call uses them.
            If TheConsumerKey = "" AndAlso consumerKey <> "" Then
                TheConsumerKey = consumerKey
            End If
            If TheConsumerSecret = "" AndAlso consumerSecret <> "" Then
                TheConsumerSecret = consumerSecret
            End If
            ' A missing OAuth profile ends either path at L5 with RetCollection still Nothing.
            If _ippRealmOAuthProfile Is Nothing Then
                pOutReason = "_ippRealmOAuthProfile is not initialized "
                GoTo L5
            End If

            RetCollection = New List(Of CompanyCurrency)
            If pRestCall Then
                OutResponse = CallRest.ExecuteV3RestQuery(TheConsumerKey, TheConsumerSecret, _ippRealmOAuthProfile.accessToken, _ippRealmOAuthProfile.accessSecret, TheRealmID, QBSel,
                                                                                              "https://quickbooks.api.intuit.com/v3/company/{0}/", "Query", "AgedPayables", "", "",, pOutReason)

                ' An empty REST response ends the call with an empty list and a reason.
                If OutResponse = "" Then
                    pOutReason = "Response is blank " & pOutReason
                    GoTo L5
                End If
            Else
                SQL = "SELECT * FROM CompanyCurrency "
                ' QBWhere starts as " WHERE " and becomes " AND " after the first filter. For
                ' example, pName "Euro" with pActiveStr "yes" gives WHERE NAME='Euro' AND
                ' ACTIVE=True followed by MAXRESULTS.
                If pId <> "" Then
                    SQL &= QBWhere & "ID='" & EscapeQBOFld(pId) & "' "
                    QBWhere = " AND "
                ElseIf pName <> "" Then
                    SQL &= QBWhere & "NAME='" & EscapeQBOFld(pName) & "' "
                    QBWhere = " AND "
                ElseIf pCode <> "" Then
                    SQL &= QBWhere & "CODE='" & EscapeQBOFld(pCode) & "' "
                    QBWhere = " AND "
                Else
                    cnt = cnt
                End If

                If pActiveStr <> "" Then
                    ' Only the first character counts: "Yes", "true" or "1" give True, and "No" or
                    ' "x" give False.
                    tmp1 = UCase(Left(pActiveStr, 1))
                    If tmp1 = "T" OrElse tmp1 = "Y" OrElse tmp1 = "1" Then tmp2 = "True" Else tmp2 = "False"
                    SQL &= QBWhere & " ACTIVE=" & tmp2 & " "
                    QBWhere = " AND "

                End If

                If MaxResml <> "" Then SQL &= " MAXRESULTS " & MaxResml & " "

                QueryResultsId = service.ExecuteIdsQuery(SQL)      'cant go by ID as filters are screwed up
                For Each rec5 In QueryResultsId
                    RetCollection.Add(rec5)
                    CheckCompanyCurrencyBounds(False, 10, 10, -33, False, False, "")
                    If Not AddCompanyCurrencyToARFromObj(rec5, True, True, pOutReason) Then
                        cnt = cnt
                    End If


                Next
                ' The query path ends here, so the text parsing below runs only for the REST
                ' response.
                GoTo L5
            End If

            tmp5 = ""
            tmp4 = OutResponse
            ' HowMany counts "<CompanyCurrency" occurrences in the response; none means an empty
            ' list with a reason. The bounds check then sizes for cnt - 1 before parsing.
            cnt = HowMany(tmp4, "<CompanyCurrency", "", True)
            If cnt = 0 Then
                pOutReason = "No Company Currencies "
                GoTo L5
            End If
            'Id = "22" sync = "0"><Code>USD</Code><Active>true</Active><Name>United States Dollar</Name>

            If Not CheckCompanyCurrencyBounds(True, cnt - 1, 10, -33,, , pOutReason) Then GoTo L5
            ' BeginPosi starts at 1, so the first search skips index 0. The loop ends when no
            ' start tag remains or when the position is within 10 characters of the end.
            While Not (BeginPosi <= 0 OrElse BeginPosi >= tmp4.Length - 10)
                BeginPosi = tmp4.IndexOf("<CompanyCurrency", BeginPosi)
                If BeginPosi < 0 Then Exit While         'no more
                FoundPosi = BeginPosi
                EndPosi = tmp4.IndexOf("</CompanyCurrency", BeginPosi)
                If EndPosi > 0 Then         'should alwasy be
                    ' Mid is 1-based and IndexOf is 0-based, so Mid(tmp4, BeginPosi + 1, EndPosi -
                    ' BeginPosi) takes the element from its start tag up to, but not including,
                    ' its end tag.
                    tmp5 = Mid(tmp4, BeginPosi + 1, EndPosi - BeginPosi)
                    Pass = "<Code"
                    If tmp5 <> "" Then
                        rec5 = New CompanyCurrency
                        ' Field values are read the same way for each tag. For "<Code>USD</Code>"
                        ' at index 0, cnt = 0 + 1 + 5 + 1 = 7, the 1-based position of "U". The
                        ' next "<" is at index 9, so Mid(tmp5, 7, 9 - 7 + 1) gives "USD". This
                        ' works only when the tag has no attributes before its ">".
                        cnt = tmp5.IndexOf(Pass)
                        If cnt >= 0 Then
                            cnt = cnt + ("<").Length + Pass.Length + 1
                            SubEndPosi = tmp5.IndexOf("<", cnt)
                            If SubEndPosi >= 0 Then
                                tmp1 = Mid(tmp5, cnt, SubEndPosi - cnt + 1)
                            End If
                        End If
                        Pass = "<Id"
                        cnt = tmp5.IndexOf(Pass)
                        If cnt >= 0 Then
                            cnt = cnt + ("<").Length + Pass.Length + 1
                            SubEndPosi = tmp5.IndexOf("<", cnt)
                            If SubEndPosi >= 0 Then
                                tmp0 = Mid(tmp5, cnt, SubEndPosi - cnt + 1)
                            End If
                        End If

                        Pass = "<Name"
                        cnt = tmp5.IndexOf(Pass)
                        If cnt >= 0 Then
                            cnt = cnt + ("<").Length + Pass.Length + 1
                            SubEndPosi = tmp5.IndexOf("<", cnt)
                            If SubEndPosi >= 0 Then
                                tmp2 = Mid(tmp5, cnt, SubEndPosi - cnt + 1)
                            End If
                        End If

                        Pass = "<Active"
                        cnt = tmp5.IndexOf(Pass)
                        If cnt >= 0 Then
                            cnt = cnt + ("<").Length + Pass.Length + 1
                            SubEndPosi = tmp5.IndexOf("<", cnt)
                            If SubEndPosi >= 0 Then
                                tmp3 = Mid(tmp5, cnt, SubEndPosi - cnt + 1)
                            End If
                        End If

                        Pass = "<CreateTime"
                        cnt = tmp5.IndexOf(Pass)
                        If cnt >= 0 Then
                            cnt = cnt + ("<").Length + Pass.Length + 1
                            SubEndPosi = tmp5.IndexOf("<", cnt)
                            If SubEndPosi >= 0 Then
                                tmp6 = Mid(tmp5, cnt, SubEndPosi - cnt + 1)
                            End If
                        End If

                        Pass = "<LastUpdatedTime"
                        cnt = tmp5.IndexOf(Pass)
                        If cnt >= 0 Then
                            cnt = cnt + ("<").Length + Pass.Length + 1
                            SubEndPosi = tmp5.IndexOf("<", cnt)
                            If SubEndPosi >= 0 Then
                                tmp7 = Mid(tmp5, cnt, SubEndPosi - cnt + 1)
                            End If
                        End If

                        ' Moves the search start to this element's end tag, so the next IndexOf
                        ' finds the following element.
                        BeginPosi = EndPosi

                        ' The text "true" or "false" is converted to Boolean; without an Active
                        ' tag the record keeps the default False.
                        If tmp3 <> "" Then
                            rec5.Active = tmp3
                            rec5.ActiveSpecified = True
                        End If

                        ' The active filter is applied here, on the client, because the REST query
                        ' has no WHERE clause. As on the query path, only the first character
                        ' counts: "T", "Y" or "1" in any case means True, anything else False.
                        If pActiveStr = "" OrElse ("TY1".Contains(UCase(Left(pActiveStr, 1))) = rec5.Active) Then
                            If tmp1 <> "" Then rec5.Code = tmp1
                            If tmp2 <> "" Then rec5.Name = tmp2
                            If tmp0 <> "" Then rec5.Id = tmp0
                            If IsDate(tmp6) Then
                            End If
                            If IsDate(tmp7) Then
                            End If
                            ' A record that passes the filter is returned and cached; a cache
                            ' failure is ignored.
                            RetCollection.Add(rec5)
                            If Not AddCompanyCurrencyToARFromObj(rec5, True, True, pOutReason) Then
                                cnt = cnt

                            End If

                        End If
                    End If
                End If
            End While
        Catch excp As System.Exception
            ' Builds a reason from the error number, the message, the SQL and the first inner
            ' message. It stops under MyTesting, then reports through DoErrorsNoReturn with a
            ' Yes/No prompt. Execution continues to L5, returning any records collected before the
            ' error.
            Ern = Err.Number
            Erd = excp.Message
            pOutReason = "AB API Company Crrrency Query Sub Err=" & Err.Number & " " & excp.Message & " SQL=" & SQL
            If excp.InnerException IsNot Nothing Then pOutReason &= " " & excp.InnerException.Message
            Dim ErrorMsg As String = Right(excp.StackTrace, 10)
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)

        End Try

' Every path returns RetCollection. It is Nothing only when the call left before the list was
' created; otherwise it is a list, possibly empty.
L5:
        Dim CntText As String = " none "
        If RetCollection IsNot Nothing AndAlso RetCollection.Count > 0 Then CntText = " cnt=" & RetCollection.Count
        ErrorLogText = "AB API Company Crrrency Query Sub Exit " & pOutReason & CntText
        fnDebug(ErrorLogText)

        Return RetCollection


    End Function

End Class
