' Looks up QuickBooks Online accounts through the Intuit IPP QueryService, and maps free-text
' account-type abbreviations to AccountTypeEnum. QBAPIAccountQuerySub first checks the shared
' account caches (the AccountsListOf list, the AccountCollection keyed by FullyQualifiedName, and
' the parallel upper-case lookup arrays) and returns a cached account without any request when one
' matches. Otherwise it builds one query string from the highest-priority key given and pages
' through the results. It adds newly seen accounts to the caches and, when asked, copies the
' results into the caller's Collection. With Option Compare Text, every = and <> string test in
' this file ignores case, but Array.IndexOf and String.Contains still compare exactly.
Option Compare Text

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports System.Math
Imports System.Web


Partial Public Class QBAPIV3Cl


    'NOTE AccountsListOf could become obsolete in lieu of new checks.



    '*************************************************************************************************
    '
    'Name:          QBAPIAccountQuerySub
    'Description:   Accesses QB API and retrieves Account match 
    '
    '*************************************************************************************************
    Public Shared Function QBAPIAccountQuerySub(Optional ByVal pFullName As String = "", Optional ByVal pName As String = "", Optional ByVal pContext As ServiceContext = Nothing, Optional ByVal pId As String = Nothing, Optional ByVal pAccountNo As String = Nothing, Optional ByVal pAccountType As String = Nothing, Optional ByVal pAccountSubType As String = Nothing, Optional ByRef pOutID As String = "", Optional ByVal pOutSyncToken As String = "", Optional ByVal pForceQuery As Boolean = False, Optional ByVal pDoCol As Boolean = True, Optional ByRef pCol As Collection = Nothing, Optional ByVal pActiveStr As String = "true", Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.Account)

        ' The first non-empty key wins, in this order: Id, account number, Name, FullName, then
        ' AccountType. Errors and an invalid Active value are reported in pOutReason; the returned
        ' list holds whatever matched.
        Dim I As Integer
        Dim MyTest As String = ""
        Dim TempName As String = ""
        Dim TempFN As String = ""
        Dim xId As String = pId
        Dim SQLStr As String = Nothing
        ' QBOGetLimit supplies the default page size; single-record lookups overwrite it with "1".
        ' The same text becomes both the MaxResults value and the paging step size.
        Dim xLimit As String = QBOGetLimit
        ' The first condition appended uses " WHERE ", and each later one, such as the Active
        ' filter, uses " AND ". Every branch that adds a condition must make that switch.
        Dim MyWhereAnd As String = " WHERE "
        Dim qboList As New List(Of Account)
        Dim myServiceContext As ServiceContext = pContext
        Dim OneAccnt As Account

        'If we want to CHECK the Collection of ALL for one.....

        Dim MyQueryAll As Boolean = (pName = "" And pFullName = "" And pId = "" And pAccountNo = "" And pAccountType = "" And pAccountSubType = "")
        ' These upper-case copies are taken before the colon spacing is normalised below, so they
        ' hold the caller's original text.
        Dim uAccountNo As String = UCase(pAccountNo)
        Dim uFullName As String = UCase(pFullName)

        Dim ListQuery As Boolean

        ' ListQuery is true when no identifying key is given; an AccountType-only search still
        ' counts as a list, so it gets paged. A Nothing string compares equal to "" in VB, so keys
        ' that default to Nothing behave as empty here.
        ListQuery = (pFullName = "" And pName = "" And pAccountNo = "" And pId = "")

        ' pOutID and pOutReason are ByRef and are cleared on entry, so a value left over from an
        ' earlier call never survives into this one.
        pOutReason = ""
        pOutID = ""
        pOutSyncToken = ""

        '*******************WE PUT DOWN MAX RESULTS MAY HELP TO REDUCE SAME ISSUE
        '*******************WE WERE SEEING BEFORE THAT QB GARBLED EXISTING MULT ACCNTS
        '*******************WE THOUGHT MAYBE BECAUSE RETURNING MULT RECORDS AND DOING
        '*******************MULT SAVE AT SAME TIME YIELDED..... QB HAD MULT RECS
        '*******************UNDER SAME NAME......

        Dim QueryServiceV3 As QueryService(Of Account)
        Dim queryResponse
        Dim queryResponse2
        Dim MatchCnt As Integer = -4
        Dim IDX As Integer
        Dim PageSQL As String
        Dim QryLimit As Integer
        Dim RowPos As Integer = 0

        Dim EntryMsg As String
        Dim TempN As String

        Try

            EntryMsg = "QB API Account Query Sub Entered Fn=" & pFullName & " name=" & pName & " id=" & pId

            fnDebug(EntryMsg, 5, False, True, True, False, False)


            ' A missing pCol is always created. An existing one is cleared only for list-style
            ' calls (pDoCol set and no Id, Name or FullName), so key lookups append to what the
            ' caller already holds.
            If pCol Is Nothing OrElse (pDoCol = True AndAlso pId = "" AndAlso pName = "" AndAlso pFullName = "") Then
                If pCol Is Nothing Then
                    pCol = New Collection()
                Else
                    pCol.Clear()
                End If
            End If


            ' Spaces beside a colon are removed so the name matches FullyQualifiedName form:
            ' "Expenses : Rent" becomes "Expenses: Rent" after the first Replace and
            ' "Expenses:Rent" after the second. Only one space on each side is removed.
            If pName <> "" Then
                pName = Replace(Replace(pName, " :", ":"), ": ", ":")
            End If

            If pFullName <> "" Then
                pFullName = (Replace(Replace(pFullName, " :", ":"), ": ", ":"))
            End If

            SQLStr = "SELECT * FROM Account "

            ' When the caller passes no context, the query falls back to the shared theContext.
            If myServiceContext Is Nothing Then
                myServiceContext = theContext
            End If

            QueryServiceV3 = New QueryService(Of Account)(myServiceContext)


            queryResponse = Nothing
            queryResponse2 = Nothing

            If AccountsListOf Is Nothing Then

            Else
                I = I
            End If


            ' A lookup by Id wins over every other key. The Id is escaped through EscapeQBOFld and
            ' at most one record is requested.
            If pId <> "" Then
                MatchCnt = Array.IndexOf(AccountIDAR, pId.ToUpper)
                SQLStr = "SELECT * FROM Account" & MyWhereAnd & " Id = '" & EscapeQBOFld(pId) & "' "
                xLimit = "1"
                MyWhereAnd = " AND "

            ElseIf Not (String.IsNullOrEmpty(pAccountNo)) Then

                ' The account-number lookup asks the server directly, without checking the cache.
                ' The result loop then keeps only rows whose AcctNum matches uAccountNo.
                SQLStr = "SELECT * FROM Account" & MyWhereAnd & "AcctNum = '" & EscapeQBOFld(pAccountNo) & "' "
                xLimit = "1"
                MyWhereAnd = " AND "

            ElseIf pName <> "" Then 'Name is full name w : or no : combo or type partial name

                'find if already collected...  use Ucase to compare
                MatchCnt = Array.IndexOf(AccountNumAR, pName.ToUpper)

                ' A hit in AccountNumAR returns the entry at the same index of AccountsListOf, so
                ' the two must be kept in step. Array.IndexOf compares exactly, so it only finds
                ' entries stored upper case. pForceQuery skips this shortcut.
                If MatchCnt > -1 Then
                    If Not pForceQuery Then
                        qboList.Add(AccountsListOf(MatchCnt))
                        Exit Try
                    End If
                End If

                ' This linear scan catches cached accounts whose number is missing from the
                ' arrays. QBGetVal fills MyTest from each AcctNum, and a match leaves through Exit
                ' Try, which skips the query.
                If AccountsListOf.Count > 0 Then
                    For Each OneAccnt In AccountsListOf
                        QBGetVal(OneAccnt.AcctNum, MyTest, False, False, True)
                        If pName.ToUpper = MyTest Then
                            qboList.Add(OneAccnt)
                            Exit Try
                        End If
                    Next
                End If

                MatchCnt = Array.IndexOf(AccountNameAR, pName.ToUpper)


                ' The same scan as above runs against each cached account's Name; a match again
                ' ends the call without a server request.
                If AccountsListOf.Count > 0 Then
                    For Each OneAccnt In AccountsListOf
                        QBGetVal(OneAccnt.Name, MyTest, False, False, True)
                        If pName.ToUpper = MyTest Then
                            qboList.Add(OneAccnt)
                            Exit Try
                        End If
                    Next
                End If


                ' A name that is not in the cache is sent as a FullyQualifiedName search, so a
                ' plain leaf name only matches top-level accounts.
                SQLStr = "SELECT * FROM Account " & MyWhereAnd & " FullyQualifiedName = '" & EscapeQBOFld(pName) & "' "
                xLimit = "1"
                MyWhereAnd = " AND "

            ElseIf pFullName <> "" Then

                'find if already collected...  use Ucase to compare

                If AccountsListOf.Count > 0 Then
                    ' Cached accounts are compared by upper-cased FullyQualifiedName against the
                    ' caller's raw full name.
                    For Each OneAccnt In AccountsListOf
                        MyTest = UCase(OneAccnt.FullyQualifiedName)
                        If MyTest = uFullName Then

                            qboList.Add(OneAccnt)
                            Exit Try
                        End If
                    Next
                End If

                ' A middle dot splits the input into an account number and a name: "4000·Sales"
                ' sets pAccountNo to "4000" and pFullName to "Sales". With more than one dot, only
                ' the first two segments are used.
                If pFullName.Contains("·") Then
                    sAR2 = Split(pFullName, "·")

                    pFullName = sAR2(1)
                    pName = ""
                    pAccountNo = sAR2(0)
                End If

                ' Both branches send the same query. In the colon case, pName also becomes the
                ' full name, so the result loop keeps only rows whose FullyQualifiedName equals
                ' it; without a colon, pName stays empty and every row is kept.
                If pFullName.Contains(":") Then
                    'If pFullName is something different than pName
                    'change it so
                    ' pfullname is correct FN
                    sAR = Split(pName, ":")
                    pName = pFullName


                    SQLStr = "SELECT * FROM Account" & MyWhereAnd & "FullyQualifiedName = '" & EscapeQBOFld(pFullName) & "' "
                    MyWhereAnd = " AND "

                Else

                    SQLStr = "SELECT * FROM Account" & MyWhereAnd & "FullyQualifiedName = '" & EscapeQBOFld(pFullName) & "' "
                    MyWhereAnd = " AND "
                End If


                If pName.Contains("·") Then
                    sAR2 = Split(pName, "·")

                    pFullName = sAR2(1)
                    pName = ""
                    pAccountNo = sAR2(0)
                End If



            ElseIf pName <> "" Then
                'pFullName is the same as name
                'Try finding name...
                If pName.Contains(":") Then
                    MatchCnt = Array.IndexOf(AccountFNAR, pName.ToUpper)
                    pFullName = pName

                    sAR = Split(pName, ":")
                    SQLStr = "SELECT * FROM Account   MyWhereAnd = " AndAlso " Name = '" & EscapeQBOFld(CStr(sAR.Length - 1)) & "' "
                    MyWhereAnd = " AND "

                Else
                    SQLStr = "SELECT * FROM Account WHERE Name = '" & EscapeQBOFld(pName) & "' "
                    xLimit = "1"
                    MyWhereAnd = " AND "
                End If


            ElseIf Not (String.IsNullOrEmpty(pAccountType)) Then

                ' A type-only search returns every account of that type, paged like a full list
                ' because ListQuery stays true.
                SQLStr = "SELECT * FROM Account" & MyWhereAnd & " AccountType = '" & EscapeQBOFld(pAccountType) & "' "
                MyWhereAnd = " AND "

            ElseIf pName <> "" Then

                SQLStr = "SELECT * FROM Account" & MyWhereAnd & "Name = '" & EscapeQBOFld(pName) & "' "
                MyWhereAnd = " AND "
            Else
                ' With no key and no type, the whole chart of accounts is fetched page by page.
                MyQueryAll = True

            End If

            If SQLStr = "" Then
                If (pAccountNo) <> "" Then

                End If
            End If

            ' Accepted values are true/yes/1 and false/no/0, in any case. Any other value is
            ' recorded in pOutReason, and the query still runs with no Active filter; an empty
            ' string also means no filter.
            If pActiveStr <> "" Then

                If pActiveStr.ToLower = "true" OrElse pActiveStr.ToLower = "yes" OrElse pActiveStr = "1" Then
                    SQLStr = SQLStr & MyWhereAnd & "Active = True "
                    MyWhereAnd = " AND "
                ElseIf pActiveStr.ToLower = "false" OrElse pActiveStr.ToLower = "no" OrElse pActiveStr = "0" Then
                    SQLStr = SQLStr & MyWhereAnd & "Active = False "
                    MyWhereAnd = " AND "
                Else
                    pOutReason = "Invalid Active " & pActiveStr
                End If
            End If

            ' Example: with no keys, Active "true" and a limit of 1000, SQLStr becomes "SELECT *
            ' FROM Account  WHERE Active = True  STARTPOSITION %start%  MaxResults 1000 ".
            If xLimit <> "" OrElse MyQueryAll = True Then
                If MyQueryAll = True OrElse ListQuery = True Then
                    SQLStr = SQLStr & " STARTPOSITION %start% "
                End If

                SQLStr = SQLStr & " MaxResults " & xLimit & " "
            End If
            IDX = 0

            PageSQL = ""

            QryLimit = CType(Val(xLimit), Integer)

            ' IDX stays 1 for the whole loop, so the IDX < 2 test below always holds.
            IDX = IDX + 1

            '*************************************************
            '
            'WE would always do this for acct because we cant control returning 1 single record 

            If MyQueryAll = True Then 'prepare to do multiple pages
                ' CheckAccountBounds is called before the first page, and only for whole-list
                ' queries.
                CheckAccountBounds(True, CType(Val(xLimit), Integer), 20, -33, False, False, "")
            Else
                I = I
            End If


            Dim SQLX As Integer

            ' Each pass sends one request. Paging ends when a page comes back empty, or after the
            ' first pass when the SQL has no %start% placeholder.
            For SQLX = 0 To 99999 Step 1

                ' Each page swaps %start% for SQLX * QryLimit + 1, so with a limit of 1000 the third
                ' pass (SQLX = 2) sends STARTPOSITION 2001; queries without the placeholder send
                ' the same SQL each time.
                PageSQL = SQLStr.Replace("%start%", Format(SQLX * QryLimit + 1, "0"))
                Dim cDstr As String

                fnDebug("AB API Account Query Sub SQL=" & PageSQL, 5, False, True, True, False, False)
                ' queryResponse is declared without a type, so .count and the For Each below are
                ' resolved at run time.
                queryResponse = QueryServiceV3.ExecuteIdsQuery(PageSQL)


                ' Check if the query returned any results before proceeding ahead.  If MaxResults is 1 (Fetch only one result) and query result is null then instead of wasting loop, it's better to exit the loop entirely (As mostly it will be the end result).

                If (queryResponse Is Nothing OrElse queryResponse.count = 0) AndAlso ((pName = "") And (pAccountNo <> "") And (IDX < 2)) Then

                    cDstr = "AB API Account Query Sub obj is not or empty pAccountNo=" & pAccountNo & " RetryCnt=" & CStr(IDX)
                    fnDebug(cDstr, 5, False, True, True, False, False)

                End If

                'queryResponse has to be the max response that came out, unless it is NOTHING, no response for the next page
                '
                If queryResponse Is Nothing OrElse queryResponse.count = 0 Then
                    ' The end of a full list is detected here. For example, with 2500 accounts and
                    ' a limit of 1000, the pages start at 1, 1001 and 2001, and the page starting
                    ' at 3001 comes back empty.
                    Exit For
                End If

                If Not (queryResponse Is Nothing) Then
                    RowPos = 0


                    For Each OneAccnt In queryResponse

                        ' When an account number is given, a row is kept only if its AcctNum, read
                        ' through QBGetVal, equals uAccountNo and is not empty.
                        If Not (uAccountNo = "") Then

                            RowPos = RowPos - 1


                            QBGetVal(OneAccnt.AcctNum, MyTest, False, False, True)

                            TempFN = OneAccnt.FullyQualifiedName.ToUpper

                            If Not (AccountsListOf Is Nothing) Then

                                ' The scan sets RowPos to the index of a cached account with the
                                ' same FullyQualifiedName, comparing both upper case.
                                For I = 0 To AccountsListOf.Count - 1
                                    If TempFN = AccountsListOf(I).FullyQualifiedName.ToUpper Then
                                        RowPos = I
                                        Exit For
                                    End If
                                Next

                            End If

                            If uAccountNo = MyTest AndAlso MyTest <> "" Then
                                qboList.Add(OneAccnt)
                                If RowPos < 0 Then
                                    ' Collection.Add throws on a duplicate key, so the key is
                                    ' checked first; a duplicate is only logged.
                                    If Not (AccountCollection.Contains(OneAccnt.FullyQualifiedName)) Then


                                        AccountsListOf.Add(OneAccnt)

                                        AccountCollection.Add(OneAccnt, OneAccnt.FullyQualifiedName)

                                    Else
                                        fnDebug("QB API Account Query Sub (3) dup col key=" & OneAccnt.FullyQualifiedName, 5, False, True, True, False, False)
                                    End If


                                Else
                                    I = I
                                End If

                            Else
                                I = I
                            End If

                        Else

                            ' A requested name containing a colon is treated as a full path, and
                            ' only the row whose FullyQualifiedName equals it is kept.
                            If Not (pName = "") AndAlso pName.Contains(":") Then
                                MyTest = OneAccnt.FullyQualifiedName.ToUpper

                                If MyTest = UCase(pName) Then
                                    qboList.Add(OneAccnt)
                                    If RowPos < 0 Then
                                        If Not (AccountCollection.Contains(OneAccnt.FullyQualifiedName)) Then


                                            AccountsListOf.Add(OneAccnt)

                                            AccountCollection.Add(OneAccnt, OneAccnt.FullyQualifiedName)

                                        Else

                                            fnDebug("QB API Account Query Sub Dup Key " & OneAccnt.FullyQualifiedName, 5, False, True, True, False, False)

                                        End If

                                    End If

                                Else
                                    I = I

                                End If

                            Else
                                ' Without a colon name, every returned row is accepted. It is
                                ' added to both caches when its FullyQualifiedName key is new.
                                qboList.Add(OneAccnt)
                                If Not (AccountCollection.Contains(OneAccnt.FullyQualifiedName)) Then


                                    AccountsListOf.Add(OneAccnt)

                                    AccountCollection.Add(OneAccnt, OneAccnt.FullyQualifiedName)

                                Else
                                    I = I

                                End If
                            End If

                            ' Each row of this branch, matched or not, is passed to
                            ' AddToAccountArrayFromObj; a False result is not acted on.
                            If AddToAccountArrayFromObj(OneAccnt, True, False, pOutReason) = False Then
                                I = I
                            End If

                        End If


                    Next
                ElseIf MyQueryAll = True Then

                    CheckAccountBounds(True, 0, 20, -33, False, False, "")

                End If


                ' Queries without the placeholder ask for a single page, so the loop stops after
                ' the first pass.
                If Not (SQLStr.Contains("%start%")) Then
                    Exit For
                End If

            Next SQLX

            I = qboList.Count
            ' Cache hits leave through Exit Try and skip this copy, so pCol only receives accounts
            ' that came back from a server query.
            If pDoCol Then
                If Not aIsNothingOrEmpty(qboList, "") Then
                    For Each OneAccnt In qboList
                        pCol.Add(OneAccnt)
                    Next
                End If

            End If

        Catch ex As Exception
            ' The shared Ern and Erd record the failure. pOutReason gathers the error number, the
            ' message, any inner message, the stack (under MyTesting) and the SQL text.
            Ern = Err.Number
            Erd = ex.Message

            pOutReason = "AB API Account Query Sub Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If

            Dim strStack = Right(ex.StackTrace, 20)

            If MyTesting = True AndAlso Not (ex.StackTrace Is Nothing) Then

                pOutReason = pOutReason & " " & ex.StackTrace.ToString
            End If

            If MyTesting = True Then
                ' Debugger.Break stops an attached debugger only when MyTesting is set.
                Debugger.Break()
            End If

            pOutReason = pOutReason & SQLStr


            ' Execution continues after DoErrorsNoReturn, and the accounts collected before the
            ' exception are still returned.
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4S, 7S, False, False, True, 1, True, Nothing)

        End Try

        ' qboList is created at the top and never reassigned, so the exit line always logs the
        ' count rather than the default text.
        MyTest = DeliverMethodNoneCon
        If Not (qboList Is Nothing) Then
            MyTest = " cnt=" & qboList.Count
        End If

        TempN = "AB API Account Query Sub Exit " & MyTest & " " & pOutReason & " Id=" & pId & " Name=" & pName & " FN=" & pFullName & " Num=" & pAccountNo & " SQL=" & SQLStr

        fnDebug(TempN, 5, False, True, True, False, False)

        ' An empty list can mean no match or an early failure; callers tell these apart by a
        ' non-empty pOutReason, which can also carry the invalid-Active message.
        Return qboList

    End Function


    ''' <summary>
    ''' Spaces are stripped, then the text is trimmed and upper-cased before being tested against
    ''' known spellings; the first matching branch wins. An unknown value falls back to Bank and
    ''' sets pOutReason, which is left untouched on success.
    ''' </summary>
    Public Shared Function GetAccountTypeFromStr(ByVal pType As String, Optional ByRef pOutReason As String = "") As Intuit.Ipp.Data.AccountTypeEnum
        Dim RetValue As String

        ' For example, "Other Current Asset" becomes "OTHERCURRENTASSET" and maps to
        ' OtherCurrentAsset, and "cc" becomes "CC" and maps to CreditCard.
        RetValue = Trim(UCase(Replace(pType, " ", "")))

        If RetValue = "BANK" Then
            Return Intuit.Ipp.Data.AccountTypeEnum.Bank
        ElseIf RetValue = "INC" OrElse RetValue = "INCOME" OrElse RetValue = "SALES" Then
            Return Intuit.Ipp.Data.AccountTypeEnum.Income
        ElseIf RetValue = "EXP" OrElse RetValue = "EXPENSE" OrElse RetValue = "EXPENSES" Then
            Return Intuit.Ipp.Data.AccountTypeEnum.Expense
        ElseIf RetValue = "AR" OrElse RetValue = "ACCOUNTSRECEIVABLE" Then
            Return Intuit.Ipp.Data.AccountTypeEnum.AccountsReceivable
        ElseIf RetValue = "AP" OrElse RetValue = "ACCOUNTSPAYABLE" Then
            Return Intuit.Ipp.Data.AccountTypeEnum.AccountsPayable
        ElseIf RetValue = "COGS" OrElse RetValue = "COSTOFGOODSSOLD" Then
            Return Intuit.Ipp.Data.AccountTypeEnum.CostofGoodsSold
        ElseIf RetValue = "CCARD" OrElse RetValue = "CC" OrElse RetValue = "CREDITCARD" Then
            Return Intuit.Ipp.Data.AccountTypeEnum.CreditCard
        ElseIf RetValue = "EQ" OrElse RetValue = "EQUITY" Then
            Return Intuit.Ipp.Data.AccountTypeEnum.Equity
        ElseIf RetValue = "FixedAsset".ToUpper OrElse RetValue = "FA" OrElse RetValue = "FIXASSET" OrElse RetValue = "FIXASSETS" Then
            Return Intuit.Ipp.Data.AccountTypeEnum.FixedAsset
        ElseIf RetValue = "LTLIAB" OrElse RetValue = "LongTermLiability".ToUpper OrElse RetValue = "LTL" Then
            Return Intuit.Ipp.Data.AccountTypeEnum.LongTermLiability
        ElseIf RetValue = "NP" OrElse RetValue = "NonPosting".ToUpper Then
            Return Intuit.Ipp.Data.AccountTypeEnum.NonPosting

        ElseIf RetValue = "OA" OrElse RetValue = "OtherAsset".ToUpper OrElse RetValue = "OtherAsset".ToUpper Then
            ' "OA" is matched here first, so the later branch that also tests "OA" is only reached
            ' by "OASSET".
            Return Intuit.Ipp.Data.AccountTypeEnum.OtherAsset

        ElseIf RetValue = "OCASSET" OrElse RetValue = "OtherCurrentAsset".ToUpper Then
            Return Intuit.Ipp.Data.AccountTypeEnum.OtherCurrentAsset
        ElseIf RetValue = "OCLIAB" OrElse RetValue = "OtherCurrentLiability".ToUpper OrElse RetValue = "OCL" Then
            Return Intuit.Ipp.Data.AccountTypeEnum.OtherCurrentLiability

        ElseIf RetValue = "OE" OrElse RetValue = "EXEXP" OrElse RetValue = "OtherExpense".ToUpper Then
            Return Intuit.Ipp.Data.AccountTypeEnum.OtherExpense
        ElseIf RetValue = "OI" OrElse RetValue = "EXINC" OrElse RetValue = "OtherCurrentIncome".ToUpper OrElse RetValue = "OCI" OrElse RetValue = "OtherIncome".ToUpper Then
            ' "OtherCurrentIncome" and "OCI" also map to OtherIncome, since no separate
            ' current-income type is used here.
            Return Intuit.Ipp.Data.AccountTypeEnum.OtherIncome
        ElseIf RetValue = "OASSET" OrElse RetValue = "OA" Then
            Return Intuit.Ipp.Data.AccountTypeEnum.OtherAsset

        Else
            ' The caller's original text, not the normalised form, is quoted in the reason.
            pOutReason = "AccntType not found - bank used " & pType
            Return Intuit.Ipp.Data.AccountTypeEnum.Bank

        End If


    End Function

End Class
