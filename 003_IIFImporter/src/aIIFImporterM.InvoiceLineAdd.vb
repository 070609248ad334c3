' Builds one invoice line from the current IIF record. It first resolves the item, description,
' amount, price and quantity from the shared field arrays (Flds, sNdxAR) into qbCommon. When the
' record has no amount column, it works the amount out from price and quantity. It then picks the
' tax behaviour and a fallback item. Finally it passes everything to DoSalesTrnsLineCommon, which
' adds the line to qbCommon.InvoiceAdd. The shared retB flag tells the function whether a cancel
' happened along the way.
Imports IIFImporter.CommonM
Imports IIFImporter.CommonHeaderM
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Exception
Imports BRIRORO.QBAPIV3Cl
Imports MiscSupport

Partial Module aIIFImporterM
    Public Function InvoiceLineAddSubIIF(ByRef pCFAR() As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim ExtraDesc As String
        Dim TaxBehavior As Short
        Dim TransType As String

        Dim AutoTax As String = ""

        Dim taxstring As String = ""
        ' Reset so that an ERRCANCEL left over from an earlier record cannot trigger the cancel
        ' exits further down.
        retB = 0

        pOutReason = ""

        Try
            fnDebug("Invoice Line Add sub IIF Entered ", 5, False, True, True, False, "")

            WhereAT = "ILASIIF Entered " + CStr(QBAPIV3Cl.ThisItemNdx)

                qbCommon.Item = GetInvItem(Flds, sNdxAR, (False), B3, pOutReason)
                GetIfThere(ExtraDesc, sNdxAR, pgmfEXTRA, Flds, True, 0, False, True, True, "")
                GetIfThere(qbCommon.Desc, sNdxAR, pgmfMEMO, Flds, False, 0, False, True, True, "")
                ' An empty memo falls back to the stored description of the matched item, but only
                ' when ThisItemNdx points at a real entry.
                If qbCommon.Desc = "" AndAlso ThisItemNdx > -1 Then
                    qbCommon.Desc = ItemXDescAR(ThisItemNdx)
                End If

                GetFldSNdxIfThere(qbCommon.LineAmtStr, pgmfAMOUNT, (False), False, Nothing)

                GetFldSNdxIfThere(qbCommon.PriceStr, pgmfPRICE, (False), False, Nothing)

                GetFldSNdxIfThere(qbCommon.QtyStr, pgmFQNTY, (False), False, Nothing)

                qbCommon.PriceStr = FixAmt(qbCommon.PriceStr, False, True)
                qbCommon.LineAmtStr = FixAmt(qbCommon.LineAmtStr, (False), True)
                qbCommon.QtyStr = FixAmt(qbCommon.QtyStr, False, True)

                ' A negative index means the record has no amount column, so the amount is
                ' derived. For example, price "12.5%" with a blank quantity gives 0.125 × 1 =
                ' 0.125, which rounds away from zero to 0.13. Price 2.5 with quantity 3 gives
                ' 7.50. The result is then formatted with FormatAmt.
                If sNdxAR(pgmfAMOUNT) < 0 Then
                    If qbCommon.PriceStr <> "" AndAlso qbCommon.PriceStr.Contains("%") Then
                        CommonM.D = FixVal(Replace(qbCommon.PriceStr, "%", ""), False, True)
                        CommonM.D /= 100
                    Else
                        CommonM.D = FixVal(qbCommon.PriceStr, False, True)
                    End If
                    If qbCommon.QtyStr = "" Then
                        D2 = 1
                    Else
                        D2 = FixVal(qbCommon.QtyStr, False, True)
                    End If
                    D3 = Math.Round(CommonM.D * D2, 2, MidpointRounding.AwayFromZero)
                    qbCommon.LineAmtStr = Format(D3, FormatAmt)
                End If

                GetIfThere(ThisItemTaxYN, sNdxAR, pgmfTAXABLE, Flds, True, 0, False, True, True, "") 'Y can invoice line taxable you stupid moron?

                ' When this condition holds, DoAutoStax builds the line itself and control jumps
                ' straight to the exit, skipping the common line routine.
                If Not AutomatedSalesTaxSupported AndAlso (taxstring = "AUTOSTAX") OrElse
                        ((qbCommon.qbCountry = "CA") AndAlso ((AutoTax = "GST") OrElse (AutoTax = "PST"))) Then

                    'Make sure Automated Sales Tax code is always added
                        If DoAutoStax(qbCommon.InvoiceAdd, qbCommon.orInvoiceLineAdd, qbCommon.InvoiceLineAdd, qbCommon.PriceStr, qbCommon.LineAmtStr, TrnsFlds(tNdxAR(pgmfAMOUNT)), TaxBehavior, pOutReason) Then
                            InvoiceLineAddSubIIF = True
                        End If
                        GoTo PreReturn

                Else
                    ' This marker value stays in place unless CheckRegItem replaces it below.
                    TaxBehavior = -777
                End If

                ' A trailing percent sign is stripped so that only the bare number is passed on as
                ' the price, e.g. "5%" becomes "5".
                If Right(qbCommon.PriceStr, 1) = "%" Then
                    qbCommon.PriceStr = Left(qbCommon.PriceStr, Len(qbCommon.PriceStr) - 1)
                Else
                    If taxstring <> "" Then
                        qbCommon.PriceStr = CStr(Math.Round(Val(qbCommon.PriceStr), CInt(qbCommon.QBPriceDecs), MidpointRounding.AwayFromZero))
                    End If
                End If

                ' A line with no item but a nonzero price, amount or cost takes the default item
                ' chosen in the settings form. That item is also written back into the record's
                ' item field.
                If qbCommon.Item = "" Then
                    If Val(qbCommon.PriceStr) <> 0 OrElse
                        Val(qbCommon.LineAmtStr) <> 0 OrElse
                        Val(qbCommon.CostStr) <> 0 Then
                        If FormSettings.cboItemBlank.Text <> "" Then
                            qbCommon.Item = FormSettings.cboItemBlank.Text
                            PutFldSNdxIfThere(qbCommon.Item, pgmfInvItem, False)
                        End If
                    End If
                End If

                ' The regular-item tax check runs only for lines that have an item and a positive
                ' price.
                If Len(qbCommon.Item) > 0 AndAlso Val(qbCommon.PriceStr) > 0 Then
                    'Only if amounts on line

                    TaxBehavior = CheckRegItem(qbCommon.Item)
                End If
            ' A fresh Line object is created for each call so that the common routine never reuses
            ' the previous record's line.
            qbCommon.orInvoiceLineAdd = New Line

            If QBAPIV3Cl.ThisItemNdx > -1 Then
                If ItemXTypeAR(ThisItemNdx) <> ItemTypeEnum.Inventory Then WhereAT = "ILASIIF Not group"
            End If

            ' A cancel flagged in retB, either before or after the error dialog, exits with a
            ' False result. If the user chooses to continue past a failure, execution still
            ' reaches the True result below.
            If Not DoSalesTrnsLineCommon(Nothing, pCFAR, qbCommon.InvoiceAdd, "", "", "", "", TransType, "", "", pOutReason) Then
                If retB = ERRCANCEL Then GoTo PreReturn
                '=1 means Item not in QBO
                Msg = "Unable to add invoice line " + pOutReason + " from record#=" + CStr(InCntWorkingOn) + " item=" + qbCommon.Item + " Cust=" + TheName
                DoErrorsNoReturnCancelStop(Msg, "ERROR" & vbTab & CStr(InCntWorkingOn) & vbTab & TheName & vbTab & Msg,
                              "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, 7, False, False, True, True)
                If retB = ERRCANCEL Then GoTo PreReturn
            End If
            InvoiceLineAddSubIIF = True

            If Not InvoiceLineAddSubIIF Then
                pOutReason = "Invoice line failed " + pOutReason + " Name=" + TheName + " Record#=" + CStr(InCntWorkingOn)
                DoErrorsNoReturnStdCancel(pOutReason,
                              "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, 7,
                              False, False, True, 1, True, "")
                '0 = No fix clicked
                '1 = error returns and cancel executed
            End If

        Catch ex As Exception
            ' Any exception leaves the result False. The error number and message are kept in Ern
            ' and Erd, and the reason text also includes the inner exception's message when there
            ' is one.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Invoice Line Add Sub Err=" & CStr(Err.Number) & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            If MyTesting Then
                Stop
            End If
            DoErrorsNoReturn(pOutReason,
                              "ERROR" & vbTab & CStr(InCntWorkingOn) & vbTab & TheName & vbTab & pOutReason,
                              "YES to continue, NO to terminate", vbYesNo, 7, False, False, True, True)
        End Try
' Every path, including the cancel and auto-tax jumps, ends here so the result and reason are
' always logged.
PreReturn:
        fnDebug("Invoice Line Add Sub IIF exit " & CStr(InvoiceLineAddSubIIF) & " " & pOutReason, 5, False, True, True, False, "")

    End Function
End Module
