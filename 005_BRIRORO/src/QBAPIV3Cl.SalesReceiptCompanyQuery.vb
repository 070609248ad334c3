' Builds query text for the QuickBooks Online data service and runs it through the Intuit IPP
' QueryService to fetch sales receipts and company records for the partial class QBAPIV3Cl. Each
' query routine first clears its ByRef outputs. It then assembles a SELECT from whichever optional
' filters are non-empty, quoting text values through QBOQueryEscape, and runs it against the
' shared theContext. Results come back as a list, with chosen rows also copied into ByRef outputs,
' and failures are reported as text in pOutReason rather than thrown. Option Compare Text makes
' the string tests below case-insensitive, and Option Strict Off lets results held as Object be
' used late-bound.
Option Compare Text
Option Strict Off
Option Explicit On


Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports DevDefined.OAuth.Consumer
Imports DevDefined.OAuth.Framework
Imports DevDefined.OAuth.Storage.Basic     ' very simple in memory nonce repo provided.. http://nuget.org/List/Packages/DevDefined.OAuth/

Imports Intuit.Ipp.DataService.DataService
Imports System.Web

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Escapes single quotes so a value can sit inside a quoted literal in the query text: ab'c
    ''' becomes ab\'c. A Nothing input comes back as Nothing, which then joins the query text as an
    ''' empty string.
    ''' </summary>
    Private Shared Function QBOQueryEscape(pValue As String) As String
        If pValue Is Nothing Then Return pValue
        Return pValue.Replace("'", "\'")
    End Function

    ''' <summary>
    ''' Returns matching sales receipts, paging through the results when neither an Id nor a
    ''' document number is given. An Id overrides every other filter. Otherwise the customer,
    ''' document number and transaction-date clauses are ANDed, followed by either the modified-time
    ''' clauses or, only when none of those are given, the created-time clauses. pOutCollection
    ''' receives the same rows as the list, and pOutRetObj, pOutID and pOutSyncToken hold the last
    ''' row seen.
    ''' </summary>
    Shared Function QBAPISalesReceiptQuerySub(Optional pName As String = Nothing, Optional pNameId As String = Nothing, _
                                 Optional pId As String = Nothing, Optional pDocNum As String = Nothing, Optional pTxnDateFrom As String = Nothing, _
                                 Optional pTxnDateTo As String = Nothing, Optional pModDateFrom As String = Nothing, Optional pModTimeFrom As String = Nothing, _
                                 Optional pModDateTo As String = Nothing, Optional pModTimeTo As String = Nothing, _
                                 Optional pCreatedDateFrom As String = Nothing, Optional pCreatedTimeFrom As String = Nothing, _
                                 Optional pCreatedDateTo As String = Nothing, Optional pCreatedTimeTo As String = Nothing, _
                                 Optional ByRef pOutCollection As Object = Nothing, Optional ByRef pOutID As String = "", Optional ByRef pOutSyncToken As String = "", _
                                 Optional ByRef pOutRetObj As Intuit.Ipp.Data.SalesReceipt = Nothing, _
                                 Optional pEmailAddr As String = "", Optional pUseEmailByDefault As Boolean = True, Optional pDoQueryIfNotInArray As Boolean = True, Optional ByRef pOutIsProject As Boolean = False, _
                                 Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.SalesReceipt)
        Dim outId As String = pId
        Dim SQuery As String = "SELECT * FROM SalesReceipt "
        Dim Sorder As String = Nothing
        Dim RetList As New List(Of Intuit.Ipp.Data.SalesReceipt)
        Dim DateFrom As Date
        Dim DateTo As Date
        Dim Reccnt As Long
        ' SS holds the connector for the next clause: the first clause added uses WHERE and every
        ' later one uses AND, so clauses can be combined in any mix.
        Dim SS As String = " WHERE "
        ' SLimit starts as a single space and is replaced by 2 or QBOGetLimit on every path that
        ' reaches the query, becoming both the MaxResults value and the page size.
        Dim SLimit As String = " "
        ' From here on, any runtime error jumps to ErrHandler at the end of the function.
        On Error GoTo ErrHandler

        ' All outputs are cleared first, so an early bail-out never leaves values from a previous
        ' call.
        pOutReason = ""
        pOutCollection = Nothing
        pOutID = ""
        pOutSyncToken = ""
        pOutRetObj = Nothing

        pOutIsProject = False

        Dim DoneOne As Boolean
        Dim theService As QueryService(Of Intuit.Ipp.Data.SalesReceipt)
        Dim entries As Object
        Dim entry As Object

        Dim SdebugStr As String = "QB API Sales receipt Query Sub Entered Name=" & pName & "/" & pNameId & _
            " Id=" & pId & _
            " DocNum=" & pDocNum & _
            " TxDate=" & pTxnDateFrom & "-" & pTxnDateTo & _
            " CreateDate=" & pCreatedDateFrom & "-" & pCreatedDateTo
        fnDebug(SdebugStr, 5, blTESTDEBUG, True, True, False, False)


        ' Without a shared context no QueryService can be built, so the call returns an empty list
        ' with the reason set.
        If theContext Is Nothing Then
            pOutReason = "Context is blank "
            GoTo BailOutProc
        End If

        ' Under Option Compare Text a Nothing string equals an empty one, so DoneOne is True when
        ' pId and pDocNum are both Nothing or blank; only then is a STARTPOSITION placeholder
        ' added and the results paged.
        DoneOne = (pId = "") AndAlso (pDocNum = "")
        theService = New QueryService(Of Intuit.Ipp.Data.SalesReceipt)(theContext)
        entries = Nothing
        entry = Nothing
        SQuery = "SELECT * FROM SalesReceipt "
        If pId <> "" Then
            SLimit = "2"
            ' An Id lookup ignores every other filter and asks for at most 2 rows.
            SQuery = "SELECT * FROM SalesReceipt WHERE Id = '" & QBOQueryEscape(pId) & "' "
            SS = " AND "
        Else
            If (pName <> "") Then
                ' The name must resolve through GetCustomerNdx, and a negative index ends the call
                ' with an empty list; the clause itself then filters on pNameId, not on the name
                ' text.
                Dim NewNdx = GetCustomerNdx(pName, pDoQueryIfNotInArray, False, "", True, pNameId, "", Nothing, "", "", False, "", pOutIsProject, pOutReason)
                If NewNdx < 0 Then
                    pOutReason = "Name not found " & pName
                    GoTo BailOutProc
                End If
                SQuery = SQuery & SS & " CustomerRef = '" & QBOQueryEscape(pNameId) & "' "
                SS = " AND "
                SLimit = QBOGetLimit
            Else
                ' With no name, a non-empty pNameId is used directly as the customer reference
                ' without any lookup.
                If (pNameId <> "") Then
                    SQuery = SQuery & SS & " CustomerRef = '" & QBOQueryEscape(pNameId) & "' "
                    SS = " AND "
                    SLimit = QBOGetLimit
                End If
            End If

            If pDocNum <> "" Then
                SLimit = QBOGetLimit
                SQuery = SQuery & SS & " DocNumber = '" & QBOQueryEscape(pDocNum) & "' "
                SS = " AND "
            End If


            If ((pTxnDateFrom <> "") OrElse (pTxnDateTo <> "")) Then
                SLimit = QBOGetLimit
                If SQuery = "" Then SQuery = "SELECT * FROM SalesReceipt "
                If pTxnDateFrom <> "" Then
                    If Not IsDate(pTxnDateFrom) Then
                        pOutReason = "Date From is not a proper date " & pTxnDateFrom : GoTo BailOutProc
                    End If
                    DateFrom = CDate(pTxnDateFrom)
                    ' The date-only format contains no space, so the Replace leaves yyyy-MM-dd
                    ' unchanged and any time part of the input is dropped.
                    SQuery = SQuery & SS & " TxnDate >='" & Replace(Format(DateFrom, "yyyy-MM-dd"), " ", "T") & "' "
                    SS = " AND "
                End If
                If (pTxnDateTo <> "") Then
                    If Not IsDate(pTxnDateTo) Then
                        pOutReason = "Date To is not a proper date " & pTxnDateTo : GoTo BailOutProc
                    End If
                    DateTo = CDate(pTxnDateTo)
                    SQuery = SQuery & SS & " TxnDate <='" & Replace(Format(DateTo, "yyyy-MM-dd"), " ", "T") & "' "
                    SS = " AND "
                End If
            End If

            ' Modified-time filters take priority: when any of the four is given, the created-time
            ' filters in the Else branch are ignored entirely. A time given without its date adds
            ' no clause but still sets the limit.
            If ((pModDateFrom <> "") OrElse (pModDateTo <> "") OrElse (pModTimeFrom <> "")) OrElse (pModTimeTo <> "") Then
                SLimit = QBOGetLimit
                If SQuery = "" Then SQuery = "SELECT * FROM SalesReceipt "
                If (pModDateFrom <> "") AndAlso (pModTimeFrom <> "") Then
                    If Not IsDate(pModDateFrom & " " & pModTimeFrom) Then
                        pOutReason = "Mod Date From not a date " & pModDateFrom & " " & pModTimeFrom : GoTo BailOutProc
                    End If
                    DateFrom = CDate(pModDateFrom & " " & pModTimeFrom)
                    ' Formatting to yyyy-MM-dd HH:mm:ss and then replacing the space gives the
                    ' yyyy-MM-ddTHH:mm:ss form used in the query.
                    SQuery = SQuery & SS & " MetaData.LastUpdatedTime >='" & Replace(Format(DateFrom, "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' "
                    SS = " AND "
                End If
                If (pModDateTo <> "") AndAlso (pModTimeTo <> "") Then
                    If Not IsDate(pModDateTo & " " & pModTimeTo) Then
                        pOutReason = "Mod Date To not a date " & pModDateTo & " " & pModTimeTo : GoTo BailOutProc
                    End If
                    DateTo = CDate(pModDateTo & " " & pModTimeTo)
                    SQuery = SQuery & SS & " MetaData.LastUpdatedTime <='" & Replace(Format(DateTo, "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' "
                    SS = " AND "
                End If
                If pModDateFrom <> "" Then
                    If Not IsDate(pModDateFrom) Then
                        pOutReason = "Mod Date From not a date " & pModDateFrom : GoTo BailOutProc
                    End If
                    If pModTimeFrom = "" Then
                        ' When a mod time is given, the bound is set above from the date and time together.
                        ' Otherwise the date text goes in as typed, once IsDate has accepted it.
                        SQuery = SQuery & SS & "MetaData.LastUpdatedTime >= '" & pModDateFrom & "' "
                        SS = " AND "
                    End If
                End If
                If pModDateTo <> "" Then
                    If Not IsDate(pModDateTo) Then
                        pOutReason = "Mod Date To not a date " & pModDateTo : GoTo BailOutProc
                    End If
                    If pModTimeTo = "" Then
                        ' As with the From bound, the date text goes in exactly as the caller
                        ' typed it.
                        SQuery = SQuery & SS & "MetaData.LastUpdatedTime <= '" & pModDateTo & "' "
                        SS = " AND "
                    End If
                End If
            Else
                ' This block has the same shape as the modified-time block but works on
                ' MetaData.CreateTime. A date with its time gives a T-formatted bound, and a date
                ' alone goes in as typed.
                If (pCreatedDateFrom <> "") OrElse (pCreatedDateTo <> "") OrElse (pCreatedTimeFrom <> "") OrElse (pCreatedTimeTo <> "") Then
                    SLimit = QBOGetLimit
                    If SQuery = "" Then SQuery = "SELECT * FROM SalesReceipt "
                    If (pCreatedDateFrom <> "") AndAlso (pCreatedTimeFrom <> "") Then
                        If Not IsDate(pCreatedDateFrom & " " & pCreatedTimeFrom) Then
                            pOutReason = "Create Date From not a date " & pCreatedDateFrom & " " & pCreatedTimeFrom : GoTo BailOutProc
                        End If
                        DateFrom = CDate(pCreatedDateFrom & " " & pCreatedTimeFrom)
                        SQuery = SQuery & SS & " MetaData.CreateTime >='" & Replace(Format(DateFrom, "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' "
                        SS = " AND "
                    End If
                    If (pCreatedDateTo <> "") AndAlso (pCreatedTimeTo <> "") Then
                        If Not IsDate(pCreatedDateTo & " " & pCreatedTimeTo) Then
                            pOutReason = "Create Date To not a date " & pCreatedDateTo & " " & pCreatedTimeTo : GoTo BailOutProc
                        End If
                        DateTo = CDate(pCreatedDateTo & " " & pCreatedTimeTo)
                        SQuery = SQuery & SS & " MetaData.CreateTime <='" & Replace(Format(DateTo, "yyyy-MM-dd HH:mm:ss"), " ", "T") & "' "
                        SS = " AND "
                    End If
                    If pCreatedDateFrom <> "" Then
                        If Not IsDate(pCreatedDateFrom) Then
                            pOutReason = "Create Date From not a date " & pCreatedDateFrom : GoTo BailOutProc
                        End If
                        If pCreatedTimeFrom = "" Then
                            SQuery = SQuery & SS & "MetaData.CreateTime >= '" & pCreatedDateFrom & "' "
                            SS = " AND "
                        End If
                    End If
                    If pCreatedDateTo <> "" Then
                        If Not IsDate(pCreatedDateTo) Then
                            pOutReason = "Create Date To not a date " & pCreatedDateTo : GoTo BailOutProc
                        End If
                        If pCreatedTimeTo = "" Then
                            SQuery = SQuery & SS & "MetaData.CreateTime <= '" & pCreatedDateTo & "' "
                            SS = " AND "
                        End If
                    End If
                Else
                    ' With no filter at all, every sales receipt is requested, paged by
                    ' QBOGetLimit.
                    If (pName = "") AndAlso (pId = "") AndAlso (pDocNum = "") Then
                        SLimit = QBOGetLimit
                        If SQuery = "" Then SQuery = "SELECT * FROM SalesReceipt "
                    End If
                End If
            End If
        End If

        If SQuery = "" Then SQuery = "SELECT * FROM SalesReceipt "
        If SLimit <> "" Then
            ' The %start% placeholder marks the query as paged, and each pass of the loop below
            ' fills it in.
            If DoneOne Then SQuery = SQuery & " STARTPOSITION %start% "

            SQuery = SQuery & " MaxResults " & SLimit & " "
        End If
        entries = Nothing
        Dim FullSQuery As String = ""
        ' Val reads the limit text as the page size used to compute each start position.
        Dim Numto As Integer = Val(SLimit)
        Dim entry1 As Intuit.Ipp.Data.SalesReceipt = Nothing
        Dim subCtr As Integer = 0
        ' The counter caps the loop at 100000 pages, whatever the service returns.
        Do Until subCtr > 99999
            ' The start position is the page number times the page size plus one: with Numto = 1000,
            ' pages 0, 1 and 2 start at 1, 1001 and 2001.
            FullSQuery = SQuery.Replace("%start%", Format(subCtr * Numto + 1, "0"))

            SdebugStr = "AB API Sales Receipt Query Sub SQL=" & FullSQuery
            fnDebug(SdebugStr, 5, blTESTDEBUG, True, True, False, False)

            entries = theService.ExecuteIdsQuery(FullSQuery)

            ' Only an empty page ends paging. A page shorter than the limit does not, so one more
            ' query always runs after the last non-empty page.
            If (entries Is Nothing) OrElse (entries.count <= 0) Then Exit Do
            ' The collection is created only once rows arrive, so it stays Nothing when nothing
            ' matches.
            If pOutCollection Is Nothing Then pOutCollection = New Collection
            For Each entry1 In entries
                RetList.Add(entry1)
                pOutCollection.add(entry1)
                ' Every row overwrites these outputs, so after the loop they describe the last row
                ' returned.
                pOutRetObj = entry1
                pOutID = entry1.Id
                pOutSyncToken = entry1.SyncToken
            Next
            ' A query without the placeholder would return the same rows on every pass, so it runs
            ' only once.
            If SQuery.Contains("%start%") = False Then
                Exit Do
            End If
            subCtr += 1

        Loop


        ' For an Id lookup that returned no rows above, the query runs once more, and its first
        ' row is appended to RetList.
        If pId <> "" AndAlso RetList.Count = 0 Then
            Dim ent As Intuit.Ipp.Data.SalesReceipt
            ' FirstOrDefault yields Nothing for an empty result, in which case the list stays
            ' empty.
            ent = (From c In theService.ExecuteIdsQuery(SQuery)).FirstOrDefault


            If Not ent Is Nothing Then RetList.Add(ent)
        End If
' Every path, including the early bail-outs, ends here to log and return RetList, which may be
' empty but is never Nothing on this path.
BailOutProc:
        Sorder = " Nothing " & SQuery ' USE  for debug, so get access to string values via locals debug query_filter

        If RetList IsNot Nothing Then Sorder = " Cnt=" & RetList.Count & " " & SQuery

        SdebugStr = "AB API Sales Receipt Query Sub Exit " & Sorder & " " & pOutReason & Sorder
        fnDebug(SdebugStr, 5, blTESTDEBUG, True, True, False, False)

        Return RetList

' Outside testing, execution runs on to End Function without setting the function's return value,
' so the caller receives Nothing and the error text in pOutReason.
ErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "AB API Sales Receipt Query Sub Err=" & Ern & " " & Erd
        ' In testing, Stop breaks into the debugger. Leaving Reccnt at 0 retries the failing line,
        ' setting it to 1 returns the rows gathered so far, and setting it to 2 resumes after the
        ' failing line.
        If MyTesting Then
            Reccnt = 0
            Stop
            If Reccnt = 0 Then
                Resume
            End If
            If Reccnt = 1 Then
                QBAPISalesReceiptQuerySub = RetList
            ElseIf Reccnt = 2 Then
                Resume Next
            End If
        End If
    End Function

    ''' <summary>
    ''' Takes the first Company in an already-fetched list, returns it and sets pOutCompanyName from
    ''' it; pOutID is cleared but never filled. An empty or Nothing list returns Nothing with a
    ''' reason.
    ''' </summary>
    Function QBAPIGetCompanyRet(pCompanyRetList As List(Of Intuit.Ipp.Data.Company), ByRef pOutCompanyName As String, _
                                       Optional ByRef pOutID As String = "", Optional ByRef pOutReason As String = "") As Intuit.Ipp.Data.Company ' If we already have the obj
        ' If we already have a obj of company.
        Dim Reccnt As Integer = 0
        Dim DoNdx As Integer = 0
        Dim XferRecNdx As Integer = 0
        Dim TblNdx As Integer = 0
        Dim StartPosition As Integer = 0

        Dim sReccnt As String
        Dim theCompany As Intuit.Ipp.Data.Company
        theCompany = Nothing
        pOutReason = ""
        pOutCompanyName = ""
        pOutID = ""
        Try
            If (pCompanyRetList Is Nothing) OrElse (pCompanyRetList.Count < 1) Then
                pOutReason = "Company Ret List is nothing or no entries "
            Else
                CompanyQuery = New Intuit.Ipp.Data.Company()
                theCompany = pCompanyRetList(0)
                pOutCompanyName = theCompany.CompanyName
            End If
            sReccnt = ""
            ' sReccnt only feeds the exit log line, where it marks the case in which no company
            ' was taken.
            If (theCompany Is Nothing) OrElse (pOutReason <> "") Then
                If theCompany Is Nothing Then
                    sReccnt = " Is nothing "
                Else
                    sReccnt = pCompanyRetList.Count
                End If
            End If
            Dim sdebugstr As String = "QuickBooks Get Company Ret Exit " & sReccnt & " " & pOutReason & " Company Name=" & pOutCompanyName & " Id=" & pOutID
            fnDebug(sdebugstr, 5, blTESTDEBUG, True, True, False, False)

        Catch ex As Exception
            ' The reason joins the exception message with the message of its immediate inner
            ' exception.
            pOutReason = "QB API Get Company Ret Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            If MyTesting Then
                Stop
            End If
            ' The failure is reported through DoErrorsNoReturn as CRITICAL with a yes/no prompt,
            ' and the function still returns whatever company was taken before the failure.
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        End Try
        Return theCompany
    End Function
    ''' <summary>
    ''' Returns Company records matched by Id, else by Name, else all of them. The Id and Name paths
    ''' build their query in the first Try and run it in the second, adding at most the first match.
    ''' The all-companies path runs inside the first Try and skips the second. A failure in either
    ''' Try returns Nothing with the reason set.
    ''' </summary>
    Shared Function QBAPICompanyQuerySub(Optional pName As String = Nothing, _
                                         Optional pId As String = Nothing, Optional pDoInfo As Boolean = True, Optional ByRef pOutCompanyInfo As Intuit.Ipp.Data.CompanyInfo = Nothing, Optional ByRef pOutCompanyName As String = "", Optional ByRef pOutId As String = "", Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.Company)
        Dim outId As String = pId
        Dim SQuery As String = Nothing
        Dim Sorder As String = Nothing
        Dim CRetList As New List(Of Intuit.Ipp.Data.Company)
        pOutId = ""
        pOutCompanyName = ""
        pOutCompanyInfo = Nothing

        ' In a desktop run with no OAuth profile, the housekeeper sets up the shared context
        ' first, and the query below then runs.
        If ThisIsAWebApp = False AndAlso _ippRealmOAuthProfile Is Nothing Then
            QBAPIHouseKeeper(TheRealmID, accessToken, accessTokenSecret, consumerKey, consumerSecret, theContext, TheDataService, True, Nothing, pOutReason)
        End If
        Dim theService As QueryService(Of Intuit.Ipp.Data.Company) = New QueryService(Of Intuit.Ipp.Data.Company)(theContext)
        Dim entries As Object = Nothing
        Dim entry As Object = Nothing

        Try
            ' An Id takes precedence over a name; both paths cap the query at 2 rows, though only
            ' the first is kept.
            If (pId IsNot Nothing) AndAlso (pId <> "") Then
                SQuery = Convert.ToString("SELECT * FROM Company WHERE Id = '") & QBOQueryEscape(pId) & "' MaxResults 2"
            ElseIf pName <> "" Then
                SQuery = Convert.ToString("SELECT * FROM Company WHERE Name = '") & QBOQueryEscape(pName) & "' "
                SQuery = SQuery & " MaxResults 2"
            ElseIf pName = "" AndAlso pId = "" Then
                SQuery = "SELECT * FROM Company " & " MaxResults 1000 "

                entries = theService.ExecuteIdsQuery(SQuery)


                If entries IsNot Nothing Then
                    For Each entry In entries
                        CRetList.Add(entry)
                    Next
                End If

                ' Only in this branch can the CompanyInfo outputs be filled. They come from
                ' QBAPICompanyInfoQuerySub, whose list is kept in QBCompanyInfoLO.
                If pDoInfo Then
                    Dim temp, temp1 As String
                    temp = ""
                    temp1 = ""
                    QBCompanyInfoLO = QBAPICompanyInfoQuerySub(Nothing, Nothing, temp, temp1, pOutReason)
                    ' When CompanyInfo comes back empty, the company outputs stay blank.
                    If QBCompanyInfoLO IsNot Nothing AndAlso QBCompanyInfoLO.Count > 0 Then
                        pOutCompanyInfo = QBCompanyInfoLO(0)
                        pOutId = pOutCompanyInfo.Id
                        pOutCompanyName = pOutCompanyInfo.CompanyName
                    End If
                End If
                ' The jump skips the single-row query below, which would otherwise run again with
                ' the list-all query text.
                GoTo BailoutProc

            End If
        Catch ex As Exception
            pOutReason = "abapi Company query failed " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            If ex.InnerException IsNot Nothing AndAlso ex.InnerException.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.InnerException.Message

            ' Messages that mention unauthorized, in any case, are left as they are; all others
            ' get a prefix pointing at the connection.
            If pOutReason.ToLower.Contains("unauthorized") = False Then pOutReason = "Possible connection failure" & vbCrLf & pOutReason
            ' Returning Nothing instead of an empty list tells the caller that the query failed,
            ' not that it matched nothing.
            CRetList = Nothing
            GoTo BailoutProc

        End Try
        Try

            Dim Comp1 As Intuit.Ipp.Data.Company
            ' Only the first returned company is added, so the Id and Name paths return at most
            ' one row.
            Comp1 = (From c In theService.ExecuteIdsQuery(SQuery)).FirstOrDefault
            If Comp1 IsNot Nothing Then CRetList.Add(Comp1)
        Catch ex As Exception
            pOutReason = "abapi Company query failure " & ex.Message & " SQL=" & SQuery
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            If pOutReason.ToLower.Contains("unauthorized") = False Then pOutReason = "Possible connection failure" & vbCrLf & pOutReason

            CRetList = Nothing
        End Try


' The exit log reports the row count, or Nothing when a query failed, along with the realm and any
' company info found.
BailoutProc:
        Sorder = "Nothing"
        If CRetList IsNot Nothing Then Sorder = " Cnt=" & CRetList.Count

        Dim sDebugStr As String = "AB API Company Query Sub Exit " & Sorder & " " & pOutReason & " RealmID=" & TheRealmID & " Company name/ID=" & pOutCompanyName & "/" & pOutId
        fnDebug(sDebugStr, 5, blTESTDEBUG, True, True, False, False)

        Return CRetList
    End Function

End Class
