Imports BRIRORO

Partial Module aIIFImporterM

    Public Function GetCityStateC(ByRef pVal As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim i, j, k As Integer
        Dim x As Boolean

        On Error GoTo GetErr

        pOutReason = ""
        Dim sAddress As String = ""
        sAddress = Trim(pVal)
        Dim sCity As String
        Dim sState As String
        Dim sZip As String
        If Len(sAddress) = 0 Then pOutReason = "Blank" : GoTo GetExit


        ' From here on, runtime errors still go to GetErr.
        On Error GoTo GetErr
        i = InStr(sAddress, ",")
        If i > 0 Then
            i = i + 1
            sCity = Trim(Left(sAddress, i - 2))
            For i = i To Len(sAddress)
                If Mid(sAddress, i, 1) <> " " Then
                    Exit For
                End If
            Next i
            j = InStr(i, sAddress, " ")
            If j = 0 Then j = Len(sAddress) + 1
            k = j
            For j = j To Len(sAddress)
                If Mid(sAddress, j, 1) <> " " Then
                    Exit For
                End If
            Next j
            ' The length k-i+1 includes the space ending the state, which Trim removes. For
            ' "Springfield, IL 62704", i=14 and k=16 give "IL", and the ZIP starts at 17 as
            ' "62704".
            sState = Trim(Mid(sAddress, i, k - i + 1))
            sZip = Trim(Mid(sAddress, j))
            ' Only the length is checked here. A 10-character ZIP is accepted only when the
            ' country is US.
            If Len(sZip) = 5 Or (Len(sZip) = 10 And qbCountry = "US") Then
                ' City, State and PostalCode are set only on success. On failure they keep their
                ' earlier values.
                City = sCity
                State = sState
                PostalCode = sZip
                x = True
            End If
        Else
            'Right Justified
            For i = Len(sAddress) To 1 Step -1
                If Mid(sAddress, i, 1) = " " Then
                    Exit For
                End If
            Next i
            ' If there is no space, the loop leaves i at 0, so the whole address is treated as the
            ' ZIP.
            sZip = Trim(Mid(sAddress, i + 1))
            If Not IsNumeric(Left(sZip, 5)) Then GoTo GetExit
            If Len(sZip) = 5 Or Len(sZip) = 10 Then
                'occasionally you get city IL       60010 and you need to add comma and get rid of 3 spaces by using one space
                'actually has had the comma and just the two spaces seen so far
                If Len(sZip) = 10 Then
                    If Not IsNumeric(Right(sZip, 4)) Then
                        'not a valid zip=10 (could be an invoice number or something)
                        pOutReason = "Zip=10 and Not Numeric " & sZip
                        GoTo GetExit
                    End If
                End If
                j = i
                For i = i To 1 Step -1
                    If Mid(sAddress, i, 1) <> " " Then
                        Exit For
                    End If
                Next i
                If i = 0 Then GoTo GetExit
                ' Mid starts one character before the last non-space, so exactly two characters
                ' plus any gap spaces are taken. For "Chicago IL   60010", j=13 and i=10, so
                ' Mid(9, 4) gives "IL  ", which trims to "IL".
                sState = Trim(Mid(sAddress, i - 1, j - i + 1))
                If Len(sState) <> 2 Then pOutReason = "MyState not 2 " & sZip : GoTo GetExit
                ' Only the state is split off the end, so a city with spaces such as "New York"
                ' stays whole. If no space comes before the state, the address is rejected.
                For i = i To 1 Step -1
                    If Mid(sAddress, i, 1) = " " Then
                        Exit For
                    End If
                Next i
                If i = 0 Then pOutReason = "back i=0 " & sAddress : GoTo GetExit
                sCity = Trim(Left(sAddress, i))
                For i = i To Len(sAddress)
                    If Mid(sAddress, i, 1) <> " " Then
                        Exit For
                    End If
                Next i
                City = sCity
                State = sState
                PostalCode = sZip
                x = True
            End If
        End If
GetExit:
        ' Failures and reasons are always logged. Successes are logged only above debug level 5.
        If Not x Or pOutReason <> "" OrElse DebugLevel > 5 Then fnDebug("Get City State C Exit " & x & " " & pOutReason & " val=" & pVal, 5)
        Return x
GetErr:
        Ern = Err.Number : Erd = Err.Description : pOutReason = "Get City State C Err=" & Ern & " " & Erd & " val=" & pVal
        If MyTesting Then Stop : Resume
        fnDebug(pOutReason, 5)
        Return False

    End Function

    Public Function OldDoLineTax(ByVal pObj As Object, Optional ByRef pOutReason As String = "") As Boolean
        Dim wTax As String

        On Error GoTo EH_OldDoLineTax

        fnDebug("Old Do Line Tax Entered ", 5)
        ' Subtotal items get no tax code, and the function returns False.
        If QBAPIV3Cl.ThisItemNdx > -1 Then
            If QBAPIV3Cl.ItemXTypeAR(QBAPIV3Cl.ThisItemNdx) = Intuit.Ipp.Data.ItemTypeEnum.Subtotal Then Return False
        End If

        'the idea here is that the TaxCode if imported is in a 'column' after the Items are printed
        'if it is on the import file memo, description or amount on separate rows after the item
        'will follow that tax procedure
        If PaySalesTax > -1 Then
            ' Empty defaults are filled in the shared variables, so later calls see "Non" and
            ' "Tax" too.
            If Len(DefaultNonTaxableSalesTaxCode) = 0 Then DefaultNonTaxableSalesTaxCode = "Non"
            If Len(DefaultTaxableSalesTaxCode) = 0 Then DefaultTaxableSalesTaxCode = "Tax"
            wTax = DefaultNonTaxableSalesTaxCode
            If sNdxAR(pgmfTAXABLE) > -1 Then
                ' Only an exact "Y" picks the taxable code. Any other value, or an unmapped
                ' column, gets the non-taxable code.
                If Flds(sNdxAR(pgmfTAXABLE)) = "Y" Then
                    wTax = DefaultTaxableSalesTaxCode
                End If
            End If
            aQBCom.QBSetValFN(pObj.SalesTaxCodeRef, wTax, False)
            OldDoLineTax = True
        End If
DoTaxExit:
        fnDebug("Old Do Line Tax Exit " & OldDoLineTax & " " & pOutReason, 5)
        Exit Function
EH_OldDoLineTax:
        Ern = Err.Number : Erd = Err.Description : Msg = "Do Line Tax Err =" & Ern & " " & Erd
        If MyTesting Then
            Stop
            ' These two error numbers resume at the statement after the failing one. Any other
            ' error shows the dialog and exits returning False.
            If Err.Number = -2147220725 OrElse Ern = 1030 Then Resume Next 'an invalid value for column, error seen before, done some fix somewhere...
            Resume
        End If
        pOutReason = Msg
        If Err.Number = -2147220725 OrElse Ern = 1030 Then Resume Next 'an invalid value for column, error seen before, done some fix somewhere...
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True, "")
        Resume DoTaxExit
    End Function

    Public Function DoLineTaxMovedToTaxesNotUsed(ByVal pObj As Object, ByVal pOutTaxable As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim wTax As String
        Dim xTaxable As String

        On Error GoTo EH_DoLineTax

        'the idea here is that the TaxCode if imported is in a 'column' after the Items are printed
        'if it is on the import file memo, description or amount on separate rows after the item
        'will follow that tax procedure
        'ok change it to write at top for expense and items
        retB = 0
        pOutReason = ""

        ' The check is case-sensitive. Blank values or values starting with "N", "F" or "0" return
        ' True and leave pObj unchanged.
        If pOutTaxable = "" OrElse pOutTaxable.StartsWith("N") OrElse pOutTaxable.StartsWith("F") OrElse pOutTaxable.StartsWith("0") Then
            DoLineTaxMovedToTaxesNotUsed = True : GoTo DoTaxExit 'all done no tax needed
        End If
        If frmInternal.chkTaxesUseOldLine.Checked Then
            DoLineTaxMovedToTaxesNotUsed = OldDoLineTax(pObj, pOutReason) : GoTo DoTaxExit
        End If

        If QBAPIV3Cl.ThisItemNdx > -1 Then
            If QBAPIV3Cl.ItemXTypeAR(QBAPIV3Cl.ThisItemNdx) = Intuit.Ipp.Data.ItemTypeEnum.Subtotal Then GoTo DoTaxExit 'no tax
        End If
        xTaxable = ""
        If PaySalesTax > -1 Then
            'take the mapped taxcode or column info... do not just use the imported taxcode...
            Call GetFldSNdxIfThere(xTaxable, pgmfSALESTAXCODE, False, False, Nothing)
            If xTaxable = "" Then
                Call GetFldSNdxIfThere(xTaxable, pgmfVatCode, False, False, Nothing)
            End If
            If DefaultNonTaxableSalesTaxCode = "" Then DefaultNonTaxableSalesTaxCode = "Non"
            If DefaultTaxableSalesTaxCode = "" Then DefaultTaxableSalesTaxCode = "Tax"
            If sNdxAR(pgmfTAXABLE) > -1 Then
                Call GetFldSNdxIfThere(wTax, pgmfTAXABLE, True, False, Nothing)
                If Flds(sNdxAR(pgmfTAXABLE)) = "Y" Then
                    ' The item's own tax code is used before the default taxable code.
                    If xTaxable = "" AndAlso QBAPIV3Cl.ThisItemNdx > -1 Then xTaxable = QBAPIV3Cl.ItemXTaxCodeAR(QBAPIV3Cl.ThisItemNdx)
                    If xTaxable = "" Then xTaxable = DefaultTaxableSalesTaxCode
                    ' The running taxable total is reduced by each line marked "Y".
                    TaxableTrnsAmtDbl = TaxableTrnsAmtDbl - FixVal(Flds(sNdxAR(pgmfAMOUNT)))
                ElseIf Flds(sNdxAR(pgmfTAXABLE)) = "N" Then
                    If xTaxable = "" Then xTaxable = DefaultNonTaxableSalesTaxCode
                End If
            End If
            If FormMain.chkQBCalcsTax.Checked Then GoTo DoTaxGoodExit
            If Not DoingQBOE Then GoTo DoTaxGoodExit
            If Val(qbMaj) < 7 Then
                If wTax <> "" Then GoTo DoTaxGoodExit
            End If
        End If

DoTaxGoodExit:
        DoLineTaxMovedToTaxesNotUsed = True
DoTaxExit:
        fnDebug("Do Line Tax Exit " & DoLineTaxMovedToTaxesNotUsed & " " & pOutReason, 5)
        Exit Function
EH_DoLineTax:
        Ern = Err.Number : Erd = Err.Description : Msg = "Do Line Tax Err =" & Ern & " " & Erd
        If MyTesting Then
            Stop
            If Err.Number = -2147220725 OrElse Ern = 1030 Then Resume Next 'an invalid value for column, error seen before, done some fix somewhere...
            Resume
        End If
        pOutReason = Msg
        If Err.Number = -2147220725 OrElse Ern = 1030 Then Resume Next 'an invalid value for column, error seen before, done some fix somewhere...
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True, "")
        Resume DoTaxExit

    End Function

End Module
