<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmInternal
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			Static fTerminateCalled As Boolean
			If Not fTerminateCalled Then
				Form_Terminate_Renamed()
				fTerminateCalled = True
			End If
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdQuit As System.Windows.Forms.Button
	Public WithEvents cmdSaveSettings As System.Windows.Forms.Button
	Public WithEvents cmdEnd As System.Windows.Forms.Button
	Public WithEvents chkInuitAsked As System.Windows.Forms.CheckBox
	Public WithEvents chkClearFlagIgnore As System.Windows.Forms.CheckBox
	Public WithEvents optTrnsBoth As System.Windows.Forms.RadioButton
	Public WithEvents optTrnsAlpha As System.Windows.Forms.RadioButton
	Public WithEvents optTrnsNumeric As System.Windows.Forms.RadioButton
	Public WithEvents fraTransIDTypes As System.Windows.Forms.GroupBox
	Public WithEvents cmdVendorCreditLoadFile As System.Windows.Forms.Button
	Public WithEvents cmdVendorCreditBuild As System.Windows.Forms.Button
	Public WithEvents cmdBillBuild As System.Windows.Forms.Button
	Public WithEvents cmdBillLoadFile As System.Windows.Forms.Button
	Public WithEvents cmdFixDueDate As System.Windows.Forms.Button
	Public WithEvents cmdTest As System.Windows.Forms.Button
	Public WithEvents cboSort As System.Windows.Forms.ComboBox
	Public WithEvents Timer1 As System.Windows.Forms.Timer
	Public WithEvents filFind As Microsoft.VisualBasic.Compatibility.VB6.FileListBox
	Public WithEvents chkSysFileObjDontNew As System.Windows.Forms.CheckBox
	Public WithEvents _fraBase_0 As System.Windows.Forms.GroupBox
    Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents chkDynamicDLM As System.Windows.Forms.CheckBox
	Public WithEvents chkRPAutoLUAlpha As System.Windows.Forms.CheckBox
	Public WithEvents chkRPAAifErr As System.Windows.Forms.CheckBox
	Public WithEvents optDoAutoApply As System.Windows.Forms.RadioButton
	Public WithEvents optCustLookUP As System.Windows.Forms.RadioButton
	Public WithEvents optAlphaLookUp As System.Windows.Forms.RadioButton
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents optVendLookUP As System.Windows.Forms.RadioButton
	Public WithEvents optBPUseRefNo As System.Windows.Forms.RadioButton
	Public WithEvents Frame11 As System.Windows.Forms.GroupBox
	Public WithEvents chkBPMakeJEforUnApplied As System.Windows.Forms.CheckBox
	Public WithEvents _chkBPAutoLUAlpha_1 As System.Windows.Forms.CheckBox
	Public WithEvents _chkBPAutoLUAlpha_0 As System.Windows.Forms.CheckBox
	Public WithEvents chkBPNegPayWriteAndIgnore As System.Windows.Forms.CheckBox
	Public WithEvents fraBPApply As System.Windows.Forms.GroupBox
	Public WithEvents chkTaxesUseOldLine As System.Windows.Forms.CheckBox
	Public WithEvents chkDontAskAgainAccountQueryWarning As System.Windows.Forms.CheckBox
	Public WithEvents chkDontUseIncludedElements As System.Windows.Forms.CheckBox
	Public WithEvents chkDontUseParseCSV As System.Windows.Forms.CheckBox
	Public WithEvents chkDynamicNdxARs As System.Windows.Forms.CheckBox
	Public WithEvents chkIgnoreNoMatchInvoiceBill As System.Windows.Forms.CheckBox
	Public WithEvents chkTryOtherSPLsIf As System.Windows.Forms.CheckBox
    Public WithEvents chkDisplayInQB As System.Windows.Forms.CheckBox
    Public WithEvents _fraBase_1 As System.Windows.Forms.GroupBox
    Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents _fraBase_2 As System.Windows.Forms.GroupBox
    Public WithEvents _SSTab1_TabPage2 As System.Windows.Forms.TabPage
	Public WithEvents SSTab1 As System.Windows.Forms.TabControl
	Public WithEvents lblMsg As System.Windows.Forms.Label
    Public WithEvents lblCopyRight As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.fraTransIDTypes = New System.Windows.Forms.GroupBox()
        Me.optTrnsBoth = New System.Windows.Forms.RadioButton()
        Me.optTrnsAlpha = New System.Windows.Forms.RadioButton()
        Me.optTrnsNumeric = New System.Windows.Forms.RadioButton()
        Me.cmdVendorCreditLoadFile = New System.Windows.Forms.Button()
        Me.cmdVendorCreditBuild = New System.Windows.Forms.Button()
        Me.cmdBillBuild = New System.Windows.Forms.Button()
        Me.cmdBillLoadFile = New System.Windows.Forms.Button()
        Me.cmdFixDueDate = New System.Windows.Forms.Button()
        Me.chkRPAutoLUAlpha = New System.Windows.Forms.CheckBox()
        Me.chkRPAAifErr = New System.Windows.Forms.CheckBox()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.optDoAutoApply = New System.Windows.Forms.RadioButton()
        Me.optCustLookUP = New System.Windows.Forms.RadioButton()
        Me.optAlphaLookUp = New System.Windows.Forms.RadioButton()
        Me.fraBPApply = New System.Windows.Forms.GroupBox()
        Me.chkBPMakeJEforUnApplied = New System.Windows.Forms.CheckBox()
        Me._chkBPAutoLUAlpha_1 = New System.Windows.Forms.CheckBox()
        Me._chkBPAutoLUAlpha_0 = New System.Windows.Forms.CheckBox()
        Me.chkBPNegPayWriteAndIgnore = New System.Windows.Forms.CheckBox()
        Me.chkDontUseIncludedElements = New System.Windows.Forms.CheckBox()
        Me.chkDynamicNdxARs = New System.Windows.Forms.CheckBox()
        Me.chkDisplayInQB = New System.Windows.Forms.CheckBox()
        Me.chkBPBillNoAfter = New System.Windows.Forms.CheckBox()
        Me.txtBPBillAfter = New System.Windows.Forms.TextBox()
        Me.cmdQuit = New System.Windows.Forms.Button()
        Me.cmdSaveSettings = New System.Windows.Forms.Button()
        Me.cmdEnd = New System.Windows.Forms.Button()
        Me.SSTab1 = New System.Windows.Forms.TabControl()
        Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me._fraBase_0 = New System.Windows.Forms.GroupBox()
        Me.chkDoneUseNewSubItemAddCode = New System.Windows.Forms.CheckBox()
        Me.chkDontDoSpecial = New System.Windows.Forms.CheckBox()
        Me.chkDontUseQBEnglishMsg = New System.Windows.Forms.CheckBox()
        Me.chkInuitAsked = New System.Windows.Forms.CheckBox()
        Me.chkClearFlagIgnore = New System.Windows.Forms.CheckBox()
        Me.cmdTest = New System.Windows.Forms.Button()
        Me.cboSort = New System.Windows.Forms.ComboBox()
        Me.filFind = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox()
        Me.chkSysFileObjDontNew = New System.Windows.Forms.CheckBox()
        Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me._fraBase_1 = New System.Windows.Forms.GroupBox()
        Me.chkDynamicDLM = New System.Windows.Forms.CheckBox()
        Me.Frame11 = New System.Windows.Forms.GroupBox()
        Me.optVendLookUP = New System.Windows.Forms.RadioButton()
        Me.optBPUseRefNo = New System.Windows.Forms.RadioButton()
        Me.chkTaxesUseOldLine = New System.Windows.Forms.CheckBox()
        Me.chkDontAskAgainAccountQueryWarning = New System.Windows.Forms.CheckBox()
        Me.chkDontUseParseCSV = New System.Windows.Forms.CheckBox()
        Me.chkIgnoreNoMatchInvoiceBill = New System.Windows.Forms.CheckBox()
        Me.chkTryOtherSPLsIf = New System.Windows.Forms.CheckBox()
        Me._SSTab1_TabPage2 = New System.Windows.Forms.TabPage()
        Me._fraBase_2 = New System.Windows.Forms.GroupBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.lblCopyRight = New System.Windows.Forms.Label()
        Me.fraTransIDTypes.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.fraBPApply.SuspendLayout()
        Me.SSTab1.SuspendLayout()
        Me._SSTab1_TabPage0.SuspendLayout()
        Me._fraBase_0.SuspendLayout()
        Me._SSTab1_TabPage1.SuspendLayout()
        Me._fraBase_1.SuspendLayout()
        Me.Frame11.SuspendLayout()
        Me._SSTab1_TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraTransIDTypes
        '
        Me.fraTransIDTypes.BackColor = System.Drawing.SystemColors.Control
        Me.fraTransIDTypes.Controls.Add(Me.optTrnsBoth)
        Me.fraTransIDTypes.Controls.Add(Me.optTrnsAlpha)
        Me.fraTransIDTypes.Controls.Add(Me.optTrnsNumeric)
        Me.fraTransIDTypes.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTransIDTypes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTransIDTypes.Location = New System.Drawing.Point(32, 72)
        Me.fraTransIDTypes.Name = "fraTransIDTypes"
        Me.fraTransIDTypes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraTransIDTypes.Size = New System.Drawing.Size(161, 81)
        Me.fraTransIDTypes.TabIndex = 44
        Me.fraTransIDTypes.TabStop = False
        Me.fraTransIDTypes.Text = "ID Types to do (Not used)"
        Me.ToolTip1.SetToolTip(Me.fraTransIDTypes, "for testing")
        Me.fraTransIDTypes.Visible = False
        '
        'optTrnsBoth
        '
        Me.optTrnsBoth.BackColor = System.Drawing.SystemColors.Control
        Me.optTrnsBoth.Cursor = System.Windows.Forms.Cursors.Default
        Me.optTrnsBoth.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTrnsBoth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTrnsBoth.Location = New System.Drawing.Point(8, 80)
        Me.optTrnsBoth.Name = "optTrnsBoth"
        Me.optTrnsBoth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optTrnsBoth.Size = New System.Drawing.Size(57, 17)
        Me.optTrnsBoth.TabIndex = 47
        Me.optTrnsBoth.TabStop = True
        Me.optTrnsBoth.Tag = "optTrnsBoth"
        Me.optTrnsBoth.Text = "Both"
        Me.optTrnsBoth.UseVisualStyleBackColor = False
        '
        'optTrnsAlpha
        '
        Me.optTrnsAlpha.BackColor = System.Drawing.SystemColors.Control
        Me.optTrnsAlpha.Cursor = System.Windows.Forms.Cursors.Default
        Me.optTrnsAlpha.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTrnsAlpha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTrnsAlpha.Location = New System.Drawing.Point(8, 32)
        Me.optTrnsAlpha.Name = "optTrnsAlpha"
        Me.optTrnsAlpha.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optTrnsAlpha.Size = New System.Drawing.Size(65, 17)
        Me.optTrnsAlpha.TabIndex = 46
        Me.optTrnsAlpha.TabStop = True
        Me.optTrnsAlpha.Tag = "optTrnsAlpha"
        Me.optTrnsAlpha.Text = "Alpha"
        Me.optTrnsAlpha.UseVisualStyleBackColor = False
        '
        'optTrnsNumeric
        '
        Me.optTrnsNumeric.BackColor = System.Drawing.SystemColors.Control
        Me.optTrnsNumeric.Checked = True
        Me.optTrnsNumeric.Cursor = System.Windows.Forms.Cursors.Default
        Me.optTrnsNumeric.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTrnsNumeric.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTrnsNumeric.Location = New System.Drawing.Point(8, 16)
        Me.optTrnsNumeric.Name = "optTrnsNumeric"
        Me.optTrnsNumeric.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optTrnsNumeric.Size = New System.Drawing.Size(57, 17)
        Me.optTrnsNumeric.TabIndex = 45
        Me.optTrnsNumeric.TabStop = True
        Me.optTrnsNumeric.Tag = "optTrnsNumeric"
        Me.optTrnsNumeric.Text = "Nums"
        Me.optTrnsNumeric.UseVisualStyleBackColor = False
        '
        'cmdVendorCreditLoadFile
        '
        Me.cmdVendorCreditLoadFile.BackColor = System.Drawing.SystemColors.Control
        Me.cmdVendorCreditLoadFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdVendorCreditLoadFile.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVendorCreditLoadFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdVendorCreditLoadFile.Location = New System.Drawing.Point(216, 176)
        Me.cmdVendorCreditLoadFile.Name = "cmdVendorCreditLoadFile"
        Me.cmdVendorCreditLoadFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdVendorCreditLoadFile.Size = New System.Drawing.Size(57, 41)
        Me.cmdVendorCreditLoadFile.TabIndex = 43
        Me.cmdVendorCreditLoadFile.Text = "Load Vendor Credit File"
        Me.ToolTip1.SetToolTip(Me.cmdVendorCreditLoadFile, "(For Testing Only)")
        Me.cmdVendorCreditLoadFile.UseVisualStyleBackColor = False
        '
        'cmdVendorCreditBuild
        '
        Me.cmdVendorCreditBuild.BackColor = System.Drawing.SystemColors.Control
        Me.cmdVendorCreditBuild.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdVendorCreditBuild.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVendorCreditBuild.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdVendorCreditBuild.Location = New System.Drawing.Point(216, 120)
        Me.cmdVendorCreditBuild.Name = "cmdVendorCreditBuild"
        Me.cmdVendorCreditBuild.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdVendorCreditBuild.Size = New System.Drawing.Size(57, 41)
        Me.cmdVendorCreditBuild.TabIndex = 42
        Me.cmdVendorCreditBuild.Text = "Create Vendor Creditl File"
        Me.ToolTip1.SetToolTip(Me.cmdVendorCreditBuild, "(For Testing Only)")
        Me.cmdVendorCreditBuild.UseVisualStyleBackColor = False
        '
        'cmdBillBuild
        '
        Me.cmdBillBuild.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBillBuild.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBillBuild.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBillBuild.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBillBuild.Location = New System.Drawing.Point(216, 32)
        Me.cmdBillBuild.Name = "cmdBillBuild"
        Me.cmdBillBuild.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBillBuild.Size = New System.Drawing.Size(65, 57)
        Me.cmdBillBuild.TabIndex = 41
        Me.cmdBillBuild.Text = "Create Bill AND Vendor Credit File"
        Me.ToolTip1.SetToolTip(Me.cmdBillBuild, "(For Testing Only)")
        Me.cmdBillBuild.UseVisualStyleBackColor = False
        '
        'cmdBillLoadFile
        '
        Me.cmdBillLoadFile.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBillLoadFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBillLoadFile.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBillLoadFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBillLoadFile.Location = New System.Drawing.Point(408, 48)
        Me.cmdBillLoadFile.Name = "cmdBillLoadFile"
        Me.cmdBillLoadFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBillLoadFile.Size = New System.Drawing.Size(57, 33)
        Me.cmdBillLoadFile.TabIndex = 40
        Me.cmdBillLoadFile.Text = "Load Bill File"
        Me.ToolTip1.SetToolTip(Me.cmdBillLoadFile, "(For Testing Only)")
        Me.cmdBillLoadFile.UseVisualStyleBackColor = False
        '
        'cmdFixDueDate
        '
        Me.cmdFixDueDate.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFixDueDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFixDueDate.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFixDueDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFixDueDate.Location = New System.Drawing.Point(400, 136)
        Me.cmdFixDueDate.Name = "cmdFixDueDate"
        Me.cmdFixDueDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFixDueDate.Size = New System.Drawing.Size(73, 33)
        Me.cmdFixDueDate.TabIndex = 39
        Me.cmdFixDueDate.Text = "Test Fix Due Date"
        Me.ToolTip1.SetToolTip(Me.cmdFixDueDate, "(For Testing Only)")
        Me.cmdFixDueDate.UseVisualStyleBackColor = False
        Me.cmdFixDueDate.Visible = False
        '
        'chkRPAutoLUAlpha
        '
        Me.chkRPAutoLUAlpha.BackColor = System.Drawing.SystemColors.Control
        Me.chkRPAutoLUAlpha.Checked = True
        Me.chkRPAutoLUAlpha.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRPAutoLUAlpha.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRPAutoLUAlpha.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRPAutoLUAlpha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRPAutoLUAlpha.Location = New System.Drawing.Point(16, 40)
        Me.chkRPAutoLUAlpha.Name = "chkRPAutoLUAlpha"
        Me.chkRPAutoLUAlpha.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRPAutoLUAlpha.Size = New System.Drawing.Size(113, 25)
        Me.chkRPAutoLUAlpha.TabIndex = 25
        Me.chkRPAutoLUAlpha.Tag = "chkRPAutoLUAlpha"
        Me.chkRPAutoLUAlpha.Text = "RP Auto LU Alpha"
        Me.ToolTip1.SetToolTip(Me.chkRPAutoLUAlpha, "(For Testing Only)")
        Me.chkRPAutoLUAlpha.UseVisualStyleBackColor = False
        Me.chkRPAutoLUAlpha.Visible = False
        '
        'chkRPAAifErr
        '
        Me.chkRPAAifErr.BackColor = System.Drawing.SystemColors.Control
        Me.chkRPAAifErr.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRPAAifErr.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRPAAifErr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRPAAifErr.Location = New System.Drawing.Point(16, 64)
        Me.chkRPAAifErr.Name = "chkRPAAifErr"
        Me.chkRPAAifErr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRPAAifErr.Size = New System.Drawing.Size(113, 25)
        Me.chkRPAAifErr.TabIndex = 24
        Me.chkRPAAifErr.Tag = "chkRPAAifErr"
        Me.chkRPAAifErr.Text = "RP Auto Apply If Err"
        Me.ToolTip1.SetToolTip(Me.chkRPAAifErr, "for testing")
        Me.chkRPAAifErr.UseVisualStyleBackColor = False
        Me.chkRPAAifErr.Visible = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.optDoAutoApply)
        Me.Frame1.Controls.Add(Me.optCustLookUP)
        Me.Frame1.Controls.Add(Me.optAlphaLookUp)
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 128)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(193, 129)
        Me.Frame1.TabIndex = 20
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Payments"
        Me.ToolTip1.SetToolTip(Me.Frame1, "(For Testing Only)")
        Me.Frame1.Visible = False
        '
        'optDoAutoApply
        '
        Me.optDoAutoApply.BackColor = System.Drawing.SystemColors.Control
        Me.optDoAutoApply.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDoAutoApply.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDoAutoApply.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDoAutoApply.Location = New System.Drawing.Point(8, 56)
        Me.optDoAutoApply.Name = "optDoAutoApply"
        Me.optDoAutoApply.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDoAutoApply.Size = New System.Drawing.Size(161, 17)
        Me.optDoAutoApply.TabIndex = 23
        Me.optDoAutoApply.TabStop = True
        Me.optDoAutoApply.Tag = "optDoAutoApply"
        Me.optDoAutoApply.Text = "DoAutoApply (use but is dup)"
        Me.optDoAutoApply.UseVisualStyleBackColor = False
        '
        'optCustLookUP
        '
        Me.optCustLookUP.BackColor = System.Drawing.SystemColors.Control
        Me.optCustLookUP.Checked = True
        Me.optCustLookUP.Cursor = System.Windows.Forms.Cursors.Default
        Me.optCustLookUP.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCustLookUP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCustLookUP.Location = New System.Drawing.Point(8, 40)
        Me.optCustLookUP.Name = "optCustLookUP"
        Me.optCustLookUP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCustLookUP.Size = New System.Drawing.Size(113, 13)
        Me.optCustLookUP.TabIndex = 22
        Me.optCustLookUP.TabStop = True
        Me.optCustLookUP.Tag = "optCustLookUP"
        Me.optCustLookUP.Text = "Cust Look UP"
        Me.optCustLookUP.UseVisualStyleBackColor = False
        '
        'optAlphaLookUp
        '
        Me.optAlphaLookUp.BackColor = System.Drawing.SystemColors.Control
        Me.optAlphaLookUp.Cursor = System.Windows.Forms.Cursors.Default
        Me.optAlphaLookUp.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAlphaLookUp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAlphaLookUp.Location = New System.Drawing.Point(8, 16)
        Me.optAlphaLookUp.Name = "optAlphaLookUp"
        Me.optAlphaLookUp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optAlphaLookUp.Size = New System.Drawing.Size(145, 21)
        Me.optAlphaLookUp.TabIndex = 21
        Me.optAlphaLookUp.TabStop = True
        Me.optAlphaLookUp.Tag = "optAlphaLookUp"
        Me.optAlphaLookUp.Text = "Alpha Look Up Ref num (not used)"
        Me.optAlphaLookUp.UseVisualStyleBackColor = False
        '
        'fraBPApply
        '
        Me.fraBPApply.BackColor = System.Drawing.SystemColors.Control
        Me.fraBPApply.Controls.Add(Me.chkBPMakeJEforUnApplied)
        Me.fraBPApply.Controls.Add(Me._chkBPAutoLUAlpha_1)
        Me.fraBPApply.Controls.Add(Me._chkBPAutoLUAlpha_0)
        Me.fraBPApply.Controls.Add(Me.chkBPNegPayWriteAndIgnore)
        Me.fraBPApply.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraBPApply.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraBPApply.Location = New System.Drawing.Point(344, 24)
        Me.fraBPApply.Name = "fraBPApply"
        Me.fraBPApply.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraBPApply.Size = New System.Drawing.Size(297, 185)
        Me.fraBPApply.TabIndex = 12
        Me.fraBPApply.TabStop = False
        Me.fraBPApply.Text = "Bill Payments Apply"
        Me.ToolTip1.SetToolTip(Me.fraBPApply, "for testing")
        Me.fraBPApply.Visible = False
        '
        'chkBPMakeJEforUnApplied
        '
        Me.chkBPMakeJEforUnApplied.BackColor = System.Drawing.SystemColors.Control
        Me.chkBPMakeJEforUnApplied.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBPMakeJEforUnApplied.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBPMakeJEforUnApplied.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBPMakeJEforUnApplied.Location = New System.Drawing.Point(8, 120)
        Me.chkBPMakeJEforUnApplied.Name = "chkBPMakeJEforUnApplied"
        Me.chkBPMakeJEforUnApplied.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBPMakeJEforUnApplied.Size = New System.Drawing.Size(137, 25)
        Me.chkBPMakeJEforUnApplied.TabIndex = 16
        Me.chkBPMakeJEforUnApplied.Tag = "chkBPMakeJEforUnApplied"
        Me.chkBPMakeJEforUnApplied.Text = "Make a Journal Entry if no match or left over"
        Me.ToolTip1.SetToolTip(Me.chkBPMakeJEforUnApplied, "If payment left over make a journal entry")
        Me.chkBPMakeJEforUnApplied.UseVisualStyleBackColor = False
        '
        '_chkBPAutoLUAlpha_1
        '
        Me._chkBPAutoLUAlpha_1.BackColor = System.Drawing.SystemColors.Control
        Me._chkBPAutoLUAlpha_1.Checked = True
        Me._chkBPAutoLUAlpha_1.CheckState = System.Windows.Forms.CheckState.Checked
        Me._chkBPAutoLUAlpha_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkBPAutoLUAlpha_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkBPAutoLUAlpha_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkBPAutoLUAlpha_1.Location = New System.Drawing.Point(8, 56)
        Me._chkBPAutoLUAlpha_1.Name = "_chkBPAutoLUAlpha_1"
        Me._chkBPAutoLUAlpha_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkBPAutoLUAlpha_1.Size = New System.Drawing.Size(137, 17)
        Me._chkBPAutoLUAlpha_1.TabIndex = 15
        Me._chkBPAutoLUAlpha_1.Tag = "chkBPAutoLUAlpha"
        Me._chkBPAutoLUAlpha_1.Text = "Do Lookup By Date"
        Me.ToolTip1.SetToolTip(Me._chkBPAutoLUAlpha_1, "(For Testing Only)")
        Me._chkBPAutoLUAlpha_1.UseVisualStyleBackColor = False
        Me._chkBPAutoLUAlpha_1.Visible = False
        '
        '_chkBPAutoLUAlpha_0
        '
        Me._chkBPAutoLUAlpha_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkBPAutoLUAlpha_0.Checked = True
        Me._chkBPAutoLUAlpha_0.CheckState = System.Windows.Forms.CheckState.Checked
        Me._chkBPAutoLUAlpha_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkBPAutoLUAlpha_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkBPAutoLUAlpha_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkBPAutoLUAlpha_0.Location = New System.Drawing.Point(8, 40)
        Me._chkBPAutoLUAlpha_0.Name = "_chkBPAutoLUAlpha_0"
        Me._chkBPAutoLUAlpha_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkBPAutoLUAlpha_0.Size = New System.Drawing.Size(137, 17)
        Me._chkBPAutoLUAlpha_0.TabIndex = 14
        Me._chkBPAutoLUAlpha_0.Tag = "chkBPAutoLUAlpha"
        Me._chkBPAutoLUAlpha_0.Text = "Do Lookup with Alpha"
        Me.ToolTip1.SetToolTip(Me._chkBPAutoLUAlpha_0, "(For Testing Only)")
        Me._chkBPAutoLUAlpha_0.UseVisualStyleBackColor = False
        Me._chkBPAutoLUAlpha_0.Visible = False
        '
        'chkBPNegPayWriteAndIgnore
        '
        Me.chkBPNegPayWriteAndIgnore.BackColor = System.Drawing.SystemColors.Control
        Me.chkBPNegPayWriteAndIgnore.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBPNegPayWriteAndIgnore.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBPNegPayWriteAndIgnore.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBPNegPayWriteAndIgnore.Location = New System.Drawing.Point(8, 152)
        Me.chkBPNegPayWriteAndIgnore.Name = "chkBPNegPayWriteAndIgnore"
        Me.chkBPNegPayWriteAndIgnore.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBPNegPayWriteAndIgnore.Size = New System.Drawing.Size(169, 25)
        Me.chkBPNegPayWriteAndIgnore.TabIndex = 13
        Me.chkBPNegPayWriteAndIgnore.Tag = "chkBPNegPayWriteAndIgnore"
        Me.chkBPNegPayWriteAndIgnore.Text = "Neg Pay Write to log And Ignore"
        Me.ToolTip1.SetToolTip(Me.chkBPNegPayWriteAndIgnore, "IF negative payment, write to log then ignore (For Testing Only)")
        Me.chkBPNegPayWriteAndIgnore.UseVisualStyleBackColor = False
        '
        'chkDontUseIncludedElements
        '
        Me.chkDontUseIncludedElements.BackColor = System.Drawing.SystemColors.Control
        Me.chkDontUseIncludedElements.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDontUseIncludedElements.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDontUseIncludedElements.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDontUseIncludedElements.Location = New System.Drawing.Point(80, 296)
        Me.chkDontUseIncludedElements.Name = "chkDontUseIncludedElements"
        Me.chkDontUseIncludedElements.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDontUseIncludedElements.Size = New System.Drawing.Size(185, 17)
        Me.chkDontUseIncludedElements.TabIndex = 8
        Me.chkDontUseIncludedElements.Tag = "chkDontUseIncludedElements"
        Me.chkDontUseIncludedElements.Text = "Don't use included Elements"
        Me.ToolTip1.SetToolTip(Me.chkDontUseIncludedElements, "Don't use Included Elements (Internal)")
        Me.chkDontUseIncludedElements.UseVisualStyleBackColor = False
        '
        'chkDynamicNdxARs
        '
        Me.chkDynamicNdxARs.BackColor = System.Drawing.SystemColors.Control
        Me.chkDynamicNdxARs.Checked = True
        Me.chkDynamicNdxARs.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDynamicNdxARs.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDynamicNdxARs.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDynamicNdxARs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDynamicNdxARs.Location = New System.Drawing.Point(216, 152)
        Me.chkDynamicNdxARs.Name = "chkDynamicNdxARs"
        Me.chkDynamicNdxARs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDynamicNdxARs.Size = New System.Drawing.Size(121, 17)
        Me.chkDynamicNdxARs.TabIndex = 6
        Me.chkDynamicNdxARs.Tag = "chkDynamicNdxARs"
        Me.chkDynamicNdxARs.Text = "Dynamic NdxARs"
        Me.ToolTip1.SetToolTip(Me.chkDynamicNdxARs, "(For Testing Only)")
        Me.chkDynamicNdxARs.UseVisualStyleBackColor = False
        '
        'chkDisplayInQB
        '
        Me.chkDisplayInQB.BackColor = System.Drawing.SystemColors.Control
        Me.chkDisplayInQB.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDisplayInQB.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDisplayInQB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDisplayInQB.Location = New System.Drawing.Point(344, 8)
        Me.chkDisplayInQB.Name = "chkDisplayInQB"
        Me.chkDisplayInQB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDisplayInQB.Size = New System.Drawing.Size(169, 17)
        Me.chkDisplayInQB.TabIndex = 3
        Me.chkDisplayInQB.Tag = "chkDisplayInQB"
        Me.chkDisplayInQB.Text = "Display In QuickBooks"
        Me.ToolTip1.SetToolTip(Me.chkDisplayInQB, "(for testing only)")
        Me.chkDisplayInQB.UseVisualStyleBackColor = False
        '
        'chkBPBillNoAfter
        '
        Me.chkBPBillNoAfter.AutoSize = True
        Me.chkBPBillNoAfter.BackColor = System.Drawing.SystemColors.Control
        Me.chkBPBillNoAfter.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBPBillNoAfter.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBPBillNoAfter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBPBillNoAfter.Location = New System.Drawing.Point(16, 64)
        Me.chkBPBillNoAfter.Name = "chkBPBillNoAfter"
        Me.chkBPBillNoAfter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBPBillNoAfter.Size = New System.Drawing.Size(133, 32)
        Me.chkBPBillNoAfter.TabIndex = 271
        Me.chkBPBillNoAfter.Tag = "chkBPBillNoAfter"
        Me.chkBPBillNoAfter.Text = "Bill # is after the " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "characters to the right"
        Me.ToolTip1.SetToolTip(Me.chkBPBillNoAfter, "Skip Characters to the right to get Bill #.  (Silver Edition or Better)")
        Me.chkBPBillNoAfter.UseVisualStyleBackColor = False
        '
        'txtBPBillAfter
        '
        Me.txtBPBillAfter.AcceptsReturn = True
        Me.txtBPBillAfter.BackColor = System.Drawing.SystemColors.Window
        Me.txtBPBillAfter.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBPBillAfter.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBPBillAfter.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBPBillAfter.Location = New System.Drawing.Point(182, 64)
        Me.txtBPBillAfter.MaxLength = 0
        Me.txtBPBillAfter.Name = "txtBPBillAfter"
        Me.txtBPBillAfter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBPBillAfter.Size = New System.Drawing.Size(93, 20)
        Me.txtBPBillAfter.TabIndex = 270
        Me.txtBPBillAfter.Tag = "txtBPInvAfter"
        Me.ToolTip1.SetToolTip(Me.txtBPBillAfter, "Bill # is after these characters (Silver Edition or Better)")
        '
        'cmdQuit
        '
        Me.cmdQuit.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdQuit.CausesValidation = False
        Me.cmdQuit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdQuit.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdQuit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQuit.Location = New System.Drawing.Point(792, 232)
        Me.cmdQuit.Name = "cmdQuit"
        Me.cmdQuit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQuit.Size = New System.Drawing.Size(97, 49)
        Me.cmdQuit.TabIndex = 29
        Me.cmdQuit.Text = "Return, Do NOT save Setting"
        Me.cmdQuit.UseVisualStyleBackColor = False
        '
        'cmdSaveSettings
        '
        Me.cmdSaveSettings.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdSaveSettings.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSaveSettings.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveSettings.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSaveSettings.Location = New System.Drawing.Point(792, 296)
        Me.cmdSaveSettings.Name = "cmdSaveSettings"
        Me.cmdSaveSettings.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSaveSettings.Size = New System.Drawing.Size(97, 41)
        Me.cmdSaveSettings.TabIndex = 28
        Me.cmdSaveSettings.Text = "&Save Settings"
        Me.cmdSaveSettings.UseVisualStyleBackColor = False
        '
        'cmdEnd
        '
        Me.cmdEnd.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdEnd.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEnd.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEnd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEnd.Location = New System.Drawing.Point(792, 16)
        Me.cmdEnd.Name = "cmdEnd"
        Me.cmdEnd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEnd.Size = New System.Drawing.Size(97, 49)
        Me.cmdEnd.TabIndex = 27
        Me.cmdEnd.Text = "Close Save Settings"
        Me.cmdEnd.UseVisualStyleBackColor = False
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage2)
        Me.SSTab1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(42, 18)
        Me.SSTab1.Location = New System.Drawing.Point(16, 16)
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.Size = New System.Drawing.Size(737, 457)
        Me.SSTab1.TabIndex = 0
        '
        '_SSTab1_TabPage0
        '
        Me._SSTab1_TabPage0.Controls.Add(Me._fraBase_0)
        Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
        Me._SSTab1_TabPage0.Size = New System.Drawing.Size(729, 431)
        Me._SSTab1_TabPage0.TabIndex = 0
        Me._SSTab1_TabPage0.Text = "Tab 0"
        '
        '_fraBase_0
        '
        Me._fraBase_0.BackColor = System.Drawing.SystemColors.Control
        Me._fraBase_0.Controls.Add(Me.chkDoneUseNewSubItemAddCode)
        Me._fraBase_0.Controls.Add(Me.chkDontDoSpecial)
        Me._fraBase_0.Controls.Add(Me.chkDontUseQBEnglishMsg)
        Me._fraBase_0.Controls.Add(Me.chkInuitAsked)
        Me._fraBase_0.Controls.Add(Me.chkClearFlagIgnore)
        Me._fraBase_0.Controls.Add(Me.fraTransIDTypes)
        Me._fraBase_0.Controls.Add(Me.cmdVendorCreditLoadFile)
        Me._fraBase_0.Controls.Add(Me.cmdVendorCreditBuild)
        Me._fraBase_0.Controls.Add(Me.cmdBillBuild)
        Me._fraBase_0.Controls.Add(Me.cmdBillLoadFile)
        Me._fraBase_0.Controls.Add(Me.cmdFixDueDate)
        Me._fraBase_0.Controls.Add(Me.cmdTest)
        Me._fraBase_0.Controls.Add(Me.cboSort)
        Me._fraBase_0.Controls.Add(Me.filFind)
        Me._fraBase_0.Controls.Add(Me.chkSysFileObjDontNew)
        Me._fraBase_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraBase_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraBase_0.Location = New System.Drawing.Point(32, 32)
        Me._fraBase_0.Name = "_fraBase_0"
        Me._fraBase_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraBase_0.Size = New System.Drawing.Size(678, 385)
        Me._fraBase_0.TabIndex = 34
        Me._fraBase_0.TabStop = False
        Me._fraBase_0.Text = "Frame2"
        '
        'chkDoneUseNewSubItemAddCode
        '
        Me.chkDoneUseNewSubItemAddCode.AutoSize = True
        Me.chkDoneUseNewSubItemAddCode.BackColor = System.Drawing.SystemColors.Control
        Me.chkDoneUseNewSubItemAddCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDoneUseNewSubItemAddCode.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDoneUseNewSubItemAddCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoneUseNewSubItemAddCode.Location = New System.Drawing.Point(24, 360)
        Me.chkDoneUseNewSubItemAddCode.Name = "chkDoneUseNewSubItemAddCode"
        Me.chkDoneUseNewSubItemAddCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoneUseNewSubItemAddCode.Size = New System.Drawing.Size(193, 18)
        Me.chkDoneUseNewSubItemAddCode.TabIndex = 405
        Me.chkDoneUseNewSubItemAddCode.Tag = "chkDoneUseNewSubItemAddCode"
        Me.chkDoneUseNewSubItemAddCode.Text = "Done Use New Sub Item Add Code"
        Me.chkDoneUseNewSubItemAddCode.UseVisualStyleBackColor = False
        '
        'chkDontDoSpecial
        '
        Me.chkDontDoSpecial.BackColor = System.Drawing.SystemColors.Control
        Me.chkDontDoSpecial.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDontDoSpecial.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDontDoSpecial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDontDoSpecial.Location = New System.Drawing.Point(339, 280)
        Me.chkDontDoSpecial.Name = "chkDontDoSpecial"
        Me.chkDontDoSpecial.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDontDoSpecial.Size = New System.Drawing.Size(121, 17)
        Me.chkDontDoSpecial.TabIndex = 153
        Me.chkDontDoSpecial.Tag = "chkDontDoSpecial"
        Me.chkDontDoSpecial.Text = "Don't Do Special"
        Me.chkDontDoSpecial.UseVisualStyleBackColor = False
        '
        'chkDontUseQBEnglishMsg
        '
        Me.chkDontUseQBEnglishMsg.BackColor = System.Drawing.SystemColors.Control
        Me.chkDontUseQBEnglishMsg.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDontUseQBEnglishMsg.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDontUseQBEnglishMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDontUseQBEnglishMsg.Location = New System.Drawing.Point(339, 328)
        Me.chkDontUseQBEnglishMsg.Name = "chkDontUseQBEnglishMsg"
        Me.chkDontUseQBEnglishMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDontUseQBEnglishMsg.Size = New System.Drawing.Size(153, 17)
        Me.chkDontUseQBEnglishMsg.TabIndex = 152
        Me.chkDontUseQBEnglishMsg.Tag = "chkDontUseQBEnglishMsg"
        Me.chkDontUseQBEnglishMsg.Text = "chkDontUseQBEnglishMsg"
        Me.chkDontUseQBEnglishMsg.UseVisualStyleBackColor = False
        '
        'chkInuitAsked
        '
        Me.chkInuitAsked.BackColor = System.Drawing.SystemColors.Control
        Me.chkInuitAsked.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkInuitAsked.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInuitAsked.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInuitAsked.Location = New System.Drawing.Point(24, 328)
        Me.chkInuitAsked.Name = "chkInuitAsked"
        Me.chkInuitAsked.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkInuitAsked.Size = New System.Drawing.Size(153, 17)
        Me.chkInuitAsked.TabIndex = 49
        Me.chkInuitAsked.Tag = "chkInuitAsked"
        Me.chkInuitAsked.Text = "IntuitAsked"
        Me.chkInuitAsked.UseVisualStyleBackColor = False
        '
        'chkClearFlagIgnore
        '
        Me.chkClearFlagIgnore.BackColor = System.Drawing.SystemColors.Control
        Me.chkClearFlagIgnore.Checked = True
        Me.chkClearFlagIgnore.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkClearFlagIgnore.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkClearFlagIgnore.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkClearFlagIgnore.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkClearFlagIgnore.Location = New System.Drawing.Point(32, 280)
        Me.chkClearFlagIgnore.Name = "chkClearFlagIgnore"
        Me.chkClearFlagIgnore.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkClearFlagIgnore.Size = New System.Drawing.Size(121, 17)
        Me.chkClearFlagIgnore.TabIndex = 48
        Me.chkClearFlagIgnore.Text = "Ignore Clear Flag"
        Me.chkClearFlagIgnore.UseVisualStyleBackColor = False
        '
        'cmdTest
        '
        Me.cmdTest.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTest.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTest.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTest.Location = New System.Drawing.Point(408, 96)
        Me.cmdTest.Name = "cmdTest"
        Me.cmdTest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTest.Size = New System.Drawing.Size(65, 33)
        Me.cmdTest.TabIndex = 38
        Me.cmdTest.Text = "Inventory Adj"
        Me.cmdTest.UseVisualStyleBackColor = False
        Me.cmdTest.Visible = False
        '
        'cboSort
        '
        Me.cboSort.BackColor = System.Drawing.SystemColors.Window
        Me.cboSort.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboSort.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSort.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboSort.Location = New System.Drawing.Point(592, 96)
        Me.cboSort.Name = "cboSort"
        Me.cboSort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboSort.Size = New System.Drawing.Size(49, 22)
        Me.cboSort.Sorted = True
        Me.cboSort.TabIndex = 37
        Me.cboSort.Text = "Combo1"
        Me.cboSort.Visible = False
        '
        'filFind
        '
        Me.filFind.BackColor = System.Drawing.SystemColors.Window
        Me.filFind.Cursor = System.Windows.Forms.Cursors.Default
        Me.filFind.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.filFind.ForeColor = System.Drawing.SystemColors.WindowText
        Me.filFind.FormattingEnabled = True
        Me.filFind.Location = New System.Drawing.Point(400, 224)
        Me.filFind.Name = "filFind"
        Me.filFind.Pattern = "*.*"
        Me.filFind.Size = New System.Drawing.Size(41, 18)
        Me.filFind.TabIndex = 36
        '
        'chkSysFileObjDontNew
        '
        Me.chkSysFileObjDontNew.BackColor = System.Drawing.SystemColors.Control
        Me.chkSysFileObjDontNew.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSysFileObjDontNew.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSysFileObjDontNew.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSysFileObjDontNew.Location = New System.Drawing.Point(32, 240)
        Me.chkSysFileObjDontNew.Name = "chkSysFileObjDontNew"
        Me.chkSysFileObjDontNew.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSysFileObjDontNew.Size = New System.Drawing.Size(161, 17)
        Me.chkSysFileObjDontNew.TabIndex = 35
        Me.chkSysFileObjDontNew.Tag = "chkSysFileObjDontNew"
        Me.chkSysFileObjDontNew.Text = "Don't use Text Stream"
        Me.chkSysFileObjDontNew.UseVisualStyleBackColor = False
        '
        '_SSTab1_TabPage1
        '
        Me._SSTab1_TabPage1.Controls.Add(Me._fraBase_1)
        Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
        Me._SSTab1_TabPage1.Size = New System.Drawing.Size(729, 431)
        Me._SSTab1_TabPage1.TabIndex = 1
        Me._SSTab1_TabPage1.Text = "Tab 1"
        '
        '_fraBase_1
        '
        Me._fraBase_1.BackColor = System.Drawing.SystemColors.Control
        Me._fraBase_1.Controls.Add(Me.chkDynamicDLM)
        Me._fraBase_1.Controls.Add(Me.chkRPAutoLUAlpha)
        Me._fraBase_1.Controls.Add(Me.chkRPAAifErr)
        Me._fraBase_1.Controls.Add(Me.Frame1)
        Me._fraBase_1.Controls.Add(Me.Frame11)
        Me._fraBase_1.Controls.Add(Me.fraBPApply)
        Me._fraBase_1.Controls.Add(Me.chkTaxesUseOldLine)
        Me._fraBase_1.Controls.Add(Me.chkDontAskAgainAccountQueryWarning)
        Me._fraBase_1.Controls.Add(Me.chkDontUseIncludedElements)
        Me._fraBase_1.Controls.Add(Me.chkDontUseParseCSV)
        Me._fraBase_1.Controls.Add(Me.chkDynamicNdxARs)
        Me._fraBase_1.Controls.Add(Me.chkIgnoreNoMatchInvoiceBill)
        Me._fraBase_1.Controls.Add(Me.chkTryOtherSPLsIf)
        Me._fraBase_1.Controls.Add(Me.chkDisplayInQB)
        Me._fraBase_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraBase_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraBase_1.Location = New System.Drawing.Point(16, 24)
        Me._fraBase_1.Name = "_fraBase_1"
        Me._fraBase_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraBase_1.Size = New System.Drawing.Size(657, 361)
        Me._fraBase_1.TabIndex = 1
        Me._fraBase_1.TabStop = False
        Me._fraBase_1.Text = "Frame10"
        '
        'chkDynamicDLM
        '
        Me.chkDynamicDLM.BackColor = System.Drawing.SystemColors.Control
        Me.chkDynamicDLM.Checked = True
        Me.chkDynamicDLM.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDynamicDLM.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDynamicDLM.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDynamicDLM.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDynamicDLM.Location = New System.Drawing.Point(216, 120)
        Me.chkDynamicDLM.Name = "chkDynamicDLM"
        Me.chkDynamicDLM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDynamicDLM.Size = New System.Drawing.Size(129, 17)
        Me.chkDynamicDLM.TabIndex = 32
        Me.chkDynamicDLM.Tag = "chkDynamicDLM"
        Me.chkDynamicDLM.Text = "DynamicDLM"
        Me.chkDynamicDLM.UseVisualStyleBackColor = False
        '
        'Frame11
        '
        Me.Frame11.BackColor = System.Drawing.SystemColors.Control
        Me.Frame11.Controls.Add(Me.chkBPBillNoAfter)
        Me.Frame11.Controls.Add(Me.txtBPBillAfter)
        Me.Frame11.Controls.Add(Me.optVendLookUP)
        Me.Frame11.Controls.Add(Me.optBPUseRefNo)
        Me.Frame11.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame11.Location = New System.Drawing.Point(336, 232)
        Me.Frame11.Name = "Frame11"
        Me.Frame11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame11.Size = New System.Drawing.Size(280, 123)
        Me.Frame11.TabIndex = 17
        Me.Frame11.TabStop = False
        Me.Frame11.Text = "Bill Payments"
        '
        'optVendLookUP
        '
        Me.optVendLookUP.AutoSize = True
        Me.optVendLookUP.BackColor = System.Drawing.SystemColors.Control
        Me.optVendLookUP.Checked = True
        Me.optVendLookUP.Cursor = System.Windows.Forms.Cursors.Default
        Me.optVendLookUP.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optVendLookUP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optVendLookUP.Location = New System.Drawing.Point(16, 16)
        Me.optVendLookUP.Name = "optVendLookUP"
        Me.optVendLookUP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optVendLookUP.Size = New System.Drawing.Size(102, 18)
        Me.optVendLookUP.TabIndex = 19
        Me.optVendLookUP.TabStop = True
        Me.optVendLookUP.Tag = "optVendLookUP"
        Me.optVendLookUP.Text = "Vendor Look UP"
        Me.optVendLookUP.UseVisualStyleBackColor = False
        '
        'optBPUseRefNo
        '
        Me.optBPUseRefNo.AutoSize = True
        Me.optBPUseRefNo.BackColor = System.Drawing.SystemColors.Control
        Me.optBPUseRefNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.optBPUseRefNo.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBPUseRefNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBPUseRefNo.Location = New System.Drawing.Point(16, 32)
        Me.optBPUseRefNo.Name = "optBPUseRefNo"
        Me.optBPUseRefNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optBPUseRefNo.Size = New System.Drawing.Size(92, 18)
        Me.optBPUseRefNo.TabIndex = 18
        Me.optBPUseRefNo.TabStop = True
        Me.optBPUseRefNo.Tag = "optBPUseRefNo"
        Me.optBPUseRefNo.Text = "Use Trns Ref "
        Me.optBPUseRefNo.UseVisualStyleBackColor = False
        '
        'chkTaxesUseOldLine
        '
        Me.chkTaxesUseOldLine.BackColor = System.Drawing.SystemColors.Control
        Me.chkTaxesUseOldLine.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkTaxesUseOldLine.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTaxesUseOldLine.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTaxesUseOldLine.Location = New System.Drawing.Point(80, 280)
        Me.chkTaxesUseOldLine.Name = "chkTaxesUseOldLine"
        Me.chkTaxesUseOldLine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkTaxesUseOldLine.Size = New System.Drawing.Size(193, 17)
        Me.chkTaxesUseOldLine.TabIndex = 10
        Me.chkTaxesUseOldLine.Tag = "chkTaxesUseOldLine"
        Me.chkTaxesUseOldLine.Text = "Taxes Use Old Line"
        Me.chkTaxesUseOldLine.UseVisualStyleBackColor = False
        '
        'chkDontAskAgainAccountQueryWarning
        '
        Me.chkDontAskAgainAccountQueryWarning.BackColor = System.Drawing.SystemColors.Control
        Me.chkDontAskAgainAccountQueryWarning.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDontAskAgainAccountQueryWarning.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDontAskAgainAccountQueryWarning.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDontAskAgainAccountQueryWarning.Location = New System.Drawing.Point(80, 264)
        Me.chkDontAskAgainAccountQueryWarning.Name = "chkDontAskAgainAccountQueryWarning"
        Me.chkDontAskAgainAccountQueryWarning.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDontAskAgainAccountQueryWarning.Size = New System.Drawing.Size(225, 17)
        Me.chkDontAskAgainAccountQueryWarning.TabIndex = 9
        Me.chkDontAskAgainAccountQueryWarning.Tag = "chkDontAskAgainAccountQueryWarning"
        Me.chkDontAskAgainAccountQueryWarning.Text = "Dont Ask Again Account Query Warning"
        Me.chkDontAskAgainAccountQueryWarning.UseVisualStyleBackColor = False
        Me.chkDontAskAgainAccountQueryWarning.Visible = False
        '
        'chkDontUseParseCSV
        '
        Me.chkDontUseParseCSV.BackColor = System.Drawing.SystemColors.Control
        Me.chkDontUseParseCSV.Checked = True
        Me.chkDontUseParseCSV.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDontUseParseCSV.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDontUseParseCSV.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDontUseParseCSV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDontUseParseCSV.Location = New System.Drawing.Point(216, 136)
        Me.chkDontUseParseCSV.Name = "chkDontUseParseCSV"
        Me.chkDontUseParseCSV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDontUseParseCSV.Size = New System.Drawing.Size(129, 17)
        Me.chkDontUseParseCSV.TabIndex = 7
        Me.chkDontUseParseCSV.Tag = "chkDontUseParseCSV"
        Me.chkDontUseParseCSV.Text = "Dont Use Parse CSV"
        Me.chkDontUseParseCSV.UseVisualStyleBackColor = False
        '
        'chkIgnoreNoMatchInvoiceBill
        '
        Me.chkIgnoreNoMatchInvoiceBill.AutoSize = True
        Me.chkIgnoreNoMatchInvoiceBill.BackColor = System.Drawing.SystemColors.Control
        Me.chkIgnoreNoMatchInvoiceBill.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkIgnoreNoMatchInvoiceBill.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIgnoreNoMatchInvoiceBill.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIgnoreNoMatchInvoiceBill.Location = New System.Drawing.Point(352, 216)
        Me.chkIgnoreNoMatchInvoiceBill.Name = "chkIgnoreNoMatchInvoiceBill"
        Me.chkIgnoreNoMatchInvoiceBill.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkIgnoreNoMatchInvoiceBill.Size = New System.Drawing.Size(171, 18)
        Me.chkIgnoreNoMatchInvoiceBill.TabIndex = 5
        Me.chkIgnoreNoMatchInvoiceBill.Tag = "chkIgnoreNoMatchInvoiceBill"
        Me.chkIgnoreNoMatchInvoiceBill.Text = "Ignore No Matching Invoice/Bill"
        Me.chkIgnoreNoMatchInvoiceBill.UseVisualStyleBackColor = False
        '
        'chkTryOtherSPLsIf
        '
        Me.chkTryOtherSPLsIf.BackColor = System.Drawing.SystemColors.Control
        Me.chkTryOtherSPLsIf.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkTryOtherSPLsIf.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTryOtherSPLsIf.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTryOtherSPLsIf.Location = New System.Drawing.Point(208, 192)
        Me.chkTryOtherSPLsIf.Name = "chkTryOtherSPLsIf"
        Me.chkTryOtherSPLsIf.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkTryOtherSPLsIf.Size = New System.Drawing.Size(97, 25)
        Me.chkTryOtherSPLsIf.TabIndex = 4
        Me.chkTryOtherSPLsIf.Tag = "chkTryOtherSPLsIf"
        Me.chkTryOtherSPLsIf.Text = "Do other SPLs if not found"
        Me.chkTryOtherSPLsIf.UseVisualStyleBackColor = False
        '
        '_SSTab1_TabPage2
        '
        Me._SSTab1_TabPage2.Controls.Add(Me._fraBase_2)
        Me._SSTab1_TabPage2.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage2.Name = "_SSTab1_TabPage2"
        Me._SSTab1_TabPage2.Size = New System.Drawing.Size(729, 431)
        Me._SSTab1_TabPage2.TabIndex = 2
        Me._SSTab1_TabPage2.Text = "Tab 2"
        '
        '_fraBase_2
        '
        Me._fraBase_2.BackColor = System.Drawing.SystemColors.Control
        Me._fraBase_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraBase_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraBase_2.Location = New System.Drawing.Point(8, 32)
        Me._fraBase_2.Name = "_fraBase_2"
        Me._fraBase_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraBase_2.Size = New System.Drawing.Size(713, 385)
        Me._fraBase_2.TabIndex = 33
        Me._fraBase_2.TabStop = False
        Me._fraBase_2.Text = "Frame2"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'lblMsg
        '
        Me.lblMsg.BackColor = System.Drawing.SystemColors.Control
        Me.lblMsg.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMsg.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMsg.Location = New System.Drawing.Point(8, 520)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMsg.Size = New System.Drawing.Size(857, 41)
        Me.lblMsg.TabIndex = 31
        '
        'lblCopyRight
        '
        Me.lblCopyRight.BackColor = System.Drawing.SystemColors.Control
        Me.lblCopyRight.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCopyRight.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyRight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCopyRight.Location = New System.Drawing.Point(8, 576)
        Me.lblCopyRight.Name = "lblCopyRight"
        Me.lblCopyRight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCopyRight.Size = New System.Drawing.Size(793, 17)
        Me.lblCopyRight.TabIndex = 30
        Me.lblCopyRight.Text = "Label1"
        '
        'frmInternal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(931, 615)
        Me.Controls.Add(Me.cmdQuit)
        Me.Controls.Add(Me.cmdSaveSettings)
        Me.Controls.Add(Me.cmdEnd)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.lblCopyRight)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(4, 30)
        Me.Name = "frmInternal"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Internal"
        Me.fraTransIDTypes.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.fraBPApply.ResumeLayout(False)
        Me.SSTab1.ResumeLayout(False)
        Me._SSTab1_TabPage0.ResumeLayout(False)
        Me._fraBase_0.ResumeLayout(False)
        Me._fraBase_0.PerformLayout()
        Me._SSTab1_TabPage1.ResumeLayout(False)
        Me._fraBase_1.ResumeLayout(False)
        Me._fraBase_1.PerformLayout()
        Me.Frame11.ResumeLayout(False)
        Me.Frame11.PerformLayout()
        Me._SSTab1_TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents chkDontUseQBEnglishMsg As System.Windows.Forms.CheckBox
    Public WithEvents chkBPBillNoAfter As System.Windows.Forms.CheckBox
    Public WithEvents txtBPBillAfter As System.Windows.Forms.TextBox
    Public WithEvents chkDontDoSpecial As System.Windows.Forms.CheckBox
    Public WithEvents chkDoneUseNewSubItemAddCode As System.Windows.Forms.CheckBox
#End Region
End Class
