' Converts one split line of an IIF journal entry into a QuickBooks journal entry line, using
' record fields and module-wide state such as the record counter, department index, name list ID
' and SkipSPLs. JournalEntryLineAddSubIIF reads the line's fields and calls CheckAccountForName to
' fill an empty name from the default customer or vendor settings. It then resolves or creates the
' account, resolves the entity name, and hands everything to
' qbCommon.aQBCom.JournalEntryLineAddSub, which adds to qbCommon.JournalEntryAdd. The user's
' answer in retB steers each error prompt. InvoiceModSubNotUsed fills an invoice-modify request
' from record fields.
Option Explicit On
Imports Intuit.Ipp.Data
Imports IIFImporter.CommonHeaderM
Imports BRIRORO
Imports BRIRORO.QBAPIV3Cl

Partial Module aIIFImporterM

    ''' <summary>
    ''' Returns True when the line was added, or when it is deliberately passed over: a zero-amount
    ''' line with no account, or an unresolved account the user chose to skip. It returns False on a
    ''' non-numeric amount, an aborted prompt, an unresolved name or an exception. pOutReason
    ''' carries the latest message.
    ''' </summary>
    Public Function JournalEntryLineAddSubIIF(Optional ByRef pOutReason As String = "") As Boolean
        Dim AccountAddNameSPL As String
        Dim TheAcctListId As String
        Dim TheTstr As String
        Dim ThisTry As Integer
        Dim TheClassSPL As String
        Dim TheNameSPL As String = ""
        Dim TheAccount As String = ""
        Dim TheAmount As Double
        Dim AccountAddIDSPL As String = ""
        Dim TheTaxCode As String = ""
        Dim TheTaxOn As String = ""
        Dim TheDeptFullName As String
        Dim TheDeptListId As String
        Dim TheNameQBWC As String
        Dim TheNameListIDQBWC As String
        Dim FoundIt As Boolean
        Try
            ' Class and name come from the current record's fields; an absent field is expected to
            ' leave the target empty rather than fail.
            Call GetFldSNdxIfThere(TheClassSPL, pgmfClass, False, False, Nothing)
            Call GetFldSNdxIfThere(TheNameSPL, pgmfNAME, False, False, Nothing)

            ' Spaces around the colon separator are removed, so "Parent : Job" becomes
            ' "Parent:Job" before the name is copied into the shared TheName.
            TheNameSPL = Replace(Replace(TheNameSPL, " :", ":"), ": ", ":") 'INI error from some programs '
            TheName = TheNameSPL

            Call fnDebug("Journal Entry Line Add sub IIF Name=" & TheNameSPL & " class=" & TheClassSPL, 5, False, True, True, False, "")

            Call GetFldSNdxIfThere(TheTstr, pgmfAMOUNT, False, False, Nothing)
            ' FixVal reports through B3 whether the text parsed as a number; the amount is only
            ' trusted when B3 is True.
            TheAmount = FixVal(TheTstr, B3, True)
            If Not B3 Then 'Error if not a numeric
                pOutReason = "Journal Entry Line Amount is not numeric " & TheTstr & " Record#=" & InCntWorkingOn
                DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")
                GoTo LocalExit
            End If
            Call GetFldSNdxIfThere(qbCommon.Memo, pgmfMEMO, False, False, Nothing)
            Call GetFldSNdxIfThere(TheAccount, pgmfACCNT, False, False, Nothing)
            Call GetFldSNdxIfThere(TheTaxCode, pgmFTaxCode, False, False, Nothing)
            Call GetFldSNdxIfThere(TheTaxOn, pgmFTaxOn, False, False, Nothing)

            'Validate output SPL account exists
            If TheAccount = "" Then '
                ' An empty account is an error only when money would move; a zero-amount line with
                ' no account is passed over with a True result.
                If TheAmount <> 0 Then
                    pOutReason = "Account is misisng Record#=" & InCntWorkingOn & " Continue skipping this transaction? " & vbCrLf
                    Call DoErrorsNoReturnStdCancel(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")
                Else
                    pOutReason = "No Account but no amount either "
                    JournalEntryLineAddSubIIF = True
                End If
                GoTo LocalExit
            Else
                ' May overwrite TheNameSPL with a default customer or vendor name, which is then
                ' copied into TheName.
                If Not CheckAccountForName(TheNameSPL, TheAccount) Then '
                    pOutReason = "Failed to Create Journal Record#=" & InCntWorkingOn & " " & pOutReason
                    Call DoErrorsNoReturnStdFix(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
                    ' retB is checked right after the prompt; NO sets SkipSPLs so later split
                    ' lines of this transaction are not added.
                    If retB = vbNo Then '=7
                        Call WriteLog("Skipping Journal entry ", False, False, "", "", "", "", "", "", "")
                        SkipSPLs = True 'global don't add more to this transaciton
                    End If
                End If
                ' Copies the name again because CheckAccountForName may have replaced an empty
                ' name with a default.
                TheName = TheNameSPL

                Do
                    ' ThisTry counts passes through the account loop, starting at 1 on the first
                    ' pass since it is never assigned before.
                    ThisTry += 1
                    ' First looks in the locally cached account arrays; a found index yields the
                    ' ID from AccountIDAR without a QuickBooks query.
                    ThisAccntNdx = qbCommon.GetAccntNdx(TheAccount, "", "true", pOutReason)
                    If ThisAccntNdx > -1 Then
                        AccountAddIDSPL = AccountIDAR(ThisAccntNdx)
                    End If
                    If AccountAddIDSPL = "" Then
                        ' Not cached, so QuickBooks is queried by account name; a successful query
                        ' fills AccountAddIDSPL and leaves the loop.
                        If Not qbCommon.aQBCom.AccountQuerySub(Nothing, "", TheAccount, "", "FullyQualifiedName,Name,Desc,AccountType,IsActive,ParentRef,ListID", True, True, TheAcctListId, False, AccountAddIDSPL, "", "true", pOutReason) Then
                            If (FormMain.chkQBIIFSimulation.Checked OrElse FormMain.chkDynaAddAccnts.Checked) Then
                                ' The account is created only in simulation mode or when dynamic
                                ' account adding is enabled.
                                If Not qbCommon.AccountAddSubIIF(sNdxAR, TheAccount, 0, "", -4, "", AccountAddIDSPL, AccountAddNameSPL, Nothing, Nothing, "", pOutReason) Then
                                    ' An ended subscription makes further adds pointless, so the
                                    ' import stops here with a False result.
                                    If pOutReason <> "" AndAlso pOutReason.Contains("Subscription period has ended") Then
                                        Call DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "", MsgBoxStyle.OkCancel, 7, False, False, True, 1, True, "")
                                        GoTo LocalExit
                                    End If

                                    pOutReason = "Failed to add account for transaction " & TheAccount & " record#=" & InCntWorkingOn & vbCrLf

                                    If ThisTry < 100 Then
                                        Call DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "Yes for you to Fix and Retry, no to skip transaction, Cancel to abort import. ", MsgBoxStyle.YesNoCancel, -4, False, False, True, 1, True, "")
                                    Else
                                        Call DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "Yes for you to Fix and Retry, no to skip transaction, Cancel to abort import. ", MsgBoxStyle.YesNoCancel, -4, False, False, True, 1, True, "")
                                    End If
                                    If retB = vbCancel Then GoTo LocalExit
                                    If retB = vbYes Then
                                        ' YES retries only while ThisTry is below 5. For example,
                                        ' after the fifth failed pass a YES falls through to the
                                        ' skip path.
                                        If ThisTry < 5 Then Continue Do
                                    End If
                                    ' Skipping is reported as True so the caller continues with
                                    ' the next record instead of stopping.
                                    SkipSPLs = True 'global don't add more to this transaciton
                                    JournalEntryLineAddSubIIF = True 'true continues
                                    GoTo LocalExit
                                End If
                                Exit Do
                                pOutReason = "Account not found " & TheAccount & " row=" & InCnt
                                Call DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")
                                GoTo LocalExit
                            End If
                        Else
                            Exit Do
                        End If
                    Else 'Account already found
                        Exit Do
                    End If

                    ' Reached when the account is neither cached nor found by query and adding
                    ' accounts is not enabled.
                    pOutReason = "Account not found " & TheAccount & " record#=" & InCntWorkingOn & vbCrLf

                    If ThisTry < 100 Then
                        Call DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "Yes for you to Fix and Retry, no to skip transaction, Cancel to abort import. ", MsgBoxStyle.YesNoCancel, -4, False, False, True, 1, True, "")
                    Else
                        Call DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "Yes for you to Fix and Retry, no to skip transaction, Cancel to abort import. ", MsgBoxStyle.YesNoCancel, -4, False, False, True, 1, True, "")
                    End If
                    If retB = vbCancel Then GoTo LocalExit
                    If retB = vbYes Then
                        If ThisTry < 5 Then Continue Do
                    End If
                    SkipSPLs = True 'global don't add more to this transaciton
                    JournalEntryLineAddSubIIF = True 'true continues
                    GoTo LocalExit
                Loop
            End If

            TheDeptFullName = ""
            TheDeptListId = ""
            ' A negative ThisDepartmentNdx means no department, so both department values stay
            ' empty.
            If ThisDepartmentNdx >= 0 Then
                TheDeptFullName = DepartmentFNAR(ThisDepartmentNdx)
                TheDeptListId = DepartmentIDAR(ThisDepartmentNdx)
            End If

            ' Local copies let the name be blanked for this line without clearing the shared
            ' TheName and TheNameListId.
            TheNameQBWC = TheName
            TheNameListIDQBWC = TheNameListId
            ' QuickBooks is queried only when a name exists but neither its list ID nor its entity
            ' type is known yet. The query is given TheNameTypeStr and TheNameListId to fill.
            If TheName <> "" AndAlso TheNameListId = "" AndAlso TheNameTypeStr = "" Then
                FoundIt = qbCommon.aQBCom.EntityQuerySub(TheName, "", "", Nothing, TheNameTypeStr, "", "", TheNameListId, False, True, "", 0, Nothing, pOutReason)
                If Not FoundIt Then
                    pOutReason = "Journal Name / type not found " & pOutReason & " Name=" & TheName & " Record#=" & InCntWorkingOn
                    If FormMain.chkJEIgnoreNameNotFound.Checked Then
                        Call WriteLog("INFO" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, False, False, "", "", "", "", "", "", "")
                        ' With the ignore option set, the line is still sent, but without any
                        ' name.
                        TheNameQBWC = ""
                        TheNameListIDQBWC = ""
                    Else
                        Call DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
                        GoTo LocalExit
                    End If
                End If
            End If

            ' The result of this call becomes the function's result. Amount, account, name, class,
            ' department and tax settings go into qbCommon.IPPLineAR and the pending
            ' qbCommon.JournalEntryAdd.
            JournalEntryLineAddSubIIF = qbCommon.aQBCom.JournalEntryLineAddSub(TheAmount, qbCommon.IPPLineAR, TheAccount, AccountAddIDSPL, TheDate, qbCommon.Memo, TheNameQBWC, TheNameListIDQBWC, TheNameTypeStr, TheRefNo, TheClassSPL, "", "", qbCommon.JournalEntryAdd, TheDeptFullName, TheDeptListId, True, TheTaxCode, "", TheTaxOn, pOutReason)
            If Not JournalEntryLineAddSubIIF Then
                qbCommon.HandleQBAPIErrors(pOutReason, "")
                pOutReason = "Failed to add Journal Entry SPL line Record#=" & InCntWorkingOn & " " & pOutReason
                Call DoErrorsNoReturnStdFix(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
                ' NO on a failed line stops the rest of this transaction's split lines and logs
                ' the raw record fields.
                If retB = vbNo Then
                    SkipSPLs = True 'global don't add more to this transaciton
                    Call WriteLog("Skipping Journal Record#=" & InCntWorkingOn & " record=" & Join(Flds, vbTab), False, False, "", "", "", "", "", "", "")
                End If
            End If

        Catch ex As Exception
            ' The function result is still False here, because it was not set before the failing
            ' statement.
            pOutReason = "xxx Err=" & Err.Number & " " & ex.Message
            If Not (ex.InnerException Is Nothing) Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            If MyTesting Then Stop
            Call DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

        End Try
' Every exit path, including the early GoTo jumps, logs the final result and reason here.
LocalExit:
        Call fnDebug("Journal Entry Line Add Sub IIF exit " & JournalEntryLineAddSubIIF & " " & pOutReason, 5, False, True, True, False, "")

    End Function

    ''' <summary>
    ''' Fills an empty name for a line whose account is listed as receivable or payable. Receivable
    ''' accounts get the default customer and payable accounts get the default vendor. It returns
    ''' True unless an error is trapped.
    ''' </summary>
    Public Function CheckAccountForName(ByRef pName As String, pAccnt As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim i As Integer = 0
        On Error GoTo TraceErr

        ' Nothing changes when the line already has a name or has no account, or when either the
        ' customer or the vendor default is blank.
        If pAccnt <> "" AndAlso pName = "" Then 'This was caused by unknown account assignment
            If FormSettings.txtCustomerIfNeeded.Text <> "" AndAlso FormSettings.txtVendorIfNeeded.Text <> "" Then
                For i = 0 To AccountARsNdx - 1
                    ' Only the list entry is upper-cased, so a match needs pAccnt already in upper
                    ' case. For example, "ACCOUNTS RECEIVABLE" matches a stored "Accounts
                    ' Receivable", but "Accounts Receivable" does not.
                    If pAccnt = UCase(AccountARsAR(i)) Then
                        pName = FormSettings.txtCustomerIfNeeded.Text
                        pOutReason = "JE AR name missing using " & pAccnt
                        CheckAccountForName = True
                        Call DoErrorsNoReturn(pOutReason, "INFO" & vbTab & InCnt & vbTab & pOutReason & vbCrLf & Join(Flds, vbTab), "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                        GoTo SkipThis
                    End If
                Next

                ' Payable accounts are checked only after no receivable account matched, so an
                ' account in both lists gets the customer name.
                For i = 0 To AccountAPsNdx - 1
                    If pAccnt = UCase(AccountAPsAR(i)) Then
                        pName = FormSettings.txtVendorIfNeeded.Text
                        pOutReason = "JE AP name missing using " & pAccnt
                        CheckAccountForName = True
                        Call DoErrorsNoReturn(pOutReason, "INFO" & vbTab & InCnt & vbTab & pOutReason & vbCrLf & Join(Flds, vbTab), "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                        GoTo SkipThis
                    End If
                Next
            End If
        End If
        ' Reached only when no default name was substituted; a substitution sets the result
        ' True before jumping past this line.
        CheckAccountForName = True

SkipThis:
        Call fnDebug("Journal Entry Line Add Sub IIF exit " & CheckAccountForName & " " & pOutReason, 5, False, True, True, False, "")
        Exit Function
TraceErr:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Check Account For Name err=" & Ern & " " & Erd & vbCrLf & WhereAT
        ' In testing mode execution halts and Resume retries the failing statement; otherwise the
        ' error is reported.
        If MyTesting Then Stop : Resume
        Call DoErrorsNoReturnStd(pOutReason, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True, "")
        ' Continues at the shared exit, keeping whatever result was set before the error.
        Resume SkipThis

    End Function

    '2018 Unsupported by Intuit
    Public Sub InvoiceModSubNotUsed(ByRef TxId, Optional ByRef EdtSeq = "", Optional ByRef pDuedate = "", Optional ByRef tRep = "", Optional ByRef Trms = "", Optional ByRef DrNm = "")
        ' Opens the QuickBooks session, then fills a single invoice-modify request keyed by TxId.
        Dim WrksheetName As String = ""
        Call qbCommon.QBOpen(WrksheetName, "", True, False, "", False, True, "")
        ' Clearing first leaves the invoice-modify request as the only entry in the request set.
        qbCommon.RequestMsgSet.ClearRequests()
        qbCommon.InvoiceMod = qbCommon.RequestMsgSet.AppendInvoiceModRq
        qbCommon.InvoiceMod.Id = TxId
        Dim TheRepInitStr As Object = "" 'Empty if not found
        Dim TheRepInitList As Object
        Call GetIfThere(TheRepInitList, tNdxAR, fREP, Flds, True, 0, False, True, True, "")
        ' Rep initials are looked up only when the record has a REP field value; otherwise an
        ' empty string is set as the rep name.
        If Len(TheRepInitList) > 0 Then
            Call qbCommon.GetRepInits(TheRepInitStr, TheRepInitList)
        End If
        qbCommon.aQBCom.QBSetVal(CType(qbCommon.InvoiceMod, SalesTransaction).SalesRepRef.name, TheRepInitStr, False, False, False, True, False, "")
        ' Terms and SyncToken are set only when given, while the due date is assigned
        ' unconditionally.
        If Len(Trms) > 0 Then
            qbCommon.InvoiceMod.SalesTermRef.name = Trms
        End If
        qbCommon.InvoiceMod.DueDate = pDuedate 'Should always be populated
        If Len(EdtSeq) > 0 Then
            qbCommon.InvoiceMod.SyncToken = EdtSeq
        End If

    End Sub
End Module
