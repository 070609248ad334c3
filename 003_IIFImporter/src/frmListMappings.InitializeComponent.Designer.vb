Partial Class frmListMappings
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmListMappings))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdClearDrops = New System.Windows.Forms.Button
		Me.cmdClearText = New System.Windows.Forms.Button
		Me.cmdClearAll = New System.Windows.Forms.Button
		Me.cmdQuit = New System.Windows.Forms.Button
		Me.cmdSaveSettings = New System.Windows.Forms.Button
		Me.cmdClose = New System.Windows.Forms.Button
		Me.SSTab1 = New System.Windows.Forms.TabControl
		Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage
		Me.chkRepActiveAccnt = New System.Windows.Forms.CheckBox
		Me._fraBase_0 = New System.Windows.Forms.GroupBox
		Me._cboRepAccntType_11 = New System.Windows.Forms.ComboBox
		Me._cboRepAccntType_10 = New System.Windows.Forms.ComboBox
		Me._cboRepAccntType_9 = New System.Windows.Forms.ComboBox
		Me._cboRepAccntType_8 = New System.Windows.Forms.ComboBox
		Me._cboRepAccntType_7 = New System.Windows.Forms.ComboBox
		Me._cboRepAccntType_6 = New System.Windows.Forms.ComboBox
		Me._cboRepAccntType_5 = New System.Windows.Forms.ComboBox
		Me._cboRepAccntType_4 = New System.Windows.Forms.ComboBox
		Me._cboRepAccntType_3 = New System.Windows.Forms.ComboBox
		Me._cboRepAccntType_2 = New System.Windows.Forms.ComboBox
		Me._cboRepAccntType_1 = New System.Windows.Forms.ComboBox
		Me._txtRepListAccntType_11 = New System.Windows.Forms.TextBox
		Me._txtRepListAccntType_10 = New System.Windows.Forms.TextBox
		Me._txtRepListAccntType_9 = New System.Windows.Forms.TextBox
		Me._txtRepListAccntType_8 = New System.Windows.Forms.TextBox
		Me._txtRepListAccntType_7 = New System.Windows.Forms.TextBox
		Me._txtRepListAccntType_6 = New System.Windows.Forms.TextBox
		Me._txtRepListAccntType_5 = New System.Windows.Forms.TextBox
		Me._txtRepListAccntType_4 = New System.Windows.Forms.TextBox
		Me._txtRepListAccntType_3 = New System.Windows.Forms.TextBox
		Me._txtRepListAccntType_2 = New System.Windows.Forms.TextBox
		Me._txtRepListAccntType_1 = New System.Windows.Forms.TextBox
		Me._cboRepAccntType_0 = New System.Windows.Forms.ComboBox
		Me._txtRepListAccntType_0 = New System.Windows.Forms.TextBox
		Me._txtRepListAccnt_7 = New System.Windows.Forms.TextBox
		Me._cboRepAccnt_7 = New System.Windows.Forms.ComboBox
		Me._txtRepListAccnt_6 = New System.Windows.Forms.TextBox
		Me._cboRepAccnt_6 = New System.Windows.Forms.ComboBox
		Me._txtRepListAccnt_5 = New System.Windows.Forms.TextBox
		Me._cboRepAccnt_5 = New System.Windows.Forms.ComboBox
		Me._txtRepListAccnt_4 = New System.Windows.Forms.TextBox
		Me._cboRepAccnt_4 = New System.Windows.Forms.ComboBox
		Me._txtRepListAccnt_3 = New System.Windows.Forms.TextBox
		Me._cboRepAccnt_3 = New System.Windows.Forms.ComboBox
		Me._txtRepListAccnt_2 = New System.Windows.Forms.TextBox
		Me._cboRepAccnt_2 = New System.Windows.Forms.ComboBox
		Me._txtRepListAccnt_1 = New System.Windows.Forms.TextBox
		Me._cboRepAccnt_1 = New System.Windows.Forms.ComboBox
		Me._txtRepListAccnt_0 = New System.Windows.Forms.TextBox
		Me._cboRepAccnt_0 = New System.Windows.Forms.ComboBox
		Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage
		Me._fraBase_1 = New System.Windows.Forms.GroupBox
		Me._SSTab1_TabPage2 = New System.Windows.Forms.TabPage
		Me._fraBase_2 = New System.Windows.Forms.GroupBox
		Me._cboRepVendor_23 = New System.Windows.Forms.ComboBox
		Me._cboRepVendor_22 = New System.Windows.Forms.ComboBox
		Me._cboRepVendor_21 = New System.Windows.Forms.ComboBox
		Me._cboRepVendor_20 = New System.Windows.Forms.ComboBox
		Me._cboRepVendor_19 = New System.Windows.Forms.ComboBox
		Me._cboRepVendor_18 = New System.Windows.Forms.ComboBox
		Me._cboRepVendor_17 = New System.Windows.Forms.ComboBox
		Me._cboRepVendor_16 = New System.Windows.Forms.ComboBox
		Me._cboRepVendor_15 = New System.Windows.Forms.ComboBox
		Me._cboRepVendor_14 = New System.Windows.Forms.ComboBox
		Me._cboRepVendor_13 = New System.Windows.Forms.ComboBox
		Me._cboRepVendor_12 = New System.Windows.Forms.ComboBox
		Me._cboRepVendor_11 = New System.Windows.Forms.ComboBox
		Me._cboRepVendor_10 = New System.Windows.Forms.ComboBox
		Me._cboRepVendor_9 = New System.Windows.Forms.ComboBox
		Me._cboRepVendor_8 = New System.Windows.Forms.ComboBox
		Me._cboRepVendor_7 = New System.Windows.Forms.ComboBox
		Me._cboRepVendor_6 = New System.Windows.Forms.ComboBox
		Me._cboRepVendor_5 = New System.Windows.Forms.ComboBox
		Me._cboRepVendor_4 = New System.Windows.Forms.ComboBox
		Me._cboRepVendor_3 = New System.Windows.Forms.ComboBox
		Me._cboRepVendor_2 = New System.Windows.Forms.ComboBox
		Me._cboRepVendor_1 = New System.Windows.Forms.ComboBox
		Me._txtRepListVendor_23 = New System.Windows.Forms.TextBox
		Me._txtRepListVendor_22 = New System.Windows.Forms.TextBox
		Me._txtRepListVendor_21 = New System.Windows.Forms.TextBox
		Me._txtRepListVendor_20 = New System.Windows.Forms.TextBox
		Me._txtRepListVendor_19 = New System.Windows.Forms.TextBox
		Me._txtRepListVendor_18 = New System.Windows.Forms.TextBox
		Me._txtRepListVendor_17 = New System.Windows.Forms.TextBox
		Me._txtRepListVendor_16 = New System.Windows.Forms.TextBox
		Me._txtRepListVendor_15 = New System.Windows.Forms.TextBox
		Me._txtRepListVendor_14 = New System.Windows.Forms.TextBox
		Me._txtRepListVendor_13 = New System.Windows.Forms.TextBox
		Me._txtRepListVendor_12 = New System.Windows.Forms.TextBox
		Me._txtRepListVendor_11 = New System.Windows.Forms.TextBox
		Me._txtRepListVendor_10 = New System.Windows.Forms.TextBox
		Me._txtRepListVendor_9 = New System.Windows.Forms.TextBox
		Me._txtRepListVendor_8 = New System.Windows.Forms.TextBox
		Me._txtRepListVendor_7 = New System.Windows.Forms.TextBox
		Me._txtRepListVendor_6 = New System.Windows.Forms.TextBox
		Me._txtRepListVendor_5 = New System.Windows.Forms.TextBox
		Me._txtRepListVendor_4 = New System.Windows.Forms.TextBox
		Me._txtRepListVendor_3 = New System.Windows.Forms.TextBox
		Me._txtRepListVendor_2 = New System.Windows.Forms.TextBox
		Me._txtRepListVendor_1 = New System.Windows.Forms.TextBox
		Me._txtRepListVendor_0 = New System.Windows.Forms.TextBox
		Me._cboRepVendor_0 = New System.Windows.Forms.ComboBox
		Me.chkRepActiveVendors = New System.Windows.Forms.CheckBox
		Me._SSTab1_TabPage3 = New System.Windows.Forms.TabPage
		Me._fraBase_3 = New System.Windows.Forms.GroupBox
		Me.lblMsg = New System.Windows.Forms.Label
		Me.lblCopyRight = New System.Windows.Forms.Label
		Me.SSTab1.SuspendLayout()
		Me._SSTab1_TabPage0.SuspendLayout()
		Me._fraBase_0.SuspendLayout()
		Me._SSTab1_TabPage1.SuspendLayout()
		Me._SSTab1_TabPage2.SuspendLayout()
		Me._fraBase_2.SuspendLayout()
		Me._SSTab1_TabPage3.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmdClearDrops
		'
		Me.cmdClearDrops.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.cmdClearDrops.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClearDrops.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdClearDrops.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClearDrops.Location = New System.Drawing.Point(728, 368)
		Me.cmdClearDrops.Name = "cmdClearDrops"
		Me.cmdClearDrops.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClearDrops.Size = New System.Drawing.Size(97, 57)
		Me.cmdClearDrops.TabIndex = 102
		Me.cmdClearDrops.Text = "Clear Drop Downs (IIF Titles)"
		Me.cmdClearDrops.UseVisualStyleBackColor = False
		'
		'cmdClearText
		'
		Me.cmdClearText.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.cmdClearText.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClearText.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdClearText.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClearText.Location = New System.Drawing.Point(728, 296)
		Me.cmdClearText.Name = "cmdClearText"
		Me.cmdClearText.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClearText.Size = New System.Drawing.Size(97, 57)
		Me.cmdClearText.TabIndex = 101
		Me.cmdClearText.Text = "Clear Text Boxes (file data)"
		Me.cmdClearText.UseVisualStyleBackColor = False
		'
		'cmdClearAll
		'
		Me.cmdClearAll.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.cmdClearAll.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClearAll.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdClearAll.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClearAll.Location = New System.Drawing.Point(728, 224)
		Me.cmdClearAll.Name = "cmdClearAll"
		Me.cmdClearAll.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClearAll.Size = New System.Drawing.Size(97, 57)
		Me.cmdClearAll.TabIndex = 100
		Me.cmdClearAll.Text = "Clear All"
		Me.cmdClearAll.UseVisualStyleBackColor = False
		'
		'cmdQuit
		'
		Me.cmdQuit.BackColor = System.Drawing.SystemColors.ActiveBorder
		Me.cmdQuit.CausesValidation = False
		Me.cmdQuit.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdQuit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdQuit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdQuit.Location = New System.Drawing.Point(728, 88)
		Me.cmdQuit.Name = "cmdQuit"
		Me.cmdQuit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdQuit.Size = New System.Drawing.Size(97, 49)
		Me.cmdQuit.TabIndex = 50
		Me.cmdQuit.Text = "Quit, Do not save Setting"
		Me.cmdQuit.UseVisualStyleBackColor = False
		'
		'cmdSaveSettings
		'
		Me.cmdSaveSettings.BackColor = System.Drawing.SystemColors.ActiveBorder
		Me.cmdSaveSettings.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSaveSettings.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSaveSettings.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSaveSettings.Location = New System.Drawing.Point(728, 152)
		Me.cmdSaveSettings.Name = "cmdSaveSettings"
		Me.cmdSaveSettings.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSaveSettings.Size = New System.Drawing.Size(97, 41)
		Me.cmdSaveSettings.TabIndex = 49
		Me.cmdSaveSettings.Text = "&Save Settings"
		Me.cmdSaveSettings.UseVisualStyleBackColor = False
		'
		'cmdClose
		'
		Me.cmdClose.BackColor = System.Drawing.SystemColors.ActiveBorder
		Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClose.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClose.Location = New System.Drawing.Point(728, 16)
		Me.cmdClose.Name = "cmdClose"
		Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClose.Size = New System.Drawing.Size(97, 49)
		Me.cmdClose.TabIndex = 48
		Me.cmdClose.Text = "Close, Save Setting"
		Me.cmdClose.UseVisualStyleBackColor = False
		'
		'SSTab1
		'
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage2)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage3)
		Me.SSTab1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1.ItemSize = New System.Drawing.Size(42, 18)
		Me.SSTab1.Location = New System.Drawing.Point(16, 16)
		Me.SSTab1.Name = "SSTab1"
		Me.SSTab1.SelectedIndex = 2
		Me.SSTab1.Size = New System.Drawing.Size(697, 409)
		Me.SSTab1.TabIndex = 0
		'
		'_SSTab1_TabPage0
		'
		Me._SSTab1_TabPage0.Controls.Add(Me.chkRepActiveAccnt)
		Me._SSTab1_TabPage0.Controls.Add(Me._fraBase_0)
		Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
		Me._SSTab1_TabPage0.Size = New System.Drawing.Size(689, 383)
		Me._SSTab1_TabPage0.TabIndex = 0
		Me._SSTab1_TabPage0.Text = "Chart Of Accnts"
		'
		'chkRepActiveAccnt
		'
		Me.chkRepActiveAccnt.BackColor = System.Drawing.SystemColors.Control
		Me.chkRepActiveAccnt.Checked = True
		Me.chkRepActiveAccnt.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkRepActiveAccnt.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkRepActiveAccnt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkRepActiveAccnt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkRepActiveAccnt.Location = New System.Drawing.Point(16, 24)
		Me.chkRepActiveAccnt.Name = "chkRepActiveAccnt"
		Me.chkRepActiveAccnt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkRepActiveAccnt.Size = New System.Drawing.Size(121, 17)
		Me.chkRepActiveAccnt.TabIndex = 52
		Me.chkRepActiveAccnt.Tag = "chkRepActiveAccnt"
		Me.chkRepActiveAccnt.Text = "Active"
		Me.chkRepActiveAccnt.UseVisualStyleBackColor = False
		'
		'_fraBase_0
		'
		Me._fraBase_0.BackColor = System.Drawing.SystemColors.Control
		Me._fraBase_0.Controls.Add(Me._cboRepAccntType_11)
		Me._fraBase_0.Controls.Add(Me._cboRepAccntType_10)
		Me._fraBase_0.Controls.Add(Me._cboRepAccntType_9)
		Me._fraBase_0.Controls.Add(Me._cboRepAccntType_8)
		Me._fraBase_0.Controls.Add(Me._cboRepAccntType_7)
		Me._fraBase_0.Controls.Add(Me._cboRepAccntType_6)
		Me._fraBase_0.Controls.Add(Me._cboRepAccntType_5)
		Me._fraBase_0.Controls.Add(Me._cboRepAccntType_4)
		Me._fraBase_0.Controls.Add(Me._cboRepAccntType_3)
		Me._fraBase_0.Controls.Add(Me._cboRepAccntType_2)
		Me._fraBase_0.Controls.Add(Me._cboRepAccntType_1)
		Me._fraBase_0.Controls.Add(Me._txtRepListAccntType_11)
		Me._fraBase_0.Controls.Add(Me._txtRepListAccntType_10)
		Me._fraBase_0.Controls.Add(Me._txtRepListAccntType_9)
		Me._fraBase_0.Controls.Add(Me._txtRepListAccntType_8)
		Me._fraBase_0.Controls.Add(Me._txtRepListAccntType_7)
		Me._fraBase_0.Controls.Add(Me._txtRepListAccntType_6)
		Me._fraBase_0.Controls.Add(Me._txtRepListAccntType_5)
		Me._fraBase_0.Controls.Add(Me._txtRepListAccntType_4)
		Me._fraBase_0.Controls.Add(Me._txtRepListAccntType_3)
		Me._fraBase_0.Controls.Add(Me._txtRepListAccntType_2)
		Me._fraBase_0.Controls.Add(Me._txtRepListAccntType_1)
		Me._fraBase_0.Controls.Add(Me._cboRepAccntType_0)
		Me._fraBase_0.Controls.Add(Me._txtRepListAccntType_0)
		Me._fraBase_0.Controls.Add(Me._txtRepListAccnt_7)
		Me._fraBase_0.Controls.Add(Me._cboRepAccnt_7)
		Me._fraBase_0.Controls.Add(Me._txtRepListAccnt_6)
		Me._fraBase_0.Controls.Add(Me._cboRepAccnt_6)
		Me._fraBase_0.Controls.Add(Me._txtRepListAccnt_5)
		Me._fraBase_0.Controls.Add(Me._cboRepAccnt_5)
		Me._fraBase_0.Controls.Add(Me._txtRepListAccnt_4)
		Me._fraBase_0.Controls.Add(Me._cboRepAccnt_4)
		Me._fraBase_0.Controls.Add(Me._txtRepListAccnt_3)
		Me._fraBase_0.Controls.Add(Me._cboRepAccnt_3)
		Me._fraBase_0.Controls.Add(Me._txtRepListAccnt_2)
		Me._fraBase_0.Controls.Add(Me._cboRepAccnt_2)
		Me._fraBase_0.Controls.Add(Me._txtRepListAccnt_1)
		Me._fraBase_0.Controls.Add(Me._cboRepAccnt_1)
		Me._fraBase_0.Controls.Add(Me._txtRepListAccnt_0)
		Me._fraBase_0.Controls.Add(Me._cboRepAccnt_0)
		Me._fraBase_0.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraBase_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraBase_0.Location = New System.Drawing.Point(16, 40)
		Me._fraBase_0.Name = "_fraBase_0"
		Me._fraBase_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraBase_0.Size = New System.Drawing.Size(657, 361)
		Me._fraBase_0.TabIndex = 1
		Me._fraBase_0.TabStop = False
		Me._fraBase_0.Text = "  Column Header   File Data       IIF Header                      AccntType" & _
			" File Data           IIF "
		'
		'_cboRepAccntType_11
		'
		Me._cboRepAccntType_11.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepAccntType_11.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepAccntType_11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepAccntType_11.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepAccntType_11.Items.AddRange(New Object() {"BANK", "AR", "OCASSET", "FIXASSET", "OASSET", "AP", "CCARD", "OCLIAB", "LTLIAB", "EQUITY", "INC", "COGS", "EXP", "EXINC", "EXEXP", "NONPOSTING", "OLACCNT"})
		Me._cboRepAccntType_11.Location = New System.Drawing.Point(496, 288)
		Me._cboRepAccntType_11.Name = "_cboRepAccntType_11"
		Me._cboRepAccntType_11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepAccntType_11.Size = New System.Drawing.Size(153, 22)
		Me._cboRepAccntType_11.TabIndex = 76
		Me._cboRepAccntType_11.Tag = "cboRepAccntType"
		'
		'_cboRepAccntType_10
		'
		Me._cboRepAccntType_10.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepAccntType_10.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepAccntType_10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepAccntType_10.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepAccntType_10.Items.AddRange(New Object() {"BANK", "AR", "OCASSET", "FIXASSET", "OASSET", "AP", "CCARD", "OCLIAB", "LTLIAB", "EQUITY", "INC", "COGS", "EXP", "EXINC", "EXEXP", "NONPOSTING", "OLACCNT"})
		Me._cboRepAccntType_10.Location = New System.Drawing.Point(496, 264)
		Me._cboRepAccntType_10.Name = "_cboRepAccntType_10"
		Me._cboRepAccntType_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepAccntType_10.Size = New System.Drawing.Size(153, 22)
		Me._cboRepAccntType_10.TabIndex = 75
		Me._cboRepAccntType_10.Tag = "cboRepAccntType"
		'
		'_cboRepAccntType_9
		'
		Me._cboRepAccntType_9.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepAccntType_9.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepAccntType_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepAccntType_9.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepAccntType_9.Items.AddRange(New Object() {"BANK", "AR", "OCASSET", "FIXASSET", "OASSET", "AP", "CCARD", "OCLIAB", "LTLIAB", "EQUITY", "INC", "COGS", "EXP", "EXINC", "EXEXP", "NONPOSTING", "OLACCNT"})
		Me._cboRepAccntType_9.Location = New System.Drawing.Point(496, 240)
		Me._cboRepAccntType_9.Name = "_cboRepAccntType_9"
		Me._cboRepAccntType_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepAccntType_9.Size = New System.Drawing.Size(153, 22)
		Me._cboRepAccntType_9.TabIndex = 74
		Me._cboRepAccntType_9.Tag = "cboRepAccntType"
		'
		'_cboRepAccntType_8
		'
		Me._cboRepAccntType_8.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepAccntType_8.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepAccntType_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepAccntType_8.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepAccntType_8.Items.AddRange(New Object() {"BANK", "AR", "OCASSET", "FIXASSET", "OASSET", "AP", "CCARD", "OCLIAB", "LTLIAB", "EQUITY", "INC", "COGS", "EXP", "EXINC", "EXEXP", "NONPOSTING", "OLACCNT"})
		Me._cboRepAccntType_8.Location = New System.Drawing.Point(496, 216)
		Me._cboRepAccntType_8.Name = "_cboRepAccntType_8"
		Me._cboRepAccntType_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepAccntType_8.Size = New System.Drawing.Size(153, 22)
		Me._cboRepAccntType_8.TabIndex = 73
		Me._cboRepAccntType_8.Tag = "cboRepAccntType"
		'
		'_cboRepAccntType_7
		'
		Me._cboRepAccntType_7.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepAccntType_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepAccntType_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepAccntType_7.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepAccntType_7.Items.AddRange(New Object() {"BANK", "AR", "OCASSET", "FIXASSET", "OASSET", "AP", "CCARD", "OCLIAB", "LTLIAB", "EQUITY", "INC", "COGS", "EXP", "EXINC", "EXEXP", "NONPOSTING", "OLACCNT"})
		Me._cboRepAccntType_7.Location = New System.Drawing.Point(496, 192)
		Me._cboRepAccntType_7.Name = "_cboRepAccntType_7"
		Me._cboRepAccntType_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepAccntType_7.Size = New System.Drawing.Size(153, 22)
		Me._cboRepAccntType_7.TabIndex = 72
		Me._cboRepAccntType_7.Tag = "cboRepAccntType"
		'
		'_cboRepAccntType_6
		'
		Me._cboRepAccntType_6.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepAccntType_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepAccntType_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepAccntType_6.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepAccntType_6.Items.AddRange(New Object() {"BANK", "AR", "OCASSET", "FIXASSET", "OASSET", "AP", "CCARD", "OCLIAB", "LTLIAB", "EQUITY", "INC", "COGS", "EXP", "EXINC", "EXEXP", "NONPOSTING", "OLACCNT"})
		Me._cboRepAccntType_6.Location = New System.Drawing.Point(496, 168)
		Me._cboRepAccntType_6.Name = "_cboRepAccntType_6"
		Me._cboRepAccntType_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepAccntType_6.Size = New System.Drawing.Size(153, 22)
		Me._cboRepAccntType_6.TabIndex = 71
		Me._cboRepAccntType_6.Tag = "cboRepAccntType"
		'
		'_cboRepAccntType_5
		'
		Me._cboRepAccntType_5.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepAccntType_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepAccntType_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepAccntType_5.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepAccntType_5.Items.AddRange(New Object() {"BANK", "AR", "OCASSET", "FIXASSET", "OASSET", "AP", "CCARD", "OCLIAB", "LTLIAB", "EQUITY", "INC", "COGS", "EXP", "EXINC", "EXEXP", "NONPOSTING", "OLACCNT"})
		Me._cboRepAccntType_5.Location = New System.Drawing.Point(496, 144)
		Me._cboRepAccntType_5.Name = "_cboRepAccntType_5"
		Me._cboRepAccntType_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepAccntType_5.Size = New System.Drawing.Size(153, 22)
		Me._cboRepAccntType_5.TabIndex = 70
		Me._cboRepAccntType_5.Tag = "cboRepAccntType"
		'
		'_cboRepAccntType_4
		'
		Me._cboRepAccntType_4.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepAccntType_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepAccntType_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepAccntType_4.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepAccntType_4.Items.AddRange(New Object() {"BANK", "AR", "OCASSET", "FIXASSET", "OASSET", "AP", "CCARD", "OCLIAB", "LTLIAB", "EQUITY", "INC", "COGS", "EXP", "EXINC", "EXEXP", "NONPOSTING", "OLACCNT"})
		Me._cboRepAccntType_4.Location = New System.Drawing.Point(496, 120)
		Me._cboRepAccntType_4.Name = "_cboRepAccntType_4"
		Me._cboRepAccntType_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepAccntType_4.Size = New System.Drawing.Size(153, 22)
		Me._cboRepAccntType_4.TabIndex = 69
		Me._cboRepAccntType_4.Tag = "cboRepAccntType"
		'
		'_cboRepAccntType_3
		'
		Me._cboRepAccntType_3.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepAccntType_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepAccntType_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepAccntType_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepAccntType_3.Items.AddRange(New Object() {"BANK", "AR", "OCASSET", "FIXASSET", "OASSET", "AP", "CCARD", "OCLIAB", "LTLIAB", "EQUITY", "INC", "COGS", "EXP", "EXINC", "EXEXP", "NONPOSTING", "OLACCNT"})
		Me._cboRepAccntType_3.Location = New System.Drawing.Point(496, 96)
		Me._cboRepAccntType_3.Name = "_cboRepAccntType_3"
		Me._cboRepAccntType_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepAccntType_3.Size = New System.Drawing.Size(153, 22)
		Me._cboRepAccntType_3.TabIndex = 68
		Me._cboRepAccntType_3.Tag = "cboRepAccntType"
		'
		'_cboRepAccntType_2
		'
		Me._cboRepAccntType_2.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepAccntType_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepAccntType_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepAccntType_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepAccntType_2.Items.AddRange(New Object() {"BANK", "AR", "OCASSET", "FIXASSET", "OASSET", "AP", "CCARD", "OCLIAB", "LTLIAB", "EQUITY", "INC", "COGS", "EXP", "EXINC", "EXEXP", "NONPOSTING", "OLACCNT"})
		Me._cboRepAccntType_2.Location = New System.Drawing.Point(496, 72)
		Me._cboRepAccntType_2.Name = "_cboRepAccntType_2"
		Me._cboRepAccntType_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepAccntType_2.Size = New System.Drawing.Size(153, 22)
		Me._cboRepAccntType_2.TabIndex = 67
		Me._cboRepAccntType_2.Tag = "cboRepAccntType"
		'
		'_cboRepAccntType_1
		'
		Me._cboRepAccntType_1.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepAccntType_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepAccntType_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepAccntType_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepAccntType_1.Items.AddRange(New Object() {"BANK", "AR", "OCASSET", "FIXASSET", "OASSET", "AP", "CCARD", "OCLIAB", "LTLIAB", "EQUITY", "INC", "COGS", "EXP", "EXINC", "EXEXP", "NONPOSTING", "OLACCNT"})
		Me._cboRepAccntType_1.Location = New System.Drawing.Point(496, 48)
		Me._cboRepAccntType_1.Name = "_cboRepAccntType_1"
		Me._cboRepAccntType_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepAccntType_1.Size = New System.Drawing.Size(153, 22)
		Me._cboRepAccntType_1.TabIndex = 66
		Me._cboRepAccntType_1.Tag = "cboRepAccntType"
		'
		'_txtRepListAccntType_11
		'
		Me._txtRepListAccntType_11.AcceptsReturn = True
		Me._txtRepListAccntType_11.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListAccntType_11.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListAccntType_11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListAccntType_11.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListAccntType_11.Location = New System.Drawing.Point(344, 288)
		Me._txtRepListAccntType_11.MaxLength = 0
		Me._txtRepListAccntType_11.Name = "_txtRepListAccntType_11"
		Me._txtRepListAccntType_11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListAccntType_11.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListAccntType_11.TabIndex = 65
		Me._txtRepListAccntType_11.Tag = "txtRepListAccntType"
		'
		'_txtRepListAccntType_10
		'
		Me._txtRepListAccntType_10.AcceptsReturn = True
		Me._txtRepListAccntType_10.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListAccntType_10.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListAccntType_10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListAccntType_10.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListAccntType_10.Location = New System.Drawing.Point(344, 264)
		Me._txtRepListAccntType_10.MaxLength = 0
		Me._txtRepListAccntType_10.Name = "_txtRepListAccntType_10"
		Me._txtRepListAccntType_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListAccntType_10.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListAccntType_10.TabIndex = 64
		Me._txtRepListAccntType_10.Tag = "txtRepListAccntType"
		'
		'_txtRepListAccntType_9
		'
		Me._txtRepListAccntType_9.AcceptsReturn = True
		Me._txtRepListAccntType_9.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListAccntType_9.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListAccntType_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListAccntType_9.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListAccntType_9.Location = New System.Drawing.Point(344, 240)
		Me._txtRepListAccntType_9.MaxLength = 0
		Me._txtRepListAccntType_9.Name = "_txtRepListAccntType_9"
		Me._txtRepListAccntType_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListAccntType_9.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListAccntType_9.TabIndex = 63
		Me._txtRepListAccntType_9.Tag = "txtRepListAccntType"
		'
		'_txtRepListAccntType_8
		'
		Me._txtRepListAccntType_8.AcceptsReturn = True
		Me._txtRepListAccntType_8.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListAccntType_8.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListAccntType_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListAccntType_8.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListAccntType_8.Location = New System.Drawing.Point(344, 216)
		Me._txtRepListAccntType_8.MaxLength = 0
		Me._txtRepListAccntType_8.Name = "_txtRepListAccntType_8"
		Me._txtRepListAccntType_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListAccntType_8.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListAccntType_8.TabIndex = 62
		Me._txtRepListAccntType_8.Tag = "txtRepListAccntType"
		'
		'_txtRepListAccntType_7
		'
		Me._txtRepListAccntType_7.AcceptsReturn = True
		Me._txtRepListAccntType_7.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListAccntType_7.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListAccntType_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListAccntType_7.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListAccntType_7.Location = New System.Drawing.Point(344, 192)
		Me._txtRepListAccntType_7.MaxLength = 0
		Me._txtRepListAccntType_7.Name = "_txtRepListAccntType_7"
		Me._txtRepListAccntType_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListAccntType_7.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListAccntType_7.TabIndex = 61
		Me._txtRepListAccntType_7.Tag = "txtRepListAccntType"
		'
		'_txtRepListAccntType_6
		'
		Me._txtRepListAccntType_6.AcceptsReturn = True
		Me._txtRepListAccntType_6.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListAccntType_6.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListAccntType_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListAccntType_6.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListAccntType_6.Location = New System.Drawing.Point(344, 168)
		Me._txtRepListAccntType_6.MaxLength = 0
		Me._txtRepListAccntType_6.Name = "_txtRepListAccntType_6"
		Me._txtRepListAccntType_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListAccntType_6.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListAccntType_6.TabIndex = 60
		Me._txtRepListAccntType_6.Tag = "txtRepListAccntType"
		'
		'_txtRepListAccntType_5
		'
		Me._txtRepListAccntType_5.AcceptsReturn = True
		Me._txtRepListAccntType_5.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListAccntType_5.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListAccntType_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListAccntType_5.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListAccntType_5.Location = New System.Drawing.Point(344, 144)
		Me._txtRepListAccntType_5.MaxLength = 0
		Me._txtRepListAccntType_5.Name = "_txtRepListAccntType_5"
		Me._txtRepListAccntType_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListAccntType_5.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListAccntType_5.TabIndex = 59
		Me._txtRepListAccntType_5.Tag = "txtRepListAccntType"
		'
		'_txtRepListAccntType_4
		'
		Me._txtRepListAccntType_4.AcceptsReturn = True
		Me._txtRepListAccntType_4.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListAccntType_4.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListAccntType_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListAccntType_4.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListAccntType_4.Location = New System.Drawing.Point(344, 120)
		Me._txtRepListAccntType_4.MaxLength = 0
		Me._txtRepListAccntType_4.Name = "_txtRepListAccntType_4"
		Me._txtRepListAccntType_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListAccntType_4.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListAccntType_4.TabIndex = 58
		Me._txtRepListAccntType_4.Tag = "txtRepListAccntType"
		'
		'_txtRepListAccntType_3
		'
		Me._txtRepListAccntType_3.AcceptsReturn = True
		Me._txtRepListAccntType_3.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListAccntType_3.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListAccntType_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListAccntType_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListAccntType_3.Location = New System.Drawing.Point(344, 96)
		Me._txtRepListAccntType_3.MaxLength = 0
		Me._txtRepListAccntType_3.Name = "_txtRepListAccntType_3"
		Me._txtRepListAccntType_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListAccntType_3.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListAccntType_3.TabIndex = 57
		Me._txtRepListAccntType_3.Tag = "txtRepListAccntType"
		'
		'_txtRepListAccntType_2
		'
		Me._txtRepListAccntType_2.AcceptsReturn = True
		Me._txtRepListAccntType_2.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListAccntType_2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListAccntType_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListAccntType_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListAccntType_2.Location = New System.Drawing.Point(344, 72)
		Me._txtRepListAccntType_2.MaxLength = 0
		Me._txtRepListAccntType_2.Name = "_txtRepListAccntType_2"
		Me._txtRepListAccntType_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListAccntType_2.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListAccntType_2.TabIndex = 56
		Me._txtRepListAccntType_2.Tag = "txtRepListAccntType"
		'
		'_txtRepListAccntType_1
		'
		Me._txtRepListAccntType_1.AcceptsReturn = True
		Me._txtRepListAccntType_1.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListAccntType_1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListAccntType_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListAccntType_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListAccntType_1.Location = New System.Drawing.Point(344, 48)
		Me._txtRepListAccntType_1.MaxLength = 0
		Me._txtRepListAccntType_1.Name = "_txtRepListAccntType_1"
		Me._txtRepListAccntType_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListAccntType_1.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListAccntType_1.TabIndex = 55
		Me._txtRepListAccntType_1.Tag = "txtRepListAccntType"
		'
		'_cboRepAccntType_0
		'
		Me._cboRepAccntType_0.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepAccntType_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepAccntType_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepAccntType_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepAccntType_0.Items.AddRange(New Object() {"BANK", "AR", "OCASSET", "FIXASSET", "OASSET", "AP", "CCARD", "OCLIAB", "LTLIAB", "EQUITY", "INC", "COGS", "EXP", "EXINC", "EXEXP", "NONPOSTING", "OLACCNT"})
		Me._cboRepAccntType_0.Location = New System.Drawing.Point(496, 24)
		Me._cboRepAccntType_0.Name = "_cboRepAccntType_0"
		Me._cboRepAccntType_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepAccntType_0.Size = New System.Drawing.Size(153, 22)
		Me._cboRepAccntType_0.TabIndex = 54
		Me._cboRepAccntType_0.Tag = "cboRepAccntType"
		'
		'_txtRepListAccntType_0
		'
		Me._txtRepListAccntType_0.AcceptsReturn = True
		Me._txtRepListAccntType_0.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListAccntType_0.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListAccntType_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListAccntType_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListAccntType_0.Location = New System.Drawing.Point(344, 24)
		Me._txtRepListAccntType_0.MaxLength = 0
		Me._txtRepListAccntType_0.Name = "_txtRepListAccntType_0"
		Me._txtRepListAccntType_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListAccntType_0.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListAccntType_0.TabIndex = 53
		Me._txtRepListAccntType_0.Tag = "txtRepListAccntType"
		'
		'_txtRepListAccnt_7
		'
		Me._txtRepListAccnt_7.AcceptsReturn = True
		Me._txtRepListAccnt_7.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListAccnt_7.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListAccnt_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListAccnt_7.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListAccnt_7.Location = New System.Drawing.Point(16, 192)
		Me._txtRepListAccnt_7.MaxLength = 0
		Me._txtRepListAccnt_7.Name = "_txtRepListAccnt_7"
		Me._txtRepListAccnt_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListAccnt_7.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListAccnt_7.TabIndex = 20
		Me._txtRepListAccnt_7.Tag = "txtRepListAccnt"
		'
		'_cboRepAccnt_7
		'
		Me._cboRepAccnt_7.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepAccnt_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepAccnt_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepAccnt_7.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepAccnt_7.Items.AddRange(New Object() {"NAME", "ACCNTTYPE", "OBAMOUNT", "DESC", "ACCNUM", "SCD", "BANKNUM", "EXTRA", "HIDDEN"})
		Me._cboRepAccnt_7.Location = New System.Drawing.Point(168, 192)
		Me._cboRepAccnt_7.Name = "_cboRepAccnt_7"
		Me._cboRepAccnt_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepAccnt_7.Size = New System.Drawing.Size(153, 22)
		Me._cboRepAccnt_7.TabIndex = 19
		Me._cboRepAccnt_7.Tag = "cboRepAccnt"
		'
		'_txtRepListAccnt_6
		'
		Me._txtRepListAccnt_6.AcceptsReturn = True
		Me._txtRepListAccnt_6.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListAccnt_6.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListAccnt_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListAccnt_6.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListAccnt_6.Location = New System.Drawing.Point(16, 168)
		Me._txtRepListAccnt_6.MaxLength = 0
		Me._txtRepListAccnt_6.Name = "_txtRepListAccnt_6"
		Me._txtRepListAccnt_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListAccnt_6.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListAccnt_6.TabIndex = 18
		Me._txtRepListAccnt_6.Tag = "txtRepListAccnt"
		'
		'_cboRepAccnt_6
		'
		Me._cboRepAccnt_6.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepAccnt_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepAccnt_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepAccnt_6.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepAccnt_6.Items.AddRange(New Object() {"NAME", "ACCNTTYPE", "OBAMOUNT", "DESC", "ACCNUM", "SCD", "BANKNUM", "EXTRA", "HIDDEN"})
		Me._cboRepAccnt_6.Location = New System.Drawing.Point(168, 168)
		Me._cboRepAccnt_6.Name = "_cboRepAccnt_6"
		Me._cboRepAccnt_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepAccnt_6.Size = New System.Drawing.Size(153, 22)
		Me._cboRepAccnt_6.TabIndex = 17
		Me._cboRepAccnt_6.Tag = "cboRepAccnt"
		'
		'_txtRepListAccnt_5
		'
		Me._txtRepListAccnt_5.AcceptsReturn = True
		Me._txtRepListAccnt_5.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListAccnt_5.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListAccnt_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListAccnt_5.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListAccnt_5.Location = New System.Drawing.Point(16, 144)
		Me._txtRepListAccnt_5.MaxLength = 0
		Me._txtRepListAccnt_5.Name = "_txtRepListAccnt_5"
		Me._txtRepListAccnt_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListAccnt_5.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListAccnt_5.TabIndex = 16
		Me._txtRepListAccnt_5.Tag = "txtRepListAccnt"
		'
		'_cboRepAccnt_5
		'
		Me._cboRepAccnt_5.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepAccnt_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepAccnt_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepAccnt_5.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepAccnt_5.Items.AddRange(New Object() {"NAME", "ACCNTTYPE", "OBAMOUNT", "DESC", "ACCNUM", "SCD", "BANKNUM", "EXTRA", "HIDDEN"})
		Me._cboRepAccnt_5.Location = New System.Drawing.Point(168, 144)
		Me._cboRepAccnt_5.Name = "_cboRepAccnt_5"
		Me._cboRepAccnt_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepAccnt_5.Size = New System.Drawing.Size(153, 22)
		Me._cboRepAccnt_5.TabIndex = 15
		Me._cboRepAccnt_5.Tag = "cboRepAccnt"
		'
		'_txtRepListAccnt_4
		'
		Me._txtRepListAccnt_4.AcceptsReturn = True
		Me._txtRepListAccnt_4.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListAccnt_4.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListAccnt_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListAccnt_4.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListAccnt_4.Location = New System.Drawing.Point(16, 120)
		Me._txtRepListAccnt_4.MaxLength = 0
		Me._txtRepListAccnt_4.Name = "_txtRepListAccnt_4"
		Me._txtRepListAccnt_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListAccnt_4.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListAccnt_4.TabIndex = 14
		Me._txtRepListAccnt_4.Tag = "txtRepListAccnt"
		'
		'_cboRepAccnt_4
		'
		Me._cboRepAccnt_4.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepAccnt_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepAccnt_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepAccnt_4.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepAccnt_4.Items.AddRange(New Object() {"NAME", "ACCNTTYPE", "OBAMOUNT", "DESC", "ACCNUM", "SCD", "BANKNUM", "EXTRA", "HIDDEN"})
		Me._cboRepAccnt_4.Location = New System.Drawing.Point(168, 120)
		Me._cboRepAccnt_4.Name = "_cboRepAccnt_4"
		Me._cboRepAccnt_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepAccnt_4.Size = New System.Drawing.Size(153, 22)
		Me._cboRepAccnt_4.TabIndex = 13
		Me._cboRepAccnt_4.Tag = "cboRepAccnt"
		'
		'_txtRepListAccnt_3
		'
		Me._txtRepListAccnt_3.AcceptsReturn = True
		Me._txtRepListAccnt_3.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListAccnt_3.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListAccnt_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListAccnt_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListAccnt_3.Location = New System.Drawing.Point(16, 96)
		Me._txtRepListAccnt_3.MaxLength = 0
		Me._txtRepListAccnt_3.Name = "_txtRepListAccnt_3"
		Me._txtRepListAccnt_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListAccnt_3.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListAccnt_3.TabIndex = 12
		Me._txtRepListAccnt_3.Tag = "txtRepListAccnt"
		'
		'_cboRepAccnt_3
		'
		Me._cboRepAccnt_3.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepAccnt_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepAccnt_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepAccnt_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepAccnt_3.Items.AddRange(New Object() {"NAME", "ACCNTTYPE", "OBAMOUNT", "DESC", "ACCNUM", "SCD", "BANKNUM", "EXTRA", "HIDDEN"})
		Me._cboRepAccnt_3.Location = New System.Drawing.Point(168, 96)
		Me._cboRepAccnt_3.Name = "_cboRepAccnt_3"
		Me._cboRepAccnt_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepAccnt_3.Size = New System.Drawing.Size(153, 22)
		Me._cboRepAccnt_3.TabIndex = 11
		Me._cboRepAccnt_3.Tag = "cboRepAccnt"
		'
		'_txtRepListAccnt_2
		'
		Me._txtRepListAccnt_2.AcceptsReturn = True
		Me._txtRepListAccnt_2.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListAccnt_2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListAccnt_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListAccnt_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListAccnt_2.Location = New System.Drawing.Point(16, 72)
		Me._txtRepListAccnt_2.MaxLength = 0
		Me._txtRepListAccnt_2.Name = "_txtRepListAccnt_2"
		Me._txtRepListAccnt_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListAccnt_2.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListAccnt_2.TabIndex = 10
		Me._txtRepListAccnt_2.Tag = "txtRepListAccnt"
		'
		'_cboRepAccnt_2
		'
		Me._cboRepAccnt_2.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepAccnt_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepAccnt_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepAccnt_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepAccnt_2.Items.AddRange(New Object() {"NAME", "ACCNTTYPE", "OBAMOUNT", "DESC", "ACCNUM", "SCD", "BANKNUM", "EXTRA", "HIDDEN"})
		Me._cboRepAccnt_2.Location = New System.Drawing.Point(168, 72)
		Me._cboRepAccnt_2.Name = "_cboRepAccnt_2"
		Me._cboRepAccnt_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepAccnt_2.Size = New System.Drawing.Size(153, 22)
		Me._cboRepAccnt_2.TabIndex = 9
		Me._cboRepAccnt_2.Tag = "cboRepAccnt"
		'
		'_txtRepListAccnt_1
		'
		Me._txtRepListAccnt_1.AcceptsReturn = True
		Me._txtRepListAccnt_1.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListAccnt_1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListAccnt_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListAccnt_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListAccnt_1.Location = New System.Drawing.Point(16, 48)
		Me._txtRepListAccnt_1.MaxLength = 0
		Me._txtRepListAccnt_1.Name = "_txtRepListAccnt_1"
		Me._txtRepListAccnt_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListAccnt_1.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListAccnt_1.TabIndex = 8
		Me._txtRepListAccnt_1.Tag = "txtRepListAccnt"
		'
		'_cboRepAccnt_1
		'
		Me._cboRepAccnt_1.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepAccnt_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepAccnt_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepAccnt_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepAccnt_1.Items.AddRange(New Object() {"NAME", "ACCNTTYPE", "OBAMOUNT", "DESC", "ACCNUM", "SCD", "BANKNUM", "EXTRA", "HIDDEN"})
		Me._cboRepAccnt_1.Location = New System.Drawing.Point(168, 48)
		Me._cboRepAccnt_1.Name = "_cboRepAccnt_1"
		Me._cboRepAccnt_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepAccnt_1.Size = New System.Drawing.Size(153, 22)
		Me._cboRepAccnt_1.TabIndex = 7
		Me._cboRepAccnt_1.Tag = "cboRepAccnt"
		'
		'_txtRepListAccnt_0
		'
		Me._txtRepListAccnt_0.AcceptsReturn = True
		Me._txtRepListAccnt_0.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListAccnt_0.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListAccnt_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListAccnt_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListAccnt_0.Location = New System.Drawing.Point(16, 24)
		Me._txtRepListAccnt_0.MaxLength = 0
		Me._txtRepListAccnt_0.Name = "_txtRepListAccnt_0"
		Me._txtRepListAccnt_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListAccnt_0.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListAccnt_0.TabIndex = 6
		Me._txtRepListAccnt_0.Tag = "txtRepListAccnt"
		'
		'_cboRepAccnt_0
		'
		Me._cboRepAccnt_0.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepAccnt_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepAccnt_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepAccnt_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepAccnt_0.Items.AddRange(New Object() {"NAME", "ACCNTTYPE", "OBAMOUNT", "DESC", "ACCNUM", "SCD", "BANKNUM", "EXTRA", "HIDDEN"})
		Me._cboRepAccnt_0.Location = New System.Drawing.Point(168, 24)
		Me._cboRepAccnt_0.Name = "_cboRepAccnt_0"
		Me._cboRepAccnt_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepAccnt_0.Size = New System.Drawing.Size(153, 22)
		Me._cboRepAccnt_0.TabIndex = 5
		Me._cboRepAccnt_0.Tag = "cboRepAccnt"
		'
		'_SSTab1_TabPage1
		'
		Me._SSTab1_TabPage1.Controls.Add(Me._fraBase_1)
		Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
		Me._SSTab1_TabPage1.Size = New System.Drawing.Size(689, 383)
		Me._SSTab1_TabPage1.TabIndex = 1
		Me._SSTab1_TabPage1.Text = "Tab Customer"
		'
		'_fraBase_1
		'
		Me._fraBase_1.BackColor = System.Drawing.SystemColors.Control
		Me._fraBase_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraBase_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraBase_1.Location = New System.Drawing.Point(16, 32)
		Me._fraBase_1.Name = "_fraBase_1"
		Me._fraBase_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraBase_1.Size = New System.Drawing.Size(657, 361)
		Me._fraBase_1.TabIndex = 2
		Me._fraBase_1.TabStop = False
		'
		'_SSTab1_TabPage2
		'
		Me._SSTab1_TabPage2.Controls.Add(Me._fraBase_2)
		Me._SSTab1_TabPage2.Controls.Add(Me.chkRepActiveVendors)
		Me._SSTab1_TabPage2.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage2.Name = "_SSTab1_TabPage2"
		Me._SSTab1_TabPage2.Size = New System.Drawing.Size(689, 383)
		Me._SSTab1_TabPage2.TabIndex = 2
		Me._SSTab1_TabPage2.Text = "Vendor"
		'
		'_fraBase_2
		'
		Me._fraBase_2.BackColor = System.Drawing.SystemColors.Control
		Me._fraBase_2.Controls.Add(Me._cboRepVendor_23)
		Me._fraBase_2.Controls.Add(Me._cboRepVendor_22)
		Me._fraBase_2.Controls.Add(Me._cboRepVendor_21)
		Me._fraBase_2.Controls.Add(Me._cboRepVendor_20)
		Me._fraBase_2.Controls.Add(Me._cboRepVendor_19)
		Me._fraBase_2.Controls.Add(Me._cboRepVendor_18)
		Me._fraBase_2.Controls.Add(Me._cboRepVendor_17)
		Me._fraBase_2.Controls.Add(Me._cboRepVendor_16)
		Me._fraBase_2.Controls.Add(Me._cboRepVendor_15)
		Me._fraBase_2.Controls.Add(Me._cboRepVendor_14)
		Me._fraBase_2.Controls.Add(Me._cboRepVendor_13)
		Me._fraBase_2.Controls.Add(Me._cboRepVendor_12)
		Me._fraBase_2.Controls.Add(Me._cboRepVendor_11)
		Me._fraBase_2.Controls.Add(Me._cboRepVendor_10)
		Me._fraBase_2.Controls.Add(Me._cboRepVendor_9)
		Me._fraBase_2.Controls.Add(Me._cboRepVendor_8)
		Me._fraBase_2.Controls.Add(Me._cboRepVendor_7)
		Me._fraBase_2.Controls.Add(Me._cboRepVendor_6)
		Me._fraBase_2.Controls.Add(Me._cboRepVendor_5)
		Me._fraBase_2.Controls.Add(Me._cboRepVendor_4)
		Me._fraBase_2.Controls.Add(Me._cboRepVendor_3)
		Me._fraBase_2.Controls.Add(Me._cboRepVendor_2)
		Me._fraBase_2.Controls.Add(Me._cboRepVendor_1)
		Me._fraBase_2.Controls.Add(Me._txtRepListVendor_23)
		Me._fraBase_2.Controls.Add(Me._txtRepListVendor_22)
		Me._fraBase_2.Controls.Add(Me._txtRepListVendor_21)
		Me._fraBase_2.Controls.Add(Me._txtRepListVendor_20)
		Me._fraBase_2.Controls.Add(Me._txtRepListVendor_19)
		Me._fraBase_2.Controls.Add(Me._txtRepListVendor_18)
		Me._fraBase_2.Controls.Add(Me._txtRepListVendor_17)
		Me._fraBase_2.Controls.Add(Me._txtRepListVendor_16)
		Me._fraBase_2.Controls.Add(Me._txtRepListVendor_15)
		Me._fraBase_2.Controls.Add(Me._txtRepListVendor_14)
		Me._fraBase_2.Controls.Add(Me._txtRepListVendor_13)
		Me._fraBase_2.Controls.Add(Me._txtRepListVendor_12)
		Me._fraBase_2.Controls.Add(Me._txtRepListVendor_11)
		Me._fraBase_2.Controls.Add(Me._txtRepListVendor_10)
		Me._fraBase_2.Controls.Add(Me._txtRepListVendor_9)
		Me._fraBase_2.Controls.Add(Me._txtRepListVendor_8)
		Me._fraBase_2.Controls.Add(Me._txtRepListVendor_7)
		Me._fraBase_2.Controls.Add(Me._txtRepListVendor_6)
		Me._fraBase_2.Controls.Add(Me._txtRepListVendor_5)
		Me._fraBase_2.Controls.Add(Me._txtRepListVendor_4)
		Me._fraBase_2.Controls.Add(Me._txtRepListVendor_3)
		Me._fraBase_2.Controls.Add(Me._txtRepListVendor_2)
		Me._fraBase_2.Controls.Add(Me._txtRepListVendor_1)
		Me._fraBase_2.Controls.Add(Me._txtRepListVendor_0)
		Me._fraBase_2.Controls.Add(Me._cboRepVendor_0)
		Me._fraBase_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraBase_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraBase_2.Location = New System.Drawing.Point(16, 40)
		Me._fraBase_2.Name = "_fraBase_2"
		Me._fraBase_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraBase_2.Size = New System.Drawing.Size(657, 361)
		Me._fraBase_2.TabIndex = 3
		Me._fraBase_2.TabStop = False
		'
		'_cboRepVendor_23
		'
		Me._cboRepVendor_23.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepVendor_23.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepVendor_23.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepVendor_23.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepVendor_23.Items.AddRange(New Object() {"NAME", "PRINTAS", "ADDR1", "ADDR2", "ADDR3", "ADDR4", "ADDR5", "CITY", "STATE", "POSTAL", "COUNTRY", "VTYPE", "CONT1", "CONT2", "PHONE1", "PHONE2", "FAXNUM", "EMAIL", "NOTE", "TAXID", "LIMIT", "TERMS", "NOTEPAD", "SALUTATION", "COMPANYNAME", "FIRSTNAME", "MIDINIT", "LASTNAME", "CUSTFLD1", "CUSTFLD2", "CUSTFLD3", "CUSTFLD4", "CUSTFLD5", "1099", "HIDDEN"})
		Me._cboRepVendor_23.Location = New System.Drawing.Point(504, 288)
		Me._cboRepVendor_23.Name = "_cboRepVendor_23"
		Me._cboRepVendor_23.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepVendor_23.Size = New System.Drawing.Size(153, 22)
		Me._cboRepVendor_23.TabIndex = 99
		Me._cboRepVendor_23.Tag = "cboRepVendor"
		'
		'_cboRepVendor_22
		'
		Me._cboRepVendor_22.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepVendor_22.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepVendor_22.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepVendor_22.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepVendor_22.Items.AddRange(New Object() {"NAME", "PRINTAS", "ADDR1", "ADDR2", "ADDR3", "ADDR4", "ADDR5", "CITY", "STATE", "POSTAL", "COUNTRY", "VTYPE", "CONT1", "CONT2", "PHONE1", "PHONE2", "FAXNUM", "EMAIL", "NOTE", "TAXID", "LIMIT", "TERMS", "NOTEPAD", "SALUTATION", "COMPANYNAME", "FIRSTNAME", "MIDINIT", "LASTNAME", "CUSTFLD1", "CUSTFLD2", "CUSTFLD3", "CUSTFLD4", "CUSTFLD5", "1099", "HIDDEN"})
		Me._cboRepVendor_22.Location = New System.Drawing.Point(504, 264)
		Me._cboRepVendor_22.Name = "_cboRepVendor_22"
		Me._cboRepVendor_22.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepVendor_22.Size = New System.Drawing.Size(153, 22)
		Me._cboRepVendor_22.TabIndex = 98
		Me._cboRepVendor_22.Tag = "cboRepVendor"
		'
		'_cboRepVendor_21
		'
		Me._cboRepVendor_21.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepVendor_21.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepVendor_21.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepVendor_21.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepVendor_21.Items.AddRange(New Object() {"NAME", "PRINTAS", "ADDR1", "ADDR2", "ADDR3", "ADDR4", "ADDR5", "CITY", "STATE", "POSTAL", "COUNTRY", "VTYPE", "CONT1", "CONT2", "PHONE1", "PHONE2", "FAXNUM", "EMAIL", "NOTE", "TAXID", "LIMIT", "TERMS", "NOTEPAD", "SALUTATION", "COMPANYNAME", "FIRSTNAME", "MIDINIT", "LASTNAME", "CUSTFLD1", "CUSTFLD2", "CUSTFLD3", "CUSTFLD4", "CUSTFLD5", "1099", "HIDDEN"})
		Me._cboRepVendor_21.Location = New System.Drawing.Point(504, 240)
		Me._cboRepVendor_21.Name = "_cboRepVendor_21"
		Me._cboRepVendor_21.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepVendor_21.Size = New System.Drawing.Size(153, 22)
		Me._cboRepVendor_21.TabIndex = 97
		Me._cboRepVendor_21.Tag = "cboRepVendor"
		'
		'_cboRepVendor_20
		'
		Me._cboRepVendor_20.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepVendor_20.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepVendor_20.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepVendor_20.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepVendor_20.Items.AddRange(New Object() {"NAME", "PRINTAS", "ADDR1", "ADDR2", "ADDR3", "ADDR4", "ADDR5", "CITY", "STATE", "POSTAL", "COUNTRY", "VTYPE", "CONT1", "CONT2", "PHONE1", "PHONE2", "FAXNUM", "EMAIL", "NOTE", "TAXID", "LIMIT", "TERMS", "NOTEPAD", "SALUTATION", "COMPANYNAME", "FIRSTNAME", "MIDINIT", "LASTNAME", "CUSTFLD1", "CUSTFLD2", "CUSTFLD3", "CUSTFLD4", "CUSTFLD5", "1099", "HIDDEN"})
		Me._cboRepVendor_20.Location = New System.Drawing.Point(504, 216)
		Me._cboRepVendor_20.Name = "_cboRepVendor_20"
		Me._cboRepVendor_20.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepVendor_20.Size = New System.Drawing.Size(153, 22)
		Me._cboRepVendor_20.TabIndex = 96
		Me._cboRepVendor_20.Tag = "cboRepVendor"
		'
		'_cboRepVendor_19
		'
		Me._cboRepVendor_19.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepVendor_19.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepVendor_19.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepVendor_19.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepVendor_19.Items.AddRange(New Object() {"NAME", "PRINTAS", "ADDR1", "ADDR2", "ADDR3", "ADDR4", "ADDR5", "CITY", "STATE", "POSTAL", "COUNTRY", "VTYPE", "CONT1", "CONT2", "PHONE1", "PHONE2", "FAXNUM", "EMAIL", "NOTE", "TAXID", "LIMIT", "TERMS", "NOTEPAD", "SALUTATION", "COMPANYNAME", "FIRSTNAME", "MIDINIT", "LASTNAME", "CUSTFLD1", "CUSTFLD2", "CUSTFLD3", "CUSTFLD4", "CUSTFLD5", "1099", "HIDDEN"})
		Me._cboRepVendor_19.Location = New System.Drawing.Point(504, 192)
		Me._cboRepVendor_19.Name = "_cboRepVendor_19"
		Me._cboRepVendor_19.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepVendor_19.Size = New System.Drawing.Size(153, 22)
		Me._cboRepVendor_19.TabIndex = 95
		Me._cboRepVendor_19.Tag = "cboRepVendor"
		'
		'_cboRepVendor_18
		'
		Me._cboRepVendor_18.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepVendor_18.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepVendor_18.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepVendor_18.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepVendor_18.Items.AddRange(New Object() {"NAME", "PRINTAS", "ADDR1", "ADDR2", "ADDR3", "ADDR4", "ADDR5", "CITY", "STATE", "POSTAL", "COUNTRY", "VTYPE", "CONT1", "CONT2", "PHONE1", "PHONE2", "FAXNUM", "EMAIL", "NOTE", "TAXID", "LIMIT", "TERMS", "NOTEPAD", "SALUTATION", "COMPANYNAME", "FIRSTNAME", "MIDINIT", "LASTNAME", "CUSTFLD1", "CUSTFLD2", "CUSTFLD3", "CUSTFLD4", "CUSTFLD5", "1099", "HIDDEN"})
		Me._cboRepVendor_18.Location = New System.Drawing.Point(504, 168)
		Me._cboRepVendor_18.Name = "_cboRepVendor_18"
		Me._cboRepVendor_18.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepVendor_18.Size = New System.Drawing.Size(153, 22)
		Me._cboRepVendor_18.TabIndex = 94
		Me._cboRepVendor_18.Tag = "cboRepVendor"
		'
		'_cboRepVendor_17
		'
		Me._cboRepVendor_17.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepVendor_17.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepVendor_17.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepVendor_17.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepVendor_17.Items.AddRange(New Object() {"NAME", "PRINTAS", "ADDR1", "ADDR2", "ADDR3", "ADDR4", "ADDR5", "CITY", "STATE", "POSTAL", "COUNTRY", "VTYPE", "CONT1", "CONT2", "PHONE1", "PHONE2", "FAXNUM", "EMAIL", "NOTE", "TAXID", "LIMIT", "TERMS", "NOTEPAD", "SALUTATION", "COMPANYNAME", "FIRSTNAME", "MIDINIT", "LASTNAME", "CUSTFLD1", "CUSTFLD2", "CUSTFLD3", "CUSTFLD4", "CUSTFLD5", "1099", "HIDDEN"})
		Me._cboRepVendor_17.Location = New System.Drawing.Point(504, 144)
		Me._cboRepVendor_17.Name = "_cboRepVendor_17"
		Me._cboRepVendor_17.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepVendor_17.Size = New System.Drawing.Size(153, 22)
		Me._cboRepVendor_17.TabIndex = 93
		Me._cboRepVendor_17.Tag = "cboRepVendor"
		'
		'_cboRepVendor_16
		'
		Me._cboRepVendor_16.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepVendor_16.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepVendor_16.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepVendor_16.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepVendor_16.Items.AddRange(New Object() {"NAME", "PRINTAS", "ADDR1", "ADDR2", "ADDR3", "ADDR4", "ADDR5", "CITY", "STATE", "POSTAL", "COUNTRY", "VTYPE", "CONT1", "CONT2", "PHONE1", "PHONE2", "FAXNUM", "EMAIL", "NOTE", "TAXID", "LIMIT", "TERMS", "NOTEPAD", "SALUTATION", "COMPANYNAME", "FIRSTNAME", "MIDINIT", "LASTNAME", "CUSTFLD1", "CUSTFLD2", "CUSTFLD3", "CUSTFLD4", "CUSTFLD5", "1099", "HIDDEN"})
		Me._cboRepVendor_16.Location = New System.Drawing.Point(504, 120)
		Me._cboRepVendor_16.Name = "_cboRepVendor_16"
		Me._cboRepVendor_16.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepVendor_16.Size = New System.Drawing.Size(153, 22)
		Me._cboRepVendor_16.TabIndex = 92
		Me._cboRepVendor_16.Tag = "cboRepVendor"
		'
		'_cboRepVendor_15
		'
		Me._cboRepVendor_15.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepVendor_15.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepVendor_15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepVendor_15.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepVendor_15.Items.AddRange(New Object() {"NAME", "PRINTAS", "ADDR1", "ADDR2", "ADDR3", "ADDR4", "ADDR5", "CITY", "STATE", "POSTAL", "COUNTRY", "VTYPE", "CONT1", "CONT2", "PHONE1", "PHONE2", "FAXNUM", "EMAIL", "NOTE", "TAXID", "LIMIT", "TERMS", "NOTEPAD", "SALUTATION", "COMPANYNAME", "FIRSTNAME", "MIDINIT", "LASTNAME", "CUSTFLD1", "CUSTFLD2", "CUSTFLD3", "CUSTFLD4", "CUSTFLD5", "1099", "HIDDEN"})
		Me._cboRepVendor_15.Location = New System.Drawing.Point(504, 96)
		Me._cboRepVendor_15.Name = "_cboRepVendor_15"
		Me._cboRepVendor_15.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepVendor_15.Size = New System.Drawing.Size(153, 22)
		Me._cboRepVendor_15.TabIndex = 91
		Me._cboRepVendor_15.Tag = "cboRepVendor"
		'
		'_cboRepVendor_14
		'
		Me._cboRepVendor_14.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepVendor_14.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepVendor_14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepVendor_14.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepVendor_14.Items.AddRange(New Object() {"NAME", "PRINTAS", "ADDR1", "ADDR2", "ADDR3", "ADDR4", "ADDR5", "CITY", "STATE", "POSTAL", "COUNTRY", "VTYPE", "CONT1", "CONT2", "PHONE1", "PHONE2", "FAXNUM", "EMAIL", "NOTE", "TAXID", "LIMIT", "TERMS", "NOTEPAD", "SALUTATION", "COMPANYNAME", "FIRSTNAME", "MIDINIT", "LASTNAME", "CUSTFLD1", "CUSTFLD2", "CUSTFLD3", "CUSTFLD4", "CUSTFLD5", "1099", "HIDDEN"})
		Me._cboRepVendor_14.Location = New System.Drawing.Point(504, 72)
		Me._cboRepVendor_14.Name = "_cboRepVendor_14"
		Me._cboRepVendor_14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepVendor_14.Size = New System.Drawing.Size(153, 22)
		Me._cboRepVendor_14.TabIndex = 90
		Me._cboRepVendor_14.Tag = "cboRepVendor"
		'
		'_cboRepVendor_13
		'
		Me._cboRepVendor_13.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepVendor_13.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepVendor_13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepVendor_13.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepVendor_13.Items.AddRange(New Object() {"NAME", "PRINTAS", "ADDR1", "ADDR2", "ADDR3", "ADDR4", "ADDR5", "CITY", "STATE", "POSTAL", "COUNTRY", "VTYPE", "CONT1", "CONT2", "PHONE1", "PHONE2", "FAXNUM", "EMAIL", "NOTE", "TAXID", "LIMIT", "TERMS", "NOTEPAD", "SALUTATION", "COMPANYNAME", "FIRSTNAME", "MIDINIT", "LASTNAME", "CUSTFLD1", "CUSTFLD2", "CUSTFLD3", "CUSTFLD4", "CUSTFLD5", "1099", "HIDDEN"})
		Me._cboRepVendor_13.Location = New System.Drawing.Point(504, 48)
		Me._cboRepVendor_13.Name = "_cboRepVendor_13"
		Me._cboRepVendor_13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepVendor_13.Size = New System.Drawing.Size(153, 22)
		Me._cboRepVendor_13.TabIndex = 89
		Me._cboRepVendor_13.Tag = "cboRepVendor"
		'
		'_cboRepVendor_12
		'
		Me._cboRepVendor_12.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepVendor_12.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepVendor_12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepVendor_12.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepVendor_12.Items.AddRange(New Object() {"NAME", "PRINTAS", "ADDR1", "ADDR2", "ADDR3", "ADDR4", "ADDR5", "CITY", "STATE", "POSTAL", "COUNTRY", "VTYPE", "CONT1", "CONT2", "PHONE1", "PHONE2", "FAXNUM", "EMAIL", "NOTE", "TAXID", "LIMIT", "TERMS", "NOTEPAD", "SALUTATION", "COMPANYNAME", "FIRSTNAME", "MIDINIT", "LASTNAME", "CUSTFLD1", "CUSTFLD2", "CUSTFLD3", "CUSTFLD4", "CUSTFLD5", "1099", "HIDDEN"})
		Me._cboRepVendor_12.Location = New System.Drawing.Point(504, 24)
		Me._cboRepVendor_12.Name = "_cboRepVendor_12"
		Me._cboRepVendor_12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepVendor_12.Size = New System.Drawing.Size(153, 22)
		Me._cboRepVendor_12.TabIndex = 88
		Me._cboRepVendor_12.Tag = "cboRepVendor"
		'
		'_cboRepVendor_11
		'
		Me._cboRepVendor_11.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepVendor_11.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepVendor_11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepVendor_11.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepVendor_11.Items.AddRange(New Object() {"NAME", "PRINTAS", "ADDR1", "ADDR2", "ADDR3", "ADDR4", "ADDR5", "CITY", "STATE", "POSTAL", "COUNTRY", "VTYPE", "CONT1", "CONT2", "PHONE1", "PHONE2", "FAXNUM", "EMAIL", "NOTE", "TAXID", "LIMIT", "TERMS", "NOTEPAD", "SALUTATION", "COMPANYNAME", "FIRSTNAME", "MIDINIT", "LASTNAME", "CUSTFLD1", "CUSTFLD2", "CUSTFLD3", "CUSTFLD4", "CUSTFLD5", "1099", "HIDDEN"})
		Me._cboRepVendor_11.Location = New System.Drawing.Point(144, 288)
		Me._cboRepVendor_11.Name = "_cboRepVendor_11"
		Me._cboRepVendor_11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepVendor_11.Size = New System.Drawing.Size(153, 22)
		Me._cboRepVendor_11.TabIndex = 87
		Me._cboRepVendor_11.Tag = "cboRepVendor"
		'
		'_cboRepVendor_10
		'
		Me._cboRepVendor_10.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepVendor_10.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepVendor_10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepVendor_10.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepVendor_10.Items.AddRange(New Object() {"NAME", "PRINTAS", "ADDR1", "ADDR2", "ADDR3", "ADDR4", "ADDR5", "CITY", "STATE", "POSTAL", "COUNTRY", "VTYPE", "CONT1", "CONT2", "PHONE1", "PHONE2", "FAXNUM", "EMAIL", "NOTE", "TAXID", "LIMIT", "TERMS", "NOTEPAD", "SALUTATION", "COMPANYNAME", "FIRSTNAME", "MIDINIT", "LASTNAME", "CUSTFLD1", "CUSTFLD2", "CUSTFLD3", "CUSTFLD4", "CUSTFLD5", "1099", "HIDDEN"})
		Me._cboRepVendor_10.Location = New System.Drawing.Point(144, 264)
		Me._cboRepVendor_10.Name = "_cboRepVendor_10"
		Me._cboRepVendor_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepVendor_10.Size = New System.Drawing.Size(153, 22)
		Me._cboRepVendor_10.TabIndex = 86
		Me._cboRepVendor_10.Tag = "cboRepVendor"
		'
		'_cboRepVendor_9
		'
		Me._cboRepVendor_9.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepVendor_9.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepVendor_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepVendor_9.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepVendor_9.Items.AddRange(New Object() {"NAME", "PRINTAS", "ADDR1", "ADDR2", "ADDR3", "ADDR4", "ADDR5", "CITY", "STATE", "POSTAL", "COUNTRY", "VTYPE", "CONT1", "CONT2", "PHONE1", "PHONE2", "FAXNUM", "EMAIL", "NOTE", "TAXID", "LIMIT", "TERMS", "NOTEPAD", "SALUTATION", "COMPANYNAME", "FIRSTNAME", "MIDINIT", "LASTNAME", "CUSTFLD1", "CUSTFLD2", "CUSTFLD3", "CUSTFLD4", "CUSTFLD5", "1099", "HIDDEN"})
		Me._cboRepVendor_9.Location = New System.Drawing.Point(144, 240)
		Me._cboRepVendor_9.Name = "_cboRepVendor_9"
		Me._cboRepVendor_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepVendor_9.Size = New System.Drawing.Size(153, 22)
		Me._cboRepVendor_9.TabIndex = 85
		Me._cboRepVendor_9.Tag = "cboRepVendor"
		'
		'_cboRepVendor_8
		'
		Me._cboRepVendor_8.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepVendor_8.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepVendor_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepVendor_8.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepVendor_8.Items.AddRange(New Object() {"NAME", "PRINTAS", "ADDR1", "ADDR2", "ADDR3", "ADDR4", "ADDR5", "CITY", "STATE", "POSTAL", "COUNTRY", "VTYPE", "CONT1", "CONT2", "PHONE1", "PHONE2", "FAXNUM", "EMAIL", "NOTE", "TAXID", "LIMIT", "TERMS", "NOTEPAD", "SALUTATION", "COMPANYNAME", "FIRSTNAME", "MIDINIT", "LASTNAME", "CUSTFLD1", "CUSTFLD2", "CUSTFLD3", "CUSTFLD4", "CUSTFLD5", "1099", "HIDDEN"})
		Me._cboRepVendor_8.Location = New System.Drawing.Point(144, 216)
		Me._cboRepVendor_8.Name = "_cboRepVendor_8"
		Me._cboRepVendor_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepVendor_8.Size = New System.Drawing.Size(153, 22)
		Me._cboRepVendor_8.TabIndex = 84
		Me._cboRepVendor_8.Tag = "cboRepVendor"
		'
		'_cboRepVendor_7
		'
		Me._cboRepVendor_7.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepVendor_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepVendor_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepVendor_7.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepVendor_7.Items.AddRange(New Object() {"NAME", "PRINTAS", "ADDR1", "ADDR2", "ADDR3", "ADDR4", "ADDR5", "CITY", "STATE", "POSTAL", "COUNTRY", "VTYPE", "CONT1", "CONT2", "PHONE1", "PHONE2", "FAXNUM", "EMAIL", "NOTE", "TAXID", "LIMIT", "TERMS", "NOTEPAD", "SALUTATION", "COMPANYNAME", "FIRSTNAME", "MIDINIT", "LASTNAME", "CUSTFLD1", "CUSTFLD2", "CUSTFLD3", "CUSTFLD4", "CUSTFLD5", "1099", "HIDDEN"})
		Me._cboRepVendor_7.Location = New System.Drawing.Point(144, 192)
		Me._cboRepVendor_7.Name = "_cboRepVendor_7"
		Me._cboRepVendor_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepVendor_7.Size = New System.Drawing.Size(153, 22)
		Me._cboRepVendor_7.TabIndex = 83
		Me._cboRepVendor_7.Tag = "cboRepVendor"
		'
		'_cboRepVendor_6
		'
		Me._cboRepVendor_6.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepVendor_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepVendor_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepVendor_6.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepVendor_6.Items.AddRange(New Object() {"NAME", "PRINTAS", "ADDR1", "ADDR2", "ADDR3", "ADDR4", "ADDR5", "CITY", "STATE", "POSTAL", "COUNTRY", "VTYPE", "CONT1", "CONT2", "PHONE1", "PHONE2", "FAXNUM", "EMAIL", "NOTE", "TAXID", "LIMIT", "TERMS", "NOTEPAD", "SALUTATION", "COMPANYNAME", "FIRSTNAME", "MIDINIT", "LASTNAME", "CUSTFLD1", "CUSTFLD2", "CUSTFLD3", "CUSTFLD4", "CUSTFLD5", "1099", "HIDDEN"})
		Me._cboRepVendor_6.Location = New System.Drawing.Point(144, 168)
		Me._cboRepVendor_6.Name = "_cboRepVendor_6"
		Me._cboRepVendor_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepVendor_6.Size = New System.Drawing.Size(153, 22)
		Me._cboRepVendor_6.TabIndex = 82
		Me._cboRepVendor_6.Tag = "cboRepVendor"
		'
		'_cboRepVendor_5
		'
		Me._cboRepVendor_5.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepVendor_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepVendor_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepVendor_5.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepVendor_5.Items.AddRange(New Object() {"NAME", "PRINTAS", "ADDR1", "ADDR2", "ADDR3", "ADDR4", "ADDR5", "CITY", "STATE", "POSTAL", "COUNTRY", "VTYPE", "CONT1", "CONT2", "PHONE1", "PHONE2", "FAXNUM", "EMAIL", "NOTE", "TAXID", "LIMIT", "TERMS", "NOTEPAD", "SALUTATION", "COMPANYNAME", "FIRSTNAME", "MIDINIT", "LASTNAME", "CUSTFLD1", "CUSTFLD2", "CUSTFLD3", "CUSTFLD4", "CUSTFLD5", "1099", "HIDDEN"})
		Me._cboRepVendor_5.Location = New System.Drawing.Point(144, 144)
		Me._cboRepVendor_5.Name = "_cboRepVendor_5"
		Me._cboRepVendor_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepVendor_5.Size = New System.Drawing.Size(153, 22)
		Me._cboRepVendor_5.TabIndex = 81
		Me._cboRepVendor_5.Tag = "cboRepVendor"
		'
		'_cboRepVendor_4
		'
		Me._cboRepVendor_4.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepVendor_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepVendor_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepVendor_4.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepVendor_4.Items.AddRange(New Object() {"NAME", "PRINTAS", "ADDR1", "ADDR2", "ADDR3", "ADDR4", "ADDR5", "CITY", "STATE", "POSTAL", "COUNTRY", "VTYPE", "CONT1", "CONT2", "PHONE1", "PHONE2", "FAXNUM", "EMAIL", "NOTE", "TAXID", "LIMIT", "TERMS", "NOTEPAD", "SALUTATION", "COMPANYNAME", "FIRSTNAME", "MIDINIT", "LASTNAME", "CUSTFLD1", "CUSTFLD2", "CUSTFLD3", "CUSTFLD4", "CUSTFLD5", "1099", "HIDDEN"})
		Me._cboRepVendor_4.Location = New System.Drawing.Point(144, 120)
		Me._cboRepVendor_4.Name = "_cboRepVendor_4"
		Me._cboRepVendor_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepVendor_4.Size = New System.Drawing.Size(153, 22)
		Me._cboRepVendor_4.TabIndex = 80
		Me._cboRepVendor_4.Tag = "cboRepVendor"
		'
		'_cboRepVendor_3
		'
		Me._cboRepVendor_3.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepVendor_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepVendor_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepVendor_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepVendor_3.Items.AddRange(New Object() {"NAME", "PRINTAS", "ADDR1", "ADDR2", "ADDR3", "ADDR4", "ADDR5", "CITY", "STATE", "POSTAL", "COUNTRY", "VTYPE", "CONT1", "CONT2", "PHONE1", "PHONE2", "FAXNUM", "EMAIL", "NOTE", "TAXID", "LIMIT", "TERMS", "NOTEPAD", "SALUTATION", "COMPANYNAME", "FIRSTNAME", "MIDINIT", "LASTNAME", "CUSTFLD1", "CUSTFLD2", "CUSTFLD3", "CUSTFLD4", "CUSTFLD5", "1099", "HIDDEN"})
		Me._cboRepVendor_3.Location = New System.Drawing.Point(144, 96)
		Me._cboRepVendor_3.Name = "_cboRepVendor_3"
		Me._cboRepVendor_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepVendor_3.Size = New System.Drawing.Size(153, 22)
		Me._cboRepVendor_3.TabIndex = 79
		Me._cboRepVendor_3.Tag = "cboRepVendor"
		'
		'_cboRepVendor_2
		'
		Me._cboRepVendor_2.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepVendor_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepVendor_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepVendor_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepVendor_2.Items.AddRange(New Object() {"NAME", "PRINTAS", "ADDR1", "ADDR2", "ADDR3", "ADDR4", "ADDR5", "CITY", "STATE", "POSTAL", "COUNTRY", "VTYPE", "CONT1", "CONT2", "PHONE1", "PHONE2", "FAXNUM", "EMAIL", "NOTE", "TAXID", "LIMIT", "TERMS", "NOTEPAD", "SALUTATION", "COMPANYNAME", "FIRSTNAME", "MIDINIT", "LASTNAME", "CUSTFLD1", "CUSTFLD2", "CUSTFLD3", "CUSTFLD4", "CUSTFLD5", "1099", "HIDDEN"})
		Me._cboRepVendor_2.Location = New System.Drawing.Point(144, 72)
		Me._cboRepVendor_2.Name = "_cboRepVendor_2"
		Me._cboRepVendor_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepVendor_2.Size = New System.Drawing.Size(153, 22)
		Me._cboRepVendor_2.TabIndex = 78
		Me._cboRepVendor_2.Tag = "cboRepVendor"
		'
		'_cboRepVendor_1
		'
		Me._cboRepVendor_1.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepVendor_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepVendor_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepVendor_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepVendor_1.Items.AddRange(New Object() {"NAME", "PRINTAS", "ADDR1", "ADDR2", "ADDR3", "ADDR4", "ADDR5", "CITY", "STATE", "POSTAL", "COUNTRY", "VTYPE", "CONT1", "CONT2", "PHONE1", "PHONE2", "FAXNUM", "EMAIL", "NOTE", "TAXID", "LIMIT", "TERMS", "NOTEPAD", "SALUTATION", "COMPANYNAME", "FIRSTNAME", "MIDINIT", "LASTNAME", "CUSTFLD1", "CUSTFLD2", "CUSTFLD3", "CUSTFLD4", "CUSTFLD5", "1099", "HIDDEN"})
		Me._cboRepVendor_1.Location = New System.Drawing.Point(144, 48)
		Me._cboRepVendor_1.Name = "_cboRepVendor_1"
		Me._cboRepVendor_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepVendor_1.Size = New System.Drawing.Size(153, 22)
		Me._cboRepVendor_1.TabIndex = 77
		Me._cboRepVendor_1.Tag = "cboRepVendor"
		'
		'_txtRepListVendor_23
		'
		Me._txtRepListVendor_23.AcceptsReturn = True
		Me._txtRepListVendor_23.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListVendor_23.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListVendor_23.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListVendor_23.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListVendor_23.Location = New System.Drawing.Point(368, 288)
		Me._txtRepListVendor_23.MaxLength = 0
		Me._txtRepListVendor_23.Name = "_txtRepListVendor_23"
		Me._txtRepListVendor_23.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListVendor_23.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListVendor_23.TabIndex = 45
		Me._txtRepListVendor_23.Tag = "txtRepListVendor"
		'
		'_txtRepListVendor_22
		'
		Me._txtRepListVendor_22.AcceptsReturn = True
		Me._txtRepListVendor_22.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListVendor_22.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListVendor_22.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListVendor_22.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListVendor_22.Location = New System.Drawing.Point(368, 264)
		Me._txtRepListVendor_22.MaxLength = 0
		Me._txtRepListVendor_22.Name = "_txtRepListVendor_22"
		Me._txtRepListVendor_22.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListVendor_22.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListVendor_22.TabIndex = 44
		Me._txtRepListVendor_22.Tag = "txtRepListVendor"
		'
		'_txtRepListVendor_21
		'
		Me._txtRepListVendor_21.AcceptsReturn = True
		Me._txtRepListVendor_21.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListVendor_21.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListVendor_21.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListVendor_21.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListVendor_21.Location = New System.Drawing.Point(368, 240)
		Me._txtRepListVendor_21.MaxLength = 0
		Me._txtRepListVendor_21.Name = "_txtRepListVendor_21"
		Me._txtRepListVendor_21.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListVendor_21.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListVendor_21.TabIndex = 43
		Me._txtRepListVendor_21.Tag = "txtRepListVendor"
		'
		'_txtRepListVendor_20
		'
		Me._txtRepListVendor_20.AcceptsReturn = True
		Me._txtRepListVendor_20.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListVendor_20.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListVendor_20.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListVendor_20.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListVendor_20.Location = New System.Drawing.Point(368, 216)
		Me._txtRepListVendor_20.MaxLength = 0
		Me._txtRepListVendor_20.Name = "_txtRepListVendor_20"
		Me._txtRepListVendor_20.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListVendor_20.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListVendor_20.TabIndex = 42
		Me._txtRepListVendor_20.Tag = "txtRepListVendor"
		'
		'_txtRepListVendor_19
		'
		Me._txtRepListVendor_19.AcceptsReturn = True
		Me._txtRepListVendor_19.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListVendor_19.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListVendor_19.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListVendor_19.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListVendor_19.Location = New System.Drawing.Point(368, 192)
		Me._txtRepListVendor_19.MaxLength = 0
		Me._txtRepListVendor_19.Name = "_txtRepListVendor_19"
		Me._txtRepListVendor_19.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListVendor_19.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListVendor_19.TabIndex = 41
		Me._txtRepListVendor_19.Tag = "txtRepListVendor"
		'
		'_txtRepListVendor_18
		'
		Me._txtRepListVendor_18.AcceptsReturn = True
		Me._txtRepListVendor_18.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListVendor_18.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListVendor_18.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListVendor_18.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListVendor_18.Location = New System.Drawing.Point(368, 168)
		Me._txtRepListVendor_18.MaxLength = 0
		Me._txtRepListVendor_18.Name = "_txtRepListVendor_18"
		Me._txtRepListVendor_18.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListVendor_18.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListVendor_18.TabIndex = 40
		Me._txtRepListVendor_18.Tag = "txtRepListVendor"
		'
		'_txtRepListVendor_17
		'
		Me._txtRepListVendor_17.AcceptsReturn = True
		Me._txtRepListVendor_17.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListVendor_17.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListVendor_17.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListVendor_17.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListVendor_17.Location = New System.Drawing.Point(368, 144)
		Me._txtRepListVendor_17.MaxLength = 0
		Me._txtRepListVendor_17.Name = "_txtRepListVendor_17"
		Me._txtRepListVendor_17.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListVendor_17.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListVendor_17.TabIndex = 39
		Me._txtRepListVendor_17.Tag = "txtRepListVendor"
		'
		'_txtRepListVendor_16
		'
		Me._txtRepListVendor_16.AcceptsReturn = True
		Me._txtRepListVendor_16.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListVendor_16.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListVendor_16.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListVendor_16.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListVendor_16.Location = New System.Drawing.Point(368, 120)
		Me._txtRepListVendor_16.MaxLength = 0
		Me._txtRepListVendor_16.Name = "_txtRepListVendor_16"
		Me._txtRepListVendor_16.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListVendor_16.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListVendor_16.TabIndex = 38
		Me._txtRepListVendor_16.Tag = "txtRepListVendor"
		'
		'_txtRepListVendor_15
		'
		Me._txtRepListVendor_15.AcceptsReturn = True
		Me._txtRepListVendor_15.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListVendor_15.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListVendor_15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListVendor_15.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListVendor_15.Location = New System.Drawing.Point(368, 96)
		Me._txtRepListVendor_15.MaxLength = 0
		Me._txtRepListVendor_15.Name = "_txtRepListVendor_15"
		Me._txtRepListVendor_15.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListVendor_15.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListVendor_15.TabIndex = 37
		Me._txtRepListVendor_15.Tag = "txtRepListVendor"
		'
		'_txtRepListVendor_14
		'
		Me._txtRepListVendor_14.AcceptsReturn = True
		Me._txtRepListVendor_14.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListVendor_14.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListVendor_14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListVendor_14.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListVendor_14.Location = New System.Drawing.Point(368, 72)
		Me._txtRepListVendor_14.MaxLength = 0
		Me._txtRepListVendor_14.Name = "_txtRepListVendor_14"
		Me._txtRepListVendor_14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListVendor_14.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListVendor_14.TabIndex = 36
		Me._txtRepListVendor_14.Tag = "txtRepListVendor"
		'
		'_txtRepListVendor_13
		'
		Me._txtRepListVendor_13.AcceptsReturn = True
		Me._txtRepListVendor_13.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListVendor_13.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListVendor_13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListVendor_13.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListVendor_13.Location = New System.Drawing.Point(368, 48)
		Me._txtRepListVendor_13.MaxLength = 0
		Me._txtRepListVendor_13.Name = "_txtRepListVendor_13"
		Me._txtRepListVendor_13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListVendor_13.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListVendor_13.TabIndex = 35
		Me._txtRepListVendor_13.Tag = "txtRepListVendor"
		'
		'_txtRepListVendor_12
		'
		Me._txtRepListVendor_12.AcceptsReturn = True
		Me._txtRepListVendor_12.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListVendor_12.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListVendor_12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListVendor_12.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListVendor_12.Location = New System.Drawing.Point(368, 24)
		Me._txtRepListVendor_12.MaxLength = 0
		Me._txtRepListVendor_12.Name = "_txtRepListVendor_12"
		Me._txtRepListVendor_12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListVendor_12.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListVendor_12.TabIndex = 34
		Me._txtRepListVendor_12.Tag = "txtRepListVendor"
		'
		'_txtRepListVendor_11
		'
		Me._txtRepListVendor_11.AcceptsReturn = True
		Me._txtRepListVendor_11.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListVendor_11.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListVendor_11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListVendor_11.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListVendor_11.Location = New System.Drawing.Point(8, 288)
		Me._txtRepListVendor_11.MaxLength = 0
		Me._txtRepListVendor_11.Name = "_txtRepListVendor_11"
		Me._txtRepListVendor_11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListVendor_11.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListVendor_11.TabIndex = 33
		Me._txtRepListVendor_11.Tag = "txtRepListVendor"
		'
		'_txtRepListVendor_10
		'
		Me._txtRepListVendor_10.AcceptsReturn = True
		Me._txtRepListVendor_10.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListVendor_10.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListVendor_10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListVendor_10.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListVendor_10.Location = New System.Drawing.Point(8, 264)
		Me._txtRepListVendor_10.MaxLength = 0
		Me._txtRepListVendor_10.Name = "_txtRepListVendor_10"
		Me._txtRepListVendor_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListVendor_10.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListVendor_10.TabIndex = 32
		Me._txtRepListVendor_10.Tag = "txtRepListVendor"
		'
		'_txtRepListVendor_9
		'
		Me._txtRepListVendor_9.AcceptsReturn = True
		Me._txtRepListVendor_9.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListVendor_9.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListVendor_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListVendor_9.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListVendor_9.Location = New System.Drawing.Point(8, 240)
		Me._txtRepListVendor_9.MaxLength = 0
		Me._txtRepListVendor_9.Name = "_txtRepListVendor_9"
		Me._txtRepListVendor_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListVendor_9.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListVendor_9.TabIndex = 31
		Me._txtRepListVendor_9.Tag = "txtRepListVendor"
		'
		'_txtRepListVendor_8
		'
		Me._txtRepListVendor_8.AcceptsReturn = True
		Me._txtRepListVendor_8.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListVendor_8.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListVendor_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListVendor_8.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListVendor_8.Location = New System.Drawing.Point(8, 216)
		Me._txtRepListVendor_8.MaxLength = 0
		Me._txtRepListVendor_8.Name = "_txtRepListVendor_8"
		Me._txtRepListVendor_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListVendor_8.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListVendor_8.TabIndex = 30
		Me._txtRepListVendor_8.Tag = "txtRepListVendor"
		'
		'_txtRepListVendor_7
		'
		Me._txtRepListVendor_7.AcceptsReturn = True
		Me._txtRepListVendor_7.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListVendor_7.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListVendor_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListVendor_7.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListVendor_7.Location = New System.Drawing.Point(8, 192)
		Me._txtRepListVendor_7.MaxLength = 0
		Me._txtRepListVendor_7.Name = "_txtRepListVendor_7"
		Me._txtRepListVendor_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListVendor_7.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListVendor_7.TabIndex = 29
		Me._txtRepListVendor_7.Tag = "txtRepListVendor"
		'
		'_txtRepListVendor_6
		'
		Me._txtRepListVendor_6.AcceptsReturn = True
		Me._txtRepListVendor_6.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListVendor_6.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListVendor_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListVendor_6.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListVendor_6.Location = New System.Drawing.Point(8, 168)
		Me._txtRepListVendor_6.MaxLength = 0
		Me._txtRepListVendor_6.Name = "_txtRepListVendor_6"
		Me._txtRepListVendor_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListVendor_6.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListVendor_6.TabIndex = 28
		Me._txtRepListVendor_6.Tag = "txtRepListVendor"
		'
		'_txtRepListVendor_5
		'
		Me._txtRepListVendor_5.AcceptsReturn = True
		Me._txtRepListVendor_5.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListVendor_5.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListVendor_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListVendor_5.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListVendor_5.Location = New System.Drawing.Point(8, 144)
		Me._txtRepListVendor_5.MaxLength = 0
		Me._txtRepListVendor_5.Name = "_txtRepListVendor_5"
		Me._txtRepListVendor_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListVendor_5.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListVendor_5.TabIndex = 27
		Me._txtRepListVendor_5.Tag = "txtRepListVendor"
		'
		'_txtRepListVendor_4
		'
		Me._txtRepListVendor_4.AcceptsReturn = True
		Me._txtRepListVendor_4.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListVendor_4.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListVendor_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListVendor_4.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListVendor_4.Location = New System.Drawing.Point(8, 120)
		Me._txtRepListVendor_4.MaxLength = 0
		Me._txtRepListVendor_4.Name = "_txtRepListVendor_4"
		Me._txtRepListVendor_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListVendor_4.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListVendor_4.TabIndex = 26
		Me._txtRepListVendor_4.Tag = "txtRepListVendor"
		'
		'_txtRepListVendor_3
		'
		Me._txtRepListVendor_3.AcceptsReturn = True
		Me._txtRepListVendor_3.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListVendor_3.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListVendor_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListVendor_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListVendor_3.Location = New System.Drawing.Point(8, 96)
		Me._txtRepListVendor_3.MaxLength = 0
		Me._txtRepListVendor_3.Name = "_txtRepListVendor_3"
		Me._txtRepListVendor_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListVendor_3.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListVendor_3.TabIndex = 25
		Me._txtRepListVendor_3.Tag = "txtRepListVendor"
		'
		'_txtRepListVendor_2
		'
		Me._txtRepListVendor_2.AcceptsReturn = True
		Me._txtRepListVendor_2.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListVendor_2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListVendor_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListVendor_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListVendor_2.Location = New System.Drawing.Point(8, 72)
		Me._txtRepListVendor_2.MaxLength = 0
		Me._txtRepListVendor_2.Name = "_txtRepListVendor_2"
		Me._txtRepListVendor_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListVendor_2.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListVendor_2.TabIndex = 24
		Me._txtRepListVendor_2.Tag = "txtRepListVendor"
		'
		'_txtRepListVendor_1
		'
		Me._txtRepListVendor_1.AcceptsReturn = True
		Me._txtRepListVendor_1.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListVendor_1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListVendor_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListVendor_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListVendor_1.Location = New System.Drawing.Point(8, 48)
		Me._txtRepListVendor_1.MaxLength = 0
		Me._txtRepListVendor_1.Name = "_txtRepListVendor_1"
		Me._txtRepListVendor_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListVendor_1.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListVendor_1.TabIndex = 23
		Me._txtRepListVendor_1.Tag = "txtRepListVendor"
		'
		'_txtRepListVendor_0
		'
		Me._txtRepListVendor_0.AcceptsReturn = True
		Me._txtRepListVendor_0.BackColor = System.Drawing.SystemColors.Window
		Me._txtRepListVendor_0.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtRepListVendor_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtRepListVendor_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtRepListVendor_0.Location = New System.Drawing.Point(8, 24)
		Me._txtRepListVendor_0.MaxLength = 0
		Me._txtRepListVendor_0.Name = "_txtRepListVendor_0"
		Me._txtRepListVendor_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtRepListVendor_0.Size = New System.Drawing.Size(129, 20)
		Me._txtRepListVendor_0.TabIndex = 22
		Me._txtRepListVendor_0.Tag = "txtRepListVendor"
		'
		'_cboRepVendor_0
		'
		Me._cboRepVendor_0.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepVendor_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepVendor_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepVendor_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepVendor_0.Items.AddRange(New Object() {"NAME", "PRINTAS", "ADDR1", "ADDR2", "ADDR3", "ADDR4", "ADDR5", "CITY", "STATE", "POSTAL", "COUNTRY", "VTYPE", "CONT1", "CONT2", "PHONE1", "PHONE2", "FAXNUM", "EMAIL", "NOTE", "TAXID", "LIMIT", "TERMS", "NOTEPAD", "SALUTATION", "COMPANYNAME", "FIRSTNAME", "MIDINIT", "LASTNAME", "CUSTFLD1", "CUSTFLD2", "CUSTFLD3", "CUSTFLD4", "CUSTFLD5", "1099", "HIDDEN"})
		Me._cboRepVendor_0.Location = New System.Drawing.Point(144, 24)
		Me._cboRepVendor_0.Name = "_cboRepVendor_0"
		Me._cboRepVendor_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cboRepVendor_0.Size = New System.Drawing.Size(153, 22)
		Me._cboRepVendor_0.TabIndex = 21
		Me._cboRepVendor_0.Tag = "cboRepVendor"
		'
		'chkRepActiveVendors
		'
		Me.chkRepActiveVendors.BackColor = System.Drawing.SystemColors.Control
		Me.chkRepActiveVendors.Checked = True
		Me.chkRepActiveVendors.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkRepActiveVendors.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkRepActiveVendors.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkRepActiveVendors.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkRepActiveVendors.Location = New System.Drawing.Point(16, 24)
		Me.chkRepActiveVendors.Name = "chkRepActiveVendors"
		Me.chkRepActiveVendors.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkRepActiveVendors.Size = New System.Drawing.Size(121, 17)
		Me.chkRepActiveVendors.TabIndex = 51
		Me.chkRepActiveVendors.Tag = "chkRepActiveVendors"
		Me.chkRepActiveVendors.Text = "Active"
		Me.chkRepActiveVendors.UseVisualStyleBackColor = False
		'
		'_SSTab1_TabPage3
		'
		Me._SSTab1_TabPage3.Controls.Add(Me._fraBase_3)
		Me._SSTab1_TabPage3.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage3.Name = "_SSTab1_TabPage3"
		Me._SSTab1_TabPage3.Size = New System.Drawing.Size(689, 383)
		Me._SSTab1_TabPage3.TabIndex = 3
		Me._SSTab1_TabPage3.Text = "Tab Item"
		'
		'_fraBase_3
		'
		Me._fraBase_3.BackColor = System.Drawing.SystemColors.Control
		Me._fraBase_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraBase_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraBase_3.Location = New System.Drawing.Point(8, 24)
		Me._fraBase_3.Name = "_fraBase_3"
		Me._fraBase_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraBase_3.Size = New System.Drawing.Size(657, 361)
		Me._fraBase_3.TabIndex = 4
		Me._fraBase_3.TabStop = False
		'
		'lblMsg
		'
		Me.lblMsg.BackColor = System.Drawing.SystemColors.Control
		Me.lblMsg.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMsg.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMsg.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMsg.Location = New System.Drawing.Point(8, 432)
		Me.lblMsg.Name = "lblMsg"
		Me.lblMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMsg.Size = New System.Drawing.Size(705, 41)
		Me.lblMsg.TabIndex = 47
		'
		'lblCopyRight
		'
		Me.lblCopyRight.BackColor = System.Drawing.SystemColors.Control
		Me.lblCopyRight.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCopyRight.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCopyRight.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCopyRight.Location = New System.Drawing.Point(0, 504)
		Me.lblCopyRight.Name = "lblCopyRight"
		Me.lblCopyRight.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCopyRight.Size = New System.Drawing.Size(713, 17)
		Me.lblCopyRight.TabIndex = 46
		Me.lblCopyRight.Text = "Label1"
		'
		'frmListMappings
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(837, 534)
		Me.Controls.Add(Me.cmdClearDrops)
		Me.Controls.Add(Me.cmdClearText)
		Me.Controls.Add(Me.cmdClearAll)
		Me.Controls.Add(Me.cmdQuit)
		Me.Controls.Add(Me.cmdSaveSettings)
		Me.Controls.Add(Me.cmdClose)
		Me.Controls.Add(Me.SSTab1)
		Me.Controls.Add(Me.lblMsg)
		Me.Controls.Add(Me.lblCopyRight)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(4, 30)
		Me.Name = "frmListMappings"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text = "List Column Mapping"
		Me.SSTab1.ResumeLayout(False)
		Me._SSTab1_TabPage0.ResumeLayout(False)
		Me._fraBase_0.ResumeLayout(False)
		Me._fraBase_0.PerformLayout()
		Me._SSTab1_TabPage1.ResumeLayout(False)
		Me._SSTab1_TabPage2.ResumeLayout(False)
		Me._fraBase_2.ResumeLayout(False)
		Me._fraBase_2.PerformLayout()
		Me._SSTab1_TabPage3.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
