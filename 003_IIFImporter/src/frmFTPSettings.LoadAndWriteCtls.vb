' Persists part of the FTP settings form. Logical_Form_Load runs its setup once, guarded by
' iniRead: it builds the control collection, fills the selection-rule list, reads the INI settings
' and registers three controls in ControlCollection2Write. WriteCtlCollectionSub then saves each
' control in that collection as a Name=Text line in the control file. If the collection is still
' Nothing when writing, the control file is left empty.
Imports Interop
' Interop.Scripting
Imports System.IO
Imports BRIRORO.QBOV3Support
Imports MisaRel

Partial Public Class frmFTPSettings
   Inherits System.Windows.Forms.Form

   Public WithEvents optFTPDispRenameFileWithPrefix As System.Windows.Forms.RadioButton
   Public WithEvents txtFTPDispRenameFileWithPrefix As System.Windows.Forms.TextBox
   Public WithEvents optFTPDispRenameFileWithPrefixDT As System.Windows.Forms.RadioButton
   Public WithEvents optFTPDispRenameFileDont As System.Windows.Forms.RadioButton
   Public WithEvents optFTPDispRenameFile As System.Windows.Forms.RadioButton
   Public WithEvents optFTPDispDeleteFile As System.Windows.Forms.RadioButton
   Public WithEvents optFTPDispMoveToFolder As System.Windows.Forms.RadioButton
   Public WithEvents optFTPDispRenameFileDone As System.Windows.Forms.RadioButton
   Public WithEvents txtDispRenameFileWithExtension As System.Windows.Forms.TextBox
   Public WithEvents optFTPDispRenameFileTo As System.Windows.Forms.RadioButton
   Public WithEvents txtFTPSourceSelectionExtension As System.Windows.Forms.TextBox
   Public WithEvents cmdReturn As System.Windows.Forms.Button
   Public WithEvents cmdSaveSettings As System.Windows.Forms.Button
   Public WithEvents cmdClose As System.Windows.Forms.Button
   Public WithEvents cmdTest As System.Windows.Forms.Button

#Region "Public Data"
   ''' <summary>
   ''' The control file name, appended to CTLPath to form the full path that WriteCtlCollectionSub
   ''' writes.
   ''' </summary>
   Private Const CtlFN As String = "FTPControls.ctl"

#End Region

#Region "Private Data"

#End Region
   Public Function Logical_Form_Load() As Boolean

      Dim Frmc As Integer = 0, FnR As String = 0

      On Error GoTo Do_Error

      lstFTPFileIn.Items.Clear()

      ' The setup runs only once, so later calls skip re-reading the INI and rebuilding the
      ' collections.
      If iniRead = False Then

         CreateCtlCollection(Me, -3)
         Me.cboFTPSelectRule.Items.Clear()
         ' The blank first entry lets the rule combo show no rule selected.
         Me.cboFTPSelectRule.Items.Add("")
         Me.cboFTPSelectRule.Items.Add(FTPRuleMWFcon)
         ReadIni(Me, True, True, Nothing, False, "")
         iniRead = True

         ' The controls are keyed by name, so adding two controls with the same Name raises an
         ' error and jumps to Do_Error.
         ControlCollection2Write = New Collection  ' Specify the controls not written as they are using system dates
         Dim ctl As Control = dtpFTPSourceSelectionFromDateLast
         ControlCollection2Write.Add(ctl, ctl.Name, Nothing, Nothing)
         ctl = dtpFTPLastFile
         ControlCollection2Write.Add(ctl, ctl.Name, Nothing, Nothing)
         ctl = txtFTPLastFn
         ControlCollection2Write.Add(ctl, ctl.Name, Nothing, Nothing)

         If Not ReadCtlCollectionSub(Nothing) Then Frmc = Frmc
      End If

Exit_Precede:

      Return True

Do_Error:
      Ern = Err.Number
      Erd = Err.Description
      Msg = "Frm FTP Settings LFL Err=" & CStr(Ern) & " " & Erd

      ' In testing mode, Stop breaks into the debugger and Resume retries the line that failed.
      If MyTesting Then Stop : Resume
      ' The two reports differ only in the sixth argument.
      DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
      DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, True, False, True, True)
      CloseEnd("")

   End Function

   Private Sub cmdTest_Click(sender As System.Object, e As System.EventArgs) Handles cmdTest.Click

      Dim FndI As Integer = 0
      Dim myFnd As String = Nothing
      Stop

      Dim hold1 As String = ""
      RemoveSpecChar(Nothing, hold1)
   End Sub

   Public Function WriteCtlCollectionSub(Optional ByRef pOutReason As Object = Nothing) As Boolean

      '---------------------------------------------------------------------------------------------------
      'Purpose:    Write the Collection to an control text file name as given as under FTP
      'Assumptions:
      'Modification history:
      '---------------------------------------------------------------------------------------------------

      Dim CtlText As String = 0  ' This is the text contained on the controls in the text file
      ' FreeFile returns a file number not already in use, so this handle does not clash with
      ' other open files.
      Dim ctlFfn As Short = FreeFile()  ' the control file number

      On Error GoTo Do_Error

      TheFFN = CTLPath & CtlFN
      ' Output mode truncates the file, so each save replaces the whole file rather than appending
      ' to it.
      FileOpen(ctlFfn, TheFFN, OpenMode.Output)

      If Not ControlCollection2Write Is Nothing Then
         For Each CTL In ControlCollection2Write
            ' For example, a txtFTPLastFn whose text is abc.txt is written as the line
            ' txtFTPLastFn=abc.txt.
            CtlText = CTL.Name & "=" & CTL.Text
            PrintLine(ctlFfn, CtlText)
         Next
      Else
         fnDebug("Write Ctl Collection Sub - is nothing ", 5, False, True, True, False, "")
      End If

      FileClose(ctlFfn)

      Return True

Do_Error:
      Ern = Err.Number
      Erd = Err.Description
      Msg = "Write Ctl Collection Err=" & CStr(Ern) & " " & Erd

      If MyTesting Then Stop : Resume
      ' The error text goes back through pOutReason, and the function then returns its default
      ' False instead of True.
      pOutReason = Msg
      DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, True, False, True, True)

   End Function

End Class
