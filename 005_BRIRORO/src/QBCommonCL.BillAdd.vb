' Builds Intuit.Ipp.Data Bill and VendorCredit objects and the expense lines they carry by passing
' caller values to the QBAPI routines of this partial class. Each wrapper returns the Boolean
' result of the routine it calls. The header wrappers first call QBOpen and refuse to go further
' when both the vendor name and id are empty. Line wrappers append to the caller's List(Of Line)
' through that routine and log their exit through fnDebug. Failures fill the shared Ern, Erd and
' Msg fields, copy a readable message into pOutReason and report through DoErrorsNoReturn or
' DoErrorsNoReturnStd. Option Compare Text makes every string = and <> test below
' case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Imports Intuit.Ipp.Data

Partial Public Class QBCommonCL

#Region "Bills"

    ''' <summary>
    ''' Fills pBillAdd by reference through QBAPIBillAddSub and returns its result. The function
    ''' stays False when the vendor check fails or an exception is caught, and in either case
    ''' pOutReason says why. pAllowDupDocNum and pIncludeQueryParam go straight to the delegate,
    ''' which decides what they do.
    ''' </summary>
    Function BillAddSub(ByRef pBillAdd As Bill, Optional ByVal pName As String = "", Optional pListID As String = "", Optional ByVal pTxnDate As String = "",
                               Optional ByVal pRefNo As String = "", Optional ByVal pMemo As String = "", Optional ByVal pClass As String = "", Optional ByVal pClassListId As String = "",
                               Optional ByVal pTerms As String = "", Optional ByVal pTermsListId As String = "", Optional ByVal pCust As String = "", Optional ByVal pCustListId As String = "", Optional ByVal pToPrint As Object = Nothing,
                               Optional ByVal pAccntPayable As String = "", Optional ByVal pAccntPayableListId As String = "", Optional ByRef pRequestMsgSet As Object = Nothing, Optional ByVal pDueDate As String = "",
                        Optional pDepartment As String = "", Optional pDepartmentListId As String = "", Optional pAmt As String = "", Optional ByVal pAllowDupDocNum As Boolean = False, Optional ByVal pIncludeQueryParam As List(Of String) = Nothing, Optional ByRef pOutReason As String = "") As Boolean


        Dim iStatus As Integer = 0 '' 1 = open,2 = closed,3 = open was opened, 4 = open was closed, but is was open, <0 error codes
        Dim ipCompanyType As Integer = 0 '' 0 No, 1 Yes, 2 Limited Yes
        Dim iQBVersion As Integer = 0
        Dim iversion As Integer = 0
        Dim iMajor As Integer = 0
        Dim iMinor As Integer = 0

        Dim sVersion As String = ""
        Dim sMajor As String = ""
        Dim sMinor As String = ""
        Dim sBuild As String = ""
        Dim sAppVersion As String = ""
        Dim sUseB1 As String = ""
        Doing = "L"
        ' Sets the default result up front, so every early exit through L1 or the Catch block
        ' reports False unless the delegate has already set a value.
        BillAddSub = False
        Try
            Dim QBF As String = ""
            Dim pAutoOpen As Boolean = True
            Dim pClosing As Boolean = False
            Dim pCloseAg As String = ""
            Dim pReadOnly As Boolean = False
            ' The session is opened before the vendor check. A call with no vendor therefore still
            ' goes through QBOpen before it gives up.
            QBOpen(QBF, pAutoOpen, pClosing, pCloseAg, pReadOnly, True, "XML", "")
            ' Both values must be empty to fail. With pName = "ACME" and pListID = "", the check
            ' passes and the call goes ahead.
            If pName = "" And pListID = "" Then
                pOutReason = "Vendor name/id is missing "
                GoTo L1
            End If
            ' Whatever the delegate returns becomes the result. It may also overwrite pOutReason,
            ' which the exit log then shows.
            BillAddSub = QBAPIBillAddSub(pBillAdd, Nothing, pName, pTxnDate, pRefNo, Nothing, False, pMemo, Nothing, Nothing, Nothing, pClass, pClassListId, pDueDate, Nothing, Nothing, Nothing, Nothing,
                           pAccntPayable, pAccntPayableListId, False, Nothing, True, pDepartment, pDepartmentListId, pTerms, pTermsListId, Nothing, Nothing, 0, True, Nothing, Nothing, Nothing, pCust, pCust, False, pAmt, pAllowDupDocNum, pIncludeQueryParam, pOutReason)
        Catch ex As Exception
            ' Ern and Erd are shared fields, so the last failure stays visible to other members
            ' after this call returns.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Bill Add Sub Err=" & Err.Number & " " & ex.Message
            ' Adds the inner exception text, where the real cause of a wrapped failure often sits,
            ' to the reason handed back to the caller.
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            Dim sTrace As String = Right(ex.StackTrace, 10)
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try
' Both the normal path and the missing-vendor jump end here, so each call writes one exit trace
' with its result and reason.
L1:
        fnDebug("Bill Add Sub Exit " & BillAddSub & " " & pOutReason, 5, False, True, True, False, False)
    End Function

    ''' <summary>
    ''' Same flow as BillAddSub, but it uses On Error handling and returns the result of
    ''' QBAPIVendorCreditAddSub, with pOutVendorCreditAdd filled by reference.
    ''' </summary>
    Function VendorCreditAddSub(ByRef pOutVendorCreditAdd As VendorCredit, Optional ByVal pName As String = "", Optional pListID As String = "", Optional ByVal pTxnDate As String = "",
                               Optional ByVal pRefNo As String = "", Optional ByVal pMemo As String = "", Optional ByVal pClass As String = "", Optional ByVal pClassListId As String = "",
                               Optional ByVal pTerms As String = "", Optional ByVal pTermsListId As String = "", Optional ByVal pCust As String = "", Optional ByVal pCustListId As String = "", Optional ByVal pToPrint As Object = Nothing,
                               Optional ByVal pAccntPayable As String = "", Optional ByVal pAccntPayableListId As String = "", Optional ByRef pRequestMsgSet As Object = Nothing, Optional ByVal pDueDate As String = "",
                        Optional pDepartment As String = "", Optional pDepartmentListId As String = "", Optional ByRef pOutReason As String = "") As Boolean


        Dim iStatus As Integer = 0 '' 1 = open,2 = closed,3 = open was opened, 4 = open was closed, but is was open, <0 error codes
        Dim ipCompanyType As Integer = 0 '' 0 No, 1 Yes, 2 Limited Yes
        Dim iQBVersion As Integer = 0
        Dim iversion As Integer = 0
        Dim iMajor As Integer = 0
        Dim iMinor As Integer = 0

        Dim sVersion As String = ""
        Dim sMajor As String = ""
        Dim sMinor As String = ""
        Dim sBuild As String = ""
        Dim sAppVersion As String = ""
        Dim sUseB1 As String = ""
        On Error GoTo PROC_ERR
        ' A message set passed by the caller replaces the shared RequestMsgSet before the session
        ' is opened. When the argument is Nothing, the current shared value is left as is.
        If IsNothing(pRequestMsgSet) = False Then RequestMsgSet = pRequestMsgSet
        Doing = "L"
        Dim QBF As String = ""
        Dim pAutoOpen As Boolean = True
        Dim pClosing As Boolean = False
        Dim pCloseAg As String = ""
        Dim pReadOnly As Boolean = False
        QBOpen(QBF, pAutoOpen, pClosing, pCloseAg, pReadOnly, True, "XML", "")
        ' When the vendor is missing, the function result is never assigned and so stays False.
        ' Only pOutReason records the reason.
        If pName = "" And pListID = "" Then
            pOutReason = "Vendor name/id is missing "
        Else
            VendorCreditAddSub = QBAPIVendorCreditAddSub(pOutVendorCreditAdd, Nothing, pName, pTxnDate, pRefNo, Nothing, False, Nothing, Nothing, Nothing, Nothing, pClass, pClassListId, pDueDate, Nothing, Nothing, Nothing, Nothing,
                           Nothing, Nothing, False, Nothing, True, pDepartment, pDepartmentListId, pTerms, pTermsListId, Nothing, Nothing, 0, True, Nothing, Nothing, Nothing, pCust, pCust, False, pOutReason)
        End If
L1:
        QBF = "VendorCredit Add Sub Exit " & VendorCreditAddSub & " " & pOutReason
        fnDebug(QBF, 5, False, True, True, False, False)
        Exit Function
' Anything raised after On Error, QBOpen and the delegate included, lands here with Err still set.
PROC_ERR:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "VendorCredit Add Sub Err=" & Ern & " " & Erd & " " & WhereAt
        ' In testing mode the debugger stops, and Resume then runs the failing statement again.
        ' The error therefore repeats until the cause is dealt with while paused.
        If MyTesting Then
            Debugger.Break()
            Resume
        ElseIf Ern = qbErrNotInVer Or Ern = 438 Then
            Resume Next
        Else
            Msg = "An internal error has prevented this transactions from being imported" & vbCrLf & Msg
            pOutReason = Msg
            DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End If
        ' In a Boolean function, Return Nothing yields False, so the reported error path always
        ' ends with a False result.
        Return Nothing
    End Function


    ''' <summary>
    ''' Adds one account-based expense line to pLineAR through QBAPIAccountBasedExpenseLineAdd. The
    ''' pOutIn… ids are passed by reference, so ids known before the call go in and ids resolved by
    ''' the callee come back.
    ''' </summary>
    Function ExpenseLineAddSub(pAmt As String, ByRef pLineAR As List(Of Line), Optional pDesc As String = "", Optional pAccnt As String = "", Optional ByRef pOutInAccountId As String = "",
                        Optional ByVal pClass As String = "", Optional ByRef pOutInClassID As String = "",
                        Optional ByVal pCust As String = "", Optional ByRef pOutInCustID As String = "", Optional pVend As String = "", Optional ByRef pOutInVendID As String = "", Optional ByRef pBillable As String = "",
                        Optional ByVal pAddObj As Object = Nothing,
                        Optional ByRef pOutReason As String = "") As Boolean


        Dim iStatus As Integer = 0 '' 1 = open,2 = closed,3 = open was opened, 4 = open was closed, but is was open, <0 error codes
        Dim ipCompanyType As Integer = 0 '' 0 No, 1 Yes, 2 Limited Yes
        Dim iQBVersion As Integer = 0
        Dim iversion As Integer = 0
        Dim iMajor As Integer = 0
        Dim iMinor As Integer = 0

        Dim sVersion As String = ""
        Dim sMajor As String = ""
        Dim sMinor As String = ""
        Dim sBuild As String = ""
        Dim sAppVersion As String = ""
        Dim sUseB1 As String = ""
        On Error GoTo PROC_ERR
        Dim QBF As String = ""
        ' Unlike the header wrappers, this one also logs on entry, so a missing exit trace shows
        ' the call never got back.
        QBF = "Expense Line Add Sub Entry "
        fnDebug(QBF, 5, False, True, True, False, False)
        ExpenseLineAddSub = QBAPIAccountBasedExpenseLineAdd(pLineAR, pAmt, pAccnt, pOutInAccountId, pDesc, Nothing, Nothing, pClass, pOutInClassID, pCust, pOutInCustID, pVend, pOutInVendID, Nothing, Nothing, False, Nothing, Nothing, pOutReason)
L0:
        QBF = "Expense Line Add Sub Exit " & ExpenseLineAddSub & " " & pOutReason
        fnDebug(QBF, 5, False, True, True, False, False)
        Exit Function
PROC_ERR:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Expense Line Add Sub Err=" & Ern & " " & Erd & " " & WhereAt
        ' In testing mode the function returns its current value right after the break, so the
        ' exit trace at L0 is not written.
        If MyTesting Then
            Debugger.Break()
            Return ExpenseLineAddSub
            Resume
        Else
            Msg = "An internal error has prevented this transactions from being imported" & vbCrLf & Msg
            pOutReason = Msg
            DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End If
        ' Resume L0 clears the error state and reruns the exit trace, which records the failure
        ' message now held in pOutReason.
        Resume L0
    End Function

    ''' <summary>
    ''' Adds one line to pLineAR and picks either an item-based or an account-based expense line.
    ''' pName, pDate, pTaxAmt, pIsGroup and pObj are accepted but not read here.
    ''' </summary>
    Function CreditCardLineAddSub(ByRef pLineAR As List(Of Line), ByVal pName As String, Optional ByVal pDate As String = "", Optional ByVal pItem As String = "", Optional ByRef pListID As String = "",
                      Optional ByVal pQty As String = "", Optional ByRef pCost As String = "",
                      Optional ByVal pAmt As String = "", Optional pDesc As String = "", Optional ByRef pCust As String = "", Optional ByRef pOutInCustListId As String = "", Optional ByVal pClass As String = "", Optional ByRef pOutInClassListId As String = "", Optional ByVal pMemo As String = "",
                       Optional ByVal pAccnt As String = "", Optional ByRef pOutInAccntId As String = "", Optional ByVal pTaxCode As String = "", Optional pTaxAmt As String = "", Optional ByRef pOutORLineAdd As Object = Nothing, Optional ByRef pOutLineAdd As Object = Nothing, Optional pIsGroup As Boolean = False,
            Optional pDescOnly As Boolean = False,
            Optional pClear As Boolean = False, Optional ByVal pObj As Object = Nothing, Optional ByVal pBillable As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim ipCompanyType As Integer = 0 '' 0 No, 1 Yes, 2 Limited Yes
        Dim iversion As Integer = 0
        Dim iMajor As Integer = 0
        Dim iMinor As Integer = 0
        Dim sVersion As String = ""
        Dim sMajor As String = ""
        Dim sMinor As String = ""
        Dim sBuild As String = ""

        ' bAdd is passed to whichever callee runs and starts as False for each call.
        Dim bAdd As Boolean = False

        ' Clears any reason left from an earlier call, so the exit trace and the caller see only
        ' this call's outcome.
        pOutReason = ""
        On Error GoTo PROC_ERR
        If Item = "" And pAccnt = "" And pDescOnly = False Then
        End If
        ' The branch tests the class-level Item value, but the item-based call passes pItem and
        ' pListID. When Item is empty, the account branch runs with pAccnt and pOutInAccntId.
        If Item <> "" Then
            '' we add based off of an item second in case we already tried but it should still work with the same input values
            CreditCardLineAddSub = QBAPIAddItemBasedExpenseLine(pLineAR, pItem, pListID, pDesc, pCost, pQty, pAmt, Nothing, pTaxCode, Nothing, pClass, pOutInClassListId, Nothing, Nothing, Nothing, Nothing, pCust, pOutInCustListId, pClear, pBillable, bAdd, pOutReason)
        Else
            ' Here the customer slots are Nothing, so pCust and pOutInCustListId only reach the
            ' callee in the item-based branch.
            CreditCardLineAddSub = QBAPIAccountBasedExpenseLineAdd(pLineAR, pAmt, pAccnt, pOutInAccntId, pDesc, pTaxCode, Nothing, pClass, pOutInClassListId, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, pClear, pBillable, bAdd, pOutReason)
        End If
L0:
        fnDebug("Credit Card Line Add Sub Exit " & CreditCardLineAddSub & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function
PROC_ERR:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Credit Card Line Add Sub Err=" & Ern & " " & Erd & " " & WhereAt
        ' In testing mode the current result is returned right after the break, which skips the
        ' exit trace.
        If MyTesting Then
            Debugger.Break()
            Return CreditCardLineAddSub
            Resume
        Else
            Msg = "An internal error has prevented this transactions from being imported" & vbCrLf & Msg
            pOutReason = Msg
            DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End If
        ' Going back to L0 gives the error path the same exit trace as the normal path, with
        ' pOutReason now holding the error message.
        Resume L0
    End Function

    ''' <summary>
    ''' Same item-or-account choice as CreditCardLineAddSub, used for credit lines on the same
    ''' List(Of Line) and with the same parameters.
    ''' </summary>
    Function CreditCardCreditLineAddSub(ByRef pLineAR As List(Of Line), ByVal pName As String, Optional ByVal pDate As String = "", Optional ByVal pItem As String = "", Optional ByRef pListID As String = "",
                      Optional ByVal pQty As String = "", Optional ByRef pCost As String = "",
                      Optional ByVal pAmt As String = "", Optional pDesc As String = "", Optional ByRef pCust As String = "", Optional ByRef pOutInCustListId As String = "", Optional ByVal pClass As String = "", Optional ByRef pOutInClassListId As String = "", Optional ByVal pMemo As String = "",
                       Optional ByVal pAccnt As String = "", Optional ByRef pOutInAccntId As String = "", Optional ByVal pTaxCode As String = "", Optional pTaxAmt As String = "", Optional ByRef pOutORLineAdd As Object = Nothing, Optional ByRef pOutLineAdd As Object = Nothing, Optional pIsGroup As Boolean = False,
            Optional pDescOnly As Boolean = False,
            Optional pClear As Boolean = False, Optional ByVal pObj As Object = Nothing, Optional ByVal pBillable As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim ipCompanyType As Integer = 0 '' 0 No, 1 Yes, 2 Limited Yes
        Dim iversion As Integer = 0
        Dim iMajor As Integer = 0
        Dim iMinor As Integer = 0
        Dim sVersion As String = ""
        Dim sMajor As String = ""
        Dim sMinor As String = ""
        Dim sBuild As String = ""

        Dim bAdd As Boolean = False

        ' Clears pOutReason so that a reason left by an earlier line cannot appear on this one.
        pOutReason = ""
        On Error GoTo PROC_ERR
        If Item = "" And pAccnt = "" And pDescOnly = False Then
        End If
        If Item <> "" Then
            '' we add based off of an item second in case we already tried but it should still work with the same input values
            CreditCardCreditLineAddSub = QBAPIAddItemBasedExpenseLine(pLineAR, pItem, pListID, pDesc, pCost, pQty, pAmt, Nothing, pTaxCode, Nothing, pClass, pOutInClassListId, Nothing, Nothing, Nothing, Nothing, pCust, pOutInCustListId, pClear, pBillable, bAdd, pOutReason)
        Else
            ' Unlike the other wrappers, this account branch fills the description slot with
            ' pMemo, and pDesc is not sent. A caller that wants text on the line must supply
            ' pMemo.
            CreditCardCreditLineAddSub = QBAPIAccountBasedExpenseLineAdd(pLineAR, pAmt, pAccnt, pOutInAccntId, pMemo, pTaxCode, Nothing, pClass, pOutInClassListId, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, pClear, pBillable, bAdd, pOutReason)
        End If
L0:
        fnDebug("Credit Card Credit Line Add Sub Exit " & CreditCardCreditLineAddSub & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function
PROC_ERR:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Credit Card Credit Line Add Sub Err=" & Ern & " " & Erd & " " & WhereAt
        If MyTesting Then
            Debugger.Break()
            Return CreditCardCreditLineAddSub
            Resume
        Else
            Msg = "An internal error has prevented this transactions from being imported" & vbCrLf & Msg
            pOutReason = Msg
            DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End If
        ' The error path, like the normal one, ends with the exit trace at L0, and the result
        ' stays at whatever was assigned before the failure.
        Resume L0
    End Function
#End Region


End Class
