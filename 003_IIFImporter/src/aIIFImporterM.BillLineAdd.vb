' Turns one split line of an imported IIF bill into a purchase line on the bill being built in the
' shared qbCommon state. BillLineAddSubIIF checks that qbCommon.BillAdd exists and hands off to
' DoCommonPurchaseLineAdd. That function reads the transaction header fields (TrnsFlds) and split
' fields (Flds) and asks qbCommon.aQBCom.PurchaseLineAddSub to append a line to
' qbCommon.IPPLineAR. It then takes the last entry of that list and fills it in as either an
' expense line or an item line. Failures are reported through the error prompts, which can
' continue, terminate or cancel the run.
Imports ProgressBarSupport
Imports BRIRORO

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Exception

Imports MiscSupport

Imports ErrLogHandling

Partial Module aIIFImporterM


    Private dValue As Short

#Region "Line Add Bill Sub"

    ''' <summary>
    ''' Returns False without calling the common routine when no bill header exists. Otherwise it
    ''' returns whatever DoCommonPurchaseLineAdd returns. The item column is read first so the
    ''' common routine can choose between an item line and an expense line.
    ''' </summary>
    Public Function BillLineAddSubIIF(Optional ByRef pOutReason As String = "") As Boolean
        'Purpose: create a bill line add object

        On Error GoTo vbErrorHandler

        pOutReason = ""

        ' Loads the split's item column into qbCommon.Item, which DoCommonPurchaseLineAdd uses to
        ' pick the line kind.
        GetIfThere(qbCommon.Item, sNdxAR, pgmfInvItem, Flds)

        ' WhereAT records the current stage so an error can be traced back to where it happened.
        WhereAT = "BLASIIF, Enter "

        If qbCommon.BillAdd Is Nothing Then
            pOutReason = "Unable to do Bill, Bill add was not set Rec# =" & CStr(InCnt)
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & CStr(InCnt) & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate", vbYesNo, 7)
        Else
            ' The bill header object is passed as pObj, but the line itself is built from
            ' qbCommon's shared fields.
            BillLineAddSubIIF = DoCommonPurchaseLineAdd(pObj:=qbCommon.BillAdd, pOutReason:=pOutReason)
        End If

exitFunc:

        fnDebug("Bill Add Sub IIF Exit " & CStr(BillLineAddSubIIF) & " " & pOutReason)
        Exit Function

vbErrorHandler:
        Ern = Err.Number
        Erd = Err.Description

        pOutReason = "Bill Line Add Sub err " & CStr(Ern) & " " & Erd
        ' When testing, execution breaks into the debugger and Resume retries the failing
        ' statement instead of reporting it.
        If MyTesting Then Stop : Resume
        pOutReason = "Not able to process this trans rec#" & CStr(InCnt) & vbCrLf & pOutReason
        DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & CStr(InCnt) & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate")

        ' Resume exitFunc clears the error state and still writes the exit debug line.
        Resume exitFunc

    End Function

#End Region

    ''' <summary>
    ''' Returns True only after the line is appended and its fields are set. An early Exit Function
    ''' on a bad quantity or cost skips the exit debug log and returns False.
    ''' </summary>
    Public Function DoCommonPurchaseLineAdd(ByVal pObj As Object, Optional ByRef pOutReason As String = "") As Boolean
        'Purpose: create a bill line add object

        On Error GoTo vbErrorHandler

        Dim pName As String
        Dim n As Integer
        Dim pQty As String
        Dim D As Double
        Dim pStr As String
        Dim pItemObject As Object
        Dim IsOk As Boolean
        Dim pCustName As String
        Dim pAmount As String
        Dim pDate As String
        Dim pTxnLineID As String
        Dim pClassName As String
        Dim pMemo As String
        Dim pAccntName As String
        Dim pTxnID As String
        Dim pBillingStatus As String

        GetFldTrnsNdxIfThere(pName, pgmfNAME)      'name = Name
        GetFldSNdxIfThere(pCustName, pgmfNAME)

        ' A split name that matches the header name, compared without case, is not a customer. For
        ' example, header "ABC" and split "abc" leave no customer on the line.
        If UCase(pName) = UCase(pCustName) Then
            pCustName = ""
        End If

        ' When an account was already resolved, its cached name and ID are used. Otherwise the
        ' split's account column is read and trimmed by B4DLM.
        If QBAPIV3Cl.ThisAccntNdx > -1 Then
            pAccntName = QBAPIV3Cl.AccountFNAR(QBAPIV3Cl.ThisAccntNdx)
            pTxnID = QBAPIV3Cl.AccountIDAR(QBAPIV3Cl.ThisAccntNdx)
        Else
            GetFldSNdxIfThere(pAccntName, pgmfACCNT)
            pAccntName = B4DLM(pAccntName)
        End If

        GetFldSNdxIfThere(qbCommon.Desc, pgmfMEMO)
        GetFldSNdxIfThere(pAmount, pgmfAMOUNT)
        GetFldSNdxIfThere(pBillingStatus, pgmfBillingStatus, True)
        If FormSettingsBase.chkDontUseBillableQBOBug.Checked Then
            'ignore it
        Else
            If TheName <> "" Then
                ' Only non-empty statuses are normalized, and StartsWith is case-sensitive.
                ' "Billable" becomes "B", while "billable", "NotBillable" and "X" all become "N".
                If pBillingStatus <> "" Then
                    If pBillingStatus.StartsWith("B") Then
                        pBillingStatus = "B"
                    ElseIf pBillingStatus.StartsWith("N") Then
                        pBillingStatus = "N"
                    Else
                        pBillingStatus = "N"
                    End If
                End If
            End If
        End If

        GetFldSNdxIfThere(qbCommon.CostStr, pgmfPRICE)
        GetFldSNdxIfThere(qbCommon.QtyStr, pgmFQNTY)

        If pCustName <> "" Then
            ' A customer on a purchase line is kept only when customer tracking for purchases is
            ' turned on in the company preferences. Otherwise a warning is logged and the customer
            ' is dropped, and the line is still added.
            If Not QBAPIV3Cl.ThePreferences.VendorAndPurchasesPrefs.TrackingByCustomer Then
                pOutReason = "Purchase customer specified and will be ignored since it is not enabled in " & AccntAP & " Name=" & TheName & " Cust=" & pCustName & " Record#=" & CStr(InCntWorkingOn)
                ErrLogHandling.WriteLog("WARNING" & vbTab &
                                        CStr(InCntWorkingOn) & vbTab &
                                        pCustName & vbTab &
                                        pOutReason, False)
                pCustName = ""
            End If
        End If

        ' Appends the new line to qbCommon.IPPLineAR. The code below relies on it being the list's
        ' last element.
        IsOk = qbCommon.aQBCom.PurchaseLineAddSub _
             (qbCommon.IPPLineAR, _
                TheName, _
                TheDate, _
                qbCommon.Item, _
                pDate, _
                qbCommon.QtyStr, _
                qbCommon.CostStr, _
                pAmount, _
                qbCommon.Desc, _
                pCustName, _
                pTxnLineID, _
                qbCommon.ClassName, _
                pClassName, _
                qbCommon.Memo, _
                pAccntName, _
                pTxnID, _
                pMemo, _
                pTxnLineID, _
                pItemObject, _
                Nothing, _
                False, False, _
                False, _
                Nothing, _
                pBillingStatus, _
                pOutReason:=pOutReason)

        If Not IsOk Then
            pOutReason = "Purchase line add failed " & pOutReason & " Record#=" & CStr(InCntWorkingOn)
            DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & CStr(InCntWorkingOn) & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation")
            GoTo exitFunc
        End If

        ' pQty is reused here to hold the split's account column. An empty item together with an
        ' empty account is the case that falls back to the default item.
        GetFldSNdxIfThere(pQty, pgmfACCNT)      'pQty = Account Name
        rItemNdx = 99992

        If qbCommon.Item = "" And pQty = "" Then 'default item name if none specified
            qbCommon.Item = FormMain.cboDefaultItem.Text
        End If

        If qbCommon.Item = "" Then
            WhereAT = "BLASIIF, Expenses "
            ' ItemLineAdd is pointed at the same expense line so that the shared customer, class
            ' and amount code below works for both line kinds.
            qbCommon.ExpenseLineAdd = qbCommon.IPPLineAR.Last : qbCommon.ItemLineAdd = qbCommon.ExpenseLineAdd

            With qbCommon.ExpenseLineAdd
                pAmount = .PrivateNote
                ' The line's current note is passed through QBSetValFlds with the memo column, so
                ' the split field can replace it.
                QBSetValFlds(pAmount, sNdxAR(pgmfMEMO), False, , , False)
                .PrivateNote = pAmount
                With .AccountRef
                    pAmount = .name
                    QBSetValFlds(pAmount, sNdxAR(pgmfACCNT), False, , , False)
                    .name = pAmount
                End With
            End With 'expenselineadd
        Else

            WhereAT = "BLASIIF, Items "

            qbCommon.ORItemLineAdd = qbCommon.IPPLineAR.Last
            qbCommon.ItemLineAdd = qbCommon.ORItemLineAdd
            With qbCommon.ItemLineAdd
                ' A fresh ItemRef is created on each pass, so the item name always comes from
                ' qbCommon.Item.
                .itemref = New ReferenceType
                .itemref.name = qbCommon.Item
                GetFldSNdxIfThere(pStr, pgmFCost)
                If pStr <> "" Then
                    pStr = FixAmt(pStr, False)
                    ' An optional format string from the settings form is applied to the cost. For
                    ' example, a format of "0.00" turns "3.5" into "3.50".
                    If FormSettingsBase.txtFormatCost.Text <> "" Then
                        pStr = Format(Val(pStr), FormSettingsBase.txtFormatCost.Text)
                    End If
                    qbCommon.aQBCom.QBSetVal(.Cost, pStr, , , , True)
                End If
                pStr = .Description
                QBSetValFlds(pStr, sNdxAR(pgmFDesc), , , , False)
                .Description = pStr
                ' CheckRegItem's result decides whether quantity and price are applied. When the
                ' result is not greater than zero, the line keeps only the item, cost and
                ' description set above.
                rItemNdx = CheckRegItem(qbCommon.Item)
                WhereAT = "BLASIIF, rItemNdx=" & CStr(rItemNdx)

                If rItemNdx > 0 Then 'it was found
                    ' Missing quantity column leaves Qty unchanged. A present but empty column
                    ' sets Qty to 1.
                    If sNdxAR(pgmFQNTY) > -1 Then
                        If Len(Flds(sNdxAR(pgmFQNTY))) > 0 Then
                            pQty = Flds(sNdxAR(pgmFQNTY))
                            If Len(pQty) > 0 AndAlso IsNumeric(pQty) Then
                                ' Negative quantities are stored as positive, so "-3" becomes "3".
                                If Val(pQty) < 0 Then
                                    pQty = -CDbl(pQty)
                                End If
                            End If
                            n = InStr(pQty, ".")
                            ' Quantities with more than five decimal places are rounded half away
                            ' from zero. For example, "2.1234567" has seven decimal places and
                            ' becomes 2.12346.
                            If n > 0 Then 'limit # decmials to 5
                                pStr = Mid$(pQty, n + 1)
                                If Len(pStr) > 5 Then
                                    D = Math.Round(FixVal(pQty, False, True), 5, MidpointRounding.AwayFromZero)
                                    pQty = CStr(D)
                                End If
                            End If
                            pQty = CStr(FixVal(pQty, False, True))

                            If Not IsNumeric(pQty) Then
                                Msg = "non-numeric quantity " & pQty & " on row " & CStr(InCntWorkingOn) & " name=" & TheName
                                DoErrorsNoReturnStdCancel(Msg, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, 7, , , True, 1, True)
                                Exit Function
                            End If

                            .Qty = pQty
                        Else
                            .Qty = 1
                        End If
                    End If
                    'PRICE-AMAT
                    GetFldSNdxIfThere(pQty, pgmfPRICE)
                    n = InStr(pQty, ".")
                    If n > 0 Then 'limit # decmials to 5
                        pStr = Mid$(pQty, n + 1)
                        If Len(pStr) > 5 Then
                            D = Math.Round(FixVal(pQty, False, True), 5, MidpointRounding.AwayFromZero)
                            pQty = CStr(D)
                        End If
                    End If
                    pQty = CStr(FixVal(pQty, , True))
                    If Not IsNumeric(pQty) Then
                        Msg = "non-numeric cost " & pQty & " on row " & CStr(InCntWorkingOn) & " name=" & TheName
                        DoErrorsNoReturnStdCancel(Msg, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, 7, , , True, 1, True)
                        Exit Function
                    End If
                    qbCommon.aQBCom.QBSetVal(.Cost, pQty, , , , True)
                End If
            End With 'itemlineadd
        End If

        WhereAT = "BLASIIF, 11111"

        ' Both names are read raw from the split and header fields. The customer reference is only
        ' touched when they differ.
        GetIfThere(pQty, sNdxAR, pgmfNAME, Flds, True)  'Name = Name
        GetIfThere(pStr, tNdxAR, pgmfNAME, TrnsFlds, True)  'Name = Name
        'only set name if different - limitation of QBOE
        If pQty = pStr Then
        Else
            With qbCommon.ItemLineAdd
                With .CustomerRef
                    pStr = .name
                    QBSetValFlds(pStr, sNdxAR(pgmfNAME), False, , , False)
                    .name = pStr
                End With

            End With
        End If
        With qbCommon.ItemLineAdd
            With .ClassRef 'ClassRef
                pStr = .name
                ' The class reference is always passed through the split's class column, whatever
                ' the line kind.
                QBSetValFlds(pStr, sNdxAR(pgmfClass), False, , , False)
                .name = pStr
            End With

            WhereAT = "BLASIIF, 2222"

            If sNdxAR(pgmfAMOUNT) > -1 Then
                ' The amount is rounded to cents half away from zero, so "12.345" becomes 12.35.
                ' TotalAmt is set only when the amount field is non-empty.
                Dbl = Math.Round(FixVal(Flds(sNdxAR(pgmfAMOUNT)), False, True), 2, MidpointRounding.AwayFromZero)
                If Len(Flds(sNdxAR(pgmfAMOUNT))) > 0 Then .TotalAmt = Dbl
            End If
        End With 'LineAdd
        DoCommonPurchaseLineAdd = True

exitFunc:

        fnDebug("Do Common Purchase Line add exit " & CStr(DoCommonPurchaseLineAdd) & " " & pOutReason)
        Exit Function

vbErrorHandler:

        Ern = Err.Number
        Erd = Err.Description

        pOutReason = "Do Common Purchase Line Add Err=" & CStr(Ern) & " " & Erd
        ' As in BillLineAddSubIIF, testing mode stops and retries the statement. Otherwise the
        ' error is reported with the record number.
        If MyTesting Then Stop : Resume
        pOutReason = "Not able to process this trans rec#" & CStr(InCnt) & vbCrLf & pOutReason
        DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & CStr(InCnt) & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate")

        Resume exitFunc

    End Function

    Public Function ItemReceiptLineAddSubIIF() As Boolean

    End Function

End Module
