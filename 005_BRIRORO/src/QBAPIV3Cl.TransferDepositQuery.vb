' Builds QuickBooks Online query text for Transfer and Deposit entities from optional filter
' arguments. Each query runs through the Intuit QueryService created on theContext, and the
' matches come back as a typed list. Each function picks one main filter in priority order: an Id,
' then an exact DocNumber, then a DocNumber range, otherwise an id list plus date and bank-account
' clauses. It then appends a paging clause with placeholders, replaces them and runs the query.
' Results also flow to ByRef outputs holding the last object, its Id and SyncToken, and can be
' added to a caller's Collection that persists across calls unless clearing is asked for.
Option Compare Text
Option Explicit On
Imports System.Security.Cryptography
Imports System.Web
Imports DevDefined.OAuth.Provider
Imports System.Math
Imports Intuit.Ipp.Data

Partial Public Class QBAPIV3Cl


    ''' <summary>
    ''' Returns the Transfer objects matching the filters. The return is Nothing if building or
    ''' running the query threw. Clauses are chained through CriteriaStr, which holds " WHERE "
    ''' until the first condition is written and " AND " after it, so each clause can be appended
    ''' without knowing whether it comes first.
    ''' </summary>
    Public Shared Function QBAPITransferQuerySub(Optional pName As String = "",
                                                 Optional pId As String = "",
                                                 Optional pDocNum As String = "",
                                                 Optional pDocNumFrom As String = "",
                                                 Optional pDocNumTo As String = "",
                                                 Optional ByVal pType As Intuit.Ipp.Data.PaymentTypeEnum = CType(-3, Intuit.Ipp.Data.PaymentTypeEnum),
                                                 Optional pDateFromStr As String = "",
                                                 Optional pDateToStr As String = "",
                                                 Optional pDateTimeLastUpdatedFromStr As String = "",
                                                 Optional pDateTimeLastUpdatedToStr As String = "",
                                                 Optional pDateTimeCreatedFromStr As String = "",
                                                 Optional pDateTimeCreatedToStr As String = "",
                                                 Optional pIDAR As String() = Nothing,
                                                 Optional ByRef pOutID As String = "",
                                                 Optional ByRef pOutSyncToken As String = "",
                                                 Optional ByRef pOutRetObj As Intuit.Ipp.Data.Transfer = Nothing,
                                                 Optional pBankAccnt As String = "",
                                                 Optional ByRef pOutInBankAccntId As String = "",
                                                 Optional pDoCollection As Boolean = False,
                                                 Optional pClearCollection As Boolean = False,
                                                 Optional ByRef pCollection As Microsoft.VisualBasic.Collection = Nothing,
                                                 Optional pStartPosition As Integer = -4,
                                                 Optional pMaxResults As String = QBOGetLimit,
                                                 Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.Transfer)

        Dim lID As String = pId
        Dim lSQLStr As String = Nothing
        Dim lIdStr As String = Nothing
        Dim lBTemp As Boolean
        Dim lCnt As Integer, LoopCnt As Integer
        Dim LstRetObjAR As List(Of Intuit.Ipp.Data.Transfer)

        ' Every output except pOutInBankAccntId is reset here. That one is also an input, so a
        ' non-empty id left in the caller's variable makes the bank filter below use it directly
        ' instead of looking the account up by name.
        pOutReason = ""
        pOutID = ""
        pOutSyncToken = ""
        pOutRetObj = Nothing
        Dim Ndx As Integer
        LstRetObjAR = New List(Of Intuit.Ipp.Data.Transfer)()
        ' Creating the service sits outside both Try blocks, so an exception raised here reaches
        ' the caller instead of being turned into pOutReason.
        Dim QBReqCp As Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.Transfer) = New Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.Transfer)(theContext)

        Dim CriteriaStr = " WHERE "
        Dim QueryCollection As Object = Nothing
        Dim QObj As Object = Nothing
        Dim Limit = pMaxResults
        Dim Start = 1
        Dim Loopsql As String = ""
        Dim QBTransfer As Intuit.Ipp.Data.Transfer
        Dim EntryMsg As String

        EntryMsg = "AB API Bill Payment Check Query Sub Entry " _
            & "Name=" & pName _
        & " Bank=" & pBankAccnt _
        & " BankId=" & pOutInBankAccntId _
            & " Docno=" & pDocNum _
            & " DocNo From=" & pDocNumFrom _
            & " DocnoTo=" & pDocNumTo _
            & " From Txn Date=" & pDateFromStr _
            & " ToTxnDate=" & pDateToStr _
                & " pDateTimeLastUpdatedFromStr=" & pDateTimeLastUpdatedFromStr _
                & " pDateTimeLastUpdatedToStr=" & pDateTimeLastUpdatedToStr _
                & " pDateTimeCreatedFromStr=" & pDateTimeCreatedFromStr _
                & " pDateTimeCreatedToStr=" & pDateTimeCreatedToStr

        ' The entry log records the raw filter arguments before any of them is validated,
        ' including pOutInBankAccntId as passed in.
        fnDebug(EntryMsg, 5, False, True, True, False, False)

        ' Overwriting pType with a negative value means the pType >= 0 tests below are never true,
        ' so no payment-type clause is added whatever the caller passes.
        pType = CType(-9, Intuit.Ipp.Data.PaymentTypeEnum)

        ' A new Collection is made only when none was passed or a clear was asked for. Otherwise
        ' this call's items are appended to what the caller already holds, so ColCnt in the exit
        ' log can exceed this call's own count.
        If pCollection Is Nothing OrElse pClearCollection Then
            pCollection = New Microsoft.VisualBasic.Collection()
        End If
        Try
            lSQLStr = "SELECT * FROM Transfer "

            ' An Id wins over every other filter: the query text is rebuilt from scratch, and the
            ' date, bank and id-list clauses below are skipped. Limit becomes "2", overriding
            ' pMaxResults.
            If pId <> "" Then
                lSQLStr = "SELECT * FROM Transfer WHERE Id = '" & EscapeQBOFld(pId) & "' "
                Limit = "2"
                CriteriaStr = " AND "
            ElseIf pDocNum <> "" Then
                lSQLStr = "SELECT * FROM Transfer WHERE DocNumber = '" & EscapeQBOFld(pDocNum) & "' "
                CriteriaStr = " AND "
                If pType >= 0 Then
                    lSQLStr = lSQLStr & " PayType = '" & pType.ToString() & "' "
                End If
                ' An exact DocNumber match also skips the date and bank clauses. Its page size is
                ' reset to QBOGetLimit even when the caller passed a different pMaxResults.
                Limit = QBOGetLimit
            ElseIf pDocNumFrom <> "" OrElse pDocNumTo <> "" Then
                ' A DocNumber range may give one or both bounds; with only pDocNumTo the clause
                ' opens with WHERE. Both bounds are sent as quoted text, and the date and bank
                ' filters are not applied in this branch.
                If pDocNumFrom <> "" Then
                    lSQLStr = lSQLStr & CriteriaStr & " DocNumber >= '" & EscapeQBOFld(pDocNumFrom) & "' "
                    CriteriaStr = " AND "
                End If
                If pDocNumTo <> "" Then
                    lSQLStr = lSQLStr & CriteriaStr & " DocNumber <= '" & EscapeQBOFld(pDocNumTo) & "' "
                    CriteriaStr = " AND "
                End If
            Else
                ' pId and pDocNum are already empty here, so this tests pName and pIDAR. The id list
                ' is used whenever it is given, and pName itself never enters the query.
                If pName = "" AndAlso pId = "" AndAlso pDocNum = "" AndAlso pIDAR Is Nothing Then
                    ' With no id list and none of the identifying arguments, every Transfer is
                    ' selected and only the date and bank clauses below narrow it. CriteriaStr is
                    ' still " WHERE ", so the first of those clauses opens the condition.
                    lSQLStr = "SELECT * FROM Transfer   "
                    If pType >= 0 Then
                        lSQLStr = lSQLStr & " WHERE PaymentType = '" & pType.ToString() & "' "
                        CriteriaStr = " AND "
                    End If
                ElseIf pIDAR IsNot Nothing Then
                    ' The ids are joined unquoted and unescaped, for example {"12","15"} becomes
                    ' WHERE ID IN (12,15), so each entry reaches the query exactly as passed.
                    lIdStr = Join(pIDAR, ",")
                    lSQLStr = lSQLStr & " WHERE ID IN (" & lIdStr & ")"
                    CriteriaStr = " AND "
                End If

                ' Each date bound is parsed with Date.TryParse into DT1, and only its yyyy-MM-dd
                ' part is sent. Text that does not parse stops the build with a reason, and the
                ' still-empty list is returned rather than Nothing. Callers therefore need
                ' pOutReason to tell this case from a query with no matches.
                If Not String.IsNullOrEmpty(pDateFromStr) Then
                    If Date.TryParse(pDateFromStr, DT1) Then
                        lSQLStr = lSQLStr & CriteriaStr & "TxnDate >=  '" &
                Format(DT1, "yyyy-MM-dd") & "' "
                        CriteriaStr = " AND "
                    Else
                        pOutReason = "Invalid Txn from date " & pDateFromStr
                        GoTo ExitFunction
                    End If
                End If

                If Not String.IsNullOrEmpty(pDateToStr) Then
                    If Date.TryParse(pDateToStr, DT1) Then
                        lSQLStr = lSQLStr & CriteriaStr & "TxnDate <=  '" &
                Format(DT1, "yyyy-MM-dd") & "' "
                        CriteriaStr = " AND "
                    Else
                        pOutReason = "Invalid Txn To date " & pDateToStr
                        GoTo ExitFunction
                    End If
                End If


                If Not String.IsNullOrEmpty(pDateTimeLastUpdatedFromStr) Then
                    If Date.TryParse(pDateTimeLastUpdatedFromStr, DT1) Then
                        ' The last-updated bounds are also cut to the calendar day, so any time of
                        ' day in the input never reaches the query. The creation-time arguments
                        ' are only written to the entry log in this function; no clause uses them.
                        lSQLStr = lSQLStr & CriteriaStr & "MetaData.LastUpdatedTime >=  '" &
                Format(DT1, "yyyy-MM-dd") & "' "
                        CriteriaStr = " AND "
                    Else
                        pOutReason = "Invalid Txn from date " & pDateTimeLastUpdatedFromStr
                        GoTo ExitFunction
                    End If
                End If

                If Not String.IsNullOrEmpty(pDateTimeLastUpdatedToStr) Then
                    If Date.TryParse(pDateTimeLastUpdatedToStr, DT1) Then
                        lSQLStr = lSQLStr & CriteriaStr & "MetaData.LastUpdatedTime <=  '" &
                Format(DT1, "yyyy-MM-dd") & "' "
                        CriteriaStr = " AND "
                    Else
                        pOutReason = "Invalid LastUpdate To date " & pDateTimeLastUpdatedToStr
                        GoTo ExitFunction
                    End If
                End If

                ' The bank filter applies when either a name or an already known id is given. A
                ' known id skips the lookup and is used as is.
                If pBankAccnt <> "" OrElse pOutInBankAccntId <> "" Then
                    If pOutInBankAccntId = "" Then

                        ' GetAccountNdx receives the bank name, AccountTypeEnum.Bank and
                        ' pOutInBankAccntId. The clause below filters on pOutInBankAccntId after
                        ' this call, so the code relies on the lookup to fill it, which also hands
                        ' the id back to the caller.
                        Ndx = GetAccountNdx(pBankAccnt, False, "", True, "", CType(-3, AccountTypeEnum), True,
                                    AccountTypeEnum.Bank, True, pOutInBankAccntId, lIdStr, Nothing, "true",
                                    False, False, False, False, False, pOutReason)

                        ' A negative index counts as not found. The new reason replaces any text
                        ' the lookup left in pOutReason, and the empty list is returned.
                        If Ndx < 0 Then
                            pOutReason = "Bank Account not found " & pBankAccnt
                            GoTo ExitFunction
                        End If
                    End If
                    lSQLStr = lSQLStr & CriteriaStr & "BankAccountRef =  '" &
                EscapeQBOFld(pOutInBankAccntId) & "' "
                    CriteriaStr = " AND "
                End If
            End If

            ' The paging clause carries %start% and %max% placeholders instead of numbers so the
            ' loop below can fill them for each page. With an empty Limit no paging clause is
            ' added.
            If Limit <> "" Then
                lSQLStr = lSQLStr & " STARTPOSITION %start% MaxResults %max% "
            End If

        Catch ex As Exception
            ' Any exception while building the query becomes a reason and a Nothing return, and
            ' the query step is skipped.
            pOutReason = "abapi Transfer query failed " & ex.Message
            LstRetObjAR = Nothing
            GoTo ExitFunction

        End Try

        Try
            ' Start is 1 here, so LoopCnt works out to Limit itself, and the step also equals
            ' Limit. For a Limit that parses to a positive whole number the body therefore runs
            ' once, with Start = 1. For example Limit "2" from the Id branch gives LoopCnt 2, step
            ' 2, and one pass sending STARTPOSITION 1 MaxResults 2.
            LoopCnt = CInt(Start + Val(Limit) - 1)
            Dim CntMax = CInt(Val(Limit))
            For Start = 1 To LoopCnt Step CntMax

                ' Every occurrence of both placeholders is replaced, matching case-insensitively
                ' from the first character on. lSQLStr itself is left untouched for the next pass.
                Loopsql = Replace(Replace(lSQLStr, "%max%", Limit, 1, -1, vbTextCompare), "%start%", CStr(Start), 1, -1, vbTextCompare)
                ' The result is held as Object, so it is walked late-bound below, with each
                ' element taken as a Transfer.
                QueryCollection = QBReqCp.ExecuteIdsQuery(Loopsql, Intuit.Ipp.QueryFilter.QueryOperationType.query)
                If Not aIsNothingOrEmpty(QueryCollection, "") Then
                    For Each QBTransfer In QueryCollection
                        ' lCnt counts every returned element, including Nothing entries that are
                        ' not kept, so TotBpCnt in the exit log can be higher than FunCnt.
                        lCnt = lCnt + 1
                        If QBTransfer IsNot Nothing Then
                            LstRetObjAR.Add(QBTransfer)
                            ' These outputs are overwritten for each kept element, so after the
                            ' loop they describe the last Transfer returned. With no results they
                            ' keep the empty values set at entry.
                            pOutRetObj = QBTransfer
                            pOutID = QBTransfer.Id
                            pOutSyncToken = QBTransfer.SyncToken
                            ' Items go into pCollection only when pDoCollection is set; the
                            ' returned list is filled either way.
                            If pDoCollection Then
                                pCollection.Add(QBTransfer)
                            End If
                        End If
                    Next
                End If
                fnDebug("AB API Bill Payment Query Sub - Loop 1 Start=" & Start & " Max=" & Limit & " Sql=" & Loopsql, 5, False, True, True, False, False)
            Next


        Catch ex As Exception
            ' A failure while running the query drops the list to Nothing, but pCollection and the
            ' ByRef outputs keep whatever was added before the exception. The reason includes the
            ' last query text sent.
            pOutReason = "abapi Transfer query failed " & ex.Message & " SQL=" & Loopsql
            LstRetObjAR = Nothing
        End Try

ExitFunction:
        ' lIdStr is reused here as the exit log text. FunCnt is left out when the list is Nothing,
        ' and ColCnt when there is no collection.
        lIdStr = " TotBpCnt=" & CStr(lCnt)
        If pCollection IsNot Nothing Then
            lIdStr = lIdStr & " ColCnt=" & CStr(pCollection.Count)
        End If
        If LstRetObjAR IsNot Nothing Then
            lIdStr = lIdStr & " FunCnt=" & CStr(LstRetObjAR.Count)
        End If
        fnDebug("AB API Bill Payment Query Sub Exit " & lIdStr, 5, False, True, True, False, False)

        ' The return is a list, possibly empty, after success or a validation stop, and Nothing
        ' only when an exception was caught.
        Return LstRetObjAR

    End Function

    '****************************************************************************************
    '******************************* QBAPIDepositQuerySub *****************************
    '* donot call direct 
    '***************************************************************************************
    Public Shared Function QBAPIDepositQuerySub(Optional pName As String = "",
                                                 Optional pId As String = "",
                                                 Optional pDocNum As String = "",
                                                 Optional pDocNumFrom As String = "",
                                                 Optional pDocNumTo As String = "",
                                                 Optional ByVal pType As Intuit.Ipp.Data.PaymentTypeEnum = CType(-3, Intuit.Ipp.Data.PaymentTypeEnum),
                                                 Optional pDateFromStr As String = "",
                                                 Optional pDateToStr As String = "",
                                                 Optional pDateTimeLastUpdatedFromStr As String = "",
                                                 Optional pDateTimeLastUpdatedToStr As String = "",
                                                 Optional pDateTimeCreatedFromStr As String = "",
                                                 Optional pDateTimeCreatedToStr As String = "",
                                                 Optional pIDAR As String() = Nothing,
                                                 Optional ByRef pOutID As String = "",
                                                 Optional ByRef pOutSyncToken As String = "",
                                                 Optional ByRef pOutRetObj As Intuit.Ipp.Data.Deposit = Nothing,
                                                 Optional pBankAccnt As String = "",
                                                 Optional ByRef pOutInBankAccntId As String = "",
                                                 Optional pDoCollection As Boolean = False,
                                                 Optional pClearCollection As Boolean = False,
                                                 Optional ByRef pCollection As Microsoft.VisualBasic.Collection = Nothing,
                                                 Optional pStartPosition As Integer = -4,
                                                 Optional pMaxResults As String = QBOGetLimit,
                                                 Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.Deposit)

        ' Follows the same steps as QBAPITransferQuerySub against Deposit entities, with the same
        ' priority of filters, placeholders and return conventions. In the last branch the
        ' creation-time arguments also become MetaData.CreateTime clauses.
        Dim lID As String = pId
        Dim lSQLStr As String = Nothing
        Dim lIdStr As String = Nothing
        Dim lBTemp As Boolean
        Dim lCnt As Integer, LoopCnt As Integer
        Dim LstRetObjAR As List(Of Intuit.Ipp.Data.Deposit)

        pOutReason = ""
        pOutID = ""
        pOutSyncToken = ""
        pOutRetObj = Nothing
        Dim Ndx As Integer
        LstRetObjAR = New List(Of Intuit.Ipp.Data.Deposit)()
        ' As with Transfer, creating the service sits outside both Try blocks, so an exception
        ' here reaches the caller rather than pOutReason.
        Dim QBReqCp As Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.Deposit) = New Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.Deposit)(theContext)

        Dim CriteriaStr = " WHERE "
        Dim QueryCollection As Object = Nothing
        Dim QObj As Object = Nothing
        Dim Limit = pMaxResults
        Dim Start = 1
        Dim Loopsql As String = ""
        Dim QBDeposit As Intuit.Ipp.Data.Deposit
        Dim EntryMsg As String

        EntryMsg = "AB API Bill Payment Check Query Sub Entry " _
            & "Name=" & pName _
        & " Bank=" & pBankAccnt _
        & " BankId=" & pOutInBankAccntId _
            & " Docno=" & pDocNum _
            & " DocNo From=" & pDocNumFrom _
            & " DocnoTo=" & pDocNumTo _
            & " From Txn Date=" & pDateFromStr _
            & " ToTxnDate=" & pDateToStr _
                & " pDateTimeLastUpdatedFromStr=" & pDateTimeLastUpdatedFromStr _
                & " pDateTimeLastUpdatedToStr=" & pDateTimeLastUpdatedToStr _
                & " pDateTimeCreatedFromStr=" & pDateTimeCreatedFromStr _
                & " pDateTimeCreatedToStr=" & pDateTimeCreatedToStr

        fnDebug(EntryMsg, 5, False, True, True, False, False)

        ' pType is again forced negative, so the PayType and PaymentType clauses below are never
        ' added.
        pType = CType(-9, Intuit.Ipp.Data.PaymentTypeEnum)

        If pCollection Is Nothing OrElse pClearCollection Then
            pCollection = New Microsoft.VisualBasic.Collection()
        End If
        Try
            lSQLStr = "SELECT * FROM Deposit "

            ' Id, exact DocNumber and DocNumber range take priority in that order. Each of them
            ' bypasses the date, creation-time and bank clauses of the final branch.
            If pId <> "" Then
                lSQLStr = "SELECT * FROM Deposit WHERE Id = '" & EscapeQBOFld(pId) & "' "
                Limit = "2"
                CriteriaStr = " AND "
            ElseIf pDocNum <> "" Then
                lSQLStr = "SELECT * FROM Deposit WHERE DocNumber = '" & EscapeQBOFld(pDocNum) & "' "
                CriteriaStr = " AND "
                If pType >= 0 Then
                    lSQLStr = lSQLStr & " PayType = '" & pType.ToString() & "' "
                End If
                Limit = QBOGetLimit
            ElseIf pDocNumFrom <> "" OrElse pDocNumTo <> "" Then
                If pDocNumFrom <> "" Then
                    lSQLStr = lSQLStr & CriteriaStr & " DocNumber >= '" & EscapeQBOFld(pDocNumFrom) & "' "
                    CriteriaStr = " AND "
                End If
                If pDocNumTo <> "" Then
                    lSQLStr = lSQLStr & CriteriaStr & " DocNumber <= '" & EscapeQBOFld(pDocNumTo) & "' "
                    CriteriaStr = " AND "
                End If
            Else
                ' Only pName and pIDAR are tested here, and pIDAR is used whenever it is given.
                If pName = "" AndAlso pId = "" AndAlso pDocNum = "" AndAlso pIDAR Is Nothing Then
                    lSQLStr = "SELECT * FROM Deposit   "
                    If pType >= 0 Then
                        lSQLStr = lSQLStr & " WHERE PaymentType = '" & pType.ToString() & "' "
                        CriteriaStr = " AND "
                    End If
                ElseIf pIDAR IsNot Nothing Then
                    lIdStr = Join(pIDAR, ",")
                    ' Id list entries are joined as passed, without quoting or escaping.
                    lSQLStr = lSQLStr & " WHERE ID IN (" & lIdStr & ")"
                    CriteriaStr = " AND "
                End If

                If Not String.IsNullOrEmpty(pDateFromStr) Then
                    ' Unparseable date text ends the build with a reason and an empty, non-Nothing
                    ' list.
                    If Date.TryParse(pDateFromStr, DT1) Then
                        lSQLStr = lSQLStr & CriteriaStr & "TxnDate >=  '" &
                Format(DT1, "yyyy-MM-dd") & "' "
                        CriteriaStr = " AND "
                    Else
                        pOutReason = "Invalid Txn from date " & pDateFromStr
                        GoTo ExitFunction
                    End If
                End If

                If Not String.IsNullOrEmpty(pDateToStr) Then
                    If Date.TryParse(pDateToStr, DT1) Then
                        lSQLStr = lSQLStr & CriteriaStr & "TxnDate <=  '" &
                Format(DT1, "yyyy-MM-dd") & "' "
                        CriteriaStr = " AND "
                    Else
                        pOutReason = "Invalid Txn To date " & pDateToStr
                        GoTo ExitFunction
                    End If
                End If


                If Not String.IsNullOrEmpty(pDateTimeLastUpdatedFromStr) Then
                    If Date.TryParse(pDateTimeLastUpdatedFromStr, DT1) Then
                        lSQLStr = lSQLStr & CriteriaStr & "MetaData.LastUpdatedTime >=  '" &
                Format(DT1, "yyyy-MM-dd") & "' "
                        CriteriaStr = " AND "
                    Else
                        pOutReason = "Invalid Txn from date " & pDateTimeLastUpdatedFromStr
                        GoTo ExitFunction
                    End If
                End If

                If Not String.IsNullOrEmpty(pDateTimeLastUpdatedToStr) Then
                    If Date.TryParse(pDateTimeLastUpdatedToStr, DT1) Then
                        lSQLStr = lSQLStr & CriteriaStr & "MetaData.LastUpdatedTime <=  '" &
                Format(DT1, "yyyy-MM-dd") & "' "
                        CriteriaStr = " AND "
                    Else
                        pOutReason = "Invalid LastUpdate To date " & pDateTimeLastUpdatedToStr
                        GoTo ExitFunction
                    End If
                End If

                ' The creation-time bounds filter on MetaData.CreateTime and are cut to the
                ' calendar day like the other date bounds. They come after the last-updated bounds
                ' and before the bank filter, each joined with AND once a first clause exists.
                If Not String.IsNullOrEmpty(pDateTimeCreatedFromStr) Then
                    If Date.TryParse(pDateTimeCreatedFromStr, DT1) Then
                        lSQLStr = lSQLStr & CriteriaStr & "MetaData.CreateTime >=  '" &
                Format(DT1, "yyyy-MM-dd") & "' "
                        CriteriaStr = " AND "
                    Else
                        pOutReason = "Invalid Created from date " & pDateTimeCreatedFromStr
                        GoTo ExitFunction
                    End If
                End If

                If Not String.IsNullOrEmpty(pDateTimeCreatedToStr) Then
                    If Date.TryParse(pDateTimeCreatedToStr, DT1) Then
                        lSQLStr = lSQLStr & CriteriaStr & "MetaData.CreateTime <=  '" &
                Format(DT1, "yyyy-MM-dd") & "' "
                        CriteriaStr = " AND "
                    Else
                        pOutReason = "Invalid Created To date " & pDateTimeCreatedToStr
                        GoTo ExitFunction
                    End If
                End If

                ' A caller-supplied bank id skips GetAccountNdx. Otherwise a negative index ends
                ' the call with a reason and an empty list.
                If pBankAccnt <> "" OrElse pOutInBankAccntId <> "" Then
                    If pOutInBankAccntId = "" Then

                        Ndx = GetAccountNdx(pBankAccnt, False, "", True, "", CType(-3, AccountTypeEnum), True,
                                    AccountTypeEnum.Bank, True, pOutInBankAccntId, lIdStr, Nothing, "true",
                                    False, False, False, False, False, pOutReason)

                        If Ndx < 0 Then
                            pOutReason = "Bank Account not found " & pBankAccnt
                            GoTo ExitFunction
                        End If
                    End If
                    lSQLStr = lSQLStr & CriteriaStr & "BankAccountRef =  '" &
                EscapeQBOFld(pOutInBankAccntId) & "' "
                    CriteriaStr = " AND "
                End If
            End If

            ' Without a Limit no paging clause is added.
            If Limit <> "" Then
                lSQLStr = lSQLStr & " STARTPOSITION %start% MaxResults %max% "
            End If

        Catch ex As Exception
            pOutReason = "abapi Deposit query failed " & ex.Message
            LstRetObjAR = Nothing
            GoTo ExitFunction

        End Try

        Try
            ' With a positive whole-number Limit L, LoopCnt is L and the step is L, so one page
            ' starting at position 1 is requested. For pMaxResults "100" that pass sends
            ' STARTPOSITION 1 MaxResults 100.
            LoopCnt = CInt(Start + Val(Limit) - 1)
            Dim CntMax = CInt(Val(Limit))
            For Start = 1 To LoopCnt Step CntMax

                Loopsql = Replace(Replace(lSQLStr, "%max%", Limit, 1, -1, vbTextCompare), "%start%", CStr(Start), 1, -1, vbTextCompare)
                QueryCollection = QBReqCp.ExecuteIdsQuery(Loopsql, Intuit.Ipp.QueryFilter.QueryOperationType.query)
                If Not aIsNothingOrEmpty(QueryCollection, "") Then
                    For Each QBDeposit In QueryCollection
                        ' lCnt counts every element, kept or not, while the ByRef outputs end on
                        ' the last non-Nothing Deposit.
                        lCnt = lCnt + 1
                        If QBDeposit IsNot Nothing Then
                            LstRetObjAR.Add(QBDeposit)
                            pOutRetObj = QBDeposit
                            pOutID = QBDeposit.Id
                            pOutSyncToken = QBDeposit.SyncToken
                            If pDoCollection Then
                                pCollection.Add(QBDeposit)
                            End If
                        End If
                    Next
                End If
                fnDebug("AB API Bill Payment Query Sub - Loop 1 Start=" & Start & " Max=" & Limit & " Sql=" & Loopsql, 5, False, True, True, False, False)
            Next


        Catch ex As Exception
            ' On failure the list becomes Nothing, while items already added to pCollection stay
            ' there.
            pOutReason = "abapi Deposit query failed " & ex.Message & " SQL=" & Loopsql
            LstRetObjAR = Nothing
        End Try

ExitFunction:
        ' The exit log reports the raw, collection and list counts, as in the Transfer function.
        lIdStr = " TotBpCnt=" & CStr(lCnt)
        If pCollection IsNot Nothing Then
            lIdStr = lIdStr & " ColCnt=" & CStr(pCollection.Count)
        End If
        If LstRetObjAR IsNot Nothing Then
            lIdStr = lIdStr & " FunCnt=" & CStr(LstRetObjAR.Count)
        End If
        fnDebug("AB API Bill Payment Query Sub Exit " & lIdStr, 5, False, True, True, False, False)

        ' A Nothing return marks a caught exception. An empty list means either no matches or a
        ' validation stop, and only pOutReason separates the two.
        Return LstRetObjAR

    End Function

End Class
