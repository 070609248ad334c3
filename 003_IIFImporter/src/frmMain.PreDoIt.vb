Imports System.IO

Partial Friend Class frmMain

#Region "Pre Do It"
    ''' <summary>
    ''' The import driver every import path calls. It takes the files selected in filIIF (or
    ''' FileToImport when none is selected), checks the connection and the settings once, then for
    ''' each file reads its records (a PDF first goes through PDFMod.PDFCovertToIIF into IIF lines)
    ''' and hands each one to ProcessIt. Row 1 is the header (of a CSV file too); the records after it
    ''' and before the data row (txtRowStart) are passed over, except the "!" header lines. A transaction left open at the end of a file gets its ENDTRNS.
    ''' Each file that was not cancelled gets its disposition, and the results window is shown at
    ''' the end. Returns False on a cancel, a stop or a file that could not be read, with pOutReason.
    ''' </summary>
    Public Function PreDoIt(Optional ByRef pOutReason As String = "") As Boolean
        Const cSub As String = "Pre Do It"
        Dim Files As New List(Of String)
        Dim AllOK As Boolean = True
        Dim Reason As String = ""
        pOutReason = ""
        Try
            fnDebug(cSub & " entered Path=" & filIIF.Path & " Selected=" & filIIF.SelectedItems.Count & " FileToImport=" & FileToImport, 5)
            bStop = False
            retB = 0

            For Each Item As Object In filIIF.SelectedItems
                Files.Add(SlashAdd(filIIF.Path) & Item.ToString)
            Next
            If Files.Count = 0 AndAlso FileToImport <> "" AndAlso File.Exists(FileToImport) Then Files.Add(FileToImport)
            If Files.Count = 0 Then
                pOutReason = "No file selected to import"
                lblMsg.Text = pOutReason
                GoTo ExitFunction
            End If

            If Not qbCommon.QBOpened Then
                If Not QBOpen("", "", True, False, "", False, True, pOutReason) Then
                    pOutReason = "Not connected to " & AccntAP & " " & pOutReason
                    lblMsg.Text = pOutReason
                    GoTo ExitFunction
                End If
            End If

            ' The settings are checked once for the run; both ask the user, and only a cancel or a
            ' failed validation stops here.
            If Not CommonValidate(True, pOutReason) Then GoTo ExitFunction
            If Not CheckRequirements(Reason) AndAlso retB = ERRCANCEL Then
                pOutReason = Reason
                GoTo ExitFunction
            End If

            ' The counters of this run: errors, warnings, adds and changes by kind.
            ReDim TheCountsAR(TCCntMaxEn)
            dTotaAmtThisRun = 0
            SetCtls(False)

            For Each FFn As String In Files
                If bStop Then Exit For
                If Not PreDoItFile(FFn, Reason) Then
                    AllOK = False
                    pOutReason &= Reason & " "
                    If retB = ERRCANCEL OrElse bStop Then Exit For
                End If
            Next

            If bStop Then
                AllOK = False
                pOutReason &= "Stopped "
                bStop = False
            End If
            PreDoIt = AllOK AndAlso retB <> ERRCANCEL

            lblMsg.Text = "Import complete, Files=" & Files.Count & ", errs=" & TheCountsAR(TCErrCntEn) & ", warnings=" & TheCountsAR(TCWarnCntEn) &
                ", Trans Added=" & TheCountsAR(TCTrnsAddedEn) & ", Customers Added=" & TheCountsAR(TCCustomersAddedEn) & ", Vendors Added=" & TheCountsAR(TCVendorsAddedEn) &
                ", Items Added=" & TheCountsAR(TCItemsAddedEn) & ", Total Amt=" & Format(dTotaAmtThisRun, "$#,##0.00") & If(PreDoIt, "", " " & pOutReason)
            WriteErr("INFO" & vbTab & vbTab & vbTab & lblMsg.Text, False)

            If Not RunSilent Then LoadImportResults()

        Catch ex As Exception
            pOutReason = cSub & " Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
ExitFunction:
        SetCtls(True)
        DoingIIFFFn = ""
        fnDebug(cSub & " Exit " & PreDoIt & " " & pOutReason, 5)
    End Function

    ''' <summary>
    ''' Imports one file through ProcessIt, record by record, as PreDoIt describes.
    ''' </summary>
    Private Function PreDoItFile(ByVal pFFn As String, Optional ByRef pOutReason As String = "") As Boolean
        Const cSub As String = "Pre Do It File"
        Dim Lines() As String
        Dim RowStart As Integer = 1
        Dim Cancelled As Boolean
        Dim i As Integer
        Dim Reason As String = ""
        pOutReason = ""
        Try
            fnDebug(cSub & " entered " & pFFn, 5)
            If Not File.Exists(pFFn) Then
                pOutReason = "File not found " & pFFn
                DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                Return False
            End If

            DoingIIFFFn = pFFn
            filIIF.Text = Path.GetFileName(pFFn)
            FExt = LCase(Path.GetExtension(pFFn)).TrimStart("."c)
            If Not ErrLogOpened Then OpenErrLog("APPEND", True, True, Path.GetFileNameWithoutExtension(pFFn), Reason)
            WriteLog("INFO" & vbTab & vbTab & vbTab & "Importing " & pFFn & " into " & QBCompanyName, False)

            If FExt = "pdf" Then
                If thisPV < pvGold Then
                    pOutReason = "PDF input needs the " & pvLevelsAR(pvGold) & " Edition " & pFFn
                    DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                    Return False
                End If
                Dim PdfLO As List(Of String) = Nothing
                If Not PDFMod.PDFCovertToIIF(pFFn, txtNameWildCards.Text, Nothing, "Payments Received listing", Nothing, "UNDEPOSITED FUNDS", "Accounts Receivable", PdfLO, pOutReason) OrElse PdfLO Is Nothing Then
                    pOutReason = "PDF could not be converted " & pFFn & " " & pOutReason
                    DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                    Return False
                End If
                Lines = PdfLO.ToArray
                FExt = "iif"
            Else
                Lines = File.ReadAllLines(pFFn, System.Text.Encoding.Default)
            End If

            ' Each file starts with no headers, no open transaction and its own delimiter.
            ParsingDlm = ""
            HdrNdx = 0
            thisHdrNdx = -11
            bInTrns = False
            SkipSPLs = False
            InCnt = 0 : InCntWorkingOn = 0 : InGoodRecCnt = 0
            ProcessIt_Cnt = 0
            prevIIFType = ""
            TrnsFlds = Nothing
            splFlds = Nothing
            If sNdxAR IsNot Nothing Then
                For i = 0 To UBound(sNdxAR) : sNdxAR(i) = -1 : Next
            End If
            If tNdxAR IsNot Nothing Then
                For i = 0 To UBound(tNdxAR) : tNdxAR(i) = -1 : Next
            End If

            AllRecsAR = Lines
            AllRecsNdx = UBound(AllRecsAR)
            AllRecsPtr = UBound(AllRecsAR)
            TrnsRecsAR = CType(AllRecsAR.Clone, String())

            If IsNumeric(txtRowStart.Text) AndAlso Val(txtRowStart.Text) > 1 Then RowStart = CInt(Val(txtRowStart.Text))
            PB.Maximum = Math.Max(UBound(TrnsRecsAR), 1)
            PB.Value = 0

            ' TrnsRecsAR may grow while a record is handled (tax lines added), so its bound is
            ' read on every pass.
            i = 0
            Do While i <= UBound(TrnsRecsAR)
                TrnsRecDoingPtr = i
                InCnt = i + 1
                InCntWorkingOn = InCnt
                OrigRec = TrnsRecsAR(i)
                i += 1
                If Trim(OrigRec) = "" Then Continue Do
                If InCnt > 1 AndAlso InCnt < RowStart AndAlso Not OrigRec.TrimStart(""""c).StartsWith("!") Then Continue Do
                InGoodRecCnt += 1
                If Not ProcessIt(OrigRec, Reason) Then
                    If retB = ERRCANCEL OrElse bStop Then
                        Cancelled = True
                        pOutReason = "Cancelled at record " & InCnt & " " & Reason
                        Exit Do
                    End If
                End If
                If bStop Then Cancelled = True : Exit Do
            Loop

            ' A transaction still open at the end of the file is closed as if ENDTRNS followed.
            If Not Cancelled AndAlso bInTrns Then
                OrigRec = "ENDTRNS"
                If Not ProcessIt(OrigRec, Reason) AndAlso (retB = ERRCANCEL OrElse bStop) Then
                    Cancelled = True
                    pOutReason = "Cancelled at the end of the file " & Reason
                End If
            End If

            WriteLog("INFO" & vbTab & InCnt & vbTab & vbTab & "Completed " & pFFn & ", Records=" & InCnt & ", errs=" & TheCountsAR(TCErrCntEn) & ", warnings=" & TheCountsAR(TCWarnCntEn) & If(Cancelled, " (cancelled)", ""), False)
            If Cancelled Then Return False

            If Not (chkDispDontMoveIfErr.Checked AndAlso TheCountsAR(TCErrCntEn) > 0) Then
                If Not DoFileDisposition(pFFn, Reason) Then
                    WriteLog("WARNING" & vbTab & vbTab & vbTab & Reason, False)
                End If
            End If
            PreDoItFile = True

        Catch ex As Exception
            pOutReason = cSub & " Err=" & Err.Number & " " & ex.Message & " " & pFFn
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
        fnDebug(cSub & " Exit " & PreDoItFile & " " & pOutReason, 5)
    End Function

    ''' <summary>
    ''' Does with an imported file what the disposition options say: nothing, delete it, rename it
    ''' (to name_date_time, to the DONE extension, with the prefix, with the prefix and date_time)
    ''' or move it to txtDispMoveToFolder (%qbn% is the company name), there also with a date_time
    ''' suffix when that option is chosen.
    ''' </summary>
    Private Function DoFileDisposition(ByVal pFFn As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim Folder As String = SlashAdd(Path.GetDirectoryName(pFFn))
        Dim BaseName As String = Path.GetFileNameWithoutExtension(pFFn)
        Dim Ext As String = Path.GetExtension(pFFn)
        Dim DT As String = Now.ToString("yyyy_MM_dd_HH_mm_ss")
        Dim NewFFn As String = ""
        pOutReason = ""
        Try
            If optDispRenameFileDont.Checked Then Return True
            If optDispDeleteFile.Checked Then
                File.Delete(pFFn)
                WriteLog("INFO" & vbTab & vbTab & vbTab & "Deleted " & pFFn, False)
                Return True
            End If
            If optDispMoveFile.Checked OrElse optDispMoveRenameFileWithSufffixDT.Checked Then
                Dim ToFolder As String = Replace(FolderAddDefault(txtDispMoveToFolder.Text), "%qbn%", QBCompanyName)
                If ToFolder = "" Then
                    pOutReason = "Move to folder is blank, " & pFFn & " left in place"
                    Return False
                End If
                If Not Directory.Exists(ToFolder) Then Directory.CreateDirectory(ToFolder)
                NewFFn = SlashAdd(ToFolder) & BaseName & If(optDispMoveRenameFileWithSufffixDT.Checked, "_" & DT, "") & Ext
            ElseIf optDispRenameFile.Checked Then
                NewFFn = Folder & BaseName & "_" & DT & Ext
            ElseIf optDispRenameFileDone.Checked Then
                NewFFn = Folder & BaseName & Ext & ".DONE"
            ElseIf optDispRenameFileWithPrefix.Checked Then
                NewFFn = Folder & txtDispRenameFileWithPrefix.Text & BaseName & Ext
            ElseIf optDispRenameFileWithPrefixDT.Checked Then
                NewFFn = Folder & txtDispRenameFileWithPrefix.Text & DT & "_" & BaseName & Ext
            Else
                Return True
            End If
            If File.Exists(NewFFn) Then File.Delete(NewFFn)
            File.Move(pFFn, NewFFn)
            WriteLog("INFO" & vbTab & vbTab & vbTab & "Moved " & pFFn & " to " & NewFFn, False)
            Return True
        Catch ex As Exception
            pOutReason = "File disposition failed for " & pFFn & " " & ex.Message
            Return False
        End Try
    End Function
#End Region

End Class
