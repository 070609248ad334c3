' Creates, updates and looks up QuickBooks Online records through the Intuit IPP SDK, using the
' shared theContext and TheDataService. The employee lookup builds a query string from whichever
' identifier was given and returns the matches as a list. The account add splits colon-separated
' names into a parent path and a leaf, finds or recursively creates the parent, then sends the new
' account and feeds the saved result into the shared account cache. The account update sends a
' sparse update that sets only the Active flag, then rewrites the cached entry at its index,
' moving its full name between the per-type lists when the account type changed.
Option Compare Text

Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Returns the matching employees and sets pOutRetObj when exactly one is found. Errors are
    ''' never thrown to the caller: a failure while building the query returns Nothing, and a
    ''' failure while running it returns the list built so far with pOutReason filled.
    ''' </summary>
    Public Shared Function QBAPIEmployeeQuerySub(pName As String, Optional pId As String = "", Optional pAccntNo As String = "", Optional ByRef pOutRetObj As Employee = Nothing,
                                          Optional ByRef pOutName As String = "",
                                          Optional ByRef pOutReason As String = "") As List(Of Employee)

        Dim ARet As New List(Of Employee)
        Dim AccntBank As Employee
        Dim theQueryService As QueryService(Of Employee)
        Dim tSPROCName As String = Nothing

        Dim AccntQuery As String = Nothing
        Dim ElList As Object = Nothing
        Dim otheracct As Object = Nothing

        ' Clears the ByRef outputs first, so stale values from the caller's variables never look
        ' like a result.
        pOutReason = ""
        pOutName = ""
        pOutRetObj = Nothing


        theQueryService = New QueryService(Of Intuit.Ipp.Data.Employee)(theContext)

        Try
            ' Precedence is: no name and no Id lists all employees, then Id, then employee number,
            ' then full name, then display name. Because the first test only checks pName and pId,
            ' a call with just pAccntNo still lists all employees.
            If pName = "" And pId = "" Then
                AccntQuery = "SELECT * FROM employee "
            ElseIf pId <> "" Then
                ' Each search by key is capped at MaxResults 1, so only the list-all query can
                ' return more than one row.
                AccntQuery = "SELECT * FROM employee WHERE Id = '" & CommonStubNew.EscapeQBOFld(pId) & "' MaxResults 1"
            ElseIf pAccntNo <> "" Then
                AccntQuery = "SELECT * FROM employee WHERE EmployeeIDNumber = '" & CommonStubNew.EscapeQBOFld(pAccntNo) & "' MaxResults 1"
            ElseIf pName.Contains(":") Then
                AccntQuery = "SELECT * FROM employee WHERE FullyQualifiedName = '" & CommonStubNew.EscapeQBOFld(pName) & "' MaxResults 1"
            Else
                AccntQuery = "SELECT * FROM employee WHERE DisplayName = '" & CommonStubNew.EscapeQBOFld(pName) & "' MaxResults 1"
            End If
        Catch ex As Exception
            pOutReason = "abapi Employee query failed " & ex.Message
            Return Nothing
        End Try
        Try
            ' With an empty name every row is copied, which covers both the list-all and the Id
            ' queries; otherwise only the first row is kept.
            If pName = "" Then
                ElList = theQueryService.ExecuteIdsQuery(AccntQuery)
                For Each EmployeeItem As Employee In ElList
                    ARet.Add(EmployeeItem)
                Next
            Else
                AccntBank = theQueryService.ExecuteIdsQuery(AccntQuery).FirstOrDefault
                If AccntBank IsNot Nothing Then
                    ARet.Add(AccntBank)
                End If
            End If
            ' pOutRetObj stays Nothing when there are zero or several results, so callers can test
            ' it to see whether the match was unique.
            If ARet IsNot Nothing AndAlso ARet.Count = 1 Then
                pOutRetObj = ARet(0)
            End If

        Catch ex As Exception
            ' The query text is added to the reason so the failing request can be seen in the log.
            pOutReason = Convert.ToString("abapi employee query failed " & ex.Message & " SQL=") & AccntQuery
        End Try

        Return ARet
    End Function

    ''' <summary>
    ''' Returns True only when the service returns the saved account; pOutID, pOutSyncToken and
    ''' pOutRetObj then hold the server's values. With pAddParents False, a missing parent makes the
    ''' add fail instead of creating the parent.
    ''' </summary>
    Public Shared Function QBAPIAccountAddSub(pName As String, pAccountType As AccountTypeEnum,
                                     Optional pAccountSubType As String = "", Optional pAccntNum As String = "",
                                     Optional pBankNum As String = "", Optional pDesc As String = "",
                                     Optional pParent As String = "", Optional pOpenBalAmtStr As String = "",
                                     Optional pOpenBalDate As String = "", Optional ByRef pOutID As String = "",
                                     Optional ByRef pOutSyncToken As String = "", Optional ByRef pOutRetObj As Account = Nothing,
                                     Optional pAddParents As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean

        ' Static, so one counter is shared by every call, including the recursive parent adds; it
        ' shows the nesting depth in the exit log line.
        Static AddLevel As Integer
        Dim Succeeded As Boolean
        Dim ll As Integer = 0
        Dim xml As String = Nothing
        Dim objToAdd As Account
        Dim LookParent As String = pParent
        Dim theParentID As String = ""
        Dim AcctList As List(Of Account)
        Dim lName As String
        objToAdd = New Account
        pOutReason = ""
        pOutID = ""
        pOutSyncToken = ""
        pOutRetObj = Nothing
        ' Removes the spaces around colons, so "Assets : Bank" becomes "Assets:Bank" before it is
        ' split or compared.
        pName = Replace(Replace(pName, " :", ":", 1, -1, CompareMethod.Text), ": ", ":", 1, -1, CompareMethod.Text)
        lName = Trim(pName)
        ' These two checks run before the depth counter goes up.
        If pName = "" Then
            pOutReason = "Account Name Missing "
            GoTo NoRetAdd
        End If
        If pAccountType < 0 Then
            pOutReason = "Account Type (" & pAccountType & ") Invalid Name=" & pName
            GoTo NoRetAdd
        End If
        AddLevel += 1
        Dim ParentId As String = ""
        Dim ParentSyncToken As String = ""
        If pName.Contains(":") Then
            pName = Replace(Replace(pName, " :", ":", 1, -1, CompareMethod.Text), ": ", ":", 1, -1, CompareMethod.Text)
            ' For "A:B:C" the leaf lName is "C"; dropping the last element and rejoining gives
            ' LookParent "A:B".
            CommonStubNew.sAR = Split(pName, ":")
            lName = CommonStubNew.sAR.Last
            ReDim Preserve CommonStubNew.sAR(0 To CommonStubNew.sAR.Length - 2)
            LookParent = Join(CommonStubNew.sAR, ":")
            ' Looks for the parent path with the requested account type passed as text; the result
            ' decides whether the parent must be created.
            AcctList = QBAPIAccountQuerySub("", LookParent, Nothing, Nothing, Nothing, CStr(pAccountType), Nothing, "",
                                            "", False, True, Nothing, "true", pOutReason)
            If CommonStubNew.aIsNothingOrEmpty(AcctList, "") Then
                If pAddParents = True Then
                    ' Calls this method again for the parent path, which in turn creates "A"
                    ' before "A:B" if needed; the new parent's Id comes back through ParentId.
                    If QBAPIAccountAddSub(LookParent, pAccountType, pAccountSubType, "", "", "", "", "", "", ParentId, ParentSyncToken, Nothing, True, pOutReason) = False Then
                        AddLevel = -93
                        pOutReason = "Failed to add Account Parent Query failed Name=" & pName & "Parent=" & LookParent & " " & pOutReason
                        GoTo NoRetAdd
                    End If
                Else
                    pOutReason = "Parent not found and set not to add parents " & LookParent
                    GoTo NoRetAdd
                End If
            Else
                ' A sub-account takes its parent's account type when the parent reports one,
                ' overriding pAccountType.
                If AcctList(0).AccountTypeSpecified = True Then pAccountType = AcctList(0).AccountType
                ParentId = AcctList(0).Id
                ParentSyncToken = AcctList(0).SyncToken
                pParent = LookParent
            End If
        End If
        ' A name such as "1000 · Checking" splits on the middle dot: "1000" becomes the account
        ' number unless one was passed, and "Checking" becomes the name.
        Const FibSy As String = "·"
        If lName.Contains(FibSy) Then
            CommonStubNew.sAR3 = Split(lName, FibSy)
            If CommonStubNew.sAR3.Length > 2 Then ll = ll
            If pAccntNum = "" Then
                pAccntNum = CommonStubNew.sAR3(0).Trim
            End If
            lName = CommonStubNew.sAR3(1).Trim
        End If


        pOutRetObj = New Account

        objToAdd.AccountType = pAccountType
        objToAdd.AccountTypeSpecified = True
        If pAccountSubType <> "" Then objToAdd.AccountSubType = pAccountSubType
        objToAdd.Name = lName

        QBSetVal(objToAdd.AcctNum, pAccntNum, False, False, False, True, False, -4, "")
        QBSetVal(objToAdd.Description, pDesc, False, False, False, True, False, 100, "")
        QBSetVal(objToAdd.BankNum, pBankNum, False, False, False, True, False, -4, "")
        ' The parent reference carries the parent's full path as its name and the Id found or
        ' created above.
        If LookParent <> "" Then
            objToAdd.ParentRef = New ReferenceType
            QBSetVal(objToAdd.ParentRef.name, LookParent, False, False, False, True, False, -4, "")
            objToAdd.ParentRef.Value = ParentId
        End If
        ' The opening balance date is sent only when pOpenBalDate parses as a date; otherwise the
        ' field stays unspecified.
        If IsDate(pOpenBalDate) Then
            objToAdd.OpeningBalanceDate = CDate(pOpenBalDate)
            objToAdd.OpeningBalanceDateSpecified = True
        End If

        If pOpenBalAmtStr <> "" Then
            ' TryParse writes straight into OpeningBalance. A non-numeric amount only adds a note
            ' to pOutReason, and the account is still sent without a balance.
            If Decimal.TryParse(pOpenBalAmtStr, objToAdd.OpeningBalance) Then
                objToAdd.OpeningBalanceSpecified = True

            Else
                pOutReason &= " Account Open Balance is not numeric Account=" & pName
            End If

        End If
        Try
            ' The service returns the stored account with its server-assigned Id and SyncToken,
            ' which later updates need.
            pOutRetObj = TheDataService.Add(objToAdd)
            Succeeded = pOutRetObj IsNot Nothing

            If Succeeded = True Then
                pOutID = pOutRetObj.Id
                pOutSyncToken = pOutRetObj.SyncToken
                ' Adds the saved account to the shared account cache so later lookups in this run
                ' find it without a new query.
                If AddToAccountArrayFromObj(pOutRetObj, True, True, pOutReason) = False Then CommonStubNew.L = CommonStubNew.L
            End If
        Catch ex As Exception
            pOutReason = "AB API Account Add Sub Err=" & ex.Message & " name=" & pName
            If MyTesting = True Then CommonStubNew.L = 0
            ' SDK errors arrive wrapped; the inner IdsException message is appended when it has
            ' inner details.
            Dim ideA As IdsException = TryCast(ex.InnerException, Intuit.Ipp.Exception.IdsException)
            If ideA IsNot Nothing AndAlso ideA.InnerExceptions IsNot Nothing AndAlso ideA.InnerExceptions.Count > 0 Then
                pOutReason &= vbNewLine & ideA.Message
            End If
            If objToAdd IsNot Nothing Then
                ' Serializes the request object to XML and logs it so the rejected payload can be
                ' inspected.
                xml = XmlSerializeObj2String(objToAdd, "", "")
                CommonStubNew.fnDebug("Account Request=" & vbNewLine & xml, 5, False, True, True, False, False)
            End If

            If MyTesting = True Then
                CommonStubNew.L = 0
                Stop
            End If
            Return Succeeded
        End Try

NoRetAdd:

        ' Every GoTo path ends here, lowering the depth counter and logging the outcome along with
        ' the level.
        AddLevel -= 1
        CommonStubNew.fnDebug("AB API Account Add Sub Exit " & Succeeded & " " & pOutReason & " Level=" & AddLevel, 5, False, True, True, False, False)
        Return Succeeded
    End Function
    ''' <summary>
    ''' Only the Active flag is changed; the other parameters are used just to find the account. The
    ''' cache index pOutInNdx, when known or found, lets the method refresh the cached copy after
    ''' the update.
    ''' </summary>
    Public Shared Function QBAPIAccountModSub(Optional pName As String = "", Optional pAccountType As AccountTypeEnum = -1,
                                     Optional ByRef pAccount As Account = Nothing,
                                     Optional pID As String = "", Optional pOutInNdx As Integer = -3,
                                     Optional pAccntNum As String = "",
                                     Optional pBankNum As String = "", Optional pDesc As String = "",
                                     Optional pOpenBalAmtStr As String = "",
                                     Optional pOpenBalDate As String = "", Optional ByRef pOutID As String = "",
                                     Optional ByRef pOutInSyncToken As String = "",
                                     Optional ByRef pOutAccount As Account = Nothing,
                                     Optional pSubType As String = "",
                  Optional pActiveStr As String = "",
                  Optional pSyncToken As String = "",
                                     Optional ByRef pOutReason As String = "") As Boolean
        Dim Succeeded As Boolean
        Dim ll As Integer = 0
        Dim xml As String = ""
        Dim objToAdd As Account
        Dim FoundID As String = ""
        Dim pSyncTok As String = ""

        pOutReason = ""
        pOutID = ""
        pOutAccount = Nothing
        Dim lActive As Boolean
        Try
            Dim lActiveStr As String = ""
            ' Without an active string, or when MyTesting is off, the method returns True at once
            ' and sends no update.
            If pActiveStr = "" Then Return True
            If Not MyTesting Then Return True
            ' Only the first upper-cased character counts, so "yes", "Y" and "1" all mean active.
            lActiveStr = Left(Trim(pActiveStr).ToUpper, 1)
            pName = Trim(Replace(Replace(pName, " :", ":", 1, -1, CompareMethod.Text), ": ", ":", 1, -1, CompareMethod.Text))
            If pName = "" Then
            End If
            If pAccountType < 0 Then
            End If
            Dim pAccntNameDefault As String = ""
            Dim pAccntSubAccDefault As String = ""
            Dim pAccountArray() As String

            pAccountArray = Split(pName, ":")

            If pAccount Is Nothing Then
                If pID = "" And pName = "" Then
                    pOutReason = "Account obj, name and id are missing "
                    GoTo ExitE1
                End If

                ' A negative index means the caller did not supply one, so it is looked up by name
                ' or Id, and the Id and SyncToken found fill in any that are missing.
                If pOutInNdx < 0 Then
                    pOutInNdx = GetAccountNdx(pName, False, pID, True, "", CType(-3, AccountTypeEnum), False, AccountTypeEnum.Bank, True, FoundID, pSyncTok, pAccount,
                                              "", False, False, False, False, False, pOutReason)
                    If pOutInNdx > -1 Then
                        If pID = "" Then pID = FoundID
                        If pOutInSyncToken = "" Then pOutInSyncToken = pSyncTok
                    End If
                Else
                    ' With a known index, the Id and SyncToken are read from the cached arrays at
                    ' that position.
                    If pID = "" Then pID = AccountIDAR(pOutInNdx)
                    If pOutInSyncToken = "" Then pOutInSyncToken = AccountSyncTokenAR(pOutInNdx)
                End If
                If pName = "" Then
                    If pOutInNdx <= 0 Then
                        pOutReason = "Account Ndx missing for update " & pName
                        GoTo ExitE1

                    End If
                End If

                ' A fresh object holding only Id and SyncToken is enough for a sparse update; the
                ' SyncToken must match the server's current one or the update is rejected.
                pAccount = New Account
                pAccount.Id = pID
                pAccount.SyncToken = pOutInSyncToken
                If pName = "" Then
                    pName = pAccount.Name
                End If
            Else
                pAccountArray = Split(pAccount.FullyQualifiedName, ".")
            End If
            ' Sparse mode makes the service change only the fields set here and leave the rest of
            ' the stored account as it is.
            pAccount.sparse = True
            pAccount.sparseSpecified = True
            If lActiveStr <> "" Then
                If lActiveStr = "F" OrElse lActiveStr = "0" OrElse lActiveStr = "N" Then
                    lActive = False
                ElseIf lActiveStr = "T" OrElse lActiveStr = "1" OrElse lActiveStr = "Y" Then
                    lActive = True
                Else
                    ' Any other leading character, such as "x", is refused before anything is
                    ' sent.
                    pOutReason = "Invalid Active str " & pActiveStr
                    GoTo ExitE1
                End If
                pAccount.Active = lActive
            End If

            pOutAccount = TheDataService.Update(pAccount)

            Succeeded = pOutAccount IsNot Nothing
            If Succeeded = True Then
                pOutID = pOutAccount.Id
                pOutInSyncToken = pOutAccount.SyncToken
                ' The cache arrays run in parallel by index, so each field at pOutInNdx is
                ' replaced from the server's copy to keep them consistent.
                If pOutInNdx > -1 Then
                AccountRetAR(pOutInNdx) = pOutAccount
                AccountSyncTokenAR(pOutInNdx) = pOutInSyncToken
                AccountNameAR(pOutInNdx) = pOutAccount.Name
                ' The old full name is kept because the per-type lists are searched by name, and a
                ' rename would otherwise hide the old entry.
                Dim OldFN As String = AccountFNAR(pOutInNdx)
                AccountFNAR(pOutInNdx) = pOutAccount.FullyQualifiedName
                AccountDescAR(pOutInNdx) = pOutAccount.Description
                AccountNumAR(pOutInNdx) = pOutAccount.AcctNum
                AccountBankNumAR(pOutInNdx) = pOutAccount.BankNum
                ' When the type changes, the old full name is blanked in its old type list instead
                ' of removed, so other entries keep their positions.
                If AccountTypeAR(pOutInNdx) <> pOutAccount.AccountType Then
                    If AccountTypeAR(pOutInNdx) = AccountTypeEnum.Bank Then
                        ll = Array.IndexOf(AccountBanksAR, OldFN)
                        If ll > -1 Then
                            AccountBanksAR(ll) = ""
                        End If
                    ElseIf AccountTypeAR(pOutInNdx) = AccountTypeEnum.CreditCard Then
                        ll = Array.IndexOf(AccountCreditCardsAR, OldFN)
                        If ll > -1 Then
                            AccountCreditCardsAR(ll) = ""
                        End If
                    ElseIf AccountTypeAR(pOutInNdx) = AccountTypeEnum.AccountsPayable Then
                        ll = Array.IndexOf(AccountAPsAR, OldFN)
                        If ll > -1 Then
                            AccountAPsAR(ll) = ""
                        End If
                    ElseIf AccountTypeAR(pOutInNdx) = AccountTypeEnum.AccountsReceivable Then
                        ll = Array.IndexOf(AccountARsAR, OldFN)
                        If ll > -1 Then
                            AccountARsAR(ll) = ""
                        End If
                    End If
                    AccountTypeAR(pOutInNdx) = pOutAccount.AccountType

                    If AccountTypeAR(pOutInNdx) = AccountTypeEnum.Bank Then
                        ' The list grows when the next free slot reaches the last element: with
                        ' length 5 and Ndx 4 it becomes 0 To 6, seven slots.
                        If AccountBanksNdx >= AccountBanksAR.Length - 1 Then
                            ReDim Preserve AccountBanksAR(0 To AccountBanksNdx + 2)

                        End If
                        AccountBanksAR(AccountBanksNdx) = pOutAccount.FullyQualifiedName
                        AccountBanksNdx += 1
                    ElseIf AccountTypeAR(pOutInNdx) = AccountTypeEnum.CreditCard Then
                        If AccountCreditCardsNdx >= AccountCreditCardsAR.Length - 1 Then
                            ReDim Preserve AccountCreditCardsAR(0 To AccountCreditCardsNdx + 2)

                        End If
                        AccountCreditCardsAR(AccountCreditCardsNdx) = pOutAccount.FullyQualifiedName
                        AccountCreditCardsNdx += 1
                    ElseIf AccountTypeAR(pOutInNdx) = AccountTypeEnum.AccountsPayable Then
                        If AccountAPsNdx >= AccountAPsAR.Length - 1 Then
                            ReDim Preserve AccountAPsAR(0 To AccountAPsNdx + 2)

                        End If
                        AccountAPsAR(AccountAPsNdx) = pOutAccount.FullyQualifiedName
                        AccountAPsNdx += 1
                    ElseIf AccountTypeAR(pOutInNdx) = AccountTypeEnum.AccountsReceivable Then
                        If AccountARsNdx >= AccountARsAR.Length - 1 Then
                            ReDim Preserve AccountARsAR(0 To AccountARsNdx + 2)

                        End If
                        AccountARsAR(AccountARsNdx) = pOutAccount.FullyQualifiedName
                        AccountARsNdx += 1
                    End If
                End If
                End If
            End If
        Catch ex As Exception
            pOutReason = "AB API Account Mod Sub Err=" & ex.Message & " name=" & pName
            If MyTesting = True Then Stop
            ' Same error handling as the add: the inner SDK message and the serialized request are
            ' logged.
            Dim ideA As IdsException = TryCast(ex.InnerException, Intuit.Ipp.Exception.IdsException)
            If ideA IsNot Nothing AndAlso ideA.InnerExceptions IsNot Nothing AndAlso ideA.InnerExceptions.Count > 0 Then
                pOutReason &= vbNewLine & ideA.Message
            End If
            If pAccount IsNot Nothing Then
                CommonStubNew.fnDebug("Account Request=" & vbNewLine & XmlSerializeObj2String(pAccount, "", ""), 5, False, True, True, False, False)
            End If
            Return Succeeded
        End Try
' Validation failures jump here with Succeeded still False, and the exit is logged with the
' original active string.
ExitE1:
        CommonStubNew.fnDebug("AB API Account Mod Sub Exit " & Succeeded & " " & pOutReason & " ActiveStr=" & pActiveStr, 5, False, True, True, False, False)
        Return Succeeded
    End Function

End Class
