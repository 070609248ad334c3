' Module helpers for an IIF importer that talk to a QuickBooks Online API wrapper, QBAPIV3Cl, to
' add a sales tax line to the transaction being built, look up accounts and add missing accounts.
' The functions share module state: the parsed fields of the current row (Flds, sNdxAR, tNdxAR),
' record counters (InCnt, InCntWorkingOn) and error scratch values (Ern, Erd, Msg). Failures are
' reported through the ByRef pOutReason text and a False result rather than exceptions. Each
' function with an error handler breaks into the debugger and retries the failing line when
' MyTesting is set.
Option Strict Off
Option Explicit On

Imports System.Diagnostics
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports BRIRORO

Partial Module qbCommon


    ''' <summary>
    ''' Adds one tax line through QBAPIV3Cl using pItem and pAmt. Most optional parameters are
    ''' accepted but not read here. The result is True whenever no runtime error occurs, including
    ''' when no line was added because the amount was empty or zero.
    ''' </summary>
    Public Function TrnsSalesTaxLineAddSub(pObj As Object, pName As String, Optional ByVal pDate As String = "",
                                         Optional ByVal pItem As String = "", Optional ByVal pQty As String = "", Optional ByVal pPrice As String = "", Optional ByVal pAmt As String = "",
                                         Optional ByVal pDesc As String = "", Optional ByVal pDoTax As Boolean = True, Optional ByVal pPending As String = "",
                                         Optional ByVal pShipMethod As String = "", Optional ByVal pTemplate As String = "", Optional ByVal pRep As String = "",
                                         Optional ByVal pClass As String = "", Optional ByVal pClassListID As String = "",
                                         Optional ByVal pLineClass As String = "", Optional ByVal pLineClassListID As String = "",
                                         Optional ByVal pServiceDate As String = "", Optional ByVal pGroup As Boolean = False, Optional ByVal pAccnt As String = "",
                                         Optional ByRef pOutReason As String = "") As Boolean

        Dim vTaxItem As String = pItem
        Dim vUnitPrice As String
        Dim vAmnt As String
        Dim vPriceLvl As String
        Dim vFmtAmnt As String

        On Error GoTo ERH

        ' retB is shared module state and is reset on each call.
        retB = 0
        pOutReason = ""

        fnDebug("Trns Sales Tax Line Add Sub entered," & pName & "," & pDate, 5, False, True, True, False, "")

        GetIfThere(vUnitPrice, sNdxAR, pgmfPRICE, Flds, False, 0, False, True, True, "")
        GetIfThere(vAmnt, sNdxAR, pgmfAMOUNT, Flds, False, 0, False, True, True, "")
        GetIfThere(vPriceLvl, sNdxAR, pgmfClass, Flds, False, 0, False, True, True, "")

        ' Val returns 0 for text that is not a number, so "abc" or "0.00" adds no line. For
        ' "12.5", the value 12.5 is formatted with CurrencyPurchaseFormat before it is passed on.
        If pAmt <> "" Then
            If Val(pAmt) <> 0 Then
                vFmtAmnt = Format$(Val(pAmt), CurrencyPurchaseFormat)
                QBAPIV3Cl.QBAPITaxLineAdd(vTaxItem, vFmtAmnt, "", "", False, pOutReason)
            End If
        End If

        TrnsSalesTaxLineAddSub = True

RETFn:
        Exit Function

ERH:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Trans Sales Tax Line Add Sub Err=" & Ern & " " & Erd
        If MyTesting Then Debugger.Break() : Resume
        ' The record number in the message is InCnt minus one.
        Msg = "An error occurred preventing the processing of this transactions, rec#" & InCnt - 1 & vbCrLf & Msg
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt - 1 & vbTab & pName & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        ' Resuming at RETFn leaves the function result at its default of False, with pOutReason
        ' holding the error text.
        Resume RETFn
    End Function

    ''' <summary>
    ''' Returns False whatever arguments are passed. The ByRef parameters are left unchanged.
    ''' </summary>
    Public Function CheckAccountBoundsXX( _
            Optional ByRef pNew As Boolean = False, Optional ByRef pInitVal As Integer = 2000, Optional ByRef pIncrVal As Integer = 1000, _
            Optional ByRef pVal As Integer = -33, Optional ByRef pForceReDim As Boolean = False) As Boolean

        Return False

    End Function

    ''' <summary>
    ''' No branch assigns the result, so the function returns False for every reason text.
    ''' </summary>
    Public Function HandleQBAPIErrors(ByVal pReason As String, Optional ByRef pOutReason As String = "") As Boolean

        Select Case UCase(pReason)
            Case ""

            Case Else
                If pReason.Contains("ACCOUNT NOT FOUND") Then

                End If
        End Select

    End Function


    ''' <summary>
    ''' Returns -3 for an empty name. Otherwise it returns whatever index QBAPIV3Cl.GetAccountNdx
    ''' gives for the trimmed, uppercased name, filtered by pActiveStr ("true" by default).
    ''' </summary>
    Public Function GetAccntNdx(ByVal pName As String, Optional ByVal pAccntNum As String = "", Optional ByVal pActiveStr As String = "true", Optional ByRef pOutReason As String = "") As Integer

        Dim vAns As Integer = 0
        Dim vUNDid As String = ""

        If pName = "" Then
            Return -3
        End If

        pName = pName.Trim.ToUpper()

        Dim vAcntNum As String = Trim(pAccntNum)

        ' A name such as "4000 · SALES" is split on the middle dot into the shared sAR array, and
        ' the trimmed text before the dot is kept in vAcntNum. The lookup below is still given
        ' pName and pAccntNum.
        If pName.Contains("·") Then
            sAR = Split(pName, "·")
            vAcntNum = sAR(0).Trim
        End If

        Return QBAPIV3Cl.GetAccountNdx(pName, False, "", True, pAccntNum, CType(-3, AccountTypeEnum), False, AccountTypeEnum.Bank, True, "", "", Nothing, pActiveStr, False, False, False, False, False, pOutReason)

    End Function

    ''' <summary>
    ''' Adds an Account object returned by the API to the account arrays held by QBAPIV3Cl. The
    ''' index counters are logged on entry and on exit so the growth of each array can be traced.
    ''' </summary>
    Public Function AddAccntToAR(pAccountRet As Intuit.Ipp.Data.Account, Optional ByRef pOutReason As String = "") As Boolean

        On Error GoTo ERH

        fnDebug("Acc Accnt To AR Entry andx=" & QBAPIV3Cl.AccountNdx & " BNdx=" & QBAPIV3Cl.AccountBanksNdx _
                & " ArNdx=" & QBAPIV3Cl.AccountARsNdx & " ApNdx=" & QBAPIV3Cl.AccountAPsNdx & " ApNdx=" & QBAPIV3Cl.AccountCreditCardsNdx, 5, False, True, True, False, "")

        ' A Nothing account yields False with a reason, but the exit logging still runs.
        If pAccountRet Is Nothing Then
            pOutReason = "Accnt is nothing "
            GoTo RETFn
        End If

        AddAccntToAR = QBAPIV3Cl.AddToAccountArrayFromObj(pAccountRet, True, True, pOutReason)

RETFn:
        fnDebug("Acc Accnt To AR Exit andx=" & QBAPIV3Cl.AccountNdx & " BNdx=" & QBAPIV3Cl.AccountBanksNdx _
                & " ArNdx=" & QBAPIV3Cl.AccountARsNdx & " ApNdx=" & QBAPIV3Cl.AccountAPsNdx & " ApNdx=" & QBAPIV3Cl.AccountCreditCardsNdx, 5, False, True, True, False, "")
        Exit Function

ERH:
        Ern = Err.Number : Erd = Err.Description
        pOutReason = "Add Accnt To AR err=" & Ern & " " & Erd
        If MyTesting Then Debugger.Break() : Resume
        ' The user can continue, terminate or cancel. The result then stays False.
        DoErrorsNoReturnStdCancel(pOutReason, "CRITICAL", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")
        Resume RETFn
    End Function

    ''' <summary>
    ''' Picks an account type from the current row kind and its transaction type, then creates the
    ''' account only when dynamic account adding is enabled on the main form. The account name is
    ''' pName. The row kind and fields are read from the shared Flds array.
    ''' </summary>
    Public Function AddAccntByTrns(ByVal pName As String, pFlds() As String, Optional ByRef pOutReason As String = "") As Boolean

        Dim whichndx As Integer = 0

        Dim vTrnsType As String
        Dim vAcntType As AccountTypeEnum = 0
        Dim vFld2 As String

        On Error GoTo ERH

        pOutReason = ""

        If pFlds Is Nothing OrElse pFlds.Length < 2 Then
            pOutReason = "No fields "
            GoTo RETFn
        End If

        GetFldTrnsNdxIfThere(vTrnsType, pgmfTRNSTYPE, True, B3)

        ' On an SPL row the account type follows the row's role. For example, a split in an
        ' Invoice becomes Income, and a split in a Check becomes Expense.
        If Flds(0).ToUpper = "SPL" Then
            GetFldSNdxIfThere(vFld2, pgmfACCNT, False, False, Nothing)

            Select Case vTrnsType
                ' The names in these Case lists are values that vTrnsType is compared against. Any
                ' type not listed keeps vAcntType at 0.
                Case Check, Cheque, BillPaymentCheck
                    vAcntType = AccountTypeEnum.Expense

                Case Invoice, TaxInvoice, SalesReceipt
                    vAcntType = AccountTypeEnum.Income

                Case Payment
                    vAcntType = AccountTypeEnum.AccountsReceivable

                Case Bill
                    vAcntType = AccountTypeEnum.AccountsPayable

                Case Else
                    whichndx = whichndx
            End Select
        ElseIf Flds(0).ToUpper = "TRNS" Then
            GetFldTrnsNdxIfThere(vFld2, pgmfACCNT, False, False)
            Select Case vTrnsType
                Case Check, Cheque, BillPaymentCheck
                    whichndx = whichndx

                Case Invoice, TaxInvoice, SalesReceipt
                    vAcntType = AccountTypeEnum.AccountsReceivable

                Case Bill
                    vAcntType = AccountTypeEnum.AccountsPayable

                Case Else
                    whichndx = whichndx
            End Select
        Else
            pOutReason = "Unknown type " & Flds(0) & " in Add Accnt By Trans"
            GoTo RETFn
        End If

        ' When the option is off, a missing account is reported as not found, with the row number
        ' from InCntWorkingOn, and the function returns False.
        If FormMain.chkDynaAddAccnts.Checked Then
            ' tNdxAR and AccountRet are shared module values passed into the add routine. A False
            ' result turns the reason into a message naming the account field, the transaction
            ' type and the record.
            If AccountAddSubIIF(tNdxAR, pName, "", "", vAcntType, "", "", "", AccountRet, Nothing, "", pOutReason) = False Then
                pOutReason = "Failed to add account " & vFld2 & " for " & vTrnsType & " " & Flds(0) & " Record#=" & InCntWorkingOn
                fnDebug("Add accnt by trans " & pOutReason, 5, False, True, True, False, "")
                GoTo RETFn
            End If
        Else

            pOutReason = "Account not found in QuickBooks Online " & pName & " row#=" & InCntWorkingOn
            GoTo RETFn
        End If

        AddAccntByTrns = True

RETFn:
        Exit Function

ERH:
        Ern = Err.Number : Erd = Err.Description
        pOutReason = "Add Accnt By Trns Err=" & Ern & " " & Erd
        If MyTesting Then Debugger.Break() : Resume
        ' This handler ends without a Resume, so the result stays False after the dialog.
        DoErrorsNoReturnCancelStop(pOutReason, "CRITICAL" & vbTab & InCnt & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
    End Function

End Module
