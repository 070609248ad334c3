Partial Class frmMain
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()

        Me.chkDoPOs.TabIndex = 90
        Me.chkDoPOs.Tag = "chkDoPOs"
        Me.chkDoPOs.Text = "Purchase Orders"
        Me.ToolTip1.SetToolTip(chkDoPOs, "(For Testing Only)")

        Me.chkDoPOs.UseVisualStyleBackColor = False
        Me.chkDoBILLPMTs.AutoSize = True
        Me.chkDoBILLPMTs.BackColor = System.Drawing.SystemColors.Control
        Me.chkDoBILLPMTs.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDoBILLPMTs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoBILLPMTs.Location = New System.Drawing.Point(7, 200)
        Me.chkDoBILLPMTs.Name = "chkDoBILLPMTs"
        Me.chkDoBILLPMTs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoBILLPMTs.Size = New System.Drawing.Size(89, 18)
        Me.chkDoBILLPMTs.TabIndex = 89
        Me.chkDoBILLPMTs.Tag = "chkDoBILLPMTs"
        Me.chkDoBILLPMTs.Text = "Bill Payments"
        Me.chkDoBILLPMTs.UseVisualStyleBackColor = False
        Me.chkDoBILLPMTs.Visible = False
        Me.chkDoSalesOrders.AutoSize = True
        Me.chkDoSalesOrders.BackColor = System.Drawing.SystemColors.Control
        Me.chkDoSalesOrders.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDoSalesOrders.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoSalesOrders.Location = New System.Drawing.Point(48, 64)
        Me.chkDoSalesOrders.Name = "chkDoSalesOrders"
        Me.chkDoSalesOrders.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoSalesOrders.Size = New System.Drawing.Size(90, 18)
        Me.chkDoSalesOrders.TabIndex = 88
        Me.chkDoSalesOrders.Tag = "chkDoSalesOrders"
        Me.chkDoSalesOrders.Text = "Sales Orders"
        Me.chkDoSalesOrders.UseVisualStyleBackColor = False
        Me.chkDoSalesOrders.Visible = False
        Me.chkDoChecks.AutoSize = True
        Me.chkDoChecks.BackColor = System.Drawing.SystemColors.Control
        Me.chkDoChecks.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDoChecks.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoChecks.Location = New System.Drawing.Point(8, 136)
        Me.chkDoChecks.Name = "chkDoChecks"
        Me.chkDoChecks.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoChecks.Size = New System.Drawing.Size(62, 18)
        Me.chkDoChecks.TabIndex = 87
        Me.chkDoChecks.Tag = "chkDoChecks"
        Me.chkDoChecks.Text = "Checks"
        Me.chkDoChecks.UseVisualStyleBackColor = False
        Me.chkDoReceivePayments.AutoSize = True
        Me.chkDoReceivePayments.BackColor = System.Drawing.SystemColors.Control
        Me.chkDoReceivePayments.Checked = True
        Me.chkDoReceivePayments.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDoReceivePayments.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDoReceivePayments.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoReceivePayments.Location = New System.Drawing.Point(8, 104)
        Me.chkDoReceivePayments.Name = "chkDoReceivePayments"
        Me.chkDoReceivePayments.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoReceivePayments.Size = New System.Drawing.Size(122, 18)
        Me.chkDoReceivePayments.TabIndex = 86
        Me.chkDoReceivePayments.Tag = "chkDoReceivePayments"
        Me.chkDoReceivePayments.Text = "Customer Payments"
        Me.chkDoReceivePayments.UseVisualStyleBackColor = False
        Me.chkDoSalesReceipts.AutoSize = True
        Me.chkDoSalesReceipts.BackColor = System.Drawing.SystemColors.Control
        Me.chkDoSalesReceipts.Checked = True
        Me.chkDoSalesReceipts.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDoSalesReceipts.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDoSalesReceipts.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoSalesReceipts.Location = New System.Drawing.Point(8, 32)
        Me.chkDoSalesReceipts.Name = "chkDoSalesReceipts"
        Me.chkDoSalesReceipts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoSalesReceipts.Size = New System.Drawing.Size(134, 18)
        Me.chkDoSalesReceipts.TabIndex = 85
        Me.chkDoSalesReceipts.Tag = "chkDoSalesReceipts"
        Me.chkDoSalesReceipts.Text = "Sales (Cash) Receipts"
        Me.ToolTip1.SetToolTip(chkDoSalesReceipts, "Sales Receipts also known as Cash Sales")

        Me.chkDoSalesReceipts.UseVisualStyleBackColor = False
        Me.chkDoCreditMemos.AutoSize = True
        Me.chkDoCreditMemos.BackColor = System.Drawing.SystemColors.Control
        Me.chkDoCreditMemos.Checked = True
        Me.chkDoCreditMemos.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDoCreditMemos.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDoCreditMemos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoCreditMemos.Location = New System.Drawing.Point(8, 88)
        Me.chkDoCreditMemos.Name = "chkDoCreditMemos"
        Me.chkDoCreditMemos.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoCreditMemos.Size = New System.Drawing.Size(91, 18)
        Me.chkDoCreditMemos.TabIndex = 84
        Me.chkDoCreditMemos.Tag = "chkDoCreditMemos"
        Me.chkDoCreditMemos.Text = "Credit Memos"
        Me.chkDoCreditMemos.UseVisualStyleBackColor = False
        Me.chkDoInvoices.AutoSize = True
        Me.chkDoInvoices.BackColor = System.Drawing.SystemColors.Control
        Me.chkDoInvoices.Checked = True
        Me.chkDoInvoices.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDoInvoices.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDoInvoices.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoInvoices.Location = New System.Drawing.Point(8, 16)
        Me.chkDoInvoices.Name = "chkDoInvoices"
        Me.chkDoInvoices.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoInvoices.Size = New System.Drawing.Size(66, 18)
        Me.chkDoInvoices.TabIndex = 83
        Me.chkDoInvoices.Tag = "chkDoInvoices"
        Me.chkDoInvoices.Text = "Invoices"
        Me.chkDoInvoices.UseVisualStyleBackColor = False
        Me.chkDoJournals.AutoSize = True
        Me.chkDoJournals.BackColor = System.Drawing.SystemColors.Control
        Me.chkDoJournals.Checked = True
        Me.chkDoJournals.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDoJournals.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDoJournals.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoJournals.Location = New System.Drawing.Point(8, 264)
        Me.chkDoJournals.Name = "chkDoJournals"
        Me.chkDoJournals.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoJournals.Size = New System.Drawing.Size(67, 18)
        Me.chkDoJournals.TabIndex = 82
        Me.chkDoJournals.Tag = "chkDoJournals"
        Me.chkDoJournals.Text = "Journals"
        Me.chkDoJournals.UseVisualStyleBackColor = False
        Me.chkDoAllTrans.AutoSize = True
        Me.chkDoAllTrans.BackColor = System.Drawing.SystemColors.Control
        Me.chkDoAllTrans.Checked = True
        Me.chkDoAllTrans.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDoAllTrans.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDoAllTrans.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoAllTrans.Location = New System.Drawing.Point(8, 320)
        Me.chkDoAllTrans.Name = "chkDoAllTrans"
        Me.chkDoAllTrans.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoAllTrans.Size = New System.Drawing.Size(163, 18)
        Me.chkDoAllTrans.TabIndex = 81
        Me.chkDoAllTrans.Tag = "chkDoAllTrans"
        Me.chkDoAllTrans.Text = "All Supported Trans (above)"
        Me.chkDoAllTrans.UseVisualStyleBackColor = False
        Me.chkDoCreditCardCredits.AutoSize = True
        Me.chkDoCreditCardCredits.BackColor = System.Drawing.SystemColors.Control
        Me.chkDoCreditCardCredits.Enabled = False
        Me.chkDoCreditCardCredits.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDoCreditCardCredits.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoCreditCardCredits.Location = New System.Drawing.Point(57, 230)
        Me.chkDoCreditCardCredits.Name = "chkDoCreditCardCredits"
        Me.chkDoCreditCardCredits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoCreditCardCredits.Size = New System.Drawing.Size(117, 18)
        Me.chkDoCreditCardCredits.TabIndex = 80
        Me.chkDoCreditCardCredits.Tag = "chkDoCreditCardCredits"
        Me.chkDoCreditCardCredits.Text = "Credit Card Credits"
        Me.chkDoCreditCardCredits.UseVisualStyleBackColor = False
        Me.chkDoCreditCardCredits.Visible = False
        Me.chkItemReceipt.AutoSize = True
        Me.chkItemReceipt.BackColor = System.Drawing.SystemColors.Control
        Me.chkItemReceipt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkItemReceipt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkItemReceipt.Location = New System.Drawing.Point(57, 152)
        Me.chkItemReceipt.Name = "chkItemReceipt"
        Me.chkItemReceipt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkItemReceipt.Size = New System.Drawing.Size(81, 18)
        Me.chkItemReceipt.TabIndex = 79
        Me.chkItemReceipt.Tag = "chkItemReceipt"
        Me.chkItemReceipt.Text = "ItemReceipt"
        Me.ToolTip1.SetToolTip(chkItemReceipt, "(For Testing Only)")

        Me.chkItemReceipt.UseVisualStyleBackColor = False
        Me.chkItemReceipt.Visible = False
        Me.fraUnattended.BackColor = System.Drawing.SystemColors.Control
        Me.fraUnattended.Controls.Add(Me.cmdUserQBCurr)
        Me.fraUnattended.Controls.Add(Me.chkAllowUnattended)
        Me.fraUnattended.Controls.Add(Me.cmdBrowseQB)
        Me.fraUnattended.Controls.Add(Me.txtQBFn)
        Me.fraUnattended.Controls.Add(Me.optCheckAccntUseAPI)
        Me.fraUnattended.Controls.Add(Me.optCheckAccntUseExportFile)
        Me.fraUnattended.Controls.Add(Me.txtQBPth)
        Me.fraUnattended.Controls.Add(Me._lbl_18)
        Me.fraUnattended.Controls.Add(Me._lbl_16)
        Me.fraUnattended.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraUnattended.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraUnattended.Location = New System.Drawing.Point(17, 181)
        Me.fraUnattended.Name = "fraUnattended"
        Me.fraUnattended.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraUnattended.Size = New System.Drawing.Size(601, 201)
        Me.fraUnattended.TabIndex = 8
        Me.fraUnattended.TabStop = False
        Me.fraUnattended.Text = "Unattended Mode - QuickBooks Location"
        Me.ToolTip1.SetToolTip(fraUnattended, "Allow import while QuickBooks is down (Gold Edition)")
        Me.fraUnattended.Visible = False
        Me.cmdUserQBCurr.AutoSize = True
        Me.cmdUserQBCurr.BackColor = System.Drawing.SystemColors.ControlDark
        Me.cmdUserQBCurr.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUserQBCurr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUserQBCurr.Location = New System.Drawing.Point(381, 19)
        Me.cmdUserQBCurr.Name = "cmdUserQBCurr"
        Me.cmdUserQBCurr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUserQBCurr.Size = New System.Drawing.Size(156, 38)
        Me.cmdUserQBCurr.TabIndex = 231
        Me.cmdUserQBCurr.Text = "Use current opened" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "QuickBooks company file"
        Me.cmdUserQBCurr.UseVisualStyleBackColor = False
        Me.cmdUserQBCurr.Visible = False
        Me.chkAllowUnattended.BackColor = System.Drawing.SystemColors.Control
        Me.chkAllowUnattended.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAllowUnattended.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAllowUnattended.Location = New System.Drawing.Point(16, 136)
        Me.chkAllowUnattended.Name = "chkAllowUnattended"
        Me.chkAllowUnattended.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAllowUnattended.Size = New System.Drawing.Size(225, 17)
        Me.chkAllowUnattended.TabIndex = 16
        Me.chkAllowUnattended.Tag = "chkAllowUnattended"
        Me.chkAllowUnattended.Text = "Allow Unattended Access to QuickBooks"
        Me.ToolTip1.SetToolTip(chkAllowUnattended, "Allow Unattended Mode to QuickBooks (Gold Edition or better)")

        Me.chkAllowUnattended.UseVisualStyleBackColor = False
        Me.chkAllowUnattended.Visible = False
        Me.cmdBrowseQB.BackColor = System.Drawing.SystemColors.ControlDark
        Me.cmdBrowseQB.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseQB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowseQB.Location = New System.Drawing.Point(266, 17)
        Me.cmdBrowseQB.Name = "cmdBrowseQB"
        Me.cmdBrowseQB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBrowseQB.Size = New System.Drawing.Size(95, 40)
        Me.cmdBrowseQB.TabIndex = 13
        Me.cmdBrowseQB.Text = "Browse..."
        Me.cmdBrowseQB.UseVisualStyleBackColor = False
        Me.cmdBrowseQB.Visible = False
        Me.txtQBFn.AcceptsReturn = True
        Me.txtQBFn.BackColor = System.Drawing.SystemColors.Window
        Me.txtQBFn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQBFn.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtQBFn.Location = New System.Drawing.Point(16, 56)
        Me.txtQBFn.MaxLength = 0
        Me.txtQBFn.Name = "txtQBFn"
        Me.txtQBFn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtQBFn.Size = New System.Drawing.Size(513, 20)
        Me.txtQBFn.TabIndex = 12
        Me.txtQBFn.Tag = "txtQBFn"
        Me.ToolTip1.SetToolTip(txtQBFn, "QuickBooks Company File Name")
        Me.txtQBFn.Visible = False
        Me.optCheckAccntUseAPI.BackColor = System.Drawing.SystemColors.Control
        Me.optCheckAccntUseAPI.Checked = True
        Me.optCheckAccntUseAPI.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCheckAccntUseAPI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCheckAccntUseAPI.Location = New System.Drawing.Point(136, 16)
        Me.optCheckAccntUseAPI.Name = "optCheckAccntUseAPI"
        Me.optCheckAccntUseAPI.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCheckAccntUseAPI.Size = New System.Drawing.Size(153, 17)
        Me.optCheckAccntUseAPI.TabIndex = 11
        Me.optCheckAccntUseAPI.TabStop = True
        Me.optCheckAccntUseAPI.Tag = "optCheckAccntUseAPI"
        Me.optCheckAccntUseAPI.Text = "Use API"
        Me.optCheckAccntUseAPI.UseVisualStyleBackColor = False
        Me.optCheckAccntUseAPI.Visible = False
        Me.optCheckAccntUseExportFile.BackColor = System.Drawing.SystemColors.Control
        Me.optCheckAccntUseExportFile.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCheckAccntUseExportFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCheckAccntUseExportFile.Location = New System.Drawing.Point(8, 16)
        Me.optCheckAccntUseExportFile.Name = "optCheckAccntUseExportFile"
        Me.optCheckAccntUseExportFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCheckAccntUseExportFile.Size = New System.Drawing.Size(105, 17)
        Me.optCheckAccntUseExportFile.TabIndex = 10
        Me.optCheckAccntUseExportFile.TabStop = True
        Me.optCheckAccntUseExportFile.Tag = "optCheckAccntUseExportFile"
        Me.optCheckAccntUseExportFile.Text = "Use Export File"
        Me.optCheckAccntUseExportFile.UseVisualStyleBackColor = False
        Me.optCheckAccntUseExportFile.Visible = False
        Me.txtQBPth.AcceptsReturn = True
        Me.txtQBPth.BackColor = System.Drawing.SystemColors.Window
        Me.txtQBPth.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQBPth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtQBPth.Location = New System.Drawing.Point(16, 96)
        Me.txtQBPth.MaxLength = 0
        Me.txtQBPth.Name = "txtQBPth"
        Me.txtQBPth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtQBPth.Size = New System.Drawing.Size(513, 20)
        Me.txtQBPth.TabIndex = 9
        Me.txtQBPth.Tag = "txtQBPth"
        Me.ToolTip1.SetToolTip(txtQBPth, "Full file name (path and file name) (Gold Edition)")
        Me.txtQBPth.Visible = False
        Me._lbl_18.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_18.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_18.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_18.Location = New System.Drawing.Point(16, 40)
        Me._lbl_18.Name = "_lbl_18"
        Me._lbl_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_18.Size = New System.Drawing.Size(201, 17)
        Me._lbl_18.TabIndex = 15
        Me._lbl_18.Text = "QuickBooks Company File Name"
        Me._lbl_18.Visible = False
        Me._lbl_16.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_16.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_16.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_16.Location = New System.Drawing.Point(16, 80)
        Me._lbl_16.Name = "_lbl_16"
        Me._lbl_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_16.Size = New System.Drawing.Size(113, 17)
        Me._lbl_16.TabIndex = 14
        Me._lbl_16.Text = "QuickBooks Path"
        Me._lbl_16.Visible = False
        Me.chkDisconnectQBAsClose.AutoSize = True
        Me.chkDisconnectQBAsClose.BackColor = System.Drawing.SystemColors.Control
        Me.chkDisconnectQBAsClose.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDisconnectQBAsClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDisconnectQBAsClose.Location = New System.Drawing.Point(17, 62)
        Me.chkDisconnectQBAsClose.Name = "chkDisconnectQBAsClose"
        Me.chkDisconnectQBAsClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDisconnectQBAsClose.Size = New System.Drawing.Size(356, 18)
        Me.chkDisconnectQBAsClose.TabIndex = 232
        Me.chkDisconnectQBAsClose.Tag = "chkDisconnectQBAsClose"
        Me.chkDisconnectQBAsClose.Text = "Disconnect QuickBooks when QuickBooks or this program is closed "
        Me.ToolTip1.SetToolTip(chkDisconnectQBAsClose, "Will Disconnect from QuickBooks when program closes. This will require re-authori" &
        "zation via the QuickBooks Admin user (Diamond Edition or Better)")

        Me.chkDisconnectQBAsClose.UseVisualStyleBackColor = False
        Me.chkFileMappingEnabled.BackColor = System.Drawing.SystemColors.Control
        Me.chkFileMappingEnabled.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFileMappingEnabled.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFileMappingEnabled.Location = New System.Drawing.Point(17, 17)
        Me.chkFileMappingEnabled.Name = "chkFileMappingEnabled"
        Me.chkFileMappingEnabled.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkFileMappingEnabled.Size = New System.Drawing.Size(457, 17)
        Me.chkFileMappingEnabled.TabIndex = 227
        Me.chkFileMappingEnabled.Tag = "chkFileMappingEnabled"
        Me.chkFileMappingEnabled.Text = "Enable Diamond file Mapping for multiple Company folders using the File Map file " &
        "below"
        Me.ToolTip1.SetToolTip(chkFileMappingEnabled, "IIF File Names are mapped to QBW files (Diamond Edition or Better)")

        Me.chkFileMappingEnabled.UseVisualStyleBackColor = False
        Me.txtFileMappingFFn.AcceptsReturn = True
        Me.txtFileMappingFFn.BackColor = System.Drawing.SystemColors.Window
        Me.txtFileMappingFFn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileMappingFFn.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileMappingFFn.Location = New System.Drawing.Point(17, 33)
        Me.txtFileMappingFFn.MaxLength = 0
        Me.txtFileMappingFFn.Name = "txtFileMappingFFn"
        Me.txtFileMappingFFn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFileMappingFFn.Size = New System.Drawing.Size(505, 20)
        Me.txtFileMappingFFn.TabIndex = 226
        Me.txtFileMappingFFn.Tag = "txtFileMappingFFn"
        Me.txtFileMappingFFn.Text = "Companies.tdt"
        Me.ToolTip1.SetToolTip(txtFileMappingFFn, "(Diamond Edition or Better)")
        Me.chkClipboardDisabled.AutoSize = True
        Me.chkClipboardDisabled.BackColor = System.Drawing.SystemColors.Control
        Me.chkClipboardDisabled.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkClipboardDisabled.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkClipboardDisabled.Location = New System.Drawing.Point(16, 88)
        Me.chkClipboardDisabled.Name = "chkClipboardDisabled"
        Me.chkClipboardDisabled.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkClipboardDisabled.Size = New System.Drawing.Size(115, 18)
        Me.chkClipboardDisabled.TabIndex = 254
        Me.chkClipboardDisabled.Tag = "chkClipboardDisabled"
        Me.chkClipboardDisabled.Text = "Clipboard Disabled"
        Me.ToolTip1.SetToolTip(chkClipboardDisabled, "Turn off use of clipboard for saving names during import.  If you work while impo" &
        "rting this can disrupt the copying / pasting that you might do.")

        Me.chkClipboardDisabled.UseVisualStyleBackColor = False
        Me.chkReverseDates.AutoSize = True
        Me.chkReverseDates.BackColor = System.Drawing.SystemColors.Control
        Me.chkReverseDates.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReverseDates.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkReverseDates.Location = New System.Drawing.Point(16, 33)
        Me.chkReverseDates.Name = "chkReverseDates"
        Me.chkReverseDates.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkReverseDates.Size = New System.Drawing.Size(98, 18)
        Me.chkReverseDates.TabIndex = 253
        Me.chkReverseDates.Tag = "chkReverseDates"
        Me.chkReverseDates.Text = "Reverse Dates"
        Me.ToolTip1.SetToolTip(chkReverseDates, "Switch MM and DD if correct dates are check.  Will also reverse dates based on th" &
        "e Windows Date format.")

        Me.chkReverseDates.UseVisualStyleBackColor = False
        Me.optDispRenameFileDont.AutoSize = True
        Me.optDispRenameFileDont.BackColor = System.Drawing.SystemColors.Control
        Me.optDispRenameFileDont.Checked = True
        Me.optDispRenameFileDont.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDispRenameFileDont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDispRenameFileDont.Location = New System.Drawing.Point(6, 40)
        Me.optDispRenameFileDont.Name = "optDispRenameFileDont"
        Me.optDispRenameFileDont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDispRenameFileDont.Size = New System.Drawing.Size(110, 18)
        Me.optDispRenameFileDont.TabIndex = 245
        Me.optDispRenameFileDont.TabStop = True
        Me.optDispRenameFileDont.Tag = "optDispRenameFileDont"
        Me.optDispRenameFileDont.Text = "Don't Do Anything"
        Me.ToolTip1.SetToolTip(optDispRenameFileDont, "After Import Don't Rename File")

        Me.optDispRenameFileDont.UseVisualStyleBackColor = False
        Me.optDispRenameFile.AutoSize = True
        Me.optDispRenameFile.BackColor = System.Drawing.SystemColors.Control
        Me.optDispRenameFile.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDispRenameFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDispRenameFile.Location = New System.Drawing.Point(6, 56)
        Me.optDispRenameFile.Name = "optDispRenameFile"
        Me.optDispRenameFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDispRenameFile.Size = New System.Drawing.Size(157, 18)
        Me.optDispRenameFile.TabIndex = 244
        Me.optDispRenameFile.TabStop = True
        Me.optDispRenameFile.Tag = "optDispRenameFile"
        Me.optDispRenameFile.Text = "Rename to name_date_time"
        Me.ToolTip1.SetToolTip(optDispRenameFile, "To OldName_yyyymmdd_hhmmss")
        Me.optDispRenameFile.UseVisualStyleBackColor = False

        Me.chkLogChanges.AutoSize = True
        Me.chkLogChanges.BackColor = System.Drawing.SystemColors.Control
        Me.chkLogChanges.Checked = True
        Me.chkLogChanges.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLogChanges.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLogChanges.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLogChanges.Location = New System.Drawing.Point(16, 212)
        Me.chkLogChanges.Name = "chkLogChanges"
        Me.chkLogChanges.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLogChanges.Size = New System.Drawing.Size(90, 18)
        Me.chkLogChanges.TabIndex = 224
        Me.chkLogChanges.Tag = "chkLogChanges"
        Me.chkLogChanges.Text = "Log Changes"
        Me.ToolTip1.SetToolTip(chkLogChanges, "Log additions or other list changes (Silver Edition or Better)")

        Me.chkLogChanges.UseVisualStyleBackColor = False
        Me.chkLogTransactions.AutoSize = True
        Me.chkLogTransactions.BackColor = System.Drawing.SystemColors.Control
        Me.chkLogTransactions.Checked = True
        Me.chkLogTransactions.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLogTransactions.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLogTransactions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLogTransactions.Location = New System.Drawing.Point(16, 228)
        Me.chkLogTransactions.Name = "chkLogTransactions"
        Me.chkLogTransactions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLogTransactions.Size = New System.Drawing.Size(110, 18)
        Me.chkLogTransactions.TabIndex = 223
        Me.chkLogTransactions.Tag = "chkLogTransactions"
        Me.chkLogTransactions.Text = "Log Transactions"
        Me.ToolTip1.SetToolTip(chkLogTransactions, "Log Transaction Details (Silver Edition or Better")
        Me.chkLogTransactions.UseVisualStyleBackColor = False
        Me.txtFolderMonitoringSecs.AcceptsReturn = True
        Me.txtFolderMonitoringSecs.BackColor = System.Drawing.SystemColors.Window
        Me.txtFolderMonitoringSecs.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFolderMonitoringSecs.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFolderMonitoringSecs.Location = New System.Drawing.Point(192, 32)
        Me.txtFolderMonitoringSecs.MaxLength = 0
        Me.txtFolderMonitoringSecs.Name = "txtFolderMonitoringSecs"
        Me.txtFolderMonitoringSecs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFolderMonitoringSecs.Size = New System.Drawing.Size(49, 20)
        Me.txtFolderMonitoringSecs.TabIndex = 208
        Me.txtFolderMonitoringSecs.Tag = "txtFolderMonitoringSecs"
        Me.txtFolderMonitoringSecs.Text = "600"
        Me.ToolTip1.SetToolTip(txtFolderMonitoringSecs, "Seconds betwen monitor checks - Use 0 for Instant Montior - as soon as a file with" &
        " the specified criteria is created.  (Gold Edition or Better) ")
        Me.chkFolderMonitoringActive.AutoSize = True
        Me.chkFolderMonitoringActive.BackColor = System.Drawing.SystemColors.Control
        Me.chkFolderMonitoringActive.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFolderMonitoringActive.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFolderMonitoringActive.Location = New System.Drawing.Point(16, 16)
        Me.chkFolderMonitoringActive.Name = "chkFolderMonitoringActive"
        Me.chkFolderMonitoringActive.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkFolderMonitoringActive.Size = New System.Drawing.Size(57, 18)
        Me.chkFolderMonitoringActive.TabIndex = 207
        Me.chkFolderMonitoringActive.Tag = "chkFolderMonitoringActive"
        Me.chkFolderMonitoringActive.Text = "Active"
        Me.ToolTip1.SetToolTip(chkFolderMonitoringActive, "Activate Folder Monitoring - Monitoring must be started from the File Menu (Gold " &
        "Edition or Better)")

        Me.chkFolderMonitoringActive.UseVisualStyleBackColor = False
        Me.Frame13.BackColor = System.Drawing.SystemColors.Control
        Me.Frame13.Controls.Add(Me._chkIgnoreColumnCopy_7)
        Me.Frame13.Controls.Add(Me._chkIgnoreColumnCopy_6)
        Me.Frame13.Controls.Add(Me._chkIgnoreColumnCopy_5)
        Me.Frame13.Controls.Add(Me._chkIgnoreColumnCopy_4)
        Me.Frame13.Controls.Add(Me._chkIgnoreColumnCopy_3)
        Me.Frame13.Controls.Add(Me._chkIgnoreColumnCopy_2)
        Me.Frame13.Controls.Add(Me._chkIgnoreColumnCopy_1)
        Me.Frame13.Controls.Add(Me._chkIgnoreColumnCopy_0)
        Me.Frame13.Controls.Add(Me.Label26)
        Me.Frame13.Controls.Add(Me.Label23)
        Me.Frame13.Controls.Add(Me.Label22)
        Me.Frame13.Controls.Add(Me._cboRepaceColumn_7)
        Me.Frame13.Controls.Add(Me._cboIgnoreColumn_7)
        Me.Frame13.Controls.Add(Me._cboRepaceColumn_6)
        Me.Frame13.Controls.Add(Me._cboIgnoreColumnType_7)
        Me.Frame13.Controls.Add(Me._cboRepaceColumn_5)
        Me.Frame13.Controls.Add(Me._cboIgnoreColumn_6)
        Me.Frame13.Controls.Add(Me._cboRepaceColumn_4)
        Me.Frame13.Controls.Add(Me._cboIgnoreColumnType_6)
        Me.Frame13.Controls.Add(Me._cboRepaceColumn_3)
        Me.Frame13.Controls.Add(Me._cboIgnoreColumn_5)
        Me.Frame13.Controls.Add(Me._cboRepaceColumn_2)
        Me.Frame13.Controls.Add(Me._cboIgnoreColumnType_5)
        Me.Frame13.Controls.Add(Me._cboRepaceColumn_1)
        Me.Frame13.Controls.Add(Me._cboIgnoreColumn_4)
        Me.Frame13.Controls.Add(Me._cboRepaceColumn_0)
        Me.Frame13.Controls.Add(Me._cboIgnoreColumnType_4)
        Me.Frame13.Controls.Add(Me._cboIgnoreColumn_3)
        Me.Frame13.Controls.Add(Me._cboIgnoreColumnType_3)
        Me.Frame13.Controls.Add(Me._cboIgnoreColumn_2)
        Me.Frame13.Controls.Add(Me._cboIgnoreColumnType_2)
        Me.Frame13.Controls.Add(Me._cboIgnoreColumn_1)
        Me.Frame13.Controls.Add(Me._cboIgnoreColumnType_1)
        Me.Frame13.Controls.Add(Me._chkIgnoreColumn_7)
        Me.Frame13.Controls.Add(Me._chkIgnoreColumn_6)
        Me.Frame13.Controls.Add(Me._chkIgnoreColumn_5)
        Me.Frame13.Controls.Add(Me._chkIgnoreColumn_4)
        Me.Frame13.Controls.Add(Me._chkIgnoreColumn_3)
        Me.Frame13.Controls.Add(Me._chkIgnoreColumn_2)
        Me.Frame13.Controls.Add(Me._chkIgnoreColumn_1)
        Me.Frame13.Controls.Add(Me._chkIgnoreColumn_0)
        Me.Frame13.Controls.Add(Me._cboIgnoreColumnType_0)
        Me.Frame13.Controls.Add(Me._cboIgnoreColumn_0)
        Me.Frame13.Controls.Add(Me._lbl_23)
        Me.Frame13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame13.Location = New System.Drawing.Point(6, 0)
        Me.Frame13.Name = "Frame13"
        Me.Frame13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame13.Size = New System.Drawing.Size(457, 292)
        Me.Frame13.TabIndex = 127
        Me.Frame13.TabStop = False
        Me.Frame13.Text = "Ignore/Replace these columns headings - Gold Edition or Better"
        Me.ToolTip1.SetToolTip(Frame13, "Ignore/Replace these column headings - (Gold Edition or Better)")
        Me._chkIgnoreColumnCopy_7.BackColor = System.Drawing.SystemColors.Control
        Me._chkIgnoreColumnCopy_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkIgnoreColumnCopy_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkIgnoreColumnCopy_7.Location = New System.Drawing.Point(406, 203)
        Me._chkIgnoreColumnCopy_7.Name = "_chkIgnoreColumnCopy_7"
        Me._chkIgnoreColumnCopy_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkIgnoreColumnCopy_7.Size = New System.Drawing.Size(17, 17)
        Me._chkIgnoreColumnCopy_7.TabIndex = 194
        Me._chkIgnoreColumnCopy_7.Tag = "chkIgnoreColumnCopy"
        Me._chkIgnoreColumnCopy_7.Text = "chkIgnoreColumnCopy"
        Me.ToolTip1.SetToolTip(_chkIgnoreColumnCopy_7, "Do a COPY not a REPLACE (Gold Edition or Better)")

        Me._chkIgnoreColumnCopy_7.UseVisualStyleBackColor = False
        Me._chkIgnoreColumnCopy_6.BackColor = System.Drawing.SystemColors.Control
        Me._chkIgnoreColumnCopy_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkIgnoreColumnCopy_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkIgnoreColumnCopy_6.Location = New System.Drawing.Point(406, 180)
        Me._chkIgnoreColumnCopy_6.Name = "_chkIgnoreColumnCopy_6"
        Me._chkIgnoreColumnCopy_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkIgnoreColumnCopy_6.Size = New System.Drawing.Size(17, 17)
        Me._chkIgnoreColumnCopy_6.TabIndex = 193
        Me._chkIgnoreColumnCopy_6.Tag = "chkIgnoreColumnCopy"
        Me._chkIgnoreColumnCopy_6.Text = "chkIgnoreColumnCopy"
        Me.ToolTip1.SetToolTip(_chkIgnoreColumnCopy_6, "Do a COPY not a REPLACE (Gold Edition or Better)")

        Me._chkIgnoreColumnCopy_6.UseVisualStyleBackColor = False
        Me._chkIgnoreColumnCopy_5.BackColor = System.Drawing.SystemColors.Control
        Me._chkIgnoreColumnCopy_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkIgnoreColumnCopy_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkIgnoreColumnCopy_5.Location = New System.Drawing.Point(406, 152)
        Me._chkIgnoreColumnCopy_5.Name = "_chkIgnoreColumnCopy_5"
        Me._chkIgnoreColumnCopy_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkIgnoreColumnCopy_5.Size = New System.Drawing.Size(17, 17)
        Me._chkIgnoreColumnCopy_5.TabIndex = 192
        Me._chkIgnoreColumnCopy_5.Tag = "chkIgnoreColumnCopy"
        Me._chkIgnoreColumnCopy_5.Text = "chkIgnoreColumnCopy"
        Me.ToolTip1.SetToolTip(_chkIgnoreColumnCopy_5, "Do a COPY not a REPLACE (Gold Edition or Better)")

        Me._chkIgnoreColumnCopy_5.UseVisualStyleBackColor = False
        Me._chkIgnoreColumnCopy_4.BackColor = System.Drawing.SystemColors.Control
        Me._chkIgnoreColumnCopy_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkIgnoreColumnCopy_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkIgnoreColumnCopy_4.Location = New System.Drawing.Point(406, 129)
        Me._chkIgnoreColumnCopy_4.Name = "_chkIgnoreColumnCopy_4"
        Me._chkIgnoreColumnCopy_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkIgnoreColumnCopy_4.Size = New System.Drawing.Size(17, 17)
        Me._chkIgnoreColumnCopy_4.TabIndex = 191
        Me._chkIgnoreColumnCopy_4.Tag = "chkIgnoreColumnCopy"
        Me._chkIgnoreColumnCopy_4.Text = "chkIgnoreColumnCopy"
        Me.ToolTip1.SetToolTip(_chkIgnoreColumnCopy_4, "Do a COPY not a REPLACE (Gold Edition or Better)")

        Me._chkIgnoreColumnCopy_4.UseVisualStyleBackColor = False
        Me._chkIgnoreColumnCopy_3.BackColor = System.Drawing.SystemColors.Control
        Me._chkIgnoreColumnCopy_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkIgnoreColumnCopy_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkIgnoreColumnCopy_3.Location = New System.Drawing.Point(406, 101)
        Me._chkIgnoreColumnCopy_3.Name = "_chkIgnoreColumnCopy_3"
        Me._chkIgnoreColumnCopy_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkIgnoreColumnCopy_3.Size = New System.Drawing.Size(17, 17)
        Me._chkIgnoreColumnCopy_3.TabIndex = 190
        Me._chkIgnoreColumnCopy_3.Tag = "chkIgnoreColumnCopy"
        Me._chkIgnoreColumnCopy_3.Text = "chkIgnoreColumnCopy"
        Me.ToolTip1.SetToolTip(_chkIgnoreColumnCopy_3, "Do a COPY not a REPLACE (Gold Edition or Better)")

        Me._chkIgnoreColumnCopy_3.UseVisualStyleBackColor = False
        Me._chkIgnoreColumnCopy_2.BackColor = System.Drawing.SystemColors.Control
        Me._chkIgnoreColumnCopy_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkIgnoreColumnCopy_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkIgnoreColumnCopy_2.Location = New System.Drawing.Point(406, 78)
        Me._chkIgnoreColumnCopy_2.Name = "_chkIgnoreColumnCopy_2"
        Me._chkIgnoreColumnCopy_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkIgnoreColumnCopy_2.Size = New System.Drawing.Size(17, 17)
        Me._chkIgnoreColumnCopy_2.TabIndex = 189
        Me._chkIgnoreColumnCopy_2.Tag = "chkIgnoreColumnCopy"
        Me._chkIgnoreColumnCopy_2.Text = "chkIgnoreColumnCopy"
        Me.ToolTip1.SetToolTip(_chkIgnoreColumnCopy_2, "Do a COPY not a REPLACE (Gold Edition or Better)")

        Me._chkIgnoreColumnCopy_2.UseVisualStyleBackColor = False
        Me._chkIgnoreColumnCopy_1.BackColor = System.Drawing.SystemColors.Control
        Me._chkIgnoreColumnCopy_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkIgnoreColumnCopy_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkIgnoreColumnCopy_1.Location = New System.Drawing.Point(406, 53)
        Me._chkIgnoreColumnCopy_1.Name = "_chkIgnoreColumnCopy_1"
        Me._chkIgnoreColumnCopy_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkIgnoreColumnCopy_1.Size = New System.Drawing.Size(17, 17)
        Me._chkIgnoreColumnCopy_1.TabIndex = 188
        Me._chkIgnoreColumnCopy_1.Tag = "chkIgnoreColumnCopy"
        Me._chkIgnoreColumnCopy_1.Text = "chkIgnoreColumnCopy"
        Me.ToolTip1.SetToolTip(_chkIgnoreColumnCopy_1, "Do a COPY not a REPLACE (Gold Edition or Better)")

        Me._chkIgnoreColumnCopy_1.UseVisualStyleBackColor = False
        Me._chkIgnoreColumnCopy_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkIgnoreColumnCopy_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkIgnoreColumnCopy_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkIgnoreColumnCopy_0.Location = New System.Drawing.Point(406, 30)
        Me._chkIgnoreColumnCopy_0.Name = "_chkIgnoreColumnCopy_0"
        Me._chkIgnoreColumnCopy_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkIgnoreColumnCopy_0.Size = New System.Drawing.Size(17, 17)
        Me._chkIgnoreColumnCopy_0.TabIndex = 187
        Me._chkIgnoreColumnCopy_0.Tag = "chkIgnoreColumnCopy"
        Me._chkIgnoreColumnCopy_0.Text = "chkIgnoreColumnCopy"
        Me.ToolTip1.SetToolTip(_chkIgnoreColumnCopy_0, "Do a COPY not a REPLACE (Gold Edition or Better)")

        Me._chkIgnoreColumnCopy_0.UseVisualStyleBackColor = False
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(355, 15)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(101, 14)
        Me.Label26.TabIndex = 186
        Me.Label26.Text = "Copy Don't Replace"
        Me.Label23.BackColor = System.Drawing.SystemColors.Control
        Me.Label23.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(6, 227)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(462, 65)
        Me.Label23.TabIndex = 184
        Me.Label23.Text = "Ignore columns or if you specifiy Replace With" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "it will replace th" &
    "e column with the one you have in the " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Replace With."
        Me.ToolTip1.SetToolTip(Label23, "Typically used to replace the ACCNT with the INVITEM for old legacy IIF files wh" &
        "ere the  ACCNT is needed but not the INVITEM.")

        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.SystemColors.Control
        Me.Label22.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(271, 15)
        Me.Label22.Name = "Label22"
        Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label22.Size = New System.Drawing.Size(70, 14)
        Me.Label22.TabIndex = 183
        Me.Label22.Text = "Replace With"
        Me.ToolTip1.SetToolTip(Label22, "Heading in the ! IIF record.    Type of IIF records.")

        Me._cboRepaceColumn_7.BackColor = System.Drawing.SystemColors.Window
        Me._cboRepaceColumn_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboRepaceColumn_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboRepaceColumn_7.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboRepaceColumn_7.Location = New System.Drawing.Point(271, 200)
        Me._cboRepaceColumn_7.Name = "_cboRepaceColumn_7"
        Me._cboRepaceColumn_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboRepaceColumn_7.Size = New System.Drawing.Size(129, 22)
        Me._cboRepaceColumn_7.TabIndex = 182
        Me._cboRepaceColumn_7.Tag = "cboRepaceColumn"
        Me.ToolTip1.SetToolTip(_cboRepaceColumn_7, "Replace the column with this heading. The type is to the left.  (Gold Edition or B" &
        "etter)")

        Me._cboIgnoreColumn_7.BackColor = System.Drawing.SystemColors.Window
        Me._cboIgnoreColumn_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboIgnoreColumn_7.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboIgnoreColumn_7.Location = New System.Drawing.Point(16, 200)
        Me._cboIgnoreColumn_7.Name = "_cboIgnoreColumn_7"
        Me._cboIgnoreColumn_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboIgnoreColumn_7.Size = New System.Drawing.Size(129, 22)
        Me._cboIgnoreColumn_7.Sorted = True
        Me._cboIgnoreColumn_7.TabIndex = 174
        Me._cboIgnoreColumn_7.Tag = "cboIgnoreColumn"
        Me.ToolTip1.SetToolTip(_cboIgnoreColumn_7, "Ignore the column with this heading. The type is to the right.  (Gold Edition or B" &
        "etter)")

        Me._cboRepaceColumn_6.BackColor = System.Drawing.SystemColors.Window
        Me._cboRepaceColumn_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboRepaceColumn_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboRepaceColumn_6.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboRepaceColumn_6.Location = New System.Drawing.Point(271, 176)
        Me._cboRepaceColumn_6.Name = "_cboRepaceColumn_6"
        Me._cboRepaceColumn_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboRepaceColumn_6.Size = New System.Drawing.Size(129, 22)
        Me._cboRepaceColumn_6.TabIndex = 181
        Me._cboRepaceColumn_6.Tag = "cboRepaceColumn"
        Me.ToolTip1.SetToolTip(_cboRepaceColumn_6, "Replace the column with this heading. The type is to the left.  (Gold Edition or B" &
        "etter)")

        Me._cboIgnoreColumnType_7.BackColor = System.Drawing.SystemColors.Window
        Me._cboIgnoreColumnType_7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboIgnoreColumnType_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboIgnoreColumnType_7.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboIgnoreColumnType_7.Location = New System.Drawing.Point(152, 200)
        Me._cboIgnoreColumnType_7.Name = "_cboIgnoreColumnType_7"
        Me._cboIgnoreColumnType_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboIgnoreColumnType_7.Size = New System.Drawing.Size(81, 22)
        Me._cboIgnoreColumnType_7.TabIndex = 173
        Me._cboIgnoreColumnType_7.Tag = "cboIgnoreColumnType"
        Me.ToolTip1.SetToolTip(_cboIgnoreColumnType_7, "Ignore the column to the left. (Gold Edition or Better)")

        Me._cboRepaceColumn_5.BackColor = System.Drawing.SystemColors.Window
        Me._cboRepaceColumn_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboRepaceColumn_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboRepaceColumn_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboRepaceColumn_5.Location = New System.Drawing.Point(271, 152)
        Me._cboRepaceColumn_5.Name = "_cboRepaceColumn_5"
        Me._cboRepaceColumn_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboRepaceColumn_5.Size = New System.Drawing.Size(129, 22)
        Me._cboRepaceColumn_5.TabIndex = 180
        Me._cboRepaceColumn_5.Tag = "cboRepaceColumn"
        Me.ToolTip1.SetToolTip(_cboRepaceColumn_5, "Replace the column with this heading. The type is to the left.  (Gold Edition or B" &
        "etter)")

        Me._cboIgnoreColumn_6.BackColor = System.Drawing.SystemColors.Window
        Me._cboIgnoreColumn_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboIgnoreColumn_6.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboIgnoreColumn_6.Location = New System.Drawing.Point(16, 176)
        Me._cboIgnoreColumn_6.Name = "_cboIgnoreColumn_6"
        Me._cboIgnoreColumn_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboIgnoreColumn_6.Size = New System.Drawing.Size(129, 22)
        Me._cboIgnoreColumn_6.Sorted = True
        Me._cboIgnoreColumn_6.TabIndex = 172
        Me._cboIgnoreColumn_6.Tag = "cboIgnoreColumn"
        Me.ToolTip1.SetToolTip(_cboIgnoreColumn_6, "Ignore the column with this heading. The type is to the right.  (Gold Edition or B" &
        "etter)")

        Me._cboRepaceColumn_4.BackColor = System.Drawing.SystemColors.Window
        Me._cboRepaceColumn_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboRepaceColumn_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboRepaceColumn_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboRepaceColumn_4.Location = New System.Drawing.Point(271, 128)
        Me._cboRepaceColumn_4.Name = "_cboRepaceColumn_4"
        Me._cboRepaceColumn_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboRepaceColumn_4.Size = New System.Drawing.Size(129, 22)
        Me._cboRepaceColumn_4.TabIndex = 179
        Me._cboRepaceColumn_4.Tag = "cboRepaceColumn"
        Me.ToolTip1.SetToolTip(_cboRepaceColumn_4, "Replace the column with this heading. The type is to the left.  (Gold Edition or B" &
        "etter)")

        Me._cboIgnoreColumnType_6.BackColor = System.Drawing.SystemColors.Window
        Me._cboIgnoreColumnType_6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboIgnoreColumnType_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboIgnoreColumnType_6.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboIgnoreColumnType_6.Location = New System.Drawing.Point(152, 176)
        Me._cboIgnoreColumnType_6.Name = "_cboIgnoreColumnType_6"
        Me._cboIgnoreColumnType_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboIgnoreColumnType_6.Size = New System.Drawing.Size(81, 22)
        Me._cboIgnoreColumnType_6.TabIndex = 171
        Me._cboIgnoreColumnType_6.Tag = "cboIgnoreColumnType"
        Me.ToolTip1.SetToolTip(_cboIgnoreColumnType_6, "Ignore the column to the left. (Gold Edition or Better)")

        Me._cboRepaceColumn_3.BackColor = System.Drawing.SystemColors.Window
        Me._cboRepaceColumn_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboRepaceColumn_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboRepaceColumn_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboRepaceColumn_3.Location = New System.Drawing.Point(271, 101)
        Me._cboRepaceColumn_3.Name = "_cboRepaceColumn_3"
        Me._cboRepaceColumn_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboRepaceColumn_3.Size = New System.Drawing.Size(129, 22)
        Me._cboRepaceColumn_3.TabIndex = 178
        Me._cboRepaceColumn_3.Tag = "cboRepaceColumn"
        Me.ToolTip1.SetToolTip(_cboRepaceColumn_3, "Replace the column with this heading. The type is to the left.  (Gold Edition or B" &
        "etter)")

        Me._cboIgnoreColumn_5.BackColor = System.Drawing.SystemColors.Window
        Me._cboIgnoreColumn_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboIgnoreColumn_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboIgnoreColumn_5.Location = New System.Drawing.Point(16, 152)
        Me._cboIgnoreColumn_5.Name = "_cboIgnoreColumn_5"
        Me._cboIgnoreColumn_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboIgnoreColumn_5.Size = New System.Drawing.Size(129, 22)
        Me._cboIgnoreColumn_5.Sorted = True
        Me._cboIgnoreColumn_5.TabIndex = 170
        Me._cboIgnoreColumn_5.Tag = "cboIgnoreColumn"
        Me.ToolTip1.SetToolTip(_cboIgnoreColumn_5, "Ignore the column with this heading. The type is to the right.  (Gold Edition or B" &
        "etter)")

        Me._cboRepaceColumn_2.BackColor = System.Drawing.SystemColors.Window
        Me._cboRepaceColumn_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboRepaceColumn_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboRepaceColumn_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboRepaceColumn_2.Location = New System.Drawing.Point(271, 77)
        Me._cboRepaceColumn_2.Name = "_cboRepaceColumn_2"
        Me._cboRepaceColumn_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboRepaceColumn_2.Size = New System.Drawing.Size(129, 22)
        Me._cboRepaceColumn_2.TabIndex = 177
        Me._cboRepaceColumn_2.Tag = "cboRepaceColumn"
        Me.ToolTip1.SetToolTip(_cboRepaceColumn_2, "Replace the column with this heading. The type is to the left.  (Gold Edition or B" &
        "etter)")

        Me._cboIgnoreColumnType_5.BackColor = System.Drawing.SystemColors.Window
        Me._cboIgnoreColumnType_5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboIgnoreColumnType_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboIgnoreColumnType_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboIgnoreColumnType_5.Location = New System.Drawing.Point(152, 152)
        Me._cboIgnoreColumnType_5.Name = "_cboIgnoreColumnType_5"
        Me._cboIgnoreColumnType_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboIgnoreColumnType_5.Size = New System.Drawing.Size(81, 22)
        Me._cboIgnoreColumnType_5.TabIndex = 169
        Me._cboIgnoreColumnType_5.Tag = "cboIgnoreColumnType"
        Me.ToolTip1.SetToolTip(_cboIgnoreColumnType_5, "Ignore the column to the left. (Gold Edition or Better)")

        Me._cboRepaceColumn_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboRepaceColumn_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboRepaceColumn_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboRepaceColumn_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboRepaceColumn_1.Location = New System.Drawing.Point(271, 53)
        Me._cboRepaceColumn_1.Name = "_cboRepaceColumn_1"
        Me._cboRepaceColumn_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboRepaceColumn_1.Size = New System.Drawing.Size(129, 22)
        Me._cboRepaceColumn_1.TabIndex = 176
        Me._cboRepaceColumn_1.Tag = "cboRepaceColumn"
        Me.ToolTip1.SetToolTip(_cboRepaceColumn_1, "Replace the column with this heading. The type is to the left.  (Gold Edition or B" &
        "etter)")

        Me._cboIgnoreColumn_4.BackColor = System.Drawing.SystemColors.Window
        Me._cboIgnoreColumn_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboIgnoreColumn_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboIgnoreColumn_4.Location = New System.Drawing.Point(16, 128)
        Me._cboIgnoreColumn_4.Name = "_cboIgnoreColumn_4"

    End Sub

End Class
