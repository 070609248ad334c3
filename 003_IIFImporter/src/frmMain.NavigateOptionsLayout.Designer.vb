Partial Class frmMain
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart7()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ToolTip1.SetToolTip(Me.chkRPInvNotMatchingDontApply, "If not matching transactions then leave unapplied. ")
        Me.chkRPInvNotMatchingDontApply.UseVisualStyleBackColor = False
        Me.cmdNavigateGo.BackColor = System.Drawing.Color.Lime
        Me.cmdNavigateGo.Enabled = False
        Me.cmdNavigateGo.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNavigateGo.Location = New System.Drawing.Point(193, 112)
        Me.cmdNavigateGo.Name = "cmdNavigateGo"
        Me.cmdNavigateGo.Size = New System.Drawing.Size(399, 42)
        Me.cmdNavigateGo.TabIndex = 3
        Me.cmdNavigateGo.Text = "====> Import ===>"
        Me.ToolTip1.SetToolTip(Me.cmdNavigateGo, "Click here or on the Go (Import) button to begin the import.")
        Me.cmdNavigateGo.UseVisualStyleBackColor = False
        Me.cmdNavigateBrowse.Enabled = False
        Me.cmdNavigateBrowse.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNavigateBrowse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNavigateBrowse.Location = New System.Drawing.Point(20, 62)
        Me.cmdNavigateBrowse.Name = "cmdNavigateBrowse"
        Me.cmdNavigateBrowse.Size = New System.Drawing.Size(167, 146)
        Me.cmdNavigateBrowse.TabIndex = 0
        Me.cmdNavigateBrowse.Text = "Select " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "IIF File " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(click here to browse)"
        Me.ToolTip1.SetToolTip(Me.cmdNavigateBrowse, "Click on this to browse to the folder/file to import.  The folder name can be rem" & "embered by doing a Save Settings..")
        Me.cmdNavigateBrowse.UseVisualStyleBackColor = True
        Me.cmdExpertMode.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmdExpertMode.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.cmdExpertMode.Location = New System.Drawing.Point(3, 467)
        Me.cmdExpertMode.Name = "cmdExpertMode"
        Me.cmdExpertMode.Size = New System.Drawing.Size(101, 61)
        Me.cmdExpertMode.TabIndex = 7
        Me.cmdExpertMode.Text = "Expert Mode (see more) - Gold Edition or Better"
        Me.ToolTip1.SetToolTip(Me.cmdExpertMode, "For those who need more and not afraid of all of the options.  " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Contact support@helpdesk.example if you need he" & "lp. (Gold Edition or Better)")
        Me.cmdExpertMode.UseVisualStyleBackColor = False
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(59, 6)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(546, 24)
        Me.Label18.TabIndex = 13
        Me.Label18.Text = "IIFImporter - Normal (123) Mode. Just follow the numbers."
        Me.ToolTip1.SetToolTip(Me.Label18, "Just follow the numbers.")
        Me.dtpInventoryStart.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpInventoryStart.Location = New System.Drawing.Point(13, 434)
        Me.dtpInventoryStart.Name = "dtpInventoryStart"
        Me.dtpInventoryStart.Size = New System.Drawing.Size(128, 20)
        Me.dtpInventoryStart.TabIndex = 258
        Me.dtpInventoryStart.Tag = "dtpInventoryStart"
        Me.ToolTip1.SetToolTip(Me.dtpInventoryStart, resources.GetString("dtpInventoryStart.ToolTip"))
        Me.chkInventoryStartDate.AutoSize = True
        Me.chkInventoryStartDate.BackColor = System.Drawing.SystemColors.Control
        Me.chkInventoryStartDate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInventoryStartDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInventoryStartDate.Location = New System.Drawing.Point(6, 410)
        Me.chkInventoryStartDate.Name = "chkInventoryStartDate"
        Me.chkInventoryStartDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkInventoryStartDate.Size = New System.Drawing.Size(170, 18)
        Me.chkInventoryStartDate.TabIndex = 259
        Me.chkInventoryStartDate.Tag = "chkInventoryStartDate"
        Me.chkInventoryStartDate.Text = "Use Start Inventory Start Date"
        Me.ToolTip1.SetToolTip(Me.chkInventoryStartDate, "Use the date below as the new items inventory start date if checked. If not check" & "ed the current date will be used.")
        Me.chkInventoryStartDate.UseVisualStyleBackColor = False
        Me.chkDynaAddAccnts.AutoSize = True
        Me.chkDynaAddAccnts.BackColor = System.Drawing.SystemColors.Control
        Me.chkDynaAddAccnts.Checked = True
        Me.chkDynaAddAccnts.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDynaAddAccnts.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDynaAddAccnts.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDynaAddAccnts.Location = New System.Drawing.Point(530, 296)
        Me.chkDynaAddAccnts.Name = "chkDynaAddAccnts"
        Me.chkDynaAddAccnts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDynaAddAccnts.Size = New System.Drawing.Size(154, 18)
        Me.chkDynaAddAccnts.TabIndex = 123
        Me.chkDynaAddAccnts.Tag = "chkDynaAddAccnts"
        Me.chkDynaAddAccnts.Text = "Dyanmically Add Accounts"
        Me.ToolTip1.SetToolTip(Me.chkDynaAddAccnts, "Dynamically add accounts in not in QuickBooks even if QuickBooks IIF Simulation i" & "s checked.")
        Me.chkDynaAddAccnts.UseVisualStyleBackColor = False
        Me.fraRPApply.BackColor = System.Drawing.SystemColors.Control
        Me.fraRPApply.Controls.Add(Me.Label20)
        Me.fraRPApply.Controls.Add(Me.chkRPInvNotMatchingDontApply)
        Me.fraRPApply.Controls.Add(Me.chkRPInvRefNoBlankDontApply)
        Me.fraRPApply.Controls.Add(Me.optRPApplyNot)
        Me.fraRPApply.Controls.Add(Me.chkRPInvNoAfter)
        Me.fraRPApply.Controls.Add(Me.txtRPInvAfter)
        Me.fraRPApply.Controls.Add(Me.chkRPDontUse1StSPLAccnt)
        Me.fraRPApply.Controls.Add(Me.cboRPAccntAR)
        Me.fraRPApply.Controls.Add(Me.chkRPDontDoCredits)
        Me.fraRPApply.Controls.Add(Me.chkRPDontCMApply)
        Me.fraRPApply.Controls.Add(Me.chkRPDoPartialPayments)
        Me.fraRPApply.Controls.Add(Me.chkRPMultiDoMatchingAmtsFirst)
        Me.fraRPApply.Controls.Add(Me.chkRPMulti)
        Me.fraRPApply.Controls.Add(Me.txtRPDaysBack)
        Me.fraRPApply.Controls.Add(Me.optRPApplyByAmt)
        Me.fraRPApply.Controls.Add(Me._chkRPInvRefNoInMemo_0)
        Me.fraRPApply.Controls.Add(Me._chkRPInvRefNoInMemo_1)
        Me.fraRPApply.Controls.Add(Me.optRPApplyByTrans)
        Me.fraRPApply.Controls.Add(Me.optRPApplyAuto)
        Me.fraRPApply.Controls.Add(Me.optRPApplyAutoBySPL)
        Me.fraRPApply.Controls.Add(Me._lbl_11)
        Me.fraRPApply.Controls.Add(Me._lbl_10)
        Me.fraRPApply.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraRPApply.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraRPApply.Location = New System.Drawing.Point(9, 10)
        Me.fraRPApply.Name = "fraRPApply"
        Me.fraRPApply.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraRPApply.Size = New System.Drawing.Size(309, 387)
        Me.fraRPApply.TabIndex = 71
        Me.fraRPApply.TabStop = False
        Me.fraRPApply.Text = "Receive Payments Apply"
        Me.ToolTip1.SetToolTip(Me.fraRPApply, "Please note that there is a QuickBooks issue and we cannot get the open balance o" & "n an invoice to know if it is paid or not. Nor how much is left to be paid.")
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Red
        Me.Label20.Location = New System.Drawing.Point(6, 322)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(341, 98)
        Me.Label20.TabIndex = 206
        Me.Label20.Text = resources.GetString("Label20.Text")
        Me.Label20.Visible = False
        Me.chkRPDontUse1StSPLAccnt.BackColor = System.Drawing.SystemColors.Control
        Me.chkRPDontUse1StSPLAccnt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRPDontUse1StSPLAccnt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRPDontUse1StSPLAccnt.Location = New System.Drawing.Point(134, 184)
        Me.chkRPDontUse1StSPLAccnt.Name = "chkRPDontUse1StSPLAccnt"
        Me.chkRPDontUse1StSPLAccnt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRPDontUse1StSPLAccnt.Size = New System.Drawing.Size(145, 25)
        Me.chkRPDontUse1StSPLAccnt.TabIndex = 267
        Me.chkRPDontUse1StSPLAccnt.Tag = "chkRPDontUse1StSPLAccnt"
        Me.chkRPDontUse1StSPLAccnt.Text = "Don't Use 1St SPL Accnt"
        Me.chkRPDontUse1StSPLAccnt.UseVisualStyleBackColor = False
        Me.cboRPAccntAR.BackColor = System.Drawing.SystemColors.Window
        Me.cboRPAccntAR.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboRPAccntAR.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboRPAccntAR.Location = New System.Drawing.Point(6, 296)
        Me.cboRPAccntAR.Name = "cboRPAccntAR"
        Me.cboRPAccntAR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboRPAccntAR.Size = New System.Drawing.Size(265, 22)
        Me.cboRPAccntAR.TabIndex = 228
        Me.cboRPAccntAR.Tag = "cboRPAccntAR"
        Me.optRPApplyAutoBySPL.AutoSize = True
        Me.optRPApplyAutoBySPL.BackColor = System.Drawing.SystemColors.Control
        Me.optRPApplyAutoBySPL.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRPApplyAutoBySPL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRPApplyAutoBySPL.Location = New System.Drawing.Point(96, 16)
        Me.optRPApplyAutoBySPL.Name = "optRPApplyAutoBySPL"
        Me.optRPApplyAutoBySPL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optRPApplyAutoBySPL.Size = New System.Drawing.Size(86, 18)
        Me.optRPApplyAutoBySPL.TabIndex = 72
        Me.optRPApplyAutoBySPL.Tag = "optRPApplyAutoBySPL"
        Me.optRPApplyAutoBySPL.Text = "Auto By SPL"
        Me.optRPApplyAutoBySPL.UseVisualStyleBackColor = False
        Me._lbl_11.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_11.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_11.Location = New System.Drawing.Point(6, 280)
        Me._lbl_11.Name = "_lbl_11"
        Me._lbl_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_11.Size = New System.Drawing.Size(121, 17)
        Me._lbl_11.TabIndex = 229
        Me._lbl_11.Text = "AR Accnt for AutoApply"
        Me._lbl_10.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_10.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_10.Location = New System.Drawing.Point(174, 95)
        Me._lbl_10.Name = "_lbl_10"
        Me._lbl_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_10.Size = New System.Drawing.Size(89, 41)
        Me._lbl_10.TabIndex = 187
        Me._lbl_10.Text = "Check Days back from Payment Date"
        Me.chkStepThru.AutoSize = True
        Me.chkStepThru.BackColor = System.Drawing.SystemColors.Control
        Me.chkStepThru.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkStepThru.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkStepThru.Location = New System.Drawing.Point(452, 279)
        Me.chkStepThru.Name = "chkStepThru"
        Me.chkStepThru.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkStepThru.Size = New System.Drawing.Size(149, 46)
        Me.chkStepThru.TabIndex = 533
        Me.chkStepThru.Tag = "chkStepThru"
        Me.chkStepThru.Text = "TEST MODE (Stepping) " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Step Through (Stop after " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "each import entity.)"
        Me.ToolTip1.SetToolTip(Me.chkStepThru, "Step through each order being imported. Mostly used to test.")
        Me.chkStepThru.UseVisualStyleBackColor = False
        Me.cmdNormalMode.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cmdNormalMode.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.cmdNormalMode.Location = New System.Drawing.Point(6, 442)
        Me.cmdNormalMode.Name = "cmdNormalMode"
        Me.cmdNormalMode.Size = New System.Drawing.Size(101, 61)
        Me.cmdNormalMode.TabIndex = 269
        Me.cmdNormalMode.Text = "Normal (123) Mode" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " (see less)"
        Me.ToolTip1.SetToolTip(Me.cmdNormalMode, "Shows less. Does not show all of the above controls. You may switch back and fort" & "h. (Gold Edition or Better)")
        Me.cmdNormalMode.UseVisualStyleBackColor = False
        Me.txtResumeRecNo.AcceptsReturn = True
        Me.txtResumeRecNo.BackColor = System.Drawing.SystemColors.Window
        Me.txtResumeRecNo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtResumeRecNo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResumeRecNo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtResumeRecNo.Location = New System.Drawing.Point(27, 288)
        Me.txtResumeRecNo.MaxLength = 0
        Me.txtResumeRecNo.Name = "txtResumeRecNo"
        Me.txtResumeRecNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtResumeRecNo.Size = New System.Drawing.Size(178, 20)
        Me.txtResumeRecNo.TabIndex = 535
        Me.txtResumeRecNo.Tag = ""
        Me.ToolTip1.SetToolTip(Me.txtResumeRecNo, "Resumes at this record number (Skips the preceding) (Silver Edition or Better) ")
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.SystemColors.Control
        Me.Label24.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label24.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(24, 271)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label24.Size = New System.Drawing.Size(93, 14)
        Me.Label24.TabIndex = 534
        Me.Label24.Text = "Resume Record #"
        Me.ToolTip1.SetToolTip(Me.Label24, "Ignore records until this one (Silver Edition or Better) ")
        Me.cmdTest.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTest.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTest.Location = New System.Drawing.Point(910, 527)
        Me.cmdTest.Name = "cmdTest"
        Me.cmdTest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTest.Size = New System.Drawing.Size(53, 24)
        Me.cmdTest.TabIndex = 535
        Me.cmdTest.Text = "test"
        Me.ToolTip1.SetToolTip(Me.cmdTest, "(For Testing Only)")
        Me.cmdTest.UseVisualStyleBackColor = False
        Me.cmdTest.Visible = False
        Me.chkAllTransLinesAreTaxExcept.AutoSize = True
        Me.chkAllTransLinesAreTaxExcept.BackColor = System.Drawing.SystemColors.Control
        Me.chkAllTransLinesAreTaxExcept.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAllTransLinesAreTaxExcept.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAllTransLinesAreTaxExcept.Location = New System.Drawing.Point(6, 263)
        Me.chkAllTransLinesAreTaxExcept.Name = "chkAllTransLinesAreTaxExcept"
        Me.chkAllTransLinesAreTaxExcept.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAllTransLinesAreTaxExcept.Size = New System.Drawing.Size(228, 18)
        Me.chkAllTransLinesAreTaxExcept.TabIndex = 227
        Me.chkAllTransLinesAreTaxExcept.Tag = "chkAllTransLinesAreTaxExcept"
        Me.chkAllTransLinesAreTaxExcept.Text = "All Transaction Line ITems are Tax Exempt"
        Me.ToolTip1.SetToolTip(Me.chkAllTransLinesAreTaxExcept, "All items are tax except (used when the TaxCode is not in the file).  Use the Zer" & "o Tax Code below.")
        Me.chkAllTransLinesAreTaxExcept.UseVisualStyleBackColor = False
        Me.chkUseAmtIfDiff.AutoSize = True
        Me.chkUseAmtIfDiff.Checked = True
        Me.chkUseAmtIfDiff.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUseAmtIfDiff.Location = New System.Drawing.Point(6, 27)
        Me.chkUseAmtIfDiff.Name = "chkUseAmtIfDiff"
        Me.chkUseAmtIfDiff.Size = New System.Drawing.Size(153, 32)
        Me.chkUseAmtIfDiff.TabIndex = 260
        Me.chkUseAmtIfDiff.Tag = "chkUseAmtIfDiff"
        Me.chkUseAmtIfDiff.Text = "Use Amount if Price X Qty " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Not Equal to Amount"
        Me.ToolTip1.SetToolTip(Me.chkUseAmtIfDiff, "Use Amount if Price X Qty <> Amount otherwise it will get an error")
        Me.chkUseAmtIfDiff.UseVisualStyleBackColor = True
        Me.chkEmailIgnoreIfInvalid.AutoSize = True
        Me.chkEmailIgnoreIfInvalid.BackColor = System.Drawing.SystemColors.Control
        Me.chkEmailIgnoreIfInvalid.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEmailIgnoreIfInvalid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEmailIgnoreIfInvalid.Location = New System.Drawing.Point(6, 84)
        Me.chkEmailIgnoreIfInvalid.Name = "chkEmailIgnoreIfInvalid"
        Me.chkEmailIgnoreIfInvalid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkEmailIgnoreIfInvalid.Size = New System.Drawing.Size(171, 18)
        Me.chkEmailIgnoreIfInvalid.TabIndex = 261
        Me.chkEmailIgnoreIfInvalid.Tag = "chkEmailIgnoreIfInvalid"
        Me.chkEmailIgnoreIfInvalid.Text = "Ignore invalid email addresses"
        Me.ToolTip1.SetToolTip(Me.chkEmailIgnoreIfInvalid, "If an email address is invalid ignore it (write record to log file)")
        Me.chkEmailIgnoreIfInvalid.UseVisualStyleBackColor = False
        Me.chkUseFirstMatchingTaxCodeIfBlank.AutoSize = True
        Me.chkUseFirstMatchingTaxCodeIfBlank.BackColor = System.Drawing.SystemColors.Control
        Me.chkUseFirstMatchingTaxCodeIfBlank.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUseFirstMatchingTaxCodeIfBlank.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUseFirstMatchingTaxCodeIfBlank.Location = New System.Drawing.Point(6, 184)
        Me.chkUseFirstMatchingTaxCodeIfBlank.Name = "chkUseFirstMatchingTaxCodeIfBlank"
        Me.chkUseFirstMatchingTaxCodeIfBlank.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUseFirstMatchingTaxCodeIfBlank.Size = New System.Drawing.Size(201, 18)
        Me.chkUseFirstMatchingTaxCodeIfBlank.TabIndex = 546
        Me.chkUseFirstMatchingTaxCodeIfBlank.Tag = "chkUseFirstMatchingTaxCodeIfBlank"
        Me.chkUseFirstMatchingTaxCodeIfBlank.Text = "Use First Matching Tax Code If Blank"
        Me.ToolTip1.SetToolTip(Me.chkUseFirstMatchingTaxCodeIfBlank, "If the INVITEM for the AUTOSTAX line is blank use the first Matching RATE. The PR" & "ICE in the IIF File must be a percentage i.e. 9.25%")
        Me.chkUseFirstMatchingTaxCodeIfBlank.UseVisualStyleBackColor = False
        Me.chkUseAccntIfNoItemInSales.AutoSize = True
        Me.chkUseAccntIfNoItemInSales.BackColor = System.Drawing.SystemColors.Control
        Me.chkUseAccntIfNoItemInSales.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUseAccntIfNoItemInSales.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUseAccntIfNoItemInSales.Location = New System.Drawing.Point(6, 165)
        Me.chkUseAccntIfNoItemInSales.Name = "chkUseAccntIfNoItemInSales"
        Me.chkUseAccntIfNoItemInSales.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUseAccntIfNoItemInSales.Size = New System.Drawing.Size(181, 32)
        Me.chkUseAccntIfNoItemInSales.TabIndex = 237
        Me.chkUseAccntIfNoItemInSales.Tag = "chkUseAccntIfNoItemInSales"
        Me.chkUseAccntIfNoItemInSales.Text = "Use Accnt As Item if blank In " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Sales Transactions (i.e. Invoice)"
        Me.ToolTip1.SetToolTip(Me.chkUseAccntIfNoItemInSales, "If the INVITEM is blank use the ACCNT field as the INVITEM to provide the proper " & "income account")
        Me.chkUseAccntIfNoItemInSales.UseVisualStyleBackColor = False
        Me.chkUseAccntIfNoItemInSales.Visible = False
        Me.cmdQB.BackColor = System.Drawing.SystemColors.Control
        Me.cmdQB.Image = CType(resources.GetObject("cmdQB.Image"), System.Drawing.Image)
        Me.cmdQB.Location = New System.Drawing.Point(609, 83)
        Me.cmdQB.Name = "cmdQB"
        Me.cmdQB.Size = New System.Drawing.Size(129, 125)
        Me.cmdQB.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.cmdQB, "See import Results")
        Me.cmdQB.UseVisualStyleBackColor = False
        Me.chkDONTTrnsTypeCaps.AutoSize = True
        Me.chkDONTTrnsTypeCaps.BackColor = System.Drawing.SystemColors.Control
        Me.chkDONTTrnsTypeCaps.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDONTTrnsTypeCaps.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDONTTrnsTypeCaps.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDONTTrnsTypeCaps.Location = New System.Drawing.Point(4, 470)
        Me.chkDONTTrnsTypeCaps.Name = "chkDONTTrnsTypeCaps"
        Me.chkDONTTrnsTypeCaps.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDONTTrnsTypeCaps.Size = New System.Drawing.Size(184, 18)
        Me.chkDONTTrnsTypeCaps.TabIndex = 261
        Me.chkDONTTrnsTypeCaps.Tag = "chkDONTTrnsTypeCaps"
        Me.chkDONTTrnsTypeCaps.Text = "DON'T Change TrnsType to Caps"
        Me.ToolTip1.SetToolTip(Me.chkDONTTrnsTypeCaps, "Normally we will change the file TrnsType to caps. Chekcking this will prevent it." & "")
        Me.chkDONTTrnsTypeCaps.UseVisualStyleBackColor = False
        Me.chkTypeUnknownRepDONT.AutoSize = True
        Me.chkTypeUnknownRepDONT.BackColor = System.Drawing.SystemColors.Control
        Me.chkTypeUnknownRepDONT.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkTypeUnknownRepDONT.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTypeUnknownRepDONT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTypeUnknownRepDONT.Location = New System.Drawing.Point(4, 424)
        Me.chkTypeUnknownRepDONT.Name = "chkTypeUnknownRepDONT"
        Me.chkTypeUnknownRepDONT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkTypeUnknownRepDONT.Size = New System.Drawing.Size(207, 32)
        Me.chkTypeUnknownRepDONT.TabIndex = 260
        Me.chkTypeUnknownRepDONT.Tag = "chkTypeUnknownRepDONT"
        Me.chkTypeUnknownRepDONT.Text = "DON'T Change Unknown Type based " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "on TRNS Accnt or Name type."
        Me.ToolTip1.SetToolTip(Me.chkTypeUnknownRepDONT, "If the type is unknown DON'T replace it with type based on the TRNS ACCNT field i" & ".e. Acccounts Receivable to Invoice, Accounts Payable to BIll")
        Me.chkTypeUnknownRepDONT.UseVisualStyleBackColor = False
        Me.chkUseTrns4SPL.AutoSize = True
        Me.chkUseTrns4SPL.Location = New System.Drawing.Point(16, 453)
        Me.chkUseTrns4SPL.Name = "chkUseTrns4SPL"
        Me.chkUseTrns4SPL.Size = New System.Drawing.Size(170, 18)
        Me.chkUseTrns4SPL.TabIndex = 239
        Me.chkUseTrns4SPL.Tag = "chkUseTrns4SPL"
        Me.chkUseTrns4SPL.Text = "Use !TRNS definitions for !SPL"
        Me.ToolTip1.SetToolTip(Me.chkUseTrns4SPL, "If the !SPL line us missing use the !TNNS definitions (Standard Edition or Better" & ") ")
        Me.chkUseTrns4SPL.UseVisualStyleBackColor = True
        Me.chkDontJEIncomeAccnt.AutoSize = True
        Me.chkDontJEIncomeAccnt.BackColor = System.Drawing.SystemColors.Control
        Me.chkDontJEIncomeAccnt.Checked = True
        Me.chkDontJEIncomeAccnt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDontJEIncomeAccnt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDontJEIncomeAccnt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDontJEIncomeAccnt.Location = New System.Drawing.Point(290, 18)
        Me.chkDontJEIncomeAccnt.Name = "chkDontJEIncomeAccnt"
        Me.chkDontJEIncomeAccnt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDontJEIncomeAccnt.Size = New System.Drawing.Size(223, 32)
        Me.chkDontJEIncomeAccnt.TabIndex = 260
        Me.chkDontJEIncomeAccnt.Tag = "chkDontJEIncomeAccnt"
        Me.chkDontJEIncomeAccnt.Text = "Don't create Journal Entry" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " to match FILE account with Item account"
        Me.ToolTip1.SetToolTip(Me.chkDontJEIncomeAccnt, resources.GetString("chkDontJEIncomeAccnt.ToolTip"))
        Me.chkDontJEIncomeAccnt.UseVisualStyleBackColor = False
        Me.lblDragDrop1.AutoSize = True
        Me.lblDragDrop1.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDragDrop1.Location = New System.Drawing.Point(6, 517)
        Me.lblDragDrop1.Name = "lblDragDrop1"
        Me.lblDragDrop1.Size = New System.Drawing.Size(360, 16)
        Me.lblDragDrop1.TabIndex = 20
        Me.lblDragDrop1.Text = "Just drag one or more files anywhere on this screen to import them"
        Me.ToolTip1.SetToolTip(Me.lblDragDrop1, "Just drag one or more files anywhere on this screen to import them")
        Me.lblDragDrop2.AutoSize = True
        Me.lblDragDrop2.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDragDrop2.Location = New System.Drawing.Point(3, 543)
        Me.lblDragDrop2.Name = "lblDragDrop2"
        Me.lblDragDrop2.Size = New System.Drawing.Size(360, 16)
        Me.lblDragDrop2.TabIndex = 536
        Me.lblDragDrop2.Text = "Just drag one or more files anywhere on this screen to import them"
        Me.ToolTip1.SetToolTip(Me.lblDragDrop2, "Just drag one or more files anywhere on this screen to import them")
        Me.chkFixItemAccntNameBug.AutoSize = True
        Me.chkFixItemAccntNameBug.BackColor = System.Drawing.SystemColors.Control
        Me.chkFixItemAccntNameBug.Enabled = False
        Me.chkFixItemAccntNameBug.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFixItemAccntNameBug.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFixItemAccntNameBug.Location = New System.Drawing.Point(6, 388)
        Me.chkFixItemAccntNameBug.Name = "chkFixItemAccntNameBug"
        Me.chkFixItemAccntNameBug.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkFixItemAccntNameBug.Size = New System.Drawing.Size(230, 18)
        Me.chkFixItemAccntNameBug.TabIndex = 264
        Me.chkFixItemAccntNameBug.Tag = "chkFixItemAccntNameBug"
        Me.chkFixItemAccntNameBug.Text = "Fix the getting of accounts from item's bug"
        Me.ToolTip1.SetToolTip(Me.chkFixItemAccntNameBug, "Fixes the design bug of QuickBooks putting the account number before the account " & "name.")
        Me.chkFixItemAccntNameBug.UseVisualStyleBackColor = False
        Me.chkUsePriceIfCrossFootErr.AutoSize = True
        Me.chkUsePriceIfCrossFootErr.BackColor = System.Drawing.SystemColors.Control
        Me.chkUsePriceIfCrossFootErr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUsePriceIfCrossFootErr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUsePriceIfCrossFootErr.Location = New System.Drawing.Point(9, 130)
        Me.chkUsePriceIfCrossFootErr.Name = "chkUsePriceIfCrossFootErr"
        Me.chkUsePriceIfCrossFootErr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUsePriceIfCrossFootErr.Size = New System.Drawing.Size(178, 32)
        Me.chkUsePriceIfCrossFootErr.TabIndex = 262
        Me.chkUsePriceIfCrossFootErr.Tag = ""
        Me.chkUsePriceIfCrossFootErr.Text = "Use Price If Cross Foot Err and " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "within above amount"
        Me.ToolTip1.SetToolTip(Me.chkUsePriceIfCrossFootErr, "QTY X QTY must = AMOUNT. If not and if the difference is greater than the accepta" & "ble value about checking this box will use the PRICE and change the AMOUNT. (For" & " Testing Only)")
        Me.chkUsePriceIfCrossFootErr.UseVisualStyleBackColor = False
        Me.chkMarkInvIfPaid.AutoSize = True
        Me.chkMarkInvIfPaid.Location = New System.Drawing.Point(290, 115)
        Me.chkMarkInvIfPaid.Name = "chkMarkInvIfPaid"
        Me.chkMarkInvIfPaid.Size = New System.Drawing.Size(170, 18)
        Me.chkMarkInvIfPaid.TabIndex = 263
        Me.chkMarkInvIfPaid.Text = "Mark Invoice Paid via Payment"
        Me.ToolTip1.SetToolTip(Me.chkMarkInvIfPaid, "If Invoice TRNS has PAID=Y then create Payment")
        Me.chkMarkInvIfPaid.UseVisualStyleBackColor = True
        Me.chkDONTModListIfThere.AutoSize = True
        Me.chkDONTModListIfThere.BackColor = System.Drawing.SystemColors.Control
        Me.chkDONTModListIfThere.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDONTModListIfThere.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDONTModListIfThere.Location = New System.Drawing.Point(4, 375)
        Me.chkDONTModListIfThere.Name = "chkDONTModListIfThere"
        Me.chkDONTModListIfThere.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDONTModListIfThere.Size = New System.Drawing.Size(210, 18)
        Me.chkDONTModListIfThere.TabIndex = 262
        Me.chkDONTModListIfThere.Tag = "chkDONTModListIfThere"
        Me.chkDONTModListIfThere.Text = "DON'T Modify List items in QuickBooks"
        Me.ToolTip1.SetToolTip(Me.chkDONTModListIfThere, "Normally list rows would add or modifiy the list item. If checked then it will NO" & "T modify the list." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Applies to: ACCNT, CUST, INVITEM lines in the fil" & "e.")
        Me.chkDONTModListIfThere.UseVisualStyleBackColor = False
        Me.chkDONTModListIfThere.Visible = False
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.SystemColors.Control
        Me.Label25.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(287, 442)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(150, 14)
        Me.Label25.TabIndex = 264
        Me.Label25.Text = "Name Ending WIth Characters"
        Me.ToolTip1.SetToolTip(Me.Label25, "Use to mark a customer name as truncated with these wildcards at the end to do a " & "Starts With lookup - Gold Edition or Better")
        Me.txtNameWildCards.AcceptsReturn = True
        Me.txtNameWildCards.BackColor = System.Drawing.SystemColors.Window
        Me.txtNameWildCards.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNameWildCards.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNameWildCards.Location = New System.Drawing.Point(295, 457)
        Me.txtNameWildCards.MaxLength = 0
        Me.txtNameWildCards.Name = "txtNameWildCards"
        Me.txtNameWildCards.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNameWildCards.Size = New System.Drawing.Size(48, 20)
        Me.txtNameWildCards.TabIndex = 265
        Me.txtNameWildCards.Tag = "txtNameWildCards"
        Me.ToolTip1.SetToolTip(Me.txtNameWildCards, "Use to mark a customer name as truncated with these wildcards at the end to do a " & "Starts With lookup (Gold Edition or Better)")
        Me.chkStartsWith4Cust.AutoSize = True
        Me.chkStartsWith4Cust.BackColor = System.Drawing.SystemColors.Control
        Me.chkStartsWith4Cust.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkStartsWith4Cust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkStartsWith4Cust.Location = New System.Drawing.Point(290, 422)
        Me.chkStartsWith4Cust.Name = "chkStartsWith4Cust"
        Me.chkStartsWith4Cust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkStartsWith4Cust.Size = New System.Drawing.Size(238, 18)
        Me.chkStartsWith4Cust.TabIndex = 266
        Me.chkStartsWith4Cust.Tag = "chkStartsWith4Cust"
        Me.chkStartsWith4Cust.Text = "Use Starts With for customer name lookups "
        Me.ToolTip1.SetToolTip(Me.chkStartsWith4Cust, "If checked the name will be used as a lookup with matching by startswith instead " & "of a direct match (Gold Edition or Better)")
        Me.chkStartsWith4Cust.UseVisualStyleBackColor = False
        Me.chkUseInvoiceWildCardLookup.AutoSize = True
        Me.chkUseInvoiceWildCardLookup.BackColor = System.Drawing.SystemColors.Control
        Me.chkUseInvoiceWildCardLookup.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUseInvoiceWildCardLookup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUseInvoiceWildCardLookup.Location = New System.Drawing.Point(359, 457)
        Me.chkUseInvoiceWildCardLookup.Name = "chkUseInvoiceWildCardLookup"
        Me.chkUseInvoiceWildCardLookup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUseInvoiceWildCardLookup.Size = New System.Drawing.Size(169, 18)
        Me.chkUseInvoiceWildCardLookup.TabIndex = 267
        Me.chkUseInvoiceWildCardLookup.Tag = "chkUseInvoiceWildCardLookup"
        Me.chkUseInvoiceWildCardLookup.Text = "Use Invoice Wild Card Lookup"
        Me.ToolTip1.SetToolTip(Me.chkUseInvoiceWildCardLookup, "If the Starting with / Wild Card lookup results in multiples to extend the lookup" & " to invoices (Gold Edition or Better)")
        Me.chkUseInvoiceWildCardLookup.UseVisualStyleBackColor = False
        Me.chkFolderMonitorPreventDups.AutoSize = True
        Me.chkFolderMonitorPreventDups.Checked = True
        Me.chkFolderMonitorPreventDups.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFolderMonitorPreventDups.Location = New System.Drawing.Point(147, 153)
        Me.chkFolderMonitorPreventDups.Name = "chkFolderMonitorPreventDups"
        Me.chkFolderMonitorPreventDups.Size = New System.Drawing.Size(94, 18)
        Me.chkFolderMonitorPreventDups.TabIndex = 400
        Me.chkFolderMonitorPreventDups.Tag = "chkFolderMonitorPreventDups"
        Me.chkFolderMonitorPreventDups.Text = "Prevent Dups "
        Me.ToolTip1.SetToolTip(Me.chkFolderMonitorPreventDups, "Will not allow duplicate file names during this execution. Will reset once app is " & "restarted")
        Me.chkFolderMonitorPreventDups.UseVisualStyleBackColor = True
        Me.nupFolderMonStaleSecs.Location = New System.Drawing.Point(147, 123)
        Me.nupFolderMonStaleSecs.Maximum = New Decimal(New Integer() {600, 0, 0, 0})
        Me.nupFolderMonStaleSecs.Name = "nupFolderMonStaleSecs"
        Me.nupFolderMonStaleSecs.Size = New System.Drawing.Size(44, 20)
        Me.nupFolderMonStaleSecs.TabIndex = 398
        Me.nupFolderMonStaleSecs.Tag = "nupFolderMonStaleSecs"
        Me.ToolTip1.SetToolTip(Me.nupFolderMonStaleSecs, "When monitoring a folder this is the time in seconds if the same file name is use" & "d and the previous would be considered stale or old and should be imported")
        Me.nupFolderMonStaleSecs.Value = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nupFolderMonStaleSecs.Visible = False
        Me.chkTaxMakeTax.AutoSize = True
        Me.chkTaxMakeTax.BackColor = System.Drawing.SystemColors.Control
        Me.chkTaxMakeTax.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTaxMakeTax.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTaxMakeTax.Location = New System.Drawing.Point(6, 293)
        Me.chkTaxMakeTax.Name = "chkTaxMakeTax"
        Me.chkTaxMakeTax.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkTaxMakeTax.Size = New System.Drawing.Size(208, 18)
        Me.chkTaxMakeTax.TabIndex = 547
        Me.chkTaxMakeTax.Tag = "chkTaxMakeTax"
        Me.chkTaxMakeTax.Text = "If file missing tax info use 0 or Exempt"
        Me.ToolTip1.SetToolTip(Me.chkTaxMakeTax, "If file missing tax info use 0 or Exempt (Plain Edition or Better)")
        Me.chkTaxMakeTax.UseVisualStyleBackColor = False
        Me.chkUnaccentChars.AutoSize = True
        Me.chkUnaccentChars.Location = New System.Drawing.Point(295, 482)
        Me.chkUnaccentChars.Name = "chkUnaccentChars"
        Me.chkUnaccentChars.Size = New System.Drawing.Size(165, 18)
        Me.chkUnaccentChars.TabIndex = 269
        Me.chkUnaccentChars.Tag = "chkUnaccentChars"
        Me.chkUnaccentChars.Text = "Replace Accented Charaters"
        Me.ToolTip1.SetToolTip(Me.chkUnaccentChars, "Replace accented characters with just the letter (Gold Edition or Better)")
        Me.chkUnaccentChars.UseVisualStyleBackColor = True
        Me.grpUndepositedFunds.Controls.Add(Me.optUFNameChangeReplaceLast)
        Me.grpUndepositedFunds.Controls.Add(Me.optUFNameChangeReplaceChar)
        Me.grpUndepositedFunds.Controls.Add(Me.optUFNameChangeDont)
        Me.grpUndepositedFunds.Controls.Add(Me.optUFNameChangeRemove)
        Me.grpUndepositedFunds.Location = New System.Drawing.Point(13, 326)
        Me.grpUndepositedFunds.Name = "grpUndepositedFunds"
        Me.grpUndepositedFunds.Size = New System.Drawing.Size(450, 61)
        Me.grpUndepositedFunds.TabIndex = 187
        Me.grpUndepositedFunds.TabStop = False
        Me.grpUndepositedFunds.Text = "Undeposited Funds - QuickBooks does not allow sub-accounts"
        Me.ToolTip1.SetToolTip(Me.grpUndepositedFunds, "QuickBooks does not allow sub-accounts (names with a colon : ) in them. This is h" & "ow it can be corrected.")
        Me.optUFNameChangeReplaceLast.AutoSize = True
        Me.optUFNameChangeReplaceLast.Location = New System.Drawing.Point(318, 39)
        Me.optUFNameChangeReplaceLast.Name = "optUFNameChangeReplaceLast"
        Me.optUFNameChangeReplaceLast.Size = New System.Drawing.Size(131, 18)
        Me.optUFNameChangeReplaceLast.TabIndex = 190
        Me.optUFNameChangeReplaceLast.Tag = "optUFNameChangeReplaceLast"
        Me.optUFNameChangeReplaceLast.Text = "Use last part of name "
        Me.ToolTip1.SetToolTip(Me.optUFNameChangeReplaceLast, "Use last part of the name i.e. sub-account")
        Me.optUFNameChangeReplaceLast.UseVisualStyleBackColor = True
        Me.optUFNameChangeReplaceChar.AutoSize = True
        Me.optUFNameChangeReplaceChar.Location = New System.Drawing.Point(206, 37)
        Me.optUFNameChangeReplaceChar.Name = "optUFNameChangeReplaceChar"
        Me.optUFNameChangeReplaceChar.Size = New System.Drawing.Size(106, 18)
        Me.optUFNameChangeReplaceChar.TabIndex = 189
        Me.optUFNameChangeReplaceChar.Tag = "optUFNameChangeReplaceChar"
        Me.optUFNameChangeReplaceChar.Text = "Replace : with _ "
        Me.optUFNameChangeReplaceChar.UseVisualStyleBackColor = True
        Me.optUFNameChangeDont.AutoSize = True
        Me.optUFNameChangeDont.Checked = True
        Me.optUFNameChangeDont.Location = New System.Drawing.Point(6, 19)
        Me.optUFNameChangeDont.Name = "optUFNameChangeDont"
        Me.optUFNameChangeDont.Size = New System.Drawing.Size(119, 18)
        Me.optUFNameChangeDont.TabIndex = 188
        Me.optUFNameChangeDont.TabStop = True
        Me.optUFNameChangeDont.Tag = "optUFNameChangeDont"
        Me.optUFNameChangeDont.Text = "Don't Change Name"
        Me.optUFNameChangeDont.UseVisualStyleBackColor = True
        Me.optUFNameChangeRemove.AutoSize = True
        Me.optUFNameChangeRemove.Location = New System.Drawing.Point(12, 37)
        Me.optUFNameChangeRemove.Name = "optUFNameChangeRemove"
        Me.optUFNameChangeRemove.Size = New System.Drawing.Size(188, 18)
        Me.optUFNameChangeRemove.TabIndex = 187
        Me.optUFNameChangeRemove.Tag = "optUFNameChangeRemove"
        Me.optUFNameChangeRemove.Text = "Remove sub-accounts from name"
        Me.ToolTip1.SetToolTip(Me.optUFNameChangeRemove, "Just leave the main name")
        Me.optUFNameChangeRemove.UseVisualStyleBackColor = True
        Me.chkDontSkipCompTaxItems.AutoSize = True
        Me.chkDontSkipCompTaxItems.BackColor = System.Drawing.SystemColors.Control
        Me.chkDontSkipCompTaxItems.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDontSkipCompTaxItems.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDontSkipCompTaxItems.Location = New System.Drawing.Point(6, 209)
        Me.chkDontSkipCompTaxItems.Name = "chkDontSkipCompTaxItems"
        Me.chkDontSkipCompTaxItems.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDontSkipCompTaxItems.Size = New System.Drawing.Size(174, 18)
        Me.chkDontSkipCompTaxItems.TabIndex = 548
        Me.chkDontSkipCompTaxItems.Tag = "chkDontSkipCompTaxItems"
        Me.chkDontSkipCompTaxItems.Text = "Don't Skip Tax Item in the IIF file"
        Me.ToolTip1.SetToolTip(Me.chkDontSkipCompTaxItems, "Tax Items are not supported in QuickBooks Online." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "If there is a INVITEM type COMPTAX it will b" & "e ignored unless" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "this is checked" & " when the app will create a SERVICE Item." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.chkDontSkipCompTaxItems.UseVisualStyleBackColor = False
        Me.chkTaxIsLineItem.AutoSize = True
        Me.chkTaxIsLineItem.BackColor = System.Drawing.SystemColors.Control
        Me.chkTaxIsLineItem.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTaxIsLineItem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTaxIsLineItem.Location = New System.Drawing.Point(6, 233)
        Me.chkTaxIsLineItem.Name = "chkTaxIsLineItem"
        Me.chkTaxIsLineItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkTaxIsLineItem.Size = New System.Drawing.Size(108, 18)
        Me.chkTaxIsLineItem.TabIndex = 549
        Me.chkTaxIsLineItem.Tag = "chkTaxIsLineItem"
        Me.chkTaxIsLineItem.Text = "Tax is a Line Item"
        Me.ToolTip1.SetToolTip(Me.chkTaxIsLineItem, "Tax is a line item in the body of the transaction and not to be put on the bottom" & " with tax rate codes.")
        Me.chkTaxIsLineItem.UseVisualStyleBackColor = False
        Me.grpFileCharacterControl.Controls.Add(Me.txtFileASCIICodesToRemove)
        Me.grpFileCharacterControl.Controls.Add(Me.Label29)
        Me.grpFileCharacterControl.Controls.Add(Me.txtFileCharactersToRemove)
        Me.grpFileCharacterControl.Controls.Add(Me.Label28)
        Me.grpFileCharacterControl.Location = New System.Drawing.Point(0, 272)
        Me.grpFileCharacterControl.Name = "grpFileCharacterControl"
        Me.grpFileCharacterControl.Size = New System.Drawing.Size(325, 187)
        Me.grpFileCharacterControl.TabIndex = 257
        Me.grpFileCharacterControl.TabStop = False
        Me.grpFileCharacterControl.Text = "File Charactor Control"
        Me.ToolTip1.SetToolTip(Me.grpFileCharacterControl, "Remove unwanted special characters from input file.")
        Me.txtFileASCIICodesToRemove.AcceptsReturn = True
        Me.txtFileASCIICodesToRemove.BackColor = System.Drawing.SystemColors.Window
        Me.txtFileASCIICodesToRemove.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileASCIICodesToRemove.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileASCIICodesToRemove.Location = New System.Drawing.Point(15, 79)
        Me.txtFileASCIICodesToRemove.MaxLength = 0
        Me.txtFileASCIICodesToRemove.Name = "txtFileASCIICodesToRemove"
        Me.txtFileASCIICodesToRemove.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileASCIICodesToRemove.Size = New System.Drawing.Size(273, 20)
        Me.txtFileASCIICodesToRemove.TabIndex = 244
        Me.txtFileASCIICodesToRemove.Tag = "txtFileASCIICodesToRemove"
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(12, 64)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(236, 14)
        Me.Label29.TabIndex = 243
        Me.Label29.Text = "ASCII Codes to remove (separated by commas)"
        Me.txtFileCharactersToRemove.AcceptsReturn = True
        Me.txtFileCharactersToRemove.BackColor = System.Drawing.SystemColors.Window
        Me.txtFileCharactersToRemove.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileCharactersToRemove.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileCharactersToRemove.Location = New System.Drawing.Point(15, 38)
        Me.txtFileCharactersToRemove.MaxLength = 0
        Me.txtFileCharactersToRemove.Name = "txtFileCharactersToRemove"
        Me.txtFileCharactersToRemove.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileCharactersToRemove.Size = New System.Drawing.Size(273, 20)
        Me.txtFileCharactersToRemove.TabIndex = 242
        Me.txtFileCharactersToRemove.TabStop = False
        Me.txtFileCharactersToRemove.Tag = "txtFileCharactersToRemove"
        Me.txtFileCharactersToRemove.Text = "Â"
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(12, 23)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(230, 14)
        Me.Label28.TabIndex = 0
        Me.Label28.Text = "Characters to remove (separated by commas)"
        Me.chkMultipleCompaniesRestart.AutoSize = True
        Me.chkMultipleCompaniesRestart.BackColor = System.Drawing.SystemColors.Control
        Me.chkMultipleCompaniesRestart.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMultipleCompaniesRestart.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMultipleCompaniesRestart.Location = New System.Drawing.Point(17, 88)
        Me.chkMultipleCompaniesRestart.Name = "chkMultipleCompaniesRestart"
        Me.chkMultipleCompaniesRestart.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkMultipleCompaniesRestart.Size = New System.Drawing.Size(191, 18)
        Me.chkMultipleCompaniesRestart.TabIndex = 233
        Me.chkMultipleCompaniesRestart.Tag = "chkMultipleCompaniesRestart"
        Me.chkMultipleCompaniesRestart.Text = "Restart for each company change"
        Me.ToolTip1.SetToolTip(Me.chkMultipleCompaniesRestart, "When using folder processing for multipe companies restart app between company ch" & "anges (Diamond Edition or Better)")
        Me.chkMultipleCompaniesRestart.UseVisualStyleBackColor = False
        Me.cboCloseOpts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCloseOpts.FormattingEnabled = True
        Me.cboCloseOpts.Items.AddRange(New Object() {"Leave Open", "Close", "Close if no errors", "Close if no warnings or errors"})
        Me.cboCloseOpts.Location = New System.Drawing.Point(216, 109)
        Me.cboCloseOpts.Name = "cboCloseOpts"
        Me.cboCloseOpts.Size = New System.Drawing.Size(157, 22)
        Me.cboCloseOpts.TabIndex = 234
        Me.cboCloseOpts.Tag = "cboCloseOpts"
        Me.ToolTip1.SetToolTip(Me.cboCloseOpts, "Close action at end of import when using command parameters and automation (Diamo" & "nd Edition or Better)")
        Me.chkBillTrnsAmtNegForce.AutoSize = True
        Me.chkBillTrnsAmtNegForce.BackColor = System.Drawing.SystemColors.Control
        Me.chkBillTrnsAmtNegForce.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBillTrnsAmtNegForce.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBillTrnsAmtNegForce.Location = New System.Drawing.Point(6, 199)
        Me.chkBillTrnsAmtNegForce.Name = "chkBillTrnsAmtNegForce"
        Me.chkBillTrnsAmtNegForce.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBillTrnsAmtNegForce.Size = New System.Drawing.Size(210, 18)
        Me.chkBillTrnsAmtNegForce.TabIndex = 265
        Me.chkBillTrnsAmtNegForce.Tag = "chkBillTrnsAmtNegForce"
        Me.chkBillTrnsAmtNegForce.Text = "Force Bill TRNS amount to be Negative"
        Me.ToolTip1.SetToolTip(Me.chkBillTrnsAmtNegForce, "Force Bill TRNS amount negative which is the correct way. (Gold Edition or Better" & ")")
        Me.chkBillTrnsAmtNegForce.UseVisualStyleBackColor = False
        Me.chkMultipleCompaniesConcurrant.AutoSize = True
        Me.chkMultipleCompaniesConcurrant.BackColor = System.Drawing.SystemColors.Control
        Me.chkMultipleCompaniesConcurrant.Checked = True
        Me.chkMultipleCompaniesConcurrant.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMultipleCompaniesConcurrant.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMultipleCompaniesConcurrant.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMultipleCompaniesConcurrant.Location = New System.Drawing.Point(17, 113)
        Me.chkMultipleCompaniesConcurrant.Name = "chkMultipleCompaniesConcurrant"
        Me.chkMultipleCompaniesConcurrant.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkMultipleCompaniesConcurrant.Size = New System.Drawing.Size(110, 18)
        Me.chkMultipleCompaniesConcurrant.TabIndex = 236
        Me.chkMultipleCompaniesConcurrant.Tag = "chkMultipleCompaniesConcurrant"
        Me.chkMultipleCompaniesConcurrant.Text = "Run Concurrantly"
        Me.ToolTip1.SetToolTip(Me.chkMultipleCompaniesConcurrant, "Run multiple instances at the same time (Diamond Edition or Better)")
        Me.chkMultipleCompaniesConcurrant.UseVisualStyleBackColor = False
        Me.Label106.AutoSize = True
        Me.Label106.BackColor = System.Drawing.SystemColors.Control
        Me.Label106.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label106.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label106.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label106.Location = New System.Drawing.Point(144, 92)
        Me.Label106.Name = "Label106"
        Me.Label106.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label106.Size = New System.Drawing.Size(89, 28)
        Me.Label106.TabIndex = 399
        Me.Label106.Text = "Folder Monitoring" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Stale Seconds"
        Me.ToolTip1.SetToolTip(Me.Label106, "When monitoring a folder this is the time in seconds if the same file name is use" & "d and the previous would be considered stale or old and should be imported")
        Me.Label106.Visible = False
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(78, 15)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(41, 14)
        Me.Label36.TabIndex = 201
        Me.Label36.Text = "Include"
        Me.ToolTip1.SetToolTip(Me.Label36, "Include these characters (For Testing Only)")
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(183, 15)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(41, 14)
        Me.Label37.TabIndex = 202
        Me.Label37.Text = "Include"
        Me.ToolTip1.SetToolTip(Me.Label37, "Include these characters (For Testing Only)")
        Me._chkReplaceIncludeTo_1.BackColor = System.Drawing.SystemColors.Control
        Me._chkReplaceIncludeTo_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkReplaceIncludeTo_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkReplaceIncludeTo_1.Location = New System.Drawing.Point(186, 56)
        Me._chkReplaceIncludeTo_1.Name = "_chkReplaceIncludeTo_1"
        Me._chkReplaceIncludeTo_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkReplaceIncludeTo_1.Size = New System.Drawing.Size(17, 17)
        Me._chkReplaceIncludeTo_1.TabIndex = 206
        Me._chkReplaceIncludeTo_1.Tag = "chkReplaceIncludeTo"
        Me._chkReplaceIncludeTo_1.Text = "Include to characters"
        Me.ToolTip1.SetToolTip(Me._chkReplaceIncludeTo_1, "Include these characters (For Testing Only)")
        Me._chkReplaceIncludeTo_1.UseVisualStyleBackColor = False
        Me.CheckBox2.BackColor = System.Drawing.SystemColors.Control
        Me.CheckBox2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox2.Location = New System.Drawing.Point(81, 56)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckBox2.Size = New System.Drawing.Size(17, 17)
        Me.CheckBox2.TabIndex = 205
        Me.CheckBox2.Tag = "chkReplaceIncludeFrom"
        Me.CheckBox2.Text = "Include from characters"
        Me.ToolTip1.SetToolTip(Me.CheckBox2, "Include these characters (For Testing Only)")
        Me.CheckBox2.UseVisualStyleBackColor = False
        Me._txtReplaceParseTo_1.Location = New System.Drawing.Point(132, 54)
        Me._txtReplaceParseTo_1.Name = "_txtReplaceParseTo_1"
        Me._txtReplaceParseTo_1.Size = New System.Drawing.Size(37, 20)
        Me._txtReplaceParseTo_1.TabIndex = 204
        Me._txtReplaceParseTo_1.Tag = "txtReplaceParseTo"
        Me.ToolTip1.SetToolTip(Me._txtReplaceParseTo_1, "Parse start to these characters (For Testing Only)")
        Me._txtReplaceParseFrom_1.Location = New System.Drawing.Point(28, 54)
        Me._txtReplaceParseFrom_1.Name = "_txtReplaceParseFrom_1"
        Me._txtReplaceParseFrom_1.Size = New System.Drawing.Size(37, 20)
        Me._txtReplaceParseFrom_1.TabIndex = 203
        Me._txtReplaceParseFrom_1.Tag = "txtReplaceParseFrom"
        Me.ToolTip1.SetToolTip(Me._txtReplaceParseFrom_1, "Parse start from these characters (For Testing Only)")
        Me.grpReplaceData.Controls.Add(Me._chkReplaceIncludeTo_2)
        Me.grpReplaceData.Controls.Add(Me._chkReplaceIncludeTo_7)
        Me.grpReplaceData.Controls.Add(Me._chkReplaceIncludeTo_6)
        Me.grpReplaceData.Controls.Add(Me._chkReplaceIncludeTo_5)
        Me.grpReplaceData.Controls.Add(Me._chkReplaceIncludeTo_4)
        Me.grpReplaceData.Controls.Add(Me._chkReplaceIncludeTo_3)
        Me.grpReplaceData.Controls.Add(Me.TextBox1)
    End Sub
#End Region
End Class
