' Handles a group of main-form tasks: checking the mapping file path, filtering the IIF file list,
' reading an edition level out of a control's tooltip, restarting when the online-edition mode
' changes, loading the secondary forms, building the window caption and switching the busy state.
' Shared state drives several of these. The edition index thisPV, looked up in pvLevelsAR, decides
' which secondary forms LoadOtherForms loads and what SetUpCaption shows. MainComplete keeps the
' checks and prompts quiet until start-up has finished. Failures go to DoErrorsNoReturn and
' progress goes to fnDebug.
Option Strict Off
Option Explicit On
Imports System.IO
Imports DevDefined.OAuth.Storage
Imports ErrLogging
Imports ExcelStub
Imports FromDeleteDT
Imports Intuit.Ipp.Data
Imports MiscSupport
Imports OSDeleteDT
Imports BRIRORO
Imports QuitDT
Imports SettingsExportDT
Imports SettingsFormDT


Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs when focus leaves the mapping-file box. Setting pEventArgs.Cancel keeps focus in the
    ''' box until the path is fixed.
    ''' </summary>
    Private Sub txtFileMappingFFn_Validating(pEventSender As Object, pEventArgs As System.ComponentModel.CancelEventArgs) Handles txtFileMappingFFn.Validating
        Dim Cancel As Boolean = pEventArgs.Cancel

        txtFileMappingFFn.Text = Trim(txtFileMappingFFn.Text)

        If MainComplete Then

            If txtFileMappingFFn.Text <> "" Then
                Dim st As String = txtFileMappingFFn.Text

                ' sAR and sarCnt are shared fields, so this split overwrites whatever another
                ' routine last left in them.
                sAR = Split(st, "\")
                sarCnt = UBound(sAR)

                ' A bare name with no backslash is taken as relative to ProdPath. For example,
                ' "map.txt" is checked as ProdPath & "map.txt". The box itself keeps "map.txt".
                If sarCnt = 0 Then st = ProdPath & st

                ' The file only has to exist while mapping is enabled, so a missing file can be
                ' typed in while the feature is off.
                If chkFileMappingEnabled.Checked Then
                    If Not My.Computer.FileSystem.FileExists(st) Then
                        MsgBox("File not found " & st)
                        Cancel = True
                    End If
                End If

            End If

        End If

        pEventArgs.Cancel = Cancel

    End Sub

    Private Sub txtPattern_TextChanged(pEventSender As Object, pEventArgs As EventArgs) Handles txtPattern.TextChanged
        ' Any error raised by an unusable pattern is ignored, so typing part of a pattern never
        ' interrupts the user.
        On Error Resume Next
        filIIF.Pattern = txtPattern.Text
        filIIF.Refresh()
    End Sub

    Private Sub chks_Click(ByRef index As Short)
    End Sub

    ''' <summary>
    ''' Reads an edition name from the control's ToolTipText and returns its index in pvLevelsAR, or
    ''' -1 if no entry matches. A parse failure reports 0 and an exception reports -33.
    ''' pOutLevelString receives the matched name, or "None".
    ''' </summary>
    Public Function GetPVLevel_New(ByRef pCtl As Object, ByRef pOutLevelString As Object, Optional ByRef pFor As Object = "(For Testing Only)", Optional pToolTips As ToolTip = Nothing, Optional ByRef pOutReason As String = "") As Short
        GetPVLevel_New = 0
        pOutReason = ""
        Dim SearchStr As Object
        Dim Pos As Short
        Dim EndPos As Short
        Dim retLevel As Short = -1
        Ern = 0
        Erd = ""

        Try

            pOutLevelString = "None"
            SearchStr = pCtl.ToolTipText

            ' The pFor text is removed first because its default value contains its own
            ' parentheses. Otherwise the "(" search below could land on that text instead of the
            ' edition note.
            Pos = InStr(UCase(SearchStr), UCase(pFor))
            If Pos > 0 Then
                SearchStr = Strings.Left(SearchStr, Pos - 1) & Mid(SearchStr, Pos + Len(pFor))
            End If

            Pos = InStr(UCase(SearchStr), "(")
            If Pos = 0 Then GoTo lExit

            EndPos = InStr(Pos, SearchStr, ")")

            ' Example: with the tooltip "Map classes (Premier Edition required)", this leaves
            ' "Premier Edition required".
            SearchStr = Trim(Mid(SearchStr, Pos + 1, EndPos - Pos - 1))

            Pos = InStr(UCase(SearchStr), "EDITION")
            If Pos = 0 Then
                Pos = InStr(UCase(SearchStr), "VERSION")
            End If

            If Pos = 0 Then GoTo lExit

            ' "EDITION" and "VERSION" have the same length, so this removes either word plus the
            ' character after it. In the example the text becomes "Premier required".
            SearchStr = Strings.Left(SearchStr, Pos - 1) & Mid(SearchStr, Pos + Len("VERSION") + 1)

            Pos = InStr(SearchStr, " ")

            ' In the example, the first space is at position 8, so the key becomes "PREMIER". It
            ' is then compared with each pvLevelsAR entry, ignoring case.
            SearchStr = UCase(Trim(Strings.Left(SearchStr, Pos - 1)))

            If Pos = 0 Then GoTo lExit

            Dim row As Short = 0

            For row = 0 To UBound(pvLevelsAR)

                If UCase(pvLevelsAR(row)) = SearchStr Then
                    retLevel = row
                    pOutLevelString = pvLevelsAR(row)
                    Exit For
                End If

            Next row


        Catch ex As Exception
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "Get PV Level Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            Strings.Right(ex.StackTrace, 10)

            If MyTesting Then Stop

            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                             "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
            ' -33 lets callers tell a thrown error apart from "not found" (-1).
            retLevel = -33
        End Try

        GetPVLevel_New = retLevel
' The GoTo jumps here and skips the assignment above, so exits taken before the lookup return the
' 0 set at entry, not -1.
lExit:
    End Function

    ''' <summary>
    ''' Uses the same tooltip parse as GetPVLevel_New. Here, early exits return -1 and errors return
    ''' -33. Because pFor is ByRef, the caller's argument comes back upper-cased.
    ''' </summary>
    Public Function GetPVLevelNotUsed(ByRef pCtl As Object, ByRef pOutLevelString As Object, Optional ByRef pFor As Object = "(For Testing Only)") As Short
        On Error GoTo ErrorHandler
        GetPVLevelNotUsed = -1
        Dim SearchStr As Object
        Dim Pos As Short
        Dim EndPos As Short

        pOutLevelString = "None"
        SearchStr = pCtl.ToolTipText
        SearchStr = UCase(SearchStr)
        pFor = UCase(pFor)

        Pos = InStr(SearchStr, pFor)
        If Pos > 0 Then
            SearchStr = Strings.Left(SearchStr, Pos - 1) & Mid(SearchStr, Pos + Len(pFor))
        End If

        SearchStr = UCase(SearchStr)

        Pos = InStr(SearchStr, "(")
        If Pos = 0 Then Exit Function
        EndPos = InStr(Pos, SearchStr, ")")
        SearchStr = Trim(Mid(SearchStr, Pos + 1, EndPos - Pos - 1))
        SearchStr = UCase(SearchStr)

        Pos = InStr(SearchStr, "EDITION")
        If Pos = 0 Then
            SearchStr = UCase(SearchStr)
            Pos = InStr(SearchStr, "VERSION")
        End If

        If Pos = 0 Then Exit Function
        SearchStr = Strings.Left(SearchStr, Pos - 1) & Mid(SearchStr, Pos + Len("VERSION") + 1)

        Pos = InStr(SearchStr, " ")

        SearchStr = UCase(Trim(Strings.Left(SearchStr, Pos - 1)))

        If Pos = 0 Then Exit Function

        Dim i As Short = 0
        For i = 0 To UBound(pvLevelsAR)
            If UCase(pvLevelsAR(i)) = SearchStr Then
                GetPVLevelNotUsed = i
                pOutLevelString = pvLevelsAR(i)
                Exit For
            End If
        Next i

        Exit Function
ErrorHandler:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Get Pv Level err=" & Ern & " " & Erd
        If MyTesting Then Stop
        DoErrorsNoReturn(Msg, "INFO" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

        GetPVLevelNotUsed = -33
    End Function

    Private Sub cmds_Click(ByRef pIndex As Short)
    End Sub


    Private Sub chkOnlineEdition_CheckStateChanged(pEventSender As Object, pEventArgs As EventArgs) Handles chkOnlineEdition.CheckStateChanged
        ' OriginalchkOnlineEdition holds the mode the program started in. Returning to that state
        ' does not prompt.
        If chkOnlineEdition.CheckState = OriginalchkOnlineEdition Then
            'no change
        Else
            If MainComplete Then
                Msg = "Program must be restarted to switch modes. Restart now?"
                retB = MsgBox(Msg, MsgBoxStyle.YesNoCancel, "IIFImporter")
                ' Cancel restores the start-up state. That fires this handler again, but it then
                ' matches the original and does nothing. Answering No keeps the new check state
                ' without restarting.
                If retB = MsgBoxResult.Cancel Then
                    chkOnlineEdition.CheckState = OriginalchkOnlineEdition
                ElseIf retB = MsgBoxResult.Yes Then
                    ' Shuts down the open spreadsheet and company connections before the settings
                    ' are saved. It then launches a new copy of this executable and ends the
                    ' current one, so the new mode takes effect at start-up.
                    CloseSS()
                    QBClose(False, "", "")

                    iniChanged = True
                    SaveSettings(Nothing, False, "", "", True, True, "")
                    Shell(SlashAdd(My.Application.Info.DirectoryPath) & My.Application.Info.AssemblyName & ".exe", AppWinStyle.MinimizedFocus)
                    CloseEnd("")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the secondary forms after the main form, in a fixed order. It also checks for a
    ''' product update unless that check is turned off in settings, and turns off Projects support
    ''' when the edition or checkbox does not allow it.
    ''' </summary>
    Private Function LoadOtherForms(Optional ByRef pOutReason As String = "") As Boolean
        Dim UpdateBase As Integer = 0
        Dim updateVer As String = ""
        Dim UpdateDate As String = ""
        Dim updateMemo As String = ""
        pOutReason = ""

        Try
            fnDebug("Load Other forms Entered ", 5, False, True, True, False, "")

            If Not frmInternal.Logical_Form_Load() Then UpdateBase = UpdateBase

            If FormSettings.Logical_Form_Load AndAlso Not FormSettingsBase.chkDontCheckUpdates.Checked Then

                If FormProductUpdate.ProductUpdateRequestVer("", False, "") Then

                    If FormProductUpdate.ProductUpdateCheckIfThereIsUpdate(updateMemo) Then
                        FormProductUpdate.ProductUpdateGetVer("", updateVer, UpdateDate, False)
                        lblCopyRight.Text &= " There is an update available - Bld " & UpdateDate & " Double click here to download update "
                        fnDebug("LoadComplete Other forms - There is an update available  - Bld " & UpdateDate & " Double click here to download update ", 5, False, True, True, False, "")
                        lblCopyRight.ForeColor = Color.Red
                    End If

                End If

            End If

            If thisPV >= 9 Then
                frmQBFiles.Logical_load()
            End If

            ' Projects stay on only when the edition reaches pvLevelProjects and the box is
            ' checked. In every other case an active QB session has ProjectsEnabled cleared.
            If thisPV >= pvLevelProjects AndAlso chkProjectsEnabled.Checked Then
            Else
                If aQB IsNot Nothing Then
                    If QBAPIV3Cl.ProjectsEnabled Then
                        fnDebug("Load Other forms disabling ProjectsEnabled due to pvlevel=" & thisPV & " Checked=" & chkProjectsEnabled.Checked, 5, False, True, True, False, "")
                        QBAPIV3Cl.ProjectsEnabled = False
                    End If
                End If
            End If

            If MyTesting Then
                FormMainDelExp.Logical_Form_Load()
            End If

            frmListMappings.Logical_Form_Load()
            frmFTPSettings.Visible = False
            frmHTTPSettings.Visible = False

            ' The FTP and HTTP settings forms are hidden first and only loaded from edition level
            ' 8 up.
            If thisPV >= 8 Then
                If frmFTPSettings.Logical_Form_Load Then L = L
                If frmHTTPSettings.Logical_Form_Load(0, "") Then L = L
            End If

            If frmImportResults.Logical_Form_Load("") Then UpdateBase = UpdateBase
            LoadOtherForms = True
        Catch ex As Exception
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "Load Other Forms Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            Strings.Right(ex.StackTrace, 20)
            If MyTesting AndAlso ex.StackTrace IsNot Nothing Then pOutReason &= " " & ex.StackTrace
            If MyTesting Then Stop

            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                             "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

        End Try

        ' The function's own value is True only when the Try finished. It is logged here, but the
        ' Return below always hands back True, so callers see a failure only through pOutReason
        ' and the error dialog.
        fnDebug("Load Other forms Exit " & LoadOtherForms & "  " & pOutReason & " ProjectsEnabled" & QBAPIV3Cl.ProjectsEnabled, 5, False, True, True, False, "")

        Return True
    End Function

    ''' <summary>
    ''' With a valid level, the caption is rebuilt from OrigCaption. The trial and invalid branches
    ''' append to the current Text instead, so calling this again adds to those captions.
    ''' </summary>
    Public Sub SetUpCaption()
        If thisPV > -1 Then
            Text = OrigCaption & " " & pvLevelsAR(thisPV) & " Edition "
        ElseIf pvTrial Then
            ' A trial with no edition set shows level 3.
            If thisPV < 0 Then thisPV = 3
            Text = Text & " " & pvLevelsAR(thisPV)
        Else
            Text = Text & " *** INVALID ****"
        End If
        ' A trial with a valid level also passes through the first branch above, so the trial text
        ' goes after the edition name. A fixed phrase is removed to keep the caption shorter.
        If pvTrial Then
            Text = Text.Replace("for QuickBooks Online ", "")
            Text &= " " & QBCompanyName & " "
            Text &= " TRIAL for " & iTrialDaysLeft & " days. Use Help, Activate menu once purchased."
        End If
        ' Saves the caption before the connection suffix is added, so the company part can be
        ' changed later without rebuilding everything before it.
        MainCaptionB4Company = Text
        If QBCompanyName <> "" Then
            Text &= " connected To " & QBCompanyName
        Else
            Text &= " Not connected To " & AccntAP
        End If
    End Sub

    ''' <summary>
    ''' Enables the main action controls when pTF is True and disables them, with a wait cursor,
    ''' when it is False. The navigate buttons follow cmdGO.
    ''' </summary>
    Public Function SetCtls(ByRef pTF As Boolean)

        If pTF Then
            Windows.Forms.Cursor.Current = Cursors.Default
        Else
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
        End If

        cmdGO.Enabled = pTF
        filIIF.Enabled = pTF
        cmdCMScanInvoices.Enabled = pTF

        cmdNavigateGo.Enabled = cmdGO.Enabled
        cmdNavigateBrowse.Enabled = cmdGO.Enabled

    End Function
End Class
