' Imports one IIF sales receipt row into QuickBooks. It reads the transaction fields through the
' shared TrnsFlds and tNdxAR arrays, and the sales-tax line through AutoSTAXFlds and
' AutoSTAXNdxAR. It then settles a taxable code and a tax amount and passes everything to
' aQBCom.SalesReceiptAddSub. Customer, class and department names and IDs come from indices
' already held by QBAPIV3Cl, which are read after QBOpen, the field lookups and the optional
' CustomerAddSubIIF have run. Errors go through the DoErrors routines, and the user's choice is
' read back from the shared retB.
Imports BRIRORO

Partial Friend Module aIIFImporterM

    ''' <summary>
    ''' Returns True only when SalesReceiptAddSub succeeds; otherwise pOutReason holds the failure
    ''' text. pNdxAR is forwarded to CustomerAddSubIIF, while the receipt's own fields come from the
    ''' shared TrnsFlds and tNdxAR.
    ''' </summary>
    Function SalesReceiptAddSubIIF(ByRef pNdxAR() As Short,
                                   ByRef pFlds() As String,
                                   ByRef pCFAR() As String,
                                   Optional ByRef pOutReason As String = "") As Boolean

        ' Cleared so that the retB test after the tax prompt reflects only this record's answer,
        ' not one left over from an earlier prompt.
        retB = 0
        pOutReason = ""

        Try

            fnDebug("Sales Receipt Add Sub IIF Entered ")
            ' An index of -1 means the amount column is absent. A present amount is kept as its
            ' absolute value, so -25.00 becomes 25.00.
            If tNdxAR(pgmfAMOUNT) > -1 Then
                If Len(TrnsFlds(tNdxAR(pgmfAMOUNT))) > 0 Then
                    Amt = TrnsFlds(tNdxAR(pgmfAMOUNT))
                    If Amt < 0 Then
                        Amt = -Amt
                    End If
                End If
            End If
            QBOpen()
            GetFldTrnsNdxIfThere(ClassName, pgmfClass)

            ' When the form option is checked, CustomerAddSubIIF runs for this row before the
            ' receipt fields are gathered.
            If FormMain.optAddEachCustomer.Checked Then
                CustomerAddSubIIF(pNdxAR)
            End If

            Dim TmpStr As String
            Dim AutoSTAXAmount As String = ""
            Dim AmntDec As Decimal = 0
            Dim TaxCodeStr As String = ""
            Dim TaxLst As String = ""
            Dim FnameIsTaxableStr As String = ""
            Dim IsTaxableStr As String = ""
            Dim InvAutoSTAXAmnt As String = ""
            Dim ThisTaxable As String = ""

            GetFldTrnsNdxIfThere(ThisTaxable, pgmfTAXABLE, True)
            GetFldTrnsNdxIfThere(FnameIsTaxableStr, pgmFNameIsTaxable, True)
            ' A missing name-level taxable column counts as "Y", which later forces the TAX code.
            If FnameIsTaxableStr = "" Then FnameIsTaxableStr = "Y"
            Dim Clas As String
            GetFldTrnsNdxIfThere(Clas, pgmfClass)
            Dim Memo As String
            GetFldTrnsNdxIfThere(Memo, pgmfMEMO)
            Dim MemoMsg As String
            GetFldTrnsNdxIfThere(MemoMsg, pgmfMEMO)
            Dim ShipVia As String
            GetFldTrnsNdxIfThere(ShipVia, pgmfSHIPVIA)
            Dim ShipDate As String
            GetFldTrnsNdxIfThere(ShipDate, pgmfSHIPDATE)
            FixDate(ShipDate, ShipDate)
            Dim PONum As String
            GetFldTrnsNdxIfThere(PONum, PgmFPONum)
            InvAutoSTAXAmnt = ""

            ' These three reads come from the sales-tax line's fields: the tax code from its item
            ' column, the auto tax amount, and the raw amount text that is checked below.
            GetFldIfThere(TaxCodeStr, pgmfInvItem, AutoSTAXFlds, AutoSTAXNdxAR, False, 0, B, 1, " ", True, False, pOutReason)
            GetFldIfThere(AutoSTAXAmount, pgmfInvItem, AutoSTAXFlds, AutoSTAXNdxAR, False, 0, B3, 1, " ", True, False, pOutReason)
            GetFldIfThere(TmpStr, pgmfAMOUNT, AutoSTAXFlds, AutoSTAXNdxAR, False, 0, B, 1, " ", True, False, pOutReason)

            ' Non-numeric tax text is reported and the record is abandoned with the function still
            ' False.
            If TmpStr <> "" Then
                If Not Decimal.TryParse(TmpStr, AmntDec) Then
                    pOutReason = "Tax Amount (" & TmpStr & ") is not numeric " & " Name=" & TheName & vbTab & " Near Record#=" & InCntWorkingOn
                    DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                                           "YES to continue, NO to terminate, Cancel to cancel operation",
                                           MsgBoxStyle.YesNo, 7, False, False, True, True)
                    Exit Try
                End If
            End If

            ' With no sales-tax index array, InvAutoSTAXAmnt stays empty and the parse below is
            ' skipped.
            If AutoSTAXNdxAR IsNot Nothing Then
                GetFldIfThere(InvAutoSTAXAmnt, pgmfAMOUNT, AutoSTAXFlds, AutoSTAXNdxAR, False, 0, B, 1, " ", True, False, pOutReason)
            End If
            If InvAutoSTAXAmnt <> "" Then
                If Not Decimal.TryParse(InvAutoSTAXAmnt, AmntDec) Then
                    pOutReason = "Invoice AutoSTAX amount (" & InvAutoSTAXAmnt & ") is invalid name=" & TheName & " Record#=" & InCntWorkingOn
                    DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                                           "YES to continue, NO to terminate, Cancel to cancel operation",
                                           MsgBoxStyle.YesNo, 7, False, False, True, True)
                    Exit Try
                End If
            End If

            ' The parsed tax amount's sign is flipped, so -1.50 read from the tax line becomes
            ' 1.50.
            AmntDec = -AmntDec

            ' "Y" or blank maps to TAX and "N" to NON. Any other value passes through unchanged.
            If ThisTaxable = "Y" OrElse ThisTaxable = "" Then ThisTaxable = "TAX" Else If ThisTaxable = "N" Then ThisTaxable = "NON"

            ' The name-level flag overrides the line flag. "Y" forces TAX; "N" keeps NON only when
            ' there is no tax amount.
            If FnameIsTaxableStr = "Y" Then
                ThisTaxable = "TAX"
            Else
                If FnameIsTaxableStr = "N" Then
                    If AmntDec <> 0 Then
                        pOutReason = "NameIsTaxable set as no tax actual value in file=(" & FnameIsTaxableStr & ") but there is a tax amount=value in file=(" & InvAutoSTAXAmnt & ")" & vbCrLf & vbCrLf & "Name=" & TheName & " RefNo=" & TheRefNo &
                    " Record#=" & InCntWorkingOn & vbCrLf & vbCrLf &
                    "Accept as is with no tax (you can correct in QuickBooks later), " & vbCrLf & vbCrLf &
                    "No to attempt to add the tax, Cancel to cancel import"
                        ' Yes/No/Cancel prompt. Cancel sets bStop and abandons the record. No
                        ' forces TAX so the tax is kept. Any other answer zeroes AmntDec, which
                        ' clears the tax code further down.
                        DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "", MsgBoxStyle.YesNoCancel, -4, False, False, True,
                                                  1, True, "")
                        If retB = ERRCANCEL Then
                            bStop = True
                            Exit Try
                        End If
                        If retB = vbNo Then ThisTaxable = "TAX" Else AmntDec = 0 'sets to correct tax code
                        SkipSPLs = False
                    Else
                        ThisTaxable = "NON"
                    End If
                End If
            End If

            ' For US company files ThisTaxable is replaced by the name flag. Since a blank flag
            ' was already turned into "Y", only an unexpected flag value leaves the code empty.
            If qbCountry = "US" Then
                If FnameIsTaxableStr = "N" Then
                    IsTaxableStr = "NON"
                Else
                    If FnameIsTaxableStr = "Y" Then
                        IsTaxableStr = "TAX"
                    End If
                End If
                ThisTaxable = IsTaxableStr
            End If

            ' A negative PaySalesTax drops all tax data. Otherwise a nonzero tax with no code gets
            ' a code looked up by rate.
            If PaySalesTax >= 0 Then
                If AmntDec <> 0 AndAlso TaxCodeStr = "" Then TaxCodeStr = GetTaxCodeBasedOnRate("", pOutReason)
            Else
                TaxCodeStr = ""
                AutoSTAXAmount = ""
                AmntDec = 0
            End If

            GetFldTrnsNdxIfThere(TmpStr, pgmfTOPRINT)
            TmpStr = UCase(Left(TmpStr, 1))
            ' True when the field's first letter, upper-cased, is T, 1 or Y, or when the form
            ' checkbox is set. For example, "yes" gives True and "false" gives False unless the
            ' box is checked.
            Dim ToPrnt As Boolean = TmpStr = "T" OrElse
                TmpStr = "1" OrElse
                    TmpStr = "Y" OrElse
                        (FormMain.chkSetToPrint.Checked)
            GetFldTrnsNdxIfThere(TmpStr, pgmFToSend)
            TmpStr = UCase(Left(TmpStr, 1))
            Dim ToSend As Boolean = TmpStr = "T" OrElse
                TmpStr = "1" OrElse
                    TmpStr = "Y" OrElse
                        (FormMain.chkSetToEmail.Checked)
            GetFldTrnsNdxIfThere(ShipDate, pgmfSHIPDATE)
            FixDate(ShipDate, ShipDate)

            Dim TheCustomer As String
            Dim TheCustomerID As String
            ' The bounds checks guard the array reads. When they fail, TheCustomer stays empty and
            ' falls back to TheName below.
            If QBAPIV3Cl.ThisCustomerNdx > -1 AndAlso QBAPIV3Cl.CustomerFNAR IsNot Nothing AndAlso QBAPIV3Cl.ThisCustomerNdx < QBAPIV3Cl.CustomerFNAR.Length Then
                TheCustomer = QBAPIV3Cl.CustomerFNAR(QBAPIV3Cl.ThisCustomerNdx)
                TheCustomerID = QBAPIV3Cl.CustomerIDAR(QBAPIV3Cl.ThisCustomerNdx)
            End If

            Dim TheClass As String
            If QBAPIV3Cl.ThisClassNdx > -1 AndAlso QBAPIV3Cl.ClassFNAR IsNot Nothing AndAlso QBAPIV3Cl.ThisClassNdx < QBAPIV3Cl.ClassFNAR.Length Then
                TheClass = QBAPIV3Cl.ClassIDAR(QBAPIV3Cl.ThisClassNdx)
            End If

            ' Builds the bill-to address from ADDR1 to ADDR5, then the ship-to address from SADDR1
            ' to SADDR5.
            DoTrnsAddr(Nothing, pgmfADDR1, pgmfADDR2,
        pgmfADDR3, pgmfADDR4,
        pgmfADDR5, tNdxAR, TrnsFlds, pOutReason)

            DoTrnsAddr(Nothing, pgmfSADDR1, pgmfSADDR2,
        pgmfSADDR3, pgmfSADDR4,
        pgmfSADDR5, tNdxAR, TrnsFlds, pOutReason)

            Dim aPayMeth As String
            GetFldTrnsNdxIfThere(aPayMeth, pgmfPayMeth)

            Dim aDepartmentStr As String
            Dim aDepartment As String

            ' Department name and ID are taken from the same index, keeping the pair aligned.
            If QBAPIV3Cl.ThisDepartmentNdx > -1 Then
                aDepartmentStr = QBAPIV3Cl.DepartmentFNAR(QBAPIV3Cl.ThisDepartmentNdx)
                aDepartment = QBAPIV3Cl.DepartmentIDAR(QBAPIV3Cl.ThisDepartmentNdx)
            End If

            Dim ItemAccnt As String = "", ItemAccntFN As String = ""

            ' Errors from this account read go to a throwaway string rather than pOutReason.
            GetFldIfThere(ItemAccnt, pgmfACCNT, TrnsFlds, tNdxAR, False, 0, False, 1, " ", True, False, "")

            Dim TxnDate As String
            If TxnDate = "" Then TxnDate = TheDate
            If TheCustomer = "" Then TheCustomer = TheName

            Dim RefNum As String = ""
            GetFldTrnsNdxIfThere(RefNum, pgmFSaleNo)

            ' With no sale-number column the row's TheRefNo becomes the document number.
            If RefNum = "" Then RefNum = TheRefNo

            Dim TrackNum As String
            GetFldTrnsNdxIfThere(TrackNum, pgmfTrackingNum)

            If AmntDec <> 0 AndAlso TaxCodeStr = "" Then ' Get Tax Code if we have to
                TaxCodeStr = GetTaxCodeBasedOnRate("", pOutReason)
            End If

            ' A stop requested earlier ends this record with retB = ERRCANCEL before anything is posted.
            If bStop Then bStopIgnore = False : retB = ERRCANCEL : Exit Try

            ' Zero tax clears the code, list and auto amount, so no tax details reach the add
            ' call.
            If AmntDec = 0 Then ' no tax so remove tax code
                fnDebug("Sales Receipt Add Sub IIF 0 tax removing tax code=" & TaxCodeStr)
                TaxCodeStr = "" : TaxLst = "" : AutoSTAXAmount = ""
            End If

            fnDebug("Sales Receive Add Sub IIF - going to aQBCom Add Sub ")

            ' The arguments are positional and their order must match SalesReceiptAddSub.
            ' AllowDupDocNumSales is passed through to the add call.
            If Not aQBCom.SalesReceiptAddSub(TheCustomer, TxnDate, Memo, BAddrAR, SAddrAR, "", TheCustomerID, "", "", aPayMeth,
                                           Nothing, "", Clas, TheClass, "", "", "", "", "", "",
                                           TheRefNo, RefNum, Nothing, ToPrnt, ToSend, "", "", aDepartmentStr, aDepartment, MemoMsg,
                                           "", ShipVia, ShipDate, "", TaxCodeStr, TaxLst, AutoSTAXAmount, AmntDec, "", True,
                                           SalesReceiptAdd, ItemAccnt, ItemAccntFN, "", "", AllowDupDocNumSales, Nothing, PONum, TrackNum, "",
                                           "", Date.MinValue, pOutReason) Then
                pOutReason = "Failed to Add SalesReceipt " & pOutReason
                DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation",
                                          MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")
                Exit Try

            End If

            fnDebug("Sales Receive Add Sub IIF - back from to aQBCom Add Sub ")
            ' After a successful add, SalesReceiptAdd is stored as the shared TrnsAddObj.
            TrnsAddObj = SalesReceiptAdd

            SalesReceiptAddSubIIF = True

        Catch ex As Exception
            ' Any exception leaves the result False. The reason gathers Err.Number, the message,
            ' any inner message and, when MyTesting is set, the stack trace.
            pOutReason = "Sales Receipt Add Sub IIF Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            If MyTesting AndAlso ex.StackTrace IsNot Nothing Then pOutReason &= " " & ex.StackTrace.ToString
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                             "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try

        ' Reached on every path, including Exit Try and the catch, so the log always shows the
        ' result and reason.
        fnDebug("Sales Receipt Add Sub IIF Exit " & SalesReceiptAddSubIIF & " " & pOutReason)
    End Function

End Module
