' Builds QuickBooks Online Transfer entities through the Intuit IPP SDK. The two
' QBAPITransferAddSub overloads assemble a Transfer from account names or IDs, and
' QBAPITransferLineAddSub appends amount lines to a list the caller holds. Names become IDs, or
' IDs become names, through the Get...Ndx lookups, whose index selects entries in shared parallel
' arrays such as AccountIDAR and AccountFNAR. Only the string-amount overload sends anything,
' calling TheDataService.Add when pDoNow is True; the others only fill objects for the caller.
' Most failures jump to a TryAgain_ label that logs and returns the result, with the cause in
' pOutReason.
Option Compare Text

Imports System.ComponentModel

Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Security
Imports System.Reflection


Partial Public Class QBAPIV3Cl



    ''' <summary>
    ''' Builds a Transfer from a text amount and text date, resolves both accounts, and posts it
    ''' immediately when pDoNow is True. It returns True on a successful Add, or when pDoNow is
    ''' False and the object was only built. Account IDs are passed ByRef: an ID the caller supplies
    ''' is used as is without a lookup, and an ID resolved from a name is written back.
    ''' </summary>
    Public Shared Function QBAPITransferAddSub(pAmtStr As String, ByRef pOutTransferAdd As Transfer,
                                               pDateStr As String, pTransferToAccount As String, pTransferFromAccount As String,
                                               Optional ByRef pOutInTransferToAccountId As String = "", Optional ByRef pOutInTransferFromAccountId As String = "",
                                               Optional pPrivateNote As String = "", Optional pDoNow As Boolean = True,
                                               Optional ByRef pOutTransferRet As Transfer = Nothing, Optional ByRef pOutReason As String = "") As Boolean

        'ver 4.6.66

        Dim RetVal As Boolean
        Dim NDX As Integer
        Dim Loc As String = ""

        On Error GoTo Err_
        pOutReason = ""
        ' Both outputs are cleared first, so after any early exit the caller never sees an object
        ' left over from an earlier call.
        pOutTransferAdd = Nothing
        pOutTransferRet = Nothing

        Dim newTxnLine As Line
        Dim newTxnLines As List(Of Line)


        fnDebug("AB API Transfer Add sub Entry ", 5, False, True, True, False, False)

        ' The service context and TheDataService are set up only once, when the shared context is
        ' still Nothing. If setup fails, Exit Function returns False without writing the exit log.
        If theContext Is Nothing Then
            If Not QBAPIHouseKeeper(TheRealmID, accessToken, accessTokenSecret, consumerKey, consumerSecret, theContext, TheDataService, False, Nothing, pOutReason) Then
                pOutReason = "abapi House Keeper Failed " & pOutReason
                Exit Function
            End If
        End If
        pOutTransferAdd = New Transfer

        ' The destination account is required, given either as a name or as an ID; if both are
        ' blank, the function returns False.
        If pTransferToAccount <> "" Or pOutInTransferToAccountId <> "" Then
            If pOutInTransferToAccountId = "" Then
                ' GetAccountNdx returns an index into the account arrays, and a negative value
                ' means no match. Here a miss exits at once with False and skips the TryAgain_
                ' log.
                NDX = GetAccountNdx(pTransferToAccount, False, "", True, "", -3, False, 0, True, "", "", Nothing, "true", False, False, False, False, False, pOutReason)
                If NDX > -1 Then
                    pOutInTransferToAccountId = AccountIDAR(NDX)
                Else
                    pOutReason = "Account/Account not found " & pTransferToAccount
                    Exit Function
                End If
            End If
            ' This catches a name that matched but whose AccountIDAR entry is empty.
            If pOutInTransferToAccountId = "" Then
                pOutReason = "Required Account to not found " & pTransferToAccount & "/" & pOutInTransferToAccountId
                GoTo TryAgain_
            End If
        Else
            pOutReason = "Required Account to is blank "
            GoTo TryAgain_
        End If

        ' When only an ID was given, the reference carries that ID with a blank name.
        pOutTransferAdd.ToAccountRef = New ReferenceType() With {.name = pTransferToAccount, .Value = pOutInTransferToAccountId}

        ' The source account follows the same rules as the destination: required, and resolved by
        ' name only when no ID is supplied.
        If pTransferFromAccount <> "" Or pOutInTransferFromAccountId <> "" Then
            If pOutInTransferFromAccountId = "" Then
                NDX = GetAccountNdx(pTransferFromAccount, False, "", True, "", -3, False, 0, True, "", "", Nothing, "true", False, False, False, False, False, pOutReason)
                If NDX > -1 Then
                    pOutInTransferFromAccountId = AccountIDAR(NDX)
                Else
                    pOutReason = "Account/Account not found " & pTransferFromAccount
                    Exit Function
                End If
            End If
            If pOutInTransferFromAccountId = "" Then
                pOutReason = "Required Account From not found " & pTransferFromAccount & "/" & pOutInTransferFromAccountId
                GoTo TryAgain_
            End If
        Else
            pOutReason = "Required Account from is blank "
            GoTo TryAgain_
        End If
        pOutTransferAdd.FromAccountRef = New ReferenceType() With {.name = pTransferFromAccount, .Value = pOutInTransferFromAccountId}

        QBSetVal(pOutTransferAdd.PrivateNote, pPrivateNote, False, False, False, True, False, -4, "")

        If pAmtStr <> "" Then
            ' TryParse writes straight into the Amount property and uses the current culture. For
            ' example, "125.50" gives 125.50, while "12a" sets the reason and returns False.
            If Decimal.TryParse(pAmtStr, pOutTransferAdd.Amount) Then
            Else
                pOutReason = "Invalid Transfer amount " & pAmtStr
                GoTo TryAgain_
            End If
            pOutTransferAdd.AmountSpecified = True
        Else
            pOutReason = "Invalid Transfer amount is blank "
            GoTo TryAgain_
        End If


        ' A blank or unparseable date is ignored, so TxnDateSpecified stays False and no TxnDate
        ' is sent.
        If IsDate(pDateStr) Then
            pOutTransferAdd.TxnDate = CDate(pDateStr)
            pOutTransferAdd.TxnDateSpecified = True
        End If

        ' One empty Line is prepared, and it is attached only on the pDoNow path.
        newTxnLine = New Line()
        newTxnLines = New List(Of Line)()
        newTxnLines.Add(newTxnLine)

        If pDoNow Then
            pOutTransferAdd.Line = newTxnLines.ToArray()
            ' Add returns the created entity, and success is judged only by whether that result is
            ' non-null. Any exception raised by the service lands in Err_.
            pOutTransferRet = TheDataService.Add(pOutTransferAdd)
            RetVal = (pOutTransferRet IsNot Nothing)
        Else
            RetVal = True
        End If


' Validation failures arrive here with RetVal still False, so the function returns False with
' pOutReason explaining why.
TryAgain_:
        fnDebug("AB API Transfer Add Sub Exit " & CStr(RetVal) & " " & pOutReason, 5, False, True, True, False, False)

        QBAPITransferAddSub = RetVal
        Exit Function

Err_:
        ' In testing mode, L is set to 0 before Stop. Continuing therefore retries the failing
        ' statement unless L is changed in the debugger to 1 (exit) or 2 (skip the statement).
        ' Outside testing, the error text goes to pOutReason and the function returns False.
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "AB API Transfer Add Sub Err=" & Ern & " " & Erd & " " & WhereAt
        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Exit Function
            If L = 2 Then Resume Next
        End If
        Resume TryAgain_
    End Function

    ''' <summary>
    ''' Fills a new Transfer from a decimal amount plus optional document number, class, department,
    ''' currency, date and source, without sending it. Each reference may be given by name or by ID.
    ''' A name is looked up to get its ID, which is written back ByRef; an ID is verified and its
    ''' stored full name is used in the reference. True means every supplied reference resolved.
    ''' </summary>
    Public Shared Function QBAPITransferAddSub(ByRef pOutTransfer As Transfer,
                                               pAmtDec As Decimal, pAccountFrom As String, pAccountTo As String,
                                               Optional ByRef pOutInAccountFromId As String = "", Optional ByRef pOutInAccountToId As String = "",
                                               Optional pDocNo As String = "",
                                               Optional ByRef pOutId As String = "", Optional ByRef pOutSyncToken As String = "",
                                               Optional pClass As String = "", Optional ByRef pOutInClassID As String = "",
                                               Optional pDepartment As String = "", Optional ByRef pOutInDepartmentID As String = "",
                                               Optional pCurrency As String = "", Optional ByRef pOutInCurrencyID As String = "",
                                               Optional pPrivateNote As String = "",
                                               Optional pDate As Date = Nothing, Optional pTxnSource As String = "",
                                               Optional pDoNow As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean


        'ver 4.6.55
        Dim RetVal As Boolean
        Dim NDX As Integer
        Dim Loc As String = ""

        Dim lAcct As String
        Dim lInAcctId As String

        Dim lClass As String
        Dim lInClassID As String

        Dim lDepartment As String


        On Error GoTo Err_
        pOutReason = ""
        pOutId = ""
        pOutSyncToken = ""
        ' A fresh Transfer always replaces whatever the caller passed in.
        pOutTransfer = New Transfer()

        fnDebug("QuickBooks API Common Sales Add Sub Entered " & "From=" & pAccountFrom & "/" & pOutInAccountFromId & " to=" & pAccountTo & "/" & pOutInAccountToId, 5, False, True, True, False, False)

        lAcct = "" : lInAcctId = "" : lClass = "" : lInClassID = "" : lDepartment = ""
        pOutReason = "" : pOutId = "" : pOutSyncToken = ""
        ' Only the destination account is mandatory. The source account, class, department and
        ' currency are each skipped when both their name and ID are blank.
        If pAccountTo = "" And pOutInAccountToId = "" Then
            pOutReason = "Account to missing "
            GoTo TryAgain_
        End If

        pOutTransfer.Amount = pAmtDec
        pOutTransfer.AmountSpecified = True
        pOutTransfer.PrivateNote = pPrivateNote

        ' An omitted Date defaults to Nothing, which is the minimum date, so TxnDate is set only
        ' when a real date was passed.
        If pDate > Nothing Then
            pOutTransfer.TxnDate = pDate
            pOutTransfer.TxnDateSpecified = True
        End If
        ' The document number is passed through QBTrunc with a limit of 21 before it is stored.
        pOutTransfer.DocNumber = QBTrunc(pDocNo, 21, False, "")

        pOutTransfer.TxnSource = pTxnSource

        ' With only a name, the lookup is by name and the found ID is returned. With an ID, the
        ' lookup is by ID and the name is replaced by AccountFNAR, so the reference carries the
        ' stored name and not the caller's spelling.
        If pAccountFrom <> "" Or pOutInAccountFromId <> "" Then
            If pOutInAccountFromId = "" Then
                NDX = GetAccountNdx(pAccountFrom, False, "", True, "", -3, False, 0, True, "", "", Nothing, "true", False, False, False, False, False, pOutReason)
                If NDX < 0 Then
                    pOutReason = "Account From not found " & pAccountFrom
                    GoTo TryAgain_
                Else
                    pOutInAccountFromId = AccountIDAR(NDX)
                End If
            Else
                NDX = GetAccountNdx("", False, pOutInAccountFromId, True, "", -3, False, 0, True, "", "", Nothing, "true", False, False, False, False, False, pOutReason)
                If NDX < 0 Then
                    pOutReason = "Account From Id not found " & pAccountFrom & "/" & pOutInAccountFromId
                    GoTo TryAgain_
                Else
                    pAccountFrom = AccountFNAR(NDX)
                End If
            End If
            pOutTransfer.FromAccountRef = New ReferenceType() With {.name = pAccountFrom, .Value = pOutInAccountFromId}
        End If

        ' The destination account is resolved exactly like the source account; its early check
        ' above guarantees that this branch runs.
        If pAccountTo <> "" Or pOutInAccountToId <> "" Then
            If pOutInAccountToId = "" Then
                NDX = GetAccountNdx(pAccountTo, False, "", True, "", -3, False, 0, True, "", "", Nothing, "true", False, False, False, False, False, pOutReason)
                If NDX < 0 Then
                    pOutReason = "Account To not found " & pAccountTo
                    GoTo TryAgain_
                Else
                    pOutInAccountToId = AccountIDAR(NDX)
                End If
            Else
                NDX = GetAccountNdx("", False, pOutInAccountToId, True, "", -3, False, 0, True, "", "", Nothing, "true", False, False, False, False, False, pOutReason)
                If NDX < 0 Then
                    pOutReason = "Account To Id not found " & pAccountTo & "/" & pOutInAccountToId
                    GoTo TryAgain_
                Else
                    pAccountTo = AccountFNAR(NDX)
                End If
            End If
            pOutTransfer.ToAccountRef = New ReferenceType() With {.name = pAccountTo, .Value = pOutInAccountToId}
        End If

        ' GetClassNdx takes the name first and the ID second; the unused one is passed blank to
        ' pick the kind of lookup.
        If pClass <> "" Or pOutInClassID <> "" Then
            If pOutInClassID = "" Then
                NDX = GetClassNdx(pClass, "", True, pOutReason)
                If NDX < 0 Then
                    pOutReason = "Class not found " & pClass
                    GoTo TryAgain_
                Else
                    pOutInClassID = ClassIDAR(NDX)
                End If
            Else
                NDX = GetClassNdx("", pOutInClassID, True, pOutReason)
                If NDX < 0 Then
                    pOutReason = "Class Id not found " & pClass & "/" & pOutInClassID
                    GoTo TryAgain_
                Else
                    pClass = ClassFNAR(NDX)
                End If
            End If
            pOutTransfer.ClassRef = New ReferenceType() With {.name = pClass, .Value = pOutInClassID}
        End If

        ' Departments follow the same name-or-ID pattern, using DepartmentIDAR and DepartmentFNAR.
        If pDepartment <> "" Or pOutInDepartmentID <> "" Then
            If pOutInDepartmentID = "" Then
                NDX = GetDepartmentNdx(pDepartment, "", False, True, pOutReason)
                If NDX < 0 Then
                    pOutReason = "Department not found " & pDepartment
                    GoTo TryAgain_
                Else
                    pOutInDepartmentID = DepartmentIDAR(NDX)
                End If
            Else
                NDX = GetDepartmentNdx("", pOutInDepartmentID, False, True, pOutReason)
                If NDX < 0 Then
                    pOutReason = "Department Id not found " & pDepartment & "/" & pOutInDepartmentID
                    GoTo TryAgain_
                Else
                    pDepartment = DepartmentFNAR(NDX)
                End If
            End If
            pOutTransfer.DepartmentRef = New ReferenceType() With {.name = pDepartment, .Value = pOutInDepartmentID}
        End If

        ' For currency, the ID sits in the third argument of GetCurrencyNdx, and the results come
        ' from the CompanyCurrency arrays.
        If pCurrency <> "" Or pOutInCurrencyID <> "" Then
            If pOutInCurrencyID = "" Then
                NDX = GetCurrencyNdx(pCurrency, "", "", False, True, pOutReason)
                If NDX < 0 Then
                    pOutReason = "Currency not found " & pCurrency
                    GoTo TryAgain_
                Else
                    pOutInCurrencyID = CompanyCurrencyIDAR(NDX)
                End If
            Else
                NDX = GetCurrencyNdx("", "", pOutInCurrencyID, False, True, pOutReason)
                If NDX < 0 Then
                    pOutReason = "Currency Id not found " & pCurrency & "/" & pOutInCurrencyID
                    GoTo TryAgain_
                Else
                    pCurrency = CompanyCurrencyFNAR(NDX)
                End If
            End If
            pOutTransfer.CurrencyRef = New ReferenceType() With {.name = pCurrency, .Value = pOutInCurrencyID}
        End If

        pOutTransfer.PrivateNote = pPrivateNote

        ' Reaching this point means every supplied reference resolved. The Transfer is now ready
        ' for the caller to send.
        RetVal = True

TryAgain_:
        fnDebug("QuickBooks API Common Sales Add Sub Exit " & CStr(RetVal) & " " & pOutReason & " Id=" & pOutId, 5, False, True, True, False, False)

        QBAPITransferAddSub = RetVal

        Exit Function


Err_:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "QuickBooks API Transfer Add Sub Err=" & Ern & " " & Erd & " Where=" & WhereAt
        ' Unlike the first overload, L = 1 here means Resume Next, not exit.
        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Resume Next
        End If
        Resume TryAgain_
    End Function

    ''' <summary>
    ''' Adds one amount line to plineAR and sets the Transfer's FromAccountRef from the given
    ''' account name or ID. It returns True when the account resolves and the line is added. The
    ''' list is not attached to pTransfer here; the caller must assign it to the Transfer's Line
    ''' array, as the first overload does with ToArray, before the Transfer is sent.
    ''' </summary>
    Public Shared Function QBAPITransferLineAddSub(ByRef pTransfer As Transfer, ByRef plineAR As List(Of Line),
                                                   pAmtDec As Decimal, Optional pAccountName As String = "", Optional ByRef pOutInAccountNameId As String = "",
                                                   Optional pDesc As String = Nothing, Optional pClear As Boolean = False,
                                                   Optional pPayingNo As String = "", Optional pPayingId As String = "",
                                                   Optional ByRef pOutReason As String = "") As Boolean


        'Ver 4.6.36
        Dim t As Integer = 0
        Dim Loc As String = ""
        Dim What As String = ""
        ' Nothing for a Boolean is False, so every early exit reports failure.
        Dim RetVal As Boolean = Nothing

        Dim mRealm As String = ""
        Dim mAccessToken As String = ""
        Dim mAccessTokenSecret As String = ""
        Dim mConsumerKey As String = ""
        Dim mConsumerSecret As String = ""

        Dim mDataService As DataService = Nothing
        Dim mContext As ServiceContext = Nothing

        On Error GoTo Err_
        pOutReason = ""

        ' In a web app the realm comes from the REST profile. Otherwise a blank realm and blank
        ' credentials are passed to the housekeeper.
        If ThisIsAWebApp Then
            mRealm = GetMyRestProfile().RealmId
        End If

        If theContext Is Nothing Then
            If Not QBAPIHouseKeeper(mRealm, mAccessToken, mAccessTokenSecret, mConsumerKey, mConsumerSecret, theContext, mDataService, False, Nothing, pOutReason) Then
                GoTo TryAgain_
            End If
        End If

        If pAccountName = "" And pOutInAccountNameId = "" Then
            pOutReason = "Account missing "
            GoTo TryAgain_
        End If

        Dim newTxnLine As Line = New Line()
        Dim slAmt As Decimal

        If pAccountName <> "" Or pOutInAccountNameId <> "" Then
            If pOutInAccountNameId = "" Then
                ' A name lookup replaces pAccountName with the stored full name at that index.
                t = GetAccountNdx(pAccountName, False, "", True, "", -3, False, 0, True, "", "", Nothing, "true", False, False, False, False, False, pOutReason)
                If t < 0 Then
                    pOutReason = "Account not found " & pAccountName
                    GoTo TryAgain_
                Else
                    pAccountName = AccountFNAR(t)
                End If
            Else
                ' When an ID is supplied, both the name and the ID are passed to the lookup.
                t = GetAccountNdx(pAccountName, False, pOutInAccountNameId, True, "", -3, False, 0, True, "", "", Nothing, "true", False, False, False, False, False, pOutReason)
                If t < 0 Then
                    pOutReason = "Account id not found " & pAccountName
                    GoTo TryAgain_
                End If
            End If
            ' The ID is always re-read from AccountIDAR at the found index, so the caller's ByRef
            ' ID ends up matching the stored one.
            pOutInAccountNameId = AccountIDAR(t)
            pTransfer.FromAccountRef = New ReferenceType() With {.name = pAccountName, .Value = pOutInAccountNameId}
        End If

        ' pClear starts a new list and rebinds the caller's ByRef variable to it, so lines
        ' collected earlier are dropped from this call on; a Nothing list is created the same way.
        If pClear OrElse plineAR Is Nothing Then
            fnDebug("pLinear was nothing - creating now ", 5, False, True, True, False, False)
            plineAR = New List(Of Line)
        End If

        If Not String.IsNullOrEmpty(pDesc) Then
            newTxnLine.Description = pDesc
        End If
        newTxnLine.Amount = pAmtDec
        newTxnLine.AmountSpecified = True

        ' Each call adds exactly one line, so a Transfer with N lines needs N calls.
        plineAR.Add(newTxnLine)

        slAmt = 0

        RetVal = True

TryAgain_:
        fnDebug("AB API Add Transfer Line Exit " & CStr(RetVal) & " " & pOutReason, 5, False, True, True, False, False)

        QBAPITransferLineAddSub = RetVal
        Exit Function

Err_:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "AB API Add Transfer Line Err=" & Ern & " " & Erd
        ' For these two error numbers, Resume Next skips only the statement that failed and
        ' carries on building the line.
        If (Ern = qbErrNotInVer) OrElse (Ern = 438) Then ' qb api object did not support this method or property
            If MyTesting Then
                Stop
            End If
            Resume Next
        End If

        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Exit Function
            If L = 2 Then Resume Next
        End If

        Msg = "Unable to complete Transfer Line Add " & vbCrLf & Msg
        pOutReason = Msg
        pOutReason = Msg
        ' After the error prompt, a RetB of 2 (the value of vbCancel) records the abort in the
        ' main form's message text. The function then returns False through TryAgain_.
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", vbYesNoCancel, vbNo, False, False, True, 1, True, Nothing)
        If RetB = 2 Then formMainlblMsgText = "Operation aborted (ILA38)"
        Resume TryAgain_
    End Function

End Class
