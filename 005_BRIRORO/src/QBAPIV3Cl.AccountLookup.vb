' Resolves an account reference, given as an ID, an account number, a colon-separated full name or
' a "number·name" form, to a slot in the class's shared parallel account arrays (IDs, full names,
' short names, numbers, sync tokens), and can confirm or fill that slot with a live query through
' the Intuit IPP library. GetAccountNdx tries the cached arrays first, using FindAccountByName for
' the name part and then several exact and case-insensitive scans. Only after that does it query
' the service, refreshing the cached entry and AccountCollection in place or appending a new one.
' The arrays, AccountNdx (the count of filled slots) and AccountCollection are shared state that
' must stay aligned slot for slot, because an index found in one is used to read the others.
' Option Compare Text makes every string = and <> here case-insensitive, while Array.IndexOf stays
' case-sensitive.
Option Compare Text
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.GlobalTaxService
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.QueryFilter
Imports System.Web
Imports System.Web.HttpContext
Imports DevDefined.OAuth.Framework
Partial Public Class QBAPIV3Cl
    ''' <summary>
    ''' Returns the index of the matching slot, or a negative value: for example -20 when name,
    ''' number and ID are all blank, -1 when an exact ID lookup misses, and -500 when the live query
    ''' returns nothing. The ByRef outputs give the slot's ID and sync token, the queried Account
    ''' when a query ran, flags for which lookup hit, and a reason text. Each lookup stage jumps
    ''' with GoTo to Start0 (possible query) or to ExitFn (fill outputs).
    ''' </summary>
    Public Shared Function GetAccountNdx(ByVal pName As String, Optional ByVal pDoQueryAlways As Boolean = False,
                                         Optional ByVal pId As String = "",
                                         Optional ByVal pDoQueryIfNotInNdx As Boolean = True,
                                         Optional ByVal pAccntNum As String = "",
                                         Optional ByVal pType As AccountTypeEnum = CType(-3, AccountTypeEnum),
                                         Optional ByVal pAddIfNot As Boolean = False,
                                         Optional ByVal pTypeAdd As AccountTypeEnum = Nothing,
                                         Optional ByVal pSubNameLookup As Boolean = True,
                                         Optional ByRef pOutId As String = "",
                                         Optional ByRef pOutSyncToken As String = "",
                                         Optional ByRef pOutAccount As Account = Nothing,
                                         Optional ByVal pActiveStr As String = "true", Optional ByVal pUseFirstNumericWordIfNotFound As Boolean = False, Optional ByVal pUseFirstWordIfNotFound As Boolean = False,
                                         Optional ByRef pOutFoundInNumBol As Boolean = False, Optional ByRef pOutFoundInNameBol As Boolean = False, Optional ByRef pOutFoundInArrayBol As Boolean = False,
                                         Optional ByRef pOutReason As String = "") As Integer

        'jiggers is total mess, needs reorg 
        Dim vJ, vNm, vNumr, vIDr As Integer   'counters
        ' IDs found by the name lookup and by the number lookup; they are compared at exit to log
        ' when the two disagree.
        Dim vFndAID, vFndAID2 As Integer
        Dim vName As String = ""  'account name w/o any : senarators
        Dim vName2 As String = "" 'account number part of the name
        Dim vAccntNum As String = ""    'account number from pAccntNum or from input pName
        Dim pNum As String = "" 'account numb var
        ' Static, so it is shared by every call; it counts a first-word fallback in progress and
        ' blocks a second level of it.
        Static vHold11 As Integer = 0
        Dim vErr As Integer
        Dim vMyQueryAccnt As Account
        Dim vMyAccntAR As System.Collections.Generic.List(Of Account)
        Dim vMyFANAR() As String
        Dim vCollAR() As String
        Dim vFnd As String = ""
        Dim vFnd2 As String = ""
        ' Slots returned by FindAccountByName and FindAccountByNum; -4 means not searched yet.
        Dim vFndNA As Integer = -4
        Dim vFndNA2 As Integer = -4
        On Error GoTo EH
        pOutFoundInNumBol = False
        pOutFoundInNameBol = False
        pOutFoundInArrayBol = False
        vNumr = -4
        vMyAccntAR = Nothing
        vMyFANAR = Nothing
        vCollAR = Nothing
        vFnd = ""
        vFnd2 = ""
        vFndNA = -4
        vFndNA2 = -4

        pName = Trim(pName)
        Dim vNameUCase As String = UCase(pName)
        ' -20 is what gets returned on the blank-input and nothing-to-search paths, since no later
        ' step changes it there.
        vIDr = -20
        pOutReason = ""
        pOutId = ""
        pOutSyncToken = ""
        pOutAccount = Nothing
        CommonStubNew.fnDebug("Get Account Ndx " & pName & " " & pDoQueryAlways & " " & pDoQueryIfNotInNdx, 5, False, True, True, False, False)

        'need to use named parameters since it can be very confusing
        If pName = "" AndAlso pAccntNum = "" AndAlso pId = "" Then
            pOutReason = "Blank Name, ID and number "
            GoTo ExitFn
        End If

        ' Drops a space on either side of each colon, so "Expenses : Rent" becomes "Expenses:Rent"
        ' and can match stored full names.
        pName = Replace(Replace(pName, " :", ":"), ": ", ":")
        ' With no full-name array and both query options off there is nothing to search, so only a
        ' log line is written and -20 is returned.
        If AccountFNAR Is Nothing AndAlso (pDoQueryAlways = False AndAlso pDoQueryIfNotInNdx = False) Then
            CommonStubNew.fnDebug("Get Account Ndx ARs are nothing ", 5, False, True, True, False, False)
        Else
            ' An ID takes precedence over name and number: the exact, case-sensitive match decides
            ' the result and nothing else is tried.
            If pId <> "" Then ' pname only used for decho
                vIDr = Array.IndexOf(AccountIDAR, pId)
                If vIDr > -1 Then
                    GoTo ExitFn
                End If
                pOutReason = "Id not found " & pId
                GoTo ExitFn
            End If

            vName = pName : vName2 = pName : vAccntNum = Trim(pAccntNum)
            If pName <> "" Then
                ' A trailing colon, as in "Expenses:", is dropped before the lookups.
                If pName.EndsWith(":") Then pName = Left(pName, pName.Length - 1)
                If pName <> "" Then
                    ' The middle dot separates an account number from a name. With exactly two
                    ' parts, the first goes to the name lookup and the second to the number
                    ' lookup; with any other count both lookups get the whole input.
                    Dim vByColon() As String = pName.Split("·"c)
                    If vByColon.Length = 2 Then
                        vName = vByColon(0) : vName2 = vByColon(1) 'get acntnum frm end, name frm other
                    ElseIf vByColon.Length > 1 Then
                        CommonStubNew.fnDebug("Get Account Ndx more than 1 Account Sep Chr in name " & pName, 5, False, True, True, False, False)
                    End If
                    vFnd = FindAccountByName(vName, vFndNA, vFndAID, pOutReason)
                    If vFnd <> "" Then pOutFoundInNameBol = True
                    vFnd2 = FindAccountByNum(vName2, vFndNA2, vFndAID2, pOutReason)
                    If vFnd2 <> "" Then pOutFoundInNumBol = True
                    pOutFoundInArrayBol = (vFnd <> "" OrElse vFnd2 <> "")
                    If vFndNA <> vFndNA2 AndAlso vFndNA2 > -1 AndAlso vFndNA > -1 Then
                        CommonStubNew.fnDebug("Name and number found but with different indexes " & vFndNA & "<>" & vFndNA2, 5, False, True, True, False, False)
                    End If
                    ' A number hit ends the search at once; a name hit alone only sets the flags
                    ' and lets the later scans run.
                    If pOutFoundInNumBol Then
                        vIDr = vFndNA2 : pOutId = vFndAID2 : GoTo ExitFn
                    End If
                Else
                    vJ = vJ
                End If
            End If


            ' Takes the last colon segment and splits it on the middle dot to pull out a number
            ' and a name.
            If pName <> "" AndAlso pName.Contains("·") Then
                vCollAR = Split(pName, ":")
                vMyFANAR = Split(vCollAR(vCollAR.Length - 1), "·")
                ' For "Expenses:6000·Rent" the parts are ["6000","Rent"]; (2-1)/2 = 0.5 rounds to
                ' 0 on the Integer assignment (banker's rounding), so the number is "6000" and
                ' pName becomes "Rent". With three parts vJ is 1 and the middle part is the
                ' number.
                vJ = (vMyFANAR.Length - 1) / 2
                vAccntNum = vMyFANAR(vJ).Trim
                pName = vMyFANAR(vJ + 1).Trim
            End If

            ' Overrides the number picked above with part 0 of the last segment.
            If vCollAR IsNot Nothing AndAlso vCollAR.Length > 0 AndAlso vCollAR(vCollAR.Length - 1).Contains("·") Then
                vMyFANAR = Split(vCollAR(vCollAR.Length - 1), "·")
                vAccntNum = Trim(vMyFANAR(0))
            End If

            ' A known number is looked up only in the number array, and the short-name and
            ' collection scans below are skipped on this path.
            If vAccntNum <> "" Then
                If AccountNumAR IsNot Nothing AndAlso AccountNdx > 0 Then
                    ' Exact, case-sensitive match first. The loop then repeats it with =, which
                    ' Option Compare Text makes case-insensitive. Only the first AccountNdx slots
                    ' count as filled.
                    vIDr = Array.IndexOf(AccountNumAR, vAccntNum)
                    If vIDr > -1 Then
                        vFndAID2 = AccountIDAR(vIDr)
                        GoTo ExitFn
                    End If
                    pNum = vAccntNum  'lookfor number passed or trying last colon section
                    For vJ = 0 To AccountNdx - 1
                        If pNum = UCase(AccountNumAR(vJ)) Then
                            vIDr = vJ
                            vFndAID2 = AccountIDAR(vIDr)
                            GoTo Start0
                        End If
                    Next
                    ' On a miss control still goes to Start0, so a live query can still find the
                    ' account.
                    pOutReason = "Account Number not found " & vAccntNum
                    GoTo Start0
                End If
                ' When the arrays exist but AccountNdx is 0, control falls through to the
                ' short-name and collection scans.
                If AccountNumAR Is Nothing OrElse AccountNameAR Is Nothing Then GoTo Start0
            Else
                ' CheckAccountBounds runs with these fixed arguments before deciding whether a
                ' query may still find the account.
                If AccountFNAR Is Nothing Then
                    pOutReason = "Account FN AR is nothing "
                    'if null, then cant look in ar for account 
                    CheckAccountBounds(True, 50, 20, -33, False, False, "")
                    If pDoQueryAlways OrElse pDoQueryIfNotInNdx Then
                        GoTo Start0
                    End If
                    GoTo ExitFn
                End If

                ' Full-name lookup uses an exact match first, then a case-insensitive loop. On a
                ' miss pName stays uppercased for every later scan and for the query.
                vIDr = Array.IndexOf(AccountFNAR, pName)
                If vIDr < 0 Then
                    pName = UCase(pName)
                    For vJ = 0 To AccountNdx - 1
                        If pName = UCase(AccountFNAR(vJ)) Then
                            vIDr = vJ
                            vFndAID = AccountIDAR(vIDr)
                            pOutFoundInNameBol = True
                            pOutFoundInArrayBol = True
                            GoTo Start0
                        End If
                    Next
                    vErr = -122
                Else
                    vFndAID2 = AccountIDAR(vIDr)
                    pOutFoundInNameBol = True
                    pOutFoundInArrayBol = True
                End If
            End If

            ' Short names are only tried when the input has no colon, since a colon means a full
            ' path was given.
            If pSubNameLookup AndAlso Not pName.Contains(":") Then 'and filter does not have subaccounts ":"
                If vIDr < 0 Then
                    vIDr = Array.IndexOf(AccountNameAR, pName)
                End If
                If vIDr < 0 Then
                    For vJ = 0 To AccountNdx - 1
                        If pName = UCase(AccountNameAR(vJ)) Then
                            vIDr = vJ
                            vFndAID = AccountIDAR(vIDr)
                            pOutFoundInNameBol = True
                            GoTo Start0
                        End If
                    Next
                    vErr = -123
                Else
                    pOutFoundInNameBol = True
                    pOutFoundInArrayBol = True
                End If
            End If
            ' The collection's position vJ is used as an index into AccountIDAR, so the collection
            ' must hold accounts in the same order as the arrays.
            If vIDr < 0 Then 'look thru acntcollection for full name
                vJ = 0
                For Each vMyQueryAccnt In AccountCollection
                    If pName = (vMyQueryAccnt.FullyQualifiedName).ToUpper Then
                        vIDr = vJ : vFndAID = AccountIDAR(vIDr)
                        GoTo Start0
                    End If
                    vJ = vJ + 1
                Next
            End If
            ' As a last cache attempt, the whole input is treated as a number. The loop compares
            ' against vNameUCase, the trimmed input taken before colon spaces were removed.
            If vIDr < 0 Then 'lookup acntnum
                vIDr = System.Array.IndexOf(AccountNumAR, pName)
                If vIDr < 0 Then
                    For vJ = 0 To AccountNdx - 1
                        If vNameUCase = AccountNumAR(vJ) Then
                            vIDr = vJ : vFndAID2 = AccountIDAR(vIDr) : Exit For
                        End If
                    Next
                Else
                    pOutFoundInNumBol = True
                    pOutFoundInArrayBol = True
                End If
            End If


Start0:

            ' Every cache path lands here; a found slot sets vFndAID2 from the ID array.
            If vIDr >= 0 Then
                vFndAID2 = AccountIDAR(vIDr)
            End If

            ' Queries when forced, or when the cache missed and a query on a miss is allowed. The
            ' account number is passed only when pName is empty, so a name takes precedence in the
            ' query.
            If pDoQueryAlways OrElse (pDoQueryIfNotInNdx AndAlso vIDr < 0) Then
                vMyAccntAR = QBAPIAccountQuerySub("", pName, Nothing, Nothing, If(pName = "", vAccntNum, Nothing), Nothing, Nothing, "", "", False, True, Nothing, pActiveStr, pOutReason)
                ' An empty result gives -500, unless a first-word fallback was requested, which is
                ' then tried at AfterQuery.
                If CommonStubNew.aIsNothingOrEmpty(vMyAccntAR, "") Then
                    vIDr = -500
                    If pUseFirstNumericWordIfNotFound OrElse pUseFirstWordIfNotFound Then GoTo AfterQuery
                    GoTo ExitFn
                End If
                ' A cached slot is overwritten with the first query result, so the sync token and
                ' ID handed back are the server's current ones.
                If vIDr > -1 Then
                    AccountRetAR(vIDr) = vMyAccntAR(0) : AccountSyncTokenAR(vIDr) = vMyAccntAR(0).SyncToken : AccountIDAR(vIDr) = vMyAccntAR(0).Id
                    AccountsListOf(vIDr) = vMyAccntAR(0)
                    ' The Collection is 1-based and keyed by FullyQualifiedName, so the old item
                    ' must be removed before the new one is added. A duplicate key would raise an
                    ' error. The new item goes back at the same position, or at the end when the
                    ' removed item was the last one.
                    For vNm = 1 To AccountCollection.Count 'sync the collection
                        If AccountIDAR(vIDr) = AccountCollection(vNm).id Then
                            AccountCollection.Remove(vNm)
                            If vNm > AccountCollection.Count Then AccountCollection.Add(vMyAccntAR(0), vMyAccntAR(0).FullyQualifiedName) Else AccountCollection.Add(vMyAccntAR(0), vMyAccntAR(0).FullyQualifiedName, vNm)
                            Exit For
                        End If
                    Next
                    pOutFoundInNameBol = True : pOutFoundInNumBol = True
                Else     'add
                    ' An account not yet cached is appended. On success it is taken to sit in the
                    ' last filled slot, AccountNdx - 1; on failure vIDr stays negative.
                    If Not AddToAccountArrayFromObj(vMyAccntAR(0), True, True, pOutReason) Then
                        vJ = vJ
                    Else
                        vIDr = AccountNdx - 1
                        vFndAID2 = AccountIDAR(vIDr)
                        vFndAID = AccountIDAR(vIDr)
                    End If
                End If
            End If

AfterQuery:
            ' Falls back to the first word of the name only when nothing was found, a fallback
            ' flag is set, a name but no separate number was given, and no fallback is already
            ' running.
            If vIDr < 0 AndAlso (pUseFirstNumericWordIfNotFound OrElse pUseFirstWordIfNotFound) AndAlso pName <> "" AndAlso pAccntNum = "" AndAlso vHold11 < 1 Then
                ' IndexOf gives -1 when there is no space, and a trimmed name never has a space at
                ' 0, so 0 or less means a single word with nothing to retry.
                vJ = pName.IndexOf(" ")
                If vJ <= 0 Then GoTo ExitFn
                vHold11 = vHold11 + 1
                ' For "6000 Rent Expense" the space is at 4, Left takes "6000 " and Trim gives
                ' "6000". With only the numeric flag set, the word is retried only if IsNumeric
                ' accepts it.
                pNum = Trim(Left(pName, vJ + 1))
                If pNum <> "" AndAlso (IsNumeric(pNum) OrElse pUseFirstWordIfNotFound) Then
                    ' The nested call turns off adding and both fallbacks and passes literals for
                    ' the three found flags, so its flags are discarded and set here on success.
                    ' The ID, sync token, account and reason come back through ByRef.
                    vIDr = GetAccountNdx(pNum, pDoQueryAlways, pId, pDoQueryIfNotInNdx, pAccntNum, pType, False, Nothing, pSubNameLookup,
                                         pOutId, pOutSyncToken, pOutAccount, pActiveStr, False, False, False, False, False, pOutReason)
                    If vIDr > -1 Then
                        pOutFoundInNameBol = True : pOutFoundInNumBol = True
                    End If
                End If
                ' Decremented after the nested call so later top-level calls can use the fallback
                ' again.
                vHold11 = vHold11 - 1
            End If
        End If
ExitFn:
        ' ID and sync token come from the arrays at the final slot. The Account is set only when
        ' this call's query returned one; otherwise pOutAccount keeps its earlier value.
        If vIDr > -1 Then
            pOutId = AccountIDAR(vIDr)
            pOutSyncToken = AccountSyncTokenAR(vIDr)
            If Not CommonStubNew.aIsNothingOrEmpty(vMyAccntAR, "") Then
                pOutAccount = vMyAccntAR(0)
            End If
        End If
        ' Both IDs start at 0, so this also logs when only one of the two lookups found a slot.
        If vFndAID <> vFndAID2 Then
            CommonStubNew.fnDebug("Found Accnt No. ID=" & vFndAID2 & "<> found name id=" & vFndAID & " name=" & pName & " Number=" & pAccntNum, 5, False, True, True, False, False)
        End If
        pNum = " FNAR=None"
        If AccountFNAR IsNot Nothing Then
            pNum = " FNAR cnt=" & AccountFNAR.Length
        End If
        CommonStubNew.fnDebug("Get Account Ndx exit " & vIDr & " " & pOutReason & " ndx=" & AccountNdx & pNum, 5, False, True, True, False, False)
        Return vIDr

' In testing mode, Stop breaks into the debugger with CommonStubNew.L set to 0. Leaving it at 0
' retries the failing line, 1 resumes at the next line, and any other value is returned.
EH:     CommonStubNew.Ern = Err.Number : CommonStubNew.Erd = Err.Description : CommonStubNew.Msg = "Get Account Ndx Err=" & CommonStubNew.Ern & " " & CommonStubNew.Erd
        If MyTesting Then
            CommonStubNew.L = 0
            Stop
            If CommonStubNew.L = 0 Then
                Resume
            End If
            If CommonStubNew.L = 1 Then
                Resume Next
            End If
            If CommonStubNew.L = 0 Then
                Return -99
            End If
            Return CommonStubNew.L
        End If
        ' Outside testing, the error text becomes the reason and is reported through
        ' DoErrorsNoReturn, and the slot found so far is returned.
        pOutReason = CommonStubNew.Msg
        CommonStubNew.DoErrorsNoReturn(CommonStubNew.Msg, "CRITICAL" & vbTab & CommonStubNew.Msg,
                                  "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        Return vIDr

    End Function

    ''' <summary>
    ''' Searches full names first and then short names, each with an exact case-sensitive IndexOf
    ''' followed by case-insensitive scans over the whole array. Returns the stored full name of the
    ''' matching slot and sets its index and ID. It returns "" on a miss, with the index left at -9
    ''' for a blank name or empty cache, and -1 otherwise.
    ''' </summary>
    Private Shared Function FindAccountByName(ByVal pName As String,
                                              Optional ByRef pOutFndNdx As Integer = -4,
                                              Optional ByRef pOutFndId As Integer = -4,
                                              Optional ByRef pOutReason As String = "") As String

        Dim vJ As Integer
        Dim vFnd As String = ""
        Dim pNameU As String
        On Error GoTo EH

        pOutReason = "" : pOutFndNdx = -9

        pName = Trim(pName)

        If pName = "" Then pOutReason = "No name" : GoTo ExitFn


        If AccountFNAR Is Nothing OrElse AccountNdx < 1 Then
            pOutReason = "No accounts "
            GoTo ExitFn
        End If
        pNameU = pName.ToUpper
        pOutFndNdx = System.Array.IndexOf(AccountFNAR, pName)
        If pOutFndNdx > -1 Then GoTo FoundNdx
        If pOutFndNdx < 0 Then vJ = Array.IndexOf(AccountFNAR, pNameU)
        If pOutFndNdx > -1 Then GoTo FoundNdx
        For vJ = 0 To AccountFNAR.Length - 1
            ' Nothing entries compare equal to "" in VB, so this test also keeps ToUpper from
            ' running on Nothing.
            If AccountFNAR(vJ) <> "" AndAlso AccountFNAR(vJ).ToUpper = pNameU Then
                pOutFndNdx = vJ : Exit For
            End If
        Next
        If pOutFndNdx > -1 Then GoTo FoundNdx
        For vJ = 0 To AccountFNAR.Length - 1
            If AccountFNAR(vJ) <> "" AndAlso AccountFNAR(vJ).ToUpper = pNameU Then
                pOutFndNdx = vJ : Exit For
            End If
        Next
        If pOutFndNdx > -1 Then GoTo FoundNdx

        'account name
        pOutFndNdx = System.Array.IndexOf(AccountNameAR, pName)
        If pOutFndNdx > -1 Then GoTo FoundNdx
        If pOutFndNdx < 0 Then vJ = Array.IndexOf(AccountNameAR, pNameU)
        If pOutFndNdx > -1 Then GoTo FoundNdx
        For vJ = 0 To AccountNameAR.Length - 1
            If AccountNameAR(vJ) <> "" AndAlso AccountNameAR(vJ).ToUpper = pNameU Then
                pOutFndNdx = vJ : Exit For
            End If
        Next
        If pOutFndNdx > -1 Then GoTo FoundNdx
        For vJ = 0 To AccountNameAR.Length - 1
            If AccountNameAR(vJ) <> "" AndAlso AccountNameAR(vJ).ToUpper = pNameU Then
                pOutFndNdx = vJ : Exit For
            End If
        Next
        If pOutFndNdx > -1 Then GoTo FoundNdx
        GoTo ExitFn

FoundNdx:
        If pOutFndNdx > -1 Then
            ' Name and ID are read from the same slot, relying on the full-name, short-name and ID
            ' arrays being parallel.
            vFnd = AccountFNAR(pOutFndNdx)
            pOutFndId = AccountIDAR(pOutFndNdx)
        Else
            pOutReason &= " Fnd ndx < 0 "
        End If
' Reached with vFnd still "" on every miss.
ExitFn:
        CommonStubNew.fnDebug("Find Account By Name exit " & vFnd & " reason=" & pOutReason & " fnd ndx=" & pOutFndNdx, 5, False, True, True, False, False)
        Return vFnd

' Uses the same debugger-driven handling as GetAccountNdx, but returns the numeric results as
' strings.
EH:     CommonStubNew.Ern = Err.Number : CommonStubNew.Erd = Err.Description : CommonStubNew.Msg = "Find Account By Name Err=" & CommonStubNew.Ern & " " & CommonStubNew.Erd
        If MyTesting Then
            CommonStubNew.L = 0
            Stop
            If CommonStubNew.L = 0 Then
                Resume
            End If
            If CommonStubNew.L = 1 Then
                Resume Next
            End If
            If CommonStubNew.L = 0 Then
                Return CStr(-99)
            Else
                Return CStr(CommonStubNew.L)
            End If
        End If
        pOutReason = CommonStubNew.Msg
        CommonStubNew.DoErrorsNoReturn(CommonStubNew.Msg, "CRITICAL" & vbTab & CommonStubNew.Msg,
                              "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        Return vFnd
    End Function

End Class
