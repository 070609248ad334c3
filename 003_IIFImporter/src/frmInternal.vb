' Holds settings for the importer: it loads its values from the ini file once, saves them on
' request, and hides rather than closes. Both the Load handler and Logical_Form_Load run the same
' one-time setup, guarded by iniRead. That setup sizes the form, builds the checkbox list and
' wires the handlers, then calls ReadIni. Two of the build and load buttons run handlers that live
' on frmMain.
Option Strict Off
Option Explicit On


Imports DialogResult = System.Windows.Forms.DialogResult
Friend Class frmInternal
    Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Set only after ReadIni has run, so a later Load or Logical_Form_Load call skips setup and
    ''' does not reread the ini or add the handlers again.
    ''' </summary>
    Dim iniRead As Boolean 'local variable(s) to hold property value(s)
	
    Public chkBPAutoLUAlpha As List(Of CheckBox)
    Private Sub AddHandlers()
        For Each CHK In chkBPAutoLUAlpha
            AddHandler CHK.CheckStateChanged, AddressOf chkBPAutoLUAlpha_CheckStateChanged
        Next CHK
        ' These buttons' handlers stand in the main form.
        AddHandler cmdBillBuild.Click, AddressOf My.Forms.frmMain.cmdBillBuild_Click
        AddHandler cmdBillLoadFile.Click, AddressOf My.Forms.frmMain.cmdBillLoadFile_Click
        AddHandler cmdVendorCreditBuild.Click, AddressOf My.Forms.frmMain.cmdVendorCreditBuild_Click
        AddHandler cmdVendorCreditLoadFile.Click, AddressOf My.Forms.frmMain.cmdVendorCreditLoadFile_Click
    End Sub
    Private Sub PopulateListOFs()
        ' This keeps the form no larger than the primary screen in either dimension.
        If Me.Width > System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width Then
            Me.Width = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        End If
        If Me.Height > System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height Then
            Me.Height = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
        End If

        MakeCtlArray(_chkBPAutoLUAlpha_0, chkBPAutoLUAlpha, 2, Me)
        ' This must follow MakeCtlArray, because AddHandlers loops over chkBPAutoLUAlpha.
        AddHandlers()
    End Sub


    Private Sub cmdClose_Click() Handles cmdEnd.Click
        ' in case called if not primary form.
        ' so form function are executed separately when close form
        iniChanged = True
        Call SaveSettings(Nothing, False, "", "", True, True, "")
        ' The form is hidden, not disposed, so its controls and the iniRead flag persist for the
        ' next show.
        Me.Hide()
    End Sub

    Private Sub cmdQuit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQuit.Click
        Me.Hide()
    End Sub

    Private Sub frmInternal_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        FormQueryUnload(Me, UnloadMode, Cancel)
        ' FormQueryUnload may change Cancel, and copying it back lets that routine stop the close.
        eventArgs.Cancel = Cancel
    End Sub

    Private Sub cmdSaveSettings_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveSettings.Click
        iniChanged = True
        Call SaveSettings(Nothing, False, "", "", True, True, "")
        Me.lblMsg.Text = "Settings Saved"
    End Sub

    Private Sub frmInternal_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        If Not iniRead Then
            Call CreateCtlCollection(Me, -3)

            PopulateListOFs()

            ReadIni(Me, True, True, Nothing, False, "")
            iniRead = True
        End If
    End Sub
    Public Function Logical_Form_Load() As Boolean
        If Not iniRead Then
            Call CreateCtlCollection(Me, -3)

            PopulateListOFs()


            ReadIni(Me, True, True, Nothing, False, "")
            iniRead = True
            ' Unlike Load, this also copies the optVendLookUP state into B; the result is always
            ' True.
            B = FormInternal.optVendLookUP.Checked

        End If
        Return True
    End Function
    Private Sub chkBPAutoLUAlpha_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim Index As Short = GetIndex(eventSender)
        ' The handler assumes exactly two boxes, so index 1 gives OtherIndex 0. Checking one box
        ' unchecks the other, while unchecking a box leaves its partner unchanged.
        Dim OtherIndex As Short = IIf(Index = 0, 1, 0)
        If chkBPAutoLUAlpha(Index).CheckState = System.Windows.Forms.CheckState.Checked Then chkBPAutoLUAlpha(OtherIndex).CheckState = System.Windows.Forms.CheckState.Unchecked
    End Sub
    Private Sub Form_Terminate_Renamed()
        Me.Hide()
    End Sub
End Class
