' Posts one accumulated transaction through the IPP data service and reports the outcome to the
' caller. The current transaction type in DoingTrns selects one of the module-level Add objects.
' The method attaches the accumulated line list to it, calls TheDataService.Add, and returns the
' created object, its id and a numeric type code through ByRef outputs. The caller must already
' have filled that Add object and the line list. Successful posts are recorded through BackOutMod,
' and throttling errors sleep and jump back to retry the same Add.
Imports System.Xml
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Exception
Imports System.Web
Imports Intuit.Ipp.DataService
Imports RestSharp
Imports System.Xml.XPath
Imports Newtonsoft.Json


Partial Module qbCommon
#Region "Common Routines and variable used by Import Program"


    ''' <summary>
    ''' Returns True when the service returned a created object, or when in edit mode. Every early
    ''' exit returns False with the cause left in pOutReason.
    ''' </summary>
    Function qbDoRequest(Optional ByVal pID As String = "", Optional ByVal pGetLines As Boolean = False, _
                         Optional ByVal pClearDoing As Boolean = False, Optional ByVal pReportErr As Boolean = True, _
                         Optional ByRef pLineColl As Collection = Nothing, Optional ByVal pRetry As Boolean = False, _
                         Optional ByVal pIgnoreNotInList As Boolean = False, Optional ByVal pdoErrChecks As Boolean = False, _
                         Optional ByRef pOutListID As String = "", Optional ByRef pOutTxnID As String = "", Optional ByRef pOutEditSequence As String = "", _
                         Optional ByVal pClearRequest As Boolean = True, Optional ByVal pXML As String = "", _
                         Optional ByRef pOutRetObj As Object = Nothing, _
                         Optional ByRef pIPPLineLO As Object = Nothing, Optional ByRef pAddObj As Object = Nothing, _
                         Optional ByRef pOutTxnTypeEnum As TxnTypeEnum = Nothing, Optional ByRef pOutReason As String = "") As Boolean

        ' Counts throttle retries. It is zeroed again before the retry label, so jumping back to
        ' retry keeps the count rising.
        Dim retTrys As Integer = 0
        ' Outputs are cleared first so that an early exit never hands back values from an earlier
        ' call.
        pOutReason = ""
        pOutTxnTypeEnum = Nothing

        fnDebug("QB Do Request Entered " & pID & " Edit" & EditMode & " Doing=" & DoingTrns)

        Dim retOK As Boolean

        ' With no list supplied, the shared IPPLineAR list is used. The check below therefore
        ' fails only if IPPLineAR is also Nothing.
        If pIPPLineLO Is Nothing Then
            pIPPLineLO = IPPLineAR
        End If
        pOutEditSequence = ""
        pOutListID = ""
        pOutTxnID = ""
        pOutRetObj = Nothing

        ' Leaves with False only when the refresh test fails and the user's last choice held in
        ' retB was Cancel.
        If Not TestIfRefreshRequired(False, "QB Do Request", pOutReason) AndAlso retB = MsgBoxResult.Cancel Then ' 20190813
            GoTo ExitRequest
        End If
        If DoingTrns = "" Then
            pOutReason = "No Transaction type Record#=" & InCntWorkingOn
            DoErrorsNoReturnCancelStop(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
            GoTo ExitRequest
        End If

        ' Transfer is the only type allowed to proceed without a line list, because its Add object
        ' is sent without lines.
        If pIPPLineLO Is Nothing AndAlso Not DoingTrns.ToUpper = TRANSFER Then
            pOutReason = "No Lines to add in " & DoingTrns
            DoErrorsNoReturnCancelStop(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
            GoTo ExitRequest
        End If

        ' Edit mode posts nothing but reports success, so callers carry on as if the transaction
        ' had been added.
        If EditMode Then
            pOutReason = "Edit Mode "
            retOK = True
            GoTo ExitRequest
        End If

        ' Holds whichever request object was sent, so that a failure can be logged as serialized
        ' XML.
        Dim VarTxnTypeAddObj As Object = Nothing
        retTrys = 0

' Target of the throttle retry path. The whole Add is repeated from here.
retry:

        Try
            ' Lets the UI handle a stop request. When bStop is set, retB becomes Cancel and the
            ' method returns False without calling the service.
            DoEvents()
            If bStop Then
                bStopIgnore = False
                retB = MsgBoxResult.Cancel
                Exit Try
            End If
            ' Each case copies the line list into the Add object's Line array and calls Add with
            ' the matching entity type. A non-Nothing result counts as success, and that result
            ' plus a fixed type code go to the outputs. Several cases also accept alternate
            ' spellings of the type.
            Select Case DoingTrns
                Case "SALESRECEIPT", SalesReceipt, CashSale, "CASHSALE"
                    SalesReceiptAdd.Line = pIPPLineLO.ToArray
                    VarTxnTypeAddObj = SalesReceiptAdd
                    SalesReceiptRet = TheDataService.Add(Of SalesReceipt)(SalesReceiptAdd)
                    retOK = Not SalesReceiptRet Is Nothing
                    If retOK Then
                        pOutRetObj = SalesReceiptRet
                        pOutTxnTypeEnum = 30
                    End If

                ' A caller can supply its own journal entry object in pAddObj. Otherwise
                ' JournalEntryAdd is used and handed back through the ByRef parameter.
                Case GeneralJournal, "JOURNAL ENTRY"
                    If pAddObj Is Nothing Then
                        pAddObj = JournalEntryAdd
                    End If
                    pAddObj.Line = pIPPLineLO.ToArray
                    VarTxnTypeAddObj = pAddObj
                    JournalEntryRet = TheDataService.Add(Of JournalEntry)(CType(pAddObj, JournalEntry))
                    retOK = Not JournalEntryRet Is Nothing
                    If retOK Then
                        pOutRetObj = JournalEntryRet
                        pOutTxnTypeEnum = 20
                    End If

                ' Check and Cheque both post as a Purchase entity.
                Case Check, Cheque
                    CheckAdd.Line = pIPPLineLO.ToArray
                    VarTxnTypeAddObj = CheckAdd
                    CheckRet = TheDataService.Add(Of Purchase)(CheckAdd)
                    retOK = Not CheckRet Is Nothing
                    If retOK Then
                        pOutRetObj = CheckRet
                        pOutTxnTypeEnum = 8
                    End If
                Case CreditCard
                    CreditCardChargeAdd.Line = pIPPLineLO.ToArray
                    VarTxnTypeAddObj = CreditCardCharge
                    CreditCardChargeRet = TheDataService.Add(Of Purchase)(CreditCardChargeAdd)
                    retOK = Not CreditCardChargeRet Is Nothing
                    If retOK Then
                        pOutRetObj = CreditCardChargeRet
                    End If
                Case "INVOICE"
                    InvoiceAdd.Line = pIPPLineLO.ToArray
                    VarTxnTypeAddObj = InvoiceAdd
                    InvoiceRet = TheDataService.Add(Of Invoice)(InvoiceAdd)
                    retOK = Not InvoiceRet Is Nothing
                    If retOK Then
                        pOutRetObj = InvoiceRet
                        pOutTxnTypeEnum = 18
                    End If
                Case CreditMemo, "CREDITMEMO"
                    CreditMemoAdd.Line = pIPPLineLO.ToArray
                    VarTxnTypeAddObj = CreditMemoAdd
                    CreditMemoRet = TheDataService.Add(Of CreditMemo)(CreditMemoAdd)
                    retOK = Not CreditMemoRet Is Nothing
                    If retOK Then
                        pOutRetObj = CreditMemoRet
                        pOutTxnTypeEnum = 10
                    End If
                Case CreditCardCredit
                    CreditCardCreditAdd.Line = pIPPLineLO.ToArray
                    VarTxnTypeAddObj = CreditCardCreditAdd
                    CreditCardCreditRet = TheDataService.Add(Of Purchase)(CreditCardCreditAdd)
                    retOK = Not CreditCardCreditRet Is Nothing
                    If retOK Then
                        pOutRetObj = CreditCardCreditRet
                    End If
                ' The case values are computed at run time and match "REFUND RECEIPT" or
                ' "CUSTREFUND".
                Case "REFUND RECEIPT".ToUpper, "CUSTREFUND".ToUpper, Replace("CUSTREFUND".ToUpper, " ", "")
                    RefundReceiptAdd.Line = pIPPLineLO.ToArray
                    VarTxnTypeAddObj = RefundReceiptAdd
                    RefundReceiptRet = TheDataService.Add(Of RefundReceipt)(RefundReceiptAdd)
                    retOK = Not RefundReceiptRet Is Nothing
                    If retOK Then
                        pOutRetObj = RefundReceiptRet
                        pOutTxnTypeEnum = 27
                    End If
                ' When there is no payment object, the method returns False with a reason and
                ' shows no error dialog.
                Case Payment
                    If ReceivePaymentAdd Is Nothing Then
                        pOutReason = DoingTrns & " Add object is nothing "
                        Exit Try
                    End If
                    ReceivePaymentAdd.Line = pIPPLineLO.ToArray
                    VarTxnTypeAddObj = ReceivePaymentAdd
                    ReceivePaymentRet = TheDataService.Add(Of Payment)(ReceivePaymentAdd)
                    retOK = Not ReceivePaymentRet Is Nothing
                    If retOK Then
                        pOutRetObj = ReceivePaymentRet
                        pOutTxnTypeEnum = 26
                    End If
                Case "Bill".ToUpper
                    BillAdd.Line = pIPPLineLO.ToArray
                    VarTxnTypeAddObj = BillAdd
                    BillRet = TheDataService.Add(Of Bill)(BillAdd)
                    retOK = Not BillRet Is Nothing
                    If retOK Then
                        pOutRetObj = BillRet
                        pOutTxnTypeEnum = 2
                    End If
                Case BillRefund, "BILLCRED"
                    VendorCreditAdd.Line = pIPPLineLO.ToArray
                    VarTxnTypeAddObj = VendorCreditAdd
                    VendorCreditRet = TheDataService.Add(Of VendorCredit)(VendorCreditAdd)
                    retOK = Not VendorCreditRet Is Nothing
                    If retOK Then
                        pOutRetObj = VendorCreditRet
                        pOutTxnTypeEnum = 34
                    End If
                Case BillPayment.ToUpper
                    BillPaymentAdd.Line = pIPPLineLO.ToArray
                    VarTxnTypeAddObj = BillPaymentAdd
                    BillPaymentRet = TheDataService.Add(Of BillPayment)(BillPaymentAdd)
                    retOK = Not BillPaymentRet Is Nothing
                    If retOK Then
                        pOutRetObj = BillPaymentRet
                        pOutTxnTypeEnum = 3
                    End If
                Case PurchOrdUC, "PurchaseOrder", "Purchase Order"
                    PurchaseOrderAdd.Line = pIPPLineLO.ToArray
                    VarTxnTypeAddObj = PurchaseOrderAdd
                    PurchaseOrderRet = TheDataService.Add(Of PurchaseOrder)(PurchaseOrderAdd)
                    retOK = Not PurchaseOrderRet Is Nothing
                    If retOK Then
                        pOutRetObj = PurchaseOrderRet
                        pOutTxnTypeEnum = 24
                    End If
                Case Deposit
                    DepositAdd.Line = pIPPLineLO.ToArray
                    VarTxnTypeAddObj = DepositAdd
                    DepositRet = TheDataService.Add(Of Intuit.Ipp.Data.Deposit)(DepositAdd)
                    retOK = Not DepositRet Is Nothing
                    If retOK Then
                        pOutRetObj = DepositRet
                        pOutTxnTypeEnum = 11
                    End If
                ' The Transfer object is posted as built, with no line array attached.
                Case TRANSFER
                    VarTxnTypeAddObj = TransferAdd
                    TransferRet = TheDataService.Add(Of Intuit.Ipp.Data.Transfer)(TransferAdd)
                    retOK = Not TransferRet Is Nothing
                    If retOK Then
                        pOutRetObj = TransferRet
                        pOutTxnTypeEnum = 32
                    End If
                Case Estimate
                    EstimateAdd.Line = pIPPLineLO.ToArray
                    VarTxnTypeAddObj = EstimateAdd
                    EstimateRet = TheDataService.Add(Of Intuit.Ipp.Data.Estimate)(EstimateAdd)
                    retOK = Not EstimateRet Is Nothing
                    If retOK Then
                        pOutRetObj = EstimateRet
                        pOutTxnTypeEnum = 15
                    End If
                Case ""
                    pOutReason = "Blank Trans/List function Record#=" & InCntWorkingOn
                    DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & vbTab & pOutReason, _
                                          "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
                    Exit Try
                ' An unrecognised type only sets the reason. With no request object, the failure
                ' log below records that the Add object is nothing.
                Case Else
                    pOutReason = "Unknown Transtype " & DoingTrns
            End Select
            ' The id is read late-bound from whichever entity came back.
            If Not pOutRetObj Is Nothing Then
                pOutTxnID = pOutRetObj.id
            End If
            ' Passes the type code, DocNumber, id and returned object to
            ' BackOutMod.Add2BackOutTrans when BackOutMod.BackOutSupported is set.
            If retOK Then
                If BackOutMod.BackOutSupported Then
                    BackOutMod.Add2BackOutTrans(pOutTxnTypeEnum, pOutRetObj.DocNumber, pOutRetObj.id, pOutRetObj, "", pOutReason)
                End If
            ElseIf Not VarTxnTypeAddObj Is Nothing Then
                ' Logs the failed request by serializing it to XML for the debug log.
                fnDebug("QuickBooks Do Request Failed XML=" & vbCrLf & BRIRORO.QBAPIV3Cl.XmlSerializeObj2String(VarTxnTypeAddObj, "", ""))
            Else
                fnDebug("QuickBooks Do Request Failed Add Obj is nothing ")
            End If

        Catch ex As Exception
            ' The reason combines the error message with the record number, name, reference and
            ' date so the user can find the failing record.
            Ern = Err.Number
            Erd = ex.Message
            Dim InFo As String = ""
            ' Adds setup guidance when a TAX line is rejected with the flat-rate message.
            If TheName = "TAX" AndAlso Erd.Contains("Flat rate is not supported") Then
                InFo = vbCrLf & "Sales Tax in " & AccntAP & " is not yet setup and must be to use it " & vbCrLf & vbCrLf
            End If
            pOutReason = "QuickBooks Do Request failed " & InFo & Erd & " Record#=" & InCnt & " Name=" & TheName & " Ref#=" & TheRefNo & " Date=" & TheDate & vbCrLf
            ' Appends the inner exception's message. Two known service messages are then reworded:
            ' a used number gets a duplicate-reference prefix, and a missing name id gets a
            ' possible-deletion prefix.
            If Not ex.InnerException Is Nothing Then
                Dim ErQBOAPIV3Cl As IdsException = ex
                If Not VarTxnTypeAddObj Is Nothing Then
                    fnDebug("QuickBooks Do Request XML=" & vbCrLf & BRIRORO.QBAPIV3Cl.XmlSerializeObj2String(VarTxnTypeAddObj, "", ""))
                Else
                    fnDebug("QuickBooks Do Request Add Obj is nothing ")
                End If
                pOutReason &= ErQBOAPIV3Cl.InnerException.Message
                If pOutReason.Contains("This number has already been used") Then
                    pOutReason = "Duplicate reference number. " & vbCrLf & vbCrLf & "Please change the " & AccntAP & " settings to allow duplicate reference numbers " & vbCrLf & vbCrLf & pOutReason
                ElseIf pOutReason Like "Validation Exception was thrown.Details:Invalid Reference Id : Names element id * not found." Then
                    pOutReason = "Name possibly deleted " & pOutReason

                End If
            End If
            ' Throttling is detected by error number 429 or by a message containing both
            ' "throttle" and that code. Because the test is retTrys <= setting, a setting of 3
            ' allows four retries (retTrys 0 through 3). Each retry sleeps the configured seconds
            ' times 1000 ms, for example 30 seconds becomes 30000 ms.
            If Ern = 429 OrElse (Erd.ToLower.Contains("throttle") AndAlso Erd.Contains("003001")) Then
                If retTrys <= aIIFImporterM.FormMain.nudThrottleRetries.Value Then
                    fnDebug("Throttle threshold, sleeping " & aIIFImporterM.FormMain.nudThrottleRetrySecs.Value & " seconds retrycnt=" & retTrys & " Err=" & Ern & " " & Erd & " " & pOutReason)
                    retTrys += 1
                    LabelUpdate(lblMsgCurr, "Throttle threshold reached, sleeping 1 min retrycnt=" & retTrys, True, False, 5, True)
                    Sleep(aIIFImporterM.FormMain.nudThrottleRetrySecs.Value * 1000)
                    ' After the retries run out, control falls through to the normal error report
                    ' below.
                    GoTo retry
                End If
            End If
            ' Only a bare "BadRequest" message is rewritten, to name the service it came from.
            If Erd = "BadRequest" Then
                pOutReason = Replace(pOutReason, "BadRequest", "Error from " & AccntAP & " BadRequest")
            End If
            ' During testing, this breaks into the debugger before the error dialog appears.
            If MyTesting Then
                Stop
            End If

            ' Purchase-type failures get an extra hint about missing expense or cost-of-goods
            ' accounts.
            If DoingTrns = Bill OrElse DoingTrns.ToUpper.Contains("PURCHASE") Then
                pOutReason &= " May be missing Expense/COGS For purchases"
            End If
            fnDebug("QB Do Request  Stack Trace " & ex.StackTrace)
            ' The user chooses whether to continue, terminate or cancel. This method still returns
            ' False.
            DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheRefNo & vbTab & pOutReason, _
                                   "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
' Single exit point, so every path logs its result and reason before returning.
ExitRequest:
        fnDebug("QuickBooks Do Request Exit " & retOK & " " & pOutReason)
        Return retOK
    End Function

#End Region

End Module
