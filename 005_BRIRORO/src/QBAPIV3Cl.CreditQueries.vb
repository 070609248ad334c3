' Builds QuickBooks Online query text for vendor credits and customer credit memos, runs it
' through the Intuit QueryService bound to the shared theContext, and gathers every returned
' record into a list. Each function picks one filter by precedence and appends WHERE and AND
' clauses. For range queries it then adds a STARTPOSITION placeholder and a MaxResults page size
' of QBOGetLimit, and loops, putting the next start row into the placeholder until a page comes
' back empty. Entry, each page's SQL and exit are logged through fnDebug. Option Compare Text
' makes the = and InStr string tests here case-insensitive.
Option Compare Text
Imports System.Data.SqlClient

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.DataService
Imports System.Web
Imports DevDefined.OAuth
Imports System.Web.ApplicationServices

Partial Public Class QBAPIV3Cl


#Region "VendorCredit Series"
    ''' <summary>
    ''' Returns vendor credits for the first filter given, in this order: Id, DocNumber, transaction
    ''' dates, create dates, modified dates, then the vendor name or no filter, with an optional paid
    ''' status. Results are read in pages of QBOGetLimit rows when no Id or DocNumber is given.
    ''' </summary>
    Public Shared Function QBAPIVendorCreditQuerySub(Optional ByVal pName As String = Nothing, Optional ByVal pId As String = Nothing, Optional ByVal pDocNum As String = Nothing, Optional ByVal pTxnDateFrom As String = Nothing, Optional ByVal pTxnDateTo As String = Nothing,
                    Optional ByVal pModDateFrom As String = Nothing, Optional ByVal pModTimeFrom As String = Nothing, Optional ByVal pModDateTo As String = Nothing, Optional ByVal pModTimeTo As String = Nothing, Optional ByVal pCreateDateFrom As String = Nothing, Optional ByVal pCreateTimeFrom As String = Nothing,
                    Optional ByVal pCreateDateTo As String = Nothing, Optional ByVal pCreateTimeTo As String = Nothing, Optional ByVal pPaidStatus As enPaidStatus = enPaidStatus.psAll,
                     Optional ByRef pOutID As String = "", Optional ByRef pOutSyncToken As String = "", Optional ByRef pOutRetObj As VendorCredit = Nothing, Optional ByRef pOutReason As String = "") As List(Of VendorCredit)
        Dim i As Integer = 0
        Dim OutStr As String = Nothing
        ' wId starts as pId, is passed to GetVendorNdx when a name is given, and is then used as
        ' the VendorRef value.
        Dim wId As String = pId
        Dim sqlstr As String = Nothing
        Dim StartDate As Date
        Dim EndDate As Date
        Dim ModDateFrom As String()
        Dim ModDateTo As String()
        Dim CreateDateFrom As String()
        Dim CreateDateTo As String()
        Dim UpdStartPos As Long
        Dim UpdEndPos As Long
        Dim CrStartPos As Long
        Dim CrEndPos As Long
        Dim UpdStartScl As Double
        Dim UpdEndScl As Double
        Dim CrStartScl As Double
        Dim CrEndScl As Double
        ' wherestr opens the first condition and then becomes " AND ", so each later clause is
        ' joined to the first instead of opening a second WHERE.
        Dim wherestr As String = " WHERE "
        pOutReason = ""
        Dim RetVendorCreditsList As New List(Of VendorCredit)
        ' In Visual Basic a Nothing string compares equal to "", so omitted Id and DocNumber
        ' arguments both count as empty; noId marks a range query that may need paging.
        Dim noId As Boolean = (pId = "") AndAlso (pDocNum = "")
        ' QBOLimit is the page size as text; an empty value means no MaxResults clause is added
        ' and the loop makes a single pass.
        Dim QBOLimit As String = QBOGetLimit
        Dim msg As String = "AB API Credit Memo Query Sub Entered name=" & pName & " Doc=" & pDocNum & " id=" & pId & " txndatefrom=" & pTxnDateFrom & " txdateto=" & pTxnDateTo & " moddatefrom" & pModDateFrom &
                " ModTimeFrom=" & pModTimeFrom & " ModDateTo=" & pModDateTo & " ModTimeTo=" & pModTimeTo
        fnDebug(msg, 5, False, True, True, False, False)
        Dim VendorCreditService As QueryService(Of VendorCredit) = New QueryService(Of VendorCredit)(theContext)
        Dim QBOdata As Object = Nothing
        Dim antdata As Object = Nothing

        Try ' Use sql to read all vendor credit records Begin

            ' An Id names at most one record, so the limit is cleared and no STARTPOSITION or
            ' MaxResults is added.
            If Not (pId = "") Then
                sqlstr = "SELECT * FROM VendorCredit WHERE Id = '" & EscapeQBOFld(pId) & "' "
                QBOLimit = ""
            ElseIf Not (pDocNum = "") Then
                sqlstr = "SELECT * FROM VendorCredit WHERE DocNumber = '" & EscapeQBOFld(pDocNum) & "' "
                ' A DocNumber query is capped at 20 rows, and because noId is False it is sent as
                ' one page.
                QBOLimit = "20"
            ElseIf Not (String.IsNullOrEmpty(pTxnDateFrom) AndAlso String.IsNullOrEmpty(pTxnDateTo)) Then
                QBOLimit = QBOGetLimit
                ' sqlstr is still Nothing in this branch, which equals "" here, so the base SELECT
                ' is set.
                If sqlstr = "" Then
                    sqlstr = "SELECT * FROM VendorCredit "
                End If
                If Not (pTxnDateFrom = "") Then
                    If Not (IsDate(pTxnDateFrom)) Then
                        pOutReason = "Date From is not a proper date " & pTxnDateFrom
                        GoTo Lgetout
                    End If
                    StartDate = CDate(pTxnDateFrom)
                    ' Only the date part is sent, so the lower bound starts at that day's first
                    ' moment; the T replacement changes nothing in a date-only format.
                    sqlstr = sqlstr & wherestr & " TxnDate >='" & Replace(Format(StartDate, "yyyy-MM-dd"), " ", "T") & "' "
                    wherestr = " AND "
                End If
                If Not (pTxnDateTo = "") Then
                    If Not (IsDate(pTxnDateTo)) Then
                        pOutReason = "Date To is not a proper date " & pTxnDateTo
                        GoTo Lgetout
                    End If
                    EndDate = CDate(pTxnDateTo)
                    sqlstr = sqlstr & wherestr & " TxnDate <='" & Replace(Format(EndDate, "yyyy-MM-dd"), " ", "T") & "' "
                    wherestr = " AND "
                End If
            ElseIf Not (String.IsNullOrEmpty(pCreateDateFrom) _
                    AndAlso String.IsNullOrEmpty(pCreateDateTo) AndAlso String.IsNullOrEmpty(pCreateTimeFrom)) _
                    OrElse Not (String.IsNullOrEmpty(pCreateTimeTo)) Then
                ' Reached when any create date or time argument is set, but only a date argument
                ' adds a clause.
                QBOLimit = QBOGetLimit
                If sqlstr = "" Then
                    sqlstr = "SELECT * FROM VendorCredit "
                End If
                If Not (pCreateDateFrom = "") Then
                    If Not (IsDate(pCreateDateFrom)) Then
                        pOutReason = "Date From is not a proper date " & pCreateDateFrom
                        GoTo Lgetout
                    End If
                    ' The date and time are joined before conversion; if the joined text cannot be
                    ' converted, CDate throws and the Catch below returns Nothing with a reason.
                    ' The format on the next line keeps only the date.
                    StartDate = CDate(Trim(pCreateDateFrom & " " & pCreateTimeFrom))
                    sqlstr = sqlstr & wherestr & " MetaData.CreateTime >='" & Replace(Format(StartDate, "yyyy-MM-dd"), " ", "T") & "' "
                    wherestr = " AND "
                End If
                If Not (pCreateDateTo = "") Then
                    If Not (IsDate(pCreateDateTo)) Then
                        pOutReason = "Date To is not a proper date " & pCreateDateTo
                        GoTo Lgetout
                    End If
                    ' The time is folded in here too, but the upper bound is sent as a date only.
                    EndDate = CDate(Trim(pCreateDateTo & " " & pCreateTimeTo))
                    sqlstr = sqlstr & wherestr & " MetaData.CreateTime <='" & Replace(Format(EndDate, "yyyy-MM-dd"), " ", "T") & "' "
                    wherestr = " AND "
                End If
            ElseIf Not (String.IsNullOrEmpty(pModDateFrom) _
                        AndAlso String.IsNullOrEmpty(pModDateTo) AndAlso String.IsNullOrEmpty(pModTimeFrom)) _
                        OrElse Not (String.IsNullOrEmpty(pModTimeTo)) Then
                QBOLimit = QBOGetLimit
                If sqlstr = "" Then
                    sqlstr = "SELECT * FROM VendorCredit "
                End If
                If Not (pModDateFrom = "") Then
                    If Not (IsDate(pModDateFrom)) Then
                        pOutReason = "Date From is not a proper date " & pModDateFrom
                        GoTo Lgetout
                    End If
                    ' As with create dates, the time is joined for conversion, and the lower bound
                    ' is then sent as a date only.
                    StartDate = CDate(Trim(pModDateFrom & " " & pModTimeFrom))
                    sqlstr = sqlstr & wherestr & " MetaData.LastUpdatedTime >='" & Replace(Format(StartDate, "yyyy-MM-dd"), " ", "T") & "' "
                    wherestr = " AND "
                End If
                If Not (pModDateTo = "") Then
                    If Not (IsDate(pModDateTo)) Then
                        pOutReason = "Date To is not a proper date " & pModDateTo
                        GoTo Lgetout
                    End If
                    EndDate = CDate(Trim(pModDateTo & " " & pModTimeTo))
                    ' With no end time and a midnight value, the bound moves to 23:59:59 of the
                    ' same day so the whole day is included: day D becomes D plus one day minus
                    ' one second.
                    If Trim(pModTimeTo) = "" AndAlso EndDate.TimeOfDay = TimeSpan.Zero Then EndDate = EndDate.AddDays(1).AddSeconds(-1)
                    ' The quoted colons keep the output from using a culture's time separator, and
                    ' replacing the space gives yyyy-MM-ddTHH:mm:ss.
                    sqlstr = sqlstr & wherestr & " MetaData.LastUpdatedTime <='" & Replace(Format(EndDate, "yyyy-MM-dd HH':'mm':'ss"), " ", "T") & "' "
                    wherestr = " AND "
                End If
            ElseIf aIsNil(pId) AndAlso aIsNil(pDocNum) Then
                ' Reached when no Id, DocNumber or date argument chose an earlier branch; without
                ' a name this reads every vendor credit, page by page.
                sqlstr = "SELECT * FROM VendorCredit "
                ' A name alone asks for the credits of that vendor.
                If Not aIsNil(pName) Then
                    ' A vendor that cannot be found ends the call with an empty list, not Nothing,
                    ' and the reason set.
                    If GetVendorNdx(pName, False, True, wId) < 0 Then pOutReason = "Vendor not found " & pName : GoTo Lgetout
                    sqlstr = sqlstr & wherestr & " VendorRef = '" & EscapeQBOFld(wId) & "' " : wherestr = " AND "
                End If
                ' Paid status is applied only in this name or no-filter branch. It is ignored when an
                ' Id, DocNumber or date filter is given.
                If Not pPaidStatus = enPaidStatus.psAll Then
                    If pPaidStatus = enPaidStatus.psPaidOnly Then
                        ' A zero balance is treated as paid and any other balance as not paid.
                        sqlstr = sqlstr & wherestr & " Balance = 0 "
                    ElseIf pPaidStatus = enPaidStatus.psNotPaidOnly Then
                        sqlstr = sqlstr & wherestr & " Balance <> 0 "
                    End If
                End If
            End If

        Catch ex As Exception
            ' A failure while building the query returns Nothing rather than an empty list, so
            ' callers must check for Nothing and read pOutReason.
            pOutReason = "abapi VendorCredit query failed " & ex.Message
            RetVendorCreditsList = Nothing
            GoTo Lgetout
        End Try

        ' partSQL is declared outside the Try so the Catch can report the last page text that was
        ' sent.
        Dim partSQL As String = ""
        Try
            If Not (QBOLimit = "") Then
                If noId Then
                    ' The placeholder is added only for range queries; whether it is present later
                    ' decides whether the loop asks for another page.
                    sqlstr += " STARTPOSITION %start% "
                End If
                sqlstr = sqlstr & " MaxResults " & QBOLimit & " "
            End If
            ' Val of an empty limit is 0, so an Id query computes a start of 1, but it has no
            ' placeholder to receive it.
            Dim QBOLimitCnt As Integer = CInt(Val(QBOLimit))
            Dim antobj As VendorCredit = Nothing
            Dim cnt As Integer = 0
            ' The counter bound caps the loop at 100000 passes.
            While (cnt <= 99999)
                ' The start position is one more than the pass number times the page size. With the
                ' 1000 limit, passes 0, 1 and 2 send STARTPOSITION 1, 1001 and 2001.
                partSQL = sqlstr.Replace("%start%", Format(cnt * QBOLimitCnt + 1, "0"))
                msg = "AB API Vendor Credit Query Sub SQL=" & partSQL
                fnDebug(msg, 5, False, True, True, False, False)
                QBOdata = VendorCreditService.ExecuteIdsQuery(partSQL)
                ' Only an empty or Nothing page ends paging, so a short final page is followed by
                ' one more request that returns nothing.
                If Not (QBOdata Is Nothing) AndAlso QBOdata.count > 0 Then
                    ' The ByRef outputs are overwritten for each record, so they end up holding
                    ' the last record read. With no rows they keep whatever the caller passed in,
                    ' because only pOutReason is reset on entry.
                    For Each antobj In QBOdata
                        RetVendorCreditsList.Add(antobj)
                        pOutRetObj = antobj
                        pOutID = antobj.Id
                        pOutSyncToken = antobj.SyncToken
                    Next
                Else
                    Exit While
                End If
                ' Id and DocNumber queries have no placeholder and stop after the first page.
                If Not (sqlstr.Contains("%start%")) Then
                    Exit While
                End If
                cnt = cnt + 1
            End While

        Catch ex As Exception
            ' A failed page discards the pages already collected by returning Nothing; the reason
            ' carries both the template SQL and the last page sent.
            pOutReason = "abapi VendorCredit query failed " & ex.Message & " SQL=" & sqlstr & "//" & partSQL
            RetVendorCreditsList = Nothing
            Exit Try
        End Try

' Reached by validation failures, a failed vendor lookup, the first Catch, or normal completion,
' so the list may be empty, filled or Nothing.
Lgetout:

        OutStr = " none "
        If Not (RetVendorCreditsList Is Nothing) Then
            OutStr = RetVendorCreditsList.Count
        End If

        msg = "AB API Vendor Credit Query Sub Exit " & OutStr & " Range=" & noId
        fnDebug(msg, 5, False, True, True, False, False)

        Return RetVendorCreditsList

    End Function
#End Region
#Region "CreditMemo Series"
    ''' <summary>
    ''' Returns customer credit memos for the first filter given, in this order: Id, DocNumber,
    ''' transaction dates, modified dates, no filter, an Id array, then a customer name. A pOpenStr
    ''' value then adds a balance condition to whichever query was built. Results are paged in the
    ''' same way as vendor credits.
    ''' </summary>
    Public Shared Function QBAPICreditMemoQuerySub(Optional ByVal pName As String = Nothing, Optional ByVal pId As String = Nothing, Optional ByVal pDocNum As String = Nothing, Optional ByVal pTxnDateFrom As String = Nothing, Optional ByVal pTxnDateTo As String = Nothing,
                    Optional ByVal pModDateFrom As String = Nothing, Optional ByVal pModTimeFrom As String = Nothing, Optional ByVal pModDateTo As String = Nothing, Optional ByVal pModTimeTo As String = Nothing, Optional ByVal pCreateTimeFrom As String = Nothing, Optional ByVal pCreateDateTo As String = Nothing,
                    Optional ByVal pCreateTimeTo As String = Nothing, Optional pIDAR As String() = Nothing,
                    Optional ByRef pOutID As String = "", Optional ByRef pOutSyncToken As String = "", Optional ByRef pOutRetObj As CreditMemo = Nothing,
                    Optional ByVal pOpenStr As String = "", Optional ByRef pOutReason As String = "") As List(Of CreditMemo)
        Dim noId As Boolean
        Dim wId As String = pId
        Dim sqlstr As String = Nothing
        Dim IDList As String = Nothing
        Dim StartDate As Date
        Dim EndDate As Date
        Dim ModDateFrom As String()
        Dim ModDateTo As String()
        Dim UpdStartPos As Long
        Dim UpdEndPos As Long
        Dim CrStartPos As Long
        Dim CrEndPos As Long
        Dim UpdStartScl As Double
        Dim UpdEndScl As Double
        Dim CrStartScl As Double
        Dim CrEndScl As Double
        ' The outputs are cleared on entry, so a query with no rows leaves an empty Id and token
        ' and a Nothing object.
        pOutReason = ""
        pOutID = ""
        pOutSyncToken = ""
        pOutRetObj = Nothing
        Dim RetCreditMemosList As New List(Of CreditMemo)
        Dim QBOLimit As String = " "
        Dim CreditMemoService As QueryService(Of CreditMemo) = New QueryService(Of CreditMemo)(theContext)
        Dim wherestr As String = " WHERE "
        Dim QBOdata As Object = Nothing
        Dim antdata As Object = Nothing
        Dim msg As String


        Try ' Use sql to read all customer credit memo records Begin

            msg = "AB API Credit Memo Query Sub Entered name=" & pName & " Doc=" & pDocNum & " id=" & pId & " txndatefrom=" & pTxnDateFrom & " txdateto=" & pTxnDateTo & " moddatefrom" & pModDateFrom &
                    " ModTimeFrom=" & pModTimeFrom & " ModDateTo=" & pModDateTo & " ModTimeTo=" & pModTimeTo
            fnDebug(msg, 5, False, True, True, False, False)

            ' noId is True for every branch except Id and DocNumber, including the Id array
            ' branch, which is therefore paged.
            noId = (pId = "") AndAlso (pDocNum = "")

            If Not (pId = "") Then
                sqlstr = "SELECT * FROM CreditMemo WHERE Id = '" & EscapeQBOFld(pId) & "' "
                ' An Id query returns at most two rows in a single pass, because noId is False.
                QBOLimit = "2"
            ElseIf Not (pDocNum = "") Then
                sqlstr = "SELECT * FROM CreditMemo WHERE DocNumber = '" & EscapeQBOFld(pDocNum) & "' "
                ' A DocNumber query uses the full page size but no STARTPOSITION, so only its
                ' first page is read.
                QBOLimit = QBOGetLimit
            ElseIf Not (String.IsNullOrEmpty(pTxnDateFrom) AndAlso String.IsNullOrEmpty(pTxnDateTo)) Then
                QBOLimit = QBOGetLimit
                If sqlstr = "" Then
                    sqlstr = "SELECT * FROM CreditMemo "
                End If
                If Not (pTxnDateFrom = "") Then
                    If Not (IsDate(pTxnDateFrom)) Then
                        pOutReason = "Date From is not a proper date " & pTxnDateFrom
                        ' Exit Try jumps straight to Lgetout, so an unreadable date returns the
                        ' empty list together with the reason.
                        Exit Try
                    End If
                    StartDate = CDate(pTxnDateFrom)
                    sqlstr = sqlstr & wherestr & " TxnDate >='" & Replace(Format(StartDate, "yyyy-MM-dd"), " ", "T") & "' "
                    wherestr = " AND "
                End If
                If Not (pTxnDateTo = "") Then
                    If Not (IsDate(pTxnDateTo)) Then
                        pOutReason = "Date To is not a proper date " & pTxnDateTo
                        Exit Try
                    End If
                    EndDate = CDate(pTxnDateTo)
                    sqlstr = sqlstr & wherestr & " TxnDate <='" & Replace(Format(EndDate, "yyyy-MM-dd"), " ", "T") & "' "
                    wherestr = " AND "
                End If
            ElseIf Not (String.IsNullOrEmpty(pModDateFrom) _
                    AndAlso String.IsNullOrEmpty(pModDateTo) AndAlso String.IsNullOrEmpty(pModTimeFrom)) _
                    OrElse Not (String.IsNullOrEmpty(pModTimeTo)) Then
                ' Reached when any modified date or time argument is set; the end time is used
                ' only when pModDateTo is also given.
                QBOLimit = QBOGetLimit
                If sqlstr = "" Then
                    sqlstr = "SELECT * FROM CreditMemo "
                End If
                If Not (pModDateFrom = "") Then
                    If Not (IsDate(pModDateFrom)) Then
                        pOutReason = "Date From is not a proper date " & pModDateFrom
                        Exit Try
                    End If
                    ' Only the date is queried; the credit memo scan passes a full date and time as
                    ' pModTimeFrom.
                    StartDate = CDate(pModDateFrom)
                    sqlstr = sqlstr & wherestr & " MetaData.LastUpdatedTime >='" & Replace(Format(StartDate, "yyyy-MM-dd"), " ", "T") & "' "
                    wherestr = " AND "
                End If
                If Not (pModDateTo = "") Then
                    If Not (IsDate(pModDateTo)) Then
                        pOutReason = "Date To is not a proper date " & pModDateTo
                        Exit Try
                    End If
                    EndDate = CDate(Trim(pModDateTo & " " & pModTimeTo))
                    If Trim(pModTimeTo) = "" AndAlso EndDate.TimeOfDay = TimeSpan.Zero Then EndDate = EndDate.AddDays(1).AddSeconds(-1)
                    sqlstr = sqlstr & wherestr & " MetaData.LastUpdatedTime <='" & Replace(Format(EndDate, "yyyy-MM-dd HH':'mm':'ss"), " ", "T") & "' "
                    wherestr = " AND "
                End If
            ElseIf (pName = "") AndAlso (pId = "") AndAlso (pDocNum = "") AndAlso (pIDAR Is Nothing) Then
                ' In a web app an unfiltered request returns an empty list with no reason instead
                ' of reading every credit memo.
                If ThisIsAWebApp Then
                    Exit Try
                Else
                    sqlstr = "SELECT * FROM CreditMemo "
                    QBOLimit = QBOGetLimit
                End If
            ElseIf Not (pIDAR Is Nothing) Then
                ' Each Id is quoted and joined with commas, so an array of 5 and 9 gives Id IN
                ' ('5','9').
                IDList = "'" & Join(pIDAR, "','") & "'"
                sqlstr = "SELECT * FROM CreditMemo WHERE Id IN (" & IDList & ") "
                wherestr = " AND "
                QBOLimit = QBOGetLimit
            Else
                ' A name alone asks for the credit memos of that customer.
                If GetCustomerNdx(pName, True, False, "", True, wId) < 0 Then pOutReason = "Customer not found " & pName : GoTo Lgetout
                ' Reached only after GetCustomerNdx found the name; a failed lookup has already
                ' jumped to Lgetout and returns an empty list with the reason.
                sqlstr = "SELECT * FROM CreditMemo WHERE CustomerRef = '" & EscapeQBOFld(wId) & "' "
                wherestr = " AND "
                QBOLimit = QBOGetLimit
            End If

            ' The value is upper-cased and tested for a leading T, Y or 1: yes becomes YES and
            ' asks for Balance = '0', while no asks for Balance <> '0'.
            If Not (pOpenStr = "") Then
                pOpenStr = pOpenStr.ToUpper
                B = ((pOpenStr.StartsWith("T")) OrElse (pOpenStr.StartsWith("Y")) OrElse (pOpenStr.StartsWith("1")))
                ' Id and DocNumber queries already contain WHERE while wherestr still holds "
                ' WHERE ", so this check makes the balance condition join with AND.
                If InStr(sqlstr, " WHERE ") > 0 Then
                    wherestr = " AND "
                End If
                If B Then
                    sqlstr = sqlstr & wherestr & " Balance = '0' "
                Else
                    sqlstr = sqlstr & wherestr & " Balance <> '0' "
                End If
            End If

            Dim partSQL As String = ""
            If Not (QBOLimit = "") Then
                If noId Then
                    sqlstr += " STARTPOSITION %start% "
                End If
                sqlstr = sqlstr & " MaxResults " & QBOLimit & " "
            End If
            Dim QBOLimitCnt As Integer = CInt(Val(QBOLimit))
            Dim antobj As CreditMemo = Nothing
            Dim cnt As Integer = 0
            While (cnt <= 99999)
                ' The start row is the pass number times the page size plus one, so with a limit
                ' of L, passes 0 and 1 send STARTPOSITION 1 and L+1.
                partSQL = sqlstr.Replace("%start%", Format(cnt * QBOLimitCnt + 1, "0"))
                msg = "AB API Credit Memo Query Sub SQL=" & partSQL
                fnDebug(msg, 5, False, True, True, False, False)
                QBOdata = CreditMemoService.ExecuteIdsQuery(partSQL)
                If Not (QBOdata Is Nothing) AndAlso (QBOdata.count > 0) Then
                    For Each antobj In QBOdata
                        RetCreditMemosList.Add(antobj)
                        pOutRetObj = antobj
                        pOutID = antobj.Id
                        pOutSyncToken = antobj.SyncToken
                    Next
                Else
                    Exit While
                End If
                If Not (sqlstr.Contains("%start%")) Then
                    Exit While
                End If
                cnt = cnt + 1
            End While
        Catch ex As Exception
            ' Unlike the vendor query, a failure keeps the rows already collected. The reason adds
            ' any inner exception message, the debugger breaks when MyTesting is set, and the
            ' error is then reported through DoErrorsNoReturn with a Yes/No prompt.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "AB API Credit Memo Query Sub Err=" & Err.Number & " " & ex.Message
            If Not (ex.InnerException Is Nothing) Then
                pOutReason = pOutReason + " " + ex.InnerException.Message
            End If
            Dim stackrt As String = Right(ex.StackTrace, 10)
            If MyTesting Then
                Debugger.Break()
            End If
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        End Try   ' End of for each row in datatable
' Reached after the Try completes or exits, and by the GoTo after a failed customer lookup.
Lgetout:

        IDList = " count=none "
        If Not (RetCreditMemosList Is Nothing) Then
            IDList = " count=" & RetCreditMemosList.Count
        End If

        msg = "AB API Credit Memo Query Sub Exit " & IDList & " Range=" & noId
        fnDebug(msg, 5, False, True, True, False, False)

        Return RetCreditMemosList

    End Function
#End Region
End Class
