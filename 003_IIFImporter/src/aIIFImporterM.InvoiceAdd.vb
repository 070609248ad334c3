' Builds one invoice from the current import record's transaction fields and submits it through
' qbCommon.aQBCom.InvoiceAddSub, returning True only when that call succeeds. It opens the
' connection and can add the customer first. It then reads the fields into locals and normalizes
' the tax flags, currency, deposit, dates and print/email flags. It swaps in names and IDs from
' lists chosen by the module-level indices ThisCustomerNdx, ThisClassNdx and ThisDepartmentNdx. It
' shares module state such as retB, bStop, TheName, TheRefNo and InCntWorkingOn, and may grow
' qbCommon.CFTrnsAR. Every path, including errors, ends at the ExitInvoiceAddSubIIF label, which
' logs the final tax values.
Option Strict Off
Option Explicit On

Imports BRIRORO.QBAPIV3Cl

Partial Module aIIFImporterM

    ''' <summary>
    ''' pNdxAR is handed on to CustomerAddSubIIF. pOutReason returns the failure text, and is empty
    ''' when nothing went wrong.
    ''' </summary>
    Function InvoiceAddSubIIF(ByRef pNdxAR() As Short, ByRef pFlds() As String, ByRef pCFAR() As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim ydum As Integer
        Dim ToPrintStr As String
        Dim ToSendStr As String
        Dim tCust As String
        Dim TaxItem As String = ""
        Dim TaxCode As String = ""
        Dim CustTaxCode As String = ""
        Dim mmemo As String
        Dim mShipVia As String
        Dim MyShipDate As String
        Dim MyDate As String
        Dim MyDueDate As String
        Dim [MyClass] As String
        Dim MyNameIsTaxable As String = ""
        Dim MyTaxAmtStr As String = ""
        Dim TaxAmt As Decimal = 0
        Dim rc As String
        Dim TheTerms As String = ""
        Dim ThePONum As String = ""
        Dim TheMemo As String
        Dim MyAcct As String = ""
        Dim ToBePrinted As Boolean
        Dim ToBeEMailed As Boolean
        Dim deposit As String
        Dim bTaxable As Boolean
        Dim myClassID As String
        Dim myTaxable As String = ""
        Dim ExchangeRateStr As String = ""
        Dim MyCurrency As String = ""
        Dim myCustID As String
        Dim MyTracking As String
        Dim MyDepartmentID As String

        ' retB is the shared dialog answer that is tested after each error prompt below. Clearing
        ' it keeps an earlier record's answer from being read here as Cancel or No.
        retB = 0
        pOutReason = ""
        fnDebug("Invoice Add Sub IIF Entered ", 5, False, True, True, False, "")
        Try
            qbCommon.QBOpen("", "", True, False, "", False, True, "")
            ' The customer is added before the invoice only when the form option is checked, using
            ' the same index array.
            If FormMain.optAddEachCustomer.Checked = True Then
                CustomerAddSubIIF(pNdxAR, "", "", True, False, "")
            End If

            'Sales Tax----------------------------------------
            'if pgmfTAXABLE has a value use it, if not the taxable flag
            GetFldTrnsNdxIfThere(myTaxable, CommonHeaderM.pgmfTAXABLE, True, False)
            GetFldTrnsNdxIfThere(MyNameIsTaxable, CommonHeaderM.pgmFNameIsTaxable, True, False) 'only applies to QBD
            MyTaxAmtStr = ""
            If CommonHeaderM.AutoSTAXNdxAR IsNot Nothing AndAlso CommonHeaderM.AutoSTAXFlds IsNot Nothing Then
                ' The tax amount comes from the separate auto-sales-tax line's fields, and only
                ' when both of its arrays exist. Otherwise MyTaxAmtStr stays empty and TaxAmt
                ' stays 0.
                CommonHeaderM.GetFldIfThere(MyTaxAmtStr, CommonHeaderM.pgmfAMOUNT, CommonHeaderM.AutoSTAXFlds, CommonHeaderM.AutoSTAXNdxAR, False, 0, B, 1, " ", True, False, pOutReason)
            End If
            If MyTaxAmtStr <> "" Then
                If Not Decimal.TryParse(MyTaxAmtStr, TaxAmt) Then
                    pOutReason = "Invoice AutoSTAX amount (" & MyTaxAmtStr & ") is invalid name=" & TheName & " Record#=" & InCntWorkingOn
                    ErrLogHandling.DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
                    GoTo ExitInvoiceAddSubIIF
                End If
            End If
            ' The sign is flipped, so a file amount of -7.50 becomes 7.50 on the invoice and 3
            ' becomes -3.
            TaxAmt = -TaxAmt 'ensure credit for invoice with -value
            ' An empty taxable field defaults to taxed. Any value other than Y, N or empty passes
            ' through unchanged.
            If myTaxable = "Y" OrElse myTaxable = "" Then
                myTaxable = "TAX"
            ElseIf myTaxable = "N" Then
                myTaxable = "NON"
            End If
            ' NameIsTaxable overrides the taxable field. If it is N while a tax amount exists, the
            ' user is prompted: Cancel sets bStop and exits, No forces TAX, and any other answer
            ' leaves myTaxable as set above.
            If MyNameIsTaxable = "Y" Then
                myTaxable = "TAX"
            ElseIf MyNameIsTaxable = "N" Then
                If TaxAmt <> 0 Then
                    pOutReason = "NameIsTaxable set as no tax actual value in file=(" & MyNameIsTaxable & ") but there is a tax amount=value in file=(" & MyTaxAmtStr &
                        ")" & vbCrLf & vbCrLf & "Name=" & TheName & " RefNo=" & TheRefNo & " Record#=" & InCntWorkingOn & vbCrLf & vbCrLf &
                        "Accept as is with no tax (you can correct in QuickBooks later), " & vbCrLf & vbCrLf &
                        "No to attempt to add the tax, Cancel to cancel import"
                    ErrLogHandling.DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "", MsgBoxStyle.YesNoCancel, -4, False, False, True, 1, True, "")
                    If retB = vbCancel Then
                        bStop = True
                        GoTo ExitInvoiceAddSubIIF
                    ElseIf retB = vbNo Then
                        myTaxable = "TAX"
                    End If
                Else
                    myTaxable = "NON"
                End If
            End If
            ' For US files, myTaxable and TaxCode become CustTaxCode. That value stays empty
            ' unless NameIsTaxable is Y or N.
            If qbCommon.qbCountry = "US" Then
                If MyNameIsTaxable = "N" Then
                    CustTaxCode = "NON"
                ElseIf MyNameIsTaxable = "Y" Then
                    CustTaxCode = "TAX"
                End If
                myTaxable = CustTaxCode
                TaxCode = myTaxable
            End If

            'Get and use currency
            If qbCommon.ThisCurrencyNdx >= 0 AndAlso CompanyCurrencyCodeAR IsNot Nothing Then
                ' When a currency index is set and the company currency list exists, that entry is
                ' used. Otherwise the home currency is used.
                MyCurrency = CompanyCurrencyCodeAR(qbCommon.ThisCurrencyNdx)
            Else
                MyCurrency = QBHomeCurrencyCode
            End If
            deposit = "" 'contains the deposit amount as a string if not 0

            GetFldTrnsNdxIfThere(deposit, CommonHeaderM.pgmFDeposit, False, False)
            ' A non-numeric deposit prompts the user: Cancel exits and any other answer drops the
            ' deposit. A zero deposit is also dropped. Otherwise the absolute value is formatted
            ' with FormatAmt, so -25 becomes 25 in that format.
            If deposit <> "" Then
                If Not IsNumeric(deposit) Then
                    pOutReason = "Invalid deposit string. " & deposit & " Name=" & TheName & " Record#=" & InCntWorkingOn
                    ErrLogHandling.DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")
                    If retB = vbCancel Then
                        GoTo ExitInvoiceAddSubIIF
                    End If
                    deposit = ""
                ElseIf Val(deposit) = 0 Then
                    deposit = ""
                Else
                    deposit = Math.Abs(Val(deposit)).ToString(FormatAmt)
                End If
            End If

            GetFldTrnsNdxIfThere(MyAcct, CommonHeaderM.pgmfACCNT, False, False) 'Name (Customers) Acct
            GetFldTrnsNdxIfThere(tCust, CommonHeaderM.pgmfNAME, False, False)
            GetFldTrnsNdxIfThere([MyClass], CommonHeaderM.pgmfClass, False, False)
            GetFldTrnsNdxIfThere(TheMemo, CommonHeaderM.pgmfMEMO, False, False)
            GetFldTrnsNdxIfThere(mShipVia, CommonHeaderM.pgmfSHIPVIA, False, False)
            GetFldTrnsNdxIfThere(MyShipDate, CommonHeaderM.pgmfSHIPDATE, False, False)
            FixDate(MyShipDate, MyShipDate, False, "")
            GetFldTrnsNdxIfThere(TheTerms, CommonHeaderM.pgmFTERMS, False, False)
            GetFldTrnsNdxIfThere(ThePONum, CommonHeaderM.PgmFPONum, False, False)
            GetFldTrnsNdxIfThere(MyDate, CommonHeaderM.pgmfDATE, False, False)
            ' A False result from FixDate does not stop the import. MyDate is passed on as FixDate
            ' left it.
            If FixDate(MyDate, MyDate, False, "") = False Then
                ydum = ydum
            End If
            GetFldTrnsNdxIfThere(MyDueDate, CommonHeaderM.pgmfDUEDATE, False, False)
            ' The due date is normalized only when the file supplies one.
            If MyDueDate <> "" Then
                If FixDate(MyDueDate, MyDueDate, False, "") = False Then
                    ydum = ydum
                End If
            End If
            GetFldTrnsNdxIfThere(ToPrintStr, CommonHeaderM.pgmfTOPRINT, True, False)
            GetFldTrnsNdxIfThere(ToSendStr, CommonHeaderM.pgmFToSend, True, False)
            ' Only the first character counts, so "Yes" gives "Y" and "TRUE" gives "T". Lowercase
            ' values do not match, and the checked form boxes force the flags on regardless of the
            ' file.
            ToPrintStr = Left(ToPrintStr, 1)
            ToSendStr = Left(ToSendStr, 1)
            ToBePrinted = ToPrintStr = "T" OrElse ToPrintStr = "1" OrElse ToPrintStr = "Y" OrElse FormMain.chkSetToPrint.Checked = True
            ToBeEMailed = ToSendStr = "T" OrElse ToSendStr = "1" OrElse ToSendStr = "Y" OrElse FormMain.chkSetToEmail.Checked = True
            GetFldTrnsNdxIfThere(MyShipDate, CommonHeaderM.pgmfSHIPDATE, False, False) 'the date the product/service was actually shipped
            FixDate(MyShipDate, MyShipDate, False, "")
            ' When a customer index was resolved earlier, the list's name replaces the file's name
            ' field and supplies the ID. The bounds are checked against CustomerFNAR.
            If ThisCustomerNdx > -1 AndAlso CustomerFNAR IsNot Nothing AndAlso ThisCustomerNdx < CustomerFNAR.Length Then
                tCust = CustomerFNAR(ThisCustomerNdx)
                myCustID = CustomerIDAR(ThisCustomerNdx)
            End If
            ' Only the class ID is taken from the list. The class name read from the file is kept.
            If ThisClassNdx > -1 AndAlso ClassFNAR IsNot Nothing AndAlso ThisClassNdx < ClassFNAR.Length Then
                myClassID = ClassIDAR(ThisClassNdx)
            End If

            ydum = ydum

            ' The bill-to (ADDR1–5) field set is processed first, then the ship-to (SADDR1–5) set.
            ' BAddrAR and SAddrAR, passed to the add call below, are module-level.
            DoTrnsAddr(Nothing, CommonHeaderM.pgmfADDR1, CommonHeaderM.pgmfADDR2, CommonHeaderM.pgmfADDR3, CommonHeaderM.pgmfADDR4, CommonHeaderM.pgmfADDR5, CommonHeaderM.tNdxAR, CommonHeaderM.TrnsFlds, pOutReason)
            DoTrnsAddr(Nothing, CommonHeaderM.pgmfSADDR1, CommonHeaderM.pgmfSADDR2, CommonHeaderM.pgmfSADDR3, CommonHeaderM.pgmfSADDR4, CommonHeaderM.pgmfSADDR5, CommonHeaderM.tNdxAR, CommonHeaderM.TrnsFlds, pOutReason)

            'INVITEM
            CommonHeaderM.GetFldIfThere(TaxItem, CommonHeaderM.pgmfInvItem, CommonHeaderM.AutoSTAXFlds, CommonHeaderM.AutoSTAXNdxAR, False, 0, B3, 1, " ", True, False, pOutReason) 'set default tax item account
            ' This overwrites the TaxCode set in the US branch above, so the code sent starts as
            ' the tax item read from the auto-sales-tax fields.
            TaxCode = TaxItem 'QBD tax is really an item
            ydum = ydum

            rc = ""
            GetFldTrnsNdxIfThere(MyTracking, CommonHeaderM.pgmfTrackingNum, False, False)
            ' When a department index is set, its name replaces the tracking number and its ID is
            ' sent as well. rc is then read again from the tracking field and goes in its own
            ' argument position.
            If ThisDepartmentNdx > -1 Then
                MyTracking = DepartmentFNAR(ThisDepartmentNdx)
                MyDepartmentID = DepartmentIDAR(ThisDepartmentNdx)
            End If
            GetFldTrnsNdxIfThere(rc, CommonHeaderM.pgmfTrackingNum, False, False)

            'Sales Tax-------------------
            If qbCommon.PaySalesTax >= 0 Then 'use tax amounts and tax codes in import file
                If TaxAmt <> 0 AndAlso TaxCode = "" Then
                    TaxCode = GetTaxCodeBasedOnRate("", pOutReason)
                End If
            Else 'do not pay sales tax
                TaxCode = ""
                TaxItem = ""
            End If

            bTaxable = True
            ' If automated sales tax is supported but not set up, a zero tax amount marks the
            ' invoice non-taxable and clears the code and the item.
            If AutomatedSalesTaxSupported AndAlso Not AutomatedSalesTaxSetup Then
                If TaxAmt = 0 Then
                    TaxCode = ""
                    TaxItem = ""
                    bTaxable = False
                End If
            End If

            'custom fields
            If ThePONum <> "" Then
                ' The PO number goes into a custom field only when no transaction custom fields
                ' are already present and a PO field mapping exists. Element 0 of CustFldPONumAR
                ' is the field name and element 1 is the slot. For example, slot 2 with an empty
                ' array grows the array to three entries and sets entry 2 to "name<TAB>PO<TAB>".
                If qbCommon.CFTrnsAR Is Nothing OrElse qbCommon.CFTrnsAR.Length = 0 OrElse qbCommon.CFTrnsAR(0) = "" Then
                    If qbCommon.CustFldPONumAR IsNot Nothing AndAlso qbCommon.CustFldPONumAR.Length > 1 AndAlso qbCommon.CustFldPONumAR(0) <> "" Then
                        Dim cfNdx As Integer = CInt(Val(qbCommon.CustFldPONumAR(1)))
                        If qbCommon.CFTrnsAR Is Nothing OrElse qbCommon.CFTrnsAR.Length <= cfNdx Then
                            ReDim Preserve qbCommon.CFTrnsAR(cfNdx)
                        End If
                        qbCommon.CFTrnsAR(cfNdx) = qbCommon.CustFldPONumAR(0) & vbTab & ThePONum & vbTab
                    End If
                End If
            End If

            ' A zero tax amount always clears the tax code and the taxable flag, but TaxItem is
            ' still sent.
            If TaxAmt = 0 Then 'bypass Tax X TaxCode, item with base amount with no tax code or tax item
                fnDebug("Invoice Add Sub IIF 0 tax removing tax code=" & TaxCode, 5, False, True, True, False, "")
                bTaxable = False
                TaxCode = ""
            End If

            ' If the add fails, the reason is prefixed and shown, and the function exits still
            ' returning False.
            If Not qbCommon.aQBCom.InvoiceAddSub(tCust, MyDate, TheMemo, mmemo, "", myCustID, "", "", mShipVia, rc, "", [MyClass], myClassID, ThePONum, TheTerms, TheRefNo, False, ToBePrinted, ToBeEMailed, "", "", BAddrAR, SAddrAR, qbCommon.InvoiceAdd, True, MyShipDate, MyDueDate, MyAcct, "", TaxCode, "", TaxItem, TaxAmt, bTaxable, ExchangeRateStr, False,
                     qbCommon.CFTrnsAR, qbCommon.AllowDupDocNumSales, Nothing, True, "", MyTracking, MyDepartmentID, MyCurrency, "", DateTime.MinValue, deposit, True, True, True, pOutReason) Then
                pOutReason = "Failed to Add Invoice " & pOutReason
                ErrLogHandling.DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")
                GoTo ExitInvoiceAddSubIIF
            End If

            ' On success, the InvoiceAdd object used by the call is kept in qbCommon.TrnsAddObj.
            ' Exit Try then continues at the exit label.
            qbCommon.TrnsAddObj = qbCommon.InvoiceAdd
            InvoiceAddSubIIF = True
            Exit Try

        Catch ex As Exception
            ' Any exception leaves the result False and reports the message plus any inner
            ' message. A Cancel answer only updates the status label.
            pOutReason = "Invoice Add Sub IIF Err=" & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            Dim hline As String = Right(ex.StackTrace, 10)
            If MyTesting = True Then Stop
            ErrLogHandling.DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")
            If retB = vbCancel Then
                FormMain.lblMsg.Text = "Operation Canceled (IASI05097)"
            End If
        End Try
ExitInvoiceAddSubIIF:
        ' Every path reaches this log line, so the result and the final tax and currency values
        ' are always recorded.
        fnDebug("Invoice Add Sub IIF Exit " & InvoiceAddSubIIF & " " & pOutReason & " MyCustTaxCode=" & CustTaxCode & " MyTaxCode=" & TaxCode & " myTaxable=" & myTaxable &
        " MyTaxAmtStr=" & MyTaxAmtStr & " Curr=" & MyCurrency, 5, False, True, True, False, "")
    End Function
End Module
