''' <summary>
''' A settings form whose controls are filled from the ini file and written back through
''' SaveSettings. The first load, or a call to Logical_Form_Load, seeds a few defaults and runs
''' ReadIni. It then works out the connect timer and the price format from the loaded values and
''' sets iniRead so that later loads skip this block. The Close and Save buttons both raise
''' iniChanged before saving. Close and Return hide the form rather than close it, so the instance
''' and its flag stay alive between showings.
''' </summary>
Friend Class frmSettingsBase
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Guards the one-time defaults-and-ReadIni block that the Load handler and Logical_Form_Load
    ''' share.
    ''' </summary>
    Dim iniRead As Boolean
    Public optItemQuery As List(Of RadioButton)
    Public fraBase As List(Of GroupBox)
    Public nupLookBackDays As List(Of NumericUpDown)

    Private Sub AddHandlers()

    End Sub
    Private Sub PopulateListOFs()
        ' Each list is built from the designer control whose name ends in _0, and fraBase must
        ' exist before MakeFrameSameAs0 uses it.
        Call MakeCtlArray(Me._fraBase_0, fraBase)
        Call MakeCtlArray(Me._optItemQuery_0, optItemQuery)
        Call MakeCtlArray(Me._nupLookBackDays_0, nupLookBackDays)
        Call AddHandlers()
    End Sub
    Private Function DesignerExtension() As Boolean
        ' The window is shrunk to fit the primary screen before the control lists are built.
        If Me.Width > Screen.PrimaryScreen.Bounds.Width Then Me.Width = Screen.PrimaryScreen.Bounds.Width
        If Me.Height > Screen.PrimaryScreen.Bounds.Height Then Me.Height = Screen.PrimaryScreen.Bounds.Height
        Call PopulateListOFs()
        Call MakeFrameSameAs0(fraBase, "")

    End Function
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        iniChanged = True
        Call SaveSettings(Nothing, False, "", "", True, True, "")
        ' Hiding keeps this instance, its control values and iniRead for the next Show.
        Me.Hide()
    End Sub

    Private Sub cmdReturn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReturn.Click
        Me.Hide()
    End Sub

    Private Sub cmdSaveSettings_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveSettings.Click
        iniChanged = True
        Call SaveSettings(Nothing, False, "", "", True, True, "")
        lblMsg.Text = "Settings Saved"
    End Sub

    Private Sub frmSettingsBase_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim CacheOn As Boolean
        Dim I As Short
        If Not iniRead Then
            ' The combo defaults are set before ReadIni runs, so they are already in place when it
            ' reads into the form.
            Call CreateCtlCollection(Me, -3)
            cboQBConnectScreenSecs.Text = "5"
            cboExpirationDaysReset.SelectedIndex = 0
            cboFileNameDoneDays.Text = "90"
            Call ReadIni(Me, True, True, Nothing, False, "")
            ' Converts the seconds in the combo to milliseconds, so "5" gives 5000 and non-numeric
            ' text gives 0.
            FormQBConnectDist.QBConnectTimerVal = Val(Me.cboQBConnectScreenSecs.Text) * 1000
            ' Calls the validator directly to derive QBPriceDecs and FormatPrice from the loaded
            ' text; the handler never reads sender, so Nothing is fine.
            Call txtWordingPriceDecimals_Validating(Nothing, New System.ComponentModel.CancelEventArgs)
            iniRead = True
        End If
        Call DesignerExtension()
        SSTab1.SelectedIndex = 0
        lblCopyRight.Text = My.Application.Info.Copyright
        lblMsg.Text = ""
        CacheOn = chkCacheEnabled.Checked And Not MyTesting
        dtpCacheTransDaysBack.Value = CDate("01/01/1990")
        ' A blank box gives Val 0, which keeps 1990-01-01; a value of 30 subtracts 30 from today's
        ' OLE Automation date serial, giving the date 30 days ago.
        If Val(txtCacheTransDaysBack.Text) > 0 Then dtpCacheTransDaysBack.Value = DateTime.FromOADate(Today.ToOADate - Val(txtCacheTransDaysBack.Text))
        Call SetPVEnables(Me, ToolTip1, "for testing", True, False, False, "internal use")
        ' Tab pages are only removed when not in testing mode.
        If Not MyTesting Then Call RemoveTabPages(SSTab1, False)
        B = fraPerformanceLists.Visible
        I = I
    End Sub
    ''' <summary>
    ''' Runs the same one-time initialisation without showing the form, and always returns True.
    ''' </summary>
    Public Function Logical_Form_Load() As Boolean
        Dim I As Short
        If Not iniRead Then
            Call CreateCtlCollection(Me, -3)
            cboQBConnectScreenSecs.Text = "5"
            cboExpirationDaysReset.SelectedIndex = 0
            cboFileNameDoneDays.Text = "90"
            Call ReadIni(Me, True, True, Nothing, False, "")
            iniRead = True
            FormQBConnectDist.QBConnectTimerVal = Val(Me.cboQBConnectScreenSecs.Text) * 1000
            Call txtWordingPriceDecimals_Validating(Nothing, New System.ComponentModel.CancelEventArgs)
        End If

        dtpCacheTransDaysBack.Value = CDate("01/01/1990")
        If Val(txtCacheTransDaysBack.Text) > 0 Then dtpCacheTransDaysBack.Value = DateTime.FromOADate(Today.ToOADate - Val(txtCacheTransDaysBack.Text))
        If MainComplete Then
            ' Once MainComplete is set and thisPV is at most 1, the bypass and cache checkboxes
            ' are forced to fixed values, and the cache and performance frames and the second tab
            ' are hidden.
            If thisPV <= 1 Then
                chkBypassCustomerQuery.Checked = False
                chkBypassItemQuery.Checked = False
                chkBypassVendorQuery.Checked = True
                chkCacheTransReportEnabled.Checked = False
                chkCacheTransReportAutoLoad.Checked = False
                fraCacheTrans.Visible = False
                fraPerformanceLists.Visible = False
                SSTab1.TabPages(1).Visible = False

            End If

        End If
        B = fraPerformanceLists.Visible
        I = I
        Logical_Form_Load = True
    End Function

    Private Sub frmSettingsBase_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The Cancel flag is copied into a local so FormQueryUnload can change it, then written
        ' back to the event args.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        Call FormQueryUnload(Me, UnloadMode, Cancel)
        eventArgs.Cancel = Cancel
    End Sub

    Private Sub cmdTest2_Click(sender As Object, e As EventArgs) Handles cmdTest2.Click
        B = fraPerformanceLists.Visible
        L = L
        fraPerformanceLists.Visible = True
    End Sub

    Private Sub txtWordingPriceDecimals_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtWordingPriceDecimals.Validating
        Dim ErrMsg As String = ""
        txtWordingPriceDecimals.Text = Trim(txtWordingPriceDecimals.Text)
        ' A blank box falls back to 5, sets QBPriceDecs and FormatPrice to match, and
        ' returns.
        If txtWordingPriceDecimals.Text = "" Then
            txtWordingPriceDecimals.Text = "5"
            QBPriceDecs = 5
            ' Two fixed decimals plus optional ones, so 5 gives "0.00###".
            FormatPrice = "0.00" & New String("#"c, QBPriceDecs - 2)
            Exit Sub
        End If
        ' Accepts 2 to 10; on failure the Validating cancel keeps focus in the box and QBPriceDecs
        ' is left unchanged.
        If Not CheckNumerics(txtWordingPriceDecimals.Text, 2, 10, False, False, False, -5, False, ErrMsg) Then
            MsgBox("Invalid valie must be between 2-10 " & ErrMsg)
            e.Cancel = True
            Exit Sub
        End If
        QBPriceDecs = Val(txtWordingPriceDecimals.Text)
        ' For example, 10 gives "0.00########", two fixed and eight optional places.
        FormatPrice = "0.00" & New String("#"c, QBPriceDecs - 2)
        Exit Sub
    End Sub
End Class
