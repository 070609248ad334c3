' Updates an existing accounting account from an imported IIF record, pulling any value the caller
' left blank from the current record's parsed fields (Flds, indexed through sNdxAR).
' AccountModSubIIF compares the incoming values with the cached account at QBAPIV3Cl.ThisAccntNdx
' and skips the update when nothing differs. Otherwise it calls QBAPIV3Cl.QBAPIAccountModSub,
' offering a retry when the failure reports a concurrent edit. DoAccountCommonIIFNotUsed maps an
' IIF account-type code to AccountTypeEnum and copies the hidden flag, number, bank number,
' description and opening balance onto a passed account object. Both share module state such as
' retB, InCntWorkingOn and the field arrays, and call QBOpen before doing any work.
Option Strict Off
Option Explicit On

Imports IIFImporter.ModuleExtension
Imports System.Threading
Imports Interop.Scripting
Imports System.Windows.Forms
Imports System.Linq
Imports System.Web.HttpUtility
Imports System.Reflection
Imports System.Management
Imports <xmlns:ns="http://schema.intuit.com/finance/v3">
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports BRIRORO

Partial Module qbCommon

    ''' <summary>
    ''' Returns True when the account was modified or nothing needed changing. It returns False when
    ''' the form setting forbids modifying, when the user stops, or when the modify call fails. A
    ''' user cancel reaches the caller through retB = Cancel.
    ''' </summary>
    Function AccountModSubIIF(Optional ByRef pListID As String = "",
                         Optional ByRef pEditSequence As String = "",
                         Optional ByRef pNdxAR() As Int16 = Nothing,
                   Optional pName As String = "",
                    Optional ByRef pType As String = "",
                    Optional ByRef pAccNum As String = "",
                    Optional pDesc As String = "",
                   Optional pBankNum As String = "",
                   Optional ByRef pOutInNdx As Integer = -9,
                    Optional pActive As String = "",
                    Optional ByRef pOutReason As String = "") As Boolean
        Dim acctErr As String
        Dim MsgAns As Int16
        Dim pAcntRet As Account
        Dim errCount As Int32
        Dim qbt As Intuit.Ipp.Data.AccountTypeEnum
        Dim qbtChk As Intuit.Ipp.Data.AccountTypeEnum
        Dim NStr As String
        Dim MaxErr As Int32
        ThisModName = "account Mod sub iif"
        ' retB is reset so that a Cancel left over from an earlier record does not trigger the
        ' early exits below.
        retB = 0
        pOutReason = ""
        ' With MaxErr = 4, failures 1 to 3 that report a concurrent edit offer a retry, and a
        ' fourth failure always goes to the final error report.
        MaxErr = 4
        QBOpen("", "", True, False, "", False, True, "")
        Try
            If pType = "" Then GetFldIfThere(pType, pgmfACCNTTYPE, Flds, sNdxAR, False, 0, False, 1, " ", True, False, pOutReason)
            ' qbt is the type sent to the modify call and shown in the failure message, so it
            ' reflects pType as passed or as filled on the line above.
            qbt = QBAPIV3Cl.GetAccountTypeFromStr(pType, "")

            If pType = "" Then GetFldIfThere(pType, pgmfACCNTTYPE, Flds, sNdxAR, False, 0, False, 1, " ", True, False, pOutReason)
            ' Each value is read from the record only when the argument is blank, so explicit
            ' arguments take precedence over record fields.
            If pAccNum = "" Then GetFldIfThere(pAccNum, pgmfACCNUM, Flds, sNdxAR, False, 0, False, 1, " ", True, False, pOutReason)
            If pBankNum = "" Then GetFldIfThere(pBankNum, fBANKNUM, Flds, sNdxAR, False, 0, False, 1, " ", True, False, pOutReason)
            If pDesc = "" Then GetFldIfThere(pDesc, pgmFDesc, Flds, sNdxAR, False, 0, False, 1, " ", True, False, pOutReason)
            If pName = "" Then GetFldIfThere(pName, pgmfNAME, Flds, sNdxAR, False, 0, False, 1, " ", True, False, pOutReason)
            If pName <> "" Then
                ' Spaces around the sub-account separator are removed, so "Sales : Retail" becomes
                ' "Sales: Retail" and then "Sales:Retail", matching the cached full name.
                pName = Replace(Replace(pName, " :", ":", , , CompareMethod.Binary), ": ", ":", , , CompareMethod.Binary)
            End If
            ' Colons are stripped from the account number, so "10:20" becomes "1020".
            pAccNum = Replace(pAccNum, ":", "", , , CompareMethod.Binary)

            pAcntRet = Nothing

            ' Unrecognized type text falls back to Bank here, and the conversion may prompt the
            ' user, which is why retB is checked for Cancel next.
            qbtChk = AccountTypeFromStr(pType, AccountTypeEnum.Bank)
            If qbtChk < 0 Then
                If retB = MsgBoxResult.Cancel Then GoTo AccountModSubIIFExit
            End If
            NStr = qbtChk.ToString
            If retB = MsgBoxResult.Cancel Then GoTo AccountModSubIIFExit
            ' The no-change shortcut applies only when a cached account is selected and both its
            ' type and its full name match. Any mismatch, or no cached entry, goes straight to
            ' DoMod.
            If QBAPIV3Cl.ThisAccntNdx > -1 Then
                If NStr = QBAPIV3Cl.AccountTypeStrAR(QBAPIV3Cl.ThisAccntNdx) Then
                    If UCase(pName) = UCase(QBAPIV3Cl.AccountFNAR(QBAPIV3Cl.ThisAccntNdx)) Then
                        If UCase(pAccNum) <> UCase(QBAPIV3Cl.AccountNumAR(QBAPIV3Cl.ThisAccntNdx)) Then
                            GoTo DoMod
                        Else

                            ' A blank incoming description or bank number never counts as a
                            ' change, so an empty record field cannot clear the stored value.
                            If UCase(pDesc) <> UCase(QBAPIV3Cl.AccountDescAR(QBAPIV3Cl.ThisAccntNdx)) AndAlso pDesc <> "" Then

                                GoTo DoMod
                            Else
                                If UCase(pBankNum) <> UCase(QBAPIV3Cl.AccountBankNumAR(QBAPIV3Cl.ThisAccntNdx)) AndAlso pBankNum <> "" Then
                                    GoTo DoMod
                                Else
                                    pOutReason = "Nothing To change For account=" & pName & " In Record#=" & InCntWorkingOn
                                    WriteLog("INFO" & vbTab & InCntWorkingOn & vbTab & pName & vbTab & pOutReason, False, False, "", "", "", "", "", "", "")
                                    ' The unchanged account still reports success, so the caller
                                    ' treats the record as handled.
                                    AccountModSubIIF = True
                                    GoTo AccountModSubIIFExit
                                End If
                            End If
                        End If
                    End If
                End If
            End If

DoMod:
            Do
                ' When the form says not to modify existing list entries, the function exits
                ' returning False with only a reason set.
                If FormMain.chkDONTModListIfThere.Checked Then
                    pOutReason = "Account does exist but not settings is not to modify " & Item

                    GoTo AccountModSubIIFExit
                End If
                ' A pending stop request becomes a Cancel in retB so that the caller aborts the
                ' import too.
                If bStop Then
                    bStopIgnore = False
                    retB = MsgBoxResult.Cancel
                    GoTo AccountModSubIIFExit
                End If
                ' The description is cut to its first 100 characters. The subtype comes from the
                ' cached entry at ThisAccntNdx when there is one, otherwise it is left empty.
                AccountModSubIIF = QBAPIV3Cl.QBAPIAccountModSub(pName, qbt, pAcntRet,
                        pListID, pOutInNdx, pAccNum, pBankNum,
                        Left(pDesc, 100), "", "",
                        acctErr, pEditSequence, AccountRet, If(QBAPIV3Cl.ThisAccntNdx > -1, QBAPIV3Cl.AccountSubTypeStrAR(QBAPIV3Cl.ThisAccntNdx), ""), "", "", pOutReason)
                If AccountModSubIIF Then
                    GoTo AccountModSubIIFExit
                End If
                errCount = errCount + 1
                MsgAns = MsgBoxResult.No
                NStr = "YES to continue, NO to terminate, Cancel to cancel operation"
                ' Only the concurrent-edit error is retried. Any other failure, or reaching
                ' MaxErr, leaves the loop for the generic error report.
                If errCount < MaxErr AndAlso pOutReason <> "" AndAlso pOutReason.Contains("were working On this at the same time") Then
                    pOutReason = "There Is a lock On the account (" & pName & ") In " & AccntAP & vbCrLf & pOutReason
                    NStr = "YES To RETRY, No To SKIP which might cause other errors, CANCEL To abort import "
                    DoErrorsNoReturnStdCancel(pOutReason, "ERROR", NStr, MsgBoxStyle.YesNoCancel, -9, False, False, True, 1, True, "")
                    ' No (skip) or Cancel (abort) exits returning False, and the user's choice
                    ' stays in retB for the caller.
                    If retB <> MsgBoxResult.Yes Then

                        GoTo AccountModSubIIFExit
                    End If
                Else
                    Exit Do
                End If
            Loop
            ' Reached only after a failed modify. The reason is prefixed with account name, type
            ' and record number, and MsgAns = No is passed as the default answer.
            pOutReason = "Account (" & pName & ") Type (" & qbt.ToString & ") Record#=" & InCntWorkingOn & vbCrLf & pOutReason
            DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, MsgAns, False, False, True, 1, True, "")
        Catch ex As Exception
            pOutReason = "Account Mod Sub iif Err=" & ex.Message
            ' The inner exception message is appended because SDK errors often carry their detail
            ' there.
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
AccountModSubIIFExit:
        ' Every exit path, including success, the skip and the catch, passes through this debug
        ' log.
        fnDebug("Account Mod Sub IIF Exit " & AccountModSubIIF & " " & pOutReason, 5, False, True, True, False, "")
        Exit Function
    End Function


    Function DoAccountCommonIIFNotUsed(ByVal pObj As Object, ByRef pNdxAR() As Int16, ByVal pName As String, ByRef pType As String, Optional ByRef pAccNum As String = "") As Boolean
        Dim actT As Intuit.Ipp.Data.AccountTypeEnum
        Dim l_Hidden As String

        On Error GoTo DoError

        ' The IIF type codes are compared in upper case, so "exp" and "EXP" both map to Expense.
        Select Case UCase(pType)
            Case "BANK"
                actT = AccountTypeEnum.Bank
            Case "INCOME", "INC"
                actT = AccountTypeEnum.Income

            Case "EXPENSE", "EXP"
                actT = AccountTypeEnum.Expense
            Case "AR"
                actT = AccountTypeEnum.AccountsReceivable
            Case "OCASSET"
                actT = AccountTypeEnum.OtherCurrentAsset
            Case "AP"
                actT = AccountTypeEnum.AccountsPayable
            Case "OASSET"
                actT = AccountTypeEnum.OtherAsset
            Case "CCARD"
                actT = AccountTypeEnum.CreditCard
            Case "OCLIAB", "LIABILITY"
                actT = AccountTypeEnum.OtherCurrentLiability
            Case "LTLIAB"
                actT = AccountTypeEnum.LongTermLiability
            Case "COGS"
                actT = AccountTypeEnum.CostOfGoodsSold
            Case "NONPOSTING"
                actT = AccountTypeEnum.NonPosting
            Case "EQUITY"
                actT = AccountTypeEnum.Equity
            Case "FIXASSET"
                actT = AccountTypeEnum.FixedAsset
            Case "EXINC"
                actT = AccountTypeEnum.OtherIncome
            Case "EXEXP"
                actT = AccountTypeEnum.OtherExpense

            Case Else
                Msg = "Unknown Accnt Type " & pType & " Using BANK Rec=" & InCntWorkingOn
                DoErrorsNoReturnCancel(Msg, "WARNING" & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
                ' Return Nothing in a Boolean function yields False. Otherwise an unknown code is
                ' treated as Bank after the warning.
                If retB = MsgBoxResult.Cancel Then Return Nothing
                actT = AccountTypeEnum.Bank
        End Select

        QBOpen("", "", True, False, "", False, True, "")
        GetFldSNdxIfThere(l_Hidden, pgmFHIDDEN, True, False, Nothing)
        ' A hidden flag of "Y" makes the account inactive, and any other non-blank value makes it
        ' active. A blank flag leaves Active untouched.
        B = l_Hidden <> "Y"

        If l_Hidden <> "" Then
            aQBCom.QBSetVal(pObj.Active, B, False, False, False, True, False, "")
        End If


        ' The type is set on AccountAdd, not on pObj.
        AccountAdd.AccountType = actT
        ' ********************************************
        ' Serious flaw in sdk. This should be optional.
        '********
        If IsNothing(pAccNum) OrElse IsDBNull(pAccNum) OrElse pAccNum = "" Then
            ' With no explicit number, the record's account-number column is used only if that
            ' column exists (index above -1).
            If pNdxAR(pgmfACCNUM) > -1 Then
                aQBCom.QBSetVal(pObj.AcctNum, Flds(pNdxAR(pgmfACCNUM)), False, False, False, True, False, "")
            End If
        Else
            aQBCom.QBSetVal(pObj.AcctNum, pAccNum, False, False, False, True, False, "")
        End If

        ' Bank number, description and opening balance are copied from the record columns whose
        ' positions pNdxAR holds.
        ProductStuff.QBSetValFlds(pObj.BankNumber, pNdxAR(fBANKNUM), False, Nothing, False, False, False, "")

        ProductStuff.QBSetValFlds(pObj.Description, pNdxAR(pgmFDesc), False, Nothing, False, False, False, "")

        ProductStuff.QBSetValFlds(pObj.OpenBalance, pNdxAR(pgmFOBAmount), False, Nothing, False, False, False, "")

        DoAccountCommonIIFNotUsed = True
DoErrorExit:

        Exit Function
DoError:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Account Common iif err=" & Ern & " " & Erd
        ' In testing mode execution halts and Resume reruns the failing statement.
        If MyTesting Then Stop : Resume
        DoErrorsNoReturnCancel(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
        ' After reporting, control resumes at the exit label, so the function returns False.
        Resume DoErrorExit
    End Function

End Module
