' Queries, creates and updates QuickBooks Online Class records, and queries Term records, through
' the Intuit IPP SDK. Results are kept in step with shared parallel cache arrays (ClassFNAR,
' ClassNameAR, ClassIDAR, ClassSyncTokenAR, ClassConfirmedAR) and the term arrays. The query
' functions build query strings, run them through QueryService on the shared theContext, and push
' each result into the caches via AddToClassArrayFromObj or AddToTermArrayFromObj. The add
' function splits a colon-separated name and finds the parent in the cache or in QBO, or creates
' it by calling itself. It then adds the leaf with a ParentRef through TheDataService. The modify
' function updates through TheDataService and drops the matching entry from the class cache
' arrays.
Option Compare Text
Option Explicit On
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Core

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Shared recursion level for QBAPIClassAddSub. It is raised once the name passes the empty
    ''' check and lowered at TheExit, and it appears in the WhereAt and exit traces. The
    ''' parent-failure path sets it to -93 and the exception path to 1.
    ''' </summary>
    Private Shared s As Integer

    ''' <summary>
    ''' Runs the Class query chosen by the filters and returns every Class fetched, appending each
    ''' one to pCol (created if Nothing) and to the class cache. An Id wins over a name. A name with
    ''' a colon, or any name unless pUseSubName is set, matches FullyQualifiedName; pUseSubName
    ''' matches the bare Name. Only the unfiltered case pages. Errors go through DoErrorsNoReturn,
    ''' and whatever was already collected is still returned.
    ''' </summary>
    Public Shared Function QBAPIClassQuerySub(ByVal pName As String, Optional ByVal pId As String = Nothing, Optional ByRef pOutSyncToken As String = Nothing, Optional ByVal pActive As String = "", Optional ByRef pCol As Collection = Nothing, Optional ByRef pOutRetObj As [Class] = Nothing, Optional ByRef pOutID As String = Nothing, Optional pUseSubName As Boolean = False, Optional ByRef pOutReason As String = "") As List(Of [Class])
        ' ex: pName = "Costco" or "Costco:Camera' or "Costco:Camera:Lens"

        Dim WhereStr As String = pId
        Dim SQLStr As String = Nothing
        Dim CntStr As String = Nothing
        Dim rtnList As New List(Of [Class])
        Dim retAccount As [Class]
        Dim limitValAR() As String
        Dim limitVal As String
        Dim IntuitObjs As Object
        Dim IS0 As Object
        Dim QMService As QueryService(Of [Class])

        pOutReason = ""
        pOutID = ""
        pOutSyncToken = ""
        pOutRetObj = Nothing
        ' limitVal starts as the page size from QBOGetLimit. The filtered branches later cut it to
        ' 1, but LimitCnt below is read before that, so paging steps by the full page size.
        limitVal = QBOGetLimit
        QMService = New QueryService(Of [Class])(theContext)

        IntuitObjs = Nothing
        IS0 = Nothing
        ' An Optional pId left as Nothing compares equal to "" in VB string comparison, so the
        ' default counts as empty here.
        Dim BringAll As Boolean = (pId = "" AndAlso pName = "")
        Dim PassNo As Integer
        Dim jjj As Integer
        Dim sql1 As String = ""
        ' Val gives 0 for an empty or non-numeric limit. In that case no MaxResults or
        ' STARTPOSITION is added and the loop below runs once.
        Dim LimitCnt As Integer = Val(limitVal)

        Try
            fnDebug("QB API Class Query Sub Entered " & pName & "/" & pId & " Active=" & pActive)
            If pName = "" AndAlso pId = "" Then
                SQLStr = "Select * FROM Class "
                ' CheckClassBounds gets True as its first argument only here, before a full fetch.
                ' Each page then passes its row count, and the end of the loop passes True in the
                ' fifth argument.
                CheckClassBounds(True, 50, 20, -33, False, False)
            Else
                If pId <> "" Then
                    SQLStr = "Select * FROM Class WHERE Id = '" & EscapeQBOFld(pId) & "' "
                Else ' name things
                    If pName.Contains(":") Then
                        ' must be full qualified name
                        SQLStr = "SELECT * FROM Class WHERE FullyQualifiedName = '" & EscapeQBOFld(pName) & "' "
                        ' A fully qualified name identifies at most one Class, so one row is
                        ' requested.
                        limitVal = "1"
                    Else
                        If pUseSubName Then
                            ' Name matches only the last segment, so Classes under different
                            ' parents can share it; MaxResults 1 then keeps just one of them.
                            SQLStr = "SELECT * FROM Class WHERE Name = '" & EscapeQBOFld(pName) & "' "
                            limitVal = "1"
                        Else
                            If pName <> "" Then
                                SQLStr = "SELECT * FROM Class WHERE FullyQualifiedName = '" & EscapeQBOFld(pName) & "' "
                                limitVal = "1"
                            Else
                                pOutReason = "Unspecified filters "
                                GoTo TheExit
                            End If
                        End If
                    End If
                End If
            End If

            ' add active ?
            If limitVal <> "" Then
                If BringAll Then
                    ' Only the full fetch gets the %start% placeholder, which the loop fills in on
                    ' every pass.
                    SQLStr &= " STARTPOSITION %start% "
                End If
                SQLStr &= " MaxResults " & limitVal & " "
            End If
            ' Each pass asks for the next block: pass 0 starts at 1, pass 1 at 1001, pass 2 at
            ' 2001. An empty block ends the loop, and 10000 passes is the hard ceiling.
            For PassNo = 0 To 9999
                ' With a limit of 500, pass 2 puts 1001 in place of %start%. A string without the
                ' placeholder passes through unchanged.
                sql1 = SQLStr.Replace("%start%", Format(PassNo * LimitCnt + 1, "0"))
                IntuitObjs = QMService.ExecuteIdsQuery(sql1)
                ' IntuitObjs is typed Object, so count is resolved late-bound at run time.
                If IntuitObjs Is Nothing OrElse IntuitObjs.count = 0 Then
                    GoTo doneall
                Else
                    CheckClassBounds(False, 50, IntuitObjs.count, -33, False, False)

                    For Each retAccount In IntuitObjs
                        ' ===========================================================================================
                        rtnList.Add(retAccount)
                        ' pOutRetObj always refers to the first Class collected across all passes,
                        ' so the out Id and SyncToken are that Class's even though they are
                        ' reassigned for every row.
                        pOutRetObj = rtnList(0)
                        pOutID = pOutRetObj.Id
                        pOutSyncToken = pOutRetObj.SyncToken
                        If pCol Is Nothing Then pCol = New Collection
                        pCol.Add(retAccount)

                        ' A failed cache add is ignored unless RetB is 2. That case jumps to
                        ' TheExit, skipping the closing CheckClassBounds call, and rtnList keeps
                        ' what was added so far.
                        If Not AddToClassArrayFromObj(retAccount, True, pOutReason) Then
                            If RetB = 2 Then
                                GoTo TheExit
                            End If
                        End If
                    Next retAccount
                End If
                ' Filtered queries carry no placeholder, so they stop after the first pass.
                If Not SQLStr.Contains("%start%") Then
                    Exit For
                End If
            Next

doneall:
            CheckClassBounds(False, 50, 0, -33, True, False)
        Catch ex As Exception
            ' The error number and message are kept in the shared Ern and Erd fields as well as in
            ' pOutReason.
            Ern = Err.Number
            Erd = ex.Message

            pOutReason = "QB API Class Query Sub Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            Dim temp As String = Right(ex.StackTrace, 20)

            ' In testing mode the full stack trace is appended and Stop breaks into the debugger.
            If MyTesting Then
                pOutReason = pOutReason & " " & ex.StackTrace.ToString
                Stop
            End If

            ' DoErrorsNoReturn receives the reason and a tab-separated CRITICAL line with a Yes/No
            ' prompt. After it returns, control goes to TheExit and the partial list is returned.
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
            GoTo TheExit
        End Try

TheExit:
        Dim Tstr As String = DeliverMethodNoneCon
        If pCol IsNot Nothing Then
            Tstr = " cnt=" & pCol.Count
        End If
        fnDebug("QB API Class Query Sub Exit Reason=" & pOutReason & " sql=" & SQLStr)
        QBAPIClassQuerySub = rtnList
        Exit Function

    End Function

    ''' <summary>
    ''' Creates a Class in QBO and returns True only when the service hands back the new object. For
    ''' "Costco:Camera:Lens" the leaf "Lens" is created under "Costco:Camera". That parent is looked
    ''' up in the cache, then queried from QBO, and if both miss it is created by a recursive call
    ''' that handles "Costco" the same way. A parent can also be given by pParent or by Id in
    ''' pOutInParentId; a given Id skips the parent lookup. On success the new Class is cached.
    ''' </summary>
    Public Shared Function QBAPIClassAddSub(ByVal pName As String, Optional ByVal pParent As String = "", Optional ByVal pOutInParentId As String = "", Optional ByRef pOutID As String = "", Optional ByRef pOutSyncToken As String = "", Optional ByRef pOutRetObj As [Class] = Nothing, Optional ByRef pOutParentSyncToken As String = "", Optional ByRef pOutReason As String = "") As Boolean
        ' use pOutID to create with specified ID
        Dim Compy1 As String = ""
        Dim Compy2 As String = ""
        Dim FillName As String

        Dim FillParent As String
        Dim newClass As [Class]
        Dim ClassObj As [Class]
        Dim ClassAdded As Boolean
        Dim ParentPlace As Integer = 0
        Dim ParentNdx As Integer
        Dim PartialList As List(Of [Class])

        pOutReason = "" : pOutID = "" : pOutSyncToken = "" : pOutRetObj = New [Class] : pOutParentSyncToken = ""
        fnDebug("QB API Class Add Sub Entered Name=" & pName & " parent=" & pParent & "/" & pOutInParentId)
        WhereAt = "CAS, Enter " & s
        ' The check is skipped when preferences were never loaded.
        If ThePreferences IsNot Nothing AndAlso ClassSupported = False Then
            pOutReason = "Classes not supported via preferences "
            GoTo TheExit
        End If

        ' first verify Name is there and valid  name : name1 :.......
        pName = Replace(Replace(pName, " :", ":"), ": ", ":")
        FillName = Trim(pName)
        If FillName = "" Then
            pOutReason = "Class Name Missing "
            GoTo TheExit
        End If

        ' if name has colon, go after it else
        s += 1
        If pName.Contains(":") Then
            WhereAt = "CAS, name colon " & s
            ' sAR is shared rather than local, and it is fully consumed here before any recursive
            ' call reuses it. "Costco:Camera:Lens" gives FillName "Lens", then sAR is cut to two
            ' entries and FillParent is "Costco:Camera".
            sAR = Split(pName, ":")
            FillName = sAR.Last
            ReDim Preserve sAR(0 To sAR.Length - 2)
            FillParent = Join(sAR, ":")
            ' The cache lookup uses the parent's full name only, with no Id.
            ParentNdx = GetClassNdx(FillParent, "", False, pOutReason)
            If ParentNdx < 0 Then
                ' On a cache miss, QBO is queried by full name. The parent's Id lands in
                ' pOutInParentId, its SyncToken in pOutParentSyncToken, and the object in
                ' ClassCollection.
                PartialList = QBAPIClassQuerySub(FillParent, Nothing, pOutParentSyncToken, "", ClassCollection, Nothing, pOutInParentId, False, pOutReason)
                If Not aIsNothingOrEmpty(PartialList, "") Then
                    If AddToClassArrayFromObj(PartialList(0), True, pOutReason) Then
                        ' The parent that was just cached is taken to sit at index ClassNdx - 1.
                        ParentNdx = ClassNdx - 1
                    End If
                Else
                    ParentPlace = ParentPlace
                End If
            Else
                ParentPlace = ParentPlace
            End If

            pParent = FillParent
            If ParentNdx < 0 Then
                WhereAt = "CAS, add colon " & s & " parent=" & FillParent & " id=" & pOutInParentId
                ' Neither the cache nor QBO has the parent, so it is created first. Passing
                ' pOutInParentId as the child call's ByRef pOutID leaves it holding the new
                ' parent's Id, which lets the parent lookup below be skipped.
                If Not QBAPIClassAddSub(FillParent, "", "", pOutInParentId, pOutParentSyncToken, Nothing, "", pOutReason) Then
                    ' The -93 level is then lowered by one at TheExit.
                    s = -93
                    pOutReason = "Failed to add Class Parent Query failed Name=" & pName & "Parent=" & FillParent & " " & pOutReason
                    GoTo TheExit
                End If
            Else
                ' When the parent was already cached, its Id and SyncToken fill the outputs for
                ' now; a successful add below overwrites them. pOutInParentId stays empty, so the
                ' parent is resolved again from the cache below.
                pOutID = ClassIDAR(ParentNdx)
                pOutSyncToken = ClassSyncTokenAR(ParentNdx)
            End If
        End If

        pOutRetObj.Name = FillName
        If pOutInParentId <> "" OrElse pParent <> "" Then
            ' Without a parent Id, the parent name is resolved through the cache, and the
            ' ParentRef takes both the stored full name and the Id from the matched slot.
            If pOutInParentId = "" Then
                ' if in parent id passed then no parent ck
                ParentPlace = GetClassNdx(pParent, pOutInParentId, True, pOutReason)
                If ParentPlace < 0 Then
                    pOutReason = "Parent (" & pParent & "/" & pOutInParentId & ") not found for " & pName
                    GoTo TheExit
                End If
                pParent = ClassFNAR(ParentPlace)
                pOutInParentId = ClassIDAR(ParentPlace)
            End If
            WhereAt = "CAS, parent=" & pParent & " level=" & s
            ' The new Class keeps only the leaf name; its place in the hierarchy comes from this
            ' reference.
            pOutRetObj.ParentRef = New ReferenceType With {.name = pParent, .Value = pOutInParentId}
        End If

        Try
            ' Add returns the server's copy, carrying the assigned Id and SyncToken.
            pOutRetObj = TheDataService.Add(Of [Class])(pOutRetObj)
            WhereAt = "CAS, Trying name=" & FillName & " parent" & pParent & " level=" & s
            ClassAdded = (pOutRetObj IsNot Nothing)
            If ClassAdded Then
                pOutID = pOutRetObj.Id
                pOutSyncToken = pOutRetObj.SyncToken

                If Not AddToClassArrayFromObj(pOutRetObj, True, pOutReason) Then
                    L = L
                End If
            End If

        Catch ex As Exception
            ' Setting the level to 1 here means the decrement at TheExit leaves it at 0.
            s = 1
            pOutReason = ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If ex.InnerException IsNot Nothing AndAlso ex.InnerException.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.InnerException.Message
            End If
            ' When the text mentions validation, the IdsException details are appended, including
            ' the first entry of InnerExceptions.
            If pOutReason.ToLower.Contains("validation") Then
                Dim MyFault As Intuit.Ipp.Exception.IdsException
                MyFault = TryCast(ex.InnerException, Intuit.Ipp.Exception.IdsException)
                If MyFault IsNot Nothing Then
                    pOutReason = pOutReason & " " & MyFault.Message
                    If MyFault.InnerException IsNot Nothing Then
                        pOutReason = pOutReason & " " & MyFault.InnerException.Message
                    End If
                    If MyFault.InnerExceptions IsNot Nothing Then
                        pOutReason = pOutReason & " " & MyFault.InnerExceptions(0).Message
                    End If
                End If
            End If
            pOutReason = pOutReason & " name=" & pName & " parent=" & pParent
            fnDebug("QB API Class Add Sub Err=" & pOutReason)
        End Try

TheExit:
        ' The decrement runs on every path that reaches TheExit.
        s -= 1

        fnDebug("AB API Class Add Sub Exit " & ClassAdded & " " & pOutReason & " Level=" & s)
        QBAPIClassAddSub = ClassAdded
        Exit Function
    End Function

    ''' <summary>
    ''' Writes pObj back to QBO with its Active flag set from pActive. It returns True when the
    ''' service returns the updated object, whose Id and SyncToken go out. The update relies on the
    ''' Id and SyncToken already held in pObj. On success, the cache entry matching pObj's full name
    ''' is removed rather than refreshed, so a later cache lookup misses and must query or add
    ''' again.
    ''' </summary>
    Public Shared Function QBAPIClassModSub(ByVal pObj As [Class], ByVal pID As String, Optional ByRef pSyncToken As String = "0", Optional ByVal pActive As Boolean = True, Optional ByRef pOutRetObj As [Class] = Nothing, Optional ByRef pOutID As String = "", Optional ByRef pOutSyncToken As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim Compiy1 As String = "", Compiy2 As String = ""
        Dim SourceAr() As String
        Dim myIndex As Integer = 0
        Dim retClassMarried As Boolean
        Dim thisClass As [Class]
        Dim Comp1 As String, Comp2 As String
        Dim Temporary As String, Temporary2 As String
        Dim TemporarySyncToken As String
        Dim SyncTokenChanged As Boolean
        Dim retAccount As [Class]
        Dim ClassModified As Boolean
        Dim AccountLevel As Integer
        Dim ParentLevel As Integer

        pOutReason = "" : pOutRetObj = New [Class] : pOutID = "" : pOutSyncToken = ""
        fnDebug("QB API Class Mod Sub Entered ")
        WhereAt = "CMS, Enter "
        If ThePreferences IsNot Nothing AndAlso ClassSupported = False Then
            pOutReason = "Classes not supported via preferences "
            GoTo TheExit
        End If

        Try
            ' pObj is changed in place, so the caller's object keeps the new Active value even if
            ' the update fails.
            pObj.Active = pActive
            pOutRetObj = TheDataService.Update(Of [Class])(pObj)
            ClassModified = (pOutRetObj IsNot Nothing)
            If ClassModified Then
                pOutID = pOutRetObj.Id
                pOutSyncToken = pOutRetObj.SyncToken

                ' Array.IndexOf uses ordinary string equality, so Option Compare Text does not
                ' make this match case-insensitive.
                myIndex = Array.IndexOf(ClassFNAR, pObj.FullyQualifiedName)
                If myIndex > -1 Then
                    ' The same index is removed from each of the five parallel arrays so that
                    ' their slots stay aligned.
                    ClassFNAR = RemoveFromSTRArray(ClassFNAR, myIndex, Compiy1)
                    ClassNameAR = RemoveFromSTRArray(ClassNameAR, myIndex, Comp1)
                    ClassIDAR = RemoveFromSTRArray(ClassIDAR, myIndex, Comp2)
                    ClassSyncTokenAR = RemoveFromSTRArray(ClassSyncTokenAR, myIndex, Temporary)
                    ' pOutReason is handed to RemoveFromBolArray, so anything it writes there is
                    ' what the caller sees.
                    ClassConfirmedAR = RemoveFromBolArray(ClassConfirmedAR, myIndex, pOutReason)
                Else
                    myIndex = myIndex
                End If
            End If

        Catch ex As Exception
            pOutReason = ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If ex.InnerException IsNot Nothing AndAlso ex.InnerException.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.InnerException.Message
            End If
            ' As in the add routine, a validation failure has its IdsException details appended.
            If pOutReason.ToLower.Contains("validation") Then
                Dim MyFault As Intuit.Ipp.Exception.IdsException
                MyFault = TryCast(ex.InnerException, Intuit.Ipp.Exception.IdsException)
                If MyFault IsNot Nothing Then
                    pOutReason = pOutReason & " " & MyFault.Message
                    If MyFault.InnerException IsNot Nothing Then
                        pOutReason = pOutReason & " " & MyFault.InnerException.Message
                    End If
                    If MyFault.InnerExceptions IsNot Nothing Then
                        pOutReason = pOutReason & " " & MyFault.InnerExceptions(0).Message
                    End If
                End If
            End If
            fnDebug("QB API Class Mod Sub Err=" & pOutReason)
        End Try

TheExit:
        fnDebug("AB API Class Mod Sub Exit " & ClassModified & " " & pOutReason)
        QBAPIClassModSub = ClassModified
        Exit Function
    End Function



    ''' <summary>
    ''' Queries Term records by Id, by FullyQualifiedName when the name has a colon, by Name
    ''' otherwise, or, with no filter, all terms in one unpaged request. Each term returned goes
    ''' into retList and the term cache, and pOutTerm gets the first one. The function returns
    ''' Nothing only if building the query throws. A failing query leaves the list as far as it got,
    ''' with the error in pOutReason.
    ''' </summary>
    Public Shared Function QBAPITermQuerySub(Optional ByVal pName As String = "", Optional ByVal pId As String = Nothing, Optional ByRef pOutTerm As Term = Nothing, Optional ByRef pOutID As String = "", Optional ByRef pOutSyncToken As String = "", Optional ByRef pOutReason As String = "") As List(Of Term)

        Dim ErrMsg As String = ""
        Dim ReturnStr As String = ""
        Dim Msg As String = ""
        Dim SqlMsg As String = ""
        Dim Item As String = ""
        Dim WhereStr As String = pId
        Dim LimitClauseStr As String = ""
        Dim i As Integer = 0
        Dim LastCnt As Integer
        Dim retList As New List(Of Term)
        Dim rtnCol As New Collection
        Dim IntuitObjs As Object
        Dim IS0 As Object
        Dim SQLStr As String
        Dim QMService As QueryService(Of Term)

        Dim limitValAR() As String
        Dim limitVal As String
        Dim myterm As Term

        ' The shared TermListOf is created on first use.
        If TermListOf Is Nothing Then TermListOf = New List(Of Term)
        QMService = New QueryService(Of Term)(theContext)
        IntuitObjs = Nothing
        IS0 = Nothing
        limitVal = QBOGetLimit
        SQLStr = Nothing
        pOutTerm = Nothing
        pOutID = ""
        pOutSyncToken = ""

        Try
            If pName = "" AndAlso pId = "" Then
                SQLStr = "SELECT * FROM Term "
            Else
                If pId <> "" Then
                    SQLStr = "SELECT * FROM Term WHERE Id = '" & EscapeQBOFld(pId) & "' "
                    limitVal = "1"
                Else
                    If pName.Contains(":") Then
                        ' must be full qualified name
                        SQLStr = "SELECT * FROM Term WHERE FullyQualifiedName = '" & EscapeQBOFld(pName) & "' "
                        limitVal = "1"
                    Else
                        ' name only
                        SQLStr = "SELECT * FROM Term WHERE Name = '" & EscapeQBOFld(pName) & "' "
                        limitVal = "1"
                    End If
                End If
            End If
        Catch ex As Exception
            ' A failure this early is reported only through lblMsg_Text, not pOutReason.
            lblMsg_Text = lblMsg_Text & "abapi Term query failed " & ex.Message
            Return Nothing
        End Try
        ' add active ?
        If limitVal <> "" Then
            ' With a limit of 1000, a company with 1200 terms yields only the first 1000, because
            ' nothing here pages.
            SQLStr &= " MaxResults " & limitVal & " "
        End If

        Try

            IntuitObjs = QMService.ExecuteIdsQuery(SQLStr)

            If IntuitObjs IsNot Nothing Then

                LastCnt = IntuitObjs.count

                If pName = "" AndAlso pId = "" Then
                    ' CheckTermBounds is called only for the unfiltered fetch, with the row count
                    ' and 1000.
                    CheckTermBounds(True, LastCnt, 1000, -33, False, False, pOutReason)
                End If

                For Each myterm In IntuitObjs
                    ' These are overwritten on every row, so they end up holding the last term's
                    ' values, while pOutTerm below takes the first.
                    pOutID = myterm.Id
                    pOutSyncToken = myterm.SyncToken

                    If myterm IsNot Nothing Then retList.Add(myterm)

                    ' A failed cache add with RetB equal to 2 stops the loop, returning the terms
                    ' gathered so far.
                    If Not AddToTermArrayFromObj(myterm, True, True, pOutReason) Then
                        If RetB = 2 Then
                            GoTo TheExit
                        End If
                    End If

                Next myterm
            End If
        Catch ex As Exception
            ' The query text is included in the reason to help trace the failing request.
            pOutReason = "abapi Term query failed " & ex.Message & " SQL=" & SQLStr
        End Try

TheExit:
        Dim Liststr As String = " none "

        If retList IsNot Nothing AndAlso retList.Count > 0 Then
            pOutTerm = retList(0)
            ' The count is converted implicitly to text for the exit trace.
            Liststr = retList.Count
        End If

        fnDebug("AB API Term Query Sub Exit cnt=" & Liststr & " " & pOutReason)
        QBAPITermQuerySub = retList
        Exit Function

    End Function

End Class
