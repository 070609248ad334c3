' Turns IIF transaction and split records into QuickBooks Online refund receipts through the
' QBAPIV3Cl wrapper, using shared module state rather than return values to pass data between
' steps. RefundReceiptAddSubIIF reads header fields from TrnsFlds via tNdxAR, resolves customer
' and class from QBAPIV3Cl's current indexes, and creates the receipt in RefundReceiptAdd.
' RefundReceiptLineAddSubIIF then reads split fields from Flds via sNdxAR and adds lines to that
' same object, so the header call must come first. DoTaxCodesOnTrns chooses a sales tax code from
' the NameIsTaxable field. BillPaymentAddSub clears the shared bill collection before handing off.
' Errors go back through pOutReason, and the shared retB holds the user's answer to each error
' dialog.
Imports System.IO
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.DataService
Imports System.Security.Cryptography.X509Certificates
Imports Intuit.Ipp.Security
Imports IIFImporter.qbCommon
Imports BRIRORO
Imports System.Web

Partial Module aIIFImporterM

    ''' <summary>
    ''' Builds the refund receipt header for the current IIF transaction record and returns True
    ''' only when the QuickBooks add call succeeds; on failure or exception the caller gets False
    ''' with the cause in pOutReason.
    ''' </summary>
    Public Function RefundReceiptAddSubIIF(ByRef pNdxAR() As Short, ByRef pFlds() As String, Optional ByRef pCFAR As String() = Nothing, Optional ByRef pOutReason As String = "") As Boolean

        Dim retval As Boolean
        Dim RefundReceiptType As String = ""
        Dim PrintFlag As String
        Dim SendFlag As String
        Dim TxnDate As String
        Dim DueDate2 As String
        Dim CreditCard As String
        Dim TrnsDesc As String
        Dim ClassIDX As String
        Dim ClassName As String
        Dim ShipVia As String
        Dim ToBePrinted As String
        Dim ShipDate As String
        Dim ToBeEmailed As String
        Dim CustomerID As String
        Dim CustomerFN As String
        Dim PONum As String
        Dim ClassID As String

        ' retB holds the answer from the last error dialog and is shared across routines, so it is
        ' reset here to keep an earlier Cancel from affecting this record.
        retB = 0
        pOutReason = ""

        Try
            fnDebug("Refund Receipt Add Sub IIF Entered ", 5, False, True, True)
            ' The amount is stored unsigned, so "-25.50" and "25.50" both give Amt = 25.5; if the
            ' column is absent or empty, Amt keeps whatever value it already had, and a
            ' non-numeric value makes CDbl throw into the Catch block.
            If tNdxAR(pgmfAMOUNT) > -1 Then
                If Len(TrnsFlds(tNdxAR(pgmfAMOUNT))) > 0 Then
                    Amt = CDbl(TrnsFlds(tNdxAR(pgmfAMOUNT)))
                    If Amt < 0 Then Amt = -Amt
                End If
            End If

            ' The QuickBooks connection is opened before any lookup or add in this routine.
            QBOpen()

            GetFldTrnsNdxIfThere(qbCommon.ClassName, pgmfClass, False, False)
            ' The optional per-record customer add runs before QBAPIV3Cl.ThisCustomerNdx is read
            ' below.
            If FormMain.optAddEachCustomer.Checked Then
                CustomerAddSubIIF(pNdxAR)
            End If
            ToBePrinted = ""
            ToBeEmailed = ""
            GetFldTrnsNdxIfThere(ClassID, pgmfClass, False, False)
            GetFldTrnsNdxIfThere(TrnsDesc, pgmfMEMO, False, False)
            GetFldTrnsNdxIfThere(ShipVia, pgmfSHIPVIA, False, False)
            GetFldTrnsNdxIfThere(ShipDate, pgmfSHIPDATE, False, False)
            ' FixDate rewrites the date in place, with the same variable given as both input and
            ' output; TxnDate is handled the same way below.
            FixDate(ShipDate, ShipDate)
            GetFldTrnsNdxIfThere(PONum, PgmFPONum, False, False)
            GetFldTrnsNdxIfThere(TxnDate, pgmfDATE, False, False)
            FixDate(TxnDate, TxnDate)
            GetFldTrnsNdxIfThere(RefundReceiptType, pgmfACCNT, False, False)
            GetFldTrnsNdxIfThere(PrintFlag, pgmfTOPRINT, True, False)
            GetFldTrnsNdxIfThere(SendFlag, pgmFToSend, True, False)
            ' Only the first character is compared, so "True", "T", "Yes" and "1" all count as
            ' set.
            PrintFlag = Left(PrintFlag, 1)
            SendFlag = Left(SendFlag, 1)
            ' CStr of the Boolean gives "True" or "False". A print or send flag of T, 1 or Y turns
            ' on printing or emailing; each checkbox turns its own one on for every record.
            ToBePrinted = CStr(PrintFlag = "T" OrElse PrintFlag = "1" _
                 OrElse PrintFlag = "Y" OrElse FormMain.chkSetToPrint.Checked)
            ToBeEmailed = CStr(SendFlag = "T" OrElse SendFlag = "1" _
                OrElse SendFlag = "Y" OrElse FormMain.chkSetToEmail.Checked)

            ' Both the index and the array length are checked; if either check fails, CustomerFN
            ' and CustomerID stay unassigned and are passed to the add call that way.
            If QBAPIV3Cl.ThisCustomerNdx > -1 AndAlso QBAPIV3Cl.CustomerFNAR IsNot Nothing Then
                If QBAPIV3Cl.ThisCustomerNdx < QBAPIV3Cl.CustomerFNAR.Length Then
                    CustomerFN = QBAPIV3Cl.CustomerFNAR(QBAPIV3Cl.ThisCustomerNdx)
                    CustomerID = QBAPIV3Cl.CustomerIDAR(QBAPIV3Cl.ThisCustomerNdx)
                End If
            End If
            If QBAPIV3Cl.ThisClassNdx > -1 AndAlso QBAPIV3Cl.ClassFNAR IsNot Nothing Then
                If QBAPIV3Cl.ThisClassNdx < QBAPIV3Cl.ClassFNAR.Length Then
                    ClassName = QBAPIV3Cl.ClassIDAR(QBAPIV3Cl.ThisClassNdx)
                End If
            End If

            ' Bill-to columns ADDR1–ADDR5 are processed first, then ship-to columns SADDR1–SADDR5,
            ' both from tNdxAR/TrnsFlds; BAddrAR and SAddrAR are then handed to the add call.
            DoTrnsAddr(Nothing, pgmfADDR1, pgmfADDR2, pgmfADDR3, pgmfADDR4, pgmfADDR5, tNdxAR, TrnsFlds, pOutReason)
            DoTrnsAddr(Nothing, pgmfSADDR1, pgmfSADDR2, pgmfSADDR3, pgmfSADDR4, pgmfSADDR5, tNdxAR, TrnsFlds, pOutReason)
            ' The receipt is created into RefundReceiptAdd with tax calculation set to
            ' NotApplicable; on failure the user is told and the function jumps to the exit with
            ' retval still False.
            If Not QBAPIV3Cl.QBAPIRefundReceiptAddSub(RefundReceiptAdd, CustomerID, CustomerFN, TxnDate, TheRefNo, False, TrnsDesc, CreditCard,
                BAddrAR, SAddrAR, ClassID, ClassName, "", ShipVia, ShipDate, ToBePrinted, ToBeEmailed,
                RefundReceiptType, , , , , , , , , , , , , , , , , GlobalTaxCalculationEnum.NotApplicable, DueDate2, , pOutReason) Then

                pOutReason = "Failed to Add Invoice " & pOutReason
                DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
                GoTo ExitFunction
            End If

            ' The created receipt is also published through the shared TrnsAddObj.
            TrnsAddObj = RefundReceiptAdd

            retval = True
        Catch ex As Exception
            ' The error number and message go into the shared Ern/Erd, and any inner exception
            ' message is appended to the reason shown to the user; retval stays False.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Refund Receipt Add Sub IIF Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If

            Right(ex.StackTrace, 10)
            ' When MyTesting is set, execution breaks into the debugger before the error dialog
            ' appears.
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate",
                             MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
' Success, a failed add and a caught exception all arrive here, so the exit log always records the
' result and reason.
ExitFunction:
        fnDebug("Refund Receipt Add Sub IIF Exit " & retval & " " & pOutReason, 5, False, True, True)

        Return retval

    End Function

    ''' <summary>
    ''' Adds one refund receipt line from the current split record to the RefundReceiptAdd object
    ''' built by RefundReceiptAddSubIIF. Values passed by the caller take precedence over split
    ''' fields, and auto sales tax lines are diverted to DoAutoStax.
    ''' </summary>
    Public Function RefundReceiptLineAddSubIIF(Optional ByRef pCFAR As String() = Nothing,
                                         Optional ByRef pAmt As String = "",
                                     Optional ByRef pTxnID As String = "",
                                     Optional ByRef pAutoApply As Boolean = False,
                                     Optional ByRef pDoCredit As Boolean = False,
                                     Optional pItem As String = "",
                                     Optional pQty As String = "",
                                    Optional ByRef pPrice As String = "",
                                    Optional pIgnoreInd As String = "--Ignore--",
                    Optional ByRef pOutReason As String = "") As Boolean

        Dim retVal As Boolean
        Dim Qnty As String
        Dim ItemPrice As String
        Dim ItemExtra As String
        Dim Amt2 As String
        Dim TaxCode As String
        Dim i As Short
        Dim tVal As Object

        Try
            retB = 0
            pOutReason = ""

            WhereAT = "ILASIIF Entered " & QBAPIV3Cl.ThisItemNdx
            ItemExtra = ""
            Qnty = ""
            ItemPrice = ""
            Amt2 = ""

            ' Item and memo are written to the shared qbCommon.Item and qbCommon.Desc, which other
            ' routines read.
            GetIfThere(qbCommon.Item, sNdxAR, pgmfInvItem, Flds)
            GetIfThere(ItemExtra, sNdxAR, pgmfEXTRA, Flds, True)
            GetIfThere(qbCommon.Desc, sNdxAR, pgmfMEMO, Flds)
            GetFldSNdxIfThere(Amt2, pgmfAMOUNT, False, False, Nothing)
            GetFldSNdxIfThere(ItemPrice, pgmfPRICE, False, False, Nothing)
            GetFldSNdxIfThere(Qnty, pgmFQNTY, False, False, Nothing)
            ' Price, amount and quantity are normalised through FixAmt before any of them is
            ' compared or used.
            ItemPrice = FixAmt(ItemPrice, False, True)
            Amt2 = FixAmt(Amt2, False, True)
            Qnty = FixAmt(Qnty, False, True)

            ' Caller overrides are applied in order: with pQty = "--Ignore--" (the default
            ' pIgnoreInd), Qnty is first set to that text and then cleared to "".
            If pPrice <> "" Then ItemPrice = pPrice
            If pQty <> "" Then Qnty = pQty
            If pQty = pIgnoreInd Then Qnty = ""
            GetIfThere(ThisItemTaxYN, sNdxAR, pgmfTAXABLE, Flds, True)
            ' The item falls back first to the split's item already read into qbCommon.Item, then
            ' to a direct field lookup.
            If pItem = "" Then pItem = qbCommon.Item
            If pItem = "" Then GetFldSNdxIfThere(pItem, pgmfInvItem, False, False, Nothing)
            If pQty = "" Then GetFldSNdxIfThere(pQty, pgmFQNTY, False, False, Nothing)

            ' Tax lines marked AUTOSTAX, or GST/PST lines when qbCountry is "CA", are not added as
            ' ordinary lines; DoAutoStax gets the line price, the line amount and the
            ' transaction's total amount, and success returns True at once.
            If ItemExtra = "AUTOSTAX" OrElse (qbCountry = "CA" AndAlso (ItemExtra = "GST" OrElse ItemExtra = "PST")) Then

                If Val(Replace(ItemPrice, "%", "")) = 0 Then
                    tVal = Val(Amt2)
                End If

                If Not DoAutoStax(RefundReceiptAdd, orRefundReceiptLineAdd, RefundReceiptLineAdd,
                                  FixAmt(ItemPrice, False, True), FixAmt(Amt2, False, True),
                                  FixAmt(TrnsFlds(tNdxAR(pgmfAMOUNT)), False, True), i, pOutReason) Then
                    GoTo ExitFunction
                End If

                retVal = True
                GoTo ExitFunction
            End If
            Dim tAmt As String

            ' The amount starts from the caller's pAmt and falls back to the shared TheAmt when
            ' that is empty, before the split's amount field is looked up.
            tAmt = pAmt
            TaxCode = ""
            If tAmt = "" Then tAmt = TheAmt
            GetFldSNdxIfThere(tAmt, pgmfAMOUNT, False, False, Nothing)
            GetFldSNdxIfThere(TaxCode, pgmFTaxCode, False, False, Nothing)

            ' The shared line builder adds the line; if it fails and retB already holds ERRCANCEL,
            ' the user has cancelled and no further dialog is shown.
            retVal = DoSalesTrnsLineCommon(Nothing, pCFAR, RefundReceiptAdd,,,,,,,, pOutReason)
            If Not retVal Then
                If retB = ERRCANCEL Then GoTo ExitFunction

                ' When the user does not cancel this dialog, execution falls through to set retVal
                ' True, so the import continues past the failed line.
                pOutReason = "Unable to add Refund Receipt line " & pOutReason & " from record#=" & InCntWorkingOn & " item=" & qbCommon.Item & " Cust=" & TheName
                DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation",
                                           MsgBoxStyle.YesNo, 7, False, False, True, True)
                If retB = ERRCANCEL Then GoTo ExitFunction
            End If

            retVal = True
        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Refund Receipt Line Add Sub IIF Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If

            Right(ex.StackTrace, 10)
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate",
                             MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
ExitFunction:
        fnDebug("RefundReceipt Line Add Sub IIF exit " & retVal & " " & pOutReason, 5, False, True, True)

        Return retVal
    End Function

    ''' <summary>
    ''' Chooses a sales tax code for the current transaction from its NameIsTaxable field. It
    ''' returns True at once when QuickBooks calculates tax and returns False with "Type SubTotal"
    ''' for subtotal items. "Y" picks the customer's tax code when one is set, otherwise the default
    ''' taxable code. "N" picks the default non-taxable code and asks the user when the AutoSTAX
    ''' amount is nonzero.
    ''' </summary>
    Public Function DoTaxCodesOnTrns(ByVal pObj As Object, Optional ByRef pLine As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        Dim TaxCodeRef As Object
        Dim tmp As String

        Dim tmpStr As String = ""
        On Error GoTo ErrorTrap

        retB = 0
        pOutReason = ""

        If FormMain.chkQBCalcsTax.Checked Then
            DoTaxCodesOnTrns = True
            GoTo ExitFunction
        End If
        ' Item types are indexed by the current item index, so that index must point at this
        ' line's item before the call.
        If QBAPIV3Cl.ThisItemNdx > -1 Then
            If QBAPIV3Cl.ItemXTypeAR(QBAPIV3Cl.ThisItemNdx) = ItemTypeEnum.SubTotal Then
                pOutReason = "Type SubTotal"
                GoTo ExitFunction
            End If
        End If
        GetFldTrnsNdxIfThere(tmpStr, pgmFNameIsTaxable, False, B)

        If tmpStr <> "" Then
            If tmpStr = "Y" Then
                TaxCodeRef = DefaultTaxableSalesTaxCode
                If qbCommon.CustTaxCode <> "" Then
                    TaxCodeRef = qbCommon.CustTaxCode
                End If
            ElseIf tmpStr = "N" Then
                TaxCodeRef = DefaultNonTaxableSalesTaxCode
                ' The tax amount is read from the AutoSTAX field set, not from the transaction
                ' fields.
                If GetFldIfThere(tmp, pgmfAMOUNT, CommonHeaderM.AutoSTAXFlds, CommonHeaderM.AutoSTAXNdxAR) Then
                    If Val(tmp) <> 0 Then
                        pOutReason = "NameIsTaxable is specified as NO TAX actual value in file=(" & tmpStr & ") but the tax amount is not zero value in file=(" & tmp &
                                 ")" & vbCrLf & vbCrLf & "Name=" & TheName & " RefNo=" & TheRefNo & " Record#=" & InCntWorkingOn &
                                 vbCrLf & vbCrLf & "Accept as is with no tax (you can correct in QuickBooks later), " & vbCrLf & vbCrLf _
                                 & "No to attempt to add the tax, Cancel to cancel import"
                        ' Yes keeps the non-taxable code, No switches to the default taxable code,
                        ' and Cancel sets the shared bStop and returns False.
                        DoErrorsNoReturnStdCancel(pOutReason, "ERROR", , MsgBoxStyle.YesNoCancel, -4, False, False, True, 1, True)
                        If retB = ERRCANCEL Then
                            bStop = True
                            GoTo ExitFunction
                        End If
                        If retB = vbNo Then
                            TaxCodeRef = DefaultTaxableSalesTaxCode
                        End If
                    End If
                End If
            End If
        End If
        DoTaxCodesOnTrns = True
ExitFunction:
        fnDebug("Do Taxe Codess On Trns exit " & DoTaxCodesOnTrns & " " & pOutReason, 5, , True, True)
        Return DoTaxCodesOnTrns
' The trap records the error, shows a critical dialog and resumes at ExitFunction, so the result
' is whatever was assigned before the error; under MyTesting, Resume instead retries the failing
' statement after the debugger stop.
ErrorTrap:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Taxe Codess On Trns err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        DoErrorsNoReturnCancel(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation",
                         MsgBoxStyle.YesNo, 7)
        Resume ExitFunction
    End Function

    ''' <summary>
    ''' Empties the shared bill collection by removing item 1 (Collection is 1-based) Count times,
    ''' then replaces it with a new Collection and hands off to the bill payment check routine under
    ''' the payments request message set.
    ''' </summary>
    Public Sub BillPaymentAddSub(Optional ByRef pAutoApply As Boolean = False)
        Dim i As Integer
        Dim cnt As Integer

        ' The handler covers only the Count read; error 424 there goes to ExitSubGood, where a
        ' fresh collection is created.
        On Error GoTo ErrorHandler
        cnt = qbCommon.BillCollection.Count
        On Error GoTo 0
        For i = 0 To cnt - 1
            qbCommon.BillCollection.Remove(1)
        Next
ExitSubGood:
        On Error GoTo 0
        qbCommon.BillCollection = New Collection
        qbCommon.WhichRequestMsgSet = qbCommon.RequestMsgSetPayments
        BillPaymentCheckAddSub(pAutoApply)
        Exit Sub
ErrorHandler:
        i += 1
        If Err.Number = 424 Then
            Resume ExitSubGood
        End If
        ' Any other error turns trapping off and Resume retries the same statement, so a repeat of
        ' the error is raised to the caller.
        On Error GoTo 0
        Resume
    End Sub

    Public Function BillPaymentCheckAddSub(Optional ByRef pAutoApply As Boolean = False,
                                      Optional ByRef pAmtStr As String = "") As Boolean

        Dim retval As Boolean


        Return retval
    End Function

    Public Function BillPaymentCreditCardAddSub(Optional ByRef pAutoApply As Object = False) As Boolean

        Dim retval As Boolean
        Return retval


    End Function
    Public Function DoVCApplies(ByRef pAmt As Object, ByRef pBillPaymentAdd As Intuit.Ipp.Data.BillPayment) As Boolean
        Dim retval As Boolean

        Return retval
    End Function

End Module
