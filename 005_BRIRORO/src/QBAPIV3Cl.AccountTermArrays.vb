' Loads Intuit IPP company currencies, accounts and terms into parallel shared arrays, one row per
' object, each kind with its own running index, and also into keyed Collections and lists. Each
' Add function first runs a bounds check so the arrays can grow before it writes at the current
' index, then advances that index only after the whole row is written. Failures and duplicates are
' reported through the ByRef pOutReason text. Exceptions also go to DoErrorsNoReturn and set the
' shared Ern and Erd. Option Compare Text makes the string comparisons below, such as the
' "DueDays" test, ignore case.
Option Compare Text

Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Linq
Imports System.Windows
Imports DevDefined.OAuth.Consumer.Request
Imports Intuit.Ipp.Core.Configuration
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.GlobalTaxService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security


Partial Public Class QBAPIV3Cl
    ''' <summary>
    ''' Returns a Boolean in an Object. If pCurrency is Nothing, nothing is written, the result is
    ''' False, pOutReason is left as passed, and only the exit log line runs.
    ''' </summary>
    Public Shared Function AddCompanyCurrencyToARFromObj(pCurrency As Intuit.Ipp.Data.CompanyCurrency, Optional ByVal pConfirm As Boolean = True, Optional ByVal pToUpper As Boolean = True, Optional ByRef pOutReason As String = "") As Object
        Dim CurrName As String
        Dim AddCompanyCurrencyToARFromObjRet As Boolean

        If pCurrency IsNot Nothing Then
            Try
                ' These locals are passed to CheckCompanyCurrencyBounds. In CheckAccountBounds
                ' further down, a negative value such as -33 means "use the current index".
                Dim bUpper As Boolean = False, iInitVal As Integer = 10, iIncVal As Integer = 10, ibadval As Integer = -33, vBadVal As Object = False, bForceRedim As Boolean = False
                Dim pReason As String = ""

                CheckCompanyCurrencyBounds(bUpper, iInitVal, iIncVal, ibadval, vBadVal, bForceRedim, pReason)

                CurrName = pCurrency.Name
                ' The name, upper-cased by default, is copied into the FN array. That copy becomes
                ' the Collection key, so lookups by key use the same casing rule as the stored
                ' name.
                CompanyCurrencyNameAR(CompanyCurrencyNdx) = pCurrency.Name
                If pToUpper Then
                    CompanyCurrencyNameAR(CompanyCurrencyNdx) = CompanyCurrencyNameAR(CompanyCurrencyNdx).ToUpper
                End If
                CompanyCurrencyFNAR(CompanyCurrencyNdx) = CompanyCurrencyNameAR(CompanyCurrencyNdx)
                CompanyCurrencyIDAR(CompanyCurrencyNdx) = pCurrency.Id
                CompanyCurrencyCodeAR(CompanyCurrencyNdx) = pCurrency.Code
                CompanyCurrencySyncTokenAR(CompanyCurrencyNdx) = pCurrency.SyncToken
                ' The IPP object sets ActiveSpecified only when Active was actually supplied. A
                ' currency with no Active value is treated as active rather than taking the False
                ' default.
                If pCurrency.ActiveSpecified Then
                    CompanyCurrencyActiveBolAR(CompanyCurrencyNdx) = pCurrency.Active
                Else
                    CompanyCurrencyActiveBolAR(CompanyCurrencyNdx) = True
                End If
                ' A duplicate key leaves the Collection unchanged and sets pOutReason. The array
                ' row is still kept, the index still advances, and the function still returns
                ' True.
                If Not CompanyCurrencyCollection.Contains(CompanyCurrencyFNAR(CompanyCurrencyNdx)) Then
                    CompanyCurrencyCollection.Add(pCurrency, CompanyCurrencyFNAR(CompanyCurrencyNdx))
                Else
                    pOutReason = "Currency already in collection " & CompanyCurrencyFNAR(CompanyCurrencyNdx)
                End If

                ' After the increment, CompanyCurrencyNdx is the next free slot, which is also the
                ' number of rows written since the last reset.
                CompanyCurrencyNdx += 1
                AddCompanyCurrencyToARFromObjRet = True
            Catch ex As Exception
                ' On any exception the index is not advanced, so the next call overwrites the
                ' partly written row. The result stays False.
                Ern = Err.Number
                Erd = ex.Message
                pOutReason = "Add Currency To AR Err=" & Err.Number & " " & ex.Message
                If ex.InnerException IsNot Nothing Then
                    pOutReason = pOutReason & " " & ex.InnerException.Message
                End If

                Dim pStackTrace2 As String
                pStackTrace2 = Right(ex.StackTrace, 10)
                DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn.ToString & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
            End Try
        End If
        ' This log line runs on every exit, including the Nothing and error paths.
        fnDebug("Add Currency To AR exit " & AddCompanyCurrencyToARFromObjRet & " " & pOutReason & " CurrName=" & CurrName & " Ndx=" & CompanyCurrencyNdx, 5, False, True, True, False, False)
        Return AddCompanyCurrencyToARFromObjRet
    End Function

    ''' <summary>
    ''' Writes one account as a row at AccountNdx across about fifteen parallel arrays. Bank,
    ''' payable, receivable and credit-card accounts are also listed by full name in their own typed
    ''' arrays. Returns True when the row is stored, even if the Collection already held the key.
    ''' </summary>
    Public Shared Function AddToAccountArrayFromObj(pAccount As Account, Optional ByVal pConfirm As Boolean = True, Optional ByVal pAddToCol As Boolean = True,
                                           Optional ByRef pOutReason As String = "") As Boolean
        Dim AccountNo As Integer
        Dim AddToAccountArrayFromObjRet As Boolean

        Try
            ' Exit Try skips to the exit log with a False result, so no arrays or lists are
            ' touched.
            If pAccount Is Nothing Then
                pOutReason = "Account is nothing "
                Exit Try
            End If
            WhereAt = "AAtoAR Entry 1"

            If AccountNdx < 0 Then
                fnDebug("Add To Account Array From Obj Account Ndx < 0 " & AccountNdx, 5, False, True, True, False, False)
            End If

            ' If the arrays were never allocated, this call resets AccountNdx to 0, and the
            ' negative-index recovery below is then skipped.
            CheckAccountBounds()

            ' Recovery for a negative index: it finds the first Nothing slot in AccountIDAR, or
            ' failing that the first empty string, and resumes one past it. For example, if slot 5
            ' is the first Nothing, AccountNo is 5 and AccountNdx becomes 6.
            If AccountNdx < 0 Then
                AccountNo = Array.IndexOf(AccountIDAR, Nothing)
                If AccountNo < 0 Then
                    AccountNo = Array.IndexOf(AccountIDAR, "")
                End If

                If AccountNo > -1 Then
                    fnDebug("Add To Account Array From Obj resetting Account Ndx < 0 was=" & AccountNdx & " now=" & AccountNo + 1, 5, False, True, True, False, False)
                    AccountNdx = AccountNo + 1
                Else
                    CheckAccountBounds()
                End If
            End If

            If Not AccountsListOf.Contains(pAccount) Then
                AccountsListOf.Add(pAccount)
            End If

            ' Runs again because AccountNdx may have just been reset. With the default increment
            ' of 20, AccountNdx 50 against an upper bound of 50 grows every array to 70.
            CheckAccountBounds()

            ' AccountRetAR and AccountIDAR are written before the names. A Nothing Name or
            ' FullyQualifiedName throws on ToUpper, leaving a partial row that the next call
            ' overwrites because the index has not moved.
            AccountRetAR(AccountNdx) = pAccount
            AccountIDAR(AccountNdx) = pAccount.Id
            AccountNameAR(AccountNdx) = pAccount.Name.ToUpper
            AccountFNAR(AccountNdx) = pAccount.FullyQualifiedName.ToUpper
            QBGetVal(pAccount.AcctNum, AccountNumAR(AccountNdx), False, False, True)
            If (AccountNameAR(AccountNdx).Contains(":")) OrElse (AccountFNAR(AccountNdx).Contains(":")) OrElse ((pAccount.AcctNum IsNot Nothing) AndAlso pAccount.AcctNum.Contains(":")) Then
                AccountNo = AccountNo  'test 
            End If

            AccountSyncTokenAR(AccountNdx) = pAccount.SyncToken
            AccountTypeAR(AccountNdx) = pAccount.AccountType
            AccountTypeStrAR(AccountNdx) = pAccount.AccountType.ToString
            AccountBankNumAR(AccountNdx) = pAccount.BankNum
            ' When there is no subtype, this slot keeps whatever it already held.
            If pAccount.AccountSubType IsNot Nothing Then
                AccountSubTypeStrAR(AccountNdx) = pAccount.AccountSubType.ToString
            End If
            QBGetVal(pAccount.Description, AccountDescAR(AccountNdx), False, False, False)

            WhereAt = "AAtoAR 2"
            If pAddToCol Then
                WhereAt = "AAtoAR Col "
                ' The key is the upper-cased fully qualified name. A duplicate only sets
                ' pOutReason; the row is still counted.
                If Not AccountCollection.Contains(AccountFNAR(AccountNdx)) Then
                    AccountCollection.Add(pAccount, AccountFNAR(AccountNdx))
                Else
                    pOutReason = "Account already in collection " & AccountFNAR(AccountNdx)
                End If
            End If
            ' Each typed array has its own index, which goes up at most once per account. These
            ' arrays are resized together with the main arrays in CheckAccountBounds. Account
            ' types other than these four get no typed entry.
            If AccountTypeAR(AccountNdx) = Intuit.Ipp.Data.AccountTypeEnum.Bank Then
                WhereAt = "AAtoAR Bank"
                AccountBanksAR(AccountBanksNdx) = AccountFNAR(AccountNdx)
                AccountBanksNdx += 1
            Else
                If AccountTypeAR(AccountNdx) = Intuit.Ipp.Data.AccountTypeEnum.AccountsPayable Then
                    WhereAt = "AAtoAR AP"
                    AccountAPsAR(AccountAPsNdx) = AccountFNAR(AccountNdx)
                    AccountAPsNdx += 1
                Else
                    If AccountTypeAR(AccountNdx) = Intuit.Ipp.Data.AccountTypeEnum.AccountsReceivable Then
                        WhereAt = "AAtoAR AR"
                        AccountARsAR(AccountARsNdx) = AccountFNAR(AccountNdx)
                        AccountARsNdx += 1
                    Else
                        If AccountTypeAR(AccountNdx) = Intuit.Ipp.Data.AccountTypeEnum.CreditCard Then
                            AccountCreditCardsAR(AccountCreditCardsNdx) = AccountFNAR(AccountNdx)
                            AccountCreditCardsNdx += 1
                        Else

                        End If
                    End If
                End If
            End If
            If (AccountNameAR(AccountNdx).Contains(":")) OrElse (AccountFNAR(AccountNdx).Contains(":")) OrElse ((pAccount.AcctNum IsNot Nothing) AndAlso pAccount.AcctNum.Contains(":")) Then
                AccountNo = AccountNo  'just for test
            End If
            ' The index is advanced only here, after every write for this row has succeeded.
            AccountNdx += 1
            AddToAccountArrayFromObjRet = True
        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Add Account 2 Array From Obj Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If

            Dim pStackTrace2 As String
            pStackTrace2 = Right(ex.StackTrace, 20)
            ' When MyTesting is on, execution breaks into an attached debugger before the error is
            ' reported.
            If MyTesting Then
                Debugger.Break()
            End If
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn.ToString & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        End Try
        ' Logging happens only on failure or when a reason was set, such as a Nothing account or a
        ' duplicate key.
        If Not AddToAccountArrayFromObjRet OrElse (pOutReason <> "") Then
            fnDebug("Add Account 2 Array From Obj exit " & AddToAccountArrayFromObjRet & " " & pOutReason, 5, False, True, True, False, False)
        End If
        Return AddToAccountArrayFromObjRet
    End Function

    ''' <summary>
    ''' Same pattern as the account loader, but for payment terms. The result is returned by
    ''' assigning to the function name, so any path that does not reach the end of the Try returns
    ''' False.
    ''' </summary>
    Public Shared Function AddToTermArrayFromObj(pTerm As Term, Optional ByVal pConfirm As Boolean = True, Optional ByVal pAddToCol As Boolean = True,
                                           Optional ByRef pOutReason As String = "") As Boolean
        Dim TermNo As Integer
        Dim TheTermName As String = "", TheTermType As String = ""

        Try
            If pTerm Is Nothing Then
                pOutReason = "Term is nothing "
                Exit Try
            End If
            WhereAt = "TermtoAR Entry 1"

            If TermNdx < 0 Then
                fnDebug("Add To Term Array From Obj Term Ndx < 0 " & TermNdx, 5, False, True, True, False, False)
            End If

            ' The Collection is created here before the key lookup further down uses it.
            If TermCollection Is Nothing Then
                TermCollection = New Collection
            End If

            CheckTermBounds(False, 2000, 1000, -33, False, False, "")

            ' Same negative-index recovery as the account loader, but the bounds check runs again
            ' right after the index is moved.
            If TermNdx < 0 Then
                TermNo = Array.IndexOf(TermIDAR, Nothing)
                If TermNo < 0 Then
                    TermNo = Array.IndexOf(TermIDAR, "")
                End If

                If TermNo > -1 Then
                    fnDebug("Add To Term Array From Obj resetting Term Ndx < 0 was=" & TermNdx & " now=" & TermNo + 1, 5, False, True, True, False, False)
                    TermNdx = TermNo + 1
                    CheckTermBounds(False, 2000, 1000, -33, False, False, "")
                Else
                    CheckTermBounds(False, 2000, 1000, -33, False, False, "")
                End If
            End If

            ' The term is added without a Contains check, so passing the same term twice puts it
            ' in TermListOf twice.
            TermListOf.Add(pTerm)

            TermNameAR(TermNdx) = pTerm.Name.ToUpper
            TermIDAR(TermNdx) = pTerm.Id
            TermSyncTokenAR(TermNdx) = pTerm.SyncToken
            TermTypeStrAR(TermNdx) = pTerm.Type
            ' In a Term, ItemsElementName names each entry of AnyIntuitObjects at the same
            ' position. If the names are {DiscountPercent, DueDays}, the loop stops at TermNo 1
            ' and stores AnyIntuitObjects(1) as text. With no DueDays entry, TermDaysAR keeps its
            ' previous value.
            If IsArray(pTerm.ItemsElementName) Then
                TermNo = 0
                For TermNo = 0 To pTerm.ItemsElementName.Count() - 1
                    TheTermName = pTerm.ItemsElementName(TermNo).ToString
                    If TheTermName = "DueDays" Then
                        CheckTermBounds(False, 2000, 1000, -33, False, False, "")
                        TermDaysAR(TermNdx) = pTerm.AnyIntuitObjects(TermNo).ToString
                        Exit For
                    End If
                Next
            Else
                fnDebug("Add To Terms Array From Obj - Term Items Element Name not an array " & VarType(pTerm.ItemsElementName), 5, False, True, True, False, False)
            End If

            WhereAt = "TermtoAR 2"
            If pAddToCol Then
                WhereAt = "AAtoAR Col "
                ' The key is the upper-cased term name. A duplicate sets pOutReason, but the row
                ' is still kept and counted.
                If Not TermCollection.Contains(TermNameAR(TermNdx)) Then
                    TermCollection.Add(pTerm, TermNameAR(TermNdx))
                Else
                    pOutReason = "Term already in collection " & TermNameAR(TermNdx)
                End If
            End If

            TermNdx += 1
            AddToTermArrayFromObj = True
        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Add To Term Array From Obj Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            Dim pStackTrace2 As String
            pStackTrace2 = Right(ex.StackTrace, 20)
            If MyTesting Then
                Debugger.Break()
            End If
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn.ToString & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        End Try
        If Not AddToTermArrayFromObj OrElse pOutReason <> "" Then
            fnDebug("Add Term 2 Array From Obj exit " & AddToTermArrayFromObj & " " & pOutReason, 5, False, True, True, False, False)
        End If
    End Function

    ''' <summary>
    ''' Has three sizing modes. With pNew set, or with no arrays allocated, it resets every index to
    ''' 0 and allocates bounds of pInitVal (default 50, giving 51 slots). With pForceReDim set, it
    ''' resizes to the target, keeping contents. Otherwise it grows only once the target reaches the
    ''' current upper bound. pMakeNothing then drops all the arrays.
    ''' </summary>
    Public Shared Function CheckAccountBounds(Optional ByRef pNew As Boolean = False, Optional ByRef pInitVal As Integer = 50, Optional ByRef pIncrVal As Integer = 20, Optional ByRef pVal As Integer = -33,
                                            Optional ByRef pForceReDim As Boolean = False, Optional ByVal pMakeNothing As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        Dim pOutReason1 As String = ""
        ' A negative pVal, including the default -33, means the target is the current AccountNdx.
        Dim InitVal As Integer = pVal
        On Error GoTo ErrHandler
        If InitVal < 0 Then
            InitVal = AccountNdx
        End If
        If InitVal < 0 Then
        End If

        ' The Collection and list are created lazily, so the Add functions can use them right
        ' after this call.
        If AccountCollection Is Nothing Then
            AccountCollection = New Collection
        End If
        If AccountsListOf Is Nothing Then
            AccountsListOf = New List(Of Account)
        End If

        ' A fresh allocation uses pInitVal, not the pVal target, and resets every typed index so
        ' those arrays start empty as well.
        If (pNew) OrElse (AccountNameAR Is Nothing) Then
            AccountNdx = 0
            AccountBanksNdx = 0
            AccountAPsNdx = 0
            AccountARsNdx = 0
            AccountCreditCardsNdx = 0
            Dim Ndx As Integer = pInitVal
            ReDim AccountFNAR(Ndx)
            ReDim AccountNameAR(Ndx)
            ReDim AccountNumAR(Ndx)
            ReDim AccountIDAR(Ndx)
            ReDim AccountSyncTokenAR(Ndx)
            ReDim AccountARsAR(Ndx)
            ReDim AccountAPsAR(Ndx)
            ReDim AccountBanksAR(Ndx)
            ReDim AccountCreditCardsAR(Ndx)
            ReDim AccountTypeAR(Ndx)
            ReDim AccountTypeStrAR(Ndx)
            ReDim AccountSubTypeStrAR(Ndx)
            ReDim AccountDescAR(Ndx)
            ReDim AccountBankNumAR(Ndx)
            ReDim AccountRetAR(Ndx)
        Else
            If pForceReDim Then
                Dim Ndx As Integer = InitVal
                ' A target of zero or less leaves every array at its current size.
                If Ndx <= 0 Then  'bad value for Init
                    Ndx = UBound(AccountIDAR)
                Else
                    ReDim Preserve AccountFNAR(Ndx)
                    ReDim Preserve AccountNameAR(Ndx)
                    ReDim Preserve AccountNumAR(Ndx)
                    ReDim Preserve AccountIDAR(Ndx)
                    ReDim Preserve AccountSyncTokenAR(Ndx)
                    ReDim Preserve AccountARsAR(Ndx)
                    ReDim Preserve AccountAPsAR(Ndx)
                    ReDim Preserve AccountBanksAR(Ndx)
                    ReDim Preserve AccountCreditCardsAR(Ndx)
                    ReDim Preserve AccountTypeAR(Ndx)
                    ReDim Preserve AccountTypeStrAR(Ndx)
                    ReDim Preserve AccountSubTypeStrAR(Ndx)
                    ReDim Preserve AccountDescAR(Ndx)
                    ReDim Preserve AccountBankNumAR(Ndx)
                    ReDim Preserve AccountRetAR(Ndx)
                End If
            Else
                ' Only AccountNameAR's upper bound is checked. This works because every resize
                ' here applies the same bound to all fifteen arrays.
                If InitVal >= UBound(AccountNameAR) Then
                    Dim Ndx As Integer = InitVal + pIncrVal
                    ' A negative pIncrVal would make Ndx smaller than the target, so the target
                    ' itself is used instead.
                    If InitVal > Ndx Then Ndx = InitVal
                    If Ndx <= 0 Then  'bad value for Init
                        Ndx = 100
                    End If
                    ReDim Preserve AccountFNAR(Ndx)
                    ReDim Preserve AccountNameAR(Ndx)
                    ReDim Preserve AccountNumAR(Ndx)
                    ReDim Preserve AccountIDAR(Ndx)
                    ReDim Preserve AccountSyncTokenAR(Ndx)
                    ReDim Preserve AccountARsAR(Ndx)
                    ReDim Preserve AccountAPsAR(Ndx)
                    ReDim Preserve AccountBanksAR(Ndx)
                    ReDim Preserve AccountCreditCardsAR(Ndx)
                    ReDim Preserve AccountTypeAR(Ndx)
                    ReDim Preserve AccountTypeStrAR(Ndx)
                    ReDim Preserve AccountSubTypeStrAR(Ndx)
                    ReDim Preserve AccountDescAR(Ndx)
                    ReDim Preserve AccountBankNumAR(Ndx)
                    ReDim Preserve AccountRetAR(Ndx)
                End If
            End If
        End If
        ' This runs after any allocation above, so pNew together with pMakeNothing still ends with
        ' no arrays. Because AccountNameAR is then Nothing, the next check with default arguments
        ' reallocates them and resets the indices.
        If pMakeNothing Then
            AccountFNAR = Nothing
            AccountNameAR = Nothing
            AccountNumAR = Nothing
            AccountDescAR = Nothing
            AccountBankNumAR = Nothing
            AccountIDAR = Nothing
            AccountSyncTokenAR = Nothing
            AccountARsAR = Nothing
            AccountAPsAR = Nothing
            AccountBanksAR = Nothing
            AccountCreditCardsAR = Nothing
            AccountTypeAR = Nothing
            AccountTypeStrAR = Nothing
            AccountSubTypeStrAR = Nothing
            AccountRetAR = Nothing
            ThisAccntNdx = -999
        End If

        CheckAccountBounds = True
        Exit Function
' Any failure reaches this handler with the function value still False. Under MyTesting, L is set
' to 0 before the break, so the default is to retry the failing line unless L is changed in the
' debugger to 1 (skip the line) or 2 (return False).
ErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Check Account Bounds Err=" & Ern & " " & Erd
        If MyTesting Then
            L = 0
            Debugger.Break()
            If L = 0 Then
                Resume
            End If
            If L = 1 Then
                Resume Next
            End If
            If L = 2 Then
                Return False
            End If
        End If

        ' Outside testing, the error is reported as CRITICAL and the function returns False.
        DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & vbTab & vbTab & pOutReason, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        Exit Function
    End Function

End Class
