' Maintains per-company settings held in parallel rows of controls: a company name, a QB company
' file, an IIF folder, a code, a pattern code and two check boxes. On first load the row lists are
' built from the designer's indexed controls, their handlers are wired and the ini is read,
' guarded by iniRead so this happens once. Double-clicking a row's labels opens pickers whose
' results are written back into the label text, and the file picker can also open the connection,
' update frmMain and offer a restart. Close validates active rows before saving, Save stores
' without closing, and Quit ends without saving.
Option Strict Off
Option Explicit On

Imports System.IO
Imports MiscSupport
Imports IIFImporter.CommonM
Imports IIFImporter.ErrLogHandling
Imports System.Windows.Forms

Partial Friend Class frmQBFiles
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Placeholder texts all begin with "-"; the row checks below treat any label text starting
    ''' with "-" as unset.
    ''' </summary>
    Const NeverOpenedCon As String = "---- Never Opened ----- Company Name"
    Const NeverSetCon As String = "---- Never Set ----- Company File Name"
    Const NeverSetIIFCon As String = "---- Never Set ----- Folder for IIF files"
    ''' <summary>
    ''' OLE colour of row 0's company label, captured at load so Logical_load can undo the red
    ''' highlighting set by cmdClose_Click.
    ''' </summary>
    Dim OrigForeColor As Object


    ''' <summary>
    ''' Shared one-time guard: whichever of the Load handler or Logical_load runs first builds the
    ''' lists and reads the ini.
    ''' </summary>
    Public iniRead As Boolean
	''' <summary>
	''' The handlers use one index across all of these lists, so they must stay equal in length and
	''' in row order.
	''' </summary>
	Public txtQBCode As List(Of TextBox) 'this holds the Section (company) abrv name to simplyfy commandline operation
    Public txtQBPatternCode As List(Of TextBox)
    Public lblQBFile As List(Of Label)
    Public lblQBCompanyName As List(Of Label)
    Public lblQBIIFDir As List(Of Label)
    Public chkfilQBName As List(Of CheckBox)
    Public chkfilQBNameAct As List(Of CheckBox)

    ''' <summary>
    ''' Reached only through PopulateListOFs, which the iniRead guard runs once, so each control
    ''' gets a single handler.
    ''' </summary>
    Private Sub AddHandlers()
        For Each lblCtl In lblQBFile
            AddHandler lblCtl.DoubleClick, AddressOf Me.lblQBFile_DoubleClick
        Next
        For Each lblCtl In lblQBIIFDir
            AddHandler lblCtl.DoubleClick, AddressOf Me.lblQBIIFdir_DoubleClick
        Next
        For Each lblCtl In lblQBCompanyName
            AddHandler lblCtl.DoubleClick, AddressOf Me.lblQBCompanyName_DoubleClick
        Next
        For Each txtCtl In txtQBCode
            AddHandler txtCtl.TextChanged, AddressOf Me.txtQBCode_TextChanged
        Next
    End Sub
    ''' <summary>
    ''' Shrinks the form to fit the primary screen, then fills each list from its _0 control with a
    ''' count of 10.
    ''' </summary>
    Private Sub PopulateListOFs()

        If Me.Width > System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width Then
            Me.Width = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        End If
        If Me.Height > System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height Then
            Me.Height = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
        End If

        MakeCtlArray(_chkfilQBNameAct_0, chkfilQBNameAct, 10, Me)
        MakeCtlArray(_chkfilQBName_0, chkfilQBName, 10, Me)
        MakeCtlArray(_lblQBFile_0, lblQBFile, 10, Me)
        MakeCtlArray(_lblQBIIFdir_0, lblQBIIFDir, 10, Me)
        MakeCtlArray(_lblQBCompanyName_0, lblQBCompanyName, 10, Me)
        MakeCtlArray(_txtQBCode_0, txtQBCode, 10, Me)
        MakeCtlArray(_txtQBPatternCode_0, txtQBPatternCode, 10, Me)
        ' Must come after the lists are filled, since it walks them to attach handlers.
        AddHandlers()

    End Sub
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Dim Index, ResCheck As Short
        Dim IIF_FilesS As String
        Dim QBTest As String
        Dim x As Short
        x = 0
        Msg = ""
        ' x counts rows alongside the loop and indexes the other lists, relying on their shared
        ' row order.
        For Each lblCtl In lblQBCompanyName
            lblIndex = GetIndex(lblCtl)
            ResCheck = chkfilQBNameAct(x).CheckState
            Index = x
            IIF_FilesS = lblQBIIFDir(Index).Text
            QBTest = lblQBFile(Index).Text
            ' Rows whose company name or file still shows a "-" placeholder are skipped.
            ' Flagged names turn red until Logical_load restores their
            ' colour.
            If Strings.Left(lblCtl.Text, 1) <> "-" And ResCheck = CheckState.Checked And (IIF_FilesS = "" Or QBTest = "") And Strings.Left(QBTest, 1) <> "-" Then
                lblCtl.ForeColor = System.Drawing.Color.Red
                Msg = Msg & lblCtl.Text & vbCrLf
            End If
            x = x + 1
        Next lblCtl
        ' Any flagged row cancels the close before saving, leaving the form open for correction.
        If Msg <> "" Then
            Msg = "The following were not completed (QB File and/or IIF Folder)" & vbCrLf & vbCrLf & Msg
            MsgBox(Msg)
            Exit Sub
        End If

        iniChanged = True
        SaveSettings(Nothing, False, "", "", True, True, "")

        Me.Close()

    End Sub
    Private Sub cmdQuit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQuit.Click
        retB = MsgBox("Are your sure you want to terminate not saving the settings", MsgBoxStyle.YesNo)
        ' Any answer other than No ends through CloseEnd without saving.
        If retB <> MsgBoxResult.No Then
            CloseEnd("")
        End If
    End Sub

    Private Sub cmdReturn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReturn.Click
        Me.Close()
    End Sub

    Private Sub cmdSaveSettings_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveSettings.Click

        iniChanged = True
        SaveSettings(Nothing, False, "", "", True, True, "")
        Me.lblMsg.Text = "Settings Saved"
    End Sub

    ''' <summary>
    ''' Prefills the input with the currently open company name when the label still shows a
    ''' placeholder; an empty reply leaves the label unchanged.
    ''' </summary>
    Private Sub lblQBCompanyName_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        Dim Index As Short
        Dim EntryName As String
        Dim CurQBName As String

        Index = GetIndex(eventSender)
        If Strings.Left(lblQBCompanyName(Index).Text, 1) = "-" Then
            CurQBName = qbCommon.QBCompanyName
        Else
            CurQBName = lblQBCompanyName(Index).Text
        End If

        EntryName = InputBox("Enter Company Names exactly as it is " & _
                            "in the Company Info Display", , CurQBName)
        If EntryName <> "" Then
            lblQBCompanyName(Index).Text = EntryName
        End If

    End Sub

    ''' <summary>
    ''' Starts browsing in the row's current folder, or Pth when empty, and keeps only the folder
    ''' part of the chosen file.
    ''' </summary>
    Private Sub lblQBIIFdir_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim Index As Short
        Dim FolderN As String
        Dim FileN As String
        Dim x As Short

        Index = GetIndex(eventSender)
        FolderN = lblQBIIFDir(Index).Text
        If FolderN = "" Then
            FolderN = Pth
        End If

        If DoBrowse(FolderN, "*.iif", FileN, "All IIF files (*.IIF)|*.IIF|All files (*.*)|*.*", 1, Nothing, True, "") Then

            ' Example: "C:\Data\a.iif" splits into four parts, the last is blanked and the join
            ' gives "C:\Data\"; a name without "\" only gets "\" appended.
            sAR = Split(FileN, "\")
            x = UBound(sAR)
            If x > 0 Then sAR(x) = ""
            FolderN = Join(sAR, "\")
            If Strings.Right(FolderN, 1) <> "\" Then FolderN = FolderN & "\"

            lblQBIIFDir(Index).Text = FolderN
            frmMain.SetQBFiles()
        End If
    End Sub

    ''' <summary>
    ''' Picks a company file for the row, may open it, may make it frmMain's unattended default,
    ''' then offers a restart.
    ''' </summary>
    Private Sub lblQBFile_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim Index As Short
        Dim x As Short, y As Short
        Dim Path As String
        Dim fn As String
        Dim Path2 As String
        Dim Path3 As String

        Index = GetIndex(eventSender)
        ' The label stays disabled through all the dialogs so it cannot be double-clicked again
        ' until the end.
        lblQBFile(Index).Enabled = False

        Path = lblQBFile(Index).Text
        If Path <> "" Then
            sAR = Split(Path, "\")
            x = UBound(sAR)
            If x > 0 Then sAR(x) = ""
            Path2 = Join(sAR, "\")
            If Strings.Right(Path2, 1) <> "\" Then Path2 = Path2 & "\"
        Else
            Path2 = Pth
        End If

        Path3 = ""

        ' Path and fn are outputs; on a cancelled pick Path keeps the old full path and fn stays
        ' Nothing, so the label text is unchanged.
        SetQBFile(Index, Path2, Path3, Path, fn)

        y = y


        lblQBFile(Index).Text = Path & fn
        retB = MsgBox("Open this connection?" & vbCrLf & lblQBFile(Index).Text, MsgBoxStyle.YesNo)
        If retB = MsgBoxResult.Yes Then
            Cursor.Current = Cursors.WaitCursor

            ' Existing connections are closed before QBOpen opens the chosen file.
            CloseAll()

            Path = lblQBFile(Index).Text
            Path3 = ""
            If qbCommon.QBOpen(Path, Path3, True, False, "", False, True, "") Then
                'Need to init to the Correct company
                thisPV = -91
                If Not frmMain.SetUpAndDOAntiPiracy("", True, "") Then
                    Me.lblMsg.Text = "Not Authorized "
                    MsgBox(Me.lblMsg.Text & thisPV)
                Else
                    ' On success the row's company name is taken from the file just opened.
                    lblQBCompanyName(Index).Text = qbCommon.QBCompanyName
                    Me.lblMsg.Text = AccntAP & " file opened " & Path
                    frmMain.SetUpCaption()
                End If
            End If
        End If
        If frmMain.chkAllowUnattended.CheckState = CheckState.Checked Then
            retB = MsgBox("Make this the default unattended company file?", MsgBoxStyle.YesNo)
            If retB = MsgBoxResult.Yes Then
                ' Example: "C:\QB\co.qbw" puts "co.qbw" in txtQBFn and "C:\QB\" in txtQBPth.
                sAR = Split(lblQBFile(Index).Text, "\")
                x = UBound(sAR)
                Path = sAR(x)
                If x > 0 Then sAR(x) = ""
                Path2 = Join(sAR, "\")
                If Strings.Right(Path2, 1) <> "\" Then Path2 = Path2 & "\"
                frmMain.txtQBFn.Text = Path
                frmMain.txtQBPth.Text = Path2
            End If
        End If

        frmMain.SetQBFiles()

        retB = MsgBox("Use of this new file requires a restart, restart now?", MsgBoxStyle.YesNo)
        ' Restart saves settings, launches the application's own exe from its directory, then ends
        ' this instance through CloseEnd.
        If retB = MsgBoxResult.Yes Then
            iniChanged = True
            SaveSettings(Nothing, False, "", "", True, True, "")
            Path2 = My.Application.Info.DirectoryPath
            Shell(SlashAdd(Path2) & My.Application.Info.AssemblyName & ".exe", AppWinStyle.MinimizedFocus)
            CloseEnd("")
        End If
        Cursor.Current = Cursors.Default

        lblQBFile(Index).Enabled = True

    End Sub
    ''' <summary>
    ''' Runs the open dialog starting at pPath with pFn and splits the chosen name into pOutPath and
    ''' pOutFn; returns True only when a file was picked.
    ''' </summary>
    Private Function SetQBFile(ByRef index As Short, ByRef pPath As String, ByRef pFn As String, ByRef pOutPath As String, ByRef pOutFn As String) As Boolean

        Dim i As Short
        Dim tfn As String
        With frmMain.CDOpen
            SetQBFile = False
            If aIIFImporterM.FormMain.DoOpen(pFn, pPath, "All QBW files (*.qbw)|*.qbw|All files (*.*)|*.*", ".qbw", 1) Then
                tfn = .FileName
                ' Scans back for the last "\"; for "C:\QB\co.qbw" i is 6, giving "C:\QB\" and
                ' "co.qbw". With no "\" the loop ends at i = 0, so the path becomes "\" and the
                ' name is the whole text.
                For i = Len(tfn) To 1 Step -1
                    If Mid(tfn, i, 1) = "\" Then
                        Exit For
                    End If
                Next i
                pOutPath = Strings.Left(tfn, i)
                pOutFn = Mid(tfn, i + 1)
                If Strings.Right(pOutPath, 1) <> "\" Then pOutPath = pOutPath & "\"
                SetQBFile = True
            End If
        End With
        ' Keeps the success path out of the error handler below.
        Exit Function
ProcError:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Set QB File err=" & Ern & " " & Erd & ", Rec#=" & InCnt
        ' These two error numbers are logged with the current request XML and execution resumes at
        ' the next statement; others go to DoErrorsNoReturnStd.
        If Ern = -2147220725 Or Ern = 1030 Then
            fnDebug("Do Auto Stax Not supported " & qbCommon.RequestMsgSet.ToXMLString(), 5, False, True, True, False, "")
            If MyTesting Then Stop
            Resume Next
        End If

        If MyTesting Then Stop : Resume
        ErrLogHandling.DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, MsgBoxResult.No, False, False, True, 1, True, "")

    End Function

    Private Sub frmQBFiles_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim X As Short
        Me.lblCopyRight.Text = My.Application.Info.Copyright
        lblMsg.Text = ""
        ' Captured before any code can turn labels red.
        OrigForeColor = System.Drawing.ColorTranslator.ToOle(lblQBCompanyName(0).ForeColor)

        If MyTesting = False Then
            ' Tab pages are removed unless MyTesting is set.
            RemoveTabPages(SSTab1, False)
        End If

        If iniRead = False Then
            CreateCtlCollection(Me, -3)
            PopulateListOFs()
            ReadIni(Me, True, True, Nothing, False, "")
            iniRead = True
        End If

        X = X

        Call Logical_load()
	End Sub
	
	
    ''' <summary>
    ''' Public so it can run again when the form is reshown: it resets the tab, repeats the one-time
    ''' guard, applies the PV enables and restores every company label's original colour.
    ''' </summary>
    Public Function Logical_load()

        'reset tab to 0 on entry
		SSTab1.SelectedIndex = 0


        'if the ini has not been read - read it
		If iniRead = False Then
			CreateCtlCollection(Me, -3)
			PopulateListOFs()
			ReadIni(Me, True, True, Nothing, False, "")
            iniRead = True
        End If


        SetPVEnables(Me, ToolTip1, "for testing", True, False, False, "internal use")

        If True = True Then
            For Each lblCtl In lblQBCompanyName
                lblCtl.ForeColor = System.Drawing.ColorTranslator.FromOle(OrigForeColor)
            Next lblCtl
        End If


    End Function

    Private Sub frmQBFiles_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Copied into a local so FormQueryUnload can set it by reference, then written back to
        ' veto the close.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

        FormQueryUnload(Me, UnloadMode, Cancel)

        eventArgs.Cancel = Cancel
    End Sub

    Private Sub txtQBCode_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim Index As Short = GetIndex(eventSender)
        Dim p As String
        Dim i As Short

        ' Skipped until MainComplete so loading the ini does not rewrite frmMain's pattern.
        If Not MainComplete Then Exit Sub 'during init no filter

        With frmMain
            p = .txtPattern.Text
            ' Example: pattern "%CCODE%*.iif" with code "ABC" becomes "ABC*.iif"; matching ignores
            ' case, and once replaced the token is gone, so later edits leave the pattern alone.
            i = InStr(LCase(p), "%ccode%")
            If i > 0 Then
                p = Replace(p, "%ccode%", txtQBCode(Index).Text, 1, -1, CompareMethod.Text)
                .txtPattern.Text = p   'make the filter the %ccode% company for testing
                .filIIF.Pattern = .txtPattern.Text
                .filIIF.Refresh()
            End If
        End With
    End Sub
End Class
