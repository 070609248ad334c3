' Settings-form logic for folder monitoring and field validation. DoFolderMonitor selects files in
' the filIIF list, either all of them or one named file, and passes the selection to PreDoIt.
' While it runs, it swaps the monitoring stop option into the normal stop options and puts the
' user's choice back afterwards. The Validating handlers and CommonValidate check auto-increment
' start numbers, transaction-type translations, the dictionary file and the disposition folder.
' DoDispFolderBrowse points filIIF, the labels and a running FSW watcher at the folder or file the
' user picks. These routines share the form-level fields sAR, sarCnt, Msg and retB as scratch
' values.
Imports System.IO
Imports System.Math
Imports System.Threading
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Exception
Imports Scripting

Imports BRIRORO


Imports OAuthAppLib
Imports DevDefined.OAuth
Imports DevDefined.OAuth.Framework
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Friend Class frmMain
  Inherits System.Windows.Forms.Form
  ''' <summary>
  ''' Returns True only when the run finishes without an exception. pOutReason collects skipped
  ''' duplicates or the error text. DoingMonitorRun stays set for the whole run, and controls stay
  ''' disabled until the exit path.
  ''' </summary>
  Function DoFolderMonitor(Optional pFFn As String = "", Optional ByRef pOutReason As String = "") As Boolean

    ' pNLOCap remembers the stop option the user had chosen. If no option is checked it stays
    ' Nothing, and nothing is restored at the end.
    retB = 0 : pOutReason = "" : Dim pNLOCap As RadioButton
    Try
      Dim fL As Short, Msg As String
      Msg = "Do Folder Monitor Entered Cnt=" & filIIF.Items.Count & " FFn=" & pFFn
      Call fnDebug(Msg, 5, False, True, True, False, "")
      ' The full name of each file a run takes is recorded before the import runs (below), so a
      ' file already taken, also one that failed, is not taken again while this list lives.
      If chkFolderMonitorPreventDups.Checked Then
        If aIIFImporterM.MonitorFileNamesLO Is Nothing Then aIIFImporterM.MonitorFileNamesLO = New List(Of String)
      End If

      Call SetCtls(False) : filIIF.Refresh()
      aIIFImporterM.DoingMonitorRun = True

      ' The user's choice is saved first, because the next block overwrites it with the matching
      ' monitoring choice for the length of this run.
      If optStopOnAll.Checked Then
        pNLOCap = optStopOnAll
      ElseIf optStopOnError.Checked Then
        pNLOCap = optStopOnError
      ElseIf optStopOnWarning.Checked Then
        pNLOCap = optStopOnWarning
      ElseIf optStopOnNone.Checked Then
        pNLOCap = optStopOnNone
      End If

      If optStopOnNoneMonitoring.Checked Then
        optStopOnNone.Checked = True
      ElseIf optStopOnErrorMonitoring.Checked Then
        optStopOnError.Checked = True
      ElseIf optStopOnWarningMonitoring.Checked Then
        optStopOnWarning.Checked = True
      ElseIf optStopOnAlMonitoring.Checked Then
        optStopOnAll.Checked = True
      End If
      If filIIF.Items.Count > 0 Then
        For fL = 0 To filIIF.Items.Count - 1
          Select Case True
            ' An empty pFFn selects every listed file. Otherwise only the entry whose full path
            ' equals pFFn, ignoring case, is selected, and the loop stops at the first match. With
            ' Prevent Dups on, a file already taken is not selected.
            Case pFFn = "" OrElse UCase(pFFn) = UCase(filIIF.Path & "\" & filIIF.Items(fL))
              ' The duplicate list is keyed on folder path plus item name, so the same name in
              ' another folder is a different entry.
              Dim Taken As String = filIIF.Path & "\" & filIIF.Items(fL)
              If chkFolderMonitorPreventDups.Checked Then
                ' A skipped file adds its name to pOutReason and is left unselected. The loop
                ' moves on to the next entry.
                If aIIFImporterM.MonitorFileNamesLO.Contains(Taken) Then pOutReason &= "File Already done " & filIIF.Items(fL) & " " : Continue For
                aIIFImporterM.MonitorFileNamesLO.Add(Taken)
              End If
              filIIF.SetSelected(fL, True) : If pFFn <> "" Then Exit For
          End Select
        Next
        Call fnDebug("Do Folder Monitor Recheck Cnt=" & filIIF.SelectedItems.Count, 5, False, True, True, False, "")
        ' Msg is cleared before it is passed in. Nothing is imported when every candidate was
        ' skipped or did not match.
        If filIIF.SelectedItems.Count > 0 Then Msg = "" : Call PreDoIt(Msg)
      End If
      ' The user's stop option is restored only on the normal path. An exception before this line
      ' leaves the monitoring choice checked.
      If pNLOCap IsNot Nothing Then pNLOCap.Checked = True

      ' The result is False while controls are reset. It becomes True only if the status-message
      ' step also completes.
      DoFolderMonitor = False
      Call SetCtls(True)
      If Not chkFolderMonitoringActive.Checked Then lblMsg.Text = "Monitoring has been deactivated " & lblMsg.Text

      DoFolderMonitor = True
    Catch ex As Exception
      ' Err.Number, the inner exception message and the stack trace are joined into pOutReason,
      ' and the same text is sent to the error log.
      pOutReason = "Do Folder Monitor Err=" & Err.Number & " " & ex.Message
      If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
      If ex.StackTrace IsNot Nothing Then pOutReason = pOutReason & " " & ex.StackTrace
      If MyTesting Then Stop
      Call ErrLogHandling.DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & aIIFImporterM.TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
    End Try

' The normal path and the Catch both end here. Controls are re-enabled and the run flag is
' cleared on every exit, and the result stays False for an error.
fx:
    Call fnDebug("Do Folder Monitor Exit " & DoFolderMonitor & " " & pOutReason, 5, False, True, True, False, "")
    Call SetCtls(True)
    aIIFImporterM.DoingMonitorRun = False
    Exit Function
  End Function
  ''' <summary>
  ''' Requires a start number when auto-increment is checked. A fully numeric value passes. A mixed
  ''' value passes only if it ends in at least one digit, so "INV100" is accepted and "INV" is
  ''' refused.
  ''' </summary>
  Private Sub txtAutoIncInvoices_Validating(eventSender As System.Object, eventArgs As System.ComponentModel.CancelEventArgs) Handles txtAutoIncInvoices.Validating
    Dim Cancel As Boolean = eventArgs.Cancel
    Dim ll As Integer, aVal As String
    txtAutoIncInvoices.Text = Trim(txtAutoIncInvoices.Text)
    If chkAutoIncInvoices.Checked Then
      ' A blank value cancels focus change without showing a message box. Msg still receives the
      ' text.
      If Len(txtAutoIncInvoices.Text) = 0 Then
        Msg = "Auto Increment start number is blank"
        Cancel = True
      ElseIf Not IsNumeric(txtAutoIncInvoices.Text) Then
        ' This scans from the end for the last non-digit. "INV100" stops at 3 on the "V", leaving
        ' "100" as the trailing digits. Cancel is set only when the scan stops at the last
        ' character, so no trailing digits remain.
        aVal = txtAutoIncInvoices.Text : ll = Len(aVal)
        For ll = ll To 0 Step -1
          If Not IsNumeric(Mid(aVal, ll, 1)) Then Exit For
        Next ll
        If ll = Len(aVal) Then
          Cancel = True
          Msg = "Auto Increment start number is invalid"
          MsgBox(Msg, MsgBoxStyle.Information, "IIFImporter")
        End If
      End If
    End If
    ' Cancel starts from the incoming event value, so an earlier cancel is kept.
    eventArgs.Cancel = Cancel
  End Sub
  ''' <summary>
  ''' Same rules as the invoice start number, applied to the estimate field.
  ''' </summary>
  Private Sub txtAutoIncEstimates_Validating(eventSender As System.Object, eventArgs As System.ComponentModel.CancelEventArgs) Handles txtAutoIncEstimates.Validating
    Dim Cancel As Boolean = eventArgs.Cancel
    Dim ll As Integer, aVal As String
    txtAutoIncEstimates.Text = Trim(txtAutoIncEstimates.Text)
    If chkAutoIncEstimates.Checked Then
      If Len(txtAutoIncEstimates.Text) = 0 Then
        Msg = "Auto Increment start number is blank"
        Cancel = True
      ElseIf Not IsNumeric(txtAutoIncEstimates.Text) Then
        aVal = txtAutoIncEstimates.Text : ll = Len(aVal)
        For ll = ll To 0 Step -1
          If Not IsNumeric(Mid(aVal, ll, 1)) Then Exit For
        Next ll
        If ll = Len(aVal) Then
          Cancel = True
          Msg = "Auto Increment start number is invalid"
          MsgBox(Msg, MsgBoxStyle.Information, "IIFImporter")
        End If
      End If
    End If
    eventArgs.Cancel = Cancel
  End Sub
  ''' <summary>
  ''' Same rules as the invoice start number, applied to the sales receipt field.
  ''' </summary>
  Private Sub txtAutoIncSalesReceipts_Validating(eventSender As System.Object, eventArgs As System.ComponentModel.CancelEventArgs) Handles txtAutoIncSalesReceipts.Validating
    Dim Cancel As Boolean = eventArgs.Cancel
    Dim ll As Integer, aVal As String
    txtAutoIncSalesReceipts.Text = Trim(txtAutoIncSalesReceipts.Text)
    If chkAutoIncSalesReceipts.Checked Then
      If Len(txtAutoIncSalesReceipts.Text) = 0 Then
        Msg = "Auto Increment start number is blank"
        Cancel = True
      ElseIf Not IsNumeric(txtAutoIncSalesReceipts.Text) Then
        aVal = txtAutoIncSalesReceipts.Text : ll = Len(aVal)
        For ll = ll To 0 Step -1
          If Not IsNumeric(Mid(aVal, ll, 1)) Then Exit For
        Next ll
        If ll = Len(aVal) Then
          Cancel = True
          Msg = "Auto Increment start number is invalid"
          MsgBox(Msg, MsgBoxStyle.Information, "IIFImporter")
        End If
      End If
    End If
    eventArgs.Cancel = Cancel
  End Sub
  ''' <summary>
  ''' Same rules as the invoice start number, applied to the sales order field.
  ''' </summary>
  Private Sub txtAutoIncSalesOrders_Validating(eventSender As System.Object, eventArgs As System.ComponentModel.CancelEventArgs) Handles txtAutoIncSalesOrders.Validating
    Dim Cancel As Boolean = eventArgs.Cancel
    Dim ll As Integer, aVal As String
    txtAutoIncSalesOrders.Text = Trim(txtAutoIncSalesOrders.Text)
    If chkAutoIncSalesOrders.Checked Then
      If Len(txtAutoIncSalesOrders.Text) = 0 Then
        Msg = "Auto Increment start number is blank"
        Cancel = True
      ElseIf Not IsNumeric(txtAutoIncSalesOrders.Text) Then
        aVal = txtAutoIncSalesOrders.Text : ll = Len(aVal)
        For ll = ll To 0 Step -1
          If Not IsNumeric(Mid(aVal, ll, 1)) Then Exit For
        Next ll
        If ll = Len(aVal) Then
          Cancel = True
          Msg = "Auto Increment start number is invalid"
          MsgBox(Msg, MsgBoxStyle.Information, "IIFImporter")
        End If
      End If
    End If
    eventArgs.Cancel = Cancel
  End Sub
  ''' <summary>
  ''' Returns True only when every check passes. Each failure sets pOutReason and jumps to fx with
  ''' the result still False. With pReportErr False, failures are reported only through pOutReason.
  ''' </summary>
  Function CommonValidate(Optional ByRef pReportErr As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
    Dim resp As Boolean, kk As Integer, BB As Integer, bT1 As String, cT As String, dFldr As String
    ' Any runtime error goes to L1, which logs it and returns False.
    On Error GoTo L1
    With frmSettings
      ' Each non-empty "from" type must differ from its "to" type and must not appear again in a
      ' later row. For example, with from-types A, B, A, row 0 finds A again in row 2 and fails.
      If FormSettings.chkReplaceTransTypes.Checked Then
        BB = .cboTrnsTypeWas.Count
        For kk = 0 To FormSettings.cboTrnsTypeWas.Count - 1
          bT1 = FormSettings.cboTrnsTypeWas.Item(kk).Text
          If Len(bT1) > 0 Then
            cT = FormSettings.cboTrnsTypeTo.Item(kk).Text
            'If we have a translation we must be changing it
            If bT1 = cT Then
              Msg = "from/to trns type are the same " & .cboTrnsTypeWas.Item(kk).Text : pOutReason = Msg
              If pReportErr Then
                Call ErrLogHandling.DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, True, False, True, True) : GoTo fx
              Else
                GoTo fx
              End If
            Else
              ' Only later rows are scanned, because earlier pairs were already compared when
              ' their own row was the outer one.
              For BB = kk + 1 To FormSettings.cboTrnsTypeWas.Count - 1
                cT = FormSettings.cboTrnsTypeWas.Item(BB).Text
                If Len(cT) > 0 Then
                  If bT1 = cT Then
                    Msg = "Mutliple trns type are the same " & cT : pOutReason = Msg
                    If pReportErr Then
                      Call ErrLogHandling.DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, True, False, True, True) : GoTo fx
                    Else
                      GoTo fx
                    End If
                  End If
                End If
              Next BB
            End If
          End If
        Next kk
      End If

      ' %qbn% is replaced with the company name before the existence test, so a templated folder
      ' passes only when the substituted folder exists.
      If optDispMoveFile.Checked Then
        dFldr = FolderAddDefault(Replace(txtDispMoveToFolder.Text, "%qbn%", QBCompanyName))
        If Len(dFldr) = 0 OrElse Not My.Computer.FileSystem.DirectoryExists(dFldr) Then
          Msg = "File disposition set to move to folder but folder is blank or does not exists"
          If pReportErr Then retB = MsgBox(Msg, MsgBoxStyle.Information, Nothing)
          ' The settings tab holding the disposition options is brought forward so the user sees
          ' the failing field.
          SSTab1.SelectedIndex = 1
          If optDispMoveFile.Visible Then optDispMoveFile.Focus()
          pOutReason = Msg : GoTo fx
        End If
      End If
    End With

    CommonValidate = True
fx:
    Call fnDebug("Common Validate Exit " & CommonValidate & " " & pOutReason, 5, False, True, True, False, "")

    Exit Function
' The result is never set on this path, so an error returns False.
L1:
    Ern = Err.Number
    Erd = Err.Description

    Msg = "Common validate Err=" & Ern & " " & Erd
    If MyTesting Then
      Stop
      ' In testing, Resume re-runs the line that raised the error after the break.
      Resume
    End If
    Call ErrLogHandling.DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
    SkipSPLs = False

    Exit Function
  End Function
  ''' <summary>
  ''' Only checked once MainComplete is set and the dictionary option is on. A missing file cancels
  ''' leaving the field.
  ''' </summary>
  Private Sub txtCFDictFile_Validating(eventSender As System.Object, eventArgs As System.ComponentModel.CancelEventArgs) Handles txtCFDictFile.Validating
    Dim Cancel As Boolean = eventArgs.Cancel
    Dim bQFn As String
    txtCFDictFile.Text = Trim(txtCFDictFile.Text)
    bQFn = txtCFDictFile.Text
    If bQFn <> "" Then
      If MainComplete Then
        If chkCFUseDictionaryFile.Checked Then
          ' CheckFile returns True when the file is missing, so its result can be used directly as
          ' Cancel.
          Cancel = CheckFile(bQFn)
          If Cancel Then MsgBox("CustFld dictionary file not found " & vbNewLine & bQFn, MsgBoxStyle.OkOnly, Nothing)
        End If
      End If
    End If
    eventArgs.Cancel = Cancel
  End Sub
  ''' <summary>
  ''' Runs the same existence check as the Validating handler, but a check-state change cannot be
  ''' cancelled, so it only warns.
  ''' </summary>
  Private Sub chkCFUseDictionaryFile_CheckStateChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles chkCFUseDictionaryFile.CheckStateChanged
    Dim bQFn As String, notUsed As Boolean
    txtCFDictFile.Text = Trim(txtCFDictFile.Text)
    bQFn = txtCFDictFile.Text
    If bQFn <> "" Then
      If MainComplete Then
        If chkCFUseDictionaryFile.Checked Then
          notUsed = CheckFile(bQFn)
          If notUsed Then MsgBox("CustFld dictionary file not found " & vbNewLine & bQFn, MsgBoxStyle.OkOnly, Nothing)
        End If
      End If
    End If
  End Sub
  ''' <summary>
  ''' Returns True when the file does not exist. A bare name such as "dict.txt" splits into one
  ''' part, so it is looked up under ProdPath. "C:\d\dict.txt" is used as given.
  ''' </summary>
  Private Function CheckFile(ByRef pFn As Object) As Boolean
    Dim aa As String
    aa = CStr(pFn)
    'Are we file name only?
    sAR = Split(aa, "\")
    sarCnt = UBound(sAR)
    If sarCnt < 1 Then aa = ProdPath & aa
    If Not My.Computer.FileSystem.FileExists(aa) Then CheckFile = True
  End Function
  Private Sub txtDispMoveToFolder_DoubleClick(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtDispMoveToFolder.DoubleClick
    Using fbd As New System.Windows.Forms.FolderBrowserDialog
      fbd.SelectedPath = txtDispMoveToFolder.Text
      ' Forward slashes in the chosen path are changed to backslashes so the path matches the
      ' backslash splitting used elsewhere.
      If fbd.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then txtDispMoveToFolder.Text = fbd.SelectedPath.Replace("/", "\")
    End Using
  End Sub
  ''' <summary>
  ''' Without pInitFolder, browsing starts at labIIFFolder. A multi-file pick selects each file and
  ''' imports at once. A single file instead retargets the folder, the pattern and a running
  ''' watcher.
  ''' </summary>
  Sub DoDispFolderBrowse(Optional ByVal pInitFolder As String = "", Optional ByRef pOutReason As String = "")

    Dim i As Integer, iPath As String, fFn As String, FoundIt As Boolean
    Dim dirs As String()

    pOutReason = "" : retB = 0

    Try
      Call fnDebug("Do Disp Folder Browse Entry " & " pInitFolder=" & pInitFolder & " ,lblNavigateFolderName=" & lblNavigateFolderName.Text & " filIIF=" & filIIF.Text & " labIIFFolder=" & labIIFFolder.Text, 5, False, True, True, False, "")

      ' Before form start-up completes, nothing is browsed and only the exit log is written.
      If Not MainComplete Then pOutReason = "Not maincomplete" : GoTo fx
      If pInitFolder = "" Then iPath = labIIFFolder.Text Else iPath = pInitFolder
      Call fnDebug("Do Disp Folder Browse doing browse " & " pInitFolder=" & iPath, 5, False, True, True, False, "")

      If DoBrowse(iPath, "", fFn, "", 1, dirs, thisPV >= 2, pOutReason) Then
        If dirs IsNot Nothing AndAlso dirs.Length > 1 Then
          'Most common case we selected the main folder
          sAR = fFn.Split("\")
          ' Dropping the last element turns a file path into its folder. For example,
          ' "C:\In\a.iif" becomes "C:\In".
          ReDim Preserve sAR(0 To sAR.Length - 2)
          iPath = Join(sAR, "\")
          lblNavigateFolderName.Text = iPath : labIIFFolder.Text = iPath
          'Reset the path
          filIIF.Path = iPath

          For Each fFn In dirs
            If fFn <> "" Then
              sAR = Split(fFn, "\")

              ' Each returned entry is matched by file name only, against the list now showing
              ' that folder.
              filIIF.SelectedItem = sAR.Last
            End If
          Next
          If filIIF.SelectedIndices.Count > 0 Then
            If Not PreDoIt("") Then GoTo fx
          End If

        ElseIf InStr(labIIFFolder.Text, "*") = 0 AndAlso Len(fFn) > 0 Then
          Dim xAR() As String, xn As Integer, fAR() As String, fIdx As Integer
          ' For "C:\In\a.b.iif", clearing the last part joins back to "C:\In\" with a trailing
          ' backslash. fAR is "a", "b", "iif", so Fn is "a.b.iif" and fIdx points at "iif".
          xAR = Split(fFn, "\") : xn = UBound(xAR) : fAR = Split(xAR(xn), ".") : fIdx = UBound(fAR) : xAR(xn) = ""
          Fn = Join(fAR, ".")

          labIIFFolder.Text = Join(xAR, "\")

          ' The watcher is updated only if it is already raising events. It is stopped while its
          ' path, filter and notify flags change, then restarted.
          If FSW.EnableRaisingEvents Then
            FSW.EnableRaisingEvents = False
            FSW.Path = labIIFFolder.Text.Replace("\", IO.Path.DirectorySeparatorChar)
            FSW.Filter = txtPattern.Text
            lblMsg.Text = "Instant Montoring folder set to " & FSW.Path
            FSW.NotifyFilter = NotifyFilters.FileName Or NotifyFilters.DirectoryName Or NotifyFilters.LastAccess
            FSW.EnableRaisingEvents = True
            Call fnDebug(lblMsg.Text, 5, False, True, True, False, "")
          End If

          filIIF.Path = labIIFFolder.Text : Call Me.Refresh() : filIIF.Refresh()

          ' The pattern becomes the picked file's extension. For "a.b.iif" that is "*.iif".
          txtPattern.Text = "*." & fAR(fIdx) : filIIF.Pattern = txtPattern.Text

          'Get the list box to contain just this file name.

          For i = 0 To filIIF.Items.Count - 1
            If filIIF.Items(i) = Fn Then filIIF.SetSelected(i, True) : Exit For
          Next
          'end of finding and setting user indicated file name.

          labIIFFolder.Text = filIIF.Path & "\"

          ' Repeated because the earlier update ran before txtPattern changed. This pass gives the
          ' watcher the new pattern and the re-read folder path.
          If FSW.EnableRaisingEvents Then
            FSW.EnableRaisingEvents = False
            FSW.Path = labIIFFolder.Text.Replace("\", IO.Path.DirectorySeparatorChar)
            FSW.Filter = txtPattern.Text
            lblMsg.Text = "Instant Montoring folder set to " & FSW.Path
            FSW.NotifyFilter = NotifyFilters.FileName Or NotifyFilters.DirectoryName Or NotifyFilters.LastAccess
            FSW.EnableRaisingEvents = True
            Call fnDebug(lblMsg.Text, 5, False, True, True, False, "")
          End If

          ' FoundIt is set only on this single-file branch. The multi-file branch logs False even
          ' when it imported.
          Pth = labIIFFolder.Text : Call Me.Refresh() : FoundIt = True

        End If
      End If
    Catch ex As Exception
      pOutReason = "Do Disp Folder Browse Err=" & Err.Number & " " & ex.Message
      If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
      If ex.StackTrace IsNot Nothing Then pOutReason = pOutReason & " " & ex.StackTrace
      If MyTesting Then Stop
      Call ErrLogHandling.DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & aIIFImporterM.TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
    End Try

fx: Call fnDebug("Do Disp Folder Browse Exit " & CStr(FoundIt) & " " & pOutReason & " lblNavigateFolderName=" & lblNavigateFolderName.Text & " filIIF=" & filIIF.Text & " labIIFFolder=" & labIIFFolder.Text, 5, False, True, True, False, "")

  End Sub
  ''' <summary>
  ''' A blank folder is allowed. A bare name is placed under ProdPath, and a trailing slash is added
  ''' before the existence tests.
  ''' </summary>
  Private Sub txtDispMoveToFolder_Validating(eventSender As System.Object, eventArgs As System.ComponentModel.CancelEventArgs) Handles txtDispMoveToFolder.Validating
    Dim Cancel As Boolean = eventArgs.Cancel
    Dim folderName As String
    txtDispMoveToFolder.Text = Trim(txtDispMoveToFolder.Text)
    folderName = txtDispMoveToFolder.Text
    If Len(folderName) <> 0 Then 'May be blank depending on user choice - the kill empty file option application wide - we must still allow for a null input here.
      sAR = Split(folderName, "\")
      sarCnt = UBound(sAR)
      ' One element after splitting means no backslash, for example "Done" becomes ProdPath &
      ' "Done".
      If sarCnt = 0 Then folderName = ProdPath & folderName
      folderName = SlashAdd(folderName)
      If optDispMoveFile.Checked Then
        ' With the move option on, a path containing %qbn% is not tested here once a company name
        ' is known. CommonValidate tests it after substitution.
        If QBCompanyName = "" OrElse InStr(folderName, "%qbn%") = 0 Then
          If Not My.Computer.FileSystem.DirectoryExists(folderName) Then
            Msg = folderName & " does not exists"
            retB = MsgBox(Msg, MsgBoxStyle.Information, Nothing)
            Cancel = True
          End If
        End If
      Else
        ' With the move option off, the token is substituted first, and the resulting folder must
        ' exist.
        folderName = Replace(folderName, "%qbn%", QBCompanyName)
        If Not My.Computer.FileSystem.DirectoryExists(folderName) Then
          Msg = folderName & " does not exists"
          retB = MsgBox(Msg, MsgBoxStyle.Information, Nothing)
          Cancel = True
        End If
      End If
    End If
    eventArgs.Cancel = Cancel
  End Sub

End Class
