Partial Class frmSettings
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettings))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtBankForced = New System.Windows.Forms.TextBox()
        Me.txtCustomerIfNeeded = New System.Windows.Forms.TextBox()
        Me.cboCurrency = New System.Windows.Forms.ComboBox()
        Me._lbl_12 = New System.Windows.Forms.Label()
        Me.fraReplacements = New System.Windows.Forms.GroupBox()
        Me.grpTrnsTypeRevsered = New System.Windows.Forms.GroupBox()
        Me._chkTrnsTypeIfReversed_3 = New System.Windows.Forms.CheckBox()
        Me._chkTrnsTypeIfReversed_2 = New System.Windows.Forms.CheckBox()
        Me._chkTrnsTypeIfReversed_1 = New System.Windows.Forms.CheckBox()
        Me._chkTrnsTypeIfReversed_0 = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.chkReplaceTransTypesMakeSPLTrns = New System.Windows.Forms.CheckBox()
        Me.chkReplaceTransTypes = New System.Windows.Forms.CheckBox()
        Me._cboTrnsTypeTo_0 = New System.Windows.Forms.ComboBox()
        Me._cboTrnsTypeWas_0 = New System.Windows.Forms.ComboBox()
        Me._cboTrnsTypeWas_1 = New System.Windows.Forms.ComboBox()
        Me._cboTrnsTypeTo_1 = New System.Windows.Forms.ComboBox()
        Me._cboTrnsTypeWas_2 = New System.Windows.Forms.ComboBox()
        Me._cboTrnsTypeTo_2 = New System.Windows.Forms.ComboBox()
        Me._cboTrnsTypeWas_3 = New System.Windows.Forms.ComboBox()
        Me._cboTrnsTypeTo_3 = New System.Windows.Forms.ComboBox()
        Me._lbl_19 = New System.Windows.Forms.Label()
        Me.txtVendorIfNeeded = New System.Windows.Forms.TextBox()
        Me._Label10_3 = New System.Windows.Forms.Label()
        Me._fraBase_4 = New System.Windows.Forms.GroupBox()
        Me.cboOverrideCustomerType = New System.Windows.Forms.ComboBox()
        Me.Frame8 = New System.Windows.Forms.GroupBox()
        Me._optOverrideHidden_0 = New System.Windows.Forms.RadioButton()
        Me._optOverrideHidden_2 = New System.Windows.Forms.RadioButton()
        Me._optOverrideHidden_1 = New System.Windows.Forms.RadioButton()
        Me._Frame9_0 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me._cboOverridesCFVendor_0 = New System.Windows.Forms.ComboBox()
        Me._cboOverridesCFVendor_1 = New System.Windows.Forms.ComboBox()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me._cboOverridesCFCustomer_0 = New System.Windows.Forms.ComboBox()
        Me._cboOverridesCFCustomer_1 = New System.Windows.Forms.ComboBox()
        Me._cboOverridesCFCustomer_2 = New System.Windows.Forms.ComboBox()
        Me._cboOverridesCFItems_0 = New System.Windows.Forms.ComboBox()
        Me._cboOverridesCFItems_1 = New System.Windows.Forms.ComboBox()
        Me._cboOverridesCFItems_2 = New System.Windows.Forms.ComboBox()
        Me._lbl_1 = New System.Windows.Forms.Label()
        Me._lbl_3 = New System.Windows.Forms.Label()
        Me._lbl_4 = New System.Windows.Forms.Label()
        Me._lbl_5 = New System.Windows.Forms.Label()
        Me.fraReplaceAccnts = New System.Windows.Forms.GroupBox()
        Me._cboAccntOverride_0 = New System.Windows.Forms.ComboBox()
        Me._chkAccntOverrideActive_0 = New System.Windows.Forms.CheckBox()
        Me._chkAccntOverrideInSPL_0 = New System.Windows.Forms.CheckBox()
        Me._cboAccntOverrideIfItIs_1 = New System.Windows.Forms.ComboBox()
        Me._cboAccntOverrideTransType_0 = New System.Windows.Forms.ComboBox()
        Me._cboAccntOverride_1 = New System.Windows.Forms.ComboBox()
        Me._chkAccntOverrideActive_1 = New System.Windows.Forms.CheckBox()
        Me._chkAccntOverrideInSPL_1 = New System.Windows.Forms.CheckBox()
        Me._cboAccntOverrideIfItIs_0 = New System.Windows.Forms.ComboBox()
        Me._cboAccntOverrideTransType_1 = New System.Windows.Forms.ComboBox()
        Me._cboAccntOverride_2 = New System.Windows.Forms.ComboBox()
        Me._chkAccntOverrideActive_2 = New System.Windows.Forms.CheckBox()
        Me._chkAccntOverrideInSPL_2 = New System.Windows.Forms.CheckBox()
        Me._cboAccntOverrideIfItIs_2 = New System.Windows.Forms.ComboBox()
        Me._cboAccntOverrideTransType_2 = New System.Windows.Forms.ComboBox()
        Me._lbl_13 = New System.Windows.Forms.Label()
        Me._lbl_0 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboInventorySite = New System.Windows.Forms.ComboBox()
        Me.chkCreditIfTransAmtReversed = New System.Windows.Forms.CheckBox()
        Me.chkCreditIfTransAmtReversedSign = New System.Windows.Forms.CheckBox()
        Me.grpReplaceNames = New System.Windows.Forms.GroupBox()
        Me._txtReplaceNamesTo_3 = New System.Windows.Forms.TextBox()
        Me._txtReplaceNamesFrom_3 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me._txtReplaceNamesTo_2 = New System.Windows.Forms.TextBox()
        Me._txtReplaceNamesTo_1 = New System.Windows.Forms.TextBox()
        Me._txtReplaceNamesFrom_2 = New System.Windows.Forms.TextBox()
        Me._txtReplaceNamesFrom_1 = New System.Windows.Forms.TextBox()
        Me._txtReplaceNamesTo_0 = New System.Windows.Forms.TextBox()
        Me._txtReplaceNamesFrom_0 = New System.Windows.Forms.TextBox()
        Me.SSTab1 = New System.Windows.Forms.TabControl()
        Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me._fraBase_1 = New System.Windows.Forms.GroupBox()
        Me.cboDLM = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboTaxVendorBlank = New System.Windows.Forms.ComboBox()
        Me._SSTab1_TabPage3 = New System.Windows.Forms.TabPage()
        Me._fraBase_3 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cboNameMappingTrans = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboNameMapping = New System.Windows.Forms.ComboBox()
        Me._Frame12_1 = New System.Windows.Forms.GroupBox()
        Me.cboItemBlank = New System.Windows.Forms.ComboBox()
        Me._cboAccntIfBlank_0 = New System.Windows.Forms.ComboBox()
        Me._cboAccntIfBlank_2 = New System.Windows.Forms.ComboBox()
        Me._cboAccntIfBlank_1 = New System.Windows.Forms.ComboBox()
        Me.cboItemTypeBlank = New System.Windows.Forms.ComboBox()
        Me._Label10_1 = New System.Windows.Forms.Label()
        Me._lbl_300 = New System.Windows.Forms.Label()
        Me._SSTab1_TabPage4 = New System.Windows.Forms.TabPage()
        Me.cmdQuit = New System.Windows.Forms.Button()
        Me.cmdSaveSettings = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.lblCopyRight = New System.Windows.Forms.Label()
        Me.fraReplacements.SuspendLayout()
        Me.grpTrnsTypeRevsered.SuspendLayout()
        Me._fraBase_4.SuspendLayout()
        Me.Frame8.SuspendLayout()
        Me._Frame9_0.SuspendLayout()
        Me.fraReplaceAccnts.SuspendLayout()
        Me.grpReplaceNames.SuspendLayout()
        Me.SSTab1.SuspendLayout()
        Me._SSTab1_TabPage1.SuspendLayout()
        Me._fraBase_1.SuspendLayout()
        Me._SSTab1_TabPage3.SuspendLayout()
        Me._fraBase_3.SuspendLayout()
        Me._Frame12_1.SuspendLayout()
        Me._SSTab1_TabPage4.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtBankForced
        '
        Me.txtBankForced.AcceptsReturn = True
        Me.txtBankForced.BackColor = System.Drawing.SystemColors.Window
        Me.txtBankForced.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBankForced.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBankForced.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBankForced.Location = New System.Drawing.Point(585, 130)
        Me.txtBankForced.MaxLength = 0
        Me.txtBankForced.Name = "txtBankForced"
        Me.txtBankForced.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBankForced.Size = New System.Drawing.Size(97, 20)
        Me.txtBankForced.TabIndex = 68
        Me.txtBankForced.Tag = "txtBankForced"
        Me.ToolTip1.SetToolTip(Me.txtBankForced, "(For Testing Only)")
        '
        'txtCustomerIfNeeded
        '
        Me.txtCustomerIfNeeded.AcceptsReturn = True
        Me.txtCustomerIfNeeded.BackColor = System.Drawing.SystemColors.Window
        Me.txtCustomerIfNeeded.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCustomerIfNeeded.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCustomerIfNeeded.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCustomerIfNeeded.Location = New System.Drawing.Point(357, 146)
        Me.txtCustomerIfNeeded.MaxLength = 0
        Me.txtCustomerIfNeeded.Name = "txtCustomerIfNeeded"
        Me.txtCustomerIfNeeded.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCustomerIfNeeded.Size = New System.Drawing.Size(105, 20)
        Me.txtCustomerIfNeeded.TabIndex = 67
        Me.txtCustomerIfNeeded.Tag = "txtCustomerIfNeeded"
        Me.ToolTip1.SetToolTip(Me.txtCustomerIfNeeded, "(For Testing Only)")
        '
        'cboCurrency
        '
        Me.cboCurrency.BackColor = System.Drawing.SystemColors.Window
        Me.cboCurrency.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboCurrency.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCurrency.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboCurrency.Location = New System.Drawing.Point(8, 183)
        Me.cboCurrency.Name = "cboCurrency"
        Me.cboCurrency.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboCurrency.Size = New System.Drawing.Size(281, 22)
        Me.cboCurrency.TabIndex = 57
        Me.cboCurrency.Tag = "cboCurrency"
        Me.ToolTip1.SetToolTip(Me.cboCurrency, "Force Currency for New/Changed Customers")
        Me.cboCurrency.Visible = False
        '
        '_lbl_12
        '
        Me._lbl_12.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_12.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_12.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_12.Location = New System.Drawing.Point(8, 167)
        Me._lbl_12.Name = "_lbl_12"
        Me._lbl_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_12.Size = New System.Drawing.Size(273, 17)
        Me._lbl_12.TabIndex = 64
        Me._lbl_12.Text = "Force Currency for New/Changed Customers"
        Me.ToolTip1.SetToolTip(Me._lbl_12, "Force Currency for New/Changed Customers")
        Me._lbl_12.Visible = False
        '
        'fraReplacements
        '
        Me.fraReplacements.BackColor = System.Drawing.SystemColors.Control
        Me.fraReplacements.Controls.Add(Me.grpTrnsTypeRevsered)
        Me.fraReplacements.Controls.Add(Me.Label6)
        Me.fraReplacements.Controls.Add(Me.chkReplaceTransTypesMakeSPLTrns)
        Me.fraReplacements.Controls.Add(Me.chkReplaceTransTypes)
        Me.fraReplacements.Controls.Add(Me._cboTrnsTypeTo_0)
        Me.fraReplacements.Controls.Add(Me._cboTrnsTypeWas_0)
        Me.fraReplacements.Controls.Add(Me._cboTrnsTypeWas_1)
        Me.fraReplacements.Controls.Add(Me._cboTrnsTypeTo_1)
        Me.fraReplacements.Controls.Add(Me._cboTrnsTypeWas_2)
        Me.fraReplacements.Controls.Add(Me._cboTrnsTypeTo_2)
        Me.fraReplacements.Controls.Add(Me._cboTrnsTypeWas_3)
        Me.fraReplacements.Controls.Add(Me._cboTrnsTypeTo_3)
        Me.fraReplacements.Controls.Add(Me._lbl_19)
        Me.fraReplacements.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraReplacements.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraReplacements.Location = New System.Drawing.Point(16, 16)
        Me.fraReplacements.Name = "fraReplacements"
        Me.fraReplacements.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraReplacements.Size = New System.Drawing.Size(329, 177)
        Me.fraReplacements.TabIndex = 45
        Me.fraReplacements.TabStop = False
        Me.fraReplacements.Text = "Replacement of Transaction Types (Gold Edition or Better)"
        Me.ToolTip1.SetToolTip(Me.fraReplacements, "(Gold Edition or Better)")
        '
        'grpTrnsTypeRevsered
        '
        Me.grpTrnsTypeRevsered.Controls.Add(Me._chkTrnsTypeIfReversed_3)
        Me.grpTrnsTypeRevsered.Controls.Add(Me._chkTrnsTypeIfReversed_2)
        Me.grpTrnsTypeRevsered.Controls.Add(Me._chkTrnsTypeIfReversed_1)
        Me.grpTrnsTypeRevsered.Controls.Add(Me._chkTrnsTypeIfReversed_0)
        Me.grpTrnsTypeRevsered.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpTrnsTypeRevsered.Location = New System.Drawing.Point(284, 52)
        Me.grpTrnsTypeRevsered.Name = "grpTrnsTypeRevsered"
        Me.grpTrnsTypeRevsered.Size = New System.Drawing.Size(39, 105)
        Me.grpTrnsTypeRevsered.TabIndex = 78
        Me.grpTrnsTypeRevsered.TabStop = False
        Me.grpTrnsTypeRevsered.Text = "+/-"
        '
        '_chkTrnsTypeIfReversed_3
        '
        Me._chkTrnsTypeIfReversed_3.Location = New System.Drawing.Point(6, 88)
        Me._chkTrnsTypeIfReversed_3.Name = "_chkTrnsTypeIfReversed_3"
        Me._chkTrnsTypeIfReversed_3.Size = New System.Drawing.Size(15, 15)
        Me._chkTrnsTypeIfReversed_3.TabIndex = 77
        Me._chkTrnsTypeIfReversed_3.Tag = "Change TRNSTYPE if TRNS sign is REVERSED"
        Me._chkTrnsTypeIfReversed_3.Text = "chkTrnsTypeIfReversed"
        Me.ToolTip1.SetToolTip(Me._chkTrnsTypeIfReversed_3, "Use if the IIF is has incorrect revserce amount sign i.e TRANS for INVOICE is + b" &
        "ut - is used for CREDIT MEMO (For Testing Only)")
        Me._chkTrnsTypeIfReversed_3.UseVisualStyleBackColor = True
        '
        '_chkTrnsTypeIfReversed_2
        '
        Me._chkTrnsTypeIfReversed_2.Location = New System.Drawing.Point(6, 64)
        Me._chkTrnsTypeIfReversed_2.Name = "_chkTrnsTypeIfReversed_2"
        Me._chkTrnsTypeIfReversed_2.Size = New System.Drawing.Size(15, 15)
        Me._chkTrnsTypeIfReversed_2.TabIndex = 76
        Me._chkTrnsTypeIfReversed_2.Tag = "Change TRNSTYPE if TRNS sign is REVERSED"
        Me._chkTrnsTypeIfReversed_2.Text = "chkTrnsTypeIfReversed"
        Me.ToolTip1.SetToolTip(Me._chkTrnsTypeIfReversed_2, "Use if the IIF is has incorrect revserce amount sign i.e TRANS for INVOICE is + b" &
        "ut - is used for CREDIT MEMO (For Testing Only)")
        Me._chkTrnsTypeIfReversed_2.UseVisualStyleBackColor = True
        '
        '_chkTrnsTypeIfReversed_1
        '
        Me._chkTrnsTypeIfReversed_1.Location = New System.Drawing.Point(6, 40)
        Me._chkTrnsTypeIfReversed_1.Name = "_chkTrnsTypeIfReversed_1"
        Me._chkTrnsTypeIfReversed_1.Size = New System.Drawing.Size(15, 15)
        Me._chkTrnsTypeIfReversed_1.TabIndex = 75
        Me._chkTrnsTypeIfReversed_1.Tag = "Change TRNSTYPE if TRNS sign is REVERSED"
        Me._chkTrnsTypeIfReversed_1.Text = "chkTrnsTypeIfReversed"
        Me.ToolTip1.SetToolTip(Me._chkTrnsTypeIfReversed_1, "Use if the IIF is has incorrect revserce amount sign i.e TRANS for INVOICE is + b" &
        "ut - is used for CREDIT MEMO (For Testing Only)")
        Me._chkTrnsTypeIfReversed_1.UseVisualStyleBackColor = True
        '
        '_chkTrnsTypeIfReversed_0
        '
        Me._chkTrnsTypeIfReversed_0.Location = New System.Drawing.Point(6, 16)
        Me._chkTrnsTypeIfReversed_0.Name = "_chkTrnsTypeIfReversed_0"
        Me._chkTrnsTypeIfReversed_0.Size = New System.Drawing.Size(15, 15)
        Me._chkTrnsTypeIfReversed_0.TabIndex = 72
        Me._chkTrnsTypeIfReversed_0.Tag = "Change TRNSTYPE if TRNS sign is REVERSED"
        Me._chkTrnsTypeIfReversed_0.Text = "chkTrnsTypeIfReversed"
        Me.ToolTip1.SetToolTip(Me._chkTrnsTypeIfReversed_0, "Use if the IIF is has incorrect revserce amount sign i.e TRANS for INVOICE is + b" &
        "ut - is used for CREDIT MEMO (For Testing Only)")
        Me._chkTrnsTypeIfReversed_0.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(149, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(18, 14)
        Me.Label6.TabIndex = 73
        Me.Label6.Text = "To"
        '
        'chkReplaceTransTypesMakeSPLTrns
        '
        Me.chkReplaceTransTypesMakeSPLTrns.AutoSize = True
        Me.chkReplaceTransTypesMakeSPLTrns.BackColor = System.Drawing.SystemColors.Control
        Me.chkReplaceTransTypesMakeSPLTrns.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkReplaceTransTypesMakeSPLTrns.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReplaceTransTypesMakeSPLTrns.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkReplaceTransTypesMakeSPLTrns.Location = New System.Drawing.Point(168, 24)
        Me.chkReplaceTransTypesMakeSPLTrns.Name = "chkReplaceTransTypesMakeSPLTrns"
        Me.chkReplaceTransTypesMakeSPLTrns.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkReplaceTransTypesMakeSPLTrns.Size = New System.Drawing.Size(148, 18)
        Me.chkReplaceTransTypesMakeSPLTrns.TabIndex = 71
        Me.chkReplaceTransTypesMakeSPLTrns.Tag = "chkReplaceTransTypesMakeSPLTrns"
        Me.chkReplaceTransTypesMakeSPLTrns.Text = "Make SPL Same as TRNS"
        Me.ToolTip1.SetToolTip(Me.chkReplaceTransTypesMakeSPLTrns, "Make the SPL same as TRNS")
        Me.chkReplaceTransTypesMakeSPLTrns.UseVisualStyleBackColor = False
        '
        'chkReplaceTransTypes
        '
        Me.chkReplaceTransTypes.AutoSize = True
        Me.chkReplaceTransTypes.BackColor = System.Drawing.SystemColors.Control
        Me.chkReplaceTransTypes.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkReplaceTransTypes.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReplaceTransTypes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkReplaceTransTypes.Location = New System.Drawing.Point(16, 24)
        Me.chkReplaceTransTypes.Name = "chkReplaceTransTypes"
        Me.chkReplaceTransTypes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkReplaceTransTypes.Size = New System.Drawing.Size(128, 18)
        Me.chkReplaceTransTypes.TabIndex = 54
        Me.chkReplaceTransTypes.Tag = "chkReplaceTransTypes"
        Me.chkReplaceTransTypes.Text = "Replace Trans Types"
        Me.ToolTip1.SetToolTip(Me.chkReplaceTransTypes, "Replace one transaction type with another Standard Edition or Better)")
        Me.chkReplaceTransTypes.UseVisualStyleBackColor = False
        '
        '_cboTrnsTypeTo_0
        '
        Me._cboTrnsTypeTo_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboTrnsTypeTo_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboTrnsTypeTo_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboTrnsTypeTo_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboTrnsTypeTo_0.Items.AddRange(New Object() {"", "INVOICE", "CASH SALE", "ESTIMATE", "GENERAL JOURNAL", "BILL", "BILL REFUND", "CHECK"})
        Me._cboTrnsTypeTo_0.Location = New System.Drawing.Point(152, 64)
        Me._cboTrnsTypeTo_0.Name = "_cboTrnsTypeTo_0"
        Me._cboTrnsTypeTo_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboTrnsTypeTo_0.Size = New System.Drawing.Size(129, 22)
        Me._cboTrnsTypeTo_0.TabIndex = 53
        Me._cboTrnsTypeTo_0.Tag = "cboTrnsTypeTo"
        Me.ToolTip1.SetToolTip(Me._cboTrnsTypeTo_0, "To Transaction Type (Standard Edition or Better)")
        '
        '_cboTrnsTypeWas_0
        '
        Me._cboTrnsTypeWas_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboTrnsTypeWas_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboTrnsTypeWas_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboTrnsTypeWas_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboTrnsTypeWas_0.Items.AddRange(New Object() {"", "INVOICE", "CASH SALE", "ESTIMATE", "GENERAL JOURNAL", "BILL", "DEPOSIT", "PURCHORD", "CREDIT MEMO", "CHECK"})
        Me._cboTrnsTypeWas_0.Location = New System.Drawing.Point(0, 64)
        Me._cboTrnsTypeWas_0.Name = "_cboTrnsTypeWas_0"
        Me._cboTrnsTypeWas_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboTrnsTypeWas_0.Size = New System.Drawing.Size(129, 22)
        Me._cboTrnsTypeWas_0.TabIndex = 52
        Me._cboTrnsTypeWas_0.Tag = "cboTrnsTypeWas"
        Me.ToolTip1.SetToolTip(Me._cboTrnsTypeWas_0, "From Transaction Type (Standard Edition or Better)")
        '
        '_cboTrnsTypeWas_1
        '
        Me._cboTrnsTypeWas_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboTrnsTypeWas_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboTrnsTypeWas_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboTrnsTypeWas_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboTrnsTypeWas_1.Items.AddRange(New Object() {"", "INVOICE", "CASH SALE", "SALESORD", "ESTIMATE", "GENERAL JOURNAL", "BILL", "DEPOSIT", "CHECK"})
        Me._cboTrnsTypeWas_1.Location = New System.Drawing.Point(0, 88)
        Me._cboTrnsTypeWas_1.Name = "_cboTrnsTypeWas_1"
        Me._cboTrnsTypeWas_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboTrnsTypeWas_1.Size = New System.Drawing.Size(129, 22)
        Me._cboTrnsTypeWas_1.TabIndex = 51
        Me._cboTrnsTypeWas_1.Tag = "cboTrnsTypeWas"
        Me.ToolTip1.SetToolTip(Me._cboTrnsTypeWas_1, "From Transaction Type (Standard Edition or Better)")
        '
        '_cboTrnsTypeTo_1
        '
        Me._cboTrnsTypeTo_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboTrnsTypeTo_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboTrnsTypeTo_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboTrnsTypeTo_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboTrnsTypeTo_1.Items.AddRange(New Object() {"", "INVOICE", "CASH SALE", "SALESORD", "ESTIMATE", "GENERAL JOURNAL", "BILL", "BILL REFUND", "CHECK"})
        Me._cboTrnsTypeTo_1.Location = New System.Drawing.Point(152, 88)
        Me._cboTrnsTypeTo_1.Name = "_cboTrnsTypeTo_1"
        Me._cboTrnsTypeTo_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboTrnsTypeTo_1.Size = New System.Drawing.Size(129, 22)
        Me._cboTrnsTypeTo_1.TabIndex = 50
        Me._cboTrnsTypeTo_1.Tag = "cboTrnsTypeTo"
        Me.ToolTip1.SetToolTip(Me._cboTrnsTypeTo_1, "To Transaction Type (Standard Edition or Better)")
        '
        '_cboTrnsTypeWas_2
        '
        Me._cboTrnsTypeWas_2.BackColor = System.Drawing.SystemColors.Window
        Me._cboTrnsTypeWas_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboTrnsTypeWas_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboTrnsTypeWas_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboTrnsTypeWas_2.Items.AddRange(New Object() {"", "INVOICE", "CASH SALE", "SALESORD", "ESTIMATE", "GENERAL JOURNAL", "BILL", "DEPOSIT", "CHECK"})
        Me._cboTrnsTypeWas_2.Location = New System.Drawing.Point(0, 112)
        Me._cboTrnsTypeWas_2.Name = "_cboTrnsTypeWas_2"
        Me._cboTrnsTypeWas_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboTrnsTypeWas_2.Size = New System.Drawing.Size(129, 22)
        Me._cboTrnsTypeWas_2.TabIndex = 49
        Me._cboTrnsTypeWas_2.Tag = "cboTrnsTypeWas"
        Me.ToolTip1.SetToolTip(Me._cboTrnsTypeWas_2, "From Transaction Type (Standard Edition or Better)")
        '
        '_cboTrnsTypeTo_2
        '
        Me._cboTrnsTypeTo_2.BackColor = System.Drawing.SystemColors.Window
        Me._cboTrnsTypeTo_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboTrnsTypeTo_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboTrnsTypeTo_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboTrnsTypeTo_2.Items.AddRange(New Object() {"", "INVOICE", "CASH SALE", "SALESORD", "ESTIMATE", "GENERAL JOURNAL", "BILL", "BILL REFUND", "CHECK"})
        Me._cboTrnsTypeTo_2.Location = New System.Drawing.Point(152, 112)
        Me._cboTrnsTypeTo_2.Name = "_cboTrnsTypeTo_2"
        Me._cboTrnsTypeTo_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboTrnsTypeTo_2.Size = New System.Drawing.Size(129, 22)
        Me._cboTrnsTypeTo_2.TabIndex = 48
        Me._cboTrnsTypeTo_2.Tag = "cboTrnsTypeTo"
        Me.ToolTip1.SetToolTip(Me._cboTrnsTypeTo_2, "To Transaction Type (Standard Edition or Better)")
        '
        '_cboTrnsTypeWas_3
        '
        Me._cboTrnsTypeWas_3.BackColor = System.Drawing.SystemColors.Window
        Me._cboTrnsTypeWas_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboTrnsTypeWas_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboTrnsTypeWas_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboTrnsTypeWas_3.Items.AddRange(New Object() {"", "INVOICE", "CASH SALE", "SALESORD", "ESTIMATE", "GENERAL JOURNAL", "BILL", "DEPOSIT", "CHECK"})
        Me._cboTrnsTypeWas_3.Location = New System.Drawing.Point(0, 136)
        Me._cboTrnsTypeWas_3.Name = "_cboTrnsTypeWas_3"
        Me._cboTrnsTypeWas_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboTrnsTypeWas_3.Size = New System.Drawing.Size(129, 22)
        Me._cboTrnsTypeWas_3.TabIndex = 47
        Me._cboTrnsTypeWas_3.Tag = "cboTrnsTypeWas"
        Me.ToolTip1.SetToolTip(Me._cboTrnsTypeWas_3, "From Transaction Type (Standard Edition or Better)")
        '
        '_cboTrnsTypeTo_3
        '
        Me._cboTrnsTypeTo_3.BackColor = System.Drawing.SystemColors.Window
        Me._cboTrnsTypeTo_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboTrnsTypeTo_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboTrnsTypeTo_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboTrnsTypeTo_3.Items.AddRange(New Object() {"", "INVOICE", "CASH SALE", "SALESORD", "ESTIMATE", "GENERAL JOURNAL", "BILL", "BILL REFUND", "CHECK"})
        Me._cboTrnsTypeTo_3.Location = New System.Drawing.Point(152, 136)
        Me._cboTrnsTypeTo_3.Name = "_cboTrnsTypeTo_3"
        Me._cboTrnsTypeTo_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboTrnsTypeTo_3.Size = New System.Drawing.Size(129, 22)
        Me._cboTrnsTypeTo_3.TabIndex = 46
        Me._cboTrnsTypeTo_3.Tag = "cboTrnsTypeTo"
        Me.ToolTip1.SetToolTip(Me._cboTrnsTypeTo_3, "To Transaction Type (Standard Edition or Better)")
        '
        '_lbl_19
        '
        Me._lbl_19.AutoSize = True
        Me._lbl_19.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_19.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_19.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_19.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_19.Location = New System.Drawing.Point(0, 48)
        Me._lbl_19.Name = "_lbl_19"
        Me._lbl_19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_19.Size = New System.Drawing.Size(31, 14)
        Me._lbl_19.TabIndex = 55
        Me._lbl_19.Text = "From"
        '
        'txtVendorIfNeeded
        '
        Me.txtVendorIfNeeded.AcceptsReturn = True
        Me.txtVendorIfNeeded.BackColor = System.Drawing.SystemColors.Window
        Me.txtVendorIfNeeded.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtVendorIfNeeded.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVendorIfNeeded.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtVendorIfNeeded.Location = New System.Drawing.Point(489, 130)
        Me.txtVendorIfNeeded.MaxLength = 0
        Me.txtVendorIfNeeded.Name = "txtVendorIfNeeded"
        Me.txtVendorIfNeeded.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtVendorIfNeeded.Size = New System.Drawing.Size(89, 20)
        Me.txtVendorIfNeeded.TabIndex = 44
        Me.txtVendorIfNeeded.Tag = "txtVendorIfNeeded"
        Me.ToolTip1.SetToolTip(Me.txtVendorIfNeeded, "(For Testing Only)")
        '
        '_Label10_3
        '
        Me._Label10_3.AutoSize = True
        Me._Label10_3.BackColor = System.Drawing.SystemColors.Control
        Me._Label10_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label10_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label10_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label10_3.Location = New System.Drawing.Point(357, 130)
        Me._Label10_3.Name = "_Label10_3"
        Me._Label10_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label10_3.Size = New System.Drawing.Size(308, 14)
        Me._Label10_3.TabIndex = 69
        Me._Label10_3.Text = "Missing Customer                   Vendor                     Forced Bank"
        Me.ToolTip1.SetToolTip(Me._Label10_3, "(For Testing Only)")
        '
        '_fraBase_4
        '
        Me._fraBase_4.BackColor = System.Drawing.SystemColors.Control
        Me._fraBase_4.Controls.Add(Me.cboOverrideCustomerType)
        Me._fraBase_4.Controls.Add(Me.Frame8)
        Me._fraBase_4.Controls.Add(Me._Frame9_0)
        Me._fraBase_4.Controls.Add(Me.fraReplaceAccnts)
        Me._fraBase_4.Controls.Add(Me._lbl_0)
        Me._fraBase_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraBase_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraBase_4.Location = New System.Drawing.Point(3, 3)
        Me._fraBase_4.Name = "_fraBase_4"
        Me._fraBase_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraBase_4.Size = New System.Drawing.Size(770, 401)
        Me._fraBase_4.TabIndex = 8
        Me._fraBase_4.TabStop = False
        Me._fraBase_4.Text = "These settings will OVERRIDE whatever is in the file. (Gold Edition or Better)"
        Me.ToolTip1.SetToolTip(Me._fraBase_4, "Overrides values (Gold Edition or Better)")
        '
        'cboOverrideCustomerType
        '
        Me.cboOverrideCustomerType.BackColor = System.Drawing.SystemColors.Window
        Me.cboOverrideCustomerType.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboOverrideCustomerType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOverrideCustomerType.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboOverrideCustomerType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboOverrideCustomerType.Location = New System.Drawing.Point(160, 40)
        Me.cboOverrideCustomerType.Name = "cboOverrideCustomerType"
        Me.cboOverrideCustomerType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboOverrideCustomerType.Size = New System.Drawing.Size(185, 22)
        Me.cboOverrideCustomerType.TabIndex = 41
        Me.cboOverrideCustomerType.Tag = "cboOverrideCustomerType"
        Me.ToolTip1.SetToolTip(Me.cboOverrideCustomerType, "Overrides Customer Type (Gold Edition or Better)")
        Me.cboOverrideCustomerType.Visible = False
        '
        'Frame8
        '
        Me.Frame8.BackColor = System.Drawing.SystemColors.Control
        Me.Frame8.Controls.Add(Me._optOverrideHidden_0)
        Me.Frame8.Controls.Add(Me._optOverrideHidden_2)
        Me.Frame8.Controls.Add(Me._optOverrideHidden_1)
        Me.Frame8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame8.Location = New System.Drawing.Point(24, 24)
        Me.Frame8.Name = "Frame8"
        Me.Frame8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame8.Size = New System.Drawing.Size(129, 73)
        Me.Frame8.TabIndex = 37
        Me.Frame8.TabStop = False
        Me.Frame8.Text = "Hidden (InActive)"
        Me.ToolTip1.SetToolTip(Me.Frame8, "Override Hidden Field (Gold Edition or Better)")
        Me.Frame8.Visible = False
        '
        '_optOverrideHidden_0
        '
        Me._optOverrideHidden_0.AutoSize = True
        Me._optOverrideHidden_0.BackColor = System.Drawing.SystemColors.Control
        Me._optOverrideHidden_0.Checked = True
        Me._optOverrideHidden_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optOverrideHidden_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optOverrideHidden_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optOverrideHidden_0.Location = New System.Drawing.Point(16, 16)
        Me._optOverrideHidden_0.Name = "_optOverrideHidden_0"
        Me._optOverrideHidden_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optOverrideHidden_0.Size = New System.Drawing.Size(50, 18)
        Me._optOverrideHidden_0.TabIndex = 40
        Me._optOverrideHidden_0.TabStop = True
        Me._optOverrideHidden_0.Tag = "optOverrideHidden"
        Me._optOverrideHidden_0.Text = "None"
        Me._optOverrideHidden_0.UseVisualStyleBackColor = False
        '
        '_optOverrideHidden_2
        '
        Me._optOverrideHidden_2.AutoSize = True
        Me._optOverrideHidden_2.BackColor = System.Drawing.SystemColors.Control
        Me._optOverrideHidden_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optOverrideHidden_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optOverrideHidden_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optOverrideHidden_2.Location = New System.Drawing.Point(16, 48)
        Me._optOverrideHidden_2.Name = "_optOverrideHidden_2"
        Me._optOverrideHidden_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optOverrideHidden_2.Size = New System.Drawing.Size(80, 18)
        Me._optOverrideHidden_2.TabIndex = 39
        Me._optOverrideHidden_2.TabStop = True
        Me._optOverrideHidden_2.Tag = "optOverrideHidden"
        Me._optOverrideHidden_2.Text = "No (Active)"
        Me._optOverrideHidden_2.UseVisualStyleBackColor = False
        '
        '_optOverrideHidden_1
        '
        Me._optOverrideHidden_1.AutoSize = True
        Me._optOverrideHidden_1.BackColor = System.Drawing.SystemColors.Control
        Me._optOverrideHidden_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optOverrideHidden_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optOverrideHidden_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optOverrideHidden_1.Location = New System.Drawing.Point(16, 32)
        Me._optOverrideHidden_1.Name = "_optOverrideHidden_1"
        Me._optOverrideHidden_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optOverrideHidden_1.Size = New System.Drawing.Size(92, 18)
        Me._optOverrideHidden_1.TabIndex = 38
        Me._optOverrideHidden_1.TabStop = True
        Me._optOverrideHidden_1.Tag = "optOverrideHidden"
        Me._optOverrideHidden_1.Text = "Yes (Inactive)"
        Me._optOverrideHidden_1.UseVisualStyleBackColor = False
        '
        '_Frame9_0
        '
        Me._Frame9_0.BackColor = System.Drawing.SystemColors.Control
        Me._Frame9_0.Controls.Add(Me.Label5)
        Me._Frame9_0.Controls.Add(Me.Label4)
        Me._Frame9_0.Controls.Add(Me._cboOverridesCFVendor_0)
        Me._Frame9_0.Controls.Add(Me._cboOverridesCFVendor_1)
        Me._Frame9_0.Controls.Add(Me.ComboBox3)
        Me._Frame9_0.Controls.Add(Me._cboOverridesCFCustomer_0)
        Me._Frame9_0.Controls.Add(Me._cboOverridesCFCustomer_1)
        Me._Frame9_0.Controls.Add(Me._cboOverridesCFCustomer_2)
        Me._Frame9_0.Controls.Add(Me._cboOverridesCFItems_0)
        Me._Frame9_0.Controls.Add(Me._cboOverridesCFItems_1)
        Me._Frame9_0.Controls.Add(Me._cboOverridesCFItems_2)
        Me._Frame9_0.Controls.Add(Me._lbl_1)
        Me._Frame9_0.Controls.Add(Me._lbl_3)
        Me._Frame9_0.Controls.Add(Me._lbl_4)
        Me._Frame9_0.Controls.Add(Me._lbl_5)
        Me._Frame9_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Frame9_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame9_0.Location = New System.Drawing.Point(24, 103)
        Me._Frame9_0.Name = "_Frame9_0"
        Me._Frame9_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame9_0.Size = New System.Drawing.Size(561, 129)
        Me._Frame9_0.TabIndex = 26
        Me._Frame9_0.TabStop = False
        Me._Frame9_0.Text = "Custom Fields"
        Me.ToolTip1.SetToolTip(Me._Frame9_0, "(For Testing Only)")
        Me._Frame9_0.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(209, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(26, 14)
        Me.Label5.TabIndex = 41
        Me.Label5.Text = "Item"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(386, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(42, 14)
        Me.Label4.TabIndex = 40
        Me.Label4.Text = "Vendor"
        '
        '_cboOverridesCFVendor_0
        '
        Me._cboOverridesCFVendor_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboOverridesCFVendor_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboOverridesCFVendor_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboOverridesCFVendor_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboOverridesCFVendor_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboOverridesCFVendor_0.Location = New System.Drawing.Point(386, 39)
        Me._cboOverridesCFVendor_0.Name = "_cboOverridesCFVendor_0"
        Me._cboOverridesCFVendor_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboOverridesCFVendor_0.Size = New System.Drawing.Size(153, 22)
        Me._cboOverridesCFVendor_0.TabIndex = 39
        Me._cboOverridesCFVendor_0.Tag = "cboOverridesCFVendor"
        '
        '_cboOverridesCFVendor_1
        '
        Me._cboOverridesCFVendor_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboOverridesCFVendor_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboOverridesCFVendor_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboOverridesCFVendor_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboOverridesCFVendor_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboOverridesCFVendor_1.Location = New System.Drawing.Point(386, 63)
        Me._cboOverridesCFVendor_1.Name = "_cboOverridesCFVendor_1"
        Me._cboOverridesCFVendor_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboOverridesCFVendor_1.Size = New System.Drawing.Size(153, 22)
        Me._cboOverridesCFVendor_1.TabIndex = 38
        Me._cboOverridesCFVendor_1.Tag = "cboOverridesCFVendor"
        '
        'ComboBox3
        '
        Me.ComboBox3.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBox3.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboBox3.Location = New System.Drawing.Point(386, 87)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboBox3.Size = New System.Drawing.Size(153, 22)
        Me.ComboBox3.TabIndex = 37
        Me.ComboBox3.Tag = "cboOverridesCFItems"
        '
        '_cboOverridesCFCustomer_0
        '
        Me._cboOverridesCFCustomer_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboOverridesCFCustomer_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboOverridesCFCustomer_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboOverridesCFCustomer_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboOverridesCFCustomer_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboOverridesCFCustomer_0.Location = New System.Drawing.Point(44, 40)
        Me._cboOverridesCFCustomer_0.Name = "_cboOverridesCFCustomer_0"
        Me._cboOverridesCFCustomer_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboOverridesCFCustomer_0.Size = New System.Drawing.Size(153, 22)
        Me._cboOverridesCFCustomer_0.TabIndex = 32
        Me._cboOverridesCFCustomer_0.Tag = "cboOverridesCFCustomer"
        '
        '_cboOverridesCFCustomer_1
        '
        Me._cboOverridesCFCustomer_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboOverridesCFCustomer_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboOverridesCFCustomer_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboOverridesCFCustomer_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboOverridesCFCustomer_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboOverridesCFCustomer_1.Location = New System.Drawing.Point(44, 64)
        Me._cboOverridesCFCustomer_1.Name = "_cboOverridesCFCustomer_1"
        Me._cboOverridesCFCustomer_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboOverridesCFCustomer_1.Size = New System.Drawing.Size(153, 22)
        Me._cboOverridesCFCustomer_1.TabIndex = 31
        Me._cboOverridesCFCustomer_1.Tag = "cboOverridesCFCustomer"
        '
        '_cboOverridesCFCustomer_2
        '
        Me._cboOverridesCFCustomer_2.BackColor = System.Drawing.SystemColors.Window
        Me._cboOverridesCFCustomer_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboOverridesCFCustomer_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboOverridesCFCustomer_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboOverridesCFCustomer_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboOverridesCFCustomer_2.Location = New System.Drawing.Point(44, 88)
        Me._cboOverridesCFCustomer_2.Name = "_cboOverridesCFCustomer_2"
        Me._cboOverridesCFCustomer_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboOverridesCFCustomer_2.Size = New System.Drawing.Size(153, 22)
        Me._cboOverridesCFCustomer_2.TabIndex = 30
        Me._cboOverridesCFCustomer_2.Tag = "cboOverridesCFCustomer"
        '
        '_cboOverridesCFItems_0
        '
        Me._cboOverridesCFItems_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboOverridesCFItems_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboOverridesCFItems_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboOverridesCFItems_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboOverridesCFItems_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboOverridesCFItems_0.Location = New System.Drawing.Point(212, 41)
        Me._cboOverridesCFItems_0.Name = "_cboOverridesCFItems_0"
        Me._cboOverridesCFItems_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboOverridesCFItems_0.Size = New System.Drawing.Size(153, 22)
        Me._cboOverridesCFItems_0.TabIndex = 29
        Me._cboOverridesCFItems_0.Tag = "cboOverridesCFItems"
        '
        '_cboOverridesCFItems_1
        '
        Me._cboOverridesCFItems_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboOverridesCFItems_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboOverridesCFItems_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboOverridesCFItems_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboOverridesCFItems_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboOverridesCFItems_1.Location = New System.Drawing.Point(212, 65)
        Me._cboOverridesCFItems_1.Name = "_cboOverridesCFItems_1"
        Me._cboOverridesCFItems_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboOverridesCFItems_1.Size = New System.Drawing.Size(153, 22)
        Me._cboOverridesCFItems_1.TabIndex = 28
        Me._cboOverridesCFItems_1.Tag = "cboOverridesCFItems"
        '
        '_cboOverridesCFItems_2
        '
        Me._cboOverridesCFItems_2.BackColor = System.Drawing.SystemColors.Window
        Me._cboOverridesCFItems_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboOverridesCFItems_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboOverridesCFItems_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboOverridesCFItems_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboOverridesCFItems_2.Location = New System.Drawing.Point(212, 89)
        Me._cboOverridesCFItems_2.Name = "_cboOverridesCFItems_2"
        Me._cboOverridesCFItems_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboOverridesCFItems_2.Size = New System.Drawing.Size(153, 22)
        Me._cboOverridesCFItems_2.TabIndex = 27
        Me._cboOverridesCFItems_2.Tag = "cboOverridesCFItems"
        '
        '_lbl_1
        '
        Me._lbl_1.AutoSize = True
        Me._lbl_1.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_1.Location = New System.Drawing.Point(44, 24)
        Me._lbl_1.Name = "_lbl_1"
        Me._lbl_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_1.Size = New System.Drawing.Size(53, 14)
        Me._lbl_1.TabIndex = 36
        Me._lbl_1.Text = "Customer"
        '
        '_lbl_3
        '
        Me._lbl_3.AutoSize = True
        Me._lbl_3.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_3.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_3.Location = New System.Drawing.Point(13, 44)
        Me._lbl_3.Name = "_lbl_3"
        Me._lbl_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_3.Size = New System.Drawing.Size(17, 18)
        Me._lbl_3.TabIndex = 35
        Me._lbl_3.Text = "1"
        '
        '_lbl_4
        '
        Me._lbl_4.AutoSize = True
        Me._lbl_4.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_4.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_4.Location = New System.Drawing.Point(13, 68)
        Me._lbl_4.Name = "_lbl_4"
        Me._lbl_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_4.Size = New System.Drawing.Size(17, 18)
        Me._lbl_4.TabIndex = 34
        Me._lbl_4.Text = "2"
        '
        '_lbl_5
        '
        Me._lbl_5.AutoSize = True
        Me._lbl_5.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_5.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_5.Location = New System.Drawing.Point(13, 92)
        Me._lbl_5.Name = "_lbl_5"
        Me._lbl_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_5.Size = New System.Drawing.Size(17, 18)
        Me._lbl_5.TabIndex = 33
        Me._lbl_5.Text = "3"
        '
        'fraReplaceAccnts
        '
        Me.fraReplaceAccnts.BackColor = System.Drawing.SystemColors.Control
        Me.fraReplaceAccnts.Controls.Add(Me._cboAccntOverride_0)
        Me.fraReplaceAccnts.Controls.Add(Me._chkAccntOverrideActive_0)
        Me.fraReplaceAccnts.Controls.Add(Me._chkAccntOverrideInSPL_0)
        Me.fraReplaceAccnts.Controls.Add(Me._cboAccntOverrideIfItIs_1)
        Me.fraReplaceAccnts.Controls.Add(Me._cboAccntOverrideTransType_0)
        Me.fraReplaceAccnts.Controls.Add(Me._cboAccntOverride_1)
        Me.fraReplaceAccnts.Controls.Add(Me._chkAccntOverrideActive_1)
        Me.fraReplaceAccnts.Controls.Add(Me._chkAccntOverrideInSPL_1)
        Me.fraReplaceAccnts.Controls.Add(Me._cboAccntOverrideIfItIs_0)
        Me.fraReplaceAccnts.Controls.Add(Me._cboAccntOverrideTransType_1)
        Me.fraReplaceAccnts.Controls.Add(Me._cboAccntOverride_2)
        Me.fraReplaceAccnts.Controls.Add(Me._chkAccntOverrideActive_2)
        Me.fraReplaceAccnts.Controls.Add(Me._chkAccntOverrideInSPL_2)
        Me.fraReplaceAccnts.Controls.Add(Me._cboAccntOverrideIfItIs_2)
        Me.fraReplaceAccnts.Controls.Add(Me._cboAccntOverrideTransType_2)
        Me.fraReplaceAccnts.Controls.Add(Me._lbl_13)
        Me.fraReplaceAccnts.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraReplaceAccnts.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraReplaceAccnts.Location = New System.Drawing.Point(24, 248)
        Me.fraReplaceAccnts.Name = "fraReplaceAccnts"
        Me.fraReplaceAccnts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraReplaceAccnts.Size = New System.Drawing.Size(705, 137)
        Me.fraReplaceAccnts.TabIndex = 9
        Me.fraReplaceAccnts.TabStop = False
        Me.fraReplaceAccnts.Text = "Replacement Accounts - Standard Edition of Better"
        Me.ToolTip1.SetToolTip(Me.fraReplaceAccnts, "(For Testing Only)")
        '
        '_cboAccntOverride_0
        '
        Me._cboAccntOverride_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboAccntOverride_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboAccntOverride_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboAccntOverride_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboAccntOverride_0.Location = New System.Drawing.Point(8, 40)
        Me._cboAccntOverride_0.Name = "_cboAccntOverride_0"
        Me._cboAccntOverride_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboAccntOverride_0.Size = New System.Drawing.Size(249, 22)
        Me._cboAccntOverride_0.TabIndex = 24
        Me._cboAccntOverride_0.Tag = "cboAccntOverride"
        Me.ToolTip1.SetToolTip(Me._cboAccntOverride_0, "Change account to ")
        '
        '_chkAccntOverrideActive_0
        '
        Me._chkAccntOverrideActive_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkAccntOverrideActive_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkAccntOverrideActive_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkAccntOverrideActive_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkAccntOverrideActive_0.Location = New System.Drawing.Point(288, 40)
        Me._chkAccntOverrideActive_0.Name = "_chkAccntOverrideActive_0"
        Me._chkAccntOverrideActive_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkAccntOverrideActive_0.Size = New System.Drawing.Size(17, 17)
        Me._chkAccntOverrideActive_0.TabIndex = 23
        Me._chkAccntOverrideActive_0.Tag = "chkAccntOverrideActive"
        Me._chkAccntOverrideActive_0.Text = "Active"
        Me.ToolTip1.SetToolTip(Me._chkAccntOverrideActive_0, "Check to activate")
        Me._chkAccntOverrideActive_0.UseVisualStyleBackColor = False
        '
        '_chkAccntOverrideInSPL_0
        '
        Me._chkAccntOverrideInSPL_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkAccntOverrideInSPL_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkAccntOverrideInSPL_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkAccntOverrideInSPL_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkAccntOverrideInSPL_0.Location = New System.Drawing.Point(264, 40)
        Me._chkAccntOverrideInSPL_0.Name = "_chkAccntOverrideInSPL_0"
        Me._chkAccntOverrideInSPL_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkAccntOverrideInSPL_0.Size = New System.Drawing.Size(17, 17)
        Me._chkAccntOverrideInSPL_0.TabIndex = 22
        Me._chkAccntOverrideInSPL_0.Tag = "chkAccntOverrideInSPL"
        Me._chkAccntOverrideInSPL_0.Text = "SPL"
        Me.ToolTip1.SetToolTip(Me._chkAccntOverrideInSPL_0, "Check if Detail line (SPL) otherwise it is for the TRNS line")
        Me._chkAccntOverrideInSPL_0.UseVisualStyleBackColor = False
        '
        '_cboAccntOverrideIfItIs_1
        '
        Me._cboAccntOverrideIfItIs_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboAccntOverrideIfItIs_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboAccntOverrideIfItIs_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboAccntOverrideIfItIs_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboAccntOverrideIfItIs_1.Location = New System.Drawing.Point(312, 72)
        Me._cboAccntOverrideIfItIs_1.Name = "_cboAccntOverrideIfItIs_1"
        Me._cboAccntOverrideIfItIs_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboAccntOverrideIfItIs_1.Size = New System.Drawing.Size(249, 22)
        Me._cboAccntOverrideIfItIs_1.TabIndex = 21
        Me._cboAccntOverrideIfItIs_1.Tag = "cboAccntOverrideIfItIs"
        Me.ToolTip1.SetToolTip(Me._cboAccntOverrideIfItIs_1, "Account Must equal this (multiples can be seprated by commas)")
        '
        '_cboAccntOverrideTransType_0
        '
        Me._cboAccntOverrideTransType_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboAccntOverrideTransType_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboAccntOverrideTransType_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboAccntOverrideTransType_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboAccntOverrideTransType_0.Items.AddRange(New Object() {"Invoice", "Cash Sale", "Sales Order", "Estimate", "Payment"})
        Me._cboAccntOverrideTransType_0.Location = New System.Drawing.Point(568, 40)
        Me._cboAccntOverrideTransType_0.Name = "_cboAccntOverrideTransType_0"
        Me._cboAccntOverrideTransType_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboAccntOverrideTransType_0.Size = New System.Drawing.Size(121, 22)
        Me._cboAccntOverrideTransType_0.TabIndex = 20
        Me._cboAccntOverrideTransType_0.Tag = "cboAccntOverrideTransType"
        Me.ToolTip1.SetToolTip(Me._cboAccntOverrideTransType_0, "TRNSTYPE MUST equal this (multiples can be seprated by commas)")
        '
        '_cboAccntOverride_1
        '
        Me._cboAccntOverride_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboAccntOverride_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboAccntOverride_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboAccntOverride_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboAccntOverride_1.Location = New System.Drawing.Point(8, 72)
        Me._cboAccntOverride_1.Name = "_cboAccntOverride_1"
        Me._cboAccntOverride_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboAccntOverride_1.Size = New System.Drawing.Size(249, 22)
        Me._cboAccntOverride_1.TabIndex = 19
        Me._cboAccntOverride_1.Tag = "cboAccntOverride"
        Me.ToolTip1.SetToolTip(Me._cboAccntOverride_1, "Change account to ")
        '
        '_chkAccntOverrideActive_1
        '
        Me._chkAccntOverrideActive_1.BackColor = System.Drawing.SystemColors.Control
        Me._chkAccntOverrideActive_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkAccntOverrideActive_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkAccntOverrideActive_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkAccntOverrideActive_1.Location = New System.Drawing.Point(288, 72)
        Me._chkAccntOverrideActive_1.Name = "_chkAccntOverrideActive_1"
        Me._chkAccntOverrideActive_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkAccntOverrideActive_1.Size = New System.Drawing.Size(17, 17)
        Me._chkAccntOverrideActive_1.TabIndex = 18
        Me._chkAccntOverrideActive_1.Tag = "chkAccntOverrideActive"
        Me._chkAccntOverrideActive_1.Text = "Active"
        Me.ToolTip1.SetToolTip(Me._chkAccntOverrideActive_1, "Check to activate")
        Me._chkAccntOverrideActive_1.UseVisualStyleBackColor = False
        '
        '_chkAccntOverrideInSPL_1
        '
        Me._chkAccntOverrideInSPL_1.BackColor = System.Drawing.SystemColors.Control
        Me._chkAccntOverrideInSPL_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkAccntOverrideInSPL_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkAccntOverrideInSPL_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkAccntOverrideInSPL_1.Location = New System.Drawing.Point(264, 72)
        Me._chkAccntOverrideInSPL_1.Name = "_chkAccntOverrideInSPL_1"
        Me._chkAccntOverrideInSPL_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkAccntOverrideInSPL_1.Size = New System.Drawing.Size(17, 17)
        Me._chkAccntOverrideInSPL_1.TabIndex = 17
        Me._chkAccntOverrideInSPL_1.Tag = "chkAccntOverrideInSPL"
        Me._chkAccntOverrideInSPL_1.Text = "SPL"
        Me.ToolTip1.SetToolTip(Me._chkAccntOverrideInSPL_1, "Check if Detail line (SPL) otherwise it is for the TRNS line")
        Me._chkAccntOverrideInSPL_1.UseVisualStyleBackColor = False
        '
        '_cboAccntOverrideIfItIs_0
        '
        Me._cboAccntOverrideIfItIs_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboAccntOverrideIfItIs_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboAccntOverrideIfItIs_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboAccntOverrideIfItIs_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboAccntOverrideIfItIs_0.Location = New System.Drawing.Point(312, 40)
        Me._cboAccntOverrideIfItIs_0.Name = "_cboAccntOverrideIfItIs_0"
        Me._cboAccntOverrideIfItIs_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboAccntOverrideIfItIs_0.Size = New System.Drawing.Size(249, 22)
        Me._cboAccntOverrideIfItIs_0.TabIndex = 16
        Me._cboAccntOverrideIfItIs_0.Tag = "cboAccntOverrideIfItIs"
        Me.ToolTip1.SetToolTip(Me._cboAccntOverrideIfItIs_0, "Account Must equal this (multiples can be seprated by commas)")
        '
        '_cboAccntOverrideTransType_1
        '
        Me._cboAccntOverrideTransType_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboAccntOverrideTransType_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboAccntOverrideTransType_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboAccntOverrideTransType_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboAccntOverrideTransType_1.Items.AddRange(New Object() {"Invoice", "Cash Sale", "Sales Order", "Estimate", "Payment"})
        Me._cboAccntOverrideTransType_1.Location = New System.Drawing.Point(568, 72)
        Me._cboAccntOverrideTransType_1.Name = "_cboAccntOverrideTransType_1"
        Me._cboAccntOverrideTransType_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboAccntOverrideTransType_1.Size = New System.Drawing.Size(121, 22)
        Me._cboAccntOverrideTransType_1.TabIndex = 15
        Me._cboAccntOverrideTransType_1.Tag = "cboAccntOverrideTransType"
        Me.ToolTip1.SetToolTip(Me._cboAccntOverrideTransType_1, "TRNSTYPE MUST equal this (multiples can be seprated by commas)")
        '
        '_cboAccntOverride_2
        '
        Me._cboAccntOverride_2.BackColor = System.Drawing.SystemColors.Window
        Me._cboAccntOverride_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboAccntOverride_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboAccntOverride_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboAccntOverride_2.Location = New System.Drawing.Point(8, 104)
        Me._cboAccntOverride_2.Name = "_cboAccntOverride_2"
        Me._cboAccntOverride_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboAccntOverride_2.Size = New System.Drawing.Size(249, 22)
        Me._cboAccntOverride_2.TabIndex = 14
        Me._cboAccntOverride_2.Tag = "cboAccntOverride"
        Me.ToolTip1.SetToolTip(Me._cboAccntOverride_2, "Change account to ")
        '
        '_chkAccntOverrideActive_2
        '
        Me._chkAccntOverrideActive_2.BackColor = System.Drawing.SystemColors.Control
        Me._chkAccntOverrideActive_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkAccntOverrideActive_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkAccntOverrideActive_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkAccntOverrideActive_2.Location = New System.Drawing.Point(288, 104)
        Me._chkAccntOverrideActive_2.Name = "_chkAccntOverrideActive_2"
        Me._chkAccntOverrideActive_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkAccntOverrideActive_2.Size = New System.Drawing.Size(17, 17)
        Me._chkAccntOverrideActive_2.TabIndex = 13
        Me._chkAccntOverrideActive_2.Tag = "chkAccntOverrideActive"
        Me._chkAccntOverrideActive_2.Text = "Active"
        Me.ToolTip1.SetToolTip(Me._chkAccntOverrideActive_2, "Check to activate")
        Me._chkAccntOverrideActive_2.UseVisualStyleBackColor = False
        '
        '_chkAccntOverrideInSPL_2
        '
        Me._chkAccntOverrideInSPL_2.BackColor = System.Drawing.SystemColors.Control
        Me._chkAccntOverrideInSPL_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkAccntOverrideInSPL_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkAccntOverrideInSPL_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkAccntOverrideInSPL_2.Location = New System.Drawing.Point(264, 104)
        Me._chkAccntOverrideInSPL_2.Name = "_chkAccntOverrideInSPL_2"
        Me._chkAccntOverrideInSPL_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkAccntOverrideInSPL_2.Size = New System.Drawing.Size(17, 17)
        Me._chkAccntOverrideInSPL_2.TabIndex = 12
        Me._chkAccntOverrideInSPL_2.Tag = "chkAccntOverrideInSPL"
        Me._chkAccntOverrideInSPL_2.Text = "SPL"
        Me.ToolTip1.SetToolTip(Me._chkAccntOverrideInSPL_2, "Check if Detail line (SPL) otherwise it is for the TRNS line")
        Me._chkAccntOverrideInSPL_2.UseVisualStyleBackColor = False
        '
        '_cboAccntOverrideIfItIs_2
        '
        Me._cboAccntOverrideIfItIs_2.BackColor = System.Drawing.SystemColors.Window
        Me._cboAccntOverrideIfItIs_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboAccntOverrideIfItIs_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboAccntOverrideIfItIs_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboAccntOverrideIfItIs_2.Location = New System.Drawing.Point(312, 104)
        Me._cboAccntOverrideIfItIs_2.Name = "_cboAccntOverrideIfItIs_2"
        Me._cboAccntOverrideIfItIs_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboAccntOverrideIfItIs_2.Size = New System.Drawing.Size(249, 22)
        Me._cboAccntOverrideIfItIs_2.TabIndex = 11
        Me._cboAccntOverrideIfItIs_2.Tag = "cboAccntOverrideIfItIs"
        Me.ToolTip1.SetToolTip(Me._cboAccntOverrideIfItIs_2, "Account Must equal this (multiples can be seprated by commas)")
        '
        '_cboAccntOverrideTransType_2
        '
        Me._cboAccntOverrideTransType_2.BackColor = System.Drawing.SystemColors.Window
        Me._cboAccntOverrideTransType_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboAccntOverrideTransType_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboAccntOverrideTransType_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboAccntOverrideTransType_2.Items.AddRange(New Object() {"Invoice", "Cash Sale", "Sales Order", "Estimate", "Payment"})
        Me._cboAccntOverrideTransType_2.Location = New System.Drawing.Point(568, 104)
        Me._cboAccntOverrideTransType_2.Name = "_cboAccntOverrideTransType_2"
        Me._cboAccntOverrideTransType_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboAccntOverrideTransType_2.Size = New System.Drawing.Size(121, 22)
        Me._cboAccntOverrideTransType_2.TabIndex = 10
        Me._cboAccntOverrideTransType_2.Tag = "cboAccntOverrideTransType"
        Me.ToolTip1.SetToolTip(Me._cboAccntOverrideTransType_2, "TRNSTYPE MUST equal this (multiples can be seprated by commas)")
        '
        '_lbl_13
        '
        Me._lbl_13.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_13.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_13.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_13.Location = New System.Drawing.Point(8, 24)
        Me._lbl_13.Name = "_lbl_13"
        Me._lbl_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_13.Size = New System.Drawing.Size(681, 17)
        Me._lbl_13.TabIndex = 25
        Me._lbl_13.Text = "Override to Account                                                   SPL  Active    If Accoujnt is                                                               For Trns Type"
        '
        '_lbl_0
        '
        Me._lbl_0.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_0.Location = New System.Drawing.Point(160, 24)
        Me._lbl_0.Name = "_lbl_0"
        Me._lbl_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_0.Size = New System.Drawing.Size(209, 17)
        Me._lbl_0.TabIndex = 42
        Me._lbl_0.Text = "Customer Type"
        Me._lbl_0.Visible = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(6, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(102, 15)
        Me.Label1.TabIndex = 279
        Me.Label1.Text = "The Fields delimiter "
        Me.ToolTip1.SetToolTip(Me.Label1, "For non xls files, usually tab or comma. Use blank to determine by file extenstio" &
        "n or content")
        '
        'cboInventorySite
        '
        Me.cboInventorySite.BackColor = System.Drawing.SystemColors.Window
        Me.cboInventorySite.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboInventorySite.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInventorySite.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboInventorySite.Location = New System.Drawing.Point(31, 273)
        Me.cboInventorySite.Name = "cboInventorySite"
        Me.cboInventorySite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboInventorySite.Size = New System.Drawing.Size(249, 22)
        Me.cboInventorySite.TabIndex = 67
        Me.cboInventorySite.Tag = "cboInventorySite \ (Gold Edition of Better)"
        Me.ToolTip1.SetToolTip(Me.cboInventorySite, "Inventory Site if not in file (Gold Edition of Better)")
        Me.cboInventorySite.Visible = False
        '
        'chkCreditIfTransAmtReversed
        '
        Me.chkCreditIfTransAmtReversed.AutoSize = True
        Me.chkCreditIfTransAmtReversed.Location = New System.Drawing.Point(356, 172)
        Me.chkCreditIfTransAmtReversed.Name = "chkCreditIfTransAmtReversed"
        Me.chkCreditIfTransAmtReversed.Size = New System.Drawing.Size(217, 18)
        Me.chkCreditIfTransAmtReversed.TabIndex = 70
        Me.chkCreditIfTransAmtReversed.Tag = "chkCreditIfTransAmtReversed"
        Me.chkCreditIfTransAmtReversed.Text = "Change to Credit If Trans Amt Reversed"
        Me.ToolTip1.SetToolTip(Me.chkCreditIfTransAmtReversed, "Change Invoices to Credit Memo and Bill to Bill Credit based and TRNS amount sign" &
        " (Gold Edition or Better)")
        Me.chkCreditIfTransAmtReversed.UseVisualStyleBackColor = True
        '
        'chkCreditIfTransAmtReversedSign
        '
        Me.chkCreditIfTransAmtReversedSign.AutoSize = True
        Me.chkCreditIfTransAmtReversedSign.Location = New System.Drawing.Point(357, 194)
        Me.chkCreditIfTransAmtReversedSign.Name = "chkCreditIfTransAmtReversedSign"
        Me.chkCreditIfTransAmtReversedSign.Size = New System.Drawing.Size(219, 18)
        Me.chkCreditIfTransAmtReversedSign.TabIndex = 71
        Me.chkCreditIfTransAmtReversedSign.Tag = "chkCreditIfTransAmtReversedSign"
        Me.chkCreditIfTransAmtReversedSign.Text = "Also reverse the quantity and price sign"
        Me.ToolTip1.SetToolTip(Me.chkCreditIfTransAmtReversedSign, "Change Invoices to Credit Memo and Bill to Bill Credit based and TRNS amount sign" &
        " (Gold Edition or Better) ")
        Me.chkCreditIfTransAmtReversedSign.UseVisualStyleBackColor = True
        '
        'grpReplaceNames
        '
        Me.grpReplaceNames.Controls.Add(Me._txtReplaceNamesTo_3)
        Me.grpReplaceNames.Controls.Add(Me._txtReplaceNamesFrom_3)
        Me.grpReplaceNames.Controls.Add(Me.Label3)
        Me.grpReplaceNames.Controls.Add(Me._txtReplaceNamesTo_2)
        Me.grpReplaceNames.Controls.Add(Me._txtReplaceNamesTo_1)
        Me.grpReplaceNames.Controls.Add(Me._txtReplaceNamesFrom_2)
        Me.grpReplaceNames.Controls.Add(Me._txtReplaceNamesFrom_1)
        Me.grpReplaceNames.Controls.Add(Me._txtReplaceNamesTo_0)
        Me.grpReplaceNames.Controls.Add(Me._txtReplaceNamesFrom_0)
        Me.grpReplaceNames.Location = New System.Drawing.Point(351, 16)
        Me.grpReplaceNames.Name = "grpReplaceNames"
        Me.grpReplaceNames.Size = New System.Drawing.Size(423, 143)
        Me.grpReplaceNames.TabIndex = 67
        Me.grpReplaceNames.TabStop = False
        Me.grpReplaceNames.Tag = ""
        Me.grpReplaceNames.Text = "Replace NAME Field (Gold Edition or Better)"
        Me.ToolTip1.SetToolTip(Me.grpReplaceNames, resources.GetString("grpReplaceNames.ToolTip"))
        '
        '_txtReplaceNamesTo_3
        '
        Me._txtReplaceNamesTo_3.AcceptsReturn = True
        Me._txtReplaceNamesTo_3.BackColor = System.Drawing.SystemColors.Window
        Me._txtReplaceNamesTo_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtReplaceNamesTo_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtReplaceNamesTo_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtReplaceNamesTo_3.Location = New System.Drawing.Point(228, 114)
        Me._txtReplaceNamesTo_3.MaxLength = 0
        Me._txtReplaceNamesTo_3.Name = "_txtReplaceNamesTo_3"
        Me._txtReplaceNamesTo_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtReplaceNamesTo_3.Size = New System.Drawing.Size(185, 20)
        Me._txtReplaceNamesTo_3.TabIndex = 76
        Me._txtReplaceNamesTo_3.Tag = "txtReplaceNamesTo"
        Me.ToolTip1.SetToolTip(Me._txtReplaceNamesTo_3, "Matching name becomes this value  (For Testing Only)")
        '
        '_txtReplaceNamesFrom_3
        '
        Me._txtReplaceNamesFrom_3.AcceptsReturn = True
        Me._txtReplaceNamesFrom_3.BackColor = System.Drawing.SystemColors.Window
        Me._txtReplaceNamesFrom_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtReplaceNamesFrom_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtReplaceNamesFrom_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtReplaceNamesFrom_3.Location = New System.Drawing.Point(6, 114)
        Me._txtReplaceNamesFrom_3.MaxLength = 0
        Me._txtReplaceNamesFrom_3.Name = "_txtReplaceNamesFrom_3"
        Me._txtReplaceNamesFrom_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtReplaceNamesFrom_3.Size = New System.Drawing.Size(215, 20)
        Me._txtReplaceNamesFrom_3.TabIndex = 75
        Me._txtReplaceNamesFrom_3.Tag = "txtReplaceNamesFrom"
        Me.ToolTip1.SetToolTip(Me._txtReplaceNamesFrom_3, "Replace the these Names. Separate by a semicolon. Wildcards supported ((*,?) (For" &
        " Testing Only)")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(6, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(243, 14)
        Me.Label3.TabIndex = 74
        Me.Label3.Text = "From                                                                   To"
        '
        '_txtReplaceNamesTo_2
        '
        Me._txtReplaceNamesTo_2.AcceptsReturn = True
        Me._txtReplaceNamesTo_2.BackColor = System.Drawing.SystemColors.Window
        Me._txtReplaceNamesTo_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtReplaceNamesTo_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtReplaceNamesTo_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtReplaceNamesTo_2.Location = New System.Drawing.Point(228, 88)
        Me._txtReplaceNamesTo_2.MaxLength = 0
        Me._txtReplaceNamesTo_2.Name = "_txtReplaceNamesTo_2"
        Me._txtReplaceNamesTo_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtReplaceNamesTo_2.Size = New System.Drawing.Size(185, 20)
        Me._txtReplaceNamesTo_2.TabIndex = 73
        Me._txtReplaceNamesTo_2.Tag = "txtReplaceNamesTo"
        Me.ToolTip1.SetToolTip(Me._txtReplaceNamesTo_2, "Matching name becomes this value  (For Testing Only)")
        '
        '_txtReplaceNamesTo_1
        '
        Me._txtReplaceNamesTo_1.AcceptsReturn = True
        Me._txtReplaceNamesTo_1.BackColor = System.Drawing.SystemColors.Window
        Me._txtReplaceNamesTo_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtReplaceNamesTo_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtReplaceNamesTo_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtReplaceNamesTo_1.Location = New System.Drawing.Point(228, 62)
        Me._txtReplaceNamesTo_1.MaxLength = 0
        Me._txtReplaceNamesTo_1.Name = "_txtReplaceNamesTo_1"
        Me._txtReplaceNamesTo_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtReplaceNamesTo_1.Size = New System.Drawing.Size(185, 20)
        Me._txtReplaceNamesTo_1.TabIndex = 71
        Me._txtReplaceNamesTo_1.Tag = "txtReplaceNamesTo"
        Me.ToolTip1.SetToolTip(Me._txtReplaceNamesTo_1, "Matching name becomes this value  (For Testing Only)")
        '
        '_txtReplaceNamesFrom_2
        '
        Me._txtReplaceNamesFrom_2.AcceptsReturn = True
        Me._txtReplaceNamesFrom_2.BackColor = System.Drawing.SystemColors.Window
        Me._txtReplaceNamesFrom_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtReplaceNamesFrom_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtReplaceNamesFrom_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtReplaceNamesFrom_2.Location = New System.Drawing.Point(6, 88)
        Me._txtReplaceNamesFrom_2.MaxLength = 0
        Me._txtReplaceNamesFrom_2.Name = "_txtReplaceNamesFrom_2"
        Me._txtReplaceNamesFrom_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtReplaceNamesFrom_2.Size = New System.Drawing.Size(215, 20)
        Me._txtReplaceNamesFrom_2.TabIndex = 72
        Me._txtReplaceNamesFrom_2.Tag = "txtReplaceNamesFrom"
        Me.ToolTip1.SetToolTip(Me._txtReplaceNamesFrom_2, "Replace the these Names. Separate by a semicolon. Wildcards supported ((*,?) (For" &
        " Testing Only)")
        '
        '_txtReplaceNamesFrom_1
        '
        Me._txtReplaceNamesFrom_1.AcceptsReturn = True
        Me._txtReplaceNamesFrom_1.BackColor = System.Drawing.SystemColors.Window
        Me._txtReplaceNamesFrom_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtReplaceNamesFrom_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtReplaceNamesFrom_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtReplaceNamesFrom_1.Location = New System.Drawing.Point(6, 63)
        Me._txtReplaceNamesFrom_1.MaxLength = 0
        Me._txtReplaceNamesFrom_1.Name = "_txtReplaceNamesFrom_1"
        Me._txtReplaceNamesFrom_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtReplaceNamesFrom_1.Size = New System.Drawing.Size(215, 20)
        Me._txtReplaceNamesFrom_1.TabIndex = 70
        Me._txtReplaceNamesFrom_1.Tag = "txtReplaceNamesFrom"
        Me.ToolTip1.SetToolTip(Me._txtReplaceNamesFrom_1, "Replace the these Names. Separate by a semicolon. Wildcards supported ((*,?) (For" &
        " Testing Only)")
        '
        '_txtReplaceNamesTo_0
        '
        Me._txtReplaceNamesTo_0.AcceptsReturn = True
        Me._txtReplaceNamesTo_0.BackColor = System.Drawing.SystemColors.Window
        Me._txtReplaceNamesTo_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtReplaceNamesTo_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtReplaceNamesTo_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtReplaceNamesTo_0.Location = New System.Drawing.Point(228, 36)
        Me._txtReplaceNamesTo_0.MaxLength = 0
        Me._txtReplaceNamesTo_0.Name = "_txtReplaceNamesTo_0"
        Me._txtReplaceNamesTo_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtReplaceNamesTo_0.Size = New System.Drawing.Size(185, 20)
        Me._txtReplaceNamesTo_0.TabIndex = 69
        Me._txtReplaceNamesTo_0.Tag = "txtReplaceNamesTo"
        Me.ToolTip1.SetToolTip(Me._txtReplaceNamesTo_0, "Matching name becomes this value  (For Testing Only)")
        '
        '_txtReplaceNamesFrom_0
        '
        Me._txtReplaceNamesFrom_0.AcceptsReturn = True
        Me._txtReplaceNamesFrom_0.BackColor = System.Drawing.SystemColors.Window
        Me._txtReplaceNamesFrom_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtReplaceNamesFrom_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtReplaceNamesFrom_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtReplaceNamesFrom_0.Location = New System.Drawing.Point(6, 36)
        Me._txtReplaceNamesFrom_0.MaxLength = 0
        Me._txtReplaceNamesFrom_0.Name = "_txtReplaceNamesFrom_0"
        Me._txtReplaceNamesFrom_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtReplaceNamesFrom_0.Size = New System.Drawing.Size(215, 20)
        Me._txtReplaceNamesFrom_0.TabIndex = 68
        Me._txtReplaceNamesFrom_0.Tag = "txtReplaceNamesFrom"
        Me.ToolTip1.SetToolTip(Me._txtReplaceNamesFrom_0, "Replace the these Names. Separate by a semicolon. Wildcards supported ((*,?) (For" &
        " Testing Only)")
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage3)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage4)
        Me.SSTab1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(42, 18)
        Me.SSTab1.Location = New System.Drawing.Point(11, 12)
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 2
        Me.SSTab1.Size = New System.Drawing.Size(799, 481)
        Me.SSTab1.TabIndex = 0
        '
        '_SSTab1_TabPage1
        '
        Me._SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me._SSTab1_TabPage1.Controls.Add(Me._fraBase_1)
        Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
        Me._SSTab1_TabPage1.Size = New System.Drawing.Size(791, 455)
        Me._SSTab1_TabPage1.TabIndex = 1
        Me._SSTab1_TabPage1.Text = "Tab 1"
        '
        '_fraBase_1
        '
        Me._fraBase_1.BackColor = System.Drawing.SystemColors.Control
        Me._fraBase_1.Controls.Add(Me.cboInventorySite)
        Me._fraBase_1.Controls.Add(Me.cboDLM)
        Me._fraBase_1.Controls.Add(Me.Label1)
        Me._fraBase_1.Controls.Add(Me.Label2)
        Me._fraBase_1.Controls.Add(Me.cboTaxVendorBlank)
        Me._fraBase_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraBase_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraBase_1.Location = New System.Drawing.Point(16, 32)
        Me._fraBase_1.Name = "_fraBase_1"
        Me._fraBase_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraBase_1.Size = New System.Drawing.Size(745, 417)
        Me._fraBase_1.TabIndex = 7
        Me._fraBase_1.TabStop = False
        '
        'cboDLM
        '
        Me.cboDLM.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDLM.FormattingEnabled = True
        Me.cboDLM.Items.AddRange(New Object() {"", ",", "[Tab]"})
        Me.cboDLM.Location = New System.Drawing.Point(105, 9)
        Me.cboDLM.Name = "cboDLM"
        Me.cboDLM.Size = New System.Drawing.Size(37, 27)
        Me.cboDLM.TabIndex = 280
        Me.cboDLM.Tag = "cboDLM"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(33, 253)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(185, 14)
        Me.Label2.TabIndex = 68
        Me.Label2.Text = "Inventory Site (Gold Edition or Better)"
        Me.Label2.Visible = False
        '
        'cboTaxVendorBlank
        '
        Me.cboTaxVendorBlank.BackColor = System.Drawing.SystemColors.Window
        Me.cboTaxVendorBlank.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboTaxVendorBlank.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTaxVendorBlank.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboTaxVendorBlank.Location = New System.Drawing.Point(91, 130)
        Me.cboTaxVendorBlank.Name = "cboTaxVendorBlank"
        Me.cboTaxVendorBlank.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboTaxVendorBlank.Size = New System.Drawing.Size(241, 22)
        Me.cboTaxVendorBlank.TabIndex = 62
        Me.cboTaxVendorBlank.Tag = "cboTaxVendorBlank"
        Me.cboTaxVendorBlank.Visible = False
        '
        '_SSTab1_TabPage3
        '
        Me._SSTab1_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me._SSTab1_TabPage3.Controls.Add(Me._fraBase_3)
        Me._SSTab1_TabPage3.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage3.Name = "_SSTab1_TabPage3"
        Me._SSTab1_TabPage3.Size = New System.Drawing.Size(791, 455)
        Me._SSTab1_TabPage3.TabIndex = 3
        Me._SSTab1_TabPage3.Text = "Replacements"
        '
        '_fraBase_3
        '
        Me._fraBase_3.BackColor = System.Drawing.SystemColors.Control
        Me._fraBase_3.Controls.Add(Me.Label8)
        Me._fraBase_3.Controls.Add(Me.cboNameMappingTrans)
        Me._fraBase_3.Controls.Add(Me.Label7)
        Me._fraBase_3.Controls.Add(Me.cboNameMapping)
        Me._fraBase_3.Controls.Add(Me.grpReplaceNames)
        Me._fraBase_3.Controls.Add(Me._Frame12_1)
        Me._fraBase_3.Controls.Add(Me.fraReplacements)
        Me._fraBase_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraBase_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraBase_3.Location = New System.Drawing.Point(3, 3)
        Me._fraBase_3.Name = "_fraBase_3"
        Me._fraBase_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraBase_3.Size = New System.Drawing.Size(785, 449)
        Me._fraBase_3.TabIndex = 43
        Me._fraBase_3.TabStop = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(658, 162)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(84, 14)
        Me.Label8.TabIndex = 71
        Me.Label8.Text = "for Trans Types"
        Me.ToolTip1.SetToolTip(Me.Label8, "Name mapping i.e. First Last to Last, First (Standard Edition of Better)")
        Me.Label8.Visible = False
        '
        'cboNameMappingTrans
        '
        Me.cboNameMappingTrans.BackColor = System.Drawing.SystemColors.Window
        Me.cboNameMappingTrans.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboNameMappingTrans.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNameMappingTrans.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboNameMappingTrans.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboNameMappingTrans.Items.AddRange(New Object() {"None", "All", "AR (Customers and Invoices, Sales Receipts)", "AP (Vendors, Bills, Bill Payments)"})
        Me.cboNameMappingTrans.Location = New System.Drawing.Point(649, 180)
        Me.cboNameMappingTrans.Name = "cboNameMappingTrans"
        Me.cboNameMappingTrans.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboNameMappingTrans.Size = New System.Drawing.Size(106, 22)
        Me.cboNameMappingTrans.TabIndex = 70
        Me.cboNameMappingTrans.Tag = "cboNameMappingTrans"
        Me.ToolTip1.SetToolTip(Me.cboNameMappingTrans, "For Transactions Types  (Standard Edition of Better)")
        Me.cboNameMappingTrans.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(354, 162)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(69, 14)
        Me.Label7.TabIndex = 69
        Me.Label7.Text = "Remap name"
        Me.ToolTip1.SetToolTip(Me.Label7, "Name mapping i.e. First Last to Last, First (Standard Edition of Better)")
        '
        'cboNameMapping
        '
        Me.cboNameMapping.BackColor = System.Drawing.SystemColors.Window
        Me.cboNameMapping.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboNameMapping.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNameMapping.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboNameMapping.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboNameMapping.Items.AddRange(New Object() {"None", "First Last to Last, First", "Last, First to First Last"})
        Me.cboNameMapping.Location = New System.Drawing.Point(357, 179)
        Me.cboNameMapping.Name = "cboNameMapping"
        Me.cboNameMapping.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboNameMapping.Size = New System.Drawing.Size(148, 22)
        Me.cboNameMapping.TabIndex = 68
        Me.cboNameMapping.Tag = "cboNameMapping"
        Me.ToolTip1.SetToolTip(Me.cboNameMapping, "Name mapping i.e. First Last to Last, First (Standard Edition of Better)")
        '
        '_Frame12_1
        '
        Me._Frame12_1.BackColor = System.Drawing.SystemColors.Control
        Me._Frame12_1.Controls.Add(Me.cboItemBlank)
        Me._Frame12_1.Controls.Add(Me.txtBankForced)
        Me._Frame12_1.Controls.Add(Me.chkCreditIfTransAmtReversedSign)
        Me._Frame12_1.Controls.Add(Me._cboAccntIfBlank_0)
        Me._Frame12_1.Controls.Add(Me.txtVendorIfNeeded)
        Me._Frame12_1.Controls.Add(Me.chkCreditIfTransAmtReversed)
        Me._Frame12_1.Controls.Add(Me._cboAccntIfBlank_2)
        Me._Frame12_1.Controls.Add(Me._cboAccntIfBlank_1)
        Me._Frame12_1.Controls.Add(Me.txtCustomerIfNeeded)
        Me._Frame12_1.Controls.Add(Me.cboItemTypeBlank)
        Me._Frame12_1.Controls.Add(Me.cboCurrency)
        Me._Frame12_1.Controls.Add(Me._Label10_1)
        Me._Frame12_1.Controls.Add(Me._lbl_300)
        Me._Frame12_1.Controls.Add(Me._Label10_3)
        Me._Frame12_1.Controls.Add(Me._lbl_12)
        Me._Frame12_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Frame12_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame12_1.Location = New System.Drawing.Point(16, 200)
        Me._Frame12_1.Name = "_Frame12_1"
        Me._Frame12_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame12_1.Size = New System.Drawing.Size(745, 252)
        Me._Frame12_1.TabIndex = 56
        Me._Frame12_1.TabStop = False
        Me._Frame12_1.Text = "Missing or blank Items/Accounts Replacements"
        '
        'cboItemBlank
        '
        Me.cboItemBlank.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemBlank.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemBlank.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemBlank.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemBlank.Location = New System.Drawing.Point(200, 32)
        Me.cboItemBlank.Name = "cboItemBlank"
        Me.cboItemBlank.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemBlank.Size = New System.Drawing.Size(185, 22)
        Me.cboItemBlank.TabIndex = 63
        Me.cboItemBlank.Tag = "cboItemBlank"
        '
        '_cboAccntIfBlank_0
        '
        Me._cboAccntIfBlank_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboAccntIfBlank_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboAccntIfBlank_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboAccntIfBlank_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboAccntIfBlank_0.Location = New System.Drawing.Point(8, 80)
        Me._cboAccntIfBlank_0.Name = "_cboAccntIfBlank_0"
        Me._cboAccntIfBlank_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboAccntIfBlank_0.Size = New System.Drawing.Size(249, 22)
        Me._cboAccntIfBlank_0.TabIndex = 61
        Me._cboAccntIfBlank_0.Tag = "cboAccntIfBlank"
        '
        '_cboAccntIfBlank_2
        '
        Me._cboAccntIfBlank_2.BackColor = System.Drawing.SystemColors.Window
        Me._cboAccntIfBlank_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboAccntIfBlank_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboAccntIfBlank_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboAccntIfBlank_2.Location = New System.Drawing.Point(496, 80)
        Me._cboAccntIfBlank_2.Name = "_cboAccntIfBlank_2"
        Me._cboAccntIfBlank_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboAccntIfBlank_2.Size = New System.Drawing.Size(209, 22)
        Me._cboAccntIfBlank_2.TabIndex = 60
        Me._cboAccntIfBlank_2.Tag = "cboAccntIfBlank"
        '
        '_cboAccntIfBlank_1
        '
        Me._cboAccntIfBlank_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboAccntIfBlank_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboAccntIfBlank_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboAccntIfBlank_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboAccntIfBlank_1.Location = New System.Drawing.Point(256, 80)
        Me._cboAccntIfBlank_1.Name = "_cboAccntIfBlank_1"
        Me._cboAccntIfBlank_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboAccntIfBlank_1.Size = New System.Drawing.Size(233, 22)
        Me._cboAccntIfBlank_1.TabIndex = 59
        Me._cboAccntIfBlank_1.Tag = "cboAccntIfBlank"
        '
        'cboItemTypeBlank
        '
        Me.cboItemTypeBlank.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemTypeBlank.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboItemTypeBlank.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemTypeBlank.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemTypeBlank.Items.AddRange(New Object() {"SERV", "PART", "INVENTORY"})
        Me.cboItemTypeBlank.Location = New System.Drawing.Point(8, 32)
        Me.cboItemTypeBlank.Name = "cboItemTypeBlank"
        Me.cboItemTypeBlank.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemTypeBlank.Size = New System.Drawing.Size(193, 22)
        Me.cboItemTypeBlank.TabIndex = 58
        Me.cboItemTypeBlank.Tag = "cboItemTypeBlank"
        '
        '_Label10_1
        '
        Me._Label10_1.BackColor = System.Drawing.SystemColors.Control
        Me._Label10_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label10_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label10_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label10_1.Location = New System.Drawing.Point(16, 64)
        Me._Label10_1.Name = "_Label10_1"
        Me._Label10_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label10_1.Size = New System.Drawing.Size(545, 17)
        Me._Label10_1.TabIndex = 66
        Me._Label10_1.Text = "Missing Accounts,  Income                                         COGS/Expense                                                    Assets"
        '
        '_lbl_300
        '
        Me._lbl_300.AutoSize = True
        Me._lbl_300.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_300.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_300.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_300.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_300.Location = New System.Drawing.Point(16, 16)
        Me._lbl_300.Name = "_lbl_300"
        Me._lbl_300.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_300.Size = New System.Drawing.Size(240, 14)
        Me._lbl_300.TabIndex = 65
        Me._lbl_300.Text = "Blank Item Type                                     Blank Item"
        '
        '_SSTab1_TabPage4
        '
        Me._SSTab1_TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me._SSTab1_TabPage4.Controls.Add(Me._fraBase_4)
        Me._SSTab1_TabPage4.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage4.Name = "_SSTab1_TabPage4"
        Me._SSTab1_TabPage4.Size = New System.Drawing.Size(791, 455)
        Me._SSTab1_TabPage4.TabIndex = 4
        Me._SSTab1_TabPage4.Text = "Tab Overrides"
        '
        'cmdQuit
        '
        Me.cmdQuit.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdQuit.CausesValidation = False
        Me.cmdQuit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdQuit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdQuit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQuit.Location = New System.Drawing.Point(816, 216)
        Me.cmdQuit.Name = "cmdQuit"
        Me.cmdQuit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQuit.Size = New System.Drawing.Size(97, 49)
        Me.cmdQuit.TabIndex = 5
        Me.cmdQuit.Text = "Quit, Do not save Setting"
        Me.cmdQuit.UseVisualStyleBackColor = False
        '
        'cmdSaveSettings
        '
        Me.cmdSaveSettings.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdSaveSettings.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSaveSettings.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveSettings.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSaveSettings.Location = New System.Drawing.Point(816, 280)
        Me.cmdSaveSettings.Name = "cmdSaveSettings"
        Me.cmdSaveSettings.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSaveSettings.Size = New System.Drawing.Size(97, 41)
        Me.cmdSaveSettings.TabIndex = 4
        Me.cmdSaveSettings.Text = "&Save Settings"
        Me.cmdSaveSettings.UseVisualStyleBackColor = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(816, 24)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(97, 49)
        Me.cmdClose.TabIndex = 3
        Me.cmdClose.Text = "Close (Save Settings)"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'lblMsg
        '
        Me.lblMsg.AutoSize = True
        Me.lblMsg.BackColor = System.Drawing.SystemColors.Control
        Me.lblMsg.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMsg.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMsg.Location = New System.Drawing.Point(12, 527)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMsg.Size = New System.Drawing.Size(37, 14)
        Me.lblMsg.TabIndex = 2
        Me.lblMsg.Text = "lblmsg"
        '
        'lblCopyRight
        '
        Me.lblCopyRight.AutoSize = True
        Me.lblCopyRight.BackColor = System.Drawing.SystemColors.Control
        Me.lblCopyRight.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCopyRight.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyRight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCopyRight.Location = New System.Drawing.Point(8, 584)
        Me.lblCopyRight.Name = "lblCopyRight"
        Me.lblCopyRight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCopyRight.Size = New System.Drawing.Size(39, 14)
        Me.lblCopyRight.TabIndex = 1
        Me.lblCopyRight.Text = "Label1"
        '
        'frmSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(930, 602)
        Me.Controls.Add(Me.cmdQuit)
        Me.Controls.Add(Me.cmdSaveSettings)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.lblCopyRight)
        Me.Controls.Add(Me.lblMsg)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 30)
        Me.Name = "frmSettings"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Settings"
        Me.fraReplacements.ResumeLayout(False)
        Me.fraReplacements.PerformLayout()
        Me.grpTrnsTypeRevsered.ResumeLayout(False)
        Me._fraBase_4.ResumeLayout(False)
        Me.Frame8.ResumeLayout(False)
        Me.Frame8.PerformLayout()
        Me._Frame9_0.ResumeLayout(False)
        Me._Frame9_0.PerformLayout()
        Me.fraReplaceAccnts.ResumeLayout(False)
        Me.grpReplaceNames.ResumeLayout(False)
        Me.grpReplaceNames.PerformLayout()
        Me.SSTab1.ResumeLayout(False)
        Me._SSTab1_TabPage1.ResumeLayout(False)
        Me._fraBase_1.ResumeLayout(False)
        Me._fraBase_1.PerformLayout()
        Me._SSTab1_TabPage3.ResumeLayout(False)
        Me._fraBase_3.ResumeLayout(False)
        Me._fraBase_3.PerformLayout()
        Me._Frame12_1.ResumeLayout(False)
        Me._Frame12_1.PerformLayout()
        Me._SSTab1_TabPage4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
