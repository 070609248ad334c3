' Converts short text codes and item tag strings into Intuit IPP enum values, and posts queued
' credit-memo amounts against invoices. The methods share module-level state: retB holds the
' answer from the last dialog and is checked for vbCancel, and Msg, Ern and Erd carry error
' details. DoCreditInvoiceModPosts reads the parallel CMTrnsToPost arrays up to CMTrnsToPostNdx,
' so those must be filled before it is called, and it resets the count when it finishes. When an
' error handler runs in MyTesting mode it stops and retries the failing statement; otherwise it
' reports the error through a DoErrors routine.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports Interop.Scripting
Partial Module qbCommon

    Public Response As Object


    ''' <summary>
    ''' Maps an account-type code to an AccountTypeEnum, ignoring case. An empty code returns
    ''' pDefType with no warning. An unknown code shows a warning and also keeps pDefType, unless
    ''' the user cancels.
    ''' </summary>
    Function AccountTypeFromStr(pTypeStr As String, Optional pDefType As Intuit.Ipp.Data.AccountTypeEnum = Nothing) As Intuit.Ipp.Data.AccountTypeEnum
        'returns the Account Type integer value from a string

        retB = 0
        AccountTypeFromStr = pDefType
        If pTypeStr = "" Then 'return a nothing value
            Exit Function
        End If
        ' Uppercasing lets "bank", "Bank" and "BANK" all match the BANK case. pTypeStr is passed
        ' ByVal, so the caller's string is not changed.
        pTypeStr = UCase(pTypeStr)
        Select Case pTypeStr

            Case "INC"
                AccountTypeFromStr = Intuit.Ipp.Data.AccountTypeEnum.Income
            Case "BANK"
                AccountTypeFromStr = Intuit.Ipp.Data.AccountTypeEnum.Bank
            Case "EXP"
                AccountTypeFromStr = Intuit.Ipp.Data.AccountTypeEnum.Expense
            Case "EXEXP"
                AccountTypeFromStr = Intuit.Ipp.Data.AccountTypeEnum.OtherExpense
            Case "EXINC"
                AccountTypeFromStr = Intuit.Ipp.Data.AccountTypeEnum.OtherIncome
            Case "AR"
                AccountTypeFromStr = Intuit.Ipp.Data.AccountTypeEnum.AccountsReceivable
            Case "AP"
                AccountTypeFromStr = Intuit.Ipp.Data.AccountTypeEnum.AccountsPayable
            Case "FIXASSET", "FIXASSETS"
                AccountTypeFromStr = Intuit.Ipp.Data.AccountTypeEnum.FixedAsset
            Case "OCASSET"
                AccountTypeFromStr = Intuit.Ipp.Data.AccountTypeEnum.OtherCurrentAsset
            Case "OASSET"
                AccountTypeFromStr = Intuit.Ipp.Data.AccountTypeEnum.OtherAsset
            Case "CCARD"
                AccountTypeFromStr = Intuit.Ipp.Data.AccountTypeEnum.CreditCard
            Case "OCLIAB"
                AccountTypeFromStr = Intuit.Ipp.Data.AccountTypeEnum.OtherCurrentLiability
            Case "LTLIAB"
                AccountTypeFromStr = Intuit.Ipp.Data.AccountTypeEnum.LongTermLiability
            Case "COGS", "COSTOFGOODSSOLD"
                AccountTypeFromStr = Intuit.Ipp.Data.AccountTypeEnum.CostOfGoodsSold
            Case "NONPOSTING"
                AccountTypeFromStr = Intuit.Ipp.Data.AccountTypeEnum.NonPosting
            Case "EQUITY"
                AccountTypeFromStr = Intuit.Ipp.Data.AccountTypeEnum.Equity
            ' For an unknown code such as "CASH", the user sees the warning and the result stays
            ' pDefType. If the user picks Cancel, the result is -10 so that the caller can tell a
            ' cancel apart from a real type.
            Case Else
                Msg = "Unknown Accnt Type " & pTypeStr & " using default BANK  " & pDefType
                DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, True)
                If retB = vbCancel Then AccountTypeFromStr = -10
        End Select
        AccountTypeFromStr = UCase(AccountTypeFromStr)
    End Function

    ''' <summary>
    ''' Finds which item tag name appears in the uppercased text and returns its numeric
    ''' ItemTypeEnum, or -3 if none appears. pObjOut is set to the module's Item object.
    ''' </summary>
    Public Function GetItemOrirFromString2(pString As String, Optional ByRef pRequestMsgSet As Object = Nothing, Optional ByRef pObjOut As Object = Nothing, Optional pAdmd As String = "M") As Intuit.Ipp.Data.ItemTypeEnum

        On Error GoTo ERRHAND

        ThisModName = "Get Item OrirFromString"

        Dim X As String
        Dim Hndlr As String = UCase(Left(pAdmd, 1))
        Dim RetVal As Intuit.Ipp.Data.ItemTypeEnum = -3
        pObjOut = Nothing
        X = UCase(pString)
        pObjOut = Item
        ' Each check runs even after an earlier one matched, so when the text holds several tags
        ' the last matching check wins. For example, text with both ITEMSERVICERET and
        ' ITEMSUBTOTALRET gives 9. No tag name contains another (ITEMNONINVENTORYRET does not
        ' contain ITEMINVENTORYRET), so text with a single tag gives exactly one value.
        If InStr(X, "ITEMSERVICERET") <> 0 Then RetVal = 8
        If InStr(X, "ITEMINVENTORYASSEMBLYRET") <> 0 Then RetVal = 0
        If InStr(X, "ITEMDISCOUNTRET") <> 0 Then RetVal = 10
        If InStr(X, "ITEMGROUPRET") <> 0 Then RetVal = 3
        If InStr(X, "ITEMINVENTORYRET") <> 0 Then RetVal = 4
        If InStr(X, "ITEMOTHERCHARGERET") <> 0 Then RetVal = 6
        If InStr(X, "ITEMNONINVENTORYRET") <> 0 Then RetVal = 5
        If InStr(X, "ITEMPAYMENTRET") <> 0 Then RetVal = 7
        If InStr(X, "ITEMSALESTAXRET") <> 0 Then RetVal = 11
        If InStr(X, "ITEMSALESTAXGROUPRET") <> 0 Then RetVal = 12
        If InStr(X, "ITEMSUBTOTALRET") <> 0 Then RetVal = 9

        GetItemOrirFromString2 = RetVal
        Exit Function

' For qbErrNotInVer and error 438 the code resumes at the next statement, which skips only the
' step that failed. For other errors it reports and returns without ever assigning RetVal.
ERRHAND:
        Ern = Err.Number
        Erd = Err.Description
        If Ern = qbErrNotInVer Or Ern = 438 Then Resume Next
        Msg = ThisModName & " err " & Ern & " " & Erd & " " & pString
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

    End Function

    ''' <summary>
    ''' Does the same tag-to-enum mapping as GetItemOrirFromString2 but returns -9 when no tag
    ''' matches. pString is read but never changed.
    ''' </summary>
    Function GetItemOrirFromString(ByRef pString As String) As Intuit.Ipp.Data.ItemTypeEnum

        Dim X As String
        Dim Y As String
        Dim RetVal As Intuit.Ipp.Data.ItemTypeEnum = -9
        ' WhereAT is put into the error message, so the report shows whether the failure came
        ' before or after the scan.
        WhereAT = "GIORIR starting"
        'returns e ITEMPAYMENTRET = 7,ITEMGROUPRET = 3,ITEMDISCOUNTRET = 10,ITEMINVENTORYASSEMBLYRET = 0,ITEMNONINVENTORYRET = 5,ITEMOTHERCHARGERET = 6,ITEMINVENTORYRET = 4,ITEMSERVICERET = 8
        On Error GoTo ErrHand
        X = UCase(pString)
        Y = X
        If InStr(Y, "ITEMSERVICERET") <> 0 Then RetVal = 8
        If InStr(Y, "ITEMINVENTORYASSEMBLYRET") <> 0 Then RetVal = 0
        If InStr(Y, "ITEMDISCOUNTRET") <> 0 Then RetVal = 10
        If InStr(Y, "ITEMGROUPRET") <> 0 Then RetVal = 3
        If InStr(Y, "ITEMINVENTORYRET") <> 0 Then RetVal = 4
        If InStr(Y, "ITEMOTHERCHARGERET") <> 0 Then RetVal = 6
        If InStr(Y, "ITEMNONINVENTORYRET") <> 0 Then RetVal = 5
        If InStr(Y, "ITEMPAYMENTRET") <> 0 Then RetVal = 7
        If InStr(Y, "ITEMSALESTAXRET") <> 0 Then RetVal = 11
        If InStr(Y, "ITEMSALESTAXGROUPRET") <> 0 Then RetVal = 12
        If InStr(Y, "ITEMSUBTOTALRET") <> 0 Then RetVal = 9
        WhereAT = "GIORIR Ending"
        GetItemOrirFromString = RetVal
        Exit Function
ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Item Orir From String Err=" & Ern & " " & Erd & " " & WhereAT
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
    End Function

    ''' <summary>
    ''' Returns the same Item instance it was given.
    ''' </summary>
    Function GetItemRetObjFromOrItemRet(pItem As Intuit.Ipp.Data.Item) As Intuit.Ipp.Data.Item

        GetItemRetObjFromOrItemRet = pItem
    End Function

    ''' <summary>
    ''' Posts each queued credit amount to its invoice through PostCreditToInvoice, then counts and
    ''' logs the posting. After all entries it empties the queue. It returns True only when the loop
    ''' finishes without being cancelled and without an unhandled error.
    ''' </summary>
    Function DoCreditInvoiceModPosts(Optional ByRef pOutReason As String = "") As Boolean

        On Error GoTo ERRHAND
        Dim I As Integer
        Dim RefNum As String = ""
        Dim TxnID As String = ""
        Dim EditSeq As String = ""
        Dim RollBackErr As Boolean = True
        Dim DoneOne As Boolean = True
        Dim TheNdx As Short = 0
        Dim Ndx As Integer = 0
        Dim UndepNdx As Integer

        For Ndx = 0 To CMTrnsToPostNdx - 1
            ' Any "~" characters are removed from the stored transaction ID before it is used.
            TxnID = Replace(CMTrnsToPostTxnIDAR(Ndx), "~", "")
            EditSeq = CMTrnsToPostEditSequenceAR(Ndx)
            RefNum = CMTrnsToPostRefNoAR(Ndx)
            D = CMTrnsToPostAmtAR(Ndx)
            ' Only the last queued entry is marked final. With three entries, Ndx 0 and 1 give
            ' False and Ndx 2 gives True.
            DoneOne = Ndx = CMTrnsToPostNdx - 1
            ' When the first misc option is checked, every entry is treated as final and rollback
            ' is switched back on for each one.
            If FormSettingsBase.lstOptMisc.GetItemChecked(0) Then DoneOne = True : RollBackErr = True
            ' An entry missing either its ID or its edit sequence is skipped. This also skips
            ' entries that an earlier pass already handled.
            If TxnID <> "" And EditSeq <> "" Then
                If Not PostCreditToInvoice(TxnID, EditSeq, True, D, TheCMTxnID, 'runs DoErrors internally
                                    RollBackErr, DoneOne, "", "", True, True, pOutReason) Then 'revert to before. 3/9/20
                    ' retB is set by the dialogs inside PostCreditToInvoice. On Cancel the
                    ' function exits returning False and leaves CMTrnsToPostNdx unchanged, so the
                    ' remaining entries stay queued.
                    If retB = vbCancel Then
                        GoTo NormExit
                    Else
                        GoTo CONTINUE_NEXT
                    End If
                End If
                ' Counting and logging happen only for final entries. Without the option, that
                ' means one count and one log line per batch.
                If DoneOne Then
                    ' This adds 1 for each entry that is posted and logged here.
                    TheCountsAR(TCTrnsModedEn) += 1
                    DoWriteLog("", "", "", "", "TRNS", "", InvoiceRet, " Changed ", "")
                End If
CONTINUE_NEXT:
                ' Clearing the edit sequence marks the entry as handled, so if the queue is run
                ' again after a cancel, the check above skips it.
                CMTrnsToPostEditSequenceAR(Ndx) = "" 'not added
                If DoneOne Then RollBackErr = False
            End If
            TheNdx += 1

        Next Ndx
        ' Setting the count to zero empties the queue. The four arrays are then resized to an
        ' upper bound of 20, and Preserve keeps their first 21 slots.
        CMTrnsToPostNdx = 0 'all that is needed for the next run
        Ndx = 20
        ReDim Preserve CMTrnsToPostRefNoAR(CMTrnsToPostNdx + Ndx), CMTrnsToPostTxnIDAR(CMTrnsToPostNdx + Ndx), CMTrnsToPostEditSequenceAR(CMTrnsToPostNdx + Ndx), CMTrnsToPostAmtAR(CMTrnsToPostNdx + Ndx)
        DoCreditInvoiceModPosts = True
        GoTo NormExit

ERRHAND:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Credit Invoice Mod Posts err=" & Ern & " " & Erd & " " & WhereAT
        ' A qbErrNotInVer error is only logged, and the code carries on at the next statement.
        If Ern = qbErrNotInVer Then
            fnDebug(Msg & " resume next", vbCritical, False)
            Resume Next
        End If
        If MyTesting Then Stop : Resume
        DoErrorsNoReturnStd(Msg, "WARNING", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True, "")
        ' Any other error is reported and the function exits through NormExit, returning False.
        Resume NormExit

NormExit:
        fnDebug("Do Credit Invoice Mod Posts Exit " & DoCreditInvoiceModPosts & " " & pOutReason, vbCritical)
    End Function

    ''' <summary>
    ''' Returns True as soon as it is called; the Return on its first line ends the call before any
    ''' of its arguments or the transaction-type dispatch are used.
    ''' </summary>
    Function LineAddSalesTax(pName As String, Optional pDate As String = "", Optional pItem As String = "", Optional pQty As String = "", Optional pPrice As String = "", Optional pAmt As String = "", Optional pDesc As String = "", Optional pDoTax As Boolean = True, Optional pShipMethod As String = "", Optional pTemplate As String = "", Optional pRep As String = "", Optional pClass As String = "", Optional pClassListID As String = "", Optional pPending As String = "", Optional pGroup As Boolean = False, Optional pServiceDate As String = "", Optional pPONum As String = "", Optional pMemo As String = "", Optional pARAccnt As String = "", Optional pListID As String = "", Optional pLineClass As String = "") As Boolean
        Return True
        On Error GoTo ERRHAND
        Dim TrnsTypeS As String = ""
        TrnsTypeS = UCase(Flds(sNdxAR(pgmfTRNSTYPE)))
        fnDebug("Line Add Sales Tax Entered")
        Dim RefNoS As String
        Call GetFldSNdxIfThere(RefNoS, pgmfDOCNUM)
        TrnsObj = Nothing
        If TrnsTypeS = Invoice Then
            TrnsObj = InvoiceAdd
        ElseIf TrnsTypeS = SalesReceipt Then
            TrnsObj = SalesReceiptAdd
        ElseIf TrnsTypeS = SalesOrder Or TrnsTypeS = SalesOrderFullNoSp Or TrnsTypeS = "Sales Order" Then
            TrnsObj = SalesOrderAdd
        ElseIf TrnsTypeS = Estimate Then
            TrnsObj = EstimateAdd
        ElseIf TrnsTypeS = CreditMemo Then
            TrnsObj = CreditMemoAdd
        Else
            Msg = "Line Add Sales Tax Invalid Trns Type " & TrnsTypeS
            DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
            If retB = vbCancel Then My.Forms.frmMain.lblMsg.Text = "Canceled (LAST08367)" : GoTo NORM_EXIT
            GoTo NORM_EXIT
        End If

        If Not TrnsSalesTaxLineAddSub(TrnsObj, pName, pDate, pItem, pQty,
                    pPrice, pAmt, pDesc, pDoTax, pPending, pShipMethod, pTemplate, pRep, pClass, pClassListID, pLineClass,
                    "", pServiceDate, pGroup, "", "") = True Then 'error from Sub
        Else
            LineAddSalesTax = True
        End If
NORM_EXIT:
        fnDebug("Line Add Sales Tax Exit " & LineAddSalesTax & " ")
        Exit Function

ERRHAND:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Line Add QuickBooks OE Sales Tax err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True, "")
    End Function

End Module
