Imports BRIRORO

Module Taxes


    Public Function InsertTaxInfo(Optional ByVal pDLM As String = "",
                             Optional ByVal pStartRec As Integer = 0,
                             Optional ByRef pOutReason As String = "") As Boolean


        Dim J As Integer
        Dim myFlds() As String
        Dim ItIsThere As Boolean

        Dim i As Integer
        Dim DLM As String
        DLM = pDLM
        Dim ExtraColNum As Integer
        Dim NewFlds() As String
        Dim TaxNdx As Integer
        Dim SavedAR() As String
        Dim SavedRecsAR() As String
        Dim TestDec As Decimal
        Dim AmountColNum As Integer

        Dim DidIt As Boolean
        pOutReason = ""
        retB = 0
        Try
            fnDebug("Insert Tax Info Entered StartRec=" & pStartRec, 5, False, True, True, False, "")

            If aIIFImporterM.AllRecsAR Is Nothing Then GoTo ITrtn
            ' Files with fewer than three records are left unchanged and the function returns
            ' False.
            If aIIFImporterM.AllRecsAR.Length < 3 Then GoTo ITrtn
            If Not aIIFImporterM.FormMain.chkTaxMakeTax.Checked Then GoTo ITrtn
            If thisPV < 2 Then GoTo ITrtn

            'find out whether the tax line is already there
            For i = pStartRec To aIIFImporterM.AllRecsAR.Length - 1
                ' The delimiter is detected from the first record when none is passed, then reused
                ' for every record.
                If DLM = "" Then
                    DLM = GetDLM(aIIFImporterM.AllRecsAR(i))
                End If
                myFlds = Parser2StringArray(aIIFImporterM.AllRecsAR(i), DLM, True, "")
                If myFlds Is Nothing Then
                    fnDebug("Insert Tax Info - my flds is nothing", 5, False, True, True, False, "")
                Else
                    ' Only the first transaction from pStartRec is checked for an existing
                    ' AUTOSTAX line. The scan stops at its ENDTRNS.
                    If myFlds(0) = "ENDTRNS" Then Exit For

                    If myFlds(0) = "SPL" Then
                        'is SPL line, when reach ENDTRNS give up
                        ItIsThere = myFlds.Contains("AUTOSTAX")
                        If ItIsThere Then
                            GoTo ITrtn  'there already
                        End If

                    End If
                End If
            Next
            If ItIsThere Then
                GoTo ITrtn
            End If

            i = 0
            Do While i <= aIIFImporterM.AllRecsAR.Length - 1
                If DLM = "" Then
                    DLM = GetDLM(aIIFImporterM.AllRecsAR(i))
                End If
                myFlds = Parser2StringArray(aIIFImporterM.AllRecsAR(i), DLM, True, "")
                ' Blank records and records with 10 or fewer fields are passed over untouched.
                If aIIFImporterM.AllRecsAR(i) <> "" AndAlso
                        (Not myFlds Is Nothing) AndAlso
                        myFlds.Length > 10 Then
                    If myFlds(0) = "!SPL" Then
                        ' AmountColNum stays 0 when the header has no AMOUNT column.
                        For J = 1 To myFlds.Length - 1
                            If myFlds(J) = "AMOUNT" Then
                                AmountColNum = J
                                Exit For
                            End If
                        Next

                        If qbCommon.qbCountry = "CA" Then 'enforcing no tax codes in CA for lines because otherwise app complains - 
                            'Taxable lines combined with Non-Taxable lines is not supported in 
                            'Canada. You need to put all Non-Taxable lines in one transaction and all 
                            'Taxable lines in a separate transaction.  You are seeing this error when you try to use both codes on the same invoice.
                            SavedAR = CType(myFlds.Clone, String())
                            If Not myFlds.Contains("TAXCODE") Then
                                'add TaxCode
                                ReDim Preserve myFlds(myFlds.Length)
                                TaxNdx = myFlds.Length - 1
                                myFlds(TaxNdx) = "TAXCODE"
                                CommonHeaderM.sNdxAR(CommonHeaderM.pgmFTaxCode) = TaxNdx
                                DidIt = True
                            End If  'if TaxCode not there
                        End If 'if country is CA

                        If Not myFlds.Contains("EXTRA") Then
                            'add fEXTRA here TEXT
                            ReDim Preserve myFlds(myFlds.Length)
                            ExtraColNum = myFlds.Length - 1
                            myFlds(ExtraColNum) = "EXTRA"
                            CommonHeaderM.sNdxAR(CommonHeaderM.pgmfEXTRA) = ExtraColNum
                            DidIt = True
                        Else
                            ExtraColNum = Array.IndexOf(myFlds, "EXTRA")
                        End If  'if EXTRA not there

                        'in both situations need to put in the record so it gets all the 'slots in the AR
                        aIIFImporterM.AllRecsAR(i) = Join(myFlds, DLM)
                    ElseIf myFlds(0) = "SPL" Then

                        ItIsThere = ItIsThere OrElse myFlds.Contains("AUTOSTAX")
                        If Not ItIsThere Then
                            ' SavedAR is only filled in the CA branch of the !SPL header, so a tax
                            ' split is only inserted for CA files and only after that header has
                            ' been read.
                            If Not SavedAR Is Nothing AndAlso
                                SavedAR.Length > 5 Then

                                ' The new split line has 101 empty slots (0 to 100), so the ACCNT
                                ' index and ExtraColNum must both be 100 or less. ACCNT must be in
                                ' the saved header, since an index of -1 throws and lands in the
                                ' Catch.
                                ReDim NewFlds(100)
                                NewFlds(0) = "SPL"
                                NewFlds(Array.IndexOf(SavedAR, "ACCNT")) = "Sales Tax Payable"
                                NewFlds(ExtraColNum) = "AUTOSTAX"

                                SavedRecsAR = CType(aIIFImporterM.AllRecsAR.Clone, String())

                                If ItIsThere Then
                                    If AmountColNum > 1 Then
                                        If Decimal.TryParse(myFlds(J), TestDec) AndAlso
                                      (TestDec = 0) Then 'So other code that snags mostly zero value lines can take this out
                                            ReDim myFlds(myFlds.Length - 1)
                                            aIIFImporterM.AllRecsAR(J) = "" 'null out this record, and up at TRNS it will not have the amount so gets the total
                                        End If

                                    End If
                                End If 'if it is there already We're modifying an existing one but should not have to create one

                                ' This grows the array by one and shifts everything after the
                                ' current SPL down a slot. For example, with 10 records and the
                                ' SPL at i=3, the new line goes to 4 and old records 4..9 move to
                                ' 5..10. Records 0..i keep their places.
                                ReDim Preserve aIIFImporterM.AllRecsAR(aIIFImporterM.AllRecsAR.Length)

                                For J = 0 To SavedRecsAR.Length
                                    Dim k1 As Integer = J + 1
                                    If J > (i + 1) Then
                                        aIIFImporterM.AllRecsAR(J) = SavedRecsAR(J - 1)

                                    ElseIf (J = (i + 1)) Then
                                        'i is the SPL line below the trns,none of these tax lines are there tho not even empty ones 
                                        'NewFlds is dimmed larger than flds grows, push down here
                                        aIIFImporterM.AllRecsAR(J) = Join(NewFlds, DLM)

                                    End If
                                Next
                                ' The index, the pointer and the TrnsRecsAR copy must all match
                                ' the grown array, or later readers would stop one record short.
                                aIIFImporterM.AllRecsNdx = UBound(aIIFImporterM.AllRecsAR)
                                aIIFImporterM.AllRecsPtr = UBound(aIIFImporterM.AllRecsAR)
                                aIIFImporterM.TrnsRecsAR = CType(aIIFImporterM.AllRecsAR.Clone, String())

                                ' This skips past the inserted split so it is not examined again
                                ' as an ordinary SPL line.
                                i = i + 1
                                DidIt = True
                                ItIsThere = True
                            End If 'if no savedAR or the savedAR is not fully populated/fully normal
                        End If 'if AUTOSTAX not there

                    ElseIf myFlds(0) = "ENDTRNS" Then
                        ' This resets at each transaction boundary so every transaction is judged
                        ' on its own AUTOSTAX line.
                        ItIsThere = False
                    ElseIf myFlds(0) = "TRNS" Then
                        ItIsThere = False
                    End If 'if endtrns
                End If 'if non empty string, and is in the allRecs

                i = i + 1
            Loop 'for each record remaining in file


ITrtn:

            J = J

        Catch ex As Exception
            pOutReason = "Insert Tax Info Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If Not ex.StackTrace Is Nothing Then
                pOutReason = pOutReason & " " & ex.StackTrace.ToString
            End If

            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & aIIFImporterM.TheName & vbTab & pOutReason,
                         "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

            ' An error always returns False. Otherwise True means a column was added or a split
            ' line was inserted.
            DidIt = False
        End Try

        fnDebug("Insert Tax Info Exit " & DidIt & " " & pOutReason & " TaxCodeCol=" & TaxNdx & " ExtraCol=" & ExtraColNum, 5, False, True, True, False, "")

        Return DidIt
    End Function

    Public Function DoLineTax(ByVal pObj As Object, ByVal pTaxable As String,
                             Optional ByRef pOutReason As String = "") As Boolean
        Dim J As Short
        Dim TheAmount As String
        Dim Taxable As String
        Dim LineAmount As String
        Dim AcctuallyTaxable As Boolean
        Dim TheTaxCode As String
        Dim SalesTaxCode As String = ""
        Dim VatCode As String = ""
        Dim TaxCode As String = ""
        retB = 0
        pOutReason = ""

        Try
            GetFldTrnsNdxIfThere(VatCode, CommonHeaderM.pgmfTRNSTYPE, True, False)

            ' Values beginning with N, F or 0 count as non-taxable and get the zero tax code. An
            ' empty value sets no code here.
            If pTaxable = "" OrElse pTaxable.StartsWith("N") OrElse pTaxable.StartsWith("F") OrElse pTaxable.StartsWith("0") Then
                J = J
                'it is not taxable so may or may not be "Non" canada code that is documented presently in notes.
                'So any vat code value will work here
                If pTaxable.StartsWith("N") OrElse pTaxable.StartsWith("F") OrElse pTaxable.StartsWith("0") Then
                    'either there is or is not a taxcode,
                    'but must be used or errors
                    SalesTaxCode = aIIFImporterM.FormMain.cboTaxCodeZero.Text
                End If 'if suppose to tax this one, code line straight no option
            End If
            ' When every line is taxable except marked ones, the non-zero code replaces the zero
            ' code, but only if a zero code has been chosen.
            If aIIFImporterM.FormMain.chkAllTransLinesAreTaxExcept.Checked Then
                If (aIIFImporterM.FormMain.cboTaxCodeZero.Text <> "") Then
                    SalesTaxCode = aIIFImporterM.FormMain.cboTaxCodeNotZero.Text
                End If
            End If

            ' The old routine replaces all of the remaining steps, and its result is returned
            ' directly.
            If aIIFImporterM.FormInternal.chkTaxesUseOldLine.Checked Then
                DoLineTax = OldDoLineTax(pObj, pOutReason)
                GoTo DoLineTaxExit
            End If

            'here make the plug so the tax code in column is the items tax code.
            If QBAPIV3Cl.ThisItemNdx > -1 AndAlso
                QBAPIV3Cl.ItemXTypeAR(QBAPIV3Cl.ThisItemNdx) = Intuit.Ipp.Data.ItemTypeEnum.NonInventory Then
                'the item sets the tax code, so skip this line
                GoTo DoLineTaxExit
            End If

            TheTaxCode = "" 'taxcode line will be  something but for item choice use item choice
            TaxCode = ""
            ' The first non-empty value wins, checked in this order: SALESTAXCODE, then VatCode,
            ' then TaxCode column.
            GetFldSNdxIfThere(TheTaxCode, CommonHeaderM.pgmfSALESTAXCODE, False, False, Nothing)
            If TheTaxCode = "" Then
                GetFldSNdxIfThere(TheTaxCode, CommonHeaderM.pgmfVatCode, False, False, Nothing)
            End If
            If TheTaxCode = "" Then
                GetFldSNdxIfThere(TheTaxCode, CommonHeaderM.pgmFTaxCode, False, False, Nothing)
            End If

            If TheTaxCode = "" Then 'no item override so use original passed code
                TheTaxCode = SalesTaxCode
            End If

            If qbCommon.DefaultNonTaxableSalesTaxCode = "" Then
                qbCommon.DefaultNonTaxableSalesTaxCode = "Non"
            End If
            If qbCommon.DefaultTaxableSalesTaxCode = "" Then
                qbCommon.DefaultTaxableSalesTaxCode = "Tax"
            End If

            'this is an override value
            If qbCommon.DefaultTaxableSalesTaxCode <> "" Then
                TheTaxCode = qbCommon.DefaultTaxableSalesTaxCode
            End If

            GetFldSNdxIfThere(TaxCode, CommonHeaderM.pgmfTAXABLE, True, AcctuallyTaxable, Nothing)
            TheAmount = ""
            Taxable = ""
            GetFldIfThere(Taxable, CommonHeaderM.pgmfPRICE, CommonHeaderM.AutoSTAXFlds, CommonHeaderM.AutoSTAXNdxAR, False, 0, B,
                     1, " ", True, False, pOutReason)
            GetFldIfThere(TheAmount, CommonHeaderM.pgmfAMOUNT, CommonHeaderM.AutoSTAXFlds, CommonHeaderM.AutoSTAXNdxAR, False, 0, B,
                     1, " ", True, False, pOutReason)
            GetFldSNdxIfThere(LineAmount, CommonHeaderM.pgmfAMOUNT, False, False, Nothing)

            ' With no TAXABLE value but a non-zero amount, the line is treated as taxable "TAX"
            ' unless an override item is set.
            If TaxCode = "" AndAlso Val(TheAmount) <> 0 Then
                'since no tax code column, no payee column, but an amount this one has no valid values yet is an unmade existing line
                If qbCommon.Item = "" Then 'new override not default item
                    TaxCode = "Y"
                    TheTaxCode = "TAX"
                    'this way it can be overridden by a specific itemcode later
                Else 'not the override, but the item defaults
                    J = QBAPIV3Cl.ThisItemNdx
                End If
            End If

            If TaxCode <> "" Then 'it does say
                If TaxCode = "Y" Then
                    If QBAPIV3Cl.ThisItemNdx > -1 Then
                        ' The item's own tax code wins. An empty item code falls back to the
                        ' taxable default.
                        TheTaxCode = QBAPIV3Cl.ItemXTaxCodeAR(QBAPIV3Cl.ThisItemNdx)
                        If TheTaxCode = "" Then
                            'pick up current default for taxables
                            TheTaxCode = qbCommon.DefaultTaxableSalesTaxCode
                        End If
                    End If
                    ' With no AMOUNT column, the amount is built as price times quantity. A
                    ' percent price is divided by 100, and an empty quantity counts as 1. For
                    ' example, price "7.5%" and quantity "200" give 0.075 * 200 = 15.00, which is
                    ' written to AMOUNT.
                    If CommonHeaderM.sNdxAR(CommonHeaderM.pgmfAMOUNT) < 0 Then
                        GetFldSNdxIfThere(LineAmount, CommonHeaderM.pgmfPRICE, False, False, Nothing)
                        If LineAmount <> "" AndAlso LineAmount.Contains("%") Then
                            LineAmount = Replace(LineAmount, "%", "")
                            D = Val(LineAmount) / 100
                        Else
                            D = Val(LineAmount)
                        End If
                        GetFldSNdxIfThere(LineAmount, CommonHeaderM.pgmFQNTY, False, False, Nothing)
                        If LineAmount = "" Then
                            LineAmount = "1"
                        End If
                        D2 = FixVal(LineAmount, False, True)
                        D3 = D2 * D
                        PutFldSNdxIfThere(Format(D3, FormatAmt), CommonHeaderM.pgmfAMOUNT, False)

                    Else 'else do not as amount is a real value not avail not dependent
                        GetFldIfThere(LineAmount, CommonHeaderM.pgmfAMOUNT, Flds, CommonHeaderM.sNdxAR, False, 0, B2, 1, " ", True, False, "")
                        If LineAmount <> "" Then
                            ' The line amount is taken off the running taxable total for the
                            ' transaction.
                            aIIFImporterM.TaxableTrnsAmtDbl = aIIFImporterM.TaxableTrnsAmtDbl - FixVal(LineAmount, False, True)
                            GetFldIfThere(LineAmount, CommonHeaderM.pgmfAMOUNT, Flds, CommonHeaderM.sNdxAR, False, 0, False, 1, " ", True, False, "")
                        Else
                            If CommonHeaderM.sNdxAR(CommonHeaderM.pgmfAMOUNT) < 0 Then
                                J = J
                            End If
                        End If
                    End If
                Else 'since tax code column is not blank then say does it have a non tax in it.
                    If TaxCode = "N" Then
                        ' Outside the US the zero code chosen on the form is used, whatever the
                        ' column held.
                        If qbCommon.qbCountry <> "US" Then
                            'canada or india codes
                            TheTaxCode = aIIFImporterM.FormMain.cboTaxCodeZero.Text
                        Else 'US sales tax- Non
                            If TheTaxCode = "" Then
                                TheTaxCode = qbCommon.DefaultNonTaxableSalesTaxCode
                            End If
                        End If
                    End If
                End If
            Else
                If SalesTaxCode <> "" Then
                End If
            End If ' taxcode = "" 

            If aIIFImporterM.FormMain.chkQBCalcsTax.Checked Then 'first try was to put in price into the vat and the calculations came out by what would happen in QB
                'now the calcs do turn out right but provides no line detail and only works for single taxes
                GoTo OldWay
            Else
OldWay:
            End If

            ' This is reached only when no exception occurred. Errors are reported and leave the
            ' result False.
            DoLineTax = True

        Catch ex As Exception
            pOutReason = "Do Line Tax Err Err=" & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & aIIFImporterM.TheName & vbTab & pOutReason,
                             "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

        End Try
DoLineTaxExit:

        fnDebug("Do Line Tax Exit " & DoLineTax & " " & pOutReason, 5, False, True, True, False, "")

    End Function

End Module 'taxes
