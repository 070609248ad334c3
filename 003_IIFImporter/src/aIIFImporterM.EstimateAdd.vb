' Imports estimate transactions into QuickBooks from parsed import records, in two parts: one
' function builds the estimate header and the other adds a single estimate line. The header
' function reads fields from the transaction record and from the separate AutoSTAX record, and
' settles the tax code, print/email flags, customer, class and department. It then passes
' everything to qbCommon.aQBCom.EstimateAddSub and stores the result in TrnsAddObj. The line
' function reads fields from the split record and derives price, amount and quantity. It then
' hands the line to DoAutoStax or DoSalesTrnsLineCommon. Both functions share module-level state
' such as retB, TheName, Item and the lookup index variables. Both end through an AllDone label
' that writes a debug log.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.text
Imports Microsoft.VisualBasic
Imports BRIRORO.QBAPIV3Cl

Partial Module aIIFImporterM

    ''' <summary>
    ''' Returns True only when EstimateAddSub succeeds, and any failure text is left in pOutReason.
    ''' The field values come from the current transaction record through GetFldTrnsNdxIfThere,
    ''' keyed by the pgmf field constants.
    ''' </summary>
    Function EstimateAddSubIIF(ByRef pNdxAR() As Short, ByRef pFlds() As String, ByRef pCFAR() As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim n As Integer
        On Error GoTo MyEH
        ' retB is cleared so that the later ERRCANCEL and vbNo checks only see the answers to
        ' dialogs raised during this call.
        retB = 0
        pOutReason = ""
        Dim tTrnsDocNum As String = ""
        Dim MySTax As String
        Dim MySTaxAmt As Decimal
        Dim MyTaxCode, MySTaxCode, MyNameIsTaxable, MyCustTaxCode, MyTaxAmtStr As String
        Dim bInvToPrint, bInvToEmail As Boolean
        Dim MyTerms, MyPONum, MyTaxable, tTrackingNum As String
        Dim MyName, MyDate, MyMemo, MyDateStr, MyShipVia, tShipDateStr As String
        Dim MyClassID, [MyClass], MyBillAddrUIDStr, MyTrackingNum, MyDepartment As String
        Dim MyToEmail, MyToPrint As String
        qbCommon.QBOpen(tTrnsDocNum, "", True, False, "", False, True, "")
        ' When the add-each-customer option is checked, the customer is added first. Its result is
        ' ignored, and the estimate is attempted either way.
        If FormMain.optAddEachCustomer.Checked Then
            If CustomerAddSubIIF(pNdxAR, "", "", True, False, "") = False Then
                n = n
            End If
        End If
        MySTax = ""
        MySTaxAmt = 0
        MyTaxCode = ""
        MySTaxCode = ""
        MyNameIsTaxable = ""
        MyCustTaxCode = ""
        MyTaxAmtStr = ""
        MyTerms = ""
        MyPONum = ""
        MyTaxable = ""
        GetFldTrnsNdxIfThere(MyTaxable, pgmfTAXABLE, True, False)
        GetFldTrnsNdxIfThere(MyNameIsTaxable, pgmFNameIsTaxable, True, False)
        MyTaxAmtStr = ""
        ' The tax amount is read from the AutoSTAX record arrays rather than the transaction
        ' record, and only when such a record exists. An empty result leaves MySTaxAmt at zero.
        If AutoSTAXNdxAR IsNot Nothing Then
            GetFldIfThere(MyTaxAmtStr, pgmfAMOUNT, AutoSTAXFlds, AutoSTAXNdxAR, False, 0, B, 1, " ", True, False, pOutReason)
        End If
        ' A non-empty amount that does not parse raises an error dialog, and the whole estimate
        ' add is skipped, so the function returns False.
        If MyTaxAmtStr <> "" AndAlso Decimal.TryParse(MyTaxAmtStr, MySTaxAmt) = False Then
            pOutReason = "Estimate AutoSTAX amount (" & MyTaxAmtStr & ") is invalid name=" & TheName & " Record#=" & InCntWorkingOn
            DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, 7, False, False, True, True)
        Else
            ' The sign is reversed, so a file amount of -12.50 is passed on as 12.50.
            MySTaxAmt = -(MySTaxAmt)
            ' The record's Y/N taxable flag maps to TAX or NON. Any other value is kept as it is.
            If MyTaxable = "Y" Then
                MyTaxable = "TAX"
            ElseIf MyTaxable = "N" Then
                MyTaxable = "NON"
            End If
            ' The name-level flag overrides the record flag. If it is N while a tax amount exists,
            ' the user is asked: Cancel stops the import, No forces TAX, and Yes keeps MyTaxable
            ' as set above.
            If MyNameIsTaxable = "Y" Then
                MyTaxable = "TAX"
            ElseIf MyNameIsTaxable = "N" Then
                If MySTaxAmt <> 0 Then
                    pOutReason = "NameIsTaxable set as no tax actual value in file=(" & MyNameIsTaxable & ") but there is a tax amount=value in file=(" & MyTaxAmtStr & ")" & vbCrLf & vbCrLf & "Name=" & TheName & " RefNo=" & TheRefNo & " Record#=" & InCntWorkingOn & vbCrLf & vbCrLf & "Accept as is with no tax (you can correct in QuickBooks later), " & vbCrLf & vbCrLf &
                        "No to attempt to add the tax, Cancel to cancel import"
                    DoErrorsNoReturnStdCancel(pOutReason, "WARNING", "", vbYesNoCancel, -4, False, False, True, 1, True, "")
                    If retB = ERRCANCEL Then
                        bStop = True
                        GoTo AllDone
                    ElseIf retB = vbNo Then
                        MyTaxable = "TAX"
                    End If
                Else
                    MyTaxable = "NON"
                End If
            End If
            ' For US files the tax code depends only on the name-level flag. If that flag is
            ' neither Y nor N, both MyTaxable and MyTaxCode become empty, discarding the mapping
            ' above.
            If qbCountry = "US" Then
                If MyNameIsTaxable = "N" Then
                    MyCustTaxCode = "NON"
                ElseIf MyNameIsTaxable = "Y" Then
                    MyCustTaxCode = "TAX"
                End If
                MyTaxable = MyCustTaxCode
                MyTaxCode = MyTaxable
            End If
            ' A negative PaySalesTax clears both the tax code and the tax item. Otherwise, a
            ' nonzero tax amount without a code gets one from GetTaxCodeBasedOnRate.
            If PaySalesTax >= 0 Then
                If MySTaxAmt <> 0 AndAlso MyTaxCode = "" Then
                    MyTaxCode = GetTaxCodeBasedOnRate("", pOutReason)
                End If
            Else
                MyTaxCode = ""
                MySTax = ""
            End If
            GetFldTrnsNdxIfThere(MyName, pgmfNAME, False, False)
            GetFldTrnsNdxIfThere([MyClass], pgmfClass, False, False)
            GetFldTrnsNdxIfThere(MyMemo, pgmfMEMO, False, False)
            GetFldTrnsNdxIfThere(MyShipVia, pgmfSHIPVIA, False, False)
            GetFldTrnsNdxIfThere(tShipDateStr, pgmfSHIPDATE, False, False)
            FixDate(tShipDateStr, tShipDateStr, False, "")
            GetFldTrnsNdxIfThere(MyTerms, pgmFTERMS, False, False)
            GetFldTrnsNdxIfThere(MyPONum, PgmFPONum, False, False)
            GetFldTrnsNdxIfThere(MyDate, pgmfDATE, False, False)
            If FixDate(MyDate, MyDate, False, "") = False Then
                n = n
            End If
            GetFldTrnsNdxIfThere(MyToPrint, pgmfTOPRINT, True, False)
            GetFldTrnsNdxIfThere(MyToEmail, pgmFToSend, True, False)
            ' Only the first character is tested, so "True" and "Yes" both count. The form
            ' checkboxes force the flag on whatever the file says.
            MyToPrint = Left(MyToPrint, 1)
            MyToEmail = Left(MyToEmail, 1)
            bInvToPrint = (MyToPrint = "T" OrElse MyToPrint = "1" OrElse MyToPrint = "Y" OrElse FormMain.chkSetToPrint.Checked)
            bInvToEmail = (MyToEmail = "T" OrElse MyToEmail = "1" OrElse MyToEmail = "Y" OrElse FormMain.chkSetToEmail.Checked)

            ' Reads and normalises the ship date again, which gives the same result as the earlier
            ' read.
            GetFldTrnsNdxIfThere(tShipDateStr, pgmfSHIPDATE, False, False)
            FixDate(tShipDateStr, tShipDateStr, False, "")

            ' A resolved customer index replaces the file's name with the stored customer name and
            ' supplies the customer ID. The bounds check stops an index past the end of
            ' CustomerFNAR from being used.
            If ThisCustomerNdx > -1 Then
                If CustomerFNAR IsNot Nothing Then
                    If ThisCustomerNdx < CustomerFNAR.Length Then
                        MyName = CustomerFNAR(ThisCustomerNdx)
                        MyBillAddrUIDStr = CustomerIDAR(ThisCustomerNdx)
                    End If
                End If
            End If
            ' Only the class ID comes from the lookup arrays; the class name passed on is the one
            ' read from the file.
            If ThisClassNdx > -1 Then
                If ClassFNAR IsNot Nothing Then
                    If ThisClassNdx < ClassFNAR.Length Then
                        MyClassID = ClassIDAR(ThisClassNdx)
                    End If
                End If
            End If
            n = n

            ' Builds the billing address from the ADDR1-5 fields, then the shipping address from
            ' SADDR1-5.
            DoTrnsAddr(Nothing, pgmfADDR1, pgmfADDR2, pgmfADDR3, pgmfADDR4, pgmfADDR5, tNdxAR, TrnsFlds, pOutReason)
            DoTrnsAddr(Nothing, pgmfSADDR1, pgmfSADDR2, pgmfSADDR3, pgmfSADDR4, pgmfSADDR5, tNdxAR, TrnsFlds, pOutReason)

            ' The sales tax item name comes from the AutoSTAX record's item field, and only when
            ' sales tax is not disabled.
            If PaySalesTax >= 0 Then
                GetFldIfThere(MySTax, pgmfInvItem, AutoSTAXFlds, AutoSTAXNdxAR, False, 0, B3, 1, " ", True, False, pOutReason)
            End If
            n = n

            tTrackingNum = ""
            GetFldTrnsNdxIfThere(MyTrackingNum, pgmfTrackingNum, False, False)

            ' A resolved department index replaces the tracking number read just above with the
            ' department name. There is no bounds check here, so the index must lie within
            ' DepartmentFNAR.
            If ThisDepartmentNdx > -1 Then
                MyTrackingNum = DepartmentFNAR(ThisDepartmentNdx)
                MyDepartment = DepartmentIDAR(ThisDepartmentNdx)
            End If
            GetFldTrnsNdxIfThere(tTrackingNum, pgmfTrackingNum, False, False)

            ' On success the EstimateAdd object is kept in TrnsAddObj. On failure the reason is
            ' prefixed and shown in an error dialog, and the function returns False.
            If qbCommon.aQBCom.EstimateAddSub(MyName, MyDate, MyMemo, MyDateStr, "", MyBillAddrUIDStr, "", "", MyShipVia, "", "", [MyClass], MyClassID, MyPONum,
                                              MyTerms, TheRefNo, False, bInvToPrint, bInvToEmail, "", "", BAddrAR, SAddrAR, EstimateAdd, True, tShipDateStr, "",
                                              MyTaxCode, "", MySTax, MySTaxAmt, True, MySTaxCode, False, CFTrnsAR, AllowDupDocNumSales, Nothing, True, "", MyTrackingNum, MyDepartment, "", "", Nothing, "", pOutReason) = False Then
                pOutReason = "Failed to Add Estimate " & pOutReason
                DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, 7, False, False, True, 1, True, "")
            Else
                TrnsAddObj = EstimateAdd
                EstimateAddSubIIF = True
            End If
        End If
AllDone:
        ' Reached on success, on failure, on cancel and after the error handler. The log records
        ' the final tax decisions so they can be checked afterwards.
        fnDebug("Estimate Add Sub IIF Exit " & EstimateAddSubIIF & " " & pOutReason & " MyCustTaxCode=" & MyCustTaxCode & " MyTaxCode=" & MyTaxCode & " myTaxable=" & MyTaxable & " MyTaxAmtStr=" & MyTaxAmtStr, 5, False, True, True, False, "")
        Exit Function
' In testing mode, error 438 resumes at the next statement and other errors stop and retry.
' Outside testing, errors -2147220725 and 438 are skipped. Any other error shows a dialog, sets
' the status label on cancel, and exits with False and the message in pOutReason.
MyEH:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Estimate Add sub err=" & Ern & " " & Erd
        If MyTesting = True Then
            If Ern = 438 Then Resume Next
            Stop
            Resume
            If Ern = -2147220725 OrElse Ern = 438 Then Resume Next
        End If
        Msg = "Error during Estimate Add - cannot process this transactions. " & vbCrLf & vbCrLf & Msg
        If Ern = -2147220725 OrElse Ern = 438 Then Resume Next
        DoErrorsNoReturnStdCancel(Msg, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, 7, False, False, True, 1, True, "")
        If retB = ERRCANCEL Then
            FormMain.lblMsg.Text = "Operation Canceled (IASI05097)"
        End If
        pOutReason = Msg
        Resume AllDone
    End Function

    ''' <summary>
    ''' Reads the current split line from Flds through sNdxAR. It derives the line amount when
    ''' needed and delegates to the sales tax or the common line builder. Item, Desc, PriceStr,
    ''' LineAmtStr and QtyStr are module-level variables that it overwrites.
    ''' </summary>
    Function EstimateLineAddSubIIF(ByRef pCFAR() As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim MyExtra As String
        Dim MyTaxCodeExtra As Short
        fnDebug("Estimate Line AddSub iif Entered " & ThisItemNdx, 5, False, True, True, False, "")
        On Error GoTo MyEH
        retB = 0
        pOutReason = ""
        WhereAT = "ILASIIF Entered " & ThisItemNdx
        Dim tTaxCodeRef As String = ""
        Item = GetInvItem(Flds, sNdxAR, False, B3, pOutReason)

        GetIfThere(MyExtra, sNdxAR, pgmfEXTRA, Flds, True, 0, False, True, True, "")
        GetIfThere(Desc, sNdxAR, pgmfMEMO, Flds, False, 0, False, True, True, "")
        ' An empty memo falls back to the item's stored description when an item index has been
        ' resolved.
        If Desc = "" Then
            If ThisItemNdx > -1 Then
                Desc = ItemXDescAR(ThisItemNdx)
            End If
        End If

        GetFldSNdxIfThere(LineAmtStr, pgmfAMOUNT, False, False, Nothing)
        GetFldSNdxIfThere(PriceStr, pgmfPRICE, False, False, Nothing)
        GetFldSNdxIfThere(QtyStr, pgmFQNTY, False, False, Nothing)
        PriceStr = FixAmt(PriceStr, False, True)
        LineAmtStr = FixAmt(LineAmtStr, False, True)
        QtyStr = FixAmt(QtyStr, False, True)
        ' have to handle % for this case where the rate is really auto-calculated
        If sNdxAR(pgmfAMOUNT) < 0 Then  ' if the amount negative then the rate is really the discount as a rate
            If PriceStr <> "" AndAlso PriceStr.Contains("%") Then
                CommonM.D = FixVal(Replace(PriceStr, "%", ""), False, True)
                CommonM.D = CommonM.D / 100
            Else
                CommonM.D = FixVal(PriceStr, False, True)
            End If
            If QtyStr = "" Then
                CommonM.D2 = 1
            Else
                CommonM.D2 = FixVal(QtyStr, False, True)
            End If
            ' Rounds to cents, with halves rounded away from zero, so 2.345 becomes 2.35.
            CommonM.D3 = Math.Round((CommonM.D * CommonM.D2), 2, MidpointRounding.AwayFromZero)

            LineAmtStr = Format(CommonM.D3, FormatAmt)
        End If
        GetIfThere(ThisItemTaxYN, sNdxAR, pgmfTAXABLE, Flds, True, 0, False, True, True, "")
        ' A line whose extra field is AUTOSTAX goes to DoAutoStax, and success ends the method
        ' with True. A failure that is not a cancel ends it with False.
        If MyExtra = "AUTOSTAX" OrElse (qbCommon.qbCountry = "CA" AndAlso (tTaxCodeRef = "GST" OrElse tTaxCodeRef = "PST")) Then
            If DoAutoStax(qbCommon.InvoiceAdd, qbCommon.orInvoiceLineAdd, qbCommon.InvoiceLineAdd, PriceStr, LineAmtStr, TrnsFlds(tNdxAR(pgmfAMOUNT)), MyTaxCodeExtra, pOutReason) = False Then
                If retB = ERRCANCEL Then
                    GoTo AllDone
                End If
            Else
                EstimateLineAddSubIIF = True
                GoTo AllDone
            End If
        Else
            ' This starting value is replaced by the result of CheckRegItem only when there is an
            ' item and a positive price.
            MyTaxCodeExtra = -777
            ' A trailing % is removed. Otherwise, when the extra field is set, the price is
            ' rounded to QBPriceDecs places: with 2 places, 3.14159 becomes 3.14.
            If Right(PriceStr, 1) = "%" Then
                PriceStr = Left(PriceStr, Len(PriceStr) - 1)
            ElseIf MyExtra <> "" Then
                PriceStr = Math.Round(Val(PriceStr), QBPriceDecs, MidpointRounding.AwayFromZero)
            End If
            ' A blank item with a nonzero price, amount or cost takes the default blank item from
            ' settings. The item is also written back into the split fields, so later reads of
            ' that field see it.
            If Item = "" Then
                If Val(PriceStr) <> 0 OrElse Val(LineAmtStr) <> 0 OrElse Val(CostStr) <> 0 Then
                    If FormSettings.cboItemBlank.Text <> "" Then
                        Item = FormSettings.cboItemBlank.Text
                        PutFldSNdxIfThere(Item, pgmfInvItem, False)
                    End If
                End If
            End If
            If Len(Item) > 0 AndAlso Val(PriceStr) > 0 Then
                MyTaxCodeExtra = CheckRegItem(Item)
            End If

            orInvoiceLineAdd = New Intuit.Ipp.Data.Line
            If ThisItemNdx > -1 Then
                If ItemXTypeAR(ThisItemNdx) = Intuit.Ipp.Data.ItemTypeEnum.Group Then
                Else
                    WhereAT = "ILASIIF Not group"
                End If
            End If
            ' If the builder fails without a cancel, an error dialog is shown. Unless the user
            ' then cancels, the method still goes on to return True.
            If DoSalesTrnsLineCommon(Nothing, pCFAR, qbCommon.InvoiceAdd, "", "", "", "", "", "", "", pOutReason) = False Then
                If retB = ERRCANCEL Then
                    GoTo AllDone
                Else
                    Msg = "Unable to add invoice line " & pOutReason & " from record#=" & InCntWorkingOn & " item=" & Item & " Cust=" & TheName
                    DoErrorsNoReturnCancelStop(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, 7, False, False, True, True)
                    If retB = ERRCANCEL Then
                        GoTo AllDone
                    End If
                End If
            End If
            EstimateLineAddSubIIF = True
        End If
AllDone:
        fnDebug("Estimate Line Add Sub IIF exit " & EstimateLineAddSubIIF & " " & pOutReason, 5, False, True, True, False, "")
        Exit Function
' Errors -2147220725 and 1030 are logged together with the request XML and skipped. In testing
' mode, other errors stop and retry. Otherwise a critical dialog is shown and the method exits
' with False and the message in pOutReason.
MyEH:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Estimate Line Add Sub IIF err=" & Ern & " " & Erd
        If Ern = -2147220725 OrElse Ern = 1030 Then
            fnDebug("Estimate Line Add Sub IIF Not supported " & Msg, 5, False, True, True, False, "")
            fnDebug(RequestMsgSet.ToXMLString, 5, False, True, True, False, "")
            If MyTesting = True Then Stop
            Resume Next
        End If
        If MyTesting = True Then
            Stop
            Resume
        End If
        pOutReason = Msg
        DoErrorsNoReturnStdCancel(Msg, "CRITICAL", "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, 7, False, False, True, 1, True, "")
        Resume AllDone
    End Function
End Module
