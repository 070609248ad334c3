' Builds one log record for an item just written and passes it to ErrLogHandling.WriteNew2Log.
' Each field starts from the shared module values (TheName, TheAmt, TheDate, TheRefNo, DoingTrns)
' and is replaced by any non-blank argument. For transaction types, fields read from the returned
' Intuit IPP data object through late-bound calls and aQBCom.QBGetVal then take over. pType
' decides whether the record is keyed by ListID or TxnID and which type suffix it carries. A
' failure is reported through ErrLogHandling.DoErrorsNoReturn and handed back in pOutReason.
Imports System.Collections.Concurrent
Imports System.Management
Imports Intuit.Ipp.Data
Imports BRIRORO
Imports System.Runtime.CompilerServices
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.LinqExtender
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Security
Imports Microsoft.Win32
Imports Intuit.Ipp.Exception
Imports System.Runtime.ExceptionServices
Imports OAuthAppLib
Imports Newtonsoft.Json
Imports System.Web
Imports RestSharp

Partial Module CommonM
#Region "DoWriteLog"


    'Source: http://stackoverflow.com/questions/13933802/qb-desktop-get-vendor-list-not-performing-well-very-slow/13934024#13934024
    'Source: http://codeeffects.com/quickbooks-in-depth-resource-item-adds/report-list-items

    Public Sub DoWriteLog(Optional pName As String = "", Optional pDate As String = "", Optional pAmt As String = "", Optional pRefNo As String = "", Optional pType As String = "TRNS", Optional pID As String = "",
                      Optional pRetObj As Object = Nothing, Optional pAdded As String = "Added", Optional pSyncToken As String = "", Optional ByRef pOutReason As String = "")

        Dim cC As String
        Dim LU As String, LN As String, LA As String, LD As String, LR As String, LT As String
        Dim TheMsg As String
        Dim chkRetObj As Object = Nothing


        Dim aRet As String
        Dim sLastPart As String
        Dim aryLastpart() As String
        Dim ErrString As String
        Dim iCol As Short

        Dim LUID As String
        Dim LSyncToken As String
        Dim Running As String
        Dim cOP As String
        ' Cleared first, so the caller can treat an empty pOutReason as success.
        pOutReason = ""
        Try
            Running = pAdded
            If pID <> "" Then
                LUID = pID
            End If
            If pSyncToken <> "" Then
                LSyncToken = pSyncToken
            End If
            ' LUID has no starting value, so it is Nothing, and VB's string = treats Nothing as
            ' equal to "". This test therefore holds whenever pID was blank. The late-bound .id
            ' read throws if the object lacks that member, and the outer Catch reports it.
            If (LUID = "" AndAlso pRetObj IsNot Nothing) Then
                LUID = pRetObj.id 'GetPropValue(pRetObj, "ID")
            End If
            If LSyncToken = "" AndAlso pRetObj IsNot Nothing Then
                LSyncToken = pRetObj.SyncToken
            End If

            ' Defaults assume a transaction: prefix "TRNS " and key label TxnID. Only the branches
            ' below change them.
            cC = "TRNS "
            cOP = "TxnID"
            LN = TheName
            If pName <> "" Then
                LN = pName
            End If
            LA = TheAmt
            If pAmt <> "" Then
                LA = pAmt
            End If

            LD = TheDate
            If pDate <> "" Then
                LD = pDate
            End If
            LR = TheRefNo
            If pRefNo <> "" Then
                LR = pRefNo
            End If
            LT = " (" & DoingTrns & ") "   'DoingTrns  is the actual TransType used in DoAccount e.g. Invoice, SalesReceipt
            Select Case UCase(pType)
                ' List records use ListID and have no type suffix. The prefix is pType exactly as
                ' passed, so "Customer" stays "Customer" even though the match was made on the
                ' upper-case form.
                Case "LIST", "CUSTOMER", "VENDOR", "ITEM", "EMPLOYEE", "TERMS", "ACCNT", "DEPARTMENT", "CLASS"
                    cOP = "ListID"
                    LT = ""
                    cC = pType
                Case Else
                    ' Any type containing METHOD, such as "PaymentMethod", is logged as a list
                    ' item with pType as both prefix and suffix. This test comes before the skip
                    ' test, so it applies even when the details button is hidden.
                    If InStr(UCase(pType), "METHOD") > 0 Then 'had a problem with payment method '-none-' seems can't add a Listids so will not 
                        cOP = "ListID"
                        LT = pType
                        cC = pType
                    ElseIf DoWriteLog_SkipIt OrElse (Not FormMain.cmdDetails.Visible OrElse (FormMain.cmdDetails.Visible AndAlso FormMain.cmdDetails.Enabled = False)) Then
                    ElseIf (Not (Left(pType, 1) = "T")) Then 'we will let above handle the '-none-' cause we can't add these in QBO
                        LT = pType 'means we might have a code as the pType e.g. CopyInit or CopyRcvPmt, CopyAcct
                    Else
                        ' With no object, a debug message is written and the defaults from the
                        ' shared values stand.
                        If pRetObj IsNot Nothing Then chkRetObj = pRetObj

                        If chkRetObj Is Nothing Then
                            TheMsg = "Do Write Log Ret OBJ is NOTHING "
                            fnDebug(TheMsg, 5, False, True, True, False, "")
                        Else
                            ' When ToString yields a qualified type name, the text after the last
                            ' dot becomes the suffix. For example, "Intuit.Ipp.Data.Invoice" gives
                            ' "(Invoice)", which matches a case below.
                            Dim _sTypeName As String = chkRetObj.ToString()
                            LT = _sTypeName

                            aryLastpart = Split(_sTypeName, ".")
                            If aryLastpart.Length > 0 Then
                                sLastPart = "(" & aryLastpart.Last & ")"
                                LT = sLastPart
                                ' A Purchase is classed by its payment type instead. An enum name
                                ' such as "CreditCard" upper-cases to "CREDITCARD" and reaches the
                                ' CREDITCARD/CASH case.
                                If sLastPart = "(Purchase)" Then
                                    LT = chkRetObj.paymenttype.ToString
                                End If
                            End If

                            ' Ern and Erd are reset so the inner Catch records only a failure in
                            ' these reads. That failure does not stop the log, and values read
                            ' before it are kept.
                            Ern = 0 : Erd = ""
                            Try
                                aQBCom.QBGetVal(chkRetObj.DocNumber, LR) 'override with actual one from QB (if one if populated) 
                                ' The ID and sync token from the object only fill gaps, so
                                ' explicit pID and pSyncToken values keep priority.
                                If LUID = "" Then LUID = chkRetObj.Id
                                If LSyncToken = "" Then LSyncToken = chkRetObj.synctoken
                                aQBCom.QBGetVal(chkRetObj.TxnDate, LD)
                                aQBCom.QBGetValFN(chkRetObj, LN)  'NOTE changes object to string
                            Catch ex As Exception
                                Ern = Err.Number : Erd = ex.Message
                            End Try
                            LU = "" 'set default
                            ' Each case lists both a plain name or constant and the parenthesised
                            ' type name, so a caller's code and the derived suffix both match.
                            ' Each case also stores the object in a shared typed variable
                            ' (InvoiceRet and the others), which stays set after this sub returns.
                            Select Case UCase(Trim(LT))
                                Case UCase("Invoice"), UCase("(Invoice)")
                                    InvoiceRet = chkRetObj :
                                    aQBCom.QBGetVal(InvoiceRet.TotalAmt, LA)
                                    LN = InvoiceRet.CustomerRef.name
                                    If InvoiceRet.TxnTaxDetail IsNot Nothing Then aQBCom.QBGetVal(InvoiceRet.TxnTaxDetail.TotalTax, LU)
                                    ' Val reads the leading number, and Val("") is 0. Format then
                                    ' applies FormatAmt, so "125.5" is rewritten in the shared
                                    ' amount format.
                                    D = Val(LA) : LA = Format(D, FormatAmt)
                                Case UCase(SalesReceiptC), UCase("(SalesReceipt)")
                                    SalesReceiptRet = chkRetObj :
                                    aQBCom.QBGetVal(SalesReceiptRet.CustomerRef.name, LN)
                                    aQBCom.QBGetVal(SalesReceiptRet.TotalAmt, LA) '=$CF =$CA
                                    If SalesReceiptRet.TxnTaxDetail IsNot Nothing Then aQBCom.QBGetVal(SalesReceiptRet.TxnTaxDetail.TotalTax, LU)
                                    D = Val(LA) : LA = Format(D, FormatAmt) '=$CL  round to CC
                                Case UCase("(CreditMemo)"), UCase(CreditMemoFullC)
                                    CreditMemoRet = chkRetObj :
                                    aQBCom.QBGetValFN(CreditMemoRet.CustomerRef, LN)
                                    aQBCom.QBGetVal(CreditMemoRet.TotalAmt, LA)
                                    If CreditMemoRet.TxnTaxDetail IsNot Nothing Then aQBCom.QBGetVal(CreditMemoRet.TxnTaxDetail.TotalTax, LU)
                                    D = Val(LA) : LA = Format(D, FormatAmt) '=$D2 '=$CO
                                Case UCase(SalesOrderC), UCase("(SalesOrder)")
                                    SalesOrderRet = chkRetObj :
                                    aQBCom.QBGetVal(SalesOrderRet.CustomerRef.name, LN)
                                    aQBCom.QBGetVal(SalesOrderRet.TotalAmt, LA)
                                    If SalesOrderRet.TxnTaxDetail IsNot Nothing Then aQBCom.QBGetVal(SalesOrderRet.TxnTaxDetail.TotalTax, LU)
                                    D = Val(LA) : LA = Format(D, FormatAmt)
                                Case UCase("Estimate"), UCase("(Estimate)")
                                    EstimateRet = chkRetObj : 'TotalAmt
                                    aQBCom.QBGetVal(EstimateRet.CustomerRef.name, LN)
                                    aQBCom.QBGetVal(EstimateRet.TotalAmt, LA)
                                    If EstimateRet.TxnTaxDetail IsNot Nothing Then aQBCom.QBGetVal(EstimateRet.TxnTaxDetail.TotalTax, LU)
                                    D = Val(LA) : LA = Format(D, FormatAmt)


                                ' ReceivePaymentC is compared without UCase, so it matches only if
                                ' the constant is already upper case.
                                Case "PAYMENT", "(PAYMENT)", ReceivePaymentC, UCase("(ReceivePayment)")
                                    ReceivePaymentRet = chkRetObj
                                    aQBCom.QBGetVal(ReceivePaymentRet.CustomerRef.name, LN) '=$BV
                                    aQBCom.QBGetVal(ReceivePaymentRet.TotalAmt, LA)
                                Case UCase(BillC), UCase("(Bill)")
                                    BillRet = chkRetObj
                                    aQBCom.QBGetVal(BillRet.VendorRef.name, LN)
                                    ' Bills take the amount from Balance, not TotalAmt.
                                    aQBCom.QBGetVal(BillRet.Balance, LA)   'Balence is same as TotalAmt
                                Case UCase(CheckC), UCase("(Check)")
                                    CheckRet = chkRetObj
                                    If CheckRet.EntityRef IsNot Nothing Then aQBCom.QBGetVal(CheckRet.EntityRef.name, LN) 'Payee
                                    aQBCom.QBGetVal(CheckRet.TotalAmt, LA)
                                Case UCase("JournalEntry"), UCase("(JournalEntry)")
                                    JournalEntryRet = chkRetObj
                                    ' Journal entries are logged with a blank amount.
                                    LA = ""   'TotalAmt
                                Case "BILLPAYMENTCHECK", "BILLPAYMENT", UCase("(BillPaymentCheck)")
                                    BillPaymentCheckRet = chkRetObj
                                    aQBCom.QBGetVal(BillPaymentCheckRet.VendorRef.name, LN) 'Payee
                                    ' Direct assignment converts TotalAmt to a string here,
                                    ' instead of going through QBGetVal.
                                    LA = BillPaymentCheckRet.TotalAmt
                                Case UCase("PurchaseOrder"), UCase("(PurchaseOrder)")
                                    PurchaseOrderRet = chkRetObj
                                    If PurchaseOrderRet.VendorRef IsNot Nothing Then aQBCom.QBGetVal(PurchaseOrderRet.VendorRef.name, LN) 'Payee
                                    aQBCom.QBGetVal(PurchaseOrderRet.TotalAmt, LA)
                                Case UCase("CreditCardCharge"), UCase("(CreditCardCharge)")
                                    ' Only the shared variable is set. Name and amount keep the
                                    ' values gathered earlier.
                                    CreditCardChargeRet = chkRetObj
                                Case UCase("TimeTracking"), UCase("(TimeTracking)")
                                    TimeTrackingRet = chkRetObj
                                    ' Time entries take the name from QBAPIV3Cl.QBGetValRN,
                                    ' applied to AnyIntuitObject.
                                    QBAPIV3Cl.QBGetValRN(TimeTrackingRet.AnyIntuitObject, LN)
                                    LUID = chkRetObj.Id
                                Case UCase(VendorCreditC), UCase("VendorCredit"), UCase("(VendorCredit)")
                                    VendorCreditRet = chkRetObj 'e.g. need "ID"
                                    aQBCom.QBGetValFN(VendorCreditRet.VendorRef, LN)
                                    LUID = chkRetObj.Id
                                    ' The amount is filled only when still blank, so a pAmt or
                                    ' TheAmt value wins over the object's total.
                                    If LA = "" Then LA = VendorCreditRet.TotalAmt
                                Case UCase("Transfer"), UCase("(Transfer)")
                                    TransferRet = chkRetObj
                                    iCol = iCol
                                    LUID = chkRetObj.Id
                                    If LA = "" Then LA = TransferRet.Amount
                                Case "DEPOSIT", "(DEPOSIT)"
                                    DepositRet = chkRetObj
                                    LUID = DepositRet.Id
                                    aQBCom.QBGetValFN(DepositRet.DepositToAccountRef, LN)
                                ' Reached by Purchase objects through the payment-type suffix set
                                ' earlier.
                                Case "CREDITCARD", "CASH"
                                    aQBCom.QBGetVal(chkRetObj.TotalAmt, LA)
                                Case Else
                                    ' Unknown types clear the amount and then try an Amount
                                    ' member. If the object has none, the late-bound call throws,
                                    ' the error is swallowed, and Amt stays blank.
                                    LA = "" 'may be an reg payee and name
                                    Try
                                        aQBCom.QBGetVal(chkRetObj.Amount, LA)
                                    Catch exNull As Exception
                                        iNop = iNop
                                    End Try
                            End Select
                        End If
                    End If
            End Select

            ' Example: an invoice with ref 1001, name CustA and amount 125.50 gives "TRNS
            ' (Invoice) Added  RefNo=1001, Name=CustA, Amt=125.50".
            aRet = cC & LT & " " & Running & "  " & "RefNo=" & LR &
                        ", " & "Name=" & LN &
                        ", Amt=" & LA
            ' pDate is ByVal, so reusing it for the outgoing record does not reach the caller. The
            ' record joins INFO, InCntWorkingOn, the ref no, the summary, several empty fields,
            ' the key label and ID, and the sync token, separated by t.
            pDate = "INFO" & t & InCntWorkingOn & t & LR & t & aRet & t & t & t & t & t & cOP & "=" & t & LUID & t & "SyncToken=" & t & LSyncToken
            ' Besides the joined record, the separate name, amount, ref, type, date and pType
            ' values are passed so the log handler can use them on their own.
            ErrLogHandling.WriteNew2Log(pDate, False, LN, LA, LR, LT, LD, pType, "")

        Catch ex As Exception
            Ern = Err.Number : Erd = ex.Message
            ' Inner exception text is appended when present, so the caller sees the underlying
            ' cause as well as the wrapper message.
            pOutReason = "Do Write Log Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            ErrString = Right(ex.StackTrace, 10)
            ' Stop breaks into an attached debugger, and only when MyTesting is set.
            If MyTesting Then Stop
            ' The error goes to ErrLogHandling.DoErrorsNoReturn along with a yes/no
            ' continue-or-terminate prompt and an ERROR record keyed by InCntWorkingOn and
            ' TheName.
            ErrLogHandling.DoErrorsNoReturn(pOutReason, "ERROR" & t & InCntWorkingOn & t & TheName & t & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try

        Exit Sub
    End Sub


#End Region

End Module
