' Builds bill-payment objects from the Intuit IPP data library in memory: one function fills a
' BillPayment header (vendor, AP and bank accounts, pay type, amount, date, check or credit-card
' detail) and another appends payment Lines to a list the caller holds. Neither function submits
' the objects; they resolve names to IDs through the shared lookup helpers and arrays, then fill
' fields. Both rely on the class-level theContext and attempt housekeeping while it is Nothing,
' and QBAPIQBClose resets it along with the OAuth profile state. A further helper records a
' returned PaymentMethod into parallel arrays and a keyed collection. Each function reports
' failures as text in pOutReason and logs its exit through fnDebug.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports System.Web

Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Security


Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Fills pOutBillPayment, creating it when Nothing, and returns True only after every required
    ''' part resolved; otherwise it returns False with the cause in pOutReason. The bank and AP
    ''' account IDs are ByRef inputs and outputs: an empty ID is looked up from its name and written
    ''' back, so the caller can reuse it on the next call. For vendor, bank account and AP account,
    ''' name or ID may be given, but at least one of each pair is needed.
    ''' </summary>
    Public Shared Function QBAPIBillPaymentAddSub(ByRef pOutBillPayment As BillPayment,
                                             pPayType As BillPaymentTypeEnum,
                             Optional pAmtStr As String = "",
                             Optional pVendor As String = Nothing,
                             Optional pVendorId As String = Nothing,
                             Optional pAccntBank As String = Nothing, Optional ByRef pOutInAccntBankID As String = Nothing,
                             Optional pAccntAccPay As String = Nothing, Optional ByRef pOutInAccntAccPayID As String = Nothing,
                             Optional pDepartment As String = Nothing, Optional pDepartmentId As String = Nothing,
                             Optional pTxnDate As String = Nothing,
                             Optional pDocNum As String = Nothing,
                             Optional pDoLineTest As Boolean = False,
                             Optional pPrivateNote As String = Nothing,
                             Optional pClass As String = Nothing, Optional ByRef pOutInClassID As String = Nothing,
                             Optional pAddrAR() As String = Nothing,
                             Optional pSparse As Boolean = False,
                             Optional pAllowDupDocNum As Boolean = False,
                             Optional pIncludeQueryParam As List(Of String) = Nothing,
                             Optional pPrintStatus As Intuit.Ipp.Data.PrintStatusEnum = CType(-1, PrintStatusEnum),
                             Optional ByRef pOutReason As String = "") As Boolean

        Dim lAt As Integer = 0
        Dim lDateVal As Date
        Dim lS As String = ""
        Dim lReply As Boolean = False
        Dim lService As DataService = Nothing
        Dim lOk As Boolean

        Const cAction As String = "AB API BillPayment Add Sub"

        pOutReason = ""

        Dim lCompany As String = ""
        Dim lUser As String = ""
        Dim lPwd As String = ""
        Dim lToken As String = ""
        Dim lAuth2Token As String = ""

        ' Any runtime error, including an index past the end of pAddrAR, jumps to ErrHandler,
        ' which outside testing resumes at BailOut and returns False.
        On Error GoTo ErrHandler

        'Initialize the context for entire session for both Add and Sub
        If pOutBillPayment Is Nothing Then
            pOutBillPayment = New BillPayment
        End If

        ' Housekeeping is attempted only while theContext is Nothing; QBAPIQBClose sets it back to
        ' Nothing. A failure here returns without the BailOut exit log.
        If theContext Is Nothing Then
            If Not QBAPIHouseKeeper(lCompany, lUser, lPwd, lToken, lAuth2Token, theContext, lService, False, Nothing, pOutReason) Then
                pOutReason = " Initialization failed "
                Return False
            End If
        End If


        ' In VB string comparison Nothing equals "", so optional arguments left out count as empty
        ' here and in the later ID checks.
        If pVendor = "" AndAlso pVendorId = "" Then
            pOutReason = "Vendor Missing "
            GoTo BailOut
        End If

        ' The Include list lives on the shared context and persists across calls, so it is set or
        ' cleaned every time. When duplicates are allowed and no list is given,
        ' "allowduplicatedocnum" is added unless already present. A caller's list replaces Include
        ' as given. When neither is requested, an "allowduplicatedocnum" left from an earlier call
        ' is removed so it does not carry into this one.
        If pAllowDupDocNum OrElse
                     pIncludeQueryParam IsNot Nothing Then
            If pIncludeQueryParam Is Nothing Then
                If pAllowDupDocNum AndAlso pIncludeQueryParam Is Nothing _
                   AndAlso (theContext.Include Is Nothing OrElse Not theContext.Include.Contains("allowduplicatedocnum")) Then
                    pIncludeQueryParam = New List(Of String)
                    pIncludeQueryParam.Add("allowduplicatedocnum")
                    theContext.Include = pIncludeQueryParam
                End If
            Else
                theContext.Include = pIncludeQueryParam
            End If
        Else
            If Not pAllowDupDocNum AndAlso
               theContext.Include IsNot Nothing AndAlso
               theContext.Include.Contains("allowduplicatedocnum") Then
                ' A single entry is cleared outright; with several entries only that one is
                ' removed by position, keeping the other include values.
                If theContext.Include.Count = 1 Then
                    theContext.Include.Clear()
                ElseIf theContext.Include.Count > 1 Then
                    lAt = theContext.Include.IndexOf("allowduplicatedocnum")
                    If lAt < 0 Then
                        lS = cAction & " - ******  Unable to clear allowduplicatedocnum " & CStr(lAt)
                        fnDebug(lS, 5, False, True, True, False, False)
                    Else
                        theContext.Include.RemoveAt(lAt)
                    End If

                End If
            End If
        End If


        Dim commonService As New  _
               Intuit.Ipp.QueryFilter.QueryService(Of TaxCode)(theContext)

        ' These two checks return False directly and skip the BailOut exit log.
        If aIsNil(pAccntBank) AndAlso aIsNil(pOutInAccntBankID) Then
            pOutReason = "Bank Account is missing"
            Return lReply
        End If

        If aIsNil(pAccntAccPay) AndAlso aIsNil(pOutInAccntAccPayID) Then
            pOutReason = "Account is missing"
            Return lReply
        End If

        pOutBillPayment.sparse = pSparse
        pOutBillPayment.sparseSpecified = True

        ' For example, with pAccntAccPay set and pOutInAccntAccPayID empty, the lookup yields an
        ' index into the parallel account arrays; both the ID and the full name are taken from
        ' that slot, so the reference carries the stored full name rather than the caller's
        ' spelling.
        If pOutInAccntAccPayID = "" Then
            lAt = GetAccountNdx(pAccntAccPay, False, pOutInAccntAccPayID, True, "", CType(-3, AccountTypeEnum), False, AccountTypeEnum.Bank, True,
                                pOutInAccntAccPayID, "", Nothing, "true", False, False, False, False, False, pOutReason)
            If lAt < 0 Then
                pOutReason = "AP Account not found " & pAccntAccPay & " " & pOutReason
                GoTo BailOut
            End If
            pOutInAccntAccPayID = AccountIDAR(lAt)
            pAccntAccPay = AccountFNAR(lAt)
        End If

        Dim lReference As New ReferenceType
        lReference.name = pAccntAccPay
        lReference.Value = pOutInAccntAccPayID
        pOutBillPayment.APAccountRef = lReference


        If pOutInAccntBankID = "" Then
            lAt = GetAccountNdx(pAccntBank, False, pOutInAccntBankID, True, "", CType(-3, AccountTypeEnum), False, AccountTypeEnum.Bank, True,
                                pOutInAccntBankID, "", Nothing, "true", False, False, False, False, False, pOutReason)
            If lAt < 0 Then
                pOutReason = "AP Account not found " & pAccntBank & " " & pOutReason
                GoTo BailOut
            End If
            pOutInAccntBankID = AccountIDAR(lAt)
            pAccntBank = AccountFNAR(lAt)
        End If

        ' Only the vendor ID is filled by the lookup; the reference keeps the name as passed, and
        ' since pVendorId is ByVal the resolved ID does not reach the caller.
        If pVendorId = "" Then
            lAt = GetVendorNdx(pVendor, False, True, pVendorId, ProductCommonHdr.pgmFCCRAVSStreet, Nothing, pVendorId, "", pOutReason)
            If lAt < 0 Then
                pOutReason = "Vendor not found " & pVendor & " " & pOutReason
                GoTo BailOut
            End If
        End If

        Dim lVendorRef As New ReferenceType
        lVendorRef.name = pVendor
        lVendorRef.Value = pVendorId
        pOutBillPayment.VendorRef = lVendorRef

        pOutBillPayment.PayType = pPayType
        pOutBillPayment.PayTypeSpecified = True

        ' An empty amount leaves TotalAmt unspecified; a non-numeric amount such as "12,x" fails
        ' TryParse and aborts.
        If pAmtStr <> "" Then
            lOk = Decimal.TryParse(pAmtStr, pOutBillPayment.TotalAmt)
            If Not lOk Then
                pOutReason = "Amount is invalid  amt=" & pAmtStr
                GoTo BailOut
            End If
            pOutBillPayment.TotalAmtSpecified = True
        End If

        If pPayType = BillPaymentTypeEnum.Check Then
            Dim lBillPaymentCheck As New BillPaymentCheck
            lBillPaymentCheck.BankAccountRef = New ReferenceType With {.name = pAccntBank, .Value = pOutInAccntBankID}

            Dim lChkPayment As New CheckPayment
            lChkPayment.BankName = pAccntBank
            QBSetVal(lChkPayment.CheckNum, pDocNum, False, False, False, True, False, -4, "")
            lBillPaymentCheck.CheckDetail = lChkPayment

            ' The default pPrintStatus is -1 cast to the enum and means "not given"; only a status
            ' of 0 or above is set and marked specified.
            If pPrintStatus > -1 Then
                lBillPaymentCheck.PrintStatus = pPrintStatus
                lBillPaymentCheck.PrintStatusSpecified = True
            Else
                lBillPaymentCheck.PrintStatusSpecified = False
            End If

            ' pAddrAR is read by position: slots 0 to 4 are address lines, 13 city, 14 subdivision
            ' code, 15 postal code and 16 country code, so the array needs at least 17 elements; a
            ' shorter one raises an error that ends in BailOut. iAD is not local and is reset to 0
            ' here before stepping through the lines.
            If pAddrAR Is Nothing Then
            Else
                If lBillPaymentCheck.PayeeAddr Is Nothing Then lBillPaymentCheck.PayeeAddr = New PhysicalAddress
                iAD = 0
                lBillPaymentCheck.PayeeAddr.Line1 = pAddrAR(iAD)
                iAD += 1
                lBillPaymentCheck.PayeeAddr.Line2 = pAddrAR(iAD)
                iAD += 1
                lBillPaymentCheck.PayeeAddr.Line3 = pAddrAR(iAD)
                iAD += 1
                lBillPaymentCheck.PayeeAddr.Line4 = pAddrAR(iAD)
                iAD += 1
                lBillPaymentCheck.PayeeAddr.Line5 = pAddrAR(iAD)
                iAD += 1
                lBillPaymentCheck.PayeeAddr.City = pAddrAR(13)
                lBillPaymentCheck.PayeeAddr.CountrySubDivisionCode = pAddrAR(14)
                lBillPaymentCheck.PayeeAddr.CountryCode = pAddrAR(16)
                lBillPaymentCheck.PayeeAddr.PostalCode = pAddrAR(15)
            End If

            pOutBillPayment.AnyIntuitObject = lBillPaymentCheck
        Else

            ' The credit-card branch always parses pAmtStr, so unlike the check branch it needs an
            ' amount: an empty string fails TryParse and the call returns False.
            Dim lBillPaymentCC As New CreditCardPayment

            lBillPaymentCC.CreditChargeInfo = New CreditChargeInfo
            lOk = Decimal.TryParse(pAmtStr, lBillPaymentCC.CreditChargeInfo.Amount)
            lBillPaymentCC.CreditChargeInfo.AmountSpecified = lOk
            If Not lOk Then
                pOutReason = "Check amount is invalid " & pAmtStr
                GoTo BailOut
            End If

            pOutBillPayment.AnyIntuitObject = lBillPaymentCC
        End If

        ' The date is parsed with the current culture's rules; an unparseable value returns False
        ' directly, without the exit log.
        If pTxnDate <> "" Then
            lOk = Date.TryParse(pTxnDate, lDateVal)
            If Not lOk Then
                pOutReason = "Invalid TxnDate " & pTxnDate
                Return lReply
            End If
            pOutBillPayment.TxnDate = lDateVal
            pOutBillPayment.TxnDateSpecified = True
        End If

        QBSetVal(pOutBillPayment.PrivateNote, pPrivateNote, False, False, False, True, False, -4, "")

        lReply = True
' Reached on success, on validation failures and after ErrHandler; lReply is True only when every
' step above finished.
BailOut:
        lS = cAction & " Exit " & CStr(lReply) & " " & pOutReason


        fnDebug(lS, 5, False, True, True, False, False)

        Return lReply

' Outside testing the error text is kept in pOutReason and control resumes at BailOut, so the call
' returns False. With MyTesting set, execution stops in the debugger and L picks how to continue:
' 0 retries the failing line, 1 returns False, 2 moves to the next line.
ErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = cAction & " Err= " & CStr(Ern) & " " & Erd
        If MyTesting Then
            L = 0
            Stop
            Select Case L
                Case 0
                    Resume
                Case 1
                    Return False
                Case 2
                    Resume Next
            End Select
        End If
        Resume BailOut

    End Function

    ''' <summary>
    ''' Builds one payment Line and appends it to pLineAR, which is created when Nothing, and
    ''' returns True once the line is added. A line is either linked to an earlier transaction
    ''' through pLinkedLstTrns or is a plain PaymentLineDetail line. At least an account name, an
    ''' account ID or a linked transaction is required. Resolved account and class IDs are written
    ''' back through the ByRef parameters.
    ''' </summary>
    Public Shared Function QBAPIBillPaymentLineAddSub(ByRef pBillPayment As BillPayment,
                                                 ByRef pLineAR As List(Of Line),
                                                 pAmtDec As Decimal,
                             Optional pAccount As String = "",
                             Optional ByRef pOutInAccountID As String = Nothing,
                             Optional pMemo As String = Nothing,
                             Optional pCheckNo As String = Nothing,
                             Optional pClass As String = "",
                             Optional ByRef pOutInClassId As String = "",
                             Optional ByRef pLinkedLstTrns As Object = Nothing,
                             Optional ByRef pLinkedLstTrnsListOf As List(Of Object) = Nothing,
                             Optional ByRef pOutReason As String = "") As Boolean
        Dim lAt As Integer = 0
        Dim lCustomType As String = ""
        Dim lCustomStr As String = ""
        Dim lReply As Boolean = False
        Dim lCompany As String = ""
        Dim lUser As String = ""
        Dim lPwd As String = ""
        Dim lToken As String = ""
        Dim lAuth2Token As String = ""
        Dim lService As DataService = Nothing
        Dim lContext As ServiceContext = Nothing

        Const cAction As String = "AB API BillPayment Line Add Sub"

        On Error GoTo ErrHandler

        pOutReason = ""

        Dim lS As String = cAction & " Entered amt=" & CStr(pAmtDec) &
                                     " Accnt=" & pAccount & "/" & pOutInAccountID
        fnDebug(lS, 5, False, True, True, False, False)

        If pLineAR Is Nothing Then
            pLineAR = New List(Of Line)
        End If

        ' Because Nothing compares equal to "", leaving out both account arguments with no linked
        ' transaction fails here.
        If pAccount = "" AndAlso pOutInAccountID = "" AndAlso pLinkedLstTrns Is Nothing Then
            pOutReason = "Account not specified "
            GoTo BailOut
        End If

        'Initialize the context for entire session for both Add and Sub
        If theContext Is Nothing Then
            If Not QBAPIHouseKeeper(lCompany, lUser, lPwd, lToken, lAuth2Token, lContext, lService, False, Nothing, pOutReason) Then
                pOutReason = "abapi House Keeper Failed " & pOutReason
                Return False
            End If
        End If

        Dim lLine As New Line
        Dim lBillPaymentLineDetail As New PaymentLineDetail
        Dim lNdx As Int32 = -3

        ' A given ID takes precedence: the lookup then runs by ID and pAccount is replaced with
        ' AccountRet's fully qualified name.
        If pAccount <> "" OrElse pOutInAccountID <> "" Then
            'Set the account
            If pOutInAccountID = "" Then
                lNdx = GetAccountNdx(pAccount, False, "", True, "", CType(-3, AccountTypeEnum), False, AccountTypeEnum.Bank, True,
                                     pOutInAccountID, "", Nothing, "true", False, False, False, False, False, pOutReason)
                If lNdx < 0 Then
                    pOutReason = "BillPayment line account not found " & pAccount & " " & pOutReason
                    GoTo BailOut 'abort
                End If
            Else
                lNdx = GetAccountNdx("", False, pOutInAccountID, True, "", CType(-3, AccountTypeEnum), False, AccountTypeEnum.Bank, True,
                                     "", "", AccountRet, "true", False, False, False, False, False, pOutReason)
                If lNdx < 0 Then
                    pOutReason = "BillPayment line account not found from ID " & pAccount & " " & pOutReason
                    GoTo BailOut 'abort
                End If
                pAccount = AccountRet.FullyQualifiedName
            End If
            ' The lookup index is offset by one when reading AccountCollection, and the bound
            ' check stops a read past its Count.
            If AccountRet Is Nothing Then
                If (lNdx + 1) <= AccountCollection.Count Then
                    AccountRet = AccountCollection(lNdx + 1)
                End If
            End If


        End If

        'Assign the TxnId and TxnType for linking
        If pLinkedLstTrns IsNot Nothing Then
            Dim lLinkedTxn As New LinkedTxn
            lLinkedTxn.TxnType = Split(pLinkedLstTrns.ToString, ".").Last
            lLinkedTxn.TxnId = pLinkedLstTrns.id
            lLinkedTxn.TxnLineId = "0"
            ReDim lLine.LinkedTxn(ProductCommonHdr.pgmFAddToEachPrice10)
            lLine.LinkedTxn(0) = lLinkedTxn
        End If

        'Assign the Amount
        If pAmtDec <> 0 OrElse pLinkedLstTrns Is Nothing Then
            lLine.Amount = pAmtDec
            lLine.AmountSpecified = True
        End If

        ' Class resolution follows the account pattern: a given ID is used as is, otherwise the
        ' name is looked up and its ID written back.
        If pClass <> "" OrElse pOutInClassId <> "" Then
            If pOutInClassId = "" Then
                lAt = GetClassNdx(pClass, "", True, pOutReason)
                If lAt > -1 Then
                    pOutInClassId = ClassIDAR(lAt)
                Else
                    pOutReason = "Class not found " & pClass & " " & pOutReason
                    GoTo BailOut
                End If
            End If

            lBillPaymentLineDetail.ClassRef = New ReferenceType With {.name = pClass, .Value = pOutInClassId}
        End If

        ' Only unlinked lines receive the PaymentLineDetail, so a ClassRef set above is carried
        ' only on those lines.
        If pLinkedLstTrns Is Nothing Then


            lLine.DetailType = LineDetailTypeEnum.PaymentLineDetail
            lLine.DetailTypeSpecified = True

            lLine.AnyIntuitObject = lBillPaymentLineDetail

        End If

        pLineAR.Add(lLine)

        lReply = True
BailOut:

        lS = cAction & " Exit " & CStr(lReply) & " " & pOutReason
        fnDebug(lS, 5, False, True, True, False, False)
        Return lReply

' Handled as in the header function, with WhereAt appended to the reason.
ErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = cAction & " Err=" & CStr(Ern) & " " & Erd & " " & WhereAt
        If MyTesting Then
            L = 0
            Stop
            Select Case L
                Case 0
                    Resume
                Case 1
                    Return False
                Case 2
                    Resume Next
            End Select
        End If
        Resume BailOut
    End Function

    ''' <summary>
    ''' Ends the session. It can delete the saved OAuth profile file, then clears the shared
    ''' context, data service, profile paths, realm profile and company name and calls ClearAll.
    ''' After this, the next add call finds theContext Nothing and attempts housekeeping again.
    ''' </summary>
    Public Sub QBAPIQBClose(Optional pDeleteProfileFile As Boolean = False, Optional ByRef pOutReason As String = "")
        Dim lS As String = ""

        Const cAction As String = "aq API QuickBooks Close"

        On Error GoTo ErrHandler

        pOutReason = ""

        lS = cAction & " Entered Profile FFn=" & OAuthProfileFFn & " delete=" & CStr(pDeleteProfileFile)
        fnDebug(lS, 5, False, True, True, False, False)

        ' Deletion needs the flag, a non-empty path and an existing file, so a missing file is
        ' skipped without error.
        If pDeleteProfileFile AndAlso OAuthProfileFFn <> "" AndAlso IO.File.Exists(OAuthProfileFFn) Then
            Kill(OAuthProfileFFn)
            lS = cAction & " Profile deleted " & OAuthProfileFFn
            fnDebug(lS, 5, False, True, True, False, False)
        End If

        ' From here errors are ignored, so each reset below runs even if an earlier one fails.
        On Error Resume Next

        theContext = Nothing
        TheDataService = Nothing
        OAuthProfileFFn = ""
        OAuthProfileFn = ""
        encryptedRealmProfile = ""
        _ippRealmOAuthProfile = Nothing
        QBCompanyName = ""
        ClearAll()

        lS = cAction & " Exit " & CStr(pDeleteProfileFile)
        fnDebug(lS, 5, False, True, True, False, False)
        Exit Sub

' Only errors from the logging or the file deletion above reach here. Outside testing the sub logs
' the reason and ends, leaving the session fields as they were.
ErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = cAction & " Err=" & CStr(Ern) & " " & Erd
        If MyTesting Then
            L = 0
            Stop
            Select Case L
                Case 0
                    Resume
                Case 1
                    Exit Sub
                Case 2
                    Resume Next
            End Select
        End If
        fnDebug(pOutReason, 5, False, True, True, False, False)
    End Sub

    ''' <summary>
    ''' Stores one PaymentMethod in the parallel PaymentMethod arrays and, when asked, in
    ''' PaymentMethodCollection keyed by its name. With pNdx below 0 it writes at PaymentMethodNdx
    ''' and advances that counter; with pNdx 0 or more it overwrites that slot and leaves the
    ''' counter alone. For example, with PaymentMethodNdx 5 and the default pNdx, slot 5 is written
    ''' and the counter becomes 6; with pNdx 2, slot 2 is overwritten and the counter stays 5.
    ''' </summary>
    Public Shared Function AddToPaymentMethodToArrayFromRet(pPaymentMethod As PaymentMethod,
                             Optional pConfirm As Boolean = True,
                             Optional pAddToCollection As Boolean = True,
                             Optional pNdx As Integer = -3,
                             Optional ByRef pOutReason As String = "") As Boolean
        Dim lNdx As Integer = PaymentMethodNdx
        Dim lS As String

        If pNdx > -1 Then
            lNdx = pNdx
        End If

        On Error GoTo ErrHandler

        ' A Nothing method leaves the result at its default False, and only the log below records
        ' it.
        If pPaymentMethod Is Nothing Then
            pOutReason = "PaymentMethod is nothing "
        Else
            ' The bounds check runs before anything is written to slot lNdx.
            CheckPaymentMethodBounds(False, 20, 10, -33, False, False, "")

            PaymentMethodNameAR(lNdx) = pPaymentMethod.Name
            PaymentMethodFNAR(lNdx) = PaymentMethodNameAR(lNdx)
            PaymentMethodIDAR(lNdx) = pPaymentMethod.Id
            PaymentMethodSyncTokenAR(lNdx) = pPaymentMethod.SyncToken
            PaymentMethodConfirmedAR(lNdx) = pConfirm

            ' A name already present as a key is not added again. The arrays are still written and
            ' the function still returns True, with the duplicate noted in pOutReason.
            If pAddToCollection Then
                If Not PaymentMethodCollection.Contains(PaymentMethodFNAR(lNdx)) Then
                    PaymentMethodCollection.Add(pPaymentMethod, PaymentMethodFNAR(lNdx))
                Else
                    pOutReason = "PaymentMethod already in collection " & PaymentMethodFNAR(lNdx)
                End If
            End If

            If pNdx < 0 Then
                PaymentMethodNdx += 1
            End If

            AddToPaymentMethodToArrayFromRet = True
        End If

        ' pOutReason is not cleared on entry, so text already in the caller's variable also
        ' triggers this log.
        If Not AddToPaymentMethodToArrayFromRet OrElse pOutReason <> "" Then
            lS = "Add To Payment Method To AR From Ret exit " & CStr(AddToPaymentMethodToArrayFromRet) & " " & pOutReason
            fnDebug(lS, 5, False, True, True, False, False)
        End If
        Exit Function

' Outside testing the error is reported through DoErrorsNoReturn, and the function returns its
' current value, False unless set before the error. In testing, L 0 retries, 1 skips to the next
' line, 2 returns True, and any other value returns CBool(L).
ErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Add To Payment Method To AR From Ret  Err=" & CStr(Ern) & " " & Erd
        If MyTesting Then
            L = 0
            Stop
            Select Case L
                Case 0
                    Resume
                Case 1
                    Resume Next
                Case 2
                    Return True
            End Select
            Return CBool(L)
        End If

        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
    End Function

End Class
