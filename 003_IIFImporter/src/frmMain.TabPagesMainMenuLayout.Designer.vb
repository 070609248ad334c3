Partial Class frmMain
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart10()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.optStopOnWarningMonitoring.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStopOnWarningMonitoring.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optStopOnWarningMonitoring.Location = New System.Drawing.Point(8, 48)
        Me.optStopOnWarningMonitoring.Name = "optStopOnWarningMonitoring"
        Me.optStopOnWarningMonitoring.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optStopOnWarningMonitoring.Size = New System.Drawing.Size(108, 18)
        Me.optStopOnWarningMonitoring.TabIndex = 212
        Me.optStopOnWarningMonitoring.TabStop = True
        Me.optStopOnWarningMonitoring.Tag = "optStopOnWarningMonitoring"
        Me.optStopOnWarningMonitoring.Text = "Warning + Higher"
        Me.optStopOnWarningMonitoring.UseVisualStyleBackColor = False
        Me.optStopOnErrorMonitoring.AutoSize = True
        Me.optStopOnErrorMonitoring.BackColor = System.Drawing.SystemColors.Control
        Me.optStopOnErrorMonitoring.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStopOnErrorMonitoring.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optStopOnErrorMonitoring.Location = New System.Drawing.Point(8, 32)
        Me.optStopOnErrorMonitoring.Name = "optStopOnErrorMonitoring"
        Me.optStopOnErrorMonitoring.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optStopOnErrorMonitoring.Size = New System.Drawing.Size(72, 18)
        Me.optStopOnErrorMonitoring.TabIndex = 211
        Me.optStopOnErrorMonitoring.TabStop = True
        Me.optStopOnErrorMonitoring.Tag = "optStopOnErrorMonitoring"
        Me.optStopOnErrorMonitoring.Text = "Error only"
        Me.optStopOnErrorMonitoring.UseVisualStyleBackColor = False
        Me._lbl_9.AutoSize = True
        Me._lbl_9.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_9.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_9.Location = New System.Drawing.Point(24, 72)
        Me._lbl_9.Name = "_lbl_9"
        Me._lbl_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_9.Size = New System.Drawing.Size(206, 14)
        Me._lbl_9.TabIndex = 216
        Me._lbl_9.Text = "Use this Error Stop level when Monitoring"
        Me.TabPage9.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage9.Controls.Add(Me._fraBase_6)
        Me.TabPage9.Location = New System.Drawing.Point(4, 23)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage9.Size = New System.Drawing.Size(766, 510)
        Me.TabPage9.TabIndex = 9
        Me.TabPage9.Text = "Column Headings to Ignore or Replace"
        Me._fraBase_6.BackColor = System.Drawing.SystemColors.Control
        Me._fraBase_6.Controls.Add(Me.grpACCNTParsing)
        Me._fraBase_6.Controls.Add(Me.grpReplaceData)
        Me._fraBase_6.Controls.Add(Me.grpCustVendConflict)
        Me._fraBase_6.Controls.Add(Me.grpUndepositedFunds)
        Me._fraBase_6.Controls.Add(Me.Frame13)
        Me._fraBase_6.Controls.Add(Me.chkUseAccntForInvItem)
        Me._fraBase_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraBase_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraBase_6.Location = New System.Drawing.Point(3, 9)
        Me._fraBase_6.Name = "_fraBase_6"
        Me._fraBase_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraBase_6.Size = New System.Drawing.Size(757, 495)
        Me._fraBase_6.TabIndex = 126
        Me._fraBase_6.TabStop = False
        Me.TabPage10.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage10.Controls.Add(Me._fraBase_5)
        Me.TabPage10.Location = New System.Drawing.Point(4, 23)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage10.Size = New System.Drawing.Size(766, 510)
        Me.TabPage10.TabIndex = 10
        Me.TabPage10.Text = "Multi-Company"
        Me._fraBase_5.BackColor = System.Drawing.SystemColors.Control
        Me._fraBase_5.Controls.Add(Me.chkMultipleCompaniesConcurrant)
        Me._fraBase_5.Controls.Add(Me.Label30)
        Me._fraBase_5.Controls.Add(Me.cboCloseOpts)
        Me._fraBase_5.Controls.Add(Me.chkMultipleCompaniesRestart)
        Me._fraBase_5.Controls.Add(Me.chkDisconnectQBAsClose)
        Me._fraBase_5.Controls.Add(Me.fraUnattended)
        Me._fraBase_5.Controls.Add(Me.chkFileMappingEnabled)
        Me._fraBase_5.Controls.Add(Me.txtFileMappingFFn)
        Me._fraBase_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraBase_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraBase_5.Location = New System.Drawing.Point(3, 9)
        Me._fraBase_5.Name = "_fraBase_5"
        Me._fraBase_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraBase_5.Size = New System.Drawing.Size(757, 479)
        Me._fraBase_5.TabIndex = 7
        Me._fraBase_5.TabStop = False
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(213, 87)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(276, 14)
        Me.Label30.TabIndex = 235
        Me.Label30.Text = "Close action after completion - Diamond Edition or Better"
        Me._SSTab1_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me._SSTab1_TabPage2.Controls.Add(Me.chkCustomizationRegroupDepositsBySPLDOCNUM)
        Me._SSTab1_TabPage2.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage2.Name = "_SSTab1_TabPage2"
        Me._SSTab1_TabPage2.Size = New System.Drawing.Size(786, 543)
        Me._SSTab1_TabPage2.TabIndex = 2
        Me._SSTab1_TabPage2.Text = "Customizatons"
        Me.chkCustomizationRegroupDepositsBySPLDOCNUM.AutoSize = True
        Me.chkCustomizationRegroupDepositsBySPLDOCNUM.Location = New System.Drawing.Point(558, 31)
        Me.chkCustomizationRegroupDepositsBySPLDOCNUM.Name = "chkCustomizationRegroupDepositsBySPLDOCNUM"
        Me.chkCustomizationRegroupDepositsBySPLDOCNUM.Size = New System.Drawing.Size(196, 18)
        Me.chkCustomizationRegroupDepositsBySPLDOCNUM.TabIndex = 0
        Me.chkCustomizationRegroupDepositsBySPLDOCNUM.Tag = "chkCustomizationRegroupDepositsBySPLDOCNUM"
        Me.chkCustomizationRegroupDepositsBySPLDOCNUM.Text = "Regroup Deposits by SPL DOCNUM"
        Me.chkCustomizationRegroupDepositsBySPLDOCNUM.UseVisualStyleBackColor = True
        Me._SSTab1_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me._SSTab1_TabPage3.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage3.Name = "_SSTab1_TabPage3"
        Me._SSTab1_TabPage3.Size = New System.Drawing.Size(786, 543)
        Me._SSTab1_TabPage3.TabIndex = 3
        Me._SSTab1_TabPage3.Text = "Tab Payments and Credits"
        Me._SSTab1_TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me._SSTab1_TabPage4.Controls.Add(Me._fraBase_4)
        Me._SSTab1_TabPage4.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage4.Name = "_SSTab1_TabPage4"
        Me._SSTab1_TabPage4.Size = New System.Drawing.Size(786, 543)
        Me._SSTab1_TabPage4.TabIndex = 4
        Me._SSTab1_TabPage4.Text = "Tab QuickBooks Online"
        Me._fraBase_4.BackColor = System.Drawing.SystemColors.Control
        Me._fraBase_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraBase_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraBase_4.Location = New System.Drawing.Point(3, 3)
        Me._fraBase_4.Name = "_fraBase_4"
        Me._fraBase_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraBase_4.Size = New System.Drawing.Size(737, 417)
        Me._fraBase_4.TabIndex = 258
        Me._fraBase_4.TabStop = False
        Me._SSTab1_TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me._SSTab1_TabPage5.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage5.Name = "_SSTab1_TabPage5"
        Me._SSTab1_TabPage5.Size = New System.Drawing.Size(786, 543)
        Me._SSTab1_TabPage5.TabIndex = 5
        Me._SSTab1_TabPage5.Text = "Tab Multi Company"
        Me._SSTab1_TabPage6.BackColor = System.Drawing.SystemColors.Control
        Me._SSTab1_TabPage6.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage6.Name = "_SSTab1_TabPage6"
        Me._SSTab1_TabPage6.Size = New System.Drawing.Size(786, 543)
        Me._SSTab1_TabPage6.TabIndex = 6
        Me._SSTab1_TabPage6.Text = "Tab Control"
        Me._SSTab1_TabPage7.BackColor = System.Drawing.SystemColors.Control
        Me._SSTab1_TabPage7.Controls.Add(Me._fraBase_8)
        Me._SSTab1_TabPage7.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage7.Name = "_SSTab1_TabPage7"
        Me._SSTab1_TabPage7.Size = New System.Drawing.Size(786, 543)
        Me._SSTab1_TabPage7.TabIndex = 7
        Me._SSTab1_TabPage7.Text = "Internal"
        Me._fraBase_8.BackColor = System.Drawing.SystemColors.Control
        Me._fraBase_8.Controls.Add(Me.grpThrottle)
        Me._fraBase_8.Controls.Add(Me.chkNormalMode)
        Me._fraBase_8.Controls.Add(Me.fraMappingRows)
        Me._fraBase_8.Controls.Add(Me.cmdJumpToOverrides)
        Me._fraBase_8.Controls.Add(Me.chkSystemService)
        Me._fraBase_8.Controls.Add(Me.cmdJumpToReplacements)
        Me._fraBase_8.Controls.Add(Me.cboProfiles)
        Me._fraBase_8.Controls.Add(Me.cmdProfileDelete)
        Me._fraBase_8.Controls.Add(Me.filProfiles)
        Me._fraBase_8.Controls.Add(Me.cmdProfileAdd)
        Me._fraBase_8.Controls.Add(Me.chkCMLikeRP)
        Me._fraBase_8.Controls.Add(Me.chkWriteErrsToLog)
        Me._fraBase_8.Controls.Add(Me.chkOnlineEdition)
        Me._fraBase_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraBase_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraBase_8.Location = New System.Drawing.Point(3, 3)
        Me._fraBase_8.Name = "_fraBase_8"
        Me._fraBase_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraBase_8.Size = New System.Drawing.Size(771, 525)
        Me._fraBase_8.TabIndex = 18
        Me._fraBase_8.TabStop = False
        Me.chkNormalMode.AutoSize = True
        Me.chkNormalMode.Checked = True
        Me.chkNormalMode.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNormalMode.Location = New System.Drawing.Point(475, 98)
        Me.chkNormalMode.Name = "chkNormalMode"
        Me.chkNormalMode.Size = New System.Drawing.Size(88, 18)
        Me.chkNormalMode.TabIndex = 542
        Me.chkNormalMode.Tag = "chkNormalMode"
        Me.chkNormalMode.Text = "Normal Mode"
        Me.chkNormalMode.UseVisualStyleBackColor = True
        Me.fraMappingRows.BackColor = System.Drawing.SystemColors.Control
        Me.fraMappingRows.Controls.Add(Me.txtRowStart)
        Me.fraMappingRows.Controls.Add(Me.txtMaxBlankRows)
        Me.fraMappingRows.Controls.Add(Me.txtRowHeader)
        Me.fraMappingRows.Controls.Add(Me._lbl_13)
        Me.fraMappingRows.Controls.Add(Me._lbl_12)
        Me.fraMappingRows.Controls.Add(Me.Label9)
        Me.fraMappingRows.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraMappingRows.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraMappingRows.Location = New System.Drawing.Point(344, 314)
        Me.fraMappingRows.Name = "fraMappingRows"
        Me.fraMappingRows.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraMappingRows.Size = New System.Drawing.Size(273, 73)
        Me.fraMappingRows.TabIndex = 541
        Me.txtMaxBlankRows.AcceptsReturn = True
        Me.txtMaxBlankRows.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxBlankRows.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaxBlankRows.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMaxBlankRows.Location = New System.Drawing.Point(248, 16)
        Me.txtMaxBlankRows.MaxLength = 0
        Me.txtMaxBlankRows.Name = "txtMaxBlankRows"
        Me.txtMaxBlankRows.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMaxBlankRows.Size = New System.Drawing.Size(19, 20)
        Me.txtMaxBlankRows.TabIndex = 542
        Me.txtMaxBlankRows.Tag = "txtMaxBlankRows"
        Me.txtMaxBlankRows.Text = "5"
        Me._lbl_12.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_12.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_12.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_12.Location = New System.Drawing.Point(8, 35)
        Me._lbl_12.Name = "_lbl_12"
        Me._lbl_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_12.Size = New System.Drawing.Size(60, 35)
        Me._lbl_12.TabIndex = 545
        Me._lbl_12.Text = "Data Row Start"
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(3, 11)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(86, 17)
        Me.Label9.TabIndex = 544
        Me.Label9.Text = "Header Row"
        Me.cmdJumpToOverrides.BackColor = System.Drawing.SystemColors.Control
        Me.cmdJumpToOverrides.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdJumpToOverrides.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdJumpToOverrides.Location = New System.Drawing.Point(6, 275)
        Me.cmdJumpToOverrides.Name = "cmdJumpToOverrides"
        Me.cmdJumpToOverrides.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdJumpToOverrides.Size = New System.Drawing.Size(638, 33)
        Me.cmdJumpToOverrides.TabIndex = 259
        Me.cmdJumpToOverrides.Text = "Overrides moved to Settings Page. Clear here to jump to it."
        Me.cmdJumpToOverrides.UseVisualStyleBackColor = False
        Me.cmdJumpToOverrides.Visible = False
        Me.chkSystemService.AutoSize = True
        Me.chkSystemService.Location = New System.Drawing.Point(252, 125)
        Me.chkSystemService.Name = "chkSystemService"
        Me.chkSystemService.Size = New System.Drawing.Size(116, 18)
        Me.chkSystemService.TabIndex = 274
        Me.chkSystemService.Text = "chkSystemService"
        Me.chkSystemService.UseVisualStyleBackColor = True
        Me.cmdJumpToReplacements.BackColor = System.Drawing.SystemColors.Control
        Me.cmdJumpToReplacements.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdJumpToReplacements.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdJumpToReplacements.Location = New System.Drawing.Point(6, 234)
        Me.cmdJumpToReplacements.Name = "cmdJumpToReplacements"
        Me.cmdJumpToReplacements.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdJumpToReplacements.Size = New System.Drawing.Size(678, 35)
        Me.cmdJumpToReplacements.TabIndex = 256
        Me.cmdJumpToReplacements.Text = "Replacements moved to Settings Page. Clear here to jump to it."
        Me.cmdJumpToReplacements.UseVisualStyleBackColor = False
        Me.cmdJumpToReplacements.Visible = False
        Me.cboProfiles.BackColor = System.Drawing.SystemColors.Window
        Me.cboProfiles.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProfiles.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboProfiles.Location = New System.Drawing.Point(33, 77)
        Me.cboProfiles.Name = "cboProfiles"
        Me.cboProfiles.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboProfiles.Size = New System.Drawing.Size(257, 24)
        Me.cboProfiles.Sorted = True
        Me.cboProfiles.TabIndex = 273
        Me.chkWriteErrsToLog.AutoSize = True
        Me.chkWriteErrsToLog.BackColor = System.Drawing.SystemColors.Control
        Me.chkWriteErrsToLog.Checked = True
        Me.chkWriteErrsToLog.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkWriteErrsToLog.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWriteErrsToLog.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkWriteErrsToLog.Location = New System.Drawing.Point(469, 61)
        Me.chkWriteErrsToLog.Name = "chkWriteErrsToLog"
        Me.chkWriteErrsToLog.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkWriteErrsToLog.Size = New System.Drawing.Size(119, 18)
        Me.chkWriteErrsToLog.TabIndex = 44
        Me.chkWriteErrsToLog.Tag = "chkWriteErrsToLog"
        Me.chkWriteErrsToLog.Text = "Write Errors To Log"
        Me.chkWriteErrsToLog.UseVisualStyleBackColor = False
        Me.chkWriteErrsToLog.Visible = False
        Me._SSTab1_TabPage8.BackColor = System.Drawing.SystemColors.Control
        Me._SSTab1_TabPage8.Controls.Add(Me.GroupBox2)
        Me._SSTab1_TabPage8.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage8.Name = "_SSTab1_TabPage8"
        Me._SSTab1_TabPage8.Size = New System.Drawing.Size(786, 543)
        Me._SSTab1_TabPage8.TabIndex = 8
        Me._SSTab1_TabPage8.Text = "Tab Column Headings "
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox2.Location = New System.Drawing.Point(4, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox2.Size = New System.Drawing.Size(779, 473)
        Me.GroupBox2.TabIndex = 127
        Me.GroupBox2.TabStop = False
        Me._SSTab1_TabPage9.BackColor = System.Drawing.SystemColors.Control
        Me._SSTab1_TabPage9.Controls.Add(Me._fraBase_9)
        Me._SSTab1_TabPage9.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage9.Name = "_SSTab1_TabPage9"
        Me._SSTab1_TabPage9.Size = New System.Drawing.Size(786, 543)
        Me._SSTab1_TabPage9.TabIndex = 9
        Me._SSTab1_TabPage9.Text = "Tab Custom Fields"
        Me._fraBase_9.BackColor = System.Drawing.SystemColors.Control
        Me._fraBase_9.Controls.Add(Me.fraCFDict)
        Me._fraBase_9.Controls.Add(Me.lblCF)
        Me._fraBase_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraBase_9.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraBase_9.Location = New System.Drawing.Point(3, 6)
        Me._fraBase_9.Name = "_fraBase_9"
        Me._fraBase_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraBase_9.Size = New System.Drawing.Size(779, 462)
        Me._fraBase_9.TabIndex = 176
        Me._fraBase_9.TabStop = False
        Me._fraBase_9.Text = "Custom FIelds not supported on QuickBooks Online"
        Me.lblCF.BackColor = System.Drawing.SystemColors.Control
        Me.lblCF.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCF.Location = New System.Drawing.Point(8, 312)
        Me.lblCF.Name = "lblCF"
        Me.lblCF.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCF.Size = New System.Drawing.Size(689, 81)
        Me.lblCF.TabIndex = 180
        Me.lblCF.Text = resources.GetString("lblCF.Text")
        Me._SSTab1_TabPage10.BackColor = System.Drawing.SystemColors.Control
        Me._SSTab1_TabPage10.Controls.Add(Me.GroupBox1)
        Me._SSTab1_TabPage10.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage10.Name = "_SSTab1_TabPage10"
        Me._SSTab1_TabPage10.Padding = New System.Windows.Forms.Padding(3)
        Me._SSTab1_TabPage10.Size = New System.Drawing.Size(786, 543)
        Me._SSTab1_TabPage10.TabIndex = 10
        Me._SSTab1_TabPage10.Text = "Tab Settings"
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.lstOptSettingsPro)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.lstOptSettingsPremier)
        Me.GroupBox1.Controls.Add(Me._fraSettings_2)
        Me.GroupBox1.Controls.Add(Me.lstOptSettings)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(941, 497)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(377, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(110, 14)
        Me.Label3.TabIndex = 616
        Me.Label3.Text = "Silver Edition Settings"
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(377, 187)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(105, 14)
        Me.Label1.TabIndex = 614
        Me.Label1.Text = "Gold Edition Settings"
        Me._fraSettings_2.BackColor = System.Drawing.SystemColors.Control
        Me._fraSettings_2.Controls.Add(Me.cboUOMSetNames)
        Me._fraSettings_2.Controls.Add(Me.Label2)
        Me._fraSettings_2.Controls.Add(Me.chkConsolidatedInputNO)
        Me._fraSettings_2.Controls.Add(Me._chks_18)
        Me._fraSettings_2.Controls.Add(Me.Check1)
        Me._fraSettings_2.Controls.Add(Me._chks_2)
        Me._fraSettings_2.Controls.Add(Me.cboShipMethod)
        Me._fraSettings_2.Controls.Add(Me.chkAddMethods)
        Me._fraSettings_2.Controls.Add(Me.chkAddTerms)
        Me._fraSettings_2.Controls.Add(Me._lbl_36)
        Me._fraSettings_2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraSettings_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraSettings_2.Location = New System.Drawing.Point(380, 289)
        Me._fraSettings_2.Name = "_fraSettings_2"
        Me._fraSettings_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraSettings_2.Size = New System.Drawing.Size(233, 257)
        Me._fraSettings_2.TabIndex = 566
        Me._fraSettings_2.TabStop = False
        Me._fraSettings_2.Text = "Special Settings"
        Me.cboUOMSetNames.BackColor = System.Drawing.SystemColors.Window
        Me.cboUOMSetNames.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboUOMSetNames.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboUOMSetNames.Location = New System.Drawing.Point(7, 181)
        Me.cboUOMSetNames.Name = "cboUOMSetNames"
        Me.cboUOMSetNames.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboUOMSetNames.Size = New System.Drawing.Size(209, 22)
        Me.cboUOMSetNames.TabIndex = 580
        Me.cboUOMSetNames.Text = "Combo1"
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(7, 165)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(177, 17)
        Me.Label2.TabIndex = 581
        Me.Label2.Text = "UOM Set Names"
        Me.Check1.BackColor = System.Drawing.SystemColors.Control
        Me.Check1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Check1.Location = New System.Drawing.Point(8, 127)
        Me.Check1.Name = "Check1"
        Me.Check1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check1.Size = New System.Drawing.Size(177, 25)
        Me.Check1.TabIndex = 579
        Me.Check1.Text = "Amount Includes Tax"
        Me.Check1.UseVisualStyleBackColor = False
        Me._lbl_36.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_36.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_36.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_36.Location = New System.Drawing.Point(8, 48)
        Me._lbl_36.Name = "_lbl_36"
        Me._lbl_36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_36.Size = New System.Drawing.Size(193, 17)
        Me._lbl_36.TabIndex = 571
        Me._lbl_36.Text = "Use Below Ship Method if not supplied"
        Me.lstOptSettings.BackColor = System.Drawing.SystemColors.Window
        Me.lstOptSettings.CheckOnClick = True
        Me.lstOptSettings.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstOptSettings.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstOptSettings.Items.AddRange(New Object() {"Reverse Signs on Amts", "Reserse Signs on Qty", "Reserved for future use", "Skip Blank/Zero Quantities", "Skip Blank/Zero Quantities AND Amounts", "Do NOT check QuickBooks Item", "Skip Tax Codes", "Use Zero Tax Code if Tax Code included", "Create Redo File", "Use Estimate Markup X Qty", "Skip Hidden Rows", "Takes Commas out of Ref NOs", "Allow JE's with Zero Amounts", "Use Desc if Item is blank", "Item Price/Amt includes Taxes (non US)", "Match SubItems to Items", "Set To Print", "Set To Email", "Mark Pending", "DON'T Add Customer if not in QuickBooks", "DON'T Add Customer job if not in QuickBooks", "Update Customer Always", "Update Customer ONLY if the phones, fax, terms, rep changes", "Update Customer ONLY if the above or Shipping Address changes", "DON'T Add Vendor if not in QuickBooks (not checks)", "Display Results message after import"})
        Me.lstOptSettings.Location = New System.Drawing.Point(8, 32)
        Me.lstOptSettings.Name = "lstOptSettings"
        Me.lstOptSettings.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstOptSettings.Size = New System.Drawing.Size(363, 499)
        Me.lstOptSettings.TabIndex = 553
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(8, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(665, 17)
        Me.Label4.TabIndex = 554
        Me.Label4.Text = "General Settings"
        Me.pnlNavigate.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.pnlNavigate.Controls.Add(Me.lblProjectsWarning)
        Me.pnlNavigate.Controls.Add(Me.Label27)
        Me.pnlNavigate.Controls.Add(Me.lblDragDrop2)
        Me.pnlNavigate.Controls.Add(Me.lblAd)
        Me.pnlNavigate.Controls.Add(Me.Label19)
        Me.pnlNavigate.Controls.Add(Me.Label18)
        Me.pnlNavigate.Controls.Add(Me.Label17)
        Me.pnlNavigate.Controls.Add(Me.Label16)
        Me.pnlNavigate.Controls.Add(Me.Label15)
        Me.pnlNavigate.Controls.Add(Me.Label14)
        Me.pnlNavigate.Controls.Add(Me.Label13)
        Me.pnlNavigate.Controls.Add(Me.cmdExpertMode)
        Me.pnlNavigate.Controls.Add(Me.cmdQB)
        Me.pnlNavigate.Controls.Add(Me.cmdNavigateGo)
        Me.pnlNavigate.Controls.Add(Me.lblNavigateFolderName)
        Me.pnlNavigate.Controls.Add(Me.lblNavigateFileName)
        Me.pnlNavigate.Controls.Add(Me.cmdNavigateBrowse)
        Me.pnlNavigate.Location = New System.Drawing.Point(972, 49)
        Me.pnlNavigate.Name = "pnlNavigate"
        Me.pnlNavigate.Size = New System.Drawing.Size(788, 569)
        Me.pnlNavigate.TabIndex = 269
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(654, 211)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(64, 14)
        Me.Label27.TabIndex = 537
        Me.Label27.Text = "QuickBooks"
        Me.lblAd.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAd.ForeColor = System.Drawing.Color.Red
        Me.lblAd.Location = New System.Drawing.Point(16, 330)
        Me.lblAd.Name = "lblAd"
        Me.lblAd.Size = New System.Drawing.Size(427, 69)
        Me.lblAd.TabIndex = 535
        Me.lblAd.Text = "lblAd"
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.ForeColor = System.Drawing.Color.Red
        Me.Label19.Location = New System.Drawing.Point(678, 215)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(13, 112)
        Me.Label19.TabIndex = 15
        Me.Label19.Text = "/\" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "/\" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "/\" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "/\" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "/\" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "/\" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "/\" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "/\" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Red
        Me.Label17.Location = New System.Drawing.Point(529, 327)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(256, 88)
        Me.Label17.TabIndex = 12
        Me.Label17.Text = "3 - See Results ========> " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "You may also go into your " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "QuickBooks and view " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Rece" &
    "nt Transactions"
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Red
        Me.Label16.Location = New System.Drawing.Point(211, 55)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(296, 44)
        Me.Label16.TabIndex = 11
        Me.Label16.Text = "2 - Click on Import below or the" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "     Go Import button"
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Red
        Me.Label15.Location = New System.Drawing.Point(27, 30)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(595, 22)
        Me.Label15.TabIndex = 10
        Me.Label15.Text = "1 - Select a File or Drag and Drop a file anywhere on this screen"
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(17, 282)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(82, 19)
        Me.Label14.TabIndex = 9
        Me.Label14.Text = "In Folder:"
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(17, 224)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(154, 19)
        Me.Label13.TabIndex = 8
        Me.Label13.Text = "Selected File Name"
        Me.lblNavigateFolderName.AutoSize = True
        Me.lblNavigateFolderName.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNavigateFolderName.Location = New System.Drawing.Point(17, 304)
        Me.lblNavigateFolderName.Name = "lblNavigateFolderName"
        Me.lblNavigateFolderName.Size = New System.Drawing.Size(105, 18)
        Me.lblNavigateFolderName.TabIndex = 2
        Me.lblNavigateFolderName.Text = "none selected"
        Me.lblNavigateFileName.AutoSize = True
        Me.lblNavigateFileName.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNavigateFileName.Location = New System.Drawing.Point(17, 246)
        Me.lblNavigateFileName.Name = "lblNavigateFileName"
        Me.lblNavigateFileName.Size = New System.Drawing.Size(105, 18)
        Me.lblNavigateFileName.TabIndex = 1
        Me.lblNavigateFileName.Text = "none selected"
        Me.cmdClose.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdClose.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(805, 104)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(149, 49)
        Me.cmdClose.TabIndex = 4
        Me.cmdClose.Text = "Close " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Save Setting)"
        Me.cmdClose.UseVisualStyleBackColor = False
        Me.cmdSaveSettings.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdSaveSettings.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.cmdSaveSettings.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveSettings.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSaveSettings.Location = New System.Drawing.Point(807, 214)
        Me.cmdSaveSettings.Name = "cmdSaveSettings"
        Me.cmdSaveSettings.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSaveSettings.Size = New System.Drawing.Size(149, 41)
        Me.cmdSaveSettings.TabIndex = 3
        Me.cmdSaveSettings.Text = "&Save Settings"
        Me.cmdSaveSettings.UseVisualStyleBackColor = False
        Me.cmdQuit.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.cmdQuit.CausesValidation = False
        Me.cmdQuit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdQuit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQuit.Location = New System.Drawing.Point(805, 159)
        Me.cmdQuit.Name = "cmdQuit"
        Me.cmdQuit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQuit.Size = New System.Drawing.Size(149, 49)
        Me.cmdQuit.TabIndex = 2
        Me.cmdQuit.Text = "Quit, Do NOT Save Setting"
        Me.cmdQuit.UseVisualStyleBackColor = False
        Me.cmdGO.BackColor = System.Drawing.Color.PaleGreen
        Me.cmdGO.Enabled = False
        Me.cmdGO.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGO.Location = New System.Drawing.Point(805, 49)
        Me.cmdGO.Name = "cmdGO"
        Me.cmdGO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdGO.Size = New System.Drawing.Size(149, 49)
        Me.cmdGO.TabIndex = 1
        Me.cmdGO.Text = "&Go (Import)"
        Me.cmdGO.UseVisualStyleBackColor = False
        Me.lblWorkingFolder.AutoSize = True
        Me.lblWorkingFolder.BackColor = System.Drawing.SystemColors.Control
        Me.lblWorkingFolder.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWorkingFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWorkingFolder.Location = New System.Drawing.Point(13, 661)
        Me.lblWorkingFolder.Name = "lblWorkingFolder"
        Me.lblWorkingFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWorkingFolder.Size = New System.Drawing.Size(106, 16)
        Me.lblWorkingFolder.TabIndex = 236
        Me.lblWorkingFolder.Text = "Working Folder"
        Me.lblCopyRight.AutoSize = True
        Me.lblCopyRight.BackColor = System.Drawing.SystemColors.Control
        Me.lblCopyRight.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyRight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCopyRight.Location = New System.Drawing.Point(16, 677)
        Me.lblCopyRight.Name = "lblCopyRight"
        Me.lblCopyRight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCopyRight.Size = New System.Drawing.Size(39, 14)
        Me.lblCopyRight.TabIndex = 5
        Me.lblCopyRight.Text = "Label1"
        Me.lblMsg.BackColor = System.Drawing.SystemColors.Control
        Me.lblMsg.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMsg.Location = New System.Drawing.Point(9, 613)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMsg.Size = New System.Drawing.Size(900, 48)
        Me.lblMsg.TabIndex = 0
        Me.lblMsg.Text = "Initializing"
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.ViewToolStripMenuItem, Me.ViewToolStripMenuItemOld, Me.mnuDisconnectFromQB, Me.mnuConnectToQB, Me.mnuHelp})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(1760, 24)
        Me.MainMenu1.TabIndex = 267
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator7, Me.mnuCacheControl, Me.ToolStripSeparator8, Me.mnuGo, Me.ToolStripSeparator6, Me.SaveSettingsToolStripMenuItem, Me.CloseToolStripMenuItem, Me.ReturnToolStripMenuItem, Me.ToolStripSeparator2, Me.mnuCloseQB, Me.mnuOpenQB, Me.SwitchCompanyToolStripMenuItem, Me.mnuAny, Me.mnuAddQBCompany, Me.mnuUsers, Me.mnuCreateTaxCode, Me.mNux, Me.mnuFolderMonitorStart, Me.mnuFolderMonitorStop, Me.ToolStripSeparator1, Me.FTPDownloadAndImportToolStripMenuItem, Me.FTPDownloadONLYToolStripMenuItem, Me.ToolStripSeparator3, Me.ProcessCompaniesToolStripMenuItem, Me.HTTPDownloadAndImportToolStripMenuItem, Me.HTTPDownloadONLYToolStripMenuItem, Me.mnuDeleteINI})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "&File"
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(281, 6)
        Me.mnuCacheControl.Name = "mnuCacheControl"
        Me.mnuCacheControl.Size = New System.Drawing.Size(284, 22)
        Me.mnuCacheControl.Text = "Cache Control"
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(281, 6)
        Me.mnuGo.Name = "mnuGo"
        Me.mnuGo.Size = New System.Drawing.Size(284, 22)
        Me.mnuGo.Text = "Go Import"
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(281, 6)
        Me.SaveSettingsToolStripMenuItem.Name = "SaveSettingsToolStripMenuItem"
        Me.SaveSettingsToolStripMenuItem.Size = New System.Drawing.Size(284, 22)
        Me.SaveSettingsToolStripMenuItem.Text = "Save Settings"
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(284, 22)
        Me.CloseToolStripMenuItem.Text = "Close (Save Setings)"
        Me.ReturnToolStripMenuItem.Name = "ReturnToolStripMenuItem"
        Me.ReturnToolStripMenuItem.Size = New System.Drawing.Size(284, 22)
        Me.ReturnToolStripMenuItem.Text = "Close (Don't Save)"
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(281, 6)
        Me.mnuCloseQB.Name = "mnuCloseQB"
        Me.mnuCloseQB.Size = New System.Drawing.Size(284, 22)
        Me.mnuCloseQB.Text = "Close/Disconnect from QuickBooks"
        Me.mnuOpenQB.Name = "mnuOpenQB"
        Me.mnuOpenQB.Size = New System.Drawing.Size(284, 22)
        Me.mnuOpenQB.Text = "Open/Connect QuickBooks"
        Me.SwitchCompanyToolStripMenuItem.Name = "SwitchCompanyToolStripMenuItem"
        Me.SwitchCompanyToolStripMenuItem.Size = New System.Drawing.Size(284, 22)
        Me.SwitchCompanyToolStripMenuItem.Text = "Switch QuickBooks Company"
        Me.mnuAny.Name = "mnuAny"
        Me.mnuAny.Size = New System.Drawing.Size(284, 22)
        Me.mnuAny.Text = "-----------------------------------------"
        Me.mnuAddQBCompany.Name = "mnuAddQBCompany"
        Me.mnuAddQBCompany.Size = New System.Drawing.Size(284, 22)
        Me.mnuAddQBCompany.Text = "Add QuickBooks Company"
        Me.mnuUsers.Enabled = False
        Me.mnuUsers.Name = "mnuUsers"
        Me.mnuUsers.Size = New System.Drawing.Size(284, 22)
        Me.mnuUsers.Text = "Users"
        Me.mnuUsers.ToolTipText = "Bring up User Window"
        Me.mnuUsers.Visible = False
        Me.mnuCreateTaxCode.Name = "mnuCreateTaxCode"
        Me.mnuCreateTaxCode.Size = New System.Drawing.Size(284, 22)
        Me.mnuCreateTaxCode.Text = "Create Tax Code in QuickBooks"
        Me.mNux.Name = "mNux"
        Me.mNux.Size = New System.Drawing.Size(284, 22)
        Me.mNux.Text = "------------------------------------------"
        Me.mnuFolderMonitorStart.Name = "mnuFolderMonitorStart"
        Me.mnuFolderMonitorStart.Size = New System.Drawing.Size(284, 22)
        Me.mnuFolderMonitorStart.Text = "Start Folder Monitoring"
        Me.mnuFolderMonitorStop.Enabled = False
        Me.mnuFolderMonitorStop.Name = "mnuFolderMonitorStop"
        Me.mnuFolderMonitorStop.Size = New System.Drawing.Size(284, 22)
        Me.mnuFolderMonitorStop.Text = "Stop Folder Monitoring"
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(281, 6)
        Me.FTPDownloadAndImportToolStripMenuItem.Name = "FTPDownloadAndImportToolStripMenuItem"
        Me.FTPDownloadAndImportToolStripMenuItem.Size = New System.Drawing.Size(284, 22)
        Me.FTPDownloadAndImportToolStripMenuItem.Text = "FTP Download and Import"
        Me.FTPDownloadAndImportToolStripMenuItem.ToolTipText = " (Platinum Edition or Better)"
        Me.FTPDownloadAndImportToolStripMenuItem.Visible = False
        Me.FTPDownloadONLYToolStripMenuItem.Name = "FTPDownloadONLYToolStripMenuItem"
        Me.FTPDownloadONLYToolStripMenuItem.Size = New System.Drawing.Size(284, 22)
        Me.FTPDownloadONLYToolStripMenuItem.Text = "FTP Download ONLY"
        Me.FTPDownloadONLYToolStripMenuItem.ToolTipText = " (Platinum Edition or Better)"
        Me.FTPDownloadONLYToolStripMenuItem.Visible = False
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(281, 6)
        Me.ProcessCompaniesToolStripMenuItem.Name = "ProcessCompaniesToolStripMenuItem"
        Me.ProcessCompaniesToolStripMenuItem.Size = New System.Drawing.Size(284, 22)
        Me.ProcessCompaniesToolStripMenuItem.Text = "Process Companies"
        Me.HTTPDownloadAndImportToolStripMenuItem.Name = "HTTPDownloadAndImportToolStripMenuItem"
        Me.HTTPDownloadAndImportToolStripMenuItem.Size = New System.Drawing.Size(284, 22)
        Me.HTTPDownloadAndImportToolStripMenuItem.Text = "HTTP Download and Import"
        Me.HTTPDownloadAndImportToolStripMenuItem.ToolTipText = " (Platinum Edition or Better)"
        Me.HTTPDownloadAndImportToolStripMenuItem.Visible = False
        Me.HTTPDownloadONLYToolStripMenuItem.Name = "HTTPDownloadONLYToolStripMenuItem"
        Me.HTTPDownloadONLYToolStripMenuItem.Size = New System.Drawing.Size(284, 22)
        Me.HTTPDownloadONLYToolStripMenuItem.Text = "HTTP Download ONLY"
        Me.HTTPDownloadONLYToolStripMenuItem.ToolTipText = " (Platinum Edition or Better)"
        Me.HTTPDownloadONLYToolStripMenuItem.Visible = False
        Me.mnuDeleteINI.Name = "mnuDeleteINI"
        Me.mnuDeleteINI.Size = New System.Drawing.Size(284, 22)
        Me.mnuDeleteINI.Text = "Delete Settings (IIFImporter.ini)"
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCompanyFiles, Me.mnuInternalSettings, Me.mnuListMappings, Me.mnuViewSettings, Me.mnuSettingsBasic, Me.FTPSettingToolStripMenuItem, Me.HTTPSettingsToolStripMenuItem, Me.mnuBackOut})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(39, 20)
        Me.mnuEdit.Text = "Edit"
        Me.mnuEdit.ToolTipText = "(Gold Edition or Better)"
        Me.mnuCompanyFiles.Name = "mnuCompanyFiles"
        Me.mnuCompanyFiles.Size = New System.Drawing.Size(282, 22)
        Me.mnuCompanyFiles.Text = "Company Files"
        Me.mnuInternalSettings.Name = "mnuInternalSettings"
        Me.mnuInternalSettings.Size = New System.Drawing.Size(282, 22)
        Me.mnuInternalSettings.Text = "Internal Settings"
        Me.mnuInternalSettings.ToolTipText = "(For Testing Only)"
        Me.mnuListMappings.Name = "mnuListMappings"
        Me.mnuListMappings.Size = New System.Drawing.Size(282, 22)
        Me.mnuListMappings.Text = "List Mappings"
        Me.mnuListMappings.ToolTipText = "(For Testing Only)"
        Me.mnuViewSettings.Name = "mnuViewSettings"
        Me.mnuViewSettings.Size = New System.Drawing.Size(282, 22)
        Me.mnuViewSettings.Text = "Settings - Overrides, Replacements, etc."
        Me.mnuSettingsBasic.Name = "mnuSettingsBasic"
        Me.mnuSettingsBasic.Size = New System.Drawing.Size(282, 22)
        Me.mnuSettingsBasic.Text = "Settings Base (Performance, , etc.)"
        Me.FTPSettingToolStripMenuItem.Name = "FTPSettingToolStripMenuItem"
        Me.FTPSettingToolStripMenuItem.Size = New System.Drawing.Size(282, 22)
        Me.FTPSettingToolStripMenuItem.Text = "FTP Setting"
        Me.FTPSettingToolStripMenuItem.Visible = False
        Me.HTTPSettingsToolStripMenuItem.Name = "HTTPSettingsToolStripMenuItem"
        Me.HTTPSettingsToolStripMenuItem.Size = New System.Drawing.Size(282, 22)
        Me.HTTPSettingsToolStripMenuItem.Text = "HTTP Settings"
        Me.HTTPSettingsToolStripMenuItem.Visible = False
        Me.mnuBackOut.Name = "mnuBackOut"
        Me.mnuBackOut.Size = New System.Drawing.Size(282, 22)
        Me.mnuBackOut.Text = "Back Out"
        Me.mnuBackOut.ToolTipText = "Backup of newly created transactions and lists (Gold Edition or Better)"
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExpertModeToolStripMenuItem, Me.NormalModeToolStripMenuItem})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.ViewToolStripMenuItem.Text = "View"
        Me.ViewToolStripMenuItem.ToolTipText = "(Gold Edition or Better)"
        Me.ExpertModeToolStripMenuItem.AutoSize = False
        Me.ExpertModeToolStripMenuItem.Name = "ExpertModeToolStripMenuItem"
        Me.ExpertModeToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.ExpertModeToolStripMenuItem.Text = "Expert Mode"
        Me.ExpertModeToolStripMenuItem.ToolTipText = "Shows all the controls.  (Gold Edition or Better)"
        Me.NormalModeToolStripMenuItem.AutoSize = False
        Me.NormalModeToolStripMenuItem.Name = "NormalModeToolStripMenuItem"
        Me.NormalModeToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.NormalModeToolStripMenuItem.Text = "Normal (123) Mode"
        Me.ViewToolStripMenuItemOld.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NvigationToolStripMenuItem, Me.IncreaseFontToolStripMenuItem, Me.DecreaseFontToolStripMenuItem})
        Me.ViewToolStripMenuItemOld.Name = "ViewToolStripMenuItemOld"
        Me.ViewToolStripMenuItemOld.Size = New System.Drawing.Size(63, 20)
        Me.ViewToolStripMenuItemOld.Text = "ViewOld"
        Me.ViewToolStripMenuItemOld.Visible = False
        Me.NvigationToolStripMenuItem.Name = "NvigationToolStripMenuItem"
        Me.NvigationToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.NvigationToolStripMenuItem.Text = "Navigator"
        Me.NvigationToolStripMenuItem.ToolTipText = "(For Testing Only)"
        Me.IncreaseFontToolStripMenuItem.Name = "IncreaseFontToolStripMenuItem"
        Me.IncreaseFontToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.IncreaseFontToolStripMenuItem.Text = "Increase Font"
        Me.DecreaseFontToolStripMenuItem.Name = "DecreaseFontToolStripMenuItem"
        Me.DecreaseFontToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.DecreaseFontToolStripMenuItem.Text = "Decrease Font"
        Me.mnuDisconnectFromQB.Name = "mnuDisconnectFromQB"
        Me.mnuDisconnectFromQB.Size = New System.Drawing.Size(175, 20)
        Me.mnuDisconnectFromQB.Text = "Disconnect From QuickBooks"
        Me.mnuDisconnectFromQB.ToolTipText = "Disconnect from QuickBooks. Re-connecting will require re-authorization by a Quic" &
    "kBooks Admin."
        Me.mnuConnectToQB.Name = "mnuConnectToQB"
        Me.mnuConnectToQB.Size = New System.Drawing.Size(152, 20)
        Me.mnuConnectToQB.Text = "Connect To QuickBoooks"
        Me.mnuConnectToQB.Visible = False
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAbout, Me.mnuCheckForUpdate, Me.mnuRegister, Me.ToolStripSeparator5, Me.LinkToIntuitsIIFFormatsToolStripMenuItem, Me.mnuSeeDoc, Me.mnuSeeReadMe, Me.mnuFAQ, Me.GoToSupportWebSiteToolStripMenuItem, Me.GtoToContactUsToolStripMenuItem, Me.mnuHelpSeeLog, Me.SeeReleaseNotesFromOurWebSiteToolStripMenuItem, Me.mnuSeeReleaseNotes, Me.ToolStripSeparator4, Me.PayForRenewalToolStripMenuItem, Me.BuyMeToolStripMenuItem, Me.ToolStripSeparator11, Me.mnuConsignPro, Me.ToolStripSeparator9, Me.mnuWriteReview, Me.ToolStripSeparator10, Me.mnuTroubleShooting})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuHelp.Text = "Help"
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(299, 22)
        Me.mnuAbout.Text = "About"
        Me.mnuCheckForUpdate.Name = "mnuCheckForUpdate"
        Me.mnuCheckForUpdate.Size = New System.Drawing.Size(299, 22)
        Me.mnuCheckForUpdate.Text = "Check for Update"
        Me.mnuRegister.Name = "mnuRegister"
        Me.mnuRegister.Size = New System.Drawing.Size(299, 22)
        Me.mnuRegister.Text = "Activate"
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(296, 6)
        Me.LinkToIntuitsIIFFormatsToolStripMenuItem.Name = "LinkToIntuitsIIFFormatsToolStripMenuItem"
        Me.LinkToIntuitsIIFFormatsToolStripMenuItem.Size = New System.Drawing.Size(299, 22)

    End Sub
#End Region
End Class
