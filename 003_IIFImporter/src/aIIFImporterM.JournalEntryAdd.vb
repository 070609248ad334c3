' Imports one journal-entry row from an IIF import into a QuickBooks journal entry: it reads the
' class, name, memo, account and amount for the current row, adds the journal header and then a
' single line to it. It relies on module-level state set by earlier parsing (TheRefNo, TheDate,
' TheName, TheNameListId, TheNameTypeStr, Flds, TrnsFlds, InCntWorkingOn) and on shared objects in
' qbCommon and QBAPIV3Cl. Failures are reported through the DoErrors dialogs, and retB and
' SkipSPLs are shared flags that steer what happens next.
Imports BRIRORO

Partial Module aIIFImporterM

    ''' <summary>
    ''' Returns True only when the journal line is added; every early exit or error path leaves
    ''' TransactComplete at its default False. pOutReason is ByRef and collects the failure text for
    ''' the caller.
    ''' </summary>
    Public Function JournalEntryAddSubIIF(Optional ByVal pRefNo As String = "", Optional ByVal pLineTaxCode As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim MsgStr As String
        On Error GoTo Err_Renamed
        Dim TheClass As String
        Dim TheAmountStr As String
        Dim TheAmount As Double
        Dim TheAccountName As String = ""
        Dim MsgBoxStyle1 As MsgBoxStyle
        Dim SkipMsg As String
        Dim AccountID As String
        Dim DepartmentFullyQualifiedName As String
        Dim DepartmentIDIIF As String
        Dim LineEntityName As String
        Dim LineEntityListId As String
        Dim TransactComplete As Boolean
        Dim ControlName As String
        Dim BreakPoint As Integer
        Dim EntityName As String = ""
        ' The override is written into the shared TheRefNo, so it stays in place after this call
        ' returns.
        If pRefNo <> "" Then TheRefNo = pRefNo 'override

        ' The QuickBooks connection is opened before any header, line or lookup call below uses
        ' it.
        qbCommon.QBOpen("", "", True, False, "", False, True, "")

        GetFldSNdxIfThere(TheClass, pgmfClass, False, False, Nothing)

        'now to track down problems
        If TheRefNo <> "" Then
        End If

        GetFldSNdxIfThere(EntityName, pgmfNAME, False, False, Nothing)
        ' Removes the spaces around colons in the hierarchical name, e.g. "Acme : Job 1" becomes
        ' "Acme:Job 1", so it matches the colon-joined form of names.
        EntityName = Replace(Replace(EntityName, " :", ":"), ": ", ":")
        GetFldTrnsNdxIfThere(qbCommon.Memo, pgmfMEMO, False, False)
        If EntityName <> "" Then
            BreakPoint = BreakPoint
        End If

        ' The header must exist before a line can be attached to qbCommon.JournalEntryAdd. The ref
        ' number is cut to its first 21 characters, and if this call fails no line is added.
        If qbCommon.aQBCom.JournalEntryAddSub(qbCommon.JournalEntryAdd, TheDate, qbCommon.IPPLineAR, qbCommon.Memo, Left(TheRefNo, 21), True, Nothing, "", "", "", "", pOutReason) = False Then
            'this is major if we can not write the transaction header
            pOutReason = "Failed to create Journal Entry Add date(" & TheDate & ") RefNo (" & TheRefNo & ") rec#" & InCntWorkingOn & pOutReason
            MsgStr = "ERROR" & vbTab & InCntWorkingOn & vbTab & vbTab & pOutReason
            ControlName = "YES to continue, NO to terminate, Cancel to cancel operation"
            MsgBoxStyle1 = MsgBoxStyle.YesNoCancel
            DoErrorsNoReturnStdFix(pOutReason, MsgStr, ControlName, MsgBoxStyle1, 7, False, False, True, 1, True)
            ' retB is compared with vbNo after the dialog; on No the shared SkipSPLs flag is set
            ' and the row is logged as skipped.
            If retB = vbNo Then
                SkipMsg = "Skipping Journal entry "
                WriteLog(SkipMsg, False, False, "", "", "", "", "", "", "")
                SkipSPLs = True
            End If
        Else
            'header added, now add the line
            '-----------------------------------
            TheAmountStr = Flds(tNdxAR(pgmfAMOUNT))
            ' FixVal turns the amount text into a Double; zero is handled separately.
            TheAmount = FixVal(TheAmountStr, False, True)
            ' A TRNS row takes its memo and account from TrnsFlds through tNdxAR. Other rows read
            ' memo, class and account from the current row, and only those rows re-read the class.
            If Flds(0) = "TRNS" Then
                GetIfThere(qbCommon.Memo, tNdxAR, pgmfMEMO, TrnsFlds, False, 0, False, True, True, "")
                GetIfThere(TheAccountName, tNdxAR, pgmfACCNT, TrnsFlds, False, 0, False, True, True, "")
            Else
                GetFldSNdxIfThere(qbCommon.Memo, pgmfMEMO, False, False, Nothing)
                GetFldSNdxIfThere(TheClass, pgmfClass, False, False, Nothing)
                GetFldSNdxIfThere(TheAccountName, pgmfACCNT, False, False, Nothing)
            End If

            ' A failed check is reported but does not stop the function; the account lookup and
            ' the line add still run.
            If CheckAccountForName(EntityName, TheAccountName, "") = False Then
                pOutReason = "Failed to Create Journal Record#=" & InCntWorkingOn & " " & pOutReason
                MsgStr = "ERROR" & vbTab & InCntWorkingOn & vbTab & vbTab & pOutReason
                ControlName = "YES to continue, NO to terminate, Cancel to cancel operation"
                MsgBoxStyle1 = MsgBoxStyle.YesNoCancel
                DoErrorsNoReturnStdFix(pOutReason, MsgStr, ControlName, MsgBoxStyle1, 7, False, False, True, 1, True)
                If retB = vbNo Then
                    SkipMsg = "Skipping Journal entry "
                    WriteLog(SkipMsg, False, False, "", "", "", "", "", "", "")
                    SkipSPLs = True
                End If
            End If
            '------------------- get account
            AccountID = ""
            ' AccountID stays empty unless the account index is zero or higher.
            QBAPIV3Cl.ThisAccntNdx = qbCommon.GetAccntNdx(TheAccountName, "", "true", pOutReason)
            If QBAPIV3Cl.ThisAccntNdx > -1 Then
                AccountID = QBAPIV3Cl.AccountIDAR(QBAPIV3Cl.ThisAccntNdx)
            End If
            DepartmentFullyQualifiedName = ""
            DepartmentIDIIF = ""
            ' ThisDepartmentNdx is not set in this function; the department comes from whatever
            ' index is already stored in QBAPIV3Cl.
            If QBAPIV3Cl.ThisDepartmentNdx >= 0 Then
                DepartmentFullyQualifiedName = QBAPIV3Cl.DepartmentFNAR(QBAPIV3Cl.ThisDepartmentNdx)
                DepartmentIDIIF = QBAPIV3Cl.DepartmentIDAR(QBAPIV3Cl.ThisDepartmentNdx)
            End If

            '------------------- get name
            LineEntityName = TheName
            LineEntityListId = TheNameListId
            ' The name is looked up only when its list id is missing and its type is unknown. A
            ' known type with no list id skips the lookup and sends an empty id.
            If TheName <> "" AndAlso TheNameListId = "" Then
                If TheNameTypeStr = "" Then
                    If qbCommon.aQBCom.EntityQuerySub(TheName, "", "", Nothing, TheNameTypeStr, "", "", TheNameListId, False, True, "", 0, Nothing, pOutReason) = False Then
                        pOutReason = "Journal Name / type not found " & pOutReason & " Name=" & TheName & " Record#=" & InCntWorkingOn
                        ' With the checkbox ticked the missing name is only a warning and the line
                        ' is posted without a name. Otherwise the error dialog runs and the
                        ' function returns False without adding a line.
                        If FormMain.chkJEIgnoreNameNotFound.Checked Then
                            MsgStr = "WARNING" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason
                            WriteLog(MsgStr, False, False, "", "", "", "", "", "", "")
                            LineEntityName = ""
                            LineEntityListId = ""
                        Else
                            MsgStr = "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason
                            ControlName = "YES to continue, NO to terminate, Cancel to cancel operation"
                            MsgBoxStyle1 = MsgBoxStyle.YesNo
                            DoErrorsNoReturnCancelStop(pOutReason, MsgStr, ControlName, MsgBoxStyle1, 7, False, False, True, True)
                            Return TransactComplete
                        End If
                    Else
                        ' EntityQuerySub receives TheNameListId as an argument, and its value is
                        ' copied into the line's list id here.
                        LineEntityListId = TheNameListId
                    End If
                End If
            End If

            ' A nonzero amount with no account is refused. A zero amount with no account still
            ' goes on to the line add.
            If TheAmount <> 0 AndAlso TheAccountName = "" Then
                pOutReason = "Journal has an amount of " & TheAmount.ToString(FormatAmt) & " but no account in Record#=" & InCntWorkingOn
                MsgStr = "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason
                ControlName = "YES to continue, NO to terminate, Cancel to cancel operation"
                MsgBoxStyle1 = MsgBoxStyle.YesNo
                DoErrorsNoReturnCancelStop(pOutReason, MsgStr, ControlName, MsgBoxStyle1, 7, False, False, True, True)
            Else
                ' The line is attached to the header created above and uses the same 21-character
                ' ref number, class, department and optional tax code.
                TransactComplete = qbCommon.aQBCom.JournalEntryLineAddSub(TheAmount, qbCommon.IPPLineAR, TheAccountName, AccountID, TheDate, qbCommon.Memo, LineEntityName, LineEntityListId, TheNameTypeStr, Left(TheRefNo, 21), TheClass, "", "", qbCommon.JournalEntryAdd, DepartmentFullyQualifiedName, DepartmentIDIIF, True, pLineTaxCode, "", "", pOutReason)
                If TransactComplete = False Then
                    pOutReason = "Failed to created journal line Record#=" & InCntWorkingOn & " " & pOutReason
                End If
            End If
        End If
        Return TransactComplete
' This is the error handler for the whole function. Once the report is made it reaches End
' Function, so the function returns False.
Err_Renamed:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Jounral Entry Add Sub IIF err=" & Ern & " " & Erd
        ' In testing mode the handler stops in the debugger and then exits the function.
        If MyTesting = True Then
            Stop
            Exit Function
            Resume
        End If
        ' For this one error number, execution resumes at the statement after the one that failed
        ' and the import carries on.
        If Err.Number = -2147220725 Then
            Resume Next
        End If
        Msg = "An internal error has prevented this JOURNAL from being created row=" & InCntWorkingOn & " " & Msg
        DoErrorsNoReturnCancel(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
    End Function
End Module
