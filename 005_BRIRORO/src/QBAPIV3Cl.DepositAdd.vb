' Two shared functions build a QuickBooks Online deposit in memory. One fills a Deposit header
' with the target account, department, currency, document number, note, total, date and cash back.
' The other builds one deposit line and appends it to a list the caller holds. Neither function
' calls the data service to save anything. Names are resolved to IDs through lookup functions that
' return an index into shared parallel arrays such as AccountIDAR. The resolved IDs go back
' through ByRef parameters, so a later call can pass the ID and skip the lookup. Failure is
' reported as a False result with text in pOutReason, and entry and exit are logged through
' fnDebug.
Option Compare Text

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Security

Partial Public Class QBAPIV3Cl
    'Standard
    'Class
    'GEN Paymentmethod
    'Customer
    'vendor
    'Dept
    'Currency

    Public Shared Function QBAPIDepositAddSub(ByRef pOutDeposit As Deposit, _
                                pDepositToAccount As String, _
                    Optional pAmtStr As String = "", _
                    Optional ByRef pOutInDepositToAccountId As String = "", _
                    Optional pDocNo As String = "", _
                    Optional pDateStr As String = "", _
                    Optional pDepartment As String = "", _
                    Optional ByRef pOutInDepartmentID As String = "", _
                    Optional pCurrency As String = "", _
                    Optional ByRef pOutInCurrencyId As String = "", _
                    Optional pPrivateNote As String = "", _
                    Optional pCashBackDec As Double = 0, _
                    Optional pCashBackMemo As String = "", _
                    Optional pTxnSource As String = "", _
                    Optional ByRef pOutReason As String = "") As Boolean
        Dim Depst2Acnt As String, DepstAcntNum As String
        Dim Ndx As Integer, IsSet As Boolean
        Dim LenToCopy As Integer, L As Integer
        Dim SV0, SV1, SV2, SV3, SV4 As String
        Try
            SV0 = "AB API Deposit Add sub Entry "
            fnDebug(SV0, 5, False, True, True, False, False)

            ' When the shared context is missing, QBAPIHouseKeeper receives the shared credential,
            ' context and data service fields ByRef. If it fails, the function leaves through Exit
            ' Function, which skips the exit log at ExitSub.
            If theContext Is Nothing Then
                If QBAPIHouseKeeper(TheRealmID, accessToken, accessTokenSecret, consumerKey, consumerSecret, theContext, TheDataService, False, Nothing, pOutReason) = False Then
                    pOutReason = "abapi House Keeper Failed " & pOutReason
                    Exit Function
                End If
            End If
            ' A new Deposit replaces whatever the caller passed in. After a later failure, the
            ' caller still holds this partly filled object.
            pOutDeposit = New Deposit
            ' An account ID passed by the caller is used as given. A name lookup happens only when
            ' that ID is empty.
            If pDepositToAccount <> "" Or pOutInDepositToAccountId <> "" Then
                If pOutInDepositToAccountId = "" Then
                    ' When GetAccntLastNameNo succeeds, the name it returns in Depst2Acnt replaces
                    ' the caller's account name before the lookup. Otherwise the original name is
                    ' looked up.
                    If GetAccntLastNameNo(pDepositToAccount, Depst2Acnt, DepstAcntNum, pOutReason) Then pDepositToAccount = Depst2Acnt
                    ' GetAccountNdx returns an index into the shared account arrays, or a negative
                    ' value when nothing matches.
                    Ndx = GetAccountNdx(pDepositToAccount, False, "", True, "", -3, False, Nothing, True, "", "", Nothing, "true", False, False, False, False, False, pOutReason)
                    If Ndx > -1 Then
                        pOutInDepositToAccountId = AccountIDAR(Ndx)
                    Else
                        pOutReason = "Account/Account not found " & pDepositToAccount
                        Exit Function
                    End If
                End If
                ' This check catches an account entry whose stored ID is empty. It uses GoTo
                ' ExitSub, so the exit log still runs.
                If pOutInDepositToAccountId = "" Then
                    pOutReason = "Required Account to not found " & pDepositToAccount & "/" & pOutInDepositToAccountId
                    GoTo ExitSub
                End If

            End If

            ' The reference is created even when both the name and the ID are empty. A deposit
            ' with no account therefore carries an empty reference rather than none.
            pOutDeposit.DepositToAccountRef = New Intuit.Ipp.Data.ReferenceType With {.name = pDepositToAccount, _
                                                   .Value = pOutInDepositToAccountId}

            ' The department follows the account pattern, except that its reference is attached
            ' only when an ID was found.
            If pDepartment <> "" Or pOutInDepartmentID <> "" Then
                If pOutInDepartmentID = "" Then
                    Ndx = GetDepartmentNdx(pDepartment, "", False, True, pOutReason)
                    If Ndx > -1 Then
                        pOutInDepartmentID = DepartmentIDAR(Ndx)
                    Else
                        pOutReason = "Department/Location not found " & pDepartment
                        Exit Function
                    End If
                End If
                If pOutInDepartmentID <> "" Then pOutDeposit.DepartmentRef = New Intuit.Ipp.Data.ReferenceType With {.name = pDepartment, .Value = pOutInDepartmentID}
            End If

            ' QBSetVal's result lands in IsSet but is never checked, so these fields cannot make
            ' the call fail.
            IsSet = QBSetVal(pOutDeposit.DocNumber, pDocNo, False, False, False, True, False, 21, "")
            IsSet = QBSetVal(pOutDeposit.PrivateNote, pPrivateNote, False, False, False, True, False, -4, "")
            If pAmtStr <> "" Then
                ' TryParse writes straight into TotalAmt, using the current culture. For example,
                ' "125.50" gives 125.5. Text that does not parse ends the call with False, and an
                ' empty string leaves TotalAmtSpecified False, so no total is sent.
                If Decimal.TryParse(pAmtStr, pOutDeposit.TotalAmt) = False Then
                    pOutReason = "Invalid Deposit total amount " & pAmtStr
                    GoTo ExitSub
                End If
                pOutDeposit.TotalAmtSpecified = True
            End If

            'Currency now handled outside 
            If pCurrency <> "" Or pOutInCurrencyId <> "" Then
                ' The currency is resolved like the department. A name that is not found leaves
                ' through Exit Function, skipping the exit log.
                If pOutInCurrencyId = "" Then
                    Ndx = GetCurrencyNdx(pCurrency, "", "", False, True, pOutReason)
                    If Ndx > -1 Then
                        pOutInCurrencyId = CompanyCurrencyIDAR(Ndx)
                    Else
                        pOutReason = "Currency/Currency not found " & pCurrency
                        Exit Function
                    End If
                End If
                If pOutInCurrencyId <> "" Then pOutDeposit.CurrencyRef = New Intuit.Ipp.Data.ReferenceType With {.name = pCurrency, .Value = pOutInCurrencyId}
            End If

            IsSet = QBSetVal(pOutDeposit.TxnSource, pTxnSource, False, False, False, True, False, -4, "")
            ' IsDate filters the text before it is implicitly converted to the TxnDate value.
            ' Empty or unparseable text leaves the date unspecified.
            If IsDate(pDateStr) Then
                pOutDeposit.TxnDate = pDateStr
                pOutDeposit.TxnDateSpecified = True
            End If

            ' Cash back is written only when it is non-zero, so negative values are kept as well.
            ' CashBack is always Nothing on the fresh Deposit, so a new CashBackInfo is created
            ' here.
            If pCashBackDec <> 0 Then
                If pOutDeposit.CashBack Is Nothing Then pOutDeposit.CashBack = New CashBackInfo
                pOutDeposit.CashBack.Amount = pCashBackDec
                pOutDeposit.CashBack.AmountSpecified = True
                IsSet = QBSetVal(pOutDeposit.CashBack.Memo, pCashBackMemo, False, False, False, True, False, -4, "")
            End If

            ' True is set only after every step succeeds. Every earlier exit leaves the default
            ' False.
            QBAPIDepositAddSub = True
        Catch ex As Exception
            ' The error number and message are stored in the shared Ern and Erd, and any inner
            ' exception's message is appended to the reason. Under MyTesting, execution breaks
            ' into the debugger. Control then falls through to ExitSub.
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "AB API Deposit Add Sub  Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            SV3 = Right(ex.StackTrace, 20)
            If MyTesting Then Stop
        End Try
' ExitSub is reached on success, through the GoTo statements, and after the Catch. Only the Exit
' Function paths bypass it.
ExitSub:

        SV4 = "AB API Deposit Add Sub Exit " & QBAPIDepositAddSub & " " & pOutReason
        fnDebug(SV4, 5, False, True, True, False, False)
    End Function

    ''' <summary>
    ''' Builds one line and adds it to lineAR. The line is either an account-based DepositLineDetail
    ''' or a link to an existing transaction. pDeposit itself is never read or changed.
    ''' pOutInEntityID is passed ByVal, so a resolved entity ID is not returned to the caller,
    ''' unlike the account, class and payment method IDs.
    ''' </summary>
    Public Shared Function QBAPIDepositLineAddSub(ByRef pDeposit As Deposit, _
                              ByRef lineAR As List(Of Line), pAmtDec As Decimal, _
                           Optional pAccount As String = "", _
                           Optional ByRef pOutInAccountID As String = Nothing, _
                           Optional pEntity As String = "", _
                           Optional pOutInEntityID As String = "", _
                           Optional pMemo As String = Nothing, _
                           Optional pCheckNo As String = Nothing, _
                           Optional pClass As String = "", _
                           Optional ByRef pOutInClassId As String = "", _
                           Optional pPaymentMethod As String = "", _
                           Optional ByRef pOutInPaymentMethodId As String = "", _
                           Optional ByRef pLinkedLstTrns As LinkedTxn = Nothing, _
                           Optional ByRef pLinkedLstTrnsListOf As List(Of Object) = Nothing, _
                            Optional ByRef pOutIsProject As Boolean = False, _
                           Optional ByRef pOutReason As String = "") As Boolean

        Dim arrListLineCnt As Integer = 0
        Dim lineRet As Intuit.Ipp.Data.Line, IsSet As Boolean
        Dim AcctNameA As String, AcctNameB As String = "", EntityID As String = "", P3AccountNumCust As String = ""
        Dim TmpRealmID As String = "", TmpAccessToken As String = "", TmpAccessTokenSecret As String = "", TmpConsumerKey As String = "", TmpConsumerSecret As String = ""
        Dim CustMsg As String, L As Integer
        Dim DataService As Intuit.Ipp.DataService.DataService = Nothing
        Dim Context As Intuit.Ipp.Core.ServiceContext = Nothing

        ' Any runtime error from here on jumps to Err0, which logs it and returns False.
        On Error GoTo Err0

        pOutReason = "" : pOutIsProject = False
        CustMsg = "AB API Deposit Line Add Sub Entered amt=" & pAmtDec _
               & " Accnt=" & pAccount & "/" & pOutInAccountID

        fnDebug(CustMsg, 5, False, True, True, False, False)

        ' lineAR is ByRef, so a list created here reaches the caller.
        If lineAR Is Nothing Then lineAR = New List(Of Line)

        ' A line needs an account name, an account ID or a linked transaction. Without any of
        ' these, the call returns False.
        If pAccount = "" And pOutInAccountID = "" And pLinkedLstTrns Is Nothing Then
            pOutReason = "Account not specified "
            GoTo ExitSub
        End If

        ' The housekeeper is given local variables here, so this call fills the local Context and
        ' DataService and leaves the shared theContext as it was.
        If theContext Is Nothing Then
            If QBAPIHouseKeeper(TmpRealmID, TmpAccessToken, TmpAccessTokenSecret, TmpConsumerKey, TmpConsumerSecret, Context, DataService, False, Nothing, pOutReason) = False Then
                pOutReason = "abapi House Keeper Failed " & pOutReason
                Exit Function
            End If
        End If

        lineret = New Intuit.Ipp.Data.Line
        Dim lineDetail As New Intuit.Ipp.Data.DepositLineDetail
        Dim AccountNdx As Integer = -3
        If pAccount <> "" Or pOutInAccountID <> "" Then
            AcctNameA = ""
            ' A name that uses the "·" separator has each segment trimmed before rejoining. For
            ' example, "Bank · Checking" becomes "Bank·Checking". If GetAccntLastNameNo rejects
            ' that name, the first segment "Bank" becomes the lookup key. pAccount is cleared so
            ' the lookup goes by AcctNameA.
            If pAccount <> "" AndAlso pAccount.Contains("·") Then
                Dim AcctA() As String = Split(pAccount, "·")
                L = AcctA.Length - 1
                arrListLineCnt = 0
                For arrListLineCnt = 0 To L : AcctA(arrListLineCnt) = Trim(AcctA(arrListLineCnt)) : Next
                AcctNameB = Join(AcctA, "·")
                If Not GetAccntLastNameNo(AcctNameB, EntityID, P3AccountNumCust, pOutReason) Then AcctNameA = AcctA(0) Else AcctNameA = EntityID
                pAccount = ""
            End If

            AccountNdx = GetAccountNdx(pAccount, False, "", True, AcctNameA, -3, False, Nothing, True, pOutInAccountID, "", Nothing, "true", False, False, False, False, False, pOutReason)
            If AccountNdx < 0 Then pOutReason = "Account not found " & AcctNameA & " " & pAccount & " id=" & pOutInAccountID : GoTo ExitSub
            ' The matched entry's name, ID and number overwrite the inputs, so the caller's ByRef
            ' account ID receives the resolved value.
            pAccount = AccountNameAR(AccountNdx) : pOutInAccountID = AccountIDAR(AccountNdx) : AcctNameA = AccountNumAR(AccountNdx)

            If pOutInAccountID = "" Then
                If AccountNdx < 0 Then pOutReason = "Deposit line account not found " & AcctNameA & " " & pAccount & " id=" & pOutInAccountID & " " & pOutReason : GoTo ExitSub
            End If
            ' The shared AccountRet is filled only while it is Nothing, using the collection item
            ' one past the array index. For example, index 4 reads item 5.
            If AccountRet Is Nothing AndAlso AccountNdx + 1 <= AccountCollection.Count Then AccountRet = CType(AccountCollection(AccountNdx + 1), Account)
        End If

        If AccountRet IsNot Nothing AndAlso AccountRet.AccountSubType = "UndepositedFunds" Then

        End If

        ' Only the type and ID of the given transaction are copied. The line ID is fixed at "0",
        ' and the copy goes into a one-element array.
        If pLinkedLstTrns IsNot Nothing Then
            Dim TheLinkedTrns As New LinkedTxn
            TheLinkedTrns.TxnType = pLinkedLstTrns.TxnType
            TheLinkedTrns.TxnId = pLinkedLstTrns.TxnId
            TheLinkedTrns.TxnLineId = "0"
            lineret.LinkedTxn = New LinkedTxn(0) {}
            lineret.LinkedTxn(0) = TheLinkedTrns

        End If

        ' The amount is always written for a plain line, even when it is zero. A linked line gets
        ' an amount only when it is non-zero.
        If pAmtDec <> 0 Or pLinkedLstTrns Is Nothing Then
            lineret.Amount = pAmtDec : lineret.AmountSpecified = True
        End If

        ' The account, check number, class, entity and payment method all go into lineDetail.
        ' lineDetail is attached only when there is no linked transaction, so a linked line
        ' carries none of them.
        lineDetail.AccountRef = New Intuit.Ipp.Data.ReferenceType With {.name = pAccount, .Value = pOutInAccountID}
        lineDetail.CheckNum = pCheckNo

        If pClass <> "" Or pOutInClassId <> "" Then
            ' GetClassNdx returns a negative index when no class matches. On success, the stored
            ' full name and ID replace the inputs.
            arrListLineCnt = GetClassNdx(pClass, pOutInClassId, True, pOutReason)
            If arrListLineCnt < 0 Then pOutReason = "Class not found " & pClass & " " & pOutReason : GoTo ExitSub
            pClass = ClassFNAR(arrListLineCnt) : pOutInClassId = ClassIDAR(arrListLineCnt)
            lineDetail.ClassRef = New Intuit.Ipp.Data.ReferenceType With {.name = pClass, .Value = pOutInClassId}
        End If

        If pEntity <> "" Or pOutInEntityID <> "" Then
            ' The entity lookup depends on the account's type. An Accounts Receivable account
            ' searches customers and can set pOutIsProject. An Accounts Payable account searches
            ' vendors. Any other type goes to the general entity query, which returns the ID in
            ' EntityID.
            If AccountTypeAR(AccountNdx) = AccountTypeEnum.AccountsReceivable Then

                arrListLineCnt = GetCustomerNdx(pEntity, True, False, pOutInEntityID, True, "", "", Nothing, P3AccountNumCust, "", False, "", pOutIsProject, pOutReason)

                If arrListLineCnt < 0 Then pOutReason = "Customer not found for deposit " & pEntity & "/" & pOutInEntityID : GoTo ExitSub
                pEntity = CustomerFNAR(arrListLineCnt) : pOutInEntityID = CustomerIDAR(arrListLineCnt)

            ElseIf AccountTypeAR(AccountNdx) = AccountTypeEnum.AccountsPayable Then

                ' The vendor lookup is given the account ID, not the entity ID, together with the
                ' account number found on the "·" path.
                arrListLineCnt = GetVendorNdx(pEntity, False, True, "", "", Nothing, pOutInAccountID, P3AccountNumCust, pOutReason)

                If arrListLineCnt < 0 Then pOutReason = "Vendor not found for deposit " & pEntity & "/" & pOutInEntityID : GoTo ExitSub
                pEntity = VendorFNAR(arrListLineCnt) : pOutInEntityID = VendorIDAR(arrListLineCnt)

            Else
                If aqbEntityQuerySub(pEntity, pOutInEntityID, "", Nothing, Nothing, "", "", EntityID, False, True, "", 0, Nothing, False, pOutReason) = False Then
                    pOutReason = "Entity Name " & pEntity & " Id=" & pOutInEntityID & " not found "
                    GoTo ExitSub
                End If
                pOutInEntityID = EntityID
            End If

            ' The entity reference is attached only when an ID was resolved.
            If pOutInEntityID <> "" Then lineDetail.Entity = New Intuit.Ipp.Data.ReferenceType With {.name = pEntity, .Value = pOutInEntityID}

        End If

        If pPaymentMethod <> "" Or pOutInPaymentMethodId <> "" Then
            ' The cached payment method arrays are searched first. If they have no match, the
            ' service is queried and the first result's ID is used. The name keeps the caller's
            ' spelling either way.
            If pOutInPaymentMethodId = "" Then
                arrListLineCnt = GetPaymentMethodNdx(pPaymentMethod, "", True, True, True, pOutReason)
                If arrListLineCnt > -1 Then
                    pOutInPaymentMethodId = PaymentMethodIDAR(arrListLineCnt)
                Else
                    Dim TmpLstPaymentMe As List(Of PaymentMethod) = QBAPIPaymentMethodQuerySub(pPaymentMethod, Nothing, Nothing, pOutReason)
                    If TmpLstPaymentMe IsNot Nothing AndAlso TmpLstPaymentMe.Count > 0 Then
                        pOutInPaymentMethodId = TmpLstPaymentMe(0).Id
                    Else
                        pOutReason = "PaymentMethod not found " & pPaymentMethod & " " & pOutReason : GoTo ExitSub
                    End If
                End If
            End If
            lineDetail.PaymentMethodRef = New Intuit.Ipp.Data.ReferenceType With {.name = pPaymentMethod, .Value = pOutInPaymentMethodId}
        End If

        ' A Nothing memo compares equal to "", so no description is set for it.
        If pMemo <> "" Then lineret.Description = pMemo

        If pLinkedLstTrns Is Nothing Then
            lineret.DetailType = LineDetailTypeEnum.DepositLineDetail : lineret.DetailTypeSpecified = True
            lineret.AnyIntuitObject = lineDetail
        End If
        ' The line is added only after every lookup succeeded. A failure leaves lineAR unchanged.
        lineAR.Add(lineret)

        QBAPIDepositLineAddSub = True

ExitSub:
        CustMsg = "AB API Deposit Line Add Sub Exit " & QBAPIDepositLineAddSub & " " & pOutReason
        fnDebug(CustMsg, 5, False, True, True, False, False)
        ' Exit Function stops the normal path from running on into the error handler.
        Exit Function

Err0:

        ' WhereAt is a shared location text added to the reason. Under MyTesting, L starts at 0,
        ' so unless it is changed in the debugger, Resume retries the failing statement. L = 1
        ' returns False, and L = 2 continues at the next statement.
        Ern = Err.Number : Erd = Err.Description

        pOutReason = "AB API Deposit Line Add Sub Err=" & Ern & " " & Erd & " " & WhereAt
        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Return False
            If L = 2 Then Resume Next
        End If
        ' Outside testing, Resume ExitSub logs the exit and returns False with the error text in
        ' pOutReason.
        Resume ExitSub
    End Function


End Class
