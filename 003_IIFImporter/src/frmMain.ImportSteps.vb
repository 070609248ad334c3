Imports System.IO
Imports Intuit.Ipp.Data
Imports BRIRORO

Partial Friend Class frmMain

#Region "Headers"
    ''' <summary>
    ''' The standard IIF column layouts, used when a TRNS or SPL line has to be read without its
    ''' "!" header line.
    ''' </summary>
    Private Shared ReadOnly DefaultHdrs As New Dictionary(Of String, String) From {
        {"TRNS", "TRNSID,TRNSTYPE,DATE,ACCNT,NAME,CLASS,AMOUNT,DOCNUM,MEMO,CLEAR,TOPRINT,NAMEISTAXABLE,ADDR1,ADDR2,ADDR3,ADDR4,ADDR5,DUEDATE,TERMS,PAID,PAYMETH,SHIPVIA,SHIPDATE,OTHER1,REP,FOB,PONUM"},
        {"SPL", "SPLID,TRNSTYPE,DATE,ACCNT,NAME,CLASS,AMOUNT,DOCNUM,MEMO,CLEAR,QNTY,PRICE,INVITEM,PAYMETH,TAXABLE,VALADJ,REIMBEXP,SERVICEDATE,OTHER2,OTHER3,PAYITEM,YEARTODATE,WAGEBASE,EXTRA"}}

    ''' <summary>
    ''' Builds the column map of a header line ("!TRNS", "!SPL", "!CUST" ...): the slot of each
    ''' heading of pFlds (columns 1 to pLastNdx; IIFNamesAR names the slots) gets its column number,
    ''' every other slot -1. A data line (no "!") is read with the standard IIF layout of its type.
    ''' With column ignore set up (Gold edition or better), a heading marked for this record type is
    ''' left out, or read under its replacement heading. The map becomes sNdxAR, the map of the
    ''' lines that follow, and the map of a "!" line is also kept under its record type (HdrNamesAR,
    ''' HdrsNdxAR) for GetDynaNdxAR. Headings that name no field are logged as INFO.
    ''' </summary>
    Public Function DoCommonDefHdr(ByRef pNdxAR() As Short, ByRef pFlds() As String, ByRef pLastNdx As Integer, Optional ByRef pOutReason As String = "") As Boolean
        Dim RecType As String
        Dim Headings() As String
        Dim Heading As String
        Dim Slot As Integer, i As Integer, j As Integer
        Dim Unknown As String = ""
        Dim IsHdrLine As Boolean
        pOutReason = ""
        Try
            IsHdrLine = pFlds(0).TrimStart(""""c).StartsWith("!")
            RecType = UCase(Trim(pFlds(0))).Trim(""""c).TrimStart("!"c)
            If IsHdrLine Then
                If pLastNdx > UBound(pFlds) OrElse pLastNdx < 0 Then pLastNdx = UBound(pFlds)
                ReDim Headings(pLastNdx)
                For i = 1 To pLastNdx
                    Headings(i) = UCase(Trim(pFlds(i))).Trim(""""c)
                Next
            ElseIf DefaultHdrs.ContainsKey(RecType) Then
                Headings = ("," & DefaultHdrs(RecType)).Split(","c)
            Else
                pOutReason = "No header line for " & RecType & " Record#=" & InCntWorkingOn
                DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
                Return False
            End If

            If pNdxAR Is Nothing OrElse UBound(pNdxAR) < UBound(IIFNamesAR) Then ReDim pNdxAR(UBound(IIFNamesAR))
            For i = 0 To UBound(pNdxAR)
                pNdxAR(i) = -1
            Next

            For i = 1 To UBound(Headings)
                Heading = Headings(i)
                If Heading = "" Then Continue For
                If thisPV >= pvGold AndAlso chkIgnoreColumn IsNot Nothing Then
                    For j = 0 To chkIgnoreColumn.Count - 1
                        If chkIgnoreColumn(j).Checked AndAlso UCase(Trim(cboIgnoreColumn(j).Text)) = Heading AndAlso
                            UCase(Trim(cboIgnoreColumnType(j).Text)).TrimStart("!"c) = RecType Then
                            Heading = If(cboRepaceColumn IsNot Nothing AndAlso j < cboRepaceColumn.Count, UCase(Trim(cboRepaceColumn(j).Text)), "")
                            Exit For
                        End If
                    Next
                    If Heading = "" Then Continue For
                End If
                Slot = Array.IndexOf(IIFNamesAR, Heading)
                If Slot < 0 Then
                    Unknown &= Heading & " "
                ElseIf pNdxAR(Slot) < 0 Then
                    pNdxAR(Slot) = CShort(i)
                End If
            Next
            sNdxAR = CType(pNdxAR.Clone, Short())

            If IsHdrLine Then
                j = -1
                For i = 0 To HdrNdx - 1
                    If HdrNamesAR(i) = RecType Then j = i : Exit For
                Next
                If j < 0 Then
                    j = HdrNdx
                    If j > UBound(HdrNamesAR) Then
                        ReDim Preserve HdrNamesAR(j + 10)
                        ReDim Preserve HdrsNdxAR(j + 10)
                    End If
                    HdrNdx += 1
                End If
                HdrNamesAR(j) = RecType
                HdrsNdxAR(j) = pNdxAR.Clone
                thisHdrNdx = j
                If Unknown <> "" Then
                    WriteLog("INFO" & vbTab & InCntWorkingOn & vbTab & vbTab & "Columns not imported in " & RecType & ": " & Unknown, False)
                End If
            End If
            DoCommonDefHdr = True
        Catch ex As Exception
            pOutReason = "Do Common Def Hdr Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            If MyTesting Then Stop
            DoErrorsNoReturnCancel(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
        fnDebug("Do Common Def Hdr Exit " & DoCommonDefHdr & " " & pOutReason, 5)
    End Function

    ''' <summary>
    ''' Reports the columns a header needs and its file lacks: an ERROR when pMust is missing (its
    ''' lines cannot be imported), a WARNING for each of pShould. retB holds the answer.
    ''' </summary>
    Private Function CheckHdrColumns(ByVal pRecType As String, ByVal pNdxAR() As Short, ByVal pMust() As Short, ByVal pShould() As Short) As Boolean
        Dim Missing As String = ""
        For Each n As Short In pMust
            If pNdxAR(n) < 0 Then Missing &= IIFNamesAR(n) & " "
        Next
        If Missing <> "" Then
            Msg = pRecType & " header has no " & Missing & "column, Rec#=" & InCntWorkingOn
            DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
            Return False
        End If
        For Each n As Short In pShould
            If pNdxAR(n) < 0 Then Missing &= IIFNamesAR(n) & " "
        Next
        If Missing <> "" Then
            WriteLog("WARNING" & vbTab & InCntWorkingOn & vbTab & vbTab & pRecType & " header has no " & Missing & "column", False)
        End If
        Return True
    End Function

    ''' <summary>
    ''' An !ACCNT header: account lines need NAME, and ACCNTTYPE to add an account.
    ''' </summary>
    Public Sub DoAccntHdr()
        TrnsType = "ACCNT"
        CheckHdrColumns("ACCNT", sNdxAR, {pgmfNAME}, {pgmfACCNTTYPE})
    End Sub

    ''' <summary>
    ''' An !INVITEM header: item lines need NAME, and INVITEMTYPE to pick the kind of item. A new
    ''' item list ends any group or assembly left open.
    ''' </summary>
    Public Sub doInvItemHdr()
        TrnsType = "INVITEM"
        bInItemGroup = False : ItemGrpName = ""
        bInItemAssembly = False : ItemAssemblyName = ""
        CheckHdrColumns("INVITEM", sNdxAR, {pgmfNAME}, {pgmfInvItemTYPE})
    End Sub

    ''' <summary>
    ''' A !PRICELEVEL header: price level lines need NAME.
    ''' </summary>
    Public Sub doPriceLevelHdr()
        TrnsType = "PRICELEVEL"
        CheckHdrColumns("PRICELEVEL", sNdxAR, {pgmfNAME}, {})
    End Sub

    ''' <summary>
    ''' A !TRNS header: a transaction needs TRNSTYPE, DATE, ACCNT and AMOUNT on its TRNS line; NAME
    ''' and DOCNUM are expected. The lines of the last transaction are let go.
    ''' </summary>
    Public Sub DoTrnsHdr()
        TrnsFlds = Nothing
        SkipSPLs = False
        CheckHdrColumns("TRNS", tNdxAR, {pgmfTRNSTYPE, pgmfDATE, pgmfACCNT, pgmfAMOUNT}, {pgmfNAME, pgmfDOCNUM})
    End Sub
#End Region

#Region "Lists"
    ''' <summary>
    ''' Adds the item of the current INVITEM line (Flds, sNdxAR), or changes it when the company
    ''' has it already and list changes are allowed. The kind comes from INVITEMTYPE: SERV a
    ''' service, PART a non-inventory part, INVENTORY an inventory part. pName and pObj, when
    ''' given, stand for the line's name and the item found. Returns False on failure; retB holds a
    ''' cancel.
    ''' </summary>
    Public Function DoInvItem(Optional ByVal pName As String = "", Optional ByVal pObj As Object = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        Dim ItmType As String = ""
        Dim Ndx As Integer
        pOutReason = ""
        Try
            If pName = "" Then GetIfThere(pName, sNdxAR, pgmfNAME, Flds, False)
            GetIfThere(ItmType, sNdxAR, pgmfInvItemTYPE, Flds, True)
            TheName = pName
            If pName = "" Then
                pOutReason = "Item name missing Rec#=" & InCntWorkingOn
                DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
                Return False
            End If

            Ndx = QBAPIV3Cl.GetThisItemNdx(pName, -4)
            If Ndx < 0 Then
                Select Case ItmType
                    Case "PART"
                        DoInvItem = ItemNonInventoryAddSubIIF(sNdxAR, Flds, pName, "", "", "", "", "", "", "", "", "", "", "", "", False, False, "", "", Nothing, pOutReason)
                    Case "INVENTORY"
                        DoInvItem = ItemInventoryAddSubIIF(sNdxAR, Flds, pName)
                    Case Else
                        DoInvItem = ItemServiceAddSubIIF(sNdxAR, Flds, pName, pOutReason:=pOutReason)
                End Select
                If DoInvItem Then
                    TheCountsAR(TCItemsAddedEn) += 1
                    WriteLog("INFO" & vbTab & InCntWorkingOn & vbTab & pName & vbTab & "Item added", False)
                End If
            ElseIf chkDONTModListIfThere.Checked Then
                WriteLog("INFO" & vbTab & InCntWorkingOn & vbTab & pName & vbTab & "Item exists and is not changed", False)
                DoInvItem = True
            Else
                If pObj Is Nothing AndAlso Not aQBCom.ItemQuerySub(pName, pOutObj:=pObj, pOutReason:=pOutReason) Then pObj = Nothing
                DoInvItem = ItemModSubIIF(pObj, sNdxAR, Flds, QBAPIV3Cl.ItemXIDAR(Ndx), QBAPIV3Cl.ItemXSyncTokenAR(Ndx), 1, pOutReason)
                If DoInvItem Then
                    TheCountsAR(TCItemsModedEn) += 1
                    WriteLog("INFO" & vbTab & InCntWorkingOn & vbTab & pName & vbTab & "Item changed", False)
                End If
            End If
            If Not DoInvItem AndAlso retB <> ERRCANCEL Then
                pOutReason = "Item " & pName & " not added or changed Rec#=" & InCntWorkingOn & " " & pOutReason
                DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & pName & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
            End If
        Catch ex As Exception
            pOutReason = "Do Inv Item Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            If MyTesting Then Stop
            DoErrorsNoReturnCancel(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
        fnDebug("Do Inv Item Exit " & DoInvItem & " " & pName & " " & pOutReason, 5)
    End Function

    ''' <summary>
    ''' Fills the employee from the current EMP line (the fields EmployeeAddModCommonIIF_2022_04_30
    ''' reads) and adds it (pDoWhat "A") or changes the one the company has ("M"). Returns True when
    ''' the company took it.
    ''' </summary>
    Public Function EmployeeAddModCommonIIF(ByVal pObj As Intuit.Ipp.Data.Employee, ByVal pDoWhat As String,
                                            Optional ByVal pNdxAR() As Short = Nothing, Optional ByVal pFlds() As String = Nothing,
                                            Optional ByVal pListID As String = "", Optional ByVal pEditSequence As String = "",
                                            Optional ByRef pOutReason As String = "") As Boolean
        Dim Ret As Intuit.Ipp.Data.Employee
        pOutReason = ""
        Try
            If Not EmployeeAddModCommonIIF_2022_04_30(pObj, pOutReason) Then Return False
            If UCase(pDoWhat) = "M" Then
                If pListID = "" AndAlso QBAPIV3Cl.ThisEmployeeNdx >= 0 Then
                    pListID = QBAPIV3Cl.EmployeeIDAR(QBAPIV3Cl.ThisEmployeeNdx)
                    pEditSequence = QBAPIV3Cl.EmployeeSyncTokenAR(QBAPIV3Cl.ThisEmployeeNdx)
                End If
                pObj.Id = pListID
                pObj.SyncToken = pEditSequence
                Ret = TheDataService.Update(pObj)
                If Ret IsNot Nothing Then TheCountsAR(TCCustomersModedEn) += 1
            Else
                Ret = TheDataService.Add(pObj)
            End If
            If Ret Is Nothing Then
                pOutReason = "Employee " & pObj.DisplayName & " was not " & If(UCase(pDoWhat) = "M", "changed", "added")
                Return False
            End If
            QBAPIV3Cl.AddEmployeeToAR(Ret, False)
            WriteLog("INFO" & vbTab & InCntWorkingOn & vbTab & Ret.DisplayName & vbTab & "Employee " & If(UCase(pDoWhat) = "M", "changed", "added"), False)
            EmployeeAddModCommonIIF = True
        Catch ex As Exception
            pOutReason = "Employee Add Mod Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            If MyTesting Then Stop
        End Try
        fnDebug("Employee Add Mod Common IIF Exit " & EmployeeAddModCommonIIF & " " & pDoWhat & " " & pOutReason, 5)
    End Function
#End Region

#Region "Transactions"
    ''' <summary>
    ''' The SPL line's transaction type goes through the same replacement table as its TRNS line
    ''' (frmSettings, "was" to "to", first match wins). The rows that change the type by the sign
    ''' of the amount apply to the TRNS line only.
    ''' </summary>
    Public Function DoCommonTranslate(ByRef pFlds() As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim Tr As String
        pOutReason = ""
        Try
            If Not FormSettings.chkReplaceTransTypes.Checked Then Return True
            If sNdxAR(pgmfTRNSTYPE) < 0 OrElse sNdxAR(pgmfTRNSTYPE) > UBound(pFlds) Then Return True
            Tr = UCase(Trim(pFlds(sNdxAR(pgmfTRNSTYPE))))
            If Tr = "" Then Return True
            For I As Integer = 0 To FormSettings.cboTrnsTypeWas.Count - 1
                If FormSettings.chkTrnsTypeIfReversed(I).Checked Then Continue For
                If FormSettings.cboTrnsTypeWas(I).Text <> "" AndAlso FormSettings.cboTrnsTypeTo(I).Text <> "" AndAlso
                    UCase(FormSettings.cboTrnsTypeWas(I).Text) = Tr Then
                    pFlds(sNdxAR(pgmfTRNSTYPE)) = FormSettings.cboTrnsTypeTo(I).Text
                    Exit For
                End If
            Next
            Return True
        Catch ex As Exception
            pOutReason = "Do Common Translate Err=" & Err.Number & " " & ex.Message
            DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' One SPL line of a bill payment (BILLPMT). The first line starts the payment from the TRNS
    ''' line (vendor NAME, bank ACCNT, DATE, DOCNUM, MEMO, the AMOUNT paid) and makes the
    ''' transaction post as a bill payment. Each line pays a bill of the vendor: the one whose
    ''' number is in the line's DOCNUM, else the vendor's oldest open bill; its AMOUNT is the sum
    ''' paid. Returns False when the bill or the payment cannot be set up.
    ''' </summary>
    Public Function DoBillPMT(Optional ByRef pOutReason As String = "") As Boolean
        Dim Vendor As String = "", Bank As String = "", TxnDate As String = "", DocNum As String = "", Memo As String = ""
        Dim TrnsAmt As String = "", SplAmt As String = "", BillRef As String = "", APAccnt As String = ""
        Dim Bills As List(Of Intuit.Ipp.Data.Bill)
        Dim Paid As Intuit.Ipp.Data.Bill = Nothing
        Dim Amt As Decimal
        pOutReason = ""
        Try
            GetIfThere(Vendor, tNdxAR, pgmfNAME, TrnsFlds, False)
            GetFldSNdxIfThere(SplAmt, pgmfAMOUNT)
            GetFldSNdxIfThere(BillRef, pgmfDOCNUM)
            GetFldSNdxIfThere(APAccnt, pgmfACCNT)
            TheName = Vendor

            If IPPLineAR Is Nothing Then IPPLineAR = New List(Of Line)
            If IPPLineAR.Count = 0 OrElse BillPaymentAdd Is Nothing Then
                GetIfThere(Bank, tNdxAR, pgmfACCNT, TrnsFlds, False)
                GetIfThere(TxnDate, tNdxAR, pgmfDATE, TrnsFlds, False)
                FixDate(TxnDate, TxnDate)
                GetIfThere(DocNum, tNdxAR, pgmfDOCNUM, TrnsFlds, False)
                GetIfThere(Memo, tNdxAR, pgmfMEMO, TrnsFlds, False)
                GetIfThere(TrnsAmt, tNdxAR, pgmfAMOUNT, TrnsFlds, False)
                BillPaymentAdd = New BillPayment
                If Not QBAPIV3Cl.QBAPIBillPaymentAddSub(BillPaymentAdd, BillPaymentTypeEnum.Check, Format(Math.Abs(FixVal(TrnsAmt, False, True)), "0.00"),
                                                      Vendor, Nothing, Bank, Nothing, APAccnt, Nothing, Nothing, Nothing, TxnDate, DocNum, False, Memo,
                                                      pOutReason:=pOutReason) Then
                    pOutReason = "Bill payment to " & Vendor & " could not be started " & pOutReason
                    GoTo Failed
                End If
                DoingTrns = BillPayment
                TrnsType = BillPayment
            End If

            Bills = QBAPIV3Cl.QBAPIBillQuerySub(pName:=Vendor, pDocNum:=If(BillRef = "", Nothing, BillRef), pOutReason:=pOutReason)
            If Bills IsNot Nothing Then
                For Each b As Intuit.Ipp.Data.Bill In Bills.OrderBy(Function(x) x.TxnDate)
                    If BillRef <> "" OrElse b.Balance > 0 Then Paid = b : Exit For
                Next
            End If
            If Paid Is Nothing Then
                pOutReason = "Bill " & If(BillRef = "", "(open)", BillRef) & " of " & Vendor & " not found Rec#=" & InCntWorkingOn
                GoTo Failed
            End If
            Amt = CDec(Math.Abs(FixVal(SplAmt, False, True)))
            If Amt = 0 Then Amt = Paid.Balance
            If Not QBAPIV3Cl.QBAPIBillPaymentLineAddSub(BillPaymentAdd, IPPLineAR, Amt, pLinkedLstTrns:=Paid, pOutReason:=pOutReason) Then
                pOutReason = "Bill payment line for bill " & Paid.DocNumber & " not added " & pOutReason
                GoTo Failed
            End If
            Return True
Failed:
            DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & Vendor & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
            Return False
        Catch ex As Exception
            pOutReason = "Do Bill PMT Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            If MyTesting Then Stop
            DoErrorsNoReturnCancel(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & Vendor & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Applies a credit of customer pCustName to the customer's open invoices (CMGetInvoicesFromCust):
    ''' the credit memo of this SPL line (pSplAmt of the transaction's pTrnsAmt), made as it is
    ''' applied when pDoCMCreate, or an existing one (pCMTxnID). pInvNo names the invoice to take
    ''' first. A new credit memo that found nothing to apply to is still added, unapplied, unless
    ''' "Don't create if Error" (chkCMADontCreateIfErr) is checked.
    ''' </summary>
    Public Function DoCreditMemos(ByVal pCustName As String, ByVal pInvNo As String, ByVal pDate As String,
                                  ByVal pSplAmt As Double, ByVal pTrnsAmt As Double,
                                  Optional ByVal pJustForApply As Boolean = False, Optional ByVal pDoInvoiceLink As Boolean = True,
                                  Optional ByVal pCMTxnID As String = "", Optional ByVal pDoCMCreate As Boolean = True,
                                  Optional ByVal pReportErr As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = ""
        Try
            qbCommon.custNm = pCustName
            TheName = pCustName
            InvNoStr = pInvNo
            If pDate <> "" Then TheDate = pDate
            TheCMTxnID = ""
            ' The whole credit, which CMGetInvoicesFromCust applies from the first split on.
            PaymentAmtDbl = -pTrnsAmt
            ' A credit memo made as it is applied is begun at its first split, for the customer of
            ' its transaction line (the split's own lookup leaves no customer).
            If pDoCMCreate AndAlso IsPrevTrnsIIF() Then
                If QBAPIV3Cl.ThisCustomerNdx < 0 Then QBAPIV3Cl.ThisCustomerNdx = aQB.GetThisCustomerNdx(pCustName, False, False, "", False, False, False, False, "", -9, 0, "", False, Nothing, pOutReason)
                If Not CreditMemoAddSubIIF(tNdxAR, TrnsFlds, Nothing, pOutReason) Then Exit Try
            End If
            DoCreditMemos = CMGetInvoicesFromCust(pSplAmt, pTrnsAmt, pJustForApply, "CM", True, 0, pDoInvoiceLink, pCMTxnID, pDoCMCreate, pReportErr, pOutReason)
            If Not DoCreditMemos AndAlso retB <> ERRCANCEL AndAlso pDoCMCreate AndAlso Not pJustForApply AndAlso TheCMTxnID = "" AndAlso Not chkCMADontCreateIfErr.Checked Then
                WriteLog("INFO" & vbTab & InCntWorkingOn & vbTab & pCustName & vbTab & "Credit memo added unapplied " & pOutReason, False)
                DoCreditMemos = CreditMemoLineAddSubIIF(Nothing, "", "", False, False, "", "", "", "--Ignore--", pOutReason)
            End If
        Catch ex As Exception
            pOutReason = "Do Credit Memos Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            If MyTesting Then Stop
            If pReportErr Then DoErrorsNoReturnCancel(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & pCustName & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
        fnDebug("Do Credit Memos Exit " & DoCreditMemos & " " & pCustName & " " & pOutReason, 5)
    End Function

    ''' <summary>
    ''' Queues an invoice to be posted with the amount applied to it: a second call for the same
    ''' invoice adds to its amount.
    ''' </summary>
    Public Sub AddToTrnsToPost(ByVal pTxnID As String, ByVal pEditSequence As String, ByVal pRefNo As String, ByVal pAmt As Double)
        Dim i As Integer
        For i = 0 To CMTrnsToPostNdx - 1
            If CMTrnsToPostTxnIDAR(i) = pTxnID Then
                CMTrnsToPostAmtAR(i) += pAmt
                CMTrnsToPostEditSequenceAR(i) = pEditSequence
                Exit Sub
            End If
        Next
        If CMTrnsToPostRefNoAR Is Nothing OrElse CMTrnsToPostNdx > UBound(CMTrnsToPostRefNoAR) Then
            ReDim Preserve CMTrnsToPostRefNoAR(CMTrnsToPostNdx + 5)
            ReDim Preserve CMTrnsToPostTxnIDAR(CMTrnsToPostNdx + 5)
            ReDim Preserve CMTrnsToPostEditSequenceAR(CMTrnsToPostNdx + 5)
            ReDim Preserve CMTrnsToPostAmtAR(CMTrnsToPostNdx + 5)
        End If
        CMTrnsToPostRefNoAR(CMTrnsToPostNdx) = pRefNo
        CMTrnsToPostTxnIDAR(CMTrnsToPostNdx) = pTxnID
        CMTrnsToPostEditSequenceAR(CMTrnsToPostNdx) = pEditSequence
        CMTrnsToPostAmtAR(CMTrnsToPostNdx) = pAmt
        CMTrnsToPostNdx += 1
    End Sub

    ''' <summary>
    ''' Looks for a transaction of the current type with reference number pDocNum in the company,
    ''' as the duplicate options of its group say (receivables, checks, bills, purchase orders:
    ''' none, info, warning, or error and not imported; for checks and bills optionally only with
    ''' the same bank or vendor). Returns True when the transaction is a duplicate not to import.
    ''' </summary>
    Public Function DoDupCheck(ByVal pDocNum As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim Tr As String = UCase(Replace(qbCommon.DoingTrns, " ", ""))
        Dim OptInfo, OptWarn, OptErr As RadioButton
        Dim SameOnly As Boolean
        Dim Name As String = "", Accnt As String = ""
        Dim Found As Boolean
        Dim Reason As String = ""
        pOutReason = ""
        Try
            Select Case Tr
                Case "INVOICE", "TAXINVOICE", "CASHSALE", "SALESRECEIPT", "CREDITMEMO", "ESTIMATE", "SALESORDER", "PAYMENT"
                    OptInfo = optDupReceivablesInfo : OptWarn = optDupReceivablesWarn : OptErr = optDupReceivablesErr
                Case "CHECK", "CHEQUE", "CREDITCARD"
                    OptInfo = optDupChecksInfo : OptWarn = optDupChecksWarn : OptErr = optDupChecksErr
                    SameOnly = chkDupChecksSameName.Checked
                Case "BILL", "BILLREFUND", "BILLCRED", "VENDORCREDIT"
                    OptInfo = optDupBillsInfo : OptWarn = optDupBillsWarn : OptErr = optDupBillsErr
                    SameOnly = chkDupBillsSameName.Checked
                Case "PURCHORD", "PURCHASEORDER"
                    OptInfo = optDupPOsInfo : OptWarn = optDupPOsWarn : OptErr = optDupPOsErr
                Case Else
                    Return False
            End Select
            If Not (OptInfo.Checked OrElse OptWarn.Checked OrElse OptErr.Checked) Then Return False

            GetIfThere(Name, tNdxAR, pgmfNAME, TrnsFlds, True)
            GetIfThere(Accnt, tNdxAR, pgmfACCNT, TrnsFlds, True)
            Select Case Tr
                Case "INVOICE", "TAXINVOICE"
                    Found = Not aIsNothingOrEmpty(QBAPIV3Cl.QBAPIInvoiceQuerySub(pDocNum:=pDocNum, pOutReason:=Reason))
                Case "CASHSALE", "SALESRECEIPT"
                    Found = Not aIsNothingOrEmpty(QBAPIV3Cl.QBAPISalesReceiptQuerySub(pDocNum:=pDocNum, pOutReason:=Reason))
                Case "CREDITMEMO"
                    Found = Not aIsNothingOrEmpty(QBAPIV3Cl.QBAPICreditMemoQuerySub(pDocNum:=pDocNum, pOutReason:=Reason))
                Case "ESTIMATE"
                    Found = Not aIsNothingOrEmpty(QBAPIV3Cl.QBAPIEstimateQuerySub(pDocNum:=pDocNum, pOutReason:=Reason))
                Case "PAYMENT"
                    Found = Not aIsNothingOrEmpty(QBAPIV3Cl.QBAPIPaymentQuerySub(pDocNum:=pDocNum, pOutReason:=Reason))
                Case "CHECK", "CHEQUE", "CREDITCARD"
                    For Each p As Purchase In If(QBAPIV3Cl.QBAPIPurchaseQuerySub(pDocNum:=pDocNum, pOutReason:=Reason), New List(Of Purchase))
                        If Not SameOnly OrElse (p.AccountRef IsNot Nothing AndAlso UCase(p.AccountRef.name) = Accnt) Then Found = True : Exit For
                    Next
                Case "BILL"
                    For Each b As Intuit.Ipp.Data.Bill In If(QBAPIV3Cl.QBAPIBillQuerySub(pDocNum:=pDocNum, pOutReason:=Reason), New List(Of Intuit.Ipp.Data.Bill))
                        If Not SameOnly OrElse (b.VendorRef IsNot Nothing AndAlso UCase(b.VendorRef.name) = Name) Then Found = True : Exit For
                    Next
                Case "BILLREFUND", "BILLCRED", "VENDORCREDIT"
                    For Each v As VendorCredit In If(QBAPIV3Cl.QBAPIVendorCreditQuerySub(pDocNum:=pDocNum, pOutReason:=Reason), New List(Of VendorCredit))
                        If Not SameOnly OrElse (v.VendorRef IsNot Nothing AndAlso UCase(v.VendorRef.name) = Name) Then Found = True : Exit For
                    Next
                Case "PURCHORD", "PURCHASEORDER"
                    Found = Not aIsNothingOrEmpty(QBAPIV3Cl.QBAPIPurchaseOrderQuerySub(pDocNum:=pDocNum, pOutReason:=Reason))
            End Select
            If Not Found Then Return False

            pOutReason = "Duplicate " & qbCommon.DoingTrns & " ref number " & pDocNum & " already in " & AccntAP & " Name=" & Name & " Rec#=" & InCntWorkingOn
            If OptErr.Checked Then
                DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & Name & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
                Return True
            ElseIf OptWarn.Checked Then
                DoErrorsNoReturnCancel(pOutReason, "WARNING" & vbTab & InCntWorkingOn & vbTab & Name & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
            Else
                WriteLog("INFO" & vbTab & InCntWorkingOn & vbTab & Name & vbTab & pOutReason, False)
            End If
            Return False
        Catch ex As Exception
            pOutReason = "Do Dup Check Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            If MyTesting Then Stop
            DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Keeps the lines of a transaction that was not imported (saveAR: its TRNS and SPL lines) in a
    ''' file beside the log, Redo_ and the import file's name, under their header lines, so that it
    ''' can be mended and imported again.
    ''' </summary>
    Public Sub DoSaveS()
        Dim Lines As New List(Of String)
        Try
            If saveAR Is Nothing OrElse saveNdx <= 0 Then Exit Sub
            RedoFN = "Redo_" & If(DoingIIFFFn = "", "Import.iif", Path.GetFileName(DoingIIFFFn))
            RedoFFN = ProdPath & RedoFN
            If Not File.Exists(RedoFFN) Then
                If tHdr <> "" Then Lines.Add(tHdr)
                If sHdr <> "" Then Lines.Add(sHdr)
                Lines.Add("!ENDTRNS")
            End If
            For i As Integer = 0 To Math.Min(saveNdx, saveAR.Length) - 1
                If saveAR(i) <> "" Then Lines.Add(saveAR(i))
            Next
            Lines.Add("ENDTRNS")
            File.AppendAllLines(RedoFFN, Lines)
            WriteLog("INFO" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & "Transaction not imported kept in " & RedoFFN, False)
        Catch ex As Exception
            fnDebug("Do Save S Err=" & ex.Message & " " & RedoFFN, 5)
        End Try
    End Sub

    ''' <summary>
    ''' A payment whose TRNS line has no SPL lines: the TRNS line carries the customer, the amount
    ''' and the reference, and is applied to the customer's invoices (DoReceivePayments).
    ''' </summary>
    Public Function EndTransAddSubPaymentNoSPLs(Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = ""
        If Not (chkDoReceivePayments.Checked OrElse chkDoAllTrans.Checked) Then Return True
        Try
            GetFldTrnsNdxIfThere(TheName, pgmfNAME, False, False)
            If QBAPIV3Cl.ThisCustomerNdx < 0 AndAlso TheName <> "" Then
                QBAPIV3Cl.ThisCustomerNdx = aQB.GetThisCustomerNdx(TheName, False, False, "", False, False, False, False, "", -9, 0, "", False, Nothing, pOutReason)
            End If
            EndTransAddSubPaymentNoSPLs = DoReceivePayments(False, "TRNS", "", "", pOutReason)
        Catch ex As Exception
            pOutReason = "End Trans Add Sub Payment No SPLs Err=" & Err.Number & " " & ex.Message
            If MyTesting Then Stop
            DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
        fnDebug("End Trans Add Sub Payment No SPLs Exit " & EndTransAddSubPaymentNoSPLs & " " & pOutReason, 5)
    End Function

    ''' <summary>
    ''' After a transaction is posted or passed over: its lines, its bill payment, its payment, its
    ''' customer and its skip state do not carry into the next one.
    ''' </summary>
    Public Sub doAFTERDoQBClears()
        If IPPLineAR IsNot Nothing Then IPPLineAR.Clear()
        BillPaymentAdd = Nothing
        ReceivePaymentAdd = Nothing
        QBAPIV3Cl.ThisCustomerNdx = -3
        TrnsWasReversed = False
        SkipSPLs = False
        saveNdx = 0
    End Sub
#End Region

End Class
