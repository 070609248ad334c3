' Handles one input record per call and routes it by its first field, which may be a header, a
' list entry or part of a transaction. The first call settles the field delimiter, and each record
' is split into Flds. For input types other than IIF, a record-type field is put in front so that
' plain column files follow the same path. Lines starting with "!" build the column maps through
' DoCommonDefHdr and the header routines: tNdxAR for TRNS lines and sNdxAR for everything else.
' Data lines for items, accounts, customers, employees, vendors and other lists run lookups and
' then add or modify calls. TRNS, SPL and ENDTRNS share state across calls through TrnsFlds,
' bInTrns and SkipSPLs, so a header must come before the lines it describes and a TRNS line before
' its SPL lines.
Imports System.IO
Imports DevDefined.OAuth.Framework
Imports BRIRORO
Imports IIFImporter.CommonM
Imports IIFImporter.CommonQuickBooksM
Imports IIFImporter.qbCommon
Imports IIFImporter.ProductStuff
Imports IIFImporter.ReceivePaymentsMod
Imports IIFImporter.aIIFImporterM

Imports IIFImporter.ScriptsM

Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.DataService
Imports Newtonsoft
Imports Scripting

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Process It"
    ''' <summary>
    ''' Returns True when the record was handled, skipped or reported and the run may go on. Paths
    ''' that reach PITExit without passing PITMainExit return the default False, and retB then shows
    ''' whether the user cancelled. pRecord is only read into sBuf and is never changed here.
    ''' pOutReason collects failure text from the helpers it is passed to.
    ''' </summary>
    Private Function ProcessIt(ByRef pRecord As String, Optional ByRef pOutReason As String = "") As Boolean
        Const cSub As String = "Process It"
        Dim sBuf As String
        Dim LastOpenParen As Integer
        Dim RecLen As Integer

        Dim Ndx As Integer
        ' Static, so the count survives between calls. It counts SPL lines that failed but were
        ' continued, drives a status refresh on every fiftieth one, and is reset when ENDTRNS is
        ' reached.
        Static SPLRecCnt As Integer
        Dim sCity, sState, sZip, sAddr As String
        Dim AccntType As String
        Dim Accnt As String
        Dim sAccnt As String
        Dim fldAccnt As String
        Dim sAmount As String
        ' Flags passed to GetAccountNdx for an ACCNT line and read afterwards. The modify step
        ' uses them to decide whether the name and the number taken from the file must trade
        ' places.
        Dim thisAcctFNIsNumFn, thisAcctFNMatched, thisAcctFNFound As Boolean
        Dim EndTrnsOK As Boolean
        Try
            Call fnDebug(cSub & " entered ")

            ' The idle logoff timer is reset on every record. The minutes setting times 60000
            ' gives milliseconds, so a setting of 15 becomes 900000.
            TimerIdleLogoff = FormSettingsBase.nupQBLogoff.Value * 60000
            ' The split counter and the account name and number splits are cleared on each call,
            ' so values from the previous record are not reused for this one.
            SPLCnt = 0

            Dim nxtlref As String = ""
            AccntNameSplit = ""
            AccntNumberSplit = ""
            Dim RunningBalanceAR As String = ""
            Dim RunningValueAR As String = ""

            ' CustomerCollection is created on the first call that finds it missing and is then
            ' kept for later records.
            If CustomerCollection Is Nothing Then
                CustomerCollection = New Collection
            End If

            sBuf = pRecord
            If sBuf <> "" AndAlso sBuf.StartsWith("ENDCUSTNAMEDICT") Then
                Ndx = Ndx
            End If

            ' The delimiter is chosen only while ParsingDlm is empty and is then reused for every
            ' later record. A leading "!" picks tab when the line holds a tab and comma otherwise.
            ' A csv extension forces comma and a log extension forces tab. A quoted header such as
            ' "!TRNS","DATE" with no tab gets comma, and a quoted line holding both a tab and a
            ' comma also gets comma.
            If ParsingDlm = "" Then
                ' should do a GetParsingDlm, 4/29/2010, what if comes in empty like frmReport?

                '------------------------------------------------------------------------
                If Strings.Left(sBuf, 1) = "!" Then
                    If InStr(sBuf, vbTab) > 0 Then
                        ParsingDlm = vbTab
                    Else
                        ParsingDlm = ","
                    End If

                ElseIf FExt = "csv" Then
                    ParsingDlm = ","

                    ' 4/2/2009
                ElseIf FExt = "log" Then
                    ParsingDlm = vbTab
                    '------------------------------------------------------------------------
                ElseIf Strings.Left(sBuf, 1) = "!" OrElse Strings.Left(sBuf, 2) = """!" Then
                    ParsingDlm = vbTab
                    Ndx = InStr(sBuf, vbTab)
                    If Ndx = 0 Then
                        ParsingDlm = ","
                    Else
                        If InStr(sBuf, ",") > 0 Then
                            ParsingDlm = ","
                        Else
                            ParsingDlm = vbTab
                            Call fnDebug("Process it, Parsing csv undetermined (2), set to tab", 5)
                        End If
                    End If
                    '------------------------------------------------------------------------
                ElseIf True Then
                    ParsingDlm = vbTab
                    Call fnDebug("Process it, Parsing csv undetermined, set to tab", 5)
                End If
            End If

            WhereAT = "PIT, 3847  "
            ' A record whose first four characters are all delimiters, such as ",,,," in comma
            ' mode, counts as empty. Everything below is skipped and the call returns True.
            If Strings.Left(sBuf, 4) <> New String(CChar(ParsingDlm), 4) Then
                Call fnDebug("Go - Doing rec #" & CStr(InCnt), 5)

                LastOpenParen = InStr(sBuf, vbCr)

                ' At this point sAR holds the raw split only for the length check. Flds is filled
                ' later by ParseIt.
                sAR = Split(sBuf, ParsingDlm)
                RecLen = UBound(sAR)

                ' An upper bound above 150 means more than 151 fields, which the code treats as
                ' several lines run together. The dialog is shown, but retB is set to ERRCANCEL
                ' whatever the user answers, so the call ends through PITExit and returns False.
                If RecLen > 150 Then
                    Msg = "Input incorrect, CRLF may be missing"
                    Call fnDebug(sBuf, 5)
                    Call DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                    retB = ERRCANCEL
                    GoTo PITExit
                End If

                ' nxtFlds is sized like Flds. When TrnsRecsAR holds a following record, that
                ' record is parsed into nxtFlds ahead of time, so its fields are on hand while
                ' this one is handled. A parse failure there is only logged and does not stop the
                ' current record.
                ReDim nxtFlds(UBound(Flds))

                If TrnsRecDoingPtr + 1 <= UBound(TrnsRecsAR) Then
                    Ern = 0
                    Try
                        CommonM.ParseIt(TrnsRecsAR(TrnsRecDoingPtr + 1), nxtFlds, ParsingDlm, True)
                    Catch ex As Exception
                        Ern = Err.Number
                        If MyTesting Then Stop
                    End Try
                    If Ern <> 0 Then
                        Call fnDebug("Process it Trns Recs AR Error " & CStr(Ern) & " " & Erd, 5)
                    End If
                Else
                    Ndx = Ndx
                End If

                '===================
                If sBuf <> "" Then
                    ' remove too many ! from like !!ACCNT
                    If HowMany(sBuf, "!") > 1 Then
                        ' should check if first fld has an ! and if they do, how could they do import properly?
                        RecLen = 0
                        ' RecLen is reused here as an offset: 1 when the record starts with a
                        ' quote, otherwise 0. When the first real character is "!", that character
                        ' is kept and every other "!" in the whole line is removed, field values
                        ' included. So "!!ACCNT" becomes "!ACCNT", and a quoted "!!ACCNT keeps its
                        ' quote and one bang. A record that does not start with "!" is left as it
                        ' is, even when it contains several.
                        If sBuf.StartsWith("""") Then
                            RecLen = 1
                        End If
                        If sBuf <> "" Then
                            If Mid(sBuf, 1 + RecLen, 1) = "!" Then
                                sBuf = Strings.Left(sBuf, 1 + RecLen) & Replace(Mid(sBuf, 2 + RecLen), "!", "")
                            End If
                        End If
                    End If
                End If

                ' ParseIt splits sBuf into Flds using the chosen delimiter. SaveFlds keeps a copy
                ' taken before the first field is uppercased. ThisIIFType is that uppercased first
                ' field, trimmed.
                CommonM.ParseIt(sBuf, Flds, ParsingDlm)

                SaveFlds = VB6CopyArray(Flds)
                Flds(0) = UCase(Flds(0)) ' force uppercase
                ThisIIFType = Trim(Flds(0))
                ' A pending bDoQBDo request is sent once, on the first record whose type differs
                ' from the previous record's type. prevIIFType is set at PITRecDone. UpdatePL runs
                ' only when the request succeeds, but the flag is cleared either way, so a failed
                ' request is not tried again on the next record.
                If bDoQBDo AndAlso prevIIFType <> ThisIIFType AndAlso Len(ThisIIFType) <> 0 Then
                    ' 3/8/2019 do update
                    Dim bRet1 As Boolean
                    Dim ErrDescrip As String = ""
                    bRet1 = qbDoRequest("Do QuickBooks DO", False, True, True, Nothing, False, False, False, ListID, "", EditSequence, True, "", Nothing, Nothing, Nothing, Nothing, ErrDescrip)
                    If bRet1 Then
                        Call UpdatePL()
                    End If
                    bDoQBDo = False
                End If

                WhereAT = "PIT, 3892  "
                ' ProcessIt_Cnt limits how often the status line is rebuilt. On every fifth call,
                ' and only when a NAME column is mapped in sNdxAR, the label and the
                ' percent-complete tooltip are rebuilt and the counter starts again at zero. The
                ' date shown comes from the stored TrnsFlds read through tNdxAR, not from the
                ' current record.
                ProcessIt_Cnt += 1

                If ProcessIt_Cnt >= 5 AndAlso sNdxAR(pgmfNAME) > -1 Then
                    WhereAT = "PIT-6520"
                    Call GetIfThere(sBuf, tNdxAR, pgmfDATE, TrnsFlds, False)
                    Call FixDate(sBuf, sBuf)

                    WhereAT = "PIT-6522"
                    ' Ndx is reused here for the last index of TrnsRecsAR. It serves as the record
                    ' total in the message and as PB.Maximum.
                    Ndx = UBound(TrnsRecsAR)
                    lblMsg.Text = "Doing Rec#=" & InCnt & " out of " & CStr(Ndx) & ", Trns=" & _
                    TheCountsAR(TCTrnsCntEn) & ", errs=" & _
                    TheCountsAR(TCErrCntEn) & ", date=" & sBuf & ", warnings=" & _
                    TheCountsAR(TCWarnCntEn) & ", Items = " & _
                    TheCountsAR(TCInvCntEn) & ", Trans =" & _
                    TheCountsAR(TCTrnsCntEn) & ", Not Modified = " & _
                    TheCountsAR(19) & ", Any Type ProcessIt_Cnt=" & CStr(TheCountsAR(20)) & ", Total Amt=" & Format(dTotaAmtThisRun, "$#,##0.00")
                    ProcessIt_Cnt = 0

                    WhereAT = "PIT-6531"
                    Ern = 0
                    Erd = ""
                    ' PB is set only while the current record number is within that total. If
                    ' setting Maximum or Value throws, the error is logged and Ern stays non-zero,
                    ' which skips the tooltip. Example: record 250 of 1000 gives D = 0.25, and the
                    ' "00.00%" format multiplies by 100, so the tooltip shows "25.00% Complete for
                    ' file" followed by the file name.
                    If Ndx >= InCntWorkingOn Then
                        Try
                            PB.Maximum = Ndx
                            PB.Value = InCntWorkingOn
                        Catch ex As Exception
                            Ern = Err.Number
                            Erd = ex.Message
                            If ex.InnerException IsNot Nothing Then
                                Erd = Erd & " " & ex.InnerException.Message
                            End If

                            Call fnDebug("Process It Error " & CStr(Ern) & " " & Erd, 5)
                            If MyTesting Then Stop
                        End Try

                        If PB.Maximum > 0 AndAlso Ern = 0 Then
                            WhereAT = "PIT-6533"
                            D = InCntWorkingOn / PB.Maximum
                            ToolTip1.SetToolTip(FormMain.PB, Format(D, "00.00% Complete for file " & FormMain.filIIF.Text))
                            Call Refresh()
                            WhereAT = "PIT-6537"
                        End If
                    End If
                End If

                ' stuff to do when doing large file processing and showing progress
                WhereAT = "PIT-6538"
                ' DoingFunction is read from the mapped function column of this record. When it is
                ' not empty, the item, customer and vendor branches first query for the named
                ' record and take its Id and SyncToken as ListID and EditSequence.
                Call GetIfThere(DoingFunction, sNdxAR, pgmfFunction, Flds, True)

                ' trial import flds check
                If pvTrial Then
                    If Strings.Left(Flds(0), 1) <> "!" AndAlso Flds(0) <> "ENDTRNS" AndAlso Flds(0) <> "SPL" AndAlso Flds(0) <> "TRNS" Then
                        TheCountsAR(20) = TheCountsAR(20) + 1
                        If TheCountsAR(20) > pvTrialMax AndAlso pvTrialMax > 0 Then
                            Msg = "Max Trial imports"
                            Call fnDebug(Msg, 5)
                            Call MsgBox(Msg)
                            retB = ERRCANCEL
                            GoTo PITExit
                        End If
                    End If
                End If

                WhereAT = "PIT-6556"
                ' add missing 1st char ! (prob should name fields)
                If cboInputType.Text <> "IIF" AndAlso cboInputType.Text <> "" Then
                    sAR = VB6CopyArray(SaveFlds)
                    ReDim Flds(UBound(Flds) + 1)
                    sBuf = ""
                    If InCnt = 1 Then sBuf = "!"
                    If Strings.Left(cboInputType.Text, 1) = "A" Then
                        sBuf = sBuf & "ACCNT"
                    ElseIf Strings.Left(cboInputType.Text, 1) = "C" Then
                        sBuf = sBuf & "CUST"
                    ElseIf Strings.Left(cboInputType.Text, 1) = "V" Then
                        sBuf = sBuf & "VEND"
                    ElseIf Strings.Left(cboInputType.Text, 1) = "I" Then
                        sBuf = sBuf & "INVITEM"
                    End If
                    For Ndx = 0 To UBound(Flds) - 1
                        Flds(Ndx + 1) = sAR(Ndx)
                        If Ndx >= 1 AndAlso Flds(Ndx + 1) <> "" AndAlso Flds(Ndx + 1).StartsWith("!") Then
                            Flds(Ndx + 1) = Mid(Flds(Ndx + 1), 2)
                        End If
                    Next
                    Flds(0) = sBuf
                    ' SaveFlds is refreshed so that it matches the shifted layout.
                    SaveFlds = VB6CopyArray(Flds)
                    Ndx = Ndx

                    ' Add and or update dynamic list
                    WhereAT = "PIT-6580"
                    ' From the second record on, list-mapping replacement may rewrite values
                    ' before the normal handling below. In account mode this needs a non-empty
                    ' account type, active-account replacement checked and thisPV of at least 7.
                    ' ReplaceListData may then hand back a new value in sBuf, and only a value
                    ' that differs from the original is written back into the account-type column.
                    If InCnt > 1 Then
                        If Strings.Left(cboInputType.Text, 1) = "A" Then
                            Ndx = 2
                            Ndx = 0
                            Call GetFldSNdxIfThere(AccntType, pgmfACCNTTYPE, True)
                            sBuf = AccntType
                            If sBuf <> "" AndAlso frmListMappings.chkRepActiveAccnt.Checked AndAlso thisPV >= 7 Then
                                With frmListMappings
                                    If .ReplaceListData("A", sBuf) AndAlso sBuf <> AccntType Then
                                        Call PutIfThere(sBuf, sNdxAR, pgmfACCNTTYPE, Flds, False)
                                    End If
                                End With
                            End If
                            ' do vendor in case support vendor type
                        ElseIf Strings.Left(cboInputType.Text, 1) = "V" Then
                            ' In vendor mode, with vendor replacement on and thisPV of at least 7,
                            ' AddrAR slots 1 to 5 are rebuilt. For each vendor mapping combo whose
                            ' text contains ADDRn, the field mapped to ADDRn is appended to slot
                            ' n, followed by a space.
                            With frmListMappings
                                If .chkRepActiveVendors.Checked AndAlso thisPV >= 7 Then
                                    ReDim AddrAR(20)
                                    For RecLen = 1 To 5
                                        Dim AddrKey As String = "ADDR" & CStr(RecLen)
                                        LastOpenParen = pgmfADDR1 + RecLen - 1
                                        For VendNdx As Short = 0 To .cboRepVendor.Count - 1
                                            Dim AddrPart As String = ""
                                            If InStr(UCase(.cboRepVendor(VendNdx).Text), AddrKey) > 0 Then
                                                Call GetFldSNdxIfThere(AddrPart, LastOpenParen, False)
                                                If AddrPart <> "" Then
                                                    AddrAR(RecLen) = AddrAR(RecLen) & AddrPart & " "
                                                End If
                                            End If
                                        Next

                                        ' uber addr1-5 into Vendor Addr list
                                        If sBuf <> "" AndAlso frmListMappings.chkRepActiveAccnt.Checked AndAlso thisPV >= 7 Then
                                            Call frmListMappings.ReplaceListData(Strings.Left(cboInputType.Text, 1), sBuf)
                                        End If
                                    Next

                                    ' add addr
                                    ' ADDR1 could be several fields in VEND rec
                                    WhereAT = "PIT-6628"
                                    ' City, state and postal code are joined into one line.
                                    ' "Springfield", "IL" and "62701" give "Springfield,IL 62701",
                                    ' and with no state the result is "Springfield 62701". The
                                    ' line goes into the first empty AddrAR slot from 1 to 5. When
                                    ' all five are filled, the loop leaves Ndx at 6, and slot 6,
                                    ' which AddrAR has room for, takes the line.
                                    Call GetFldSNdxIfThere(sCity, pgmfCity, False)
                                    Call GetFldSNdxIfThere(sState, pgmfState, False)
                                    Call GetFldSNdxIfThere(sZip, pgmFPostalCode, False)
                                    sAddr = sCity
                                    If sCity <> "" AndAlso sState <> "" Then
                                        sAddr = sAddr & "," & sState
                                    End If
                                    If sZip <> "" Then sAddr = sAddr & " " & sZip
                                    For Ndx = 1 To 5
                                        If AddrAR(Ndx) = "" Then Exit For
                                    Next
                                    AddrAR(Ndx) = sAddr
                                    ' memo need not be last vendor fld, but the vendor address fields need to be last
                                    LastOpenParen = Ndx - 1 + pgmfADDR1
                                    ' If the address column for that slot is not mapped in sNdxAR,
                                    ' the first empty field of Flds after slot 0 is taken for it.
                                    ' That position is recorded in sNdxAR and given the joined
                                    ' line. When no field is empty, the column stays unmapped.
                                    If sNdxAR(LastOpenParen) < 0 Then
                                        For RecLen = 1 To UBound(Flds)
                                            If Flds(RecLen) = "" Then
                                                sNdxAR(LastOpenParen) = CShort(RecLen)
                                                Flds(sNdxAR(LastOpenParen)) = sAddr
                                                Exit For
                                            End If
                                        Next
                                    End If

                                    ' The five slots are then written into their ADDR1 to ADDR5
                                    ' columns. HdrsNdxAR(0) and SaveFlds are refreshed so they
                                    ' reflect any column taken above.
                                    For Ndx = 1 To 5
                                        RecLen = Ndx + pgmfADDR1 - 1
                                        Call PutFldSNdxIfThere(AddrAR(Ndx), RecLen, False)
                                    Next
                                End If
                            End With
                            HdrsNdxAR(0) = sNdxAR.Clone()
                            SaveFlds = VB6CopyArray(Flds)
                        End If
                    End If
                End If

                WhereAT = "PIT, 4028  "
                ' A record whose first field is HDR skips all the handling below and returns True
                ' through PITMainExit.
                If UCase(Flds(0)) <> "HDR" Then
                    ' squeeze out HDR if it is !HDR line, 4/2/2009
                    If FExt = "log" Then
                        If iFlds > 0 AndAlso (Flds(1) = "TRNS" OrElse Flds(1) = "SPL" OrElse Flds(1) = "ENDTRNS") _
                            OrElse (Flds(1) = "!TRNS" OrElse Flds(1) = "!SPL" OrElse Flds(1) = "!ENDTRNS") Then
                            sAR = VB6CopyArray(Flds)
                            For Ndx = 1 To iFlds
                                Flds(Ndx - 1) = sAR(Ndx)
                            Next
                            iFlds = UBound(Flds)
                            Ndx = Ndx
                        End If
                    End If

                    WhereAT = "PIT, 4028A  "
                    ' bHasDataLines is True only when the first field is not empty and is not a
                    ' "!" header.
                    bHasDataLines = If(Flds(0) <> "", Not (Flds(0).StartsWith("!")), False)   ' first fld not ! line

                    If Flds(0) <> "" Then
                        ' 11/21/18 Ignore any ! lines

                        WhereAT = "PIT, 4028Ab2323XX  "
                        sBuf = UCase(Flds(0))
                        ' HDR and BRC rows, and rows whose second field starts with BCR, are
                        ' skipped and return True. Payroll rows and any type listed in
                        ' IgnoreTypesAR are skipped the same way. IgnoreTypesAR entries match by
                        ' prefix, so an entry BUD skips both BUDGET and !BUDGET; empty entries are
                        ' passed over.
                        If sBuf = "!HDR" OrElse sBuf = "HDR" OrElse sBuf.StartsWith("!BRC") OrElse sBuf.StartsWith("BRC") Then
                            ' these have been squeezed out
                            Call fnDebug("Skipping BCR (0) record " & sBuf, 5)
                            GoTo PITMainExit

                        End If
                    End If

                    ' Fld(0) could be DATETIME and record can still start with ! because of IIF could be  !BCR
                    ' So make bcr check in Fld(1)
                    If Flds.Length > 1 AndAlso Flds(1).StartsWith("BCR") Then
                        ' these have been squeezed out
                        sBuf = UCase(Flds(0))
                        Call fnDebug("Skipping BCR (1) record " & sBuf, 5)
                        GoTo PITMainExit

                    ElseIf Flds(0).StartsWith("PAYROLL") OrElse Flds(0).StartsWith("!PAYROLL") Then
                        ' check payroll reconcile 4/11/11
                        Call fnDebug("Skipping Recon PAYROLL TYPE " & sBuf, 5)
                        GoTo PITMainExit

                    ElseIf Not IgnoreTypesAR Is Nothing Then
                        For Each tremType As String In IgnoreTypesAR
                            If tremType <> "" Then
                                If Flds(0).StartsWith(tremType) OrElse Flds(0).StartsWith("!" & tremType) Then
                                    Call fnDebug("Skipping Ignore Type " & tremType, 5)
                                    GoTo PITMainExit
                                End If
                            End If
                        Next
                    End If

                    ' OrElse binds looser than AndAlso, so this block runs for every "!" header
                    ' and also for the first good record of non-IIF input. Repeated column names
                    ' are blanked so that each name maps to a single index. For example, NAME,
                    ' ADDR1, Name leaves NAME, ADDR1 and an empty third slot. An empty name never
                    ' causes another slot to be blanked.
                    If Strings.Left(Flds(0), 1) = "!" OrElse cboInputType.Text <> "IIF" AndAlso cboInputType.Text <> "" AndAlso InGoodRecCnt = 1 Then
                        ' when not IIF inpu and 1st rec, delete dup'ed fld names
                        LastOpenParen = iFlds - 2
                        For Ndx = 0 To LastOpenParen
                            Flds(Ndx) = UCase(Flds(Ndx))
                            For RecLen = Ndx + 1 To iFlds - 1
                                If UCase(Flds(Ndx)) = UCase(Flds(RecLen)) Then
                                    If Len(Flds(Ndx)) > 0 Then
                                        Flds(RecLen) = ""
                                    End If
                                End If
                            Next
                        Next

                        ' look for repeat HDR lines
                        If Flds(0) <> "" Then
                            WhereAT = "PIT, 4028Ab2323  "
                            sBuf = UCase(Flds(0))
                            If sBuf = "!HDR" OrElse sBuf = "HDR" OrElse sBuf.StartsWith("!BRC") OrElse sBuf.StartsWith("BRC") Then
                                ' these have been squeezed out
                                Call fnDebug("Skipping BCR (0) record " & sBuf, 5)
                                GoTo PITMainExit
                            End If
                        End If

                        ' Fld(0) could be DATETIME and record can still start with ! because of IIF could be  !BCR
                        ' So make bcr check in Fld(1)
                        If Flds.Length > 1 AndAlso Flds(1).StartsWith("BCR") Then
                            ' these have been squeezed out
                            sBuf = UCase(Flds(0))
                            Call fnDebug("Skipping BCR (1) record " & sBuf, 5)
                            GoTo PITMainExit

                        ElseIf Flds(0).StartsWith("PAYROLL") OrElse Flds(0).StartsWith("!PAYROLL") Then
                            ' check payroll reconcile 4/11/11
                            Call fnDebug("Skipping Recon PAYROLL TYPE " & sBuf, 5)
                            GoTo PITMainExit

                        ElseIf Not IgnoreTypesAR Is Nothing Then
                            For Each tremType As String In IgnoreTypesAR
                                If tremType <> "" Then
                                    If Flds(0).StartsWith(tremType) OrElse Flds(0).StartsWith("!" & tremType) Then
                                        Call fnDebug("Skipping Ignore Type " & tremType, 5)
                                        GoTo PITMainExit
                                    End If
                                End If
                            Next
                        End If

                        ' 11/21/18 Ignore any ! lines
                        WhereAT = "PIT, 4028A94949  "
                        ' A "!END..." header such as !ENDTRNS clears bInTrns, closing any open
                        ' transaction, and returns True without defining any columns.
                        If Strings.Left(UCase(Flds(0)), 4) = "!END" Then
                            bInTrns = False
                            GoTo PITMainExit
                        End If

                        ' if you don't get an ENDTRNS (ask an AccountAnt for dialect), then force one
                        WhereAT = "PIT, 4028B  "
                        ' The column maps are built from the header. A !TRNS header fills tNdxAR.
                        ' The first good record fills sNdxAR, after optional list-header
                        ' replacement for account or vendor input. Any other header fills sNdxAR,
                        ' with pOutReason collecting the reason. A failed definition stops the
                        ' call only when retB is already ERRCANCEL; otherwise processing goes on.
                        If UCase(Flds(0)) <> "!ENDTRNS" Then
                            If UCase(Flds(0)) = "!TRNS" Then
                                WhereAT = "PIT, 4028TTT  "
                                Ndx = UBound(Flds)
                                If Not DoCommonDefHdr(tNdxAR, Flds, Ndx) _
                                AndAlso retB = ERRCANCEL Then
                                    Call SetCtls(True)
                                    GoTo PITExit
                                End If

                                ' any caught errors already written out in UpdateSPL

                            ElseIf InGoodRecCnt = 1 Then
                                WhereAT = "PIT, 4028Adfdfd  "
                                If Strings.Left(cboInputType.Text, 1) = "A" Then
                                    If frmListMappings.chkRepActiveAccnt.Checked AndAlso thisPV >= 7 Then
                                        If Not FormListMappings.ReplaceListHeader(Strings.Left(cboInputType.Text, 1), Flds) Then
                                            Ndx = Ndx
                                        End If
                                    End If
                                ElseIf Strings.Left(cboInputType.Text, 1) = "V" Then
                                    WhereAT = "PIT, 4028AVVVVVVV  "
                                    If frmListMappings.chkRepActiveVendors.Checked AndAlso thisPV >= 7 Then
                                        If Not FormListMappings.ReplaceListHeader(Strings.Left(cboInputType.Text, 1), Flds) Then
                                            Ndx = Ndx
                                        End If
                                    End If
                                End If
                                WhereAT = "PIT, 4028A434  "
                                Ndx = UBound(Flds)
                                If Not DoCommonDefHdr(sNdxAR, Flds, Ndx) _
                                AndAlso retB = ERRCANCEL Then
                                    Call SetCtls(True)
                                    GoTo PITExit
                                End If
                            Else
                                WhereAT = "PIT, 4028A123  "
                                Ndx = UBound(Flds)
                                If Not DoCommonDefHdr(sNdxAR, Flds, Ndx, pOutReason) _
                                AndAlso retB = ERRCANCEL Then
                                    Call SetCtls(True)
                                    GoTo PITExit
                                End If

                            End If
                        End If

                        WhereAT = "PIT, 4086  "
                        ' Msg is set to an unknown-type text here. The predefined-entries warnings
                        ' further down add whatever Msg holds after their own text.
                        Msg = "Unknown Type " & Flds(0) & ", Rec#=" & CStr(InCntWorkingOn) & " in Process It (7115) "
                        ' Each "!" header type triggers its own setup. Item and price-level
                        ' headers call their header routines, and !ENDGRP or ENDTAX returns at
                        ' once. The dictionary headers reset their custom-field arrays to three
                        ' elements. The !ACCNT branch also runs for account input on the first
                        ' record, and the !VEND branch runs for any vendor-input record that
                        ' reaches this point.
                        If Flds(0) = "!INVITEM" Then
                            Call doInvItemHdr()
                        ElseIf Flds(0) = "!ENDGRP" OrElse Flds(0) = "ENDTAX" Then
                            ' one time junk
                            GoTo PITMainExit

                        ElseIf Flds(0) = "!HDR" Then

                        ElseIf Flds(0) = "!ACCNT" OrElse Strings.Left(cboInputType.Text, 1) = "A" AndAlso InCnt = 1 Then
                            Call DoAccntHdr()
                        ElseIf Flds(0) = "!CUST" Then

                        ElseIf Flds(0) = "!CUSTITEMDICT" Then
                            ReDim IIFCUSTFLDXXInUseItemsAR(2)
                            ReDim IIFCUSTFLDXXNamesItemsAR(2)
                        ElseIf Flds(0) = "!CUSTNAMEDICT" Then
                            ReDim IIFCUSTFLDXXInUseOtherAR(2)
                            ReDim IIFCUSTFLDXXNamesOtherAR(2)
                        ElseIf Flds(0) = "!SHIPMETH" Then
                            ' moved to qbCommon 4/26/2010
                        ElseIf Flds(0) = "!VEND" OrElse Strings.Left(cboInputType.Text, 1) = "V" Then
                            ' TrnsType becomes VENDOR. With vendor replacement active and thisPV
                            ' of at least 7, the header row is passed to ReplaceListHeader, and a
                            ' False result does not stop the record.
                            TrnsType = "VENDOR"
                            If FormListMappings.chkRepActiveVendors.Checked AndAlso thisPV >= 7 Then
                                With frmListMappings
                                    If Not .ReplaceListHeader("V", Flds) Then
                                        Ndx = Ndx
                                    End If
                                End With
                            End If
                        ElseIf Flds(0) = "!PRICELEVEL" Then
                            Call doPriceLevelHdr()
                        ElseIf Flds(0) = "!TIMERHDR" OrElse Flds(0) = "!TIMEACT" Then

                        ElseIf Flds(0) = "!TRNS" Then
                            ' A second !TRNS while bInTrns is still set means the earlier
                            ' transaction never reached ENDTRNS. Only Cancel ends the call. The
                            ' new transaction then opens: HdrWritten is cleared, tHdr keeps the
                            ' original line, and TrnsHdrAR and tNdxAR keep copies of these fields
                            ' and of sNdxAR before DoTrnsHdr runs.
                            If bInTrns Then
                                Msg = "Previously transactions missing ENDTRNS , rec#=" & CStr(InCnt)
                                Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & CStr(InCnt) & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, True)
                                If retB = ERRCANCEL Then
                                    lblMsg.Text = "Operation Canceled (CGO1484)"
                                    GoTo PITExit
                                End If
                            End If
                            bInTrns = True
                            HdrWritten = False
                            tHdr = OrigRec
                            TrnsHdrAR = VB6CopyArray(Flds)
                            tNdxAR = VB6CopyArray(sNdxAR)
                            Ndx = Ndx
                            Ndx = Ndx
                            Call DoTrnsHdr()
                            Ndx = Ndx
                        ElseIf Flds(0) = "!SPL" Then
                            Ndx = UBound(Flds)
                            ' An !SPL header outside a transaction is reported and SkipSPLs is
                            ' set, so the SPL lines that follow only go to SaveSPLForRedo. sHdr
                            ' and SPLHdrAR keep the raw header line and its fields.
                            If Not bInTrns Then
                                Msg = "Not TRNS line, rec#=" & CStr(InCnt)
                                Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & CStr(InCnt) & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                                SkipSPLs = True
                            End If
                            sHdr = OrigRec
                            SPLHdrAR = Flds.Clone

                            ' 4274601
                            If Flds(0) <> "" AndAlso Not Flds(0).StartsWith("!") AndAlso Not Flds(0).Contains("CUST") Then
                                ' a v16 date could be in 2nd fld so they can be of any type
                                ' in case this is not SPL but a datebending ENDTRNS
                                ' this should be each when spl per trans , on 1st instance of of trns
                                Ndx = GetAutoSTAXFromInTRNS(1, "", "", AutoSTAXFlds, -6, AutoSTAXNdxAR, pOutReason)
                            End If
                            Ndx = Ndx
                        End If

                    Else
                        ' tax lines squeezed out
                        If Flds(0) = "ENDTAX" Then
                            GoTo PITMainExit
                        ElseIf Flds(0) = "ENDGRP" Then
                            Call DoEndGrp(sNdxAR, Flds)
                            bInItemGroup = False
                            ItemGrpName = ""
                        ElseIf Flds(0) = "ENDASSEMBLY" Then
                            Call DoEndAssembly(sNdxAR, Flds)
                            bInItemAssembly = False
                            ItemAssemblyName = ""
                        ElseIf Flds(0) = "INVITEM" Then
                            ' to get to DoInvItem
                            TrnsType = Flds(0)
                            ' Item lines are processed only when items or all lists are enabled.
                            ' List lookups run first: Cancel ends the call, and No also ends it
                            ' when SkipSPLs is set.
                            If chkDoInvItems.Checked OrElse chkDoAllLists.Checked Then
                                ' do qbo list lookups
                                If Not DoListLookups(Flds, "L", "", pOutReason) Then
                                    If retB = ERRCANCEL Then GoTo PITExit
                                    If retB = MsgBoxResult.No AndAlso SkipSPLs Then GoTo PITExit
                                End If

                                Dim ItmType As String

                                Dim GetInvRet As String
                                Call GetIfThere(ItmType, sNdxAR, pgmfInvItemTYPE, Flds, False)

                                ' An item type other than SERV, PART or INVENTORY is looked up
                                ' through GetInvItem, then set to SERV. An INFO line records the
                                ' old type and the row.
                                If ItmType <> "SERV" AndAlso _
                                    ItmType <> "PART" AndAlso _
                                    ItmType <> "INVENTORY" Then
                                    ' Item tpe not known, find out what this is

                                    GetInvRet = GetInvItem(Flds, sNdxAR, False, False)

                                    Call PutIfThere("SERV", sNdxAR, pgmfInvItemTYPE, Flds) ' SERV, SPLs can't be inventory, non HDR items can be serv etc anyway
                                    Call WriteLog("INFO" & vbTab & CStr(InCntWorkingOn) & vbTab & GetInvRet & vbTab & _
                                                  "Change item type to SERV from " & ItmType & " row=" & CStr(InCntWorkingOn))
                                End If
                                ' 5.9.1 41238  add active to InvItem HDR , frmListMappings.chkRepActiveInvItem(), frmListMappings.cboRepInvItem
                                Call GetDynaNdxAR(Nothing)

                                ' With account lookup on, the income, cost-of-goods and asset
                                ' columns are each resolved through GetAccntFnFrom. A column is
                                ' replaced only when L2 comes back above -1 and the name is not
                                ' empty. The ACCNT value is resolved a second time and written
                                ' into the asset column as well.
                                If chkAccntLookup.Checked Then
                                    ' 5.8.11.1
                                    Accnt = GetAccntFnFrom(GetInvRet, sNdxAR, pgmfACCNT, Flds, L2)
                                    If L2 > -1 AndAlso Accnt <> "" Then
                                        Call PutIfThere(Accnt, sNdxAR, pgmfACCNT, Flds, False)
                                    End If

                                    Accnt = GetAccntFnFrom(GetInvRet, sNdxAR, pgmfCOGSACCNT, Flds, L2)
                                    If L2 > -1 AndAlso Accnt <> "" Then
                                        Call PutIfThere(Accnt, sNdxAR, pgmfCOGSACCNT, Flds, False)
                                    End If

                                    Accnt = GetAccntFnFrom(GetInvRet, sNdxAR, pgmfASSETACCNT, Flds, L2)
                                    If L2 > -1 AndAlso Accnt <> "" Then
                                        Call PutIfThere(Accnt, sNdxAR, pgmfASSETACCNT, Flds, False)
                                    End If

                                    ' always try 2 places because of saved reports using one or the other
                                    ' some legacy reports have proper mapping and so should work
                                    Accnt = GetAccntFnFrom(GetInvRet, sNdxAR, pgmfACCNT, Flds, L2)
                                    If L2 > -1 AndAlso Accnt <> "" Then
                                        Call PutIfThere(Accnt, sNdxAR, pgmfASSETACCNT, Flds, False)
                                    End If
                                End If

                                ' Inside an item group, each INVITEM line is added as a group
                                ' line. Inside an assembly, the assembly is looked up only while
                                ' ThisItemNdx is below zero. Each line is then added when the
                                ' assembly is not on file, or modifies it when it is. ItemObj is
                                ' cleared afterwards, and any failure ends the call with False.
                                If bInItemGroup Then
                                    If Not ItemGroupLineAddSubIIF(sNdxAR, Flds, "", "", "", "", "", pOutReason) _
                                    Then
                                        Ndx = Ndx
                                        GoTo PITExit
                                    End If
                                    ItemObj = Nothing
                                ElseIf bInItemAssembly Then
                                    If QBAPIV3Cl.ThisItemNdx < 0 Then
                                        QBAPIV3Cl.ThisItemNdx = QBAPIV3Cl.GetThisItemNdx(ItemAssemblyName, -4) ' never should modify item
                                    End If

                                    If QBAPIV3Cl.ThisItemNdx < 0 Then
                                        ' line item not on file already
                                        ' 3/17/2011 would probably want to disable the sub item
                                        If Not ItemAssemblyLineAddSubIIF(sNdxAR, Flds, "", "", "", "", "", pOutReason) _
                                        Then
                                            Ndx = Ndx
                                            GoTo PITExit
                                        End If
                                        Ndx = Ndx
                                    Else
                                        ' line item is on file already, so modify it instead of adding it
                                        If Not ItemAssemblyLineModSubIIF(sNdxAR, Flds, "", "", "", "", "", "", pOutReason) _
                                        Then
                                            Ndx = Ndx
                                            GoTo PITExit
                                        End If
                                        Ndx = Ndx

                                    End If
                                    ItemObj = Nothing
                                ElseIf Len(DoingFunction) > 0 Then
                                    ' 48984
                                    Call fnDebug("Process It Doing Function=" & DoingFunction & " Item=" & Flds(sNdxAR(pgmfNAME)), 5)
                                    ' cant use additemSub because of swap fld order name and desrip
                                    If Not aQBCom.ItemQuerySub(Flds(sNdxAR(pgmfNAME)), QBCommonCL.ENActiveStatus.All, "", "", "", "", _
                                    CType(-9, ItemTypeEnum), "", Nothing, "", False, True, 100, "", _
                                    ItemObj, Nothing, CType(-3, ItemTypeEnum), False, "", "", Nothing, True, "", "", QBCommonCL.ENMatchCriterion.StartsWith, True, _
                                    CType(-5, ItemTypeEnum), "", "", Nothing, Nothing, Nothing, -33, Nothing, _
                                    Nothing, False, 0, False, False, "", True, False, False, Nothing, False, False, "") Then
                                        ' true = is done, false = cancel
                                        Msg = "Item " & Flds(sNdxAR(pgmfNAME)) & " not found rec#=" & _
                                        CStr(InCnt)
                                        ' When the named item is not found, the line is reported
                                        ' and skipped, returning True. A match sets ListID and
                                        ' EditSequence from the item's Id and SyncToken.
                                        Call DoErrorsNoReturn(Msg, "ERROR" & vbTab & CStr(InCnt) & vbTab & Msg _
                                                , "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                                        GoTo PITMainExit
                                    Else
                                        ListID = ItemObj.Id
                                        EditSequence = ItemObj.SyncToken
                                    End If
                                End If
                                ' 12/12/18
                                If Not VerifyAllListsInLists(Flds(0), "") Then
                                    ' When predefined list entries are missing, the warning is
                                    ' shown and the line goes to PITRecDone, so no add or modify
                                    ' is tried.
                                    Msg = "Predefined entries were not defined rec=" & CStr(InCntWorkingOn) & " Item=" & Flds(sNdxAR(pgmfNAME)) & vbCrLf & Msg
                                    Call DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, _
                                    "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                                    GoTo PITRecDone ' skips add/mod item
                                End If

                                ' DoInvItem performs the add or modify. If it fails, the controls
                                ' are enabled again, and the line still counts as done unless retB
                                ' is ERRCANCEL.
                                If DoInvItem("", Nothing, pOutReason) Then
                                    GoTo PITRecDone
                                End If
                                Call SetCtls(True)
                                If retB <> ERRCANCEL Then GoTo PITRecDone
                                GoTo PITExit
                            Else
                                ' do item List  ADDItem
                                Ndx = Ndx

                            End If
                            ' 3/04/2009 changes from addupdate acct to mark if acct num or acct full name ,4/11/2008 changes from UCase(Flds(0))
                        ElseIf Flds(0) = "ACCNT" OrElse Strings.Left(cboInputType.Text, 1) = "A" Then
                            TrnsType = Flds(0)

                            ' Need ascertion if this is a modify 4/21/2010
                            Call GetDynaNdxAR(Nothing)
                            ' For an account line, GetAccountNdx looks up the name. When the index
                            ' comes back below zero, only the list lookups run and the line is
                            ' done. A match goes on below as a modify.
                            If chkDoAccnts.Checked OrElse chkDoAllLists.Checked Then
                                ' 4/21/2010
                                QBAPIV3Cl.ThisAccntNdx = QBAPIV3Cl.GetAccountNdx(Flds(sNdxAR(pgmfNAME)), False, "", True, "", CType(-3, AccountTypeEnum), False, Nothing, True, "", "", Nothing, "true", False, False, thisAcctFNIsNumFn, thisAcctFNMatched, thisAcctFNFound, pOutReason)
                                If QBAPIV3Cl.ThisAccntNdx < 0 Then
                                    ' do qbo list lookups
                                    If Not DoListLookups(Flds, "L") Then
                                        ' will do the mod or add

                                        If retB = ERRCANCEL Then
                                            GoTo PITExit
                                        End If
                                        ' skipline ok, sine will do the add
                                    End If
                                    GoTo PITRecDone
                                End If

                                ' Modify
                                Call GetFldIfThere(fldAccnt, pgmfACCNUM, Flds, sNdxAR, False, 0, B4, 1, " ", True, False, "")
                                Call GetFldIfThere(sAccnt, pgmfNAME, Flds, sNdxAR, False, 0, False, 1, " ", True, False, pOutReason)
                                If B4 = False AndAlso thisAcctFNFound Then
                                    If thisAcctFNIsNumFn Then
                                        ' parms reversed 8/8/17
                                        fldAccnt = sAccnt
                                        sAccnt = QBAPIV3Cl.AccountFNAR(QBAPIV3Cl.ThisAccntNdx)
                                    Else
                                        If fldAccnt = "" AndAlso Flds(0) = "ACCNT" AndAlso B4 = False Then
                                            Call GetFldIfThere(fldAccnt, pgmfACCNUM, Flds, sNdxAR, False, 0, False, 1, " ", True, False, pOutReason)
                                        End If
                                    End If
                                End If

                                ' 12/30/2012
                                If FormMain.chkDONTModListIfThere.Checked Then
                                    pOutReason = "Account exists but not settings is not to modify " & qbCommon.Item
                                Else
                                    If Not AccountModSubIIF(QBAPIV3Cl.AccountIDAR(QBAPIV3Cl.ThisAccntNdx), QBAPIV3Cl.AccountSyncTokenAR(QBAPIV3Cl.ThisAccntNdx), _
                                                            Nothing, sAccnt, "", fldAccnt, "", "", QBAPIV3Cl.ThisAccntNdx, "", pOutReason) Then
                                        If retB = ERRCANCEL Then GoTo PITExit
                                        pOutReason = "Failed to modify account " & Flds(sNdxAR(pgmfNAME)) & vbCrLf & pOutReason
                                        ' cant continue if failed to mod account
                                    End If
                                End If

                                Accnt = ""
                            End If
                        ElseIf Flds(0) = "CUST" Then
                            TrnsType = Flds(0)
                            Call GetDynaNdxAR(Nothing)
                            ' 12/26/07 here only
                            ' gather Cust name
                            Call GetIfThere(qbCommon.custNm, sNdxAR, pgmfNAME, Flds, False)
                            If chkDoCusts.Checked OrElse chkDoAllLists.Checked Then
                                ' do qbo list lookups
                                If Not DoListLookups(Flds, "L") AndAlso retB = ERRCANCEL Then
                                    GoTo PITExit
                                End If

                                ' When the function column has a value, the customer must already
                                ' exist. A failed query whose reason contains the AccntApIssue
                                ' text or GatewayTimeout counts as a connection problem: after the
                                ' dialog, retB is forced to ERRCANCEL and the call returns False.
                                ' Any other miss is reported and the line is skipped with True. A
                                ' match sets ListID, EditSequence and custNm from CustomerRet.
                                If Len(DoingFunction) > 0 Then
                                    If Not aQBCom.CustomerQuerySub(Flds(sNdxAR(pgmfNAME)), "", "", "", "", "", "", "", True, 500, _
                                                                 Nothing, False, "", False, "", "", Nothing, False, "", "", False, "", DateTime.MinValue, DateTime.MinValue, "", False, pOutReason) Then

                                        ' find it quicker this way 6/18/12
                                        If pOutReason <> "" Then
                                            If pOutReason.Contains(CommonM.AccntApIssue) OrElse pOutReason.Contains("GatewayTimeout") Then
                                                ' 12/12/18
                                                pOutReason = "Cannot continue. Possible connection problem with " & AccntAP & " " & pOutReason
                                                Call DoErrorsNoReturn(pOutReason, "ERROR", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                                                retB = ERRCANCEL ' force exit
                                                GoTo PITExit
                                            End If
                                        End If

                                        Msg = "Customer " & Flds(sNdxAR(pgmfNAME)) & _
                                        " not found rec#=" & CStr(InCnt)
                                        Call DoErrorsNoReturn(Msg, "ERROR", _
                                        "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                                        GoTo PITMainExit
                                    Else
                                        ListID = CustomerRet.Id
                                        EditSequence = CustomerRet.SyncToken
                                        custNm = CustomerRet.FullyQualifiedName
                                        ' do the add in qbCommon so that process it could do the mod 3/5/09
                                    End If
                                End If

                                ' 6d 110876  custom list
                                If Not VerifyAllListsInLists(Flds(0), pOutReason) Then
                                    Msg = "Predefined entries were not defined rec=" & CStr(InCnt) & " " & Flds(sNdxAR(pgmfNAME)) & vbCrLf & Msg
                                    Call DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, _
                                    "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                                    GoTo PITRecDone
                                End If
                                ' If CustomerAddSubIIF returns False, the controls are enabled
                                ' again, and the line counts as done unless retB is ERRCANCEL.
                                If CustomerAddSubIIF(sNdxAR, "", "", True, False, pOutReason) _
                                Then
                                    GoTo PITRecDone
                                End If

                                Call SetCtls(True)
                                If retB <> ERRCANCEL Then GoTo PITRecDone
                                GoTo PITExit
                            End If
                        ElseIf Flds(0) = "EMP" Then
                            TrnsType = Flds(0)
                            Call GetDynaNdxAR(Nothing)

                            ' gather name
                            Call GetIfThere(qbCommon.EMPNm, sNdxAR, pgmfNAME, Flds, False)

                            If chkDoEmployees.Checked OrElse chkDoAllLists.Checked Then
                                ' do qbo list lookups
                                If Not DoListLookups(Flds, "L") AndAlso retB = ERRCANCEL Then
                                    GoTo PITExit
                                End If

                                ' 6d 110876  custom list
                                If Not VerifyAllListsInLists(Flds(0), "") Then
                                    Msg = "Predefined entries were not defined rec=" & CStr(InCnt) & " " & Flds(sNdxAR(pgmfNAME)) & vbCrLf & Msg
                                    Call DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, _
                                    "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                                    GoTo PITRecDone
                                End If

                                ' Employee lines follow the customer pattern, but without the
                                ' existence query. When EmployeeAddSubIIF fails without a cancel,
                                ' its pOutReason is shown through DoErrorsNoReturnCancel. The retB
                                ' from that answer then chooses between PITRecDone and PITExit.
                                If ProductStuff.EmployeeAddSubIIF(sNdxAR, Flds(sNdxAR(pgmfNAME)), pOutReason) Then
                                    GoTo PITRecDone
                                End If

                                If retB = ERRCANCEL Then
                                    Call SetCtls(True)
                                    GoTo PITExit
                                End If
                                Call DoErrorsNoReturnCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
                                If retB <> ERRCANCEL Then GoTo PITRecDone
                                GoTo PITExit
                            End If
                        ElseIf Flds(0) = "VEND" Then
                            TrnsType = Flds(0)
                            ' Vendor lines work like customer lines: lookups, an optional
                            ' existence query that sets ListID, EditSequence and qbCommon.Vendor,
                            ' list verification, then VendorAddSubIIF. The line is done when the
                            ' add succeeds or when retB is anything other than ERRCANCEL.
                            If chkDoVends.Checked OrElse chkDoAllLists.Checked Then
                                ' do qbo list lookups
                                ' may need to do 2 rounds due to e.g. terms
                                Call GetDynaNdxAR(Nothing)
                                If Not DoListLookups(Flds, "L") AndAlso retB = ERRCANCEL Then
                                    GoTo PITExit
                                End If

                                If Len(DoingFunction) > 0 Then
                                    If Not aQBCom.VendorQuerySub(Flds(sNdxAR(pgmfNAME)), "", "", _
                                    1, Nothing, Nothing, True, 100, "", "", "", "", _
                                    Nothing, "", "", False, True, "", "", Nothing, "") Then
                                        Msg = "Vendor " & Flds(sNdxAR(pgmfNAME)) & _
                                        " not found rec#=" & CStr(InCnt)
                                        Call DoErrorsNoReturn(Msg, "ERROR", _
                                        "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                                        GoTo PITMainExit
                                    Else
                                        ' assuming Vendor rec is  a dup
                                        ListID = VendorRet.Id
                                        EditSequence = VendorRet.SyncToken
                                        qbCommon.Vendor = VendorRet.FullyQualifiedName
                                        ' do the add in qbCommon so that process it could do the mod 3/5/09
                                    End If
                                End If

                                ' 6d 110876  custom list
                                If Not VerifyAllListsInLists(Flds(0), "") Then
                                    Msg = "Predefined entries were not defined rec=" & CStr(InCnt) & " " & Flds(sNdxAR(pgmfNAME)) & vbCrLf & Msg
                                    Call DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                                    GoTo PITRecDone
                                End If

                                If VendorAddSubIIF(sNdxAR, "", "") OrElse retB <> ERRCANCEL Then
                                    GoTo PITRecDone
                                End If
                                GoTo PITExit
                            End If
                        ElseIf Flds(0) = "PRICELEVEL" Then
                            TrnsType = Flds(0)
                            ' Price levels, terms, ship methods, classes and payment methods share
                            ' one rule. The line is done when the helper succeeds or when retB is
                            ' not ERRCANCEL, and only a cancel leaves through PITExit. Terms run
                            ' whatever the list checkboxes say, and a ship-method line with ship
                            ' methods turned off is still marked done.
                            If chkDoPriceLevels.Checked OrElse chkDoAllLists.Checked Then
                                Call GetDynaNdxAR(Nothing)
                                If DoPriceLevels("") OrElse retB <> ERRCANCEL Then
                                    GoTo PITRecDone
                                End If
                                GoTo PITExit
                            End If

                        ElseIf Flds(0) = "TERMS" Then
                            TrnsType = Flds(0)
                            If ProcessItDoTerms(pOutReason) OrElse retB <> ERRCANCEL Then
                                GoTo PITRecDone
                            End If
                            GoTo PITExit
                        ElseIf Flds(0) = "SHIPMETH" Then
                            TrnsType = Flds(0)
                            If chkDoShipMethod.Checked OrElse chkDoAllLists.Checked Then
                                ' do qbo list lookups
                                Call GetDynaNdxAR(Nothing)
                                If Not DoListLookups(Flds, "L") AndAlso retB = ERRCANCEL Then
                                    GoTo PITExit
                                End If

                                ' Active is supported
                                If aQBCom.ShipMethodAddSub(Flds(sNdxAR(pgmfNAME)), True, Nothing, Nothing, "") OrElse retB <> ERRCANCEL Then
                                    GoTo PITRecDone
                                End If
                                GoTo PITExit
                            Else
                                ' Item not available when not on list
                                GoTo PITRecDone

                            End If
                        ElseIf Flds(0) = "CLASS" Then
                            ' Classes are handled only when ClassSupported is set. Otherwise an
                            ' INFO line is logged and the record returns True without updating
                            ' prevIIFType. Departments, when supported, only record their type,
                            ' and no add is tried.
                            If QBAPIV3Cl.ClassSupported Then
                                TrnsType = Flds(0)
                                If chkDoClass.Checked OrElse chkDoAllLists.Checked Then
                                    ' do qbo list lookups
                                    Call GetDynaNdxAR(Nothing)
                                    If Not DoListLookups(Flds, "L") AndAlso retB = ERRCANCEL Then
                                        GoTo PITExit
                                    End If

                                    If ProductStuff.ClassAddSubIIF("", "", Nothing, Nothing, Nothing, pOutReason) Then
                                        GoTo PITRecDone
                                    End If

                                    Ndx = Ndx
                                    If retB <> ERRCANCEL Then GoTo PITRecDone
                                    GoTo PITExit
                                End If
                                ' end if  ClassSupported
                            Else
                                Call WriteLog("INFO" & vbTab & CStr(InCntWorkingOn) & vbTab & vbTab & _
                                "Class not enabled in " & AccntAP)
                                GoTo PITMainExit
                            End If
                        ElseIf Flds(0) = "DEPARTMENT" Then
                            If QBAPIV3Cl.DepartmentSupported Then
                                TrnsType = Flds(0)
                                GoTo PITRecDone
                                ' end if  DepartmentSupported
                            Else
                                Call WriteLog("INFO" & vbTab & CStr(InCntWorkingOn) & vbTab & vbTab & _
                                "Department not enabled in " & AccntAP)
                                GoTo PITMainExit
                            End If
                        ElseIf Flds(0) = "PAYMETH" Then
                            TrnsType = Flds(0)
                            If chkDoPaymentMethod.Checked OrElse chkDoAllLists.Checked Then
                                ' do qbo list lookups
                                Call GetDynaNdxAR(Nothing)

                                ' really only active is supported
                                '  Put Name, Active
                                If aQBCom.PaymentMethodAddSub(Flds(sNdxAR(pgmfNAME)), True, Nothing, Nothing, "") OrElse retB <> ERRCANCEL Then
                                    GoTo PITRecDone
                                End If
                                GoTo PITExit
                            End If

                        ElseIf Flds(0) = "CUSTITEMDICT" Then
                            ' Custom-field dictionary rows are passed to their own routines once
                            ' the dynamic column map is refreshed. Their matching headers above
                            ' reset the related arrays.
                            Call GetDynaNdxAR(Nothing)
                            Call DoIIFCustomFldsItems()

                        ElseIf Flds(0) = "CUSTNAMEDICT" Then
                            Call GetDynaNdxAR(Nothing)
                            Call DoIIFxxDICTCustomFldsOther()

                        ElseIf Flds(0) = "TIMERHDR" Then
                            TrnsType = Flds(0)

                            ' The company name in a TIMERHDR row is compared with the current
                            ' company name in upper case. A mismatch is a warning the user may
                            ' accept; only Cancel ends the call, with the message kept in the
                            ' label.
                            If chkDoTimeAct.Checked OrElse chkDoAllTrans.Checked Then
                                Call GetFldSNdxIfThere(sBuf, pgmfCOMPANYNAME, True, False)
                                If sBuf <> UCase(QBCompanyName) Then
                                    Msg = "Timer Hdr Company Name (" & sBuf & ") not the same as current company (" & _
                                    QBCompanyName & ") rec#=" & CStr(InCntWorkingOn)
                                    Call DoErrorsNoReturnCancel(Msg, "WARNING" & vbTab & Msg, _
                                    "YES to continue, NO to terminate, Cancel to cancel operation", _
                                    MsgBoxStyle.YesNo, 7, False, False, True, True)
                                    If retB = ERRCANCEL Then
                                        lblMsg.Text = "Canceled (PIT0002527) " & Msg
                                        GoTo PITExit
                                    End If
                                End If
                            End If

                        ElseIf Flds(0) = "TIMEACT" Then
                            TrnsType = Flds(0)
                            ' may need to do 2 rounds due to e.g. terms
                            If Not DoListLookups(Flds, "L", "", pOutReason) Then
                                If retB = ERRCANCEL Then GoTo PITExit
                            End If

                            If chkDoTimeAct.Checked OrElse chkDoAllTrans.Checked Then
                                Call GetDynaNdxAR(Nothing)
                                If DoTimeAct("") OrElse retB <> ERRCANCEL Then
                                    GoTo PITRecDone  ' go on to next rec
                                End If

                                Exit Function
                            Else
                                GoTo PITRecDone
                            End If

                        ElseIf Flds(0) = "TRNS" Then
                            ' A TRNS line opens a transaction: the reversal flag is cleared,
                            ' bInTrns is set and dTaxesAR starts again with two elements. From
                            ' here on, columns are read through tNdxAR, the map built from the
                            ' !TRNS header.
                            TrnsWasReversed = False
                            bInTrns = True

                            ReDim dTaxesAR(1)
                            ' Unless optUFNameChangeDont is checked, ReplaceUFAccnt handles the
                            ' UNDEPOSITED FUNDS account. Only a failure together with ERRCANCEL
                            ' stops the call.
                            Call GetDynaNdxAR(Nothing)
                            ' 3/6/2019 if creating transaction, replace UNDEPOSITED FUNDS with source account (sLastAccount)
                            If Not Flds(0).StartsWith("!") AndAlso Not optUFNameChangeDont.Checked AndAlso _
                            Not ReplaceUFAccnt(Flds, tNdxAR, -4, "UNDEPOSITED FUNDS", pOutReason) AndAlso _
                            retB = ERRCANCEL Then

                                GoTo PITExit
                            End If

                            ' With chkRemoveComma checked, commas are removed from the name, so
                            ' "Smith, John" becomes "Smith John". This happens before TrnsFlds
                            ' takes its copy for the SPL and ENDTRNS steps.
                            If chkRemoveComma.Checked Then
                                Flds(tNdxAR(pgmfNAME)) = Replace(Flds(tNdxAR(pgmfNAME)), ",", "")
                            End If

                            ' 45296 5.9.1
                            TrnsFlds = VB6CopyArray(Flds)
                            ' The running balance strings start empty, are filled by
                            ' TrnsPrepareSub and are then passed to TrnsAddSub. Each helper, like
                            ' the lookups between them, stops the call only when it fails and retB
                            ' is ERRCANCEL. TheRefNo takes the document number column.
                            RunningBalanceAR = ""
                            RunningValueAR = ""
                            If Not TrnsPrepareSub(RunningBalanceAR, RunningValueAR, pOutReason) _
                            AndAlso retB = ERRCANCEL Then
                                GoTo PITExit
                            End If

                            Call GetIfThere(TheRefNo, tNdxAR, pgmfDOCNUM, Flds, False)

                            If Not DoListLookups(Flds, "T", nxtlref, pOutReason) AndAlso retB = ERRCANCEL Then
                                GoTo PITExit
                            End If

                            ' 5.11.5 Allow acctsearch in SPL
                            If chkAccntLookup.Checked Then
                                ' With account lookup on, the TRNS account is resolved through
                                ' GetAccntFnFrom and replaced only when a name comes back.
                                Accnt = GetAccntFnFrom(sAccnt, tNdxAR, pgmfACCNT, Flds, -8, "", "")
                                If Accnt <> "" Then
                                    Call PutIfThere(Accnt, tNdxAR, pgmfACCNT, Flds, False)
                                End If
                            End If

                            If Not TrnsAddSub(RunningBalanceAR, RunningValueAR, CFTrnsAR, pOutReason) _
                                AndAlso retB = ERRCANCEL Then
                                GoTo PITExit
                            End If

                            Ndx = Ndx

                        ElseIf Flds(0) = "SPL" Then
                            ' An error in this transaction set SkipSPLs: its split lines are not posted,
                            ' only kept for the Redo file as SPLAddSub keeps each line.
                            If SkipSPLs Then
                                ' Skipped lines return True through PITMainExit, so prevIIFType is
                                ' not updated for them.
                                SaveSPLForRedo()
                                GoTo PITMainExit
                            End If
                            Call GetDynaNdxAR(Nothing)

                            ' An SPL line needs the stored TRNS fields. A missing TrnsFlds, or one
                            ' with fewer than three elements, is reported, and the line still goes
                            ' ahead unless the user cancels.
                            If TrnsFlds Is Nothing OrElse TrnsFlds.Length < 3 Then
                                pOutReason = "TRNS Fields missing.  TRNS line may be missing from your file Record#=" & CStr(InCntWorkingOn)
                                Call DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & CStr(InCntWorkingOn) & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
                                If retB = ERRCANCEL Then
                                    GoTo PITExit
                                End If
                            End If

                            If Not Flds(0).StartsWith("!") AndAlso _
                                Not optUFNameChangeDont.Checked AndAlso _
                                Not ReplaceUFAccnt(Flds, tNdxAR, -4, "UNDEPOSITED FUNDS", pOutReason) AndAlso _
                                 retB = ERRCANCEL Then

                                GoTo PITExit
                            End If
                            ' splFlds is taken before the comma removal and account lookup below,
                            ' which change the name and account columns through sNdxAR, the map
                            ' from the !SPL header.
                            splFlds = VB6CopyArray(Flds)
                            If chkRemoveComma.Checked Then
                                Flds(sNdxAR(pgmfNAME)) = Replace(Flds(sNdxAR(pgmfNAME)), ",", "")
                            End If

                            If chkAccntLookup.Checked Then
                                ' currently only support lookup when adding
                                Accnt = GetAccntFnFrom(sAccnt, sNdxAR, pgmfACCNT, Flds, -8, "", "")
                                If Accnt <> "" Then
                                    Call PutIfThere(Accnt, sNdxAR, pgmfACCNT, Flds, False)
                                End If

                            End If

                            If Not DoListLookups(Flds, "S", nxtlref, pOutReason) AndAlso _
                                retB = ERRCANCEL Then
                                GoTo PITExit
                            End If

                            ' might as well write it out now
                            ' sort of a record of sorts 3/14/2008
                            If Not SPLAddSub(pOutReason) Then
                                ' write line now in case User wants to terminate
                                If retB <> MsgBoxResult.Yes Then
                                    ' cust does not exist and create not check
                                    Call SetCtls(True)
                                    ' When SPLAddSub fails, any answer other than Yes enables the
                                    ' controls again and ends the call with False.
                                    GoTo PITExit
                                Else
                                    ' After a Yes, SPLRecCnt counts the continued failures. On the
                                    ' fiftieth it goes back to zero, and the label and tooltip are
                                    ' refreshed; PB.Value is set only while InCnt is within
                                    ' PB.Maximum.
                                    SPLRecCnt = SPLRecCnt + 1
                                    If SPLRecCnt > 49 Then
                                        SPLRecCnt = 0
                                        lblMsg.Text = "Doing SPL Record#=" & InCntWorkingOn & " Errs=" & _
                                                TheCountsAR(TCErrCntEn) & " Warnings=" & _
                                                TheCountsAR(TCWarnCntEn) & " Trans Added=" & _
                                                Format(TheCountsAR(TCTrnsAddedEn), FormatLarge) & _
                                                " Customers Added=" & Format(TheCountsAR(TCCustomersAddedEn), FormatLarge) & _
                                                " Customers Changed=" & Format(TheCountsAR(TCCustomersModedEn), FormatLarge) & _
                                                " Vendors Added=" & Format(TheCountsAR(TCVendorsAddedEn), FormatLarge) & _
                                                " Vendors Changed=" & Format(TheCountsAR(TCVendorsModedEn), FormatLarge) & _
                                                " Items Added=" & Format(TheCountsAR(TCItemsAddedEn), FormatLarge) & _
                                                " Items Changed=" & Format(TheCountsAR(TCItemsModedEn), FormatLarge)

                                        Call lblMsg.Refresh()
                                        If InCnt <= PB.Maximum Then PB.Value = InCnt
                                        If PB.Maximum > 0 Then
                                            D = InCnt / PB.Maximum
                                            ToolTip1.SetToolTip(FormMain.PB, Format(D, "00.00% Complete for file " & FormMain.filIIF.Text))
                                            Call Refresh()
                                        End If
                                    End If
                                End If
                            Else
                                Ndx = Ndx
                            End If

                        ElseIf Flds(0) = "ENDTRNS" Then
                            ' ENDTRNS resets the static SPL counter and refreshes the status label
                            ' and progress. A failure while setting PB.Value is caught and
                            ' ignored, so the transaction still closes.
                            SPLRecCnt = 0
                            lblMsg.Text = "Doing Trans Record#=" & InCntWorkingOn & " Errs=" & _
                                    TheCountsAR(TCErrCntEn) & " Warnings=" & _
                                    TheCountsAR(TCWarnCntEn) & " Trans Added=" & _
                                    Format(TheCountsAR(TCTrnsAddedEn), FormatLarge) & _
                                    " Customers Added=" & Format(TheCountsAR(TCCustomersAddedEn), FormatLarge) & _
                                    " Customers Changed=" & Format(TheCountsAR(TCCustomersModedEn), FormatLarge) & _
                                    " Vendors Added=" & Format(TheCountsAR(TCVendorsAddedEn), FormatLarge) & _
                                    " Vendors Changed=" & Format(TheCountsAR(TCVendorsModedEn), FormatLarge) & _
                                    " Items Added=" & Format(TheCountsAR(TCItemsAddedEn), FormatLarge) & _
                                    " Items Changed=" & Format(TheCountsAR(TCItemsModedEn), FormatLarge)
                            Call lblMsg.Refresh()
                            Try
                                If PB.Maximum > InCntWorkingOn Then
                                    PB.Value = InCntWorkingOn
                                    If PB.Maximum > 0 Then
                                        D = InCntWorkingOn / PB.Maximum
                                        ToolTip1.SetToolTip(FormMain.PB, Format(D, "00.00% Complete for file " & FormMain.filIIF.Text))
                                        Call Refresh()
                                    End If
                                End If
                            Catch ex1 As Exception
                                iNop = iNop  ' why does this ever fail?
                            End Try
                            ' add autoSTAX is no SPL lines
                            If qbCommon.IPPLineAR Is Nothing OrElse qbCommon.IPPLineAR.Count = 0 AndAlso _
                                (tNdxAR(pgmfTRNSTYPE) < 0 OrElse TrnsFlds(tNdxAR(pgmfTRNSTYPE)) <> "PAYMENT") Then
                                ' No SPL lines, and needed

                                ' 8.1.1.10
                                If tNdxAR(pgmfTRNSTYPE) < 0 Then
                                    ' When qbCommon.IPPLineAR holds no lines and the transaction
                                    ' type column is unmapped, the code goes straight to closing,
                                    ' which also skips resetting RPTotalSoFarDbl.
                                    GoTo ENDRNSrecord
                                End If

                                ' For a PAYMENT, an SPL line is built from the TRNS fields with
                                ' the amount negated and the account set to Accounts Receivable,
                                ' so 125.50 becomes -125.50. A non-numeric amount leaves both
                                ' columns as they were copied. A failure in SPLAddSub ends the
                                ' call only on cancel.
                                If TrnsFlds(tNdxAR(pgmfTRNSTYPE)) = "PAYMENT" Then
                                    ' create a spl rec
                                    ' add phantom spl
                                    Flds = VB6CopyArray(TrnsFlds)
                                    Flds(0) = "SPL"
                                    Call GetFldSNdxIfThere(sAmount, pgmfAMOUNT, False)
                                    If IsNumeric(sAmount) Then
                                        D = -FixVal(sAmount, False, True)
                                        sAmount = Format(D, "0.00")
                                        Call PutFldSNdxIfThere(sAmount, pgmfAMOUNT, False)
                                        Call PutFldSNdxIfThere("Accounts Receivable", pgmfACCNT, False)
                                    End If
                                    If Not SPLAddSub("") Then
                                        If retB = ERRCANCEL Then
                                            Call SetCtls(True)
                                            GoTo PITExit
                                        End If
                                        Ndx = Ndx
                                    End If
                                End If
                            End If

                            RPTotalSoFarDbl = 0

ENDRNSrecord:
                            ' To close the transaction, bInTrns is cleared and Flds is restored
                            ' from TrnsFlds before EndTrnsAddSub runs, so that routine works on
                            ' the TRNS line rather than the last SPL. A cancel from it ends the
                            ' call at once. The terms-discount state is then reset for the next
                            ' transaction.
                            bInTrns = False

                            ' For HDR we assume each line is consistent with the money out or money in TrnsTypes
                            Flds = VB6CopyArray(TrnsFlds)
                            iFlds = UBound(Flds)

                            EndTrnsOK = EndTrnsAddSub(True, pOutReason)
                            If retB = ERRCANCEL Then
                                GoTo PITExit
                            End If

                            ' changed to boolean from int 3/3/2009
                            ItIsTermsDiscount = False
                            DidTheTermsDiscountThisTrans = False
                            TermsDiscountCMTxnID = ""

                            If Not EndTrnsOK _
                            AndAlso retB = ERRCANCEL Then
                                FileClose(1)
                                If Not GenTextStream Is Nothing Then GenTextStream.Close() : GenTextStream = Nothing

                                Call SetCtls(True)
                                GoTo PITExit
                            End If

                            ' ReDim without Preserve keeps both sizes but clears every element of
                            ' TrnsFlds and Flds, so no TRNS value carries into the next
                            ' transaction. Trim then turns the empty first field into "" at
                            ' PITRecDone, so the next typed record always counts as a type change.
                            ReDim TrnsFlds(UBound(TrnsFlds))
                            ReDim Flds(UBound(Flds))

                        Else

                            ' .log files have a lot of stuff in them that we shouldn't do.
                            ' just need to skip INFO, WARNING, ERROR lines, and possible     BCR items.
                            If FExt = "log" AndAlso iFlds > 0 Then
                                If Flds(1) = "INFO" OrElse Flds(1) = "WARNING" OrElse Flds(1) = "ERROR" OrElse Flds(1) = "Severiry" _
                                OrElse Flds(0) = "DATETIME" OrElse UCase(Strings.Left(Flds(1), 9)) = "COMPLETE " OrElse UCase(Strings.Left(Flds(1), 6)) = "THERE " Then
                                    Ndx = Ndx  ' reach out to calling routine to skip this record
                                    ProcessIt_Cnt += 1
                                    If ProcessIt_Cnt > 10 Then
                                        ProcessIt_Cnt = 0
                                        lblMsg.Text = "Skipping log entry rec=" & InCntWorkingOn
                                        Call lblMsg.Refresh()
                                    End If
                                    GoTo PITRecDone

                                End If
                            End If

                            ' The two dictionary end rows need no work and fall through to
                            ' PITRecDone.
                            If Flds(0) = "ENDCUSTNAMEDICT" Then
                                Ndx = Ndx
                            ElseIf Flds(0) = "ENDCUSTITEMDICT" Then
                                Ndx = Ndx
                            Else
                                If UCase(Flds(0)) <> "" Then
                                    ' BRC rows, in either form, are marked done without a report.
                                    If UCase(Flds(0)).StartsWith("BRC") OrElse UCase(Flds(0)).StartsWith("!BRC") Then
                                        Ndx = Ndx
                                        GoTo PITRecDone

                                    End If
                                End If

                                ' if this file type is not IIF, skip IgnoreTypesAR item
                                If Flds(0) <> "" AndAlso Not IgnoreTypesAR Is Nothing Then
                                    ' A type that matches an IgnoreTypesAR prefix is marked done
                                    ' without a report. Anything else is reported as an unknown
                                    ' line type, and only Cancel stops the call, with the label
                                    ' text copied into pOutReason. With no IgnoreTypesAR at all,
                                    ' the same report is made with the other message.
                                    For Each tremType As String In IgnoreTypesAR
                                        If Flds(0).StartsWith(tremType) Then
                                            GoTo PITRecDone
                                        End If
                                    Next

                                    Msg = "Unknown Line Type " & Flds(0) & ", Rec#=" & CStr(InCntWorkingOn) & " in Process It (7803)"
                                    Call DoErrorsNoReturnStdCancel(Msg, "INFO", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")
                                    If retB <> ERRCANCEL Then GoTo PITRecDone
                                    lblMsg.Text = "Canceled (PIT001997)"
                                    pOutReason = lblMsg.Text
                                    GoTo PITExit
                                End If

                                Msg = "Unknown Type " & Flds(0) & ", Rec#=" & CStr(InCntWorkingOn) & " in Process It (7783)"
                                Call DoErrorsNoReturnStdCancel(Msg, "INFO", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")
                                If retB = ERRCANCEL Then
                                    lblMsg.Text = "Canceled (PIT001997)"
                                    pOutReason = lblMsg.Text
                                    GoTo PITExit
                                End If
                            End If

                        End If
                    End If

PITRecDone:
                    ' PITRecDone records the type just handled, so the next call can tell when the
                    ' record type changes. Paths that go to PITMainExit skip this step.
                    prevIIFType = Trim(Flds(0))
                End If
            End If

PITMainExit:
            ' Every path that reaches this point returns True, skipped records included.
            ProcessIt = True

        Catch ex As Exception
            ' An exception during record handling becomes a CRITICAL report with the record
            ' number, TheName, the reason and the last 20 characters of the stack trace. ProcessIt
            ' is still False here. Error number 5 also logs the full trace.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Process it Err=" & CStr(Err.Number) & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
                Erd = Erd & ex.InnerException.Message
            End If
            Dim tTrace As String = Strings.Right(ex.StackTrace, 20)
            If MyTesting Then Stop
            If Ern = 5 Then
                Call fnDebug("Process it Err5 " & ex.StackTrace, 5)
            End If
            Call DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & CStr(InCntWorkingOn) & vbTab & TheName & vbTab & pOutReason & " " & tTrace, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

        End Try

PITExit:
        ' Pending UI messages are handled first. A set bStop then forces ERRCANCEL and a False
        ' result even after a successful record. The controls are enabled again on every path that
        ' reaches this point.
        Call DoEvents()

        If bStop Then
            bStopIgnore = False
            retB = ERRCANCEL
            ProcessIt = False
        End If

        Call SetCtls(True)
        Call fnDebug(cSub & " Exit " & CStr(ProcessIt) & " " & pOutReason, 5)

    End Function

#End Region

End Class
