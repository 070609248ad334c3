' Supports the IIF import of QuickBooks transactions through three routines that share
' module-level state. GetAutoSTAXFromInTRNSNewNG works on the loaded record buffer AllRecsAR and
' the column map sNdxAR. When tax making is on, it first widens !SPL headers and inserts AUTOSTAX
' split lines. It then scans for the sales-tax split and reports its index and fields.
' QBGetEnglishMsg turns QuickBooks status text or the global Ern/Erd pair into a friendlier
' message and can offer to open the QuickBooks Online log. CheckAddSubIIF builds and posts a check
' from the current transaction globals (TheName, TheDate, TheRefNo, TheAmt).
Imports BRIRORO

Partial Module aIIFImporterM


    ''' <summary>
    ''' Returns the buffer index of the first record from pStartRec onward that is an AUTOSTAX line,
    ''' or whose account contains "SALES TAX" when the TRNS fields allow AUTOSTAX. It returns -10
    ''' when the scan ends without one and -9 when the buffer is empty or an exception occurs. On
    ''' success, pOutFlds holds that record's fields, pOutIFlds its upper bound and pOutInvItem its
    ''' item value. AutoSTAXNdxAR gets a snapshot of the column map.
    ''' </summary>
    Public Function GetAutoSTAXFromInTRNSNewNG(pStartRec As Integer, Optional pDLM As String = "", Optional ByRef pOutInvItem As String = "", Optional ByRef pOutFlds() As String = Nothing, Optional ByRef pOutIFlds As Integer = -6, Optional ByRef pOutNdxAR() As Short = Nothing, Optional ByRef pOutReason As String = "") As Integer
        '========================================================================================================
        'Returns a Index (i) for where it found s STAX

        Dim NewHdr As Object
        Dim ExtRA As String = ""
        Dim HoldI As Integer
        Dim THdrNameAR() As String
        Dim lDLM As String
        Dim AllowAutoStax As Boolean
        Dim I As Integer
        Dim iTRNSTYPEInvItem As Integer
        Dim tNdxAR() As Short
        Dim THdrNdx As Integer
        Dim ThisFld As Integer
        Dim SPLHasAutoSTAX As Boolean

        ' -9 stays the result for an empty buffer and for any exception, because the real index is
        ' assigned only just before leaving the Try.
        GetAutoSTAXFromInTRNSNewNG = -9
        pOutIFlds = -9

        lDLM = pDLM
        WhereAT = "GASFIT Entry "

        ' Working copy of the column map; it is refreshed from sNdxAR each time an SPL row is
        ' rebuilt in the second scan.
        tNdxAR = CType(sNdxAR.Clone, Short())
        If TrnsFlds IsNot Nothing AndAlso TrnsFlds.Contains("AUTOSTAX") Then
            AllowAutoStax = True
        End If

        Try

            If AllRecsPtr > 0 AndAlso AllRecsAR IsNot Nothing Then
                ' SPLHasAutoSTAX is still False here, so this pre-pass depends only on the
                ' tax-making checkbox and thisPV.
                If FormMain.chkTaxMakeTax.Checked AndAlso thisPV >= 2 AndAlso Not SPLHasAutoSTAX Then
                    For I = 0 To AllRecsAR.Length - 1
                        ' The delimiter is detected once from the first record and then reused for
                        ' every later split and join.
                        If lDLM = "" Then lDLM = GetDLM(AllRecsAR(I))
                        Dim tSArray As String() = Parser2StringArray(AllRecsAR(I), lDLM, True, "")
                        If AllRecsAR(I) <> "" Then
                            ' Rows with 11 or more fields are the only ones touched, so short rows
                            ' pass through unchanged.
                            If tSArray IsNot Nothing AndAlso tSArray.Length > 10 Then
                                If tSArray(0) = "!SPL" Then
                                    ' THdrNameAR is only filled for Canadian files, so the SPL
                                    ' insertion below happens only after a CA !SPL header has been
                                    ' seen.
                                    If qbCommon.qbCountry = "CA" Then
                                        THdrNameAR = CType(tSArray.Clone, String())
                                        If Not tSArray.Contains("TAXCODE") Then
                                            ' Appends one column. For a 12-field header, tSArray
                                            ' grows to 13 entries and TAXCODE lands at index 12,
                                            ' which also becomes sNdxAR(pgmFTaxCode) and THdrNdx.
                                            ReDim Preserve tSArray(tSArray.Length)
                                            THdrNdx = tSArray.Length - 1
                                            tSArray(THdrNdx) = "TAXCODE"
                                            CommonHeaderM.sNdxAR(pgmFTaxCode) = CType(THdrNdx, Short)
                                        End If
                                    End If
                                    ' ThisFld ends up as the EXTRA column position whether it was
                                    ' appended or already present; the inserted SPL line uses it
                                    ' for its AUTOSTAX marker.
                                    If Not tSArray.Contains("EXTRA") Then
                                        ReDim Preserve tSArray(tSArray.Length)
                                        ThisFld = tSArray.Length - 1
                                        tSArray(ThisFld) = "EXTRA"

                                        CommonHeaderM.sNdxAR(pgmfEXTRA) = CType(ThisFld, Short)
                                    Else
                                        ThisFld = Array.IndexOf(tSArray, "EXTRA")
                                    End If
                                    ' The widened header is written back so later parses of this
                                    ' row see the new columns.
                                    AllRecsAR(I) = Join(tSArray, lDLM)
                                ElseIf tSArray(0) = "SPL" Then
                                    ' Each SPL row is tested on its own. Any SPL row whose fields
                                    ' lack the word AUTOSTAX gets one new line inserted right
                                    ' after it.
                                    SPLHasAutoSTAX = tSArray.Contains("AUTOSTAX")
                                    If Not SPLHasAutoSTAX AndAlso THdrNameAR IsNot Nothing AndAlso THdrNameAR.Length > 5 Then
                                        ' The new line has 101 fields, mostly empty. ACCNT is
                                        ' placed by its position in the pre-widening header copy.
                                        Dim SPLAR(100) As String
                                        SPLAR(0) = "SPL"
                                        SPLAR(Array.IndexOf(THdrNameAR, "ACCNT")) = "Sales Tax Payable"
                                        SPLAR(ThisFld) = "AUTOSTAX"
                                        'Put this SPL line in
                                        Dim TDataArIn As String() = CType(AllRecsAR.Clone, String())
                                        ' Insert by shifting. With 6 records and the SPL at I=4,
                                        ' the array grows to 7. Slots 0-4 stay, slot 5 gets the
                                        ' new line and slot 6 gets old slot 5.
                                        ReDim Preserve AllRecsAR(AllRecsAR.Length)
                                        For J As Integer = 0 To AllRecsAR.Length - 1
                                            iTRNSTYPEInvItem = J + 1
                                            If J > I + 1 Then
                                                AllRecsAR(J) = TDataArIn(J - 1)
                                            ElseIf J = I + 1 Then
                                                AllRecsAR(J) = Join(SPLAR, lDLM)
                                            End If
                                        Next
                                        ' The record counters and the TRNS copy are kept in step
                                        ' with the grown buffer.
                                        AllRecsNdx = UBound(AllRecsAR)
                                        AllRecsPtr = UBound(AllRecsAR)
                                        TrnsRecsAR = CType(AllRecsAR.Clone, String())
                                        ' Skips the line just inserted so it is not examined as a
                                        ' fresh SPL row.
                                        I += 1
                                    End If
                                ElseIf tSArray(0) = "ENDTRNS" Then
                                    ' A new transaction starts with no AUTOSTAX seen.
                                    SPLHasAutoSTAX = False
                                ElseIf tSArray(0) = "TRNS" Then
                                    SPLHasAutoSTAX = False
                                End If
                            End If
                        End If
                    Next
                End If

                ' Second pass: each record from pStartRec on that has at least 10 characters is
                ' parsed, and the first sales-tax split found ends the search.
                For I = pStartRec To AllRecsAR.Length - 1
                    If I < 0 OrElse I > AllRecsAR.Length Then
                        HoldI = HoldI
                    End If
                    If lDLM = "" Then lDLM = GetDLM(AllRecsAR(I))
                    If AllRecsAR(I) <> "" AndAlso AllRecsAR(I).Length >= 10 Then
                        WhereAT = "GASFIT 000000 " & I & "/" & AllRecsPtr
                        pOutFlds = Parser2StringArray(AllRecsAR(I), lDLM, True, "")
                        If pOutFlds IsNot Nothing Then


                            ' Contains matches both the !SPL header and SPL data rows, so both
                            ' rebuild the column map.
                            If pOutFlds(0).Contains("SPL") Then


                                ' If the tax-code column was appended, each SPL data row is filled
                                ' with the zero tax code when all lines are marked taxable-except,
                                ' and with the non-zero code otherwise. The array grows if the row
                                ' is shorter.
                                If FormMain.chkTaxMakeTax.Checked AndAlso thisPV >= 2 AndAlso pOutFlds(0) <> "!SPL" Then
                                    If FormMain.chkAllTransLinesAreTaxExcept.Checked AndAlso THdrNdx > 0 Then
                                        If pOutFlds.Length <= THdrNdx Then ReDim Preserve pOutFlds(THdrNdx)
                                        pOutFlds(THdrNdx) = FormMain.cboTaxCodeZero.Text
                                    ElseIf THdrNdx > 0 Then
                                        If pOutFlds.Length <= THdrNdx Then ReDim Preserve pOutFlds(THdrNdx)
                                        pOutFlds(THdrNdx) = FormMain.cboTaxCodeNotZero.Text
                                    End If
                                End If
                                ' The updated row is stored back, and the column map is rebuilt
                                ' from these fields before lookups.
                                AllRecsAR(I) = Join(pOutFlds, lDLM)
                                FormMain.GetDynaNdxAR(pOutFlds, "")
                                tNdxAR = CType(sNdxAR.Clone, Short())
                            End If

                            WhereAT = "GASFIT 11111 " & I & "/" & AllRecsPtr
                            ' Reads the account into NewHdr and the EXTRA value into ExtRA using
                            ' the refreshed map; B reports whether the lookup found the field.
                            Call GetIfThere(NewHdr, tNdxAR, pgmfACCNT, pOutFlds, True, 0, B, True, True, "")
                            Call GetIfThere(ExtRA, tNdxAR, pgmfEXTRA, pOutFlds, True, 0, B, True, True, "")
                            If Not B Then
                                ThisFld = sNdxAR(pgmfEXTRA)
                            End If
                            ' NewHdr is late-bound Object, so ToUpper makes the "SALES TAX" test
                            ' case-insensitive.
                            If ExtRA = "AUTOSTAX" OrElse (AllowAutoStax AndAlso NewHdr.toupper.contains("SALES TAX")) Then
                                SPLHasAutoSTAX = True
                                WhereAT = "GASFIT AUTOSTAX " & I & "/" & AllRecsPtr
                                ' Default header mapping is applied only when HdrNamesAR has no
                                ' SPL entry.
                                If Array.IndexOf(HdrNamesAR, "SPL") < 0 Then
                                    HoldI = UBound(pOutFlds)
                                    Call FormMain.DoCommonDefHdr(tNdxAR, pOutFlds, HoldI, pOutReason)
                                Else
                                    HoldI = HoldI
                                End If
                                AutoSTAXNdxAR = CType(sNdxAR.Clone, Short())
                                ' The AUTOSTAX marker is set only in pOutFlds, growing it if
                                ' needed; AllRecsAR keeps the row as it was read.
                                If AllowAutoStax Then
                                    If pOutFlds.Length <= AutoSTAXNdxAR(pgmfEXTRA) Then
                                        ReDim Preserve pOutFlds(AutoSTAXNdxAR(pgmfEXTRA))
                                    End If
                                    pOutFlds(AutoSTAXNdxAR(pgmfEXTRA)) = "AUTOSTAX"
                                End If
                                WhereAT = "GASFIT 2222 " & I & "/" & AllRecsPtr
                                Call GetIfThere(pOutInvItem, tNdxAR, pgmfInvItem, pOutFlds, False, 0, B, True, True, "")
                                pOutIFlds = UBound(pOutFlds)

                                GetAutoSTAXFromInTRNSNewNG = I
                                Exit Try
                            ElseIf Not FormMain.chkTaxMakeTax.Checked OrElse thisPV < 2 Then
                                If pOutFlds(0) = "ENDTRNS" Then
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                Next I
                ' Reached only when no qualifying split was found; the caller gets -10 and no
                ' fields.
                WhereAT = "GASFIT ENDING " & I & "/" & AllRecsPtr
                GetAutoSTAXFromInTRNSNewNG = -10
                pOutFlds = Nothing
            End If 'Nothing in Recs
        Catch ex As Exception
            ' Message, inner message and stack trace are joined into pOutReason before the
            ' critical prompt.
            pOutReason = "Get Auto STAX From In TRNS Err=" & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            If ex.StackTrace IsNot Nothing Then pOutReason &= ex.StackTrace
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try

        If MyTesting AndAlso sNdxAR(pgmfEXTRA) < 0 Then
            HoldI = HoldI
        End If

        WhereAT = "GASFIT Exit Function " & I & "/" & AllRecsPtr

    End Function

    ''' <summary>
    ''' Returns a readable message for a QuickBooks failure. The default is the global Ern and Erd
    ''' text, not the pErn/pErd arguments, which are only logged.
    ''' </summary>
    Function QBGetEnglishMsg(ByVal pStatusMsg As String, Optional ByVal pStatusCode As Integer = 0, Optional ByVal pStatusSeverity As String = "", Optional ByVal pErn As Integer = 0, Optional ByVal pErd As String = "",
    Optional ByVal pDoMsg As Boolean = False,
    Optional ByVal pMsgYesNo As String = "YES to continue, NO to terminate, Cancel to cancel operation",
    Optional ByVal pVBYesNo As MsgBoxStyle = MsgBoxStyle.YesNoCancel,
    Optional ByVal pTermOn As Short = -8) As String
        '========================================================================================================
        Dim FileName As String = ""
        Dim lErn As Integer
        Dim lErd As String
        Dim xstatusMsg As String
        Dim NewMsg As String

        QBGetEnglishMsg = Ern & " " & Erd

        ' Local copies keep the values being classified, because the error handler overwrites Ern
        ' and Erd.
        lErn = Ern
        lErd = Erd
        xstatusMsg = pStatusMsg
        On Error GoTo ErrHand
        fnDebug("QuickBooks Get English msg Entered Status Msg=" & pStatusMsg & " StatusCode=" & pStatusCode & " Ern=" & pErn & " erd=" & pErd, 5, False, True, True, False, "")

        ' The checkbox turns off translation; the default Ern/Erd text is returned.
        If FormInternal.chkDontUseQBEnglishMsg.Checked Then
            Exit Function
        ElseIf xstatusMsg <> "" Then

            ' A non-empty status message takes priority. Two known texts get an explanation added
            ' in front; any other message falls through to the default text.
            If xstatusMsg.contains("Only QuickBooks can make deposit") AndAlso xstatusMsg.contains("Undeposited Funds") Then
                Return "QuickBooks does not allow this type of transaction. " & vbCrLf &
                "Deposits from Undeposited funds must be done via a link to a Receive Payment or similar transaction" & vbCrLf & vbCrLf & xstatusMsg

            ElseIf xstatusMsg.contains("The given record number is not in the Payments to Deposit list") Then
                Return "The Payment may have already been made for this deposit. " & vbCrLf + xstatusMsg
            End If


        ElseIf lErd = "" Then
            'So need to do something!
            Return "QuickBooks Error " & qbCommon.StatusCode & " " & qbCommon.StatusMessage
        ElseIf lErn < 0 Then
            ' Negative error numbers are translated only for QuickBooks Online. "PROBLEM
            ' COMMUNICAT" is compared in upper case, while the unexpected-tag text below must
            ' match exactly.
            If qbCommon.DoingQBOE Then
                If InStr(UCase(lErd), "PROBLEM COMMUNICAT") > 0 Then
                    QBGetEnglishMsg = "QuickBooks Online catch all error. This can be do to many different things including Internet or QuickBooks Online problems" & vbCrLf & vbCrLf &
                        "You might want to check the QuickBooks Online log - qboexmlrp.log in C:\ProgramData\Intuit\QuickBooks. Try opening it now? " & vbCrLf & vbCrLf &
                        "Go to the bottom" & vbCrLf & vbCrLf

                    ' When a dialog is requested, a Yes answer opens the online log from the
                    ' ProgramData folder in Notepad, or reports that the file is missing. Without
                    ' a dialog the message is only logged.
                    If pDoMsg Then
                        NewMsg = "ERROR" & vbTab & QBGetEnglishMsg
                        DoErrorsNoReturnCancel(QBGetEnglishMsg, NewMsg, pMsgYesNo, pVBYesNo, pTermOn, False, False, True, True)
                        If retB = MsgBoxResult.Yes Then
                            FileName = OSCommon.ProgramData & "Intuit\QuickBooks\qboexmlrp.log"
                            If Not My.Computer.FileSystem.FileExists(FileName) Then
                                MsgBox("Not found " & FileName)
                            Else
                                retB = Shell("Notepad.exe " & FileName, AppWinStyle.NormalFocus)
                            End If
                        End If
                    Else
                        fnDebug(QBGetEnglishMsg, 5, False, True, True, False, "")
                    End If
                ElseIf lErd.Contains("QBXMLRoot: unexpected tag") Then
                    QBGetEnglishMsg = "QuickBooks Online catch all error. This can be do to many different things including Internet or QuickBooks Online problems" & vbCrLf & vbCrLf &
                        "You might want to check the QuickBooks Online log - qboexmlrp.log in C:\ProgramData\Intuit\QuickBooks. Try opening it now? " & vbCrLf & vbCrLf &
                        "Go to the bottom" & vbCrLf & vbCrLf
                    If pDoMsg Then
                        NewMsg = "ERROR" & vbTab & QBGetEnglishMsg
                        ' This branch uses a fixed prompt, YesNo style and termination code 7
                        ' instead of the caller's pMsgYesNo, pVBYesNo and pTermOn.
                        DoErrorsNoReturnCancel(QBGetEnglishMsg, NewMsg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
                        If retB = MsgBoxResult.Yes Then
                            FileName = OSCommon.ProgramData & "Intuit\QuickBooks\qboexmlrp.log"
                            If Not My.Computer.FileSystem.FileExists(FileName) Then
                                MsgBox("Not found " & FileName)
                            Else
                                retB = Shell("Notepad.exe " & FileName, AppWinStyle.NormalFocus)
                            End If
                        End If
                    Else
                        fnDebug(QBGetEnglishMsg, 5, False, True, True, False, "")
                    End If

                End If
            End If

        End If


ExitHere:
        Exit Function

ErrHand:
        ' Records the failure in the globals. Under MyTesting it breaks and retries the failing
        ' statement; otherwise it sets Msg and returns whatever result was already assigned.
        Ern = Err.Number
        Erd = Err.Description
        If MyTesting Then
            Stop
            Resume
        End If
        Msg = "QuickBooks Get English Msg Err=" & Ern & " " & Erd
        Resume ExitHere
    End Function

    ''' <summary>
    ''' Adds a check to QuickBooks from the current transaction. It returns True only after
    ''' CheckAddSub succeeds; payee lookup or add failures raise an error prompt and return False.
    ''' </summary>
    Public Function CheckAddSubIIF(Optional ByRef pOutReason As String = "") As Boolean
        '========================================================================================================
        Dim PayeeClass As Object
        Dim PType As String
        Dim TypeOfCheck As String
        Dim AcctTNdx As String
        Dim AcctNdx As String
        Dim IsToPrint As Boolean
        Dim AccountName As String
        Dim EntityType As String
        Dim lIsToPrint As String
        Dim Ignore As String
        Dim AcctID As String
        Dim CheckID As Integer

        qbCommon.QBOpen("", "", True, False, "", False, True, "")
        CheckAddSubIIF = False
        IsToPrint = False

        EntityType = ""
        AccountName = ""
        Ignore = ""
        AcctNdx = ""
        AcctTNdx = ""
        AcctID = ""

        ' The account name comes from the current TRNS row's ACCNT field. Its QuickBooks ID is
        ' filled only when the account index lookup finds it.
        Call GetFldTrnsNdxIfThere(AccountName, pgmfACCNT, False, False)
        QBAPIV3Cl.ThisAccntNdx = qbCommon.GetAccntNdx(AccountName, "", "true", "")
        If QBAPIV3Cl.ThisAccntNdx > -1 Then
            AcctID = QBAPIV3Cl.AccountIDAR(QBAPIV3Cl.ThisAccntNdx)
        End If

        ' A named payee must resolve as an entity, which also supplies EntityType and AcctTNdx. An
        ' empty name only records "No Name" and the check is still attempted.
        If TheName <> "" Then
            If Not qbCommon.aQBCom.EntityQuerySub(TheName, "", "", PayeeClass, Nothing, EntityType, "", AcctTNdx, False, True, "", 0, Nothing, pOutReason) Then
                pOutReason = "Name / Payee (" & TheName & ") not found in " & AccntAP & " and a payee can be a Customer, Vendor or Employee "
                DoErrorsNoReturnStdFix(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True)
                GoTo ExitHere
            End If
        Else
            pOutReason = "No Name"
        End If

        ' The shared line list is emptied or created so that this check starts with no line items.
        If qbCommon.IPPLineAR IsNot Nothing AndAlso qbCommon.IPPLineAR.Count > 0 Then
            qbCommon.IPPLineAR.Clear()
        ElseIf qbCommon.IPPLineAR Is Nothing Then
            qbCommon.IPPLineAR = New List(Of Intuit.Ipp.Data.Line)
        End If

        ' Processing continues when the address array is built, and also when it fails, unless
        ' retB shows the user cancelled.
        If GetCommonAddrArray("B", BAddrAR, iAd, lIsToPrint, pgmfADDR1, pgmfFName, TrnsFlds, tNdxAR, "", pOutReason) OrElse retB <> ERRCANCEL Then
            TypeOfCheck = ""
            Call GetFldTrnsNdxIfThere(lIsToPrint, pgmfTOPRINT, True, B3)

            ' Reads as "field is not empty". A ToPrint value beginning with Y, T or 1 (for example
            ' "TRUE") marks the check for printing; other values, including lowercase "y", do not.
            If lIsToPrint = "" = False Then
                TypeOfCheck = ""
                IsToPrint = lIsToPrint.StartsWith("Y") OrElse lIsToPrint.StartsWith("T") OrElse lIsToPrint.StartsWith("1")

            ElseIf FormMain.chkSetToPrint.Checked Then
                TypeOfCheck = ""
                IsToPrint = True
            Else
                ' Without a ToPrint value or the set-to-print option, the type is "--NONE--"
                ' whether or not a reference number exists.
                If TheRefNo <> "" Then
                    TypeOfCheck = "--NONE--"
                End If
                TypeOfCheck = "--NONE--"
            End If

            Call GetFldTrnsNdxIfThere(qbCommon.Memo, pgmfMEMO, False, False)
            Call GetFldTrnsNdxIfThere(PType, pgmfTRNSTYPE, True, False)
            Dim payType As Intuit.Ipp.Data.PaymentTypeEnum = Intuit.Ipp.Data.PaymentTypeEnum.Check
            ' TRNSTYPE EXPENSE posts as a cash payment; every other type posts as a check.
            If PType = "EXPENSE" Then payType = Intuit.Ipp.Data.PaymentTypeEnum.Cash

            CheckID = CheckID
            ' Duplicate-check handling is enabled when either the warn or the info option is
            ' selected.
            If Not qbCommon.aQBCom.CheckAddSub(TheName, TheDate, AcctTNdx, EntityType, TheRefNo, BAddrAR, qbCommon.Memo, qbCommon.ClassName, AcctNdx, AccountName, AcctID, Ignore, "", IsToPrint, TypeOfCheck, Nothing, TheAmt, qbCommon.CheckAdd, (FormMain.optDupChecksWarn.Checked OrElse FormMain.optDupChecksInfo.Checked), Nothing, payType, pOutReason) Then
                pOutReason = "Failed to add check for name=" & TheName & " Record#=" & InCntWorkingOn & " " & pOutReason
                DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")
                GoTo ExitHere
            End If

            CheckAddSubIIF = True
        End If

ExitHere:
        ' Every path logs the result, the reason, the payee and the entity type.
        fnDebug("Check Add Sub Exit " & CheckAddSubIIF & " " & pOutReason & " name=" & TheName & " Type=" & EntityType, 5, False, True, True, False, "")

    End Function

End Module
