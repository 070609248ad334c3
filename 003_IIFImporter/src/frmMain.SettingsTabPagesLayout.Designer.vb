Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart9()
        Me._Frame3_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Frame3_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame3_1.Location = New System.Drawing.Point(600, 366)
        Me._Frame3_1.Name = "_Frame3_1"
        Me._Frame3_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame3_1.Size = New System.Drawing.Size(169, 137)
        Me._Frame3_1.TabIndex = 35
        Me._Frame3_1.TabStop = False
        Me._Frame3_1.Text = "Stop On Error Level"
        Me.optStopOnInfo.AutoSize = True
        Me.optStopOnInfo.BackColor = System.Drawing.SystemColors.Control
        Me.optStopOnInfo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStopOnInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optStopOnInfo.Location = New System.Drawing.Point(8, 64)
        Me.optStopOnInfo.Name = "optStopOnInfo"
        Me.optStopOnInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optStopOnInfo.Size = New System.Drawing.Size(86, 18)
        Me.optStopOnInfo.TabIndex = 40
        Me.optStopOnInfo.TabStop = True
        Me.optStopOnInfo.Tag = "optStopOnInfo"
        Me.optStopOnInfo.Text = "Info + Higher"
        Me.optStopOnInfo.UseVisualStyleBackColor = False
        '
        'optStopOnNone
        '
        Me.optStopOnNone.AutoSize = True
        Me.optStopOnNone.BackColor = System.Drawing.SystemColors.Control
        Me.optStopOnNone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStopOnNone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optStopOnNone.Location = New System.Drawing.Point(8, 16)
        Me.optStopOnNone.Name = "optStopOnNone"
        Me.optStopOnNone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optStopOnNone.Size = New System.Drawing.Size(50, 18)
        Me.optStopOnNone.TabIndex = 39
        Me.optStopOnNone.TabStop = True
        Me.optStopOnNone.Tag = "optStopOnNone"
        Me.optStopOnNone.Text = "None"
        Me.optStopOnNone.UseVisualStyleBackColor = False
        '
        'optStopOnAll
        '
        Me.optStopOnAll.AutoSize = True
        Me.optStopOnAll.BackColor = System.Drawing.SystemColors.Control
        Me.optStopOnAll.Checked = True
        Me.optStopOnAll.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStopOnAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optStopOnAll.Location = New System.Drawing.Point(8, 80)
        Me.optStopOnAll.Name = "optStopOnAll"
        Me.optStopOnAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optStopOnAll.Size = New System.Drawing.Size(37, 18)
        Me.optStopOnAll.TabIndex = 38
        Me.optStopOnAll.TabStop = True
        Me.optStopOnAll.Tag = "optStopOnAll"
        Me.optStopOnAll.Text = "All"
        Me.optStopOnAll.UseVisualStyleBackColor = False
        '
        'optStopOnWarning
        '
        Me.optStopOnWarning.AutoSize = True
        Me.optStopOnWarning.BackColor = System.Drawing.SystemColors.Control
        Me.optStopOnWarning.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStopOnWarning.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optStopOnWarning.Location = New System.Drawing.Point(8, 48)
        Me.optStopOnWarning.Name = "optStopOnWarning"
        Me.optStopOnWarning.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optStopOnWarning.Size = New System.Drawing.Size(108, 18)
        Me.optStopOnWarning.TabIndex = 37
        Me.optStopOnWarning.TabStop = True
        Me.optStopOnWarning.Tag = "optStopOnWarning"
        Me.optStopOnWarning.Text = "Warning + Higher"
        Me.optStopOnWarning.UseVisualStyleBackColor = False
        '
        'optStopOnError
        '
        Me.optStopOnError.AutoSize = True
        Me.optStopOnError.BackColor = System.Drawing.SystemColors.Control
        Me.optStopOnError.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStopOnError.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optStopOnError.Location = New System.Drawing.Point(8, 32)
        Me.optStopOnError.Name = "optStopOnError"
        Me.optStopOnError.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optStopOnError.Size = New System.Drawing.Size(72, 18)
        Me.optStopOnError.TabIndex = 36
        Me.optStopOnError.TabStop = True
        Me.optStopOnError.Tag = "optStopOnError"
        Me.optStopOnError.Text = "Error only"
        Me.optStopOnError.UseVisualStyleBackColor = False
        '
        'cboQBCountry
        '
        Me.cboQBCountry.BackColor = System.Drawing.SystemColors.Window
        Me.cboQBCountry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboQBCountry.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboQBCountry.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboQBCountry.Items.AddRange(New Object() {"US", "CA", "AU", "NZ", "SN"})
        Me.cboQBCountry.Location = New System.Drawing.Point(24, 348)
        Me.cboQBCountry.Name = "cboQBCountry"
        Me.cboQBCountry.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboQBCountry.Size = New System.Drawing.Size(178, 22)
        Me.cboQBCountry.TabIndex = 23
        Me.cboQBCountry.Tag = "cboCountry"
        '
        'txtPattern
        '
        Me.txtPattern.AcceptsReturn = True
        Me.txtPattern.BackColor = System.Drawing.SystemColors.Window
        Me.txtPattern.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPattern.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPattern.Location = New System.Drawing.Point(24, 248)
        Me.txtPattern.MaxLength = 0
        Me.txtPattern.Name = "txtPattern"
        Me.txtPattern.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPattern.Size = New System.Drawing.Size(178, 20)
        Me.txtPattern.TabIndex = 20
        Me.txtPattern.Tag = "txtPattern"
        Me.txtPattern.Text = "*.iif"
        '
        '_lbl_0
        '
        Me._lbl_0.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_0.Location = New System.Drawing.Point(663, 85)
        Me._lbl_0.Name = "_lbl_0"
        Me._lbl_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_0.Size = New System.Drawing.Size(41, 17)
        Me._lbl_0.TabIndex = 261
        '
        'labIIFFolder
        '
        Me.labIIFFolder.BackColor = System.Drawing.SystemColors.Control
        Me.labIIFFolder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labIIFFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labIIFFolder.Location = New System.Drawing.Point(24, 232)
        Me.labIIFFolder.Name = "labIIFFolder"
        Me.labIIFFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.labIIFFolder.Size = New System.Drawing.Size(617, 17)
        Me.labIIFFolder.TabIndex = 51
        Me.labIIFFolder.Tag = "labIIFFolder"
        Me.labIIFFolder.Text = "labIIFFolder"
        '
        '_lbl_17
        '
        Me._lbl_17.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_17.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_17.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_17.Location = New System.Drawing.Point(24, 24)
        Me._lbl_17.Name = "_lbl_17"
        Me._lbl_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_17.Size = New System.Drawing.Size(121, 17)
        Me._lbl_17.TabIndex = 50
        Me._lbl_17.Text = "Pick an Input file"
        '
        '_lbl_20
        '
        Me._lbl_20.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_20.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_20.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_20.Location = New System.Drawing.Point(24, 332)
        Me._lbl_20.Name = "_lbl_20"
        Me._lbl_20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_20.Size = New System.Drawing.Size(89, 17)
        Me._lbl_20.TabIndex = 49
        Me._lbl_20.Text = "Country"
        '
        '_lbl_7
        '
        Me._lbl_7.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_7.Location = New System.Drawing.Point(216, 248)
        Me._lbl_7.Name = "_lbl_7"
        Me._lbl_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_7.Size = New System.Drawing.Size(41, 17)
        Me._lbl_7.TabIndex = 47
        Me._lbl_7.Text = "Pattern"
        '
        '_SSTab1_TabPage1
        '
        Me._SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me._SSTab1_TabPage1.Controls.Add(Me.TabCSettings)
        Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
        Me._SSTab1_TabPage1.Size = New System.Drawing.Size(786, 543)
        Me._SSTab1_TabPage1.TabIndex = 1
        Me._SSTab1_TabPage1.Text = "Setting"
        '
        'TabCSettings
        '
        Me.TabCSettings.Controls.Add(Me.TabPage1)
        Me.TabCSettings.Controls.Add(Me.TabPage2)
        Me.TabCSettings.Controls.Add(Me.TabPage4)
        Me.TabCSettings.Controls.Add(Me.TabPage5)
        Me.TabCSettings.Controls.Add(Me.TabPage6)
        Me.TabCSettings.Controls.Add(Me.TabPage7)
        Me.TabCSettings.Controls.Add(Me.TabPage3)
        Me.TabCSettings.Controls.Add(Me.TabPage8)
        Me.TabCSettings.Controls.Add(Me.TabPage9)
        Me.TabCSettings.Controls.Add(Me.TabPage10)
        Me.TabCSettings.Location = New System.Drawing.Point(7, 8)
        Me.TabCSettings.Name = "TabCSettings"
        Me.TabCSettings.SelectedIndex = 0
        Me.TabCSettings.Size = New System.Drawing.Size(774, 537)
        Me.TabCSettings.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me._fraBase_1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(766, 510)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Duplicate Number Control"
        '
        '_fraBase_1
        '
        Me._fraBase_1.BackColor = System.Drawing.SystemColors.Control
        Me._fraBase_1.Controls.Add(Me.grpQBOE)
        Me._fraBase_1.Controls.Add(Me.Label12)
        Me._fraBase_1.Controls.Add(Me._Frame4_3)
        Me._fraBase_1.Controls.Add(Me._Frame4_2)
        Me._fraBase_1.Controls.Add(Me._Frame4_1)
        Me._fraBase_1.Controls.Add(Me._Frame4_0)
        Me._fraBase_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraBase_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraBase_1.Location = New System.Drawing.Point(3, 6)
        Me._fraBase_1.Name = "_fraBase_1"
        Me._fraBase_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraBase_1.Size = New System.Drawing.Size(763, 506)
        Me._fraBase_1.TabIndex = 54
        Me._fraBase_1.TabStop = False
        '
        'grpQBOE
        '
        Me.grpQBOE.Controls.Add(Me.lstOptQBOE)
        Me.grpQBOE.Location = New System.Drawing.Point(387, 440)
        Me.grpQBOE.Name = "grpQBOE"
        Me.grpQBOE.Size = New System.Drawing.Size(373, 63)
        Me.grpQBOE.TabIndex = 0
        Me.grpQBOE.TabStop = False
        '
        'lstOptQBOE
        '
        Me.lstOptQBOE.BackColor = System.Drawing.SystemColors.Control
        Me.lstOptQBOE.CheckOnClick = True
        Me.lstOptQBOE.FormattingEnabled = True
        Me.lstOptQBOE.Items.AddRange(New Object() {"Do NOT use Discount line for negative price/amount", "Do NOT use Sales Tax line for AUTOSTAX"})
        Me.lstOptQBOE.Location = New System.Drawing.Point(24, 16)
        Me.lstOptQBOE.Name = "lstOptQBOE"
        Me.lstOptQBOE.Size = New System.Drawing.Size(293, 34)
        Me.lstOptQBOE.TabIndex = 0
        Me.lstOptQBOE.Tag = "lstOptQBOE"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.fraAddIfErr)
        Me.TabPage2.Location = New System.Drawing.Point(4, 23)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(766, 510)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Check Payee, Deposit, Journal and Payee and Journal Names"
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage4.Controls.Add(Me._Frame2_0)
        Me.TabPage4.Controls.Add(Me.Frame14)
        Me.TabPage4.Controls.Add(Me.fraAddCustomers)
        Me.TabPage4.Controls.Add(Me.chkDynaAddPaymentMethod)
        Me.TabPage4.Controls.Add(Me.chkAddVendorIfError)
        Me.TabPage4.Controls.Add(Me.chkDynaAddShipMethod)
        Me.TabPage4.Controls.Add(Me.chkDynaAddAccnts)
        Me.TabPage4.Location = New System.Drawing.Point(4, 23)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(766, 510)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Import Type Selection"
        '
        '_Frame2_0
        '
        Me._Frame2_0.BackColor = System.Drawing.SystemColors.Control
        Me._Frame2_0.Controls.Add(Me.chkUseTrns4SPL)
        Me._Frame2_0.Controls.Add(Me._Frame3_0)
        Me._Frame2_0.Controls.Add(Me._Frame2_2)
        Me._Frame2_0.Controls.Add(Me.chkWriteBadTrans)
        Me._Frame2_0.Controls.Add(Me.chkClassForced)
        Me._Frame2_0.Controls.Add(Me.cboClassTrns)
        Me._Frame2_0.Controls.Add(Me._lbl_22)
        Me._Frame2_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Frame2_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame2_0.Location = New System.Drawing.Point(6, 8)
        Me._Frame2_0.Name = "_Frame2_0"
        Me._Frame2_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame2_0.Size = New System.Drawing.Size(377, 496)
        Me._Frame2_0.TabIndex = 77
        Me._Frame2_0.TabStop = False
        Me._Frame2_0.Text = "What Types to Import (Select What is Needed others will be ignored)"
        '
        '_lbl_22
        '
        Me._lbl_22.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_22.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_22.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_22.Location = New System.Drawing.Point(71, 405)
        Me._lbl_22.Name = "_lbl_22"
        Me._lbl_22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_22.Size = New System.Drawing.Size(65, 17)
        Me._lbl_22.TabIndex = 48
        Me._lbl_22.Text = "Class "
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage5.Controls.Add(Me.grpTaxSettings)
        Me.TabPage5.Location = New System.Drawing.Point(4, 23)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(766, 510)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Taxes and other"
        '
        'grpTaxSettings
        '
        Me.grpTaxSettings.Controls.Add(Me.chkIgnoreAUTOSTAXInTrns)
        Me.grpTaxSettings.Controls.Add(Me.chkTaxIsLineItem)
        Me.grpTaxSettings.Controls.Add(Me.chkDontSkipCompTaxItems)
        Me.grpTaxSettings.Controls.Add(Me.chkTaxMakeTax)
        Me.grpTaxSettings.Controls.Add(Me.chkUseFirstMatchingTaxCodeIfBlank)
        Me.grpTaxSettings.Controls.Add(Me.chkAllTransLinesAreTaxExcept)
        Me.grpTaxSettings.Controls.Add(Me.grpTaxSettingsNonUS)
        Me.grpTaxSettings.Controls.Add(Me._lbl_15)
        Me.grpTaxSettings.Controls.Add(Me.chkIgnoreTaxWarnings)
        Me.grpTaxSettings.Controls.Add(Me.cboZeroTaxItem)
        Me.grpTaxSettings.Controls.Add(Me.chkQBCalcsTax)
        Me.grpTaxSettings.Controls.Add(Me.chkQBCalcsTaxUse)
        Me.grpTaxSettings.Controls.Add(Me.cboItemTaxSub)
        Me.grpTaxSettings.Controls.Add(Me._lbl_14)
        Me.grpTaxSettings.Location = New System.Drawing.Point(6, 9)
        Me.grpTaxSettings.Name = "grpTaxSettings"
        Me.grpTaxSettings.Size = New System.Drawing.Size(734, 488)
        Me.grpTaxSettings.TabIndex = 258
        Me.grpTaxSettings.TabStop = False
        Me.grpTaxSettings.Text = "Tax Settings"
        '
        'grpTaxSettingsNonUS
        '
        Me.grpTaxSettingsNonUS.Controls.Add(Me.Label10)
        Me.grpTaxSettingsNonUS.Controls.Add(Me.cboTaxCodeZero)
        Me.grpTaxSettingsNonUS.Controls.Add(Me.Label11)
        Me.grpTaxSettingsNonUS.Controls.Add(Me.cboTaxCodeNotZero)
        Me.grpTaxSettingsNonUS.Location = New System.Drawing.Point(227, 24)
        Me.grpTaxSettingsNonUS.Name = "grpTaxSettingsNonUS"
        Me.grpTaxSettingsNonUS.Size = New System.Drawing.Size(156, 142)
        Me.grpTaxSettingsNonUS.TabIndex = 226
        Me.grpTaxSettingsNonUS.TabStop = False
        Me.grpTaxSettingsNonUS.Text = "Non US Tax Codes"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 88)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(74, 14)
        Me.Label10.TabIndex = 546
        Me.Label10.Text = "Zero / Exempt"
        '
        'cboTaxCodeZero
        '
        Me.cboTaxCodeZero.FormattingEnabled = True
        Me.cboTaxCodeZero.Location = New System.Drawing.Point(6, 101)
        Me.cboTaxCodeZero.Name = "cboTaxCodeZero"
        Me.cboTaxCodeZero.Size = New System.Drawing.Size(113, 22)
        Me.cboTaxCodeZero.TabIndex = 542
        Me.cboTaxCodeZero.Tag = "cboTaxCodeZero"
        Me.cboTaxCodeZero.Text = "E"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 24)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(53, 14)
        Me.Label11.TabIndex = 545
        Me.Label11.Text = "Non-Zero"
        '
        'cboTaxCodeNotZero
        '
        Me.cboTaxCodeNotZero.FormattingEnabled = True
        Me.cboTaxCodeNotZero.Location = New System.Drawing.Point(6, 43)
        Me.cboTaxCodeNotZero.Name = "cboTaxCodeNotZero"
        Me.cboTaxCodeNotZero.Size = New System.Drawing.Size(116, 22)
        Me.cboTaxCodeNotZero.TabIndex = 543
        Me.cboTaxCodeNotZero.Tag = "cboTaxCodeNotZero"
        Me.cboTaxCodeNotZero.Text = "S"
        '
        '_lbl_15
        '
        Me._lbl_15.AutoSize = True
        Me._lbl_15.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_15.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_15.Location = New System.Drawing.Point(6, 24)
        Me._lbl_15.Name = "_lbl_15"
        Me._lbl_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_15.Size = New System.Drawing.Size(74, 14)
        Me._lbl_15.TabIndex = 75
        Me._lbl_15.Text = "0 % Tax Code"
        '
        'chkIgnoreTaxWarnings
        '
        Me.chkIgnoreTaxWarnings.AutoSize = True
        Me.chkIgnoreTaxWarnings.BackColor = System.Drawing.SystemColors.Control
        Me.chkIgnoreTaxWarnings.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIgnoreTaxWarnings.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIgnoreTaxWarnings.Location = New System.Drawing.Point(6, 64)
        Me.chkIgnoreTaxWarnings.Name = "chkIgnoreTaxWarnings"
        Me.chkIgnoreTaxWarnings.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkIgnoreTaxWarnings.Size = New System.Drawing.Size(142, 18)
        Me.chkIgnoreTaxWarnings.TabIndex = 55
        Me.chkIgnoreTaxWarnings.Tag = "chkIgnoreTaxWarnings"
        Me.chkIgnoreTaxWarnings.Text = "Ignore Tax Warning Msg"
        Me.chkIgnoreTaxWarnings.UseVisualStyleBackColor = False
        '
        '_lbl_14
        '
        Me._lbl_14.AutoSize = True
        Me._lbl_14.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_14.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_14.Location = New System.Drawing.Point(26, 346)
        Me._lbl_14.Name = "_lbl_14"
        Me._lbl_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_14.Size = New System.Drawing.Size(103, 14)
        Me._lbl_14.TabIndex = 125
        Me._lbl_14.Text = "Substitute Tax Code"
        Me._lbl_14.Visible = False
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage6.Controls.Add(Me._fraBase_2)
        Me.TabPage6.Location = New System.Drawing.Point(4, 23)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(766, 510)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "Misc"
        '
        'TabPage7
        '
        Me.TabPage7.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage7.Controls.Add(Me._fraBase_3)
        Me.TabPage7.Location = New System.Drawing.Point(4, 23)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(766, 510)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Text = "Payments and Credits"
        '
        '_fraBase_3
        '
        Me._fraBase_3.BackColor = System.Drawing.SystemColors.Control
        Me._fraBase_3.Controls.Add(Me.grpCreditMemo)
        Me._fraBase_3.Controls.Add(Me.fraBillPmt)
        Me._fraBase_3.Controls.Add(Me.fraRPApply)
        Me._fraBase_3.Controls.Add(Me.grpCMApplyTo)
        Me._fraBase_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraBase_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraBase_3.Location = New System.Drawing.Point(5, 6)
        Me._fraBase_3.Name = "_fraBase_3"
        Me._fraBase_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraBase_3.Size = New System.Drawing.Size(755, 498)
        Me._fraBase_3.TabIndex = 255
        Me._fraBase_3.TabStop = False
        '
        'grpCreditMemo
        '
        Me.grpCreditMemo.BackColor = System.Drawing.SystemColors.Control
        Me.grpCreditMemo.Controls.Add(Me.chkCMScanCMs)
        Me.grpCreditMemo.Controls.Add(Me.chkCMAutoLUAlpha)
        Me.grpCreditMemo.Controls.Add(Me.chkCMADontCreateIfErr)
        Me.grpCreditMemo.Controls.Add(Me.Label8)
        Me.grpCreditMemo.Controls.Add(Me.dtpScanCM)
        Me.grpCreditMemo.Controls.Add(Me.chkCMUseUtemOnlyOn1st)
        Me.grpCreditMemo.Controls.Add(Me.Label6)
        Me.grpCreditMemo.Controls.Add(Me.cboItemsForCreditMemo)
        Me.grpCreditMemo.Controls.Add(Me.chkCMMultiDoSameItems)
        Me.grpCreditMemo.Controls.Add(Me.chkCMDoScanCMsAtClose)
        Me.grpCreditMemo.Controls.Add(Me.cmdCMScanInvoices)
        Me.grpCreditMemo.Controls.Add(Me.chkCMMultiDoNewFirstThenOldest)
        Me.grpCreditMemo.Controls.Add(Me.optCMApplyDont)
        Me.grpCreditMemo.Controls.Add(Me.txtCMDaysBack)
        Me.grpCreditMemo.Controls.Add(Me.Label7)
        Me.grpCreditMemo.Controls.Add(Me.chkCMDontUse1StSPLAccnt)
        Me.grpCreditMemo.Controls.Add(Me.ComboBox1)
        Me.grpCreditMemo.Controls.Add(Me.chkCMDontDoCredits)
        Me.grpCreditMemo.Controls.Add(Me.chkCMDontCMApply)
        Me.grpCreditMemo.Controls.Add(Me.chkCMDoPartialPayments)
        Me.grpCreditMemo.Controls.Add(Me.chkCMMultiDoMatchingAmtsFirst)
        Me.grpCreditMemo.Controls.Add(Me.chkCMMulti)
        Me.grpCreditMemo.Controls.Add(Me.optCMApplyByAmt)
        Me.grpCreditMemo.Controls.Add(Me._chkCMInvRefNoInMemo_0)
        Me.grpCreditMemo.Controls.Add(Me._chkCMInvRefNoInMemo_1)
        Me.grpCreditMemo.Controls.Add(Me.optCMApplyByTrans)
        Me.grpCreditMemo.Controls.Add(Me.optCMApplyAuto)
        Me.grpCreditMemo.Controls.Add(Me.optCMApplyAutoBySPL)
        Me.grpCreditMemo.Controls.Add(Me.Label5)
        Me.grpCreditMemo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpCreditMemo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpCreditMemo.Location = New System.Drawing.Point(324, 10)
        Me.grpCreditMemo.Name = "grpCreditMemo"
        Me.grpCreditMemo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.grpCreditMemo.Size = New System.Drawing.Size(419, 396)
        Me.grpCreditMemo.TabIndex = 257
        Me.grpCreditMemo.TabStop = False
        Me.grpCreditMemo.Text = "Credit Memo Apply"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(257, 279)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(29, 14)
        Me.Label8.TabIndex = 347
        Me.Label8.Text = "from"
        '
        'dtpScanCM
        '
        Me.dtpScanCM.CustomFormat = "MM/dd/yyyy HH:mm:ss"
        Me.dtpScanCM.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpScanCM.Location = New System.Drawing.Point(286, 279)
        Me.dtpScanCM.Name = "dtpScanCM"
        Me.dtpScanCM.Size = New System.Drawing.Size(135, 20)
        Me.dtpScanCM.TabIndex = 275
        Me.dtpScanCM.Tag = "dtpScanCM"
        Me.dtpScanCM.Value = New Date(2011, 1, 1, 0, 0, 0, 0)
        '
        'chkCMUseUtemOnlyOn1st
        '
        Me.chkCMUseUtemOnlyOn1st.AutoSize = True
        Me.chkCMUseUtemOnlyOn1st.BackColor = System.Drawing.SystemColors.Control
        Me.chkCMUseUtemOnlyOn1st.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCMUseUtemOnlyOn1st.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCMUseUtemOnlyOn1st.Location = New System.Drawing.Point(6, 270)
        Me.chkCMUseUtemOnlyOn1st.Name = "chkCMUseUtemOnlyOn1st"
        Me.chkCMUseUtemOnlyOn1st.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCMUseUtemOnlyOn1st.Size = New System.Drawing.Size(144, 18)
        Me.chkCMUseUtemOnlyOn1st.TabIndex = 346
        Me.chkCMUseUtemOnlyOn1st.Tag = "chkCMUseUtemOnlyOn1st"
        Me.chkCMUseUtemOnlyOn1st.Text = "Don't Use 1St SPL Accnt"
        Me.chkCMUseUtemOnlyOn1st.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(8, 296)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(137, 14)
        Me.Label6.TabIndex = 345
        Me.Label6.Text = "Item to be used for Credits "
        '
        'cboItemsForCreditMemo
        '
        Me.cboItemsForCreditMemo.BackColor = System.Drawing.SystemColors.Window
        Me.cboItemsForCreditMemo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboItemsForCreditMemo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboItemsForCreditMemo.Location = New System.Drawing.Point(6, 316)
        Me.cboItemsForCreditMemo.Name = "cboItemsForCreditMemo"
        Me.cboItemsForCreditMemo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboItemsForCreditMemo.Size = New System.Drawing.Size(265, 22)
        Me.cboItemsForCreditMemo.TabIndex = 344
        Me.cboItemsForCreditMemo.Tag = "cboItemsForCreditMemo"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(143, 72)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(89, 41)
        Me.Label7.TabIndex = 269
        Me.Label7.Text = "Check Days back from Payment Date"
        '
        'chkCMDontUse1StSPLAccnt
        '
        Me.chkCMDontUse1StSPLAccnt.BackColor = System.Drawing.SystemColors.Control
        Me.chkCMDontUse1StSPLAccnt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCMDontUse1StSPLAccnt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCMDontUse1StSPLAccnt.Location = New System.Drawing.Point(136, 128)
        Me.chkCMDontUse1StSPLAccnt.Name = "chkCMDontUse1StSPLAccnt"
        Me.chkCMDontUse1StSPLAccnt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCMDontUse1StSPLAccnt.Size = New System.Drawing.Size(145, 25)
        Me.chkCMDontUse1StSPLAccnt.TabIndex = 267
        Me.chkCMDontUse1StSPLAccnt.Tag = "chkCMDontUse1StSPLAccnt"
        Me.chkCMDontUse1StSPLAccnt.Text = "Don't Use 1St SPL Accnt"
        Me.chkCMDontUse1StSPLAccnt.UseVisualStyleBackColor = False
        '
        'ComboBox1
        '
        Me.ComboBox1.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBox1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboBox1.Location = New System.Drawing.Point(3, 249)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboBox1.Size = New System.Drawing.Size(265, 22)
        Me.ComboBox1.TabIndex = 228
        '
        'optCMApplyAutoBySPL
        '
        Me.optCMApplyAutoBySPL.AutoSize = True
        Me.optCMApplyAutoBySPL.BackColor = System.Drawing.SystemColors.Control
        Me.optCMApplyAutoBySPL.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCMApplyAutoBySPL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCMApplyAutoBySPL.Location = New System.Drawing.Point(95, 32)
        Me.optCMApplyAutoBySPL.Name = "optCMApplyAutoBySPL"
        Me.optCMApplyAutoBySPL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCMApplyAutoBySPL.Size = New System.Drawing.Size(86, 18)
        Me.optCMApplyAutoBySPL.TabIndex = 72
        Me.optCMApplyAutoBySPL.Tag = "optCMApplyAutoBySPL"
        Me.optCMApplyAutoBySPL.Text = "Auto By SPL"
        Me.optCMApplyAutoBySPL.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(3, 233)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(123, 14)
        Me.Label5.TabIndex = 229
        Me.Label5.Text = "AR Accnt for AutoApply"
        '
        'fraBillPmt
        '
        Me.fraBillPmt.BackColor = System.Drawing.SystemColors.Control
        Me.fraBillPmt.Controls.Add(Me.chkDoPartialPayments)
        Me.fraBillPmt.Controls.Add(Me.optBPApplyByTrans)
        Me.fraBillPmt.Controls.Add(Me.optBPAutoApplyByAmt)
        Me.fraBillPmt.Controls.Add(Me._chkBillRefNoInMemo_0)
        Me.fraBillPmt.Controls.Add(Me._chkBillRefNoInMemo_1)
        Me.fraBillPmt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraBillPmt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraBillPmt.Location = New System.Drawing.Point(6, 419)
        Me.fraBillPmt.Name = "fraBillPmt"
        Me.fraBillPmt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraBillPmt.Size = New System.Drawing.Size(301, 56)
        Me.fraBillPmt.TabIndex = 200
        Me.fraBillPmt.TabStop = False
        Me.fraBillPmt.Text = "Bill Payments"
        Me.fraBillPmt.Visible = False
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage3.Controls.Add(Me.GroupBox6)
        Me.TabPage3.Location = New System.Drawing.Point(4, 23)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(766, 510)
        Me.TabPage3.TabIndex = 7
        Me.TabPage3.Text = "Adjustments"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.chkBillTrnsAmtNegForce)
        Me.GroupBox6.Controls.Add(Me.Label21)
        Me.GroupBox6.Controls.Add(Me.cboPaymentMethod)
        Me.GroupBox6.Controls.Add(Me.chkDONTCheckSPLCrossFoot)
        Me.GroupBox6.Controls.Add(Me.txtRoundingErrAccept)
        Me.GroupBox6.Controls.Add(Me.chkUseAmtIfDiff)
        Me.GroupBox6.Controls.Add(Me.chkUsePriceIfCrossFootErr)
        Me.GroupBox6.Controls.Add(Me.chkCorrectDates)
        Me.GroupBox6.Controls.Add(Me.chkRemoveAccntDash)
        Me.GroupBox6.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(715, 465)
        Me.GroupBox6.TabIndex = 0
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Adjustment"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(6, 56)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(132, 42)
        Me.Label21.TabIndex = 255
        Me.Label21.Text = "Accepts Rounding Errors " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "in the AMOUNT field if " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "equal to or less than"
        '
        'chkDONTCheckSPLCrossFoot
        '
        Me.chkDONTCheckSPLCrossFoot.AutoSize = True
        Me.chkDONTCheckSPLCrossFoot.BackColor = System.Drawing.SystemColors.Control
        Me.chkDONTCheckSPLCrossFoot.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDONTCheckSPLCrossFoot.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDONTCheckSPLCrossFoot.Location = New System.Drawing.Point(9, 109)
        Me.chkDONTCheckSPLCrossFoot.Name = "chkDONTCheckSPLCrossFoot"
        Me.chkDONTCheckSPLCrossFoot.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDONTCheckSPLCrossFoot.Size = New System.Drawing.Size(208, 18)
        Me.chkDONTCheckSPLCrossFoot.TabIndex = 261
        Me.chkDONTCheckSPLCrossFoot.Tag = "chkDONTCheckSPLCrossFoot"
        Me.chkDONTCheckSPLCrossFoot.Text = "Don't check SPL Price x Qty = Amount"
        Me.chkDONTCheckSPLCrossFoot.UseVisualStyleBackColor = False
        '
        'txtRoundingErrAccept
        '
        Me.txtRoundingErrAccept.Location = New System.Drawing.Point(144, 67)
        Me.txtRoundingErrAccept.Name = "txtRoundingErrAccept"
        Me.txtRoundingErrAccept.Size = New System.Drawing.Size(57, 20)
        Me.txtRoundingErrAccept.TabIndex = 254
        Me.txtRoundingErrAccept.Tag = "txtRoundingErrAccept"
        Me.txtRoundingErrAccept.Text = ".03"
        '
        'chkRemoveAccntDash
        '
        Me.chkRemoveAccntDash.AutoSize = True
        Me.chkRemoveAccntDash.BackColor = System.Drawing.SystemColors.Control
        Me.chkRemoveAccntDash.Enabled = False
        Me.chkRemoveAccntDash.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemoveAccntDash.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRemoveAccntDash.Location = New System.Drawing.Point(6, 245)
        Me.chkRemoveAccntDash.Name = "chkRemoveAccntDash"
        Me.chkRemoveAccntDash.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRemoveAccntDash.Size = New System.Drawing.Size(138, 18)
        Me.chkRemoveAccntDash.TabIndex = 41
        Me.chkRemoveAccntDash.Tag = "chkRemoveAccntDash"
        Me.chkRemoveAccntDash.Text = "Remove Accnt - (dash)"
        Me.chkRemoveAccntDash.UseVisualStyleBackColor = False
        Me.chkRemoveAccntDash.Visible = False
        '
        'TabPage8
        '
        Me.TabPage8.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage8.Controls.Add(Me._fraBase_7)
        Me.TabPage8.Location = New System.Drawing.Point(4, 23)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage8.Size = New System.Drawing.Size(766, 510)
        Me.TabPage8.TabIndex = 8
        Me.TabPage8.Text = "Control (File Disposition, Folder Monitoring)"
        '
        '_fraBase_7
        '
        Me._fraBase_7.BackColor = System.Drawing.SystemColors.Control
        Me._fraBase_7.Controls.Add(Me.grpFileCharacterControl)
        Me._fraBase_7.Controls.Add(Me.chkCommandLineNoMessages)
        Me._fraBase_7.Controls.Add(Me.chkQBOpenDont)
        Me._fraBase_7.Controls.Add(Me.chkClipboardDisabled)
        Me._fraBase_7.Controls.Add(Me.chkReverseDates)
        Me._fraBase_7.Controls.Add(Me.chkDontFixDates)
        Me._fraBase_7.Controls.Add(Me.fraInputFileDisposition)
        Me._fraBase_7.Controls.Add(Me.chkLogChanges)
        Me._fraBase_7.Controls.Add(Me.chkLogTransactions)
        Me._fraBase_7.Controls.Add(Me.fraFolderMonitoring)
        Me._fraBase_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraBase_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraBase_7.Location = New System.Drawing.Point(9, 6)
        Me._fraBase_7.Name = "_fraBase_7"
        Me._fraBase_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraBase_7.Size = New System.Drawing.Size(754, 482)
        Me._fraBase_7.TabIndex = 17
        Me._fraBase_7.TabStop = False
        '
        'chkDontFixDates
        '
        Me.chkDontFixDates.AutoSize = True
        Me.chkDontFixDates.BackColor = System.Drawing.SystemColors.Control
        Me.chkDontFixDates.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDontFixDates.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDontFixDates.Location = New System.Drawing.Point(16, 64)
        Me.chkDontFixDates.Name = "chkDontFixDates"
        Me.chkDontFixDates.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDontFixDates.Size = New System.Drawing.Size(130, 18)
        Me.chkDontFixDates.TabIndex = 252
        Me.chkDontFixDates.Tag = "chkDontFixDates"
        Me.chkDontFixDates.Text = "Do not try to fix dates"
        Me.chkDontFixDates.UseVisualStyleBackColor = False
        '
        'fraInputFileDisposition
        '
        Me.fraInputFileDisposition.BackColor = System.Drawing.SystemColors.Control
        Me.fraInputFileDisposition.Controls.Add(Me.chkDispDontMoveIfErr)
        Me.fraInputFileDisposition.Controls.Add(Me.optDispMoveRenameFileWithSufffixDT)
        Me.fraInputFileDisposition.Controls.Add(Me.optDispRenameFileWithPrefix)
        Me.fraInputFileDisposition.Controls.Add(Me.txtDispRenameFileWithPrefix)
        Me.fraInputFileDisposition.Controls.Add(Me.optDispRenameFileWithPrefixDT)
        Me.fraInputFileDisposition.Controls.Add(Me.optDispRenameFileDont)
        Me.fraInputFileDisposition.Controls.Add(Me.optDispRenameFile)
        Me.fraInputFileDisposition.Controls.Add(Me.optDispDeleteFile)
        Me.fraInputFileDisposition.Controls.Add(Me.optDispMoveFile)
        Me.fraInputFileDisposition.Controls.Add(Me.txtDispMoveToFolder)
        Me.fraInputFileDisposition.Controls.Add(Me.optDispRenameFileDone)
        Me.fraInputFileDisposition.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraInputFileDisposition.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraInputFileDisposition.Location = New System.Drawing.Point(342, 281)
        Me.fraInputFileDisposition.Name = "fraInputFileDisposition"
        Me.fraInputFileDisposition.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraInputFileDisposition.Size = New System.Drawing.Size(409, 178)
        Me.fraInputFileDisposition.TabIndex = 239
        Me.fraInputFileDisposition.TabStop = False
        Me.fraInputFileDisposition.Text = "Import File Disposition"
        '
        'chkDispDontMoveIfErr
        '
        Me.chkDispDontMoveIfErr.AutoSize = True
        Me.chkDispDontMoveIfErr.Location = New System.Drawing.Point(6, 19)
        Me.chkDispDontMoveIfErr.Name = "chkDispDontMoveIfErr"
        Me.chkDispDontMoveIfErr.Size = New System.Drawing.Size(102, 18)
        Me.chkDispDontMoveIfErr.TabIndex = 250
        Me.chkDispDontMoveIfErr.Tag = "chkDispDontMoveIfErr"
        Me.chkDispDontMoveIfErr.Text = "Don't Do If Error"
        Me.chkDispDontMoveIfErr.UseVisualStyleBackColor = True
        '
        'optDispMoveRenameFileWithSufffixDT
        '
        Me.optDispMoveRenameFileWithSufffixDT.AutoSize = True
        Me.optDispMoveRenameFileWithSufffixDT.BackColor = System.Drawing.SystemColors.Control
        Me.optDispMoveRenameFileWithSufffixDT.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDispMoveRenameFileWithSufffixDT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDispMoveRenameFileWithSufffixDT.Location = New System.Drawing.Point(6, 112)
        Me.optDispMoveRenameFileWithSufffixDT.Name = "optDispMoveRenameFileWithSufffixDT"
        Me.optDispMoveRenameFileWithSufffixDT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDispMoveRenameFileWithSufffixDT.Size = New System.Drawing.Size(317, 18)
        Me.optDispMoveRenameFileWithSufffixDT.TabIndex = 249
        Me.optDispMoveRenameFileWithSufffixDT.TabStop = True
        Me.optDispMoveRenameFileWithSufffixDT.Tag = "optDispMoveRenameFileWithSuffixDT"
        Me.optDispMoveRenameFileWithSufffixDT.Text = "Move to folder below AND Rename File With Suffix date_time"
        Me.optDispMoveRenameFileWithSufffixDT.UseVisualStyleBackColor = False
        '
        'optDispRenameFileWithPrefix
        '
        Me.optDispRenameFileWithPrefix.AutoSize = True
        Me.optDispRenameFileWithPrefix.BackColor = System.Drawing.SystemColors.Control
        Me.optDispRenameFileWithPrefix.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDispRenameFileWithPrefix.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDispRenameFileWithPrefix.Location = New System.Drawing.Point(198, 40)
        Me.optDispRenameFileWithPrefix.Name = "optDispRenameFileWithPrefix"
        Me.optDispRenameFileWithPrefix.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDispRenameFileWithPrefix.Size = New System.Drawing.Size(138, 18)
        Me.optDispRenameFileWithPrefix.TabIndex = 248
        Me.optDispRenameFileWithPrefix.TabStop = True
        Me.optDispRenameFileWithPrefix.Tag = "optDispRenameFileWithPrefix"
        Me.optDispRenameFileWithPrefix.Text = "Rename File With Prefix"
        Me.optDispRenameFileWithPrefix.UseVisualStyleBackColor = False
        '
        'txtDispRenameFileWithPrefix
        '
        Me.txtDispRenameFileWithPrefix.AcceptsReturn = True
        Me.txtDispRenameFileWithPrefix.BackColor = System.Drawing.SystemColors.Window
        Me.txtDispRenameFileWithPrefix.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDispRenameFileWithPrefix.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDispRenameFileWithPrefix.Location = New System.Drawing.Point(342, 38)
        Me.txtDispRenameFileWithPrefix.MaxLength = 0
        Me.txtDispRenameFileWithPrefix.Name = "txtDispRenameFileWithPrefix"
        Me.txtDispRenameFileWithPrefix.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDispRenameFileWithPrefix.Size = New System.Drawing.Size(49, 20)
        Me.txtDispRenameFileWithPrefix.TabIndex = 247
        Me.txtDispRenameFileWithPrefix.Tag = "txtDispRenameFileWithPrefix"
        Me.txtDispRenameFileWithPrefix.Text = "~"
        '
        'optDispRenameFileWithPrefixDT
        '
        Me.optDispRenameFileWithPrefixDT.AutoSize = True
        Me.optDispRenameFileWithPrefixDT.BackColor = System.Drawing.SystemColors.Control
        Me.optDispRenameFileWithPrefixDT.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDispRenameFileWithPrefixDT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDispRenameFileWithPrefixDT.Location = New System.Drawing.Point(198, 56)
        Me.optDispRenameFileWithPrefixDT.Name = "optDispRenameFileWithPrefixDT"
        Me.optDispRenameFileWithPrefixDT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDispRenameFileWithPrefixDT.Size = New System.Drawing.Size(141, 32)
        Me.optDispRenameFileWithPrefixDT.TabIndex = 246
        Me.optDispRenameFileWithPrefixDT.TabStop = True
        Me.optDispRenameFileWithPrefixDT.Tag = "optDispRenameFileWithPrefixDT"
        Me.optDispRenameFileWithPrefixDT.Text = "Rename File With Prefix " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "and date_time"
        Me.optDispRenameFileWithPrefixDT.UseVisualStyleBackColor = False
        '
        'optDispDeleteFile
        '
        Me.optDispDeleteFile.AutoSize = True
        Me.optDispDeleteFile.BackColor = System.Drawing.SystemColors.Control
        Me.optDispDeleteFile.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDispDeleteFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDispDeleteFile.Location = New System.Drawing.Point(6, 88)
        Me.optDispDeleteFile.Name = "optDispDeleteFile"
        Me.optDispDeleteFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDispDeleteFile.Size = New System.Drawing.Size(74, 18)
        Me.optDispDeleteFile.TabIndex = 243
        Me.optDispDeleteFile.TabStop = True
        Me.optDispDeleteFile.Tag = "optDispDeleteFile"
        Me.optDispDeleteFile.Text = "Delete File"
        Me.optDispDeleteFile.UseVisualStyleBackColor = False
        '
        'optDispMoveFile
        '
        Me.optDispMoveFile.AutoSize = True
        Me.optDispMoveFile.BackColor = System.Drawing.SystemColors.Control
        Me.optDispMoveFile.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDispMoveFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDispMoveFile.Location = New System.Drawing.Point(6, 130)
        Me.optDispMoveFile.Name = "optDispMoveFile"
        Me.optDispMoveFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDispMoveFile.Size = New System.Drawing.Size(82, 18)
        Me.optDispMoveFile.TabIndex = 242
        Me.optDispMoveFile.TabStop = True
        Me.optDispMoveFile.Tag = "optDispMoveFile"
        Me.optDispMoveFile.Text = "Move File to"
        Me.optDispMoveFile.UseVisualStyleBackColor = False
        '
        'txtDispMoveToFolder
        '
        Me.txtDispMoveToFolder.AcceptsReturn = True
        Me.txtDispMoveToFolder.BackColor = System.Drawing.SystemColors.Window
        Me.txtDispMoveToFolder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDispMoveToFolder.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDispMoveToFolder.Location = New System.Drawing.Point(118, 130)
        Me.txtDispMoveToFolder.MaxLength = 0
        Me.txtDispMoveToFolder.Name = "txtDispMoveToFolder"
        Me.txtDispMoveToFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDispMoveToFolder.Size = New System.Drawing.Size(273, 20)
        Me.txtDispMoveToFolder.TabIndex = 241
        Me.txtDispMoveToFolder.Tag = "txtDispMoveToFolder"
        '
        'optDispRenameFileDone
        '
        Me.optDispRenameFileDone.AutoSize = True
        Me.optDispRenameFileDone.BackColor = System.Drawing.SystemColors.Control
        Me.optDispRenameFileDone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDispRenameFileDone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDispRenameFileDone.Location = New System.Drawing.Point(6, 72)
        Me.optDispRenameFileDone.Name = "optDispRenameFileDone"
        Me.optDispRenameFileDone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDispRenameFileDone.Size = New System.Drawing.Size(157, 18)
        Me.optDispRenameFileDone.TabIndex = 240
        Me.optDispRenameFileDone.TabStop = True
        Me.optDispRenameFileDone.Tag = "optDispRenameFileDone"
        Me.optDispRenameFileDone.Text = "Rename to extension DONE"
        Me.optDispRenameFileDone.UseVisualStyleBackColor = False
        '
        'fraFolderMonitoring
        '
        Me.fraFolderMonitoring.BackColor = System.Drawing.SystemColors.Control
        Me.fraFolderMonitoring.Controls.Add(Me.chkFolderMonitorPreventDups)
        Me.fraFolderMonitoring.Controls.Add(Me.Label106)
        Me.fraFolderMonitoring.Controls.Add(Me.nupFolderMonStaleSecs)
        Me.fraFolderMonitoring.Controls.Add(Me.grpRemoteFolders)
        Me.fraFolderMonitoring.Controls.Add(Me.chkFoldersAreRemote)
        Me.fraFolderMonitoring.Controls.Add(Me._Frame3_2)
        Me.fraFolderMonitoring.Controls.Add(Me.txtFolderMonitoringSecs)
        Me.fraFolderMonitoring.Controls.Add(Me.chkFolderMonitoringActive)
        Me.fraFolderMonitoring.Controls.Add(Me._lbl_9)
        Me.fraFolderMonitoring.Controls.Add(Me._lbl_8)
        Me.fraFolderMonitoring.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFolderMonitoring.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFolderMonitoring.Location = New System.Drawing.Point(175, 17)
        Me.fraFolderMonitoring.Name = "fraFolderMonitoring"
        Me.fraFolderMonitoring.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraFolderMonitoring.Size = New System.Drawing.Size(538, 212)
        Me.fraFolderMonitoring.TabIndex = 206
        Me.fraFolderMonitoring.TabStop = False
        Me.fraFolderMonitoring.Text = "Folder Monitoring - Gold Edition or Better"
        '
        '_Frame3_2
        '
        Me._Frame3_2.BackColor = System.Drawing.SystemColors.Control
        Me._Frame3_2.Controls.Add(Me.optStopOnInfoMonitoring)
        Me._Frame3_2.Controls.Add(Me.optStopOnNoneMonitoring)
        Me._Frame3_2.Controls.Add(Me.optStopOnAlMonitoring)
        Me._Frame3_2.Controls.Add(Me.optStopOnWarningMonitoring)
        Me._Frame3_2.Controls.Add(Me.optStopOnErrorMonitoring)
        Me._Frame3_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Frame3_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame3_2.Location = New System.Drawing.Point(16, 88)
        Me._Frame3_2.Name = "_Frame3_2"
        Me._Frame3_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame3_2.Size = New System.Drawing.Size(121, 113)
        Me._Frame3_2.TabIndex = 210
        Me._Frame3_2.TabStop = False
        Me._Frame3_2.Text = "Stop On Error Level"
        '
        'optStopOnInfoMonitoring
        '
        Me.optStopOnInfoMonitoring.AutoSize = True
        Me.optStopOnInfoMonitoring.BackColor = System.Drawing.SystemColors.Control
        Me.optStopOnInfoMonitoring.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStopOnInfoMonitoring.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optStopOnInfoMonitoring.Location = New System.Drawing.Point(8, 64)
        Me.optStopOnInfoMonitoring.Name = "optStopOnInfoMonitoring"
        Me.optStopOnInfoMonitoring.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optStopOnInfoMonitoring.Size = New System.Drawing.Size(43, 18)
        Me.optStopOnInfoMonitoring.TabIndex = 215
        Me.optStopOnInfoMonitoring.TabStop = True
        Me.optStopOnInfoMonitoring.Tag = "optStopOnInfoMonitoring"
        Me.optStopOnInfoMonitoring.Text = "Info"
        Me.optStopOnInfoMonitoring.UseVisualStyleBackColor = False
        '
        'optStopOnNoneMonitoring
        '
        Me.optStopOnNoneMonitoring.AutoSize = True
        Me.optStopOnNoneMonitoring.BackColor = System.Drawing.SystemColors.Control
        Me.optStopOnNoneMonitoring.Checked = True
        Me.optStopOnNoneMonitoring.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStopOnNoneMonitoring.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optStopOnNoneMonitoring.Location = New System.Drawing.Point(8, 80)
        Me.optStopOnNoneMonitoring.Name = "optStopOnNoneMonitoring"
        Me.optStopOnNoneMonitoring.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optStopOnNoneMonitoring.Size = New System.Drawing.Size(50, 18)
        Me.optStopOnNoneMonitoring.TabIndex = 214
        Me.optStopOnNoneMonitoring.TabStop = True
        Me.optStopOnNoneMonitoring.Tag = "optStopOnNoneMonitoring"
        Me.optStopOnNoneMonitoring.Text = "None"
        Me.optStopOnNoneMonitoring.UseVisualStyleBackColor = False
        '
        'optStopOnAlMonitoring
        '
        Me.optStopOnAlMonitoring.AutoSize = True
        Me.optStopOnAlMonitoring.BackColor = System.Drawing.SystemColors.Control
        Me.optStopOnAlMonitoring.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStopOnAlMonitoring.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optStopOnAlMonitoring.Location = New System.Drawing.Point(8, 16)
        Me.optStopOnAlMonitoring.Name = "optStopOnAlMonitoring"
        Me.optStopOnAlMonitoring.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optStopOnAlMonitoring.Size = New System.Drawing.Size(37, 18)
        Me.optStopOnAlMonitoring.TabIndex = 213
        Me.optStopOnAlMonitoring.TabStop = True
        Me.optStopOnAlMonitoring.Tag = "optStopOnAlMonitoringl"
        Me.optStopOnAlMonitoring.Text = "All"
        Me.optStopOnAlMonitoring.UseVisualStyleBackColor = False
        '
        'optStopOnWarningMonitoring
        '
        Me.optStopOnWarningMonitoring.AutoSize = True
        Me.optStopOnWarningMonitoring.BackColor = System.Drawing.SystemColors.Control
    End Sub
End Class
