' Builds query-language strings for journal entries and bill payments, runs them through the
' Intuit IPP QueryService bound to the shared theContext, and gathers the returned records into
' typed lists. Each function first clears its ByRef outputs. It then picks one filter path by
' precedence: record Id, then document number, then ranges or dates, then an id list. Text fields
' pass through CommonStubNew.EscapeQBOFld, and a query carrying a %start% placeholder is rerun
' with rising start positions until a page comes back empty. Input errors and exceptions are
' reported through pOutReason; the bill-payment function also uses the shared field
' CommonStubNew.DT1 as its parse target and can feed a caller's Collection. Under Option Compare
' Text the = and <> string tests here ignore case, and a Nothing string compares equal to "".
Option Compare Text

Imports System.Collections.ObjectModel
Imports System.Web
Imports System.Web.HttpUtility
Imports System.Diagnostics
Imports System.Math

Imports System.Net.HttpWebRequest
Imports DevDefined.OAuth
Imports ipp = Intuit.Ipp

Imports coreDataTypes = Intuit.Ipp.Data
Imports QueryFilter = Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security

Partial Public Class QBAPIV3Cl


    ''' <summary>
    ''' Returns the journal entries matching the first filter that applies; when the paged loop
    ''' runs, pOutID, pOutSyncToken and pOutRetObj end up describing the last entry read. A bad date
    ''' returns the still empty list with pOutReason set, while an exception returns Nothing, so
    ''' callers must check both. Defaults are negative sentinels: pType -3 means no payment-type
    ''' filter and pMaxResults -4 means use QBOGetLimit.
    ''' </summary>
    Public Shared Function QBAPIJournalEntryQuerySub(Optional ByVal pName As String = Nothing, _
                                           Optional ByVal pId As String = Nothing, _
                                           Optional ByVal pDocNum As String = Nothing, _
                                           Optional ByVal pType As coreDataTypes.PaymentTypeEnum = CType(-3, coreDataTypes.PaymentTypeEnum), _
                                           Optional ByVal pTxnDateFrom As String = Nothing, _
                                           Optional ByVal pTxnDateTo As String = Nothing, _
                                           Optional ByVal pModDateFrom As String = Nothing, _
                                           Optional ByVal pModTimeFrom As String = Nothing, _
                                           Optional ByVal pModDateTo As String = Nothing, _
                                           Optional ByVal pModTimeTo As String = Nothing, _
                                           Optional ByVal pCreateDateFrom As String = Nothing, _
                                           Optional ByVal pCreateTimeFrom As String = Nothing, _
                                           Optional ByVal pCreateDateTo As String = Nothing, _
                                           Optional ByVal pCreateTimeTo As String = Nothing, _
                                           Optional ByVal pIDAR() As String = Nothing, _
                                           Optional ByRef pOutID As String = "", _
                                           Optional ByRef pOutSyncToken As String = "", _
                                           Optional ByRef pOutRetObj As coreDataTypes.JournalEntry = Nothing, _
                                           Optional ByVal pMaxResults As Int32 = -4, _
                                           Optional ByVal pXML As String = "", _
                                           Optional ByRef pOutReason As String = "") As List(Of JournalEntry)
        Dim lId As String = pId
        Dim strSQL As String = Nothing
        Dim sWhereIDs As String = Nothing
        pOutReason = ""
        pOutID = ""
        pOutSyncToken = ""
        pOutRetObj = Nothing
        Dim lJERetLst As New List(Of JournalEntry)
        Dim lRetObj As JournalEntry
        Dim lDate As Date
        Dim lDateTo As Date
        Dim DT1, DT2 As Date
        Dim IDS() As String
        Dim arrDocNum() As String
        Dim DocNumList() As String
        Dim lMaxTxnID, lTxnId, lTxnRetCount As Long
        Dim lTxnTime As Long
        Dim lAmount, TotalAmount, lTxnsAmountTot As Double

        Dim lOr As String = " WHERE "
        Dim lQBOservice As New Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.JournalEntry)(theContext)

        Dim allJE As Object = Nothing

        Dim lRes As Object = Nothing

        ' The page size starts at QBOGetLimit, and only a positive pMaxResults overrides it. It is
        ' kept as text because it is spliced straight into the query string.
        Dim lMaxResults As String = QBOGetLimit
        If pMaxResults > 0 Then
            lMaxResults = CStr(pMaxResults)
        End If

        Dim lNoResults As Boolean = False
        ' True only when neither pId nor pDocNum is given. Such open-ended queries get the
        ' STARTPOSITION placeholder later, while Id and document-number queries carry their own
        ' MaxResults and run once. Since Nothing equals "" here, Nothing and empty both count as
        ' absent.
        lNoResults = pId = "" AndAlso pDocNum = ""

        Try
            If pXML = "" Then
                If pId <> "" Then
                    ' An Id matches at most one record, so MaxResults 2 is fixed in the text;
                    ' because it already contains MaxResults, the paging step adds nothing and the
                    ' loop makes a single request.
                    strSQL = "SELECT * FROM JournalEntry WHERE Id = '" & CommonStubNew.EscapeQBOFld(pId) & "' MaxResults 2"

                ElseIf pDocNum <> "" Then
                    strSQL = "SELECT * FROM JournalEntry WHERE DocNumber = '" & CommonStubNew.EscapeQBOFld(pDocNum) & "' "
                    ' With the default -3 this test fails, so the PaymentType filter is added only
                    ' when a caller passes an enum value of zero or above; the enum name, not its
                    ' number, goes into the query.
                    If pType >= 0 Then
                        strSQL = strSQL + " AND PaymentType = '" & pType.ToString & "' "
                    End If
                    strSQL = strSQL & "  MaxResults 1000 "
                Else

                    ' Only one date group is used, in the order transaction date, then creation
                    ' time, then last-update time; if transaction dates are given, any create or
                    ' modify arguments are ignored. Each group resets lMaxResults to QBOGetLimit
                    ' when pMaxResults is not positive, which matches the value already set above.
                    If Not String.IsNullOrEmpty(pTxnDateFrom) OrElse _
                        Not String.IsNullOrEmpty(pTxnDateTo) Then
                        If pMaxResults <= 0 Then
                            lMaxResults = QBOGetLimit
                        End If
                        If strSQL = "" Then
                            strSQL = "SELECT * FROM JournalEntry "
                        End If
                        If pTxnDateFrom <> "" Then
                            If IsDate(pTxnDateFrom) Then
                                lDate = CType(pTxnDateFrom, DateTime)
                                ' lOr starts as " WHERE " and becomes " AND " after the first
                                ' condition, so the from and to bounds join correctly whichever of
                                ' them is present. The date-only format contains no space, so the
                                ' Replace leaves it unchanged.
                                strSQL = strSQL & lOr & " TxnDate >='" _
                                    & Replace(Format(lDate, "yyyy-MM-dd"), " ", "T") & "' "
                                lOr = " AND "
                            Else
                                ' IsDate is checked before the CType conversion so that bad text
                                ' gives a reason message instead of an exception; the jump skips
                                ' the query and returns the empty list.
                                pOutReason = "Date From is not a proper date " & pTxnDateFrom
                                GoTo theJEExit
                            End If
                        End If

                        If pTxnDateTo <> "" Then
                            If IsDate(pTxnDateTo) Then
                                lDateTo = CType(pTxnDateTo, DateTime)
                                strSQL = strSQL & lOr & " TxnDate <='" _
                                    & Replace(Format(lDateTo, "yyyy-MM-dd"), " ", "T") & "' "
                                lOr = " AND "
                            Else
                                pOutReason = "Date To is not a proper date " & pTxnDateTo
                                GoTo theJEExit
                            End If
                        End If

                    ElseIf Not (String.IsNullOrEmpty(pCreateDateFrom) AndAlso String.IsNullOrEmpty(pCreateDateTo) AndAlso String.IsNullOrEmpty(pCreateTimeFrom)) OrElse _
                     Not String.IsNullOrEmpty(pCreateTimeTo) Then
                        If pMaxResults <= 0 Then
                            lMaxResults = QBOGetLimit
                        End If
                        If strSQL = "" Then
                            strSQL = "SELECT * FROM JournalEntry "
                        End If
                        If pCreateDateFrom <> "" Then
                            ' Date and time are joined with a space and trimmed, so an empty time
                            ' leaves just the date to parse. A time given without its date adds no
                            ' bound, because this test starts from the date argument.
                            If IsDate(Trim(pCreateDateFrom & " " & pCreateTimeFrom)) Then
                                lDate = CType(Trim(pCreateDateFrom & " " & pCreateTimeFrom), DateTime)
                                ' The lower creation bound is formatted date-only, so the time
                                ' part from pCreateTimeFrom only affects whether the joined text
                                ' parses and is not sent in the query.
                                strSQL = strSQL & lOr & " MetaData.CreateTime >='" _
                                    & Replace(Format(lDate, "yyyy-MM-dd"), " ", "T") & "' "
                                lOr = " AND "
                            Else
                                pOutReason = "Date From is not a proper date " & pCreateDateFrom
                                GoTo theJEExit
                            End If
                        End If

                        If pCreateDateTo <> "" Then
                            If IsDate(Trim(pCreateDateTo & " " & pCreateTimeTo)) Then
                                lDateTo = CType(Trim(pCreateDateTo & " " & pCreateTimeTo), DateTime)
                                strSQL = strSQL & lOr & " MetaData.CreateTime <='" _
                                    & Replace(Format(lDateTo, "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' "
                                lOr = " AND "
                            Else
                                pOutReason = "Date To is not a proper date " & pCreateDateTo
                                GoTo theJEExit
                            End If
                        End If

                    ElseIf Not (String.IsNullOrEmpty(pModDateFrom) AndAlso String.IsNullOrEmpty(pModDateTo) AndAlso String.IsNullOrEmpty(pModTimeFrom)) OrElse _
                     Not String.IsNullOrEmpty(pModTimeTo) Then
                        If pMaxResults <= 0 Then
                            lMaxResults = QBOGetLimit
                        End If
                        If strSQL = "" Then
                            strSQL = "SELECT * FROM JournalEntry "
                        End If
                        If pModDateFrom <> "" Then
                            If IsDate(Trim(pModDateFrom & " " & pModTimeFrom)) Then
                                ' Same scheme as the creation bounds but on
                                ' MetaData.LastUpdatedTime; here both bounds are date-only, so
                                ' pModTimeFrom and pModTimeTo only affect whether the joined text
                                ' parses.
                                lDate = CType(Trim(pModDateFrom & " " & pModTimeFrom), DateTime)
                                strSQL = strSQL & lOr & " MetaData.LastUpdatedTime >='" _
                                & Replace(Format(lDate, "yyyy-MM-dd"), " ", "T") & "' "
                                lOr = " AND "
                            Else
                                pOutReason = "Date From is not a proper date " & pModDateFrom
                                GoTo theJEExit
                            End If
                        End If

                        If pModDateTo <> "" Then
                            If IsDate(Trim(pModDateTo & " " & pModTimeTo)) Then
                                lDateTo = CType(Trim(pModDateTo & " " & pModTimeTo), DateTime)
                                strSQL = strSQL & lOr & " MetaData.LastUpdatedTime <='" _
                                & Replace(Format(lDateTo, "yyyy-MM-dd"), " ", "T") & "' "
                                lOr = " AND "
                            Else
                                pOutReason = "Date To is not a proper date " & pModDateTo
                                GoTo theJEExit
                            End If
                        End If
                    Else

                        ' In this branch pId and pDocNum are already empty, so this test only
                        ' checks pName and pIDAR. This path returns at most 1000 entries without paging and
                        ' leaves pOutID, pOutSyncToken and pOutRetObj unset.
                        If pName = "" AndAlso pId = "" AndAlso pDocNum = "" AndAlso pIDAR Is Nothing Then
                            strSQL = "SELECT * FROM JournalEntry   "
                            If pType >= 0 Then
                                strSQL = strSQL & " WHERE PaymentType = '" & pType.ToString & "' "
                            End If
                            strSQL = strSQL & " MaxResults 1000 "

                            allJE = lQBOservice.ExecuteIdsQuery(strSQL)

                            For Each lObj As Object In allJE
                                lJERetLst.Add(lObj)
                            Next
                            Return lJERetLst

                        End If

                        ' The ids are joined with commas into the IN list exactly as given.
                        If strSQL = "" Then
                            strSQL = "SELECT * FROM JournalEntry "
                        End If
                        If pIDAR IsNot Nothing Then
                            sWhereIDs = Join(pIDAR, ",")
                            ' The WHERE keyword is written directly because no date group ran on
                            ' this path.
                            strSQL = strSQL & " WHERE ID IN (" & sWhereIDs & ")"
                        End If

                    End If
                End If

            End If

        Catch ex As Exception
            ' Failures while building the query set lJERetLst to Nothing, which is how callers can
            ' tell a failure from an empty result.
            pOutReason = "abapi JournalEntry query failed " & ex.Message
            Dim lDebugStr As String = Right(ex.StackTrace, 10)
            lJERetLst = Nothing
            GoTo theJEExit
        End Try

        Dim lRetSQL As String = ""

        Try
            If lMaxResults <> "" Then
                If lNoResults Then
                    ' Only open-ended queries get the start placeholder. The MaxResults test keeps
                    ' the Id and document-number texts, which already hold one, from gaining a
                    ' second; a transaction-date query ends up as its conditions followed by
                    ' STARTPOSITION %start% and MaxResults with the limit.
                    strSQL = strSQL & " STARTPOSITION %start% "
                End If
                If Not strSQL.Contains("MaxResults") Then
                    strSQL = strSQL & " MaxResults " & lMaxResults & " "
                End If
            End If

            ' Val reads the leading number from the limit text; it is the stride between page
            ' starts in the loop.
            Dim lmaxInt As Int32 = Val(lMaxResults)

            Dim i As Int32 = 0

            Do
                ' Page i starts at i * lmaxInt + 1. With the default limit this gives 1, 1001, 2001
                ' and so on.
                lRetSQL = strSQL.Replace("%start%", Format(i * lmaxInt + 1, "0"))

                CommonStubNew.fnDebug("AB API Journal Entry Query Sub SQL=" & lRetSQL, 5, False, True, True, False, False)

                allJE = lQBOservice.ExecuteIdsQuery(lRetSQL)

                ' A missing or empty page ends paging, so a normal run finishes with a request
                ' that returns nothing. Each entry read overwrites the ByRef outputs, so
                ' afterwards they hold the final entry of the final page.
                If allJE IsNot Nothing AndAlso allJE.count > 0 Then
                    For Each lRetObj In allJE
                        lJERetLst.Add(lRetObj)
                        pOutRetObj = lRetObj
                        pOutID = lRetObj.Id
                        pOutSyncToken = lRetObj.SyncToken
                    Next
                Else
                    Exit Do
                End If
                ' A query without the placeholder would return the same rows on every pass, so it
                ' stops after the first.
                If Not strSQL.Contains("%start%") Then Exit Do
                i = i + 1
            Loop While i <= 99999

        Catch ex As Exception
            ' The message carries both the template and the last concrete query, showing which
            ' start position was in use when the failure happened; as in the first handler, the
            ' list becomes Nothing.
            pOutReason = "abapi JournalEntry query failed " & ex.Message & " SQL=" & strSQL & "///" & lRetSQL
            Dim lDebugStr As String = Right(ex.StackTrace, 10)
            lJERetLst = Nothing
        End Try

' Validation jumps and normal completion arrive here; the list is empty after a validation
' failure, filled after success and Nothing after an exception.
theJEExit:
        Return lJERetLst

    End Function

    ''' <summary>
    ''' Returns the bill payments matching the first filter that applies and can also add each one
    ''' to pCollection. pMaxResults is page-size text spliced into the query. When pOutInBankAccntId
    ''' is empty, pBankAccnt names the bank account to look up. The outputs describe the last
    ''' payment read. A validation failure returns an empty list, an exception returns Nothing.
    ''' </summary>
    Public Shared Function QBAPIBillPaymentQuerySub(Optional ByVal pName As String = "", _
                                          Optional ByVal pId As String = "", _
                                          Optional ByVal pDocNum As String = "", _
                                          Optional ByVal pDocNumFrom As String = "", _
                                          Optional ByVal pDocNumTo As String = "", _
                                       Optional ByVal pType As coreDataTypes.PaymentTypeEnum = CType(-3, coreDataTypes.PaymentTypeEnum), _
                                       Optional ByVal pDateFromStr As String = "", _
                                       Optional ByVal pDateToStr As String = "", _
                                       Optional ByVal pDateTimeLastUpdatedFromStr As String = "", _
                                       Optional ByVal pDateTimeLastUpdatedToStr As String = "", _
                                       Optional ByVal pDateTimeCreatedFromStr As String = "", _
                                       Optional ByVal pDateTimeCreatedToStr As String = "", _
                                       Optional ByVal pIDAR() As String = Nothing, _
                                       Optional ByRef pOutID As String = "", _
                                       Optional ByRef pOutSyncToken As String = "", _
                                       Optional ByRef pOutRetObj As coreDataTypes.BillPayment = Nothing, _
                                       Optional ByVal pBankAccnt As String = "", _
                                       Optional ByRef pOutInBankAccntId As String = "", _
                              Optional ByVal pDoCollection As Boolean = False, _
                              Optional ByVal pClearCollection As Boolean = False, _
                              Optional ByRef pCollection As Collection = Nothing, _
                              Optional ByVal pStartPosition As Integer = -4, _
                              Optional ByVal pMaxResults As String = "1000", _
                              Optional ByRef pOutReason As String = "") As List(Of BillPayment)

        Dim lId As String = pId
        Dim strSQL As String = Nothing
        Dim sWhereIDs As String = Nothing
        pOutReason = ""
        pOutID = ""
        pOutSyncToken = ""
        pOutRetObj = Nothing
        Dim lPayGoalRetLst As New List(Of BillPayment)
        Dim lRetObj As BillPayment
        Dim lQBOservice As New Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.BillPayment)(theContext)

        Dim lOr As String = " WHERE "

        Dim allBP As Object = Nothing

        Dim lRes As Object = Nothing

        Dim iCnt As Integer

        Dim lmaxVal As String = pMaxResults
        Dim lStartPos As Integer = 1
        Dim lRetSQL As String = ""

        Dim lDebugStr As String
        ' The entry log records every filter argument at debug level 5, including the incoming
        ' bank id, so each logged query text can be matched to its inputs.
        lDebugStr = "AB API Bill Payment Check Query Sub Entry Name=" & pName & " Bank=" & pBankAccnt & _
                " BankId=" & pOutInBankAccntId & _
                " Docno=" & pDocNum & _
                " DocNo From=" & pDocNumFrom & _
                " DocnoTo=" & pDocNumTo & _
                " From Txn Date=" & pDateFromStr & _
                " ToTxnDate=" & pDateToStr & _
                " pDateTimeLastUpdatedFromStr=" & pDateTimeLastUpdatedFromStr & _
                " pDateTimeLastUpdatedToStr=" & pDateTimeLastUpdatedToStr & _
                " pDateTimeCreatedFromStr=" & pDateTimeCreatedFromStr & _
         " pDateTimeCreatedToStr=" & pDateTimeCreatedToStr
        CommonStubNew.fnDebug(lDebugStr, 5, False, True, True, False, False)

        ' pType is overwritten with -9 before any branch, so every later pType >= 0 test fails and
        ' no payment-type condition is added, whatever the caller passed.
        pType = -9

        ' A new Collection is made when none was passed or when pClearCollection asks for a fresh
        ' one; otherwise payments are appended to the caller's existing Collection. Because
        ' pCollection is ByRef, the caller receives any new object.
        If pCollection Is Nothing Then
            pCollection = New Collection
        ElseIf pClearCollection Then
            pCollection = New Collection
        End If

        Dim lCnt As Int32 = 0

        Try

            strSQL = "SELECT * FROM BillPayment "

            ' Setting lOr to " AND " after each WHERE lets later text be appended without a second
            ' WHERE. With page size "2" an Id query takes two requests: start 1 returns the match
            ' and start 3 finds nothing, which ends the loop.
            If pId <> "" Then
                strSQL = "SELECT * FROM BillPayment WHERE Id = '" & CommonStubNew.EscapeQBOFld(pId) & "' "
                lmaxVal = "2"
                lOr = " AND "
            ElseIf pDocNum <> "" Then
                strSQL = "SELECT * FROM BillPayment WHERE DocNumber = '" & CommonStubNew.EscapeQBOFld(pDocNum) & "' "
                lOr = " AND "
                If pType >= 0 Then
                    strSQL = strSQL & " PayType = '" & pType.ToString & "' "
                End If
                ' A document-number search pages by QBOGetLimit instead of the caller's
                ' pMaxResults.
                lmaxVal = QBOGetLimit ' "1000"
            ElseIf pDocNumFrom <> "" OrElse pDocNumTo <> "" Then
                If pDocNumFrom <> "" Then
                    ' Either bound may be given alone; lOr makes the first one present open the
                    ' WHERE clause and the second join with AND.
                    strSQL = strSQL & lOr & " DocNumber >= '" & CommonStubNew.EscapeQBOFld(pDocNumFrom) & "' "
                    lOr = " AND "
                End If
                If pDocNumTo <> "" Then
                    strSQL = strSQL & lOr & " DocNumber <= '" & CommonStubNew.EscapeQBOFld(pDocNumTo) & "' "
                    lOr = " AND "
                End If

            Else

                ' With no Id, document number or id list, the base query is limited only by the
                ' date and bank conditions below; the PaymentType clause cannot appear because
                ' pType was forced to -9.
                If pName = "" AndAlso pId = "" AndAlso pDocNum = "" AndAlso pIDAR Is Nothing Then
                    strSQL = "SELECT * FROM BillPayment   "
                    If pType >= 0 Then
                        strSQL = strSQL & " WHERE PaymentType = '" & pType.ToString & "' "
                        lOr = " AND "
                    End If
                Else
                    If pIDAR IsNot Nothing Then
                        sWhereIDs = Join(pIDAR, ",")
                        strSQL = strSQL & " WHERE ID IN (" & sWhereIDs & ")"
                        lOr = " AND "
                    End If

                End If
                ' Each date is parsed with DateTime.TryParse into the shared field
                ' CommonStubNew.DT1 and then formatted date-only, so any time in the last-updated
                ' strings is not sent. A failed parse sets pOutReason and jumps to the exit with
                ' the list still empty.
                If Not String.IsNullOrEmpty(pDateFromStr) Then
                    If Not DateTime.TryParse(pDateFromStr, CommonStubNew.DT1) Then
                        pOutReason = "Invalid Txn from date " & pDateFromStr
                        GoTo theBWF2
                    End If

                    strSQL += lOr & "TxnDate >=  '" & Format(CommonStubNew.DT1, "yyyy-MM-dd") & "' "

                    lOr = " AND "
                End If
                If Not String.IsNullOrEmpty(pDateToStr) Then
                    If Not DateTime.TryParse(pDateToStr, CommonStubNew.DT1) Then
                        pOutReason = "Invalid Txn To date " & pDateToStr
                        GoTo theBWF2
                    End If

                    strSQL += lOr & "TxnDate <=  '" & Format(CommonStubNew.DT1, "yyyy-MM-dd") & "' "

                    lOr = " AND "
                End If
                If Not String.IsNullOrEmpty(pDateTimeLastUpdatedFromStr) Then
                    If Not DateTime.TryParse(pDateTimeLastUpdatedFromStr, CommonStubNew.DT1) Then
                        pOutReason = "Invalid Txn from date " & pDateTimeLastUpdatedFromStr
                        GoTo theBWF2
                    End If

                    strSQL += lOr & "MetaData.LastUpdatedTime >=  '" & Format(CommonStubNew.DT1, "yyyy-MM-dd") & "' "

                    lOr = " AND "
                End If
                If Not String.IsNullOrEmpty(pDateTimeLastUpdatedToStr) Then
                    If Not DateTime.TryParse(pDateTimeLastUpdatedToStr, CommonStubNew.DT1) Then
                        pOutReason = "Invalid LastUpdate To date " & pDateTimeLastUpdatedToStr
                        GoTo theBWF2
                    End If

                    strSQL += lOr & "MetaData.LastUpdatedTime <=  '" & Format(CommonStubNew.DT1, "yyyy-MM-dd") & "' "

                    lOr = " AND "
                End If
                ' A bank filter applies when either a name or an id is given. A supplied id is
                ' used as is. Otherwise GetAccountNdx is called with the name, the Bank account
                ' type and pOutInBankAccntId, whose value then fills the BankAccountRef condition.
                ' A negative result ends the call with a not-found reason.
                If pBankAccnt <> "" OrElse pOutInBankAccntId <> "" Then
                    If pOutInBankAccntId = "" Then
                        iCnt = GetAccountNdx(pBankAccnt, False, "", True, "", CType(-3, coreDataTypes.AccountTypeEnum), True, coreDataTypes.AccountTypeEnum.Bank, True, _
                        pOutInBankAccntId, sWhereIDs, Nothing, "true", False, False, False, False, False, pOutReason)

                        If iCnt < 0 Then
                            pOutReason = "Bank Account not found " & pBankAccnt
                            GoTo theBWF2
                        End If
                    End If
                    strSQL += lOr & "BankAccountRef =  '" & CommonStubNew.EscapeQBOFld(pOutInBankAccntId) & "' "

                    lOr = " AND "
                End If
            End If

            ' The page placeholders go on every query whose page size is not empty, including Id
            ' and document-number queries; the loop fills %start% and %max% on each pass.
            If lmaxVal <> "" Then
                strSQL = strSQL & " STARTPOSITION %start% MaxResults %max% "
            End If

        Catch ex As Exception
            pOutReason = "abapi BillPayment query failed " & ex.Message
            lPayGoalRetLst = Nothing
            GoTo theBWF2
        End Try

        Try
            ' lStartPos is still 1 here, so EndNdx allows 100,000 pages of Val(lmaxVal) rows. A
            ' non-numeric pMaxResults gives Val 0, and then nothing is fetched.
            Dim EndNdx As Integer = lStartPos + Val(lmaxVal) * 100000 - 1
            Dim maxVal As Integer = Val(lmaxVal)

            ' Page after page is fetched until one comes back empty. For example, lmaxVal "1000"
            ' fetches from lStartPos 1, 1001, 2001 and so on.
            For lStartPos = 1 To EndNdx Step maxVal
                ' Replace turns the integer start into text; with lmaxVal "1000" the third pass
                ' sends STARTPOSITION 2001 MaxResults 1000.
                lRetSQL = Replace(Replace(strSQL, "%max%", lmaxVal), "%start%", lStartPos)

                allBP = lQBOservice.ExecuteIdsQuery(lRetSQL)
                Dim lBpobj As Object = allBP
                lDebugStr = ""
                ' aIsNothingOrEmpty decides whether the page has rows, and a missing or empty page
                ' ends the loop. lCnt counts every item enumerated, including skipped Nothing
                ' entries, so it can exceed the list count shown in the exit log.
                If CommonStubNew.aIsNothingOrEmpty(lBpobj, lDebugStr) = False Then
                    For Each lRetObj In allBP
                        lCnt = lCnt + 1
                        If lRetObj IsNot Nothing Then
                            lPayGoalRetLst.Add(lRetObj)
                            pOutRetObj = lRetObj
                            pOutID = lRetObj.Id
                            pOutSyncToken = lRetObj.SyncToken
                            ' pDoCollection only controls the Collection copy; the list receives
                            ' every non-Nothing payment regardless.
                            If pDoCollection Then
                                pCollection.Add(lRetObj)
                            End If
                        End If
                    Next

                Else
                    Exit For
                End If
                lDebugStr = "AB API Bill Payment Query Sub - Loop 1 Start=" & lStartPos & " Max=" & lmaxVal & " Sql=" & lRetSQL

                CommonStubNew.fnDebug(lDebugStr, 5, False, True, True, False, False)
            Next

        Catch ex As Exception
            ' The concrete query with its start position filled in is reported, and the list
            ' becomes Nothing so callers can tell a failure from an empty result.
            pOutReason = "abapi BillPayment query failed " & ex.Message & " SQL=" & lRetSQL
            lPayGoalRetLst = Nothing
        End Try

' Validation jumps, exceptions and normal completion all end here; the exit log shows lCnt, the
' Collection count and, unless the list is Nothing, the list count.
theBWF2:

        Dim ltxt As String = " TotBpCnt=" & lCnt

        If pCollection IsNot Nothing Then
            ltxt = ltxt & " ColCnt=" & pCollection.Count
        End If

        If lPayGoalRetLst IsNot Nothing Then
            ltxt = ltxt & " FunCnt=" & lPayGoalRetLst.Count
        End If

        lDebugStr = "AB API Bill Payment Query Sub Exit " & ltxt
        CommonStubNew.fnDebug(lDebugStr, 5, False, True, True, False, False)

        Return lPayGoalRetLst

    End Function


End Class
