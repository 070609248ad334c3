' Handles the main form's IIF file list, the open-file dialog, closing and settings saves, and
' points the folder watcher and file list at the selected company's IIF folder. DoOpen and
' SetQBFiles change the FSW watcher only when it is already raising events. They switch it off,
' change its path and filter, then switch it back on. If the folder is missing, the watcher stays
' off. Selecting a file in filIIF enables cmdGO, and that button is never disabled here. Both
' close buttons ask for confirmation before CloseEnd, and only cmdClose saves settings first.
' Batch processing resets shared flags such as DoingCompanies and DoThisRealmID before and after
' each run, so values from an earlier run don't leak.
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form
    Private savingSettings As Boolean

    ''' <summary>
    ''' Returns True only when the dialog is not cancelled and the chosen name is not empty, not pFn
    ''' and not the bare pattern "*" &amp; pFileExt. For example, pFileExt ".iif" gives "*.iif", and
    ''' picking that name returns False. On success it also enables cmdGO and clears lblMsg.
    ''' </summary>
    Public Function DoOpen(pFn As String, pFolder As String, pFilter As String, pFileExt As String, Optional pFilterIndex As Short = 1) As Boolean
        Dim aStr As String
        Dim aRes As DialogResult
        Dim aFol As String
        Dim pFnStar As String
        fnDebug("Do Open entered ")
        With CDOpen
            .Filter = pFilter
            .FilterIndex = pFilterIndex
            aFol = pFolder
            ' A folder such as "C:\IIF" becomes "C:\IIF\" and updates labIIFFolder and the
            ' watcher. A folder that already ends in "\" or is empty skips this whole block.
            If Microsoft.VisualBasic.Right(aFol, 1) <> "\" And aFol <> "" Then
                aFol = aFol & "\"
                labIIFFolder.Text = aFol
                ' Raising is switched off before Path changes so no events fire mid-change. If the
                ' directory doesn't exist, raising is left off.
                If FSW.EnableRaisingEvents Then
                    FSW.EnableRaisingEvents = False
                    If My.Computer.FileSystem.DirectoryExists(labIIFFolder.Text) Then
                        FSW.Path = labIIFFolder.Text.Replace("\", IO.Path.DirectorySeparatorChar)
                        lblMsg.Text = "Instant Montoring folder Set To " & FSW.Path
                        FSW.NotifyFilter = IO.NotifyFilters.LastAccess Or IO.NotifyFilters.FileName Or IO.NotifyFilters.DirectoryName
                        FSW.EnableRaisingEvents = True
                        ' Filter is set after raising is switched back on, so the watcher runs
                        ' briefly with the previous filter.
                        FSW.Filter = txtPattern.Text
                    End If
                    fnDebug(lblMsg.Text)
                End If
            End If
            .FileName = ""
            pFnStar = "*" & pFileExt
            ' The dialog opens in pFolder as passed, not in the slash-terminated aFol.
            If pFolder <> "" Then .InitialDirectory = pFolder
            aRes = .ShowDialog
            fnDebug("Do Open showopen returned  " & aStr & " Result=" & aRes.ToString)
            If aRes <> DialogResult.Cancel Then
                ' Picking the file that was already current (pFn), or closing with no name, counts
                ' as no new file.
                If pFn = .FileName Or .FileName = "" Then
                    Return False
                End If
                If pFnStar = .FileName Then Return False
                ' Sets the return value without leaving, so the log line below still runs. The
                ' cancel path falls through with the default False.
                DoOpen = True
                cmdGO.Enabled = True
                lblMsg.Text = ""
            End If
        End With
        fnDebug("Do Open showopen returned OK " & aStr & " " & DoOpen)
    End Function

    ''' <summary>
    ''' Shows the selected file's last-write time and size in lblMsg. It does nothing until
    ''' MainComplete is set or when nothing is selected.
    ''' </summary>
    Private Sub filIIF_Click(sender As System.Object, e As System.EventArgs) Handles filIIF.Click
        Dim aPth As String = ""
        Dim aSize As String = ""
        Dim aDate As String = ""
        If MainComplete = False Then
            Exit Sub
        End If
        ' Any failure reading the file info, such as a file deleted after listing, jumps to
        ' ErrHand. There it is only logged, unless MyTesting stops in the debugger.
        On Error GoTo ErrHand
        Dim aInx As Short = filIIF.SelectedIndex
        If filIIF.Path = "" Or filIIF.SelectedItem Is Nothing Then
            Exit Sub
        End If
        Dim aFn As String = SlashAdd(filIIF.Path) & filIIF.SelectedItem.ToString
        aDate = My.Computer.FileSystem.GetFileInfo(aFn).CreationTime.ToString
        aDate = My.Computer.FileSystem.GetFileInfo(aFn).LastWriteTime.ToString
        ' Bytes are divided by 1,024,000, so a 2,560,000-byte file gives 2.5 before formatting.
        aSize = Format(My.Computer.FileSystem.GetFileInfo(aFn).Length / (1000000 * 1.024), "#,###,###.##MB")
        lblMsg.Text = "File Last Modified " & aDate & ", size " & aSize _
    & " Name=" & filIIF.SelectedItem.ToString
        Exit Sub
ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "fil IIF Click Err=" & Ern & " " & Erd
        If MyTesting Then Stop
        fnDebug("fil IIF CLick " & Msg)
    End Sub

    ''' <summary>
    ''' Clears the run-state flags bStop, retB and SkipSPLs on every selection change, even when
    ''' cmdGO is already enabled. It then enables cmdGO as soon as any item is selected.
    ''' </summary>
    Private Sub filText_SelectedIndexChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles filIIF.SelectedIndexChanged
        bStop = False
        retB = 0
        SkipSPLs = False
        If cmdGO.Enabled = True Then Exit Sub
        For aInx As Short = 0 To filIIF.Items.Count - 1
            If filIIF.GetSelected(aInx) = True Then
                cmdGO.Enabled = True
                Exit Sub
            End If
        Next aInx
    End Sub

    ''' <summary>
    ''' Starts processing straight away without checking whether cmdGO is enabled.
    ''' </summary>
    Private Sub filText_DoubleClick(eventSender As System.Object, eventArgs As System.EventArgs) Handles filIIF.DoubleClick
        DoCmdGoClick()
    End Sub

    Public Sub mnuCompanyFiles_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles mnuCompanyFiles.Click
        ' Hides the form first, because ShowDialog throws on a form that is already visible.
        ' Logical_load refreshes its contents before it is shown modally.
        frmQBFiles.Hide()
        frmQBFiles.Logical_load()
        frmQBFiles.ShowDialog()
    End Sub

    Private Sub cmdFixDueDate_Click()
    End Sub

    ''' <summary>
    ''' Quits without saving settings. The trial reminder appears only for an unactivated trial
    ''' outside testing and not for the sample company.
    ''' </summary>
    Private Sub cmdQuit_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdQuit.Click
        Dim lMsg As String = "cmdQuit_Click Entered "
        fnDebug(lMsg)


        If pvTrial = True And MyTesting = False And IsSampleCompany = False Then MsgBox(iTrialDaysLeft & " days left In trial. After purchase you can activate from the program's Help, Activate menu above. Please purchase now.")

        retB = MsgBox("Are you sure you want to QUIT and not save the settings?", vbYesNo)
        If retB = vbNo Then Exit Sub

        CloseEnd("")
    End Sub

    ''' <summary>
    ''' Unlike Quit, this closes after an optional credit-memo scan and a settings save.
    ''' </summary>
    Private Sub cmdEnd_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdClose.Click
        Dim lMsg As String = "cmdQuit_Click Entered "
        fnDebug(lMsg)


        If pvTrial = True And MyTesting = False And IsSampleCompany = False Then MsgBox(iTrialDaysLeft & " days left in trial after purchase you can activate from the program's Help, Activate menu above.  Please purchase now.")

        retB = MsgBox("Are you sure you want to Close the program?", vbYesNo)
        If retB = vbNo Then Exit Sub

        lblMsg.Text = ""

        If chkCMDoScanCMsAtClose.Checked Then
            If DoScanCMs(lblMsg.Text) = False Then
                lblMsg.Text = lblMsg.Text & vbCrLf & "Hit yes, to close, No to not save settings and close, Cancel to abort close and continue"
                DoErrorsNoReturnCancel(lblMsg.Text, "ERROR" & vbTab & lblMsg.Text, "", MsgBoxStyle.YesNo, 7, False, False, True, True)
                ' retB is read after DoErrorsNoReturnCancel. A value of 2 (MsgBoxResult.Cancel)
                ' aborts the close and keeps the program running.
                If retB = 2 Then Exit Sub
            End If
        End If
        ' iniChanged is raised just before SaveSettings, so the save at close runs with the
        ' changed flag set even if nothing was edited.
        iniChanged = True

        SaveSettings(Nothing, False, "", "", True, True, "")
        CloseEnd()
        Exit Sub
    End Sub

    Private Sub cmdSaveSettings_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdSaveSettings.Click
        If MainComplete = False Then Exit Sub
        ' savingSettings blocks a second save while one is running. The button is also disabled for that time.
        If savingSettings Then Exit Sub
        savingSettings = True
        cmdSaveSettings.Enabled = False
        DoSaveSettings(Me)
        lblMsg.Text = "Settings Saved"
        cmdSaveSettings.Enabled = True
        savingSettings = False
    End Sub

    ''' <summary>
    ''' Queries customers with the criteria "(%" and copies them into a fresh
    ''' qbCommon.CustomerCollection. If any are found, it passes them to DeleteSub as "Customer"
    ''' records. Stop breaks into the debugger before anything runs.
    ''' </summary>
    Private Sub cmdSpecial_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdSpecial.Click
        Dim z3 As Integer
        Dim outReason As String
        Dim aCustomerRet As Intuit.Ipp.Data.Customer = Nothing
        outReason = ""

        Stop
        Dim aCriteria As String = "(%"
        Dim aCustomerList As List(Of Intuit.Ipp.Data.Customer) = Nothing
        Dim outId As String = ""
        Dim outSyncToken As String = ""
        Dim email As String = ""
        Dim outCnt As Integer = 0
        Dim createFrom As DateTime
        Dim updatedFrom As DateTime
        Dim doStartingWith As Boolean = False
        Dim outIsProject As Boolean = False
        aCustomerList = BRIRORO.QBAPIV3Cl.QBAPICustomerQuerySub(aCriteria, Nothing, aCustomerRet, outId, outSyncToken, email, outCnt, createFrom, updatedFrom, doStartingWith, outIsProject, Nothing, outReason)

        qbCommon.CustomerCollection = New Microsoft.VisualBasic.Collection
        ' If() swaps a Nothing result for an empty list, so the loop then runs zero times instead
        ' of failing.
        For Each aCustomerRet In If(aCustomerList, New List(Of Intuit.Ipp.Data.Customer))
            qbCommon.CustomerRet = aCustomerRet
            qbCommon.CustomerCollection.Add(qbCommon.CustomerRet)
        Next
        If Not aCustomerList Is Nothing Then
            If aCustomerList.Count > 0 Then
                If DeleteSub("Customer", qbCommon.CustomerCollection, "", "", Nothing, Nothing, "", "") = False Then z3 = z3
            End If
        End If
        ' Controls are re-enabled whether or not the delete succeeded.
        SetCtls(True)
    End Sub

    ''' <summary>
    ''' Always returns True and does no other work.
    ''' </summary>
    Private Function DoCMPApply() As Boolean
        DoCMPApply = True
    End Function

    ''' <summary>
    ''' The same handler serves the button and the menu item.
    ''' </summary>
    Private Sub cmdProcessFoldersFile_Click(eventSender As System.Object, eventArgs As System.EventArgs) Handles cmdProcessFoldersFile.Click, ProcessCompaniesToolStripMenuItem.Click

        DoingCompanies = False
        BatchCompaniesFileBol = False
        DoThisRealmID = ""
        DoThisQBCompanyName = ""
        DoThisIIFFolder = ""
        DoingIIFFFn = ""
        Dim aCName As String = " None"
        If Not aQB Is Nothing Then aCName = " QBCompanyName=" + BRIRORO.QBAPIV3Cl.QBCompanyName

        fnDebug("cmd Process Folders File Entered " & aCName)
        ' lblMsg.Text is passed ByRef as a property, so VB copies the reason from
        ' ProcessFoldersFile back into the label. On success, the completion text below then
        ' replaces it.
        If DoCmdProcessFoldersFile(lblMsg.Text) = True Then
            lblMsg.Text = "Companies files processing completed successfully "
        End If

        DoingCompanies = False
        BatchCompaniesFileBol = False
        DoThisRealmID = ""
        DoThisQBCompanyName = ""
        DoThisIIFFolder = ""
        DoingIIFFFn = ""
        aCName = " None"
        If Not aQB Is Nothing Then aCName = " QBCompanyName=" + BRIRORO.QBAPIV3Cl.QBCompanyName

        fnDebug("cmd Process Folders File Exit " & aCName & " lblMsg=" & lblMsg.Text)
    End Sub

    ''' <summary>
    ''' pOutReason is cleared first so an old message is not reported. DoingCompanies is True only
    ''' for the duration of ProcessFoldersFile. The function returns True only if that call does,
    ''' and otherwise keeps the default False.
    ''' </summary>
    Private Function DoCmdProcessFoldersFile(Optional ByRef pOutReason As Object = "") As Boolean
        pOutReason = ""
        DoingCompanies = True
        fnDebug("do cmd Process Folders File entered ")
        If ProcessFoldersFile(False, True, pOutReason) = True Then
            DoCmdProcessFoldersFile = True
        End If

        DoingCompanies = False
        fnDebug("do cmd Process Folders file exit " & DoCmdProcessFoldersFile & " " & pOutReason)
    End Function

    Public Sub InventoryAdjustmentAddSub(ByRef pAccnt As Object, ByRef pAmt As Double, ByRef pItem As Object, ByRef pRefNo As Object, ByRef pDate As Object)

    End Sub

    Public Sub DoInventoryAdjustmentQueryRq(ByRef qbCountry As String)


    End Sub

    Public Function ParseInventoryAdjustmentQueryRs(ByVal QBCountry As String) As Boolean


    End Function
    Private Sub ParseInventoryAdjustmentRet(inventoryAdjustmentRet As Object, ByVal QBCountry As String)

    End Sub

    Public Sub BuildInventoryAdjustmentQueryRq(ByVal QBCountry As String)


    End Sub

    ''' <summary>
    ''' When thisPV is below 9, it jumps straight to LeaveSub and only normalises txtQBPth.
    ''' Otherwise it scans frmQBFiles for the first row whose company name equals
    ''' qbCommon.QBCompanyName and whose active box is checked. That row's folder and pattern are
    ''' applied to this form, and the loop ends whether or not they are applied.
    ''' </summary>
    Public Function SetQBFiles() As Boolean
        On Error GoTo ErrHand
        If thisPV < 9 Then GoTo LeaveSub
        Dim aFiles As frmQBFiles = frmQBFiles
        Dim I As Short
        Dim aPat As String
        Dim aPat1 As String
        Dim aPath As String
        With aFiles
            For Each lblCtl In .lblQBCompanyName
                I = GetIndex(lblCtl)
                If qbCommon.QBCompanyName = lblCtl.Text Then
                    If .chkfilQBNameAct(I).Checked Then
                        aPath = .lblQBIIFDir(I).Text
                        aPat = .lblQBFile(I).Text
                        ' retB holds the CheckState here. The test below is stricter than
                        ' .Checked, because an Indeterminate box reports Checked as True but fails
                        ' this test.
                        retB = .chkfilQBNameAct(I).CheckState
                        .lblQBCompanyName(I).Text = qbCommon.QBCompanyName


                        ' The row is applied only when the path and file are both non-empty,
                        ' neither starts with "-", the state is Checked and the directory exists.
                        If aPath <> "" And aPat <> "" Then
                            If Microsoft.VisualBasic.Left(aPath, 1) <> "-" Then
                                If retB = CheckState.Checked Then
                                    If Microsoft.VisualBasic.Left(aPat, 1) <> "-" Then
                                        labIIFFolder.Text = aPath
                                        If My.Computer.FileSystem.DirectoryExists(aPath) Then
                                            ' This first watcher update uses the path without a
                                            ' forced trailing slash and the pattern from before
                                            ' the %ccode% substitution below. The second update
                                            ' further down reapplies both once they have changed.
                                            If FSW.EnableRaisingEvents Then
                                                FSW.EnableRaisingEvents = False
                                                FSW.Path = labIIFFolder.Text.Replace("\", IO.Path.DirectorySeparatorChar)
                                                FSW.Filter = txtPattern.Text
                                                lblMsg.Text = "Instant Montoring folder set to " & FSW.Path
                                                fnDebug(lblMsg.Text)
                                                FSW.NotifyFilter = IO.NotifyFilters.LastAccess Or IO.NotifyFilters.FileName Or IO.NotifyFilters.DirectoryName
                                                FSW.EnableRaisingEvents = True
                                            End If
                                            filIIF.Path = labIIFFolder.Text
                                            fnDebug("Set QB Files filIIF.Path=" & filIIF.Path)
                                            txtQBPth.Text = .lblQBFile(I).Text

                                            ' The row's own pattern code wins when it is
                                            ' non-empty. For example, "inv_%ccode%*.iif" with code
                                            ' "A1" gives "inv_A1*.iif". When the row pattern is
                                            ' empty, the form's current pattern gets the same
                                            ' substitution, so "%ccode%.iif" becomes "A1.iif".
                                            aPat1 = Replace(.txtQBPatternCode(I).Text, "%ccode%", .txtQBCode(I).Text)
                                            aPat = Replace(txtPattern.Text, "%ccode%", .txtQBCode(I).Text)
                                            If aPat1 <> "" Then
                                                txtPattern.Text = aPat1
                                            Else
                                                txtPattern.Text = aPat
                                            End If
                                            filIIF.Refresh()
                                            If My.Computer.FileSystem.DirectoryExists(aPath) Then
                                                ' The trailing backslash is added only here, after
                                                ' filIIF.Path was already set from the unslashed
                                                ' folder.
                                                If Microsoft.VisualBasic.Right(aPath, 1) <> "\" Then aPath = aPath & "\"
                                                labIIFFolder.Text = aPath
                                                If FSW.EnableRaisingEvents Then
                                                    FSW.EnableRaisingEvents = False
                                                    FSW.Path = labIIFFolder.Text.Replace("\", IO.Path.DirectorySeparatorChar)
                                                    FSW.Filter = txtPattern.Text
                                                    lblMsg.Text = "Instant Montoring folder set to " & FSW.Path
                                                    FSW.NotifyFilter = IO.NotifyFilters.LastAccess Or IO.NotifyFilters.FileName Or IO.NotifyFilters.DirectoryName
                                                    FSW.EnableRaisingEvents = True
                                                    fnDebug(lblMsg.Text)
                                                End If
                                            End If
                                            Exit For
                                        End If
                                        Exit For
                                    End If
                                    Exit For
                                End If
                                Exit For
                            End If
                            Exit For
                        End If
                        Exit For
                    End If
                End If
            Next

        End With
LeaveSub:

        ' Both the normal path and the thisPV skip end here. txtQBPth is slash-terminated and
        ' copied into qbPth before returning True.
        With txtQBPth
            .Text = SlashAdd(txtQBPth.Text)
        End With
        qbPth = txtQBPth.Text
        Return True

ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Set QuickBooks Files Err=" & Ern & " " & Erd
        fnDebug(Msg)
        ' The two listed error numbers resume at the next statement. Any other error shows a
        ' critical message. Under MyTesting it stops and retries the failing line, and otherwise
        ' it calls CloseEnd and returns False.
        If Ern = -2147220725 Or Ern = 1030 Then Resume Next
        MsgBox(Msg, vbCritical, "IIFImporter")
        If MyTesting Then Stop : Resume

        CloseEnd()
    End Function
End Class
