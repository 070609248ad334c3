Partial Class frmMain
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart2()
		Me._Frame6_1.Controls.Add(chkAutoIncSalesReceipts)
		Me._Frame6_1.Controls.Add(txtAutoIncSalesReceipts)
		Me._Frame6_1.Controls.Add(chkAutoIncEstimates)
		Me._Frame6_1.Controls.Add(txtAutoIncEstimates)
		Me._Frame6_1.Controls.Add(_lbl_6)
		Me._Frame6_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Frame6_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Frame6_1.Location = New System.Drawing.Point(464, 40)
		Me._Frame6_1.Name = "_Frame6_1"
		Me._Frame6_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Frame6_1.Size = New System.Drawing.Size(177, 186)
		Me._Frame6_1.TabIndex = 25
		Me._Frame6_1.TabStop = False
		Me._Frame6_1.Text = "Auto Increment Trns #s (Gold Edition or Better)"
		Me.ToolTip1.SetToolTip(Me._Frame6_1, "Automatically increases the Trns# by one" & vbCrLf & "Gold Edition or Better")
		chkAutoIncJournal.AutoSize = True
		Me.chkAutoIncJournal.BackColor = System.Drawing.SystemColors.Control
		Me.chkAutoIncJournal.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkAutoIncJournal.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkAutoIncJournal.Location = New System.Drawing.Point(8, 152)
		Me.chkAutoIncJournal.Name = "chkAutoIncJournal"
		Me.chkAutoIncJournal.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkAutoIncJournal.Size = New System.Drawing.Size(97, 18)
		Me.chkAutoIncJournal.TabIndex = 36
		Me.chkAutoIncJournal.Tag = "chkAutoIncJournal"
		Me.chkAutoIncJournal.Text = "Journal Entries"
		Me.ToolTip1.SetToolTip(Me.chkAutoIncJournal, "Automatically increases the Trns# by one  (Gold Edition or Better)")
		Me.chkAutoIncJournal.UseVisualStyleBackColor = False
		txtAutoIncJournal.AcceptsReturn = True
		Me.txtAutoIncJournal.BackColor = System.Drawing.SystemColors.Window
		Me.txtAutoIncJournal.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtAutoIncJournal.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtAutoIncJournal.Location = New System.Drawing.Point(114, 152)
		Me.txtAutoIncJournal.MaxLength = 0
		Me.txtAutoIncJournal.Name = "txtAutoIncJournal"
		Me.txtAutoIncJournal.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtAutoIncJournal.Size = New System.Drawing.Size(57, 20)
		Me.txtAutoIncJournal.TabIndex = 35
		Me.txtAutoIncJournal.Tag = "txtAutoIncJournal"
		Me.ToolTip1.SetToolTip(Me.txtAutoIncJournal, "Automatically increases the Trns# by one  (Gold Edition or Better)")
		chkAutoIncInvoices.AutoSize = True
		Me.chkAutoIncInvoices.BackColor = System.Drawing.SystemColors.Control
		Me.chkAutoIncInvoices.CausesValidation = False
		Me.chkAutoIncInvoices.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkAutoIncInvoices.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkAutoIncInvoices.Location = New System.Drawing.Point(8, 40)
		Me.chkAutoIncInvoices.Name = "chkAutoIncInvoices"
		Me.chkAutoIncInvoices.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkAutoIncInvoices.Size = New System.Drawing.Size(66, 18)
		Me.chkAutoIncInvoices.TabIndex = 33
		Me.chkAutoIncInvoices.Tag = "chkAutoIncInvoices"
		Me.chkAutoIncInvoices.Text = "Invoices"
		Me.ToolTip1.SetToolTip(Me.chkAutoIncInvoices, "Automatically increases the Trns# by one  (Gold Edition or Better)")
		Me.chkAutoIncInvoices.UseVisualStyleBackColor = False
		txtAutoIncInvoices.AcceptsReturn = True
		Me.txtAutoIncInvoices.BackColor = System.Drawing.SystemColors.Window
		Me.txtAutoIncInvoices.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtAutoIncInvoices.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtAutoIncInvoices.Location = New System.Drawing.Point(114, 40)
		Me.txtAutoIncInvoices.MaxLength = 0
		Me.txtAutoIncInvoices.Name = "txtAutoIncInvoices"
		Me.txtAutoIncInvoices.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtAutoIncInvoices.Size = New System.Drawing.Size(57, 20)
		Me.txtAutoIncInvoices.TabIndex = 32
		Me.txtAutoIncInvoices.Tag = "txtAutoIncInvoices"
		Me.ToolTip1.SetToolTip(Me.txtAutoIncInvoices, "Automatically increases the Trns# by one  (Gold Edition or Better)")
		chkAutoIncSalesOrders.AutoSize = True
		Me.chkAutoIncSalesOrders.BackColor = System.Drawing.SystemColors.Control
		Me.chkAutoIncSalesOrders.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkAutoIncSalesOrders.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkAutoIncSalesOrders.Location = New System.Drawing.Point(8, 64)
		Me.chkAutoIncSalesOrders.Name = "chkAutoIncSalesOrders"
		Me.chkAutoIncSalesOrders.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkAutoIncSalesOrders.Size = New System.Drawing.Size(90, 18)
		Me.chkAutoIncSalesOrders.TabIndex = 31
		Me.chkAutoIncSalesOrders.Tag = "chkAutoIncSalesOrders"
		Me.chkAutoIncSalesOrders.Text = "Sales Orders"
		Me.ToolTip1.SetToolTip(Me.chkAutoIncSalesOrders, "Automatically increases the Trns# by one for the NEXT transaction  (Gold Edition " & "or Better)")
		Me.chkAutoIncSalesOrders.UseVisualStyleBackColor = False
		Me.chkAutoIncSalesOrders.Visible = False
		txtAutoIncSalesOrders.AcceptsReturn = True
		Me.txtAutoIncSalesOrders.BackColor = System.Drawing.SystemColors.Window
		Me.txtAutoIncSalesOrders.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtAutoIncSalesOrders.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtAutoIncSalesOrders.Location = New System.Drawing.Point(114, 64)
		Me.txtAutoIncSalesOrders.MaxLength = 0
		Me.txtAutoIncSalesOrders.Name = "txtAutoIncSalesOrders"
		Me.txtAutoIncSalesOrders.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtAutoIncSalesOrders.Size = New System.Drawing.Size(57, 20)
		Me.txtAutoIncSalesOrders.TabIndex = 30
		Me.txtAutoIncSalesOrders.Tag = "txtAutoIncSalesOrders"
		Me.ToolTip1.SetToolTip(Me.txtAutoIncSalesOrders, "Automatically increases the Trns# by one  (Gold Edition or Better)")
		Me.txtAutoIncSalesOrders.Visible = False
		chkAutoIncSalesReceipts.AutoSize = True
		Me.chkAutoIncSalesReceipts.BackColor = System.Drawing.SystemColors.Control
		Me.chkAutoIncSalesReceipts.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkAutoIncSalesReceipts.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkAutoIncSalesReceipts.Location = New System.Drawing.Point(8, 88)
		Me.chkAutoIncSalesReceipts.Name = "chkAutoIncSalesReceipts"
		Me.chkAutoIncSalesReceipts.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkAutoIncSalesReceipts.Size = New System.Drawing.Size(101, 32)
		Me.chkAutoIncSalesReceipts.TabIndex = 29
		Me.chkAutoIncSalesReceipts.Tag = "chkAutoIncSalesReceipts"
		Me.chkAutoIncSalesReceipts.Text = "Sales Receipts " & vbCrLf & "(Cash Sale)"
		Me.ToolTip1.SetToolTip(Me.chkAutoIncSalesReceipts, "Automatically increases the Trns# by one  (Gold Edition or Better)")
		Me.chkAutoIncSalesReceipts.UseVisualStyleBackColor = False
		txtAutoIncSalesReceipts.AcceptsReturn = True
		Me.txtAutoIncSalesReceipts.BackColor = System.Drawing.SystemColors.Window
		Me.txtAutoIncSalesReceipts.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtAutoIncSalesReceipts.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtAutoIncSalesReceipts.Location = New System.Drawing.Point(114, 88)
		Me.txtAutoIncSalesReceipts.MaxLength = 0
		Me.txtAutoIncSalesReceipts.Name = "txtAutoIncSalesReceipts"
		Me.txtAutoIncSalesReceipts.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtAutoIncSalesReceipts.Size = New System.Drawing.Size(57, 20)
		Me.txtAutoIncSalesReceipts.TabIndex = 28
		Me.txtAutoIncSalesReceipts.Tag = "txtAutoIncSalesReceipts"
		Me.ToolTip1.SetToolTip(Me.txtAutoIncSalesReceipts, "Automatically increases the Trns# by one  (Gold Edition or Better)")
		chkAutoIncEstimates.AutoSize = True
		Me.chkAutoIncEstimates.BackColor = System.Drawing.SystemColors.Control
		Me.chkAutoIncEstimates.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkAutoIncEstimates.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkAutoIncEstimates.Location = New System.Drawing.Point(8, 128)
		Me.chkAutoIncEstimates.Name = "chkAutoIncEstimates"
		Me.chkAutoIncEstimates.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkAutoIncEstimates.Size = New System.Drawing.Size(72, 18)
		Me.chkAutoIncEstimates.TabIndex = 27
		Me.chkAutoIncEstimates.Tag = "chkAutoIncEstimates"
		Me.chkAutoIncEstimates.Text = "Estimates"
		Me.ToolTip1.SetToolTip(Me.chkAutoIncEstimates, "Automatically increases the Trns# by one  (Gold Edition or Better)")
		Me.chkAutoIncEstimates.UseVisualStyleBackColor = False
		Me.chkAutoIncEstimates.Visible = False
		txtAutoIncEstimates.AcceptsReturn = True
		Me.txtAutoIncEstimates.BackColor = System.Drawing.SystemColors.Window
		Me.txtAutoIncEstimates.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtAutoIncEstimates.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtAutoIncEstimates.Location = New System.Drawing.Point(114, 128)
		Me.txtAutoIncEstimates.MaxLength = 0
		Me.txtAutoIncEstimates.Name = "txtAutoIncEstimates"
		Me.txtAutoIncEstimates.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtAutoIncEstimates.Size = New System.Drawing.Size(57, 20)
		Me.txtAutoIncEstimates.TabIndex = 26
		Me.txtAutoIncEstimates.Tag = "txtAutoIncEstimates"
		Me.ToolTip1.SetToolTip(Me.txtAutoIncEstimates, "Automatically increases the Trns# by one  (Gold Edition or Better)")
		Me.txtAutoIncEstimates.Visible = False
		Me._lbl_6.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_6.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lbl_6.Location = New System.Drawing.Point(111, 20)
		Me._lbl_6.Name = "_lbl_6"
		Me._lbl_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_6.Size = New System.Drawing.Size(49, 17)
		Me._lbl_6.TabIndex = 34
		Me._lbl_6.Text = "Next No."
		Me.ToolTip1.SetToolTip(Me._lbl_6, "The program will ADD 1 to the next number")
		Me.cboClassTrns.BackColor = System.Drawing.SystemColors.Window
		Me.cboClassTrns.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboClassTrns.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboClassTrns.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboClassTrns.Location = New System.Drawing.Point(16, 421)
		Me.cboClassTrns.Name = "cboClassTrns"
		Me.cboClassTrns.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboClassTrns.Size = New System.Drawing.Size(185, 22)
		Me.cboClassTrns.TabIndex = 22
		Me.cboClassTrns.Tag = "cboClassTrns"
		Me.ToolTip1.SetToolTip(Me.cboClassTrns, "Default Class (Gold Edition or Better)")
		Me.chkOnlineEdition.BackColor = System.Drawing.SystemColors.Control
		Me.chkOnlineEdition.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkOnlineEdition.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkOnlineEdition.Location = New System.Drawing.Point(45, 354)
		Me.chkOnlineEdition.Name = "chkOnlineEdition"
		Me.chkOnlineEdition.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkOnlineEdition.Size = New System.Drawing.Size(97, 17)
		Me.chkOnlineEdition.TabIndex = 21
		Me.chkOnlineEdition.Tag = "chkOnlineEdition"
		Me.chkOnlineEdition.Text = "Online Edition"
		Me.ToolTip1.SetToolTip(Me.chkOnlineEdition, "Is this for the Online Edition? (Gold Edition or Better)")
		Me.chkOnlineEdition.UseVisualStyleBackColor = False
		Me.chkOnlineEdition.Visible = False
		Me._lblCompanyCurrent_1.AutoSize = True
		Me._lblCompanyCurrent_1.BackColor = System.Drawing.SystemColors.Control
		Me._lblCompanyCurrent_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblCompanyCurrent_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblCompanyCurrent_1.Location = New System.Drawing.Point(24, 392)
		Me._lblCompanyCurrent_1.Name = "_lblCompanyCurrent_1"
		Me._lblCompanyCurrent_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblCompanyCurrent_1.Size = New System.Drawing.Size(361, 14)
		Me._lblCompanyCurrent_1.TabIndex = 265
		Me._lblCompanyCurrent_1.Text = "Current Company  - Add to list via the File menu- Diamond Edition or Better"
		Me.ToolTip1.SetToolTip(Me._lblCompanyCurrent_1, "Current Company (Diamond Edition or Better)")
		Me._lblInputType_1.AutoSize = True
		Me._lblInputType_1.BackColor = System.Drawing.SystemColors.Control
		Me._lblInputType_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblInputType_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblInputType_1.Location = New System.Drawing.Point(433, 249)
		Me._lblInputType_1.Name = "_lblInputType_1"
		Me._lblInputType_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblInputType_1.Size = New System.Drawing.Size(56, 14)
		Me._lblInputType_1.TabIndex = 262
		Me._lblInputType_1.Text = "Input Type"
		Me.ToolTip1.SetToolTip(Me._lblInputType_1, "Input Type, IIF, Accounts, Vendors")
		chkAccntLookup.AutoSize = True
		Me.chkAccntLookup.BackColor = System.Drawing.SystemColors.Control
		Me.chkAccntLookup.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkAccntLookup.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkAccntLookup.Location = New System.Drawing.Point(290, 96)
		Me.chkAccntLookup.Name = "chkAccntLookup"
		Me.chkAccntLookup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkAccntLookup.Size = New System.Drawing.Size(156, 18)
		Me.chkAccntLookup.TabIndex = 249
		Me.chkAccntLookup.Tag = "chkAccntLookup"
		Me.chkAccntLookup.Text = "Lookup Sub Account Name"
		Me.ToolTip1.SetToolTip(Me.chkAccntLookup, "Lookup Accounts name and replace with full name")
		Me.chkAccntLookup.UseVisualStyleBackColor = False
		Me.chkAccntLookup.Visible = False
		chkAddVendorIfError.AutoSize = True
		Me.chkAddVendorIfError.BackColor = System.Drawing.SystemColors.Control
		Me.chkAddVendorIfError.Checked = True
		Me.chkAddVendorIfError.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkAddVendorIfError.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkAddVendorIfError.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkAddVendorIfError.Location = New System.Drawing.Point(530, 368)
		Me.chkAddVendorIfError.Name = "chkAddVendorIfError"
		Me.chkAddVendorIfError.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkAddVendorIfError.Size = New System.Drawing.Size(182, 18)
		Me.chkAddVendorIfError.TabIndex = 238
		Me.chkAddVendorIfError.Tag = "chkAddVendorIfError"
		Me.chkAddVendorIfError.Text = "Add Vendor if not in QuickBooks"
		Me.ToolTip1.SetToolTip(Me.chkAddVendorIfError, "Add Vendor if not defined in QuickBooks")
		Me.chkAddVendorIfError.UseVisualStyleBackColor = False
		chkQBCalcsTaxUse.AutoSize = True
		Me.chkQBCalcsTaxUse.BackColor = System.Drawing.SystemColors.Control
		Me.chkQBCalcsTaxUse.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkQBCalcsTaxUse.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkQBCalcsTaxUse.Location = New System.Drawing.Point(6, 112)
		Me.chkQBCalcsTaxUse.Name = "chkQBCalcsTaxUse"
		Me.chkQBCalcsTaxUse.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkQBCalcsTaxUse.Size = New System.Drawing.Size(148, 32)
		Me.chkQBCalcsTaxUse.TabIndex = 225
		Me.chkQBCalcsTaxUse.Tag = "chkQBCalcsTaxUse"
		Me.chkQBCalcsTaxUse.Text = "Let QuickBooks Calculate" & vbCrLf & "Tax (use File Info)"
		Me.ToolTip1.SetToolTip(Me.chkQBCalcsTaxUse, "This will use the taxable settings but let QuickBooks calculate the tax amount")
		Me.chkQBCalcsTaxUse.UseVisualStyleBackColor = False
		chkQBCalcsTax.AutoSize = True
		Me.chkQBCalcsTax.BackColor = System.Drawing.SystemColors.Control
		Me.chkQBCalcsTax.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkQBCalcsTax.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkQBCalcsTax.Location = New System.Drawing.Point(6, 82)
		Me.chkQBCalcsTax.Name = "chkQBCalcsTax"
		Me.chkQBCalcsTax.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkQBCalcsTax.Size = New System.Drawing.Size(148, 32)
		Me.chkQBCalcsTax.TabIndex = 222
		Me.chkQBCalcsTax.Tag = "chkQBCalcsTax"
		Me.chkQBCalcsTax.Text = "Let QuickBooks Calculate" & vbCrLf & "Tax (ignore file info)"
		Me.ToolTip1.SetToolTip(Me.chkQBCalcsTax, "This will ignore all tax info in file and let QuickBooks calculate the tax")
		Me.chkQBCalcsTax.UseVisualStyleBackColor = False
		chkCMLikeRP.AutoSize = True
		Me.chkCMLikeRP.BackColor = System.Drawing.SystemColors.Control
		Me.chkCMLikeRP.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkCMLikeRP.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkCMLikeRP.Location = New System.Drawing.Point(62, 179)
		Me.chkCMLikeRP.Name = "chkCMLikeRP"
		Me.chkCMLikeRP.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkCMLikeRP.Size = New System.Drawing.Size(255, 18)
		Me.chkCMLikeRP.TabIndex = 220
		Me.chkCMLikeRP.Tag = "chkCMLikeRP"
		Me.chkCMLikeRP.Text = "Credit Memo Advanced (like Receive Payments)"
		Me.ToolTip1.SetToolTip(Me.chkCMLikeRP, "Use Receive Payments Model (Silver Edition or Better) (For Testing Only)")
		Me.chkCMLikeRP.UseVisualStyleBackColor = False
		chkDoPartialPayments.AutoSize = True
		Me.chkDoPartialPayments.BackColor = System.Drawing.SystemColors.Control
		Me.chkDoPartialPayments.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDoPartialPayments.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkDoPartialPayments.Location = New System.Drawing.Point(8, 55)
		Me.chkDoPartialPayments.Name = "chkDoPartialPayments"
		Me.chkDoPartialPayments.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkDoPartialPayments.Size = New System.Drawing.Size(178, 18)
		Me.chkDoPartialPayments.TabIndex = 205
		Me.chkDoPartialPayments.Tag = "chkDoPartialPayments"
		Me.chkDoPartialPayments.Text = "Do Bill Partial/Mutlitple Payments"
		Me.ToolTip1.SetToolTip(Me.chkDoPartialPayments, "Auto will allow paying of multiple bills or just partials (Silver Edition or Better" & ")")
		Me.chkDoPartialPayments.UseVisualStyleBackColor = False
		Me.optBPApplyByTrans.BackColor = System.Drawing.SystemColors.Control
		Me.optBPApplyByTrans.Checked = True
		Me.optBPApplyByTrans.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optBPApplyByTrans.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optBPApplyByTrans.Location = New System.Drawing.Point(144, 16)
		Me.optBPApplyByTrans.Name = "optBPApplyByTrans"
		Me.optBPApplyByTrans.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optBPApplyByTrans.Size = New System.Drawing.Size(73, 17)
		Me.optBPApplyByTrans.TabIndex = 204
		Me.optBPApplyByTrans.TabStop = True
		Me.optBPApplyByTrans.Tag = "optBPApplyByTrans"
		Me.optBPApplyByTrans.Text = "By Trans"
		Me.ToolTip1.SetToolTip(Me.optBPApplyByTrans, "Applies to Bill with same ref no.(Silver Edition or Better)")
		Me.optBPApplyByTrans.UseVisualStyleBackColor = False
		optBPAutoApplyByAmt.AutoSize = True
		Me.optBPAutoApplyByAmt.BackColor = System.Drawing.SystemColors.Control
		Me.optBPAutoApplyByAmt.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optBPAutoApplyByAmt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optBPAutoApplyByAmt.Location = New System.Drawing.Point(144, 32)
		Me.optBPAutoApplyByAmt.Name = "optBPAutoApplyByAmt"
		Me.optBPAutoApplyByAmt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optBPAutoApplyByAmt.Size = New System.Drawing.Size(48, 18)
		Me.optBPAutoApplyByAmt.TabIndex = 203
		Me.optBPAutoApplyByAmt.TabStop = True
		Me.optBPAutoApplyByAmt.Tag = "optBPAutoApplyByAmt"
		Me.optBPAutoApplyByAmt.Text = "Auto"
		Me.ToolTip1.SetToolTip(Me.optBPAutoApplyByAmt, "Applies to bill with the same amount (Silver Edition or Better)")
		Me.optBPAutoApplyByAmt.UseVisualStyleBackColor = False
		Me._chkBillRefNoInMemo_0.BackColor = System.Drawing.SystemColors.Control
		Me._chkBillRefNoInMemo_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkBillRefNoInMemo_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkBillRefNoInMemo_0.Location = New System.Drawing.Point(8, 16)
		Me._chkBillRefNoInMemo_0.Name = "_chkBillRefNoInMemo_0"
		Me._chkBillRefNoInMemo_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkBillRefNoInMemo_0.Size = New System.Drawing.Size(121, 17)
		Me._chkBillRefNoInMemo_0.TabIndex = 202
		Me._chkBillRefNoInMemo_0.Tag = "chkBillRefNoInMemo"
		Me._chkBillRefNoInMemo_0.Text = "Bill Ref No In Memo"
		Me.ToolTip1.SetToolTip(Me._chkBillRefNoInMemo_0, "Bill # (refno) is in Memo field otherwise must be in DocNum (Silver Edition or Bet" & "ter)")
		Me._chkBillRefNoInMemo_0.UseVisualStyleBackColor = False
		Me._chkBillRefNoInMemo_1.BackColor = System.Drawing.SystemColors.Control
		Me._chkBillRefNoInMemo_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkBillRefNoInMemo_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkBillRefNoInMemo_1.Location = New System.Drawing.Point(8, 32)
		Me._chkBillRefNoInMemo_1.Name = "_chkBillRefNoInMemo_1"
		Me._chkBillRefNoInMemo_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkBillRefNoInMemo_1.Size = New System.Drawing.Size(129, 17)
		Me._chkBillRefNoInMemo_1.TabIndex = 201
		Me._chkBillRefNoInMemo_1.Tag = "chkBillRefNoInRefNo"
		Me._chkBillRefNoInMemo_1.Text = "Bill Ref No In RefNum"
		Me.ToolTip1.SetToolTip(Me._chkBillRefNoInMemo_1, "Bill # (refno) is in Memo field otherwise must be in DocNum (Silver Edition or Bet" & "ter)")
		Me._chkBillRefNoInMemo_1.UseVisualStyleBackColor = False
		Me._Frame4_3.BackColor = System.Drawing.SystemColors.Control
		Me._Frame4_3.Controls.Add(chkDuPOsSameName)
		Me._Frame4_3.Controls.Add(optDupPOsInfo)
		Me._Frame4_3.Controls.Add(optDupPOsWarn)
		Me._Frame4_3.Controls.Add(optDupPOsErr)
		Me._Frame4_3.Controls.Add(optDupPOsNone)
		Me._Frame4_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Frame4_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Frame4_3.Location = New System.Drawing.Point(165, 223)
		Me._Frame4_3.Name = "_Frame4_3"
		Me._Frame4_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Frame4_3.Size = New System.Drawing.Size(172, 105)
		Me._Frame4_3.TabIndex = 156
		Me._Frame4_3.TabStop = False
		Me._Frame4_3.Text = "Duplicate Numbers POs"
		Me.ToolTip1.SetToolTip(Me._Frame4_3, "Check for duplicate numbers (Silver Edition or Better)")
		chkDuPOsSameName.AutoSize = True
		Me.chkDuPOsSameName.BackColor = System.Drawing.SystemColors.Control
		Me.chkDuPOsSameName.Checked = True
		Me.chkDuPOsSameName.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkDuPOsSameName.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDuPOsSameName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkDuPOsSameName.Location = New System.Drawing.Point(8, 80)
		Me.chkDuPOsSameName.Name = "chkDuPOsSameName"
		Me.chkDuPOsSameName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkDuPOsSameName.Size = New System.Drawing.Size(132, 18)
		Me.chkDuPOsSameName.TabIndex = 233
		Me.chkDuPOsSameName.Tag = "chkDuPOsSameName"
		Me.chkDuPOsSameName.Text = "Only for same Vendor"
		Me.ToolTip1.SetToolTip(Me.chkDuPOsSameName, "Only applies if it for same name")
		Me.chkDuPOsSameName.UseVisualStyleBackColor = False
		optDupPOsInfo.AutoSize = True
		Me.optDupPOsInfo.BackColor = System.Drawing.SystemColors.Control
		Me.optDupPOsInfo.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDupPOsInfo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDupPOsInfo.Location = New System.Drawing.Point(8, 64)
		Me.optDupPOsInfo.Name = "optDupPOsInfo"
		Me.optDupPOsInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optDupPOsInfo.Size = New System.Drawing.Size(43, 18)
		Me.optDupPOsInfo.TabIndex = 160
		Me.optDupPOsInfo.TabStop = True
		Me.optDupPOsInfo.Tag = "optDupPOsInfo"
		Me.optDupPOsInfo.Text = "Info"
		Me.ToolTip1.SetToolTip(Me.optDupPOsInfo, "Info Message - Order IS IMPOTERED")
		Me.optDupPOsInfo.UseVisualStyleBackColor = False
		optDupPOsWarn.AutoSize = True
		Me.optDupPOsWarn.BackColor = System.Drawing.SystemColors.Control
		Me.optDupPOsWarn.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDupPOsWarn.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDupPOsWarn.Location = New System.Drawing.Point(8, 48)
		Me.optDupPOsWarn.Name = "optDupPOsWarn"
		Me.optDupPOsWarn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optDupPOsWarn.Size = New System.Drawing.Size(65, 18)
		Me.optDupPOsWarn.TabIndex = 159
		Me.optDupPOsWarn.TabStop = True
		Me.optDupPOsWarn.Tag = "optDupPOsWarn"
		Me.optDupPOsWarn.Text = "Warning"
		Me.ToolTip1.SetToolTip(Me.optDupPOsWarn, "Warning Messages - Order IS IMPOTERED")
		Me.optDupPOsWarn.UseVisualStyleBackColor = False
		optDupPOsErr.AutoSize = True
		Me.optDupPOsErr.BackColor = System.Drawing.SystemColors.Control
		Me.optDupPOsErr.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDupPOsErr.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDupPOsErr.Location = New System.Drawing.Point(8, 32)
		Me.optDupPOsErr.Name = "optDupPOsErr"
		Me.optDupPOsErr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optDupPOsErr.Size = New System.Drawing.Size(126, 18)
		Me.optDupPOsErr.TabIndex = 158
		Me.optDupPOsErr.TabStop = True
		Me.optDupPOsErr.Tag = "optDupPOsErr"
		Me.optDupPOsErr.Text = "Error (will not import)"
		Me.ToolTip1.SetToolTip(Me.optDupPOsErr, "Error Message - Order is NOT imported ")
		Me.optDupPOsErr.UseVisualStyleBackColor = False
		optDupPOsNone.AutoSize = True
		Me.optDupPOsNone.BackColor = System.Drawing.SystemColors.Control
		Me.optDupPOsNone.Checked = True
		Me.optDupPOsNone.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDupPOsNone.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDupPOsNone.Location = New System.Drawing.Point(8, 16)
		Me.optDupPOsNone.Name = "optDupPOsNone"
		Me.optDupPOsNone.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optDupPOsNone.Size = New System.Drawing.Size(50, 18)
		Me.optDupPOsNone.TabIndex = 157
		Me.optDupPOsNone.TabStop = True
		Me.optDupPOsNone.Tag = "optDupPOsNone"
		Me.optDupPOsNone.Text = "None"
		Me.ToolTip1.SetToolTip(Me.optDupPOsNone, "Do not check for duplicate numbers")
		Me.optDupPOsNone.UseVisualStyleBackColor = False
		Me._Frame4_2.BackColor = System.Drawing.SystemColors.Control
		Me._Frame4_2.Controls.Add(chkDupChecksSameName)
		Me._Frame4_2.Controls.Add(optDupChecksNone)
		Me._Frame4_2.Controls.Add(optDupChecksErr)
		Me._Frame4_2.Controls.Add(optDupChecksWarn)
		Me._Frame4_2.Controls.Add(optDupChecksInfo)
		Me._Frame4_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Frame4_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Frame4_2.Location = New System.Drawing.Point(157, 19)
		Me._Frame4_2.Name = "_Frame4_2"
		Me._Frame4_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Frame4_2.Size = New System.Drawing.Size(170, 105)
		Me._Frame4_2.TabIndex = 149
		Me._Frame4_2.TabStop = False
		Me._Frame4_2.Text = "Duplicate Numbers Checks"
		Me.ToolTip1.SetToolTip(Me._Frame4_2, "Check for duplicate numbers (Silver Edition or Better)")
		chkDupChecksSameName.AutoSize = True
		Me.chkDupChecksSameName.BackColor = System.Drawing.SystemColors.Control
		Me.chkDupChecksSameName.Checked = True
		Me.chkDupChecksSameName.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkDupChecksSameName.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDupChecksSameName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkDupChecksSameName.Location = New System.Drawing.Point(8, 80)
		Me.chkDupChecksSameName.Name = "chkDupChecksSameName"
		Me.chkDupChecksSameName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkDupChecksSameName.Size = New System.Drawing.Size(121, 18)
		Me.chkDupChecksSameName.TabIndex = 155
		Me.chkDupChecksSameName.Tag = "chkDupChecksSameName"
		Me.chkDupChecksSameName.Text = "Only for same Bank"
		Me.ToolTip1.SetToolTip(Me.chkDupChecksSameName, "Only applies if it for same Bank")
		Me.chkDupChecksSameName.UseVisualStyleBackColor = False
		optDupChecksNone.AutoSize = True
		Me.optDupChecksNone.BackColor = System.Drawing.SystemColors.Control
		Me.optDupChecksNone.Checked = True
		Me.optDupChecksNone.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDupChecksNone.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDupChecksNone.Location = New System.Drawing.Point(8, 16)
		Me.optDupChecksNone.Name = "optDupChecksNone"
		Me.optDupChecksNone.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optDupChecksNone.Size = New System.Drawing.Size(50, 18)
		Me.optDupChecksNone.TabIndex = 153
		Me.optDupChecksNone.TabStop = True
		Me.optDupChecksNone.Tag = "optDupChecksNone"
		Me.optDupChecksNone.Text = "None"
		Me.ToolTip1.SetToolTip(Me.optDupChecksNone, "Do not check for duplicate numbers")
		Me.optDupChecksNone.UseVisualStyleBackColor = False
		optDupChecksErr.AutoSize = True
		Me.optDupChecksErr.BackColor = System.Drawing.SystemColors.Control
		Me.optDupChecksErr.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDupChecksErr.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDupChecksErr.Location = New System.Drawing.Point(8, 32)
		Me.optDupChecksErr.Name = "optDupChecksErr"
		Me.optDupChecksErr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optDupChecksErr.Size = New System.Drawing.Size(126, 18)
		Me.optDupChecksErr.TabIndex = 152
		Me.optDupChecksErr.TabStop = True
		Me.optDupChecksErr.Tag = "optDupChecksErr"
		Me.optDupChecksErr.Text = "Error (will not import)"
		Me.ToolTip1.SetToolTip(Me.optDupChecksErr, "Error Message - Trans is NOT imported")
		Me.optDupChecksErr.UseVisualStyleBackColor = False
		optDupChecksWarn.AutoSize = True
		Me.optDupChecksWarn.BackColor = System.Drawing.SystemColors.Control
		Me.optDupChecksWarn.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDupChecksWarn.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDupChecksWarn.Location = New System.Drawing.Point(8, 48)
		Me.optDupChecksWarn.Name = "optDupChecksWarn"
		Me.optDupChecksWarn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optDupChecksWarn.Size = New System.Drawing.Size(65, 18)
		Me.optDupChecksWarn.TabIndex = 151
		Me.optDupChecksWarn.TabStop = True
		Me.optDupChecksWarn.Tag = "optDupChecksWarn"
		Me.optDupChecksWarn.Text = "Warning"
		Me.ToolTip1.SetToolTip(Me.optDupChecksWarn, "Warning Messages - Order IS IMPOTERED")
		Me.optDupChecksWarn.UseVisualStyleBackColor = False
		optDupChecksInfo.AutoSize = True
		Me.optDupChecksInfo.BackColor = System.Drawing.SystemColors.Control
		Me.optDupChecksInfo.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDupChecksInfo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDupChecksInfo.Location = New System.Drawing.Point(8, 64)
		Me.optDupChecksInfo.Name = "optDupChecksInfo"
		Me.optDupChecksInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optDupChecksInfo.Size = New System.Drawing.Size(43, 18)
		Me.optDupChecksInfo.TabIndex = 150
		Me.optDupChecksInfo.TabStop = True
		Me.optDupChecksInfo.Tag = "optDupChecksInfo"
		Me.optDupChecksInfo.Text = "Info"
		Me.ToolTip1.SetToolTip(Me.optDupChecksInfo, "Info Message - Order IS IMPOTERED")
		Me.optDupChecksInfo.UseVisualStyleBackColor = False
		Me._Frame4_1.BackColor = System.Drawing.SystemColors.Control
		Me._Frame4_1.Controls.Add(chkDupBillsSameName)
		Me._Frame4_1.Controls.Add(optDupBillsInfo)
		Me._Frame4_1.Controls.Add(optDupBillsWarn)
		Me._Frame4_1.Controls.Add(optDupBillsErr)
		Me._Frame4_1.Controls.Add(optDupBillsNone)
		Me._Frame4_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Frame4_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Frame4_1.Location = New System.Drawing.Point(12, 222)
		Me._Frame4_1.Name = "_Frame4_1"
		Me._Frame4_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Frame4_1.Size = New System.Drawing.Size(145, 105)
		Me._Frame4_1.TabIndex = 144
		Me._Frame4_1.TabStop = False
		Me._Frame4_1.Text = "Duplicate Numbers Bills"
		Me.ToolTip1.SetToolTip(Me._Frame4_1, "Check for duplicate numbers (Silver Edition or Better)")
		chkDupBillsSameName.AutoSize = True
		Me.chkDupBillsSameName.BackColor = System.Drawing.SystemColors.Control
		Me.chkDupBillsSameName.Checked = True
		Me.chkDupBillsSameName.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkDupBillsSameName.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDupBillsSameName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkDupBillsSameName.Location = New System.Drawing.Point(8, 80)
		Me.chkDupBillsSameName.Name = "chkDupBillsSameName"
		Me.chkDupBillsSameName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkDupBillsSameName.Size = New System.Drawing.Size(132, 18)
		Me.chkDupBillsSameName.TabIndex = 154
		Me.chkDupBillsSameName.Tag = "chkDupBillsSameName"
		Me.chkDupBillsSameName.Text = "Only for same Vendor"
		Me.ToolTip1.SetToolTip(Me.chkDupBillsSameName, "Only applies if it for same name")
		Me.chkDupBillsSameName.UseVisualStyleBackColor = False
		optDupBillsInfo.AutoSize = True
		Me.optDupBillsInfo.BackColor = System.Drawing.SystemColors.Control
		Me.optDupBillsInfo.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDupBillsInfo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDupBillsInfo.Location = New System.Drawing.Point(8, 64)
		Me.optDupBillsInfo.Name = "optDupBillsInfo"
		Me.optDupBillsInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optDupBillsInfo.Size = New System.Drawing.Size(43, 18)
		Me.optDupBillsInfo.TabIndex = 148
		Me.optDupBillsInfo.TabStop = True
		Me.optDupBillsInfo.Tag = "optDupBillsInfo"
		Me.optDupBillsInfo.Text = "Info"
		Me.ToolTip1.SetToolTip(Me.optDupBillsInfo, "Info Message - Order IS IMPOTERED")
		Me.optDupBillsInfo.UseVisualStyleBackColor = False
		optDupBillsWarn.AutoSize = True
		Me.optDupBillsWarn.BackColor = System.Drawing.SystemColors.Control
		Me.optDupBillsWarn.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDupBillsWarn.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDupBillsWarn.Location = New System.Drawing.Point(8, 48)
		Me.optDupBillsWarn.Name = "optDupBillsWarn"
		Me.optDupBillsWarn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optDupBillsWarn.Size = New System.Drawing.Size(65, 18)
		Me.optDupBillsWarn.TabIndex = 147
		Me.optDupBillsWarn.TabStop = True
		Me.optDupBillsWarn.Tag = "optDupBillsWarn"
		Me.optDupBillsWarn.Text = "Warning"
		Me.ToolTip1.SetToolTip(Me.optDupBillsWarn, "Warning Messages - Order IS IMPOTERED")
		Me.optDupBillsWarn.UseVisualStyleBackColor = False
		optDupBillsErr.AutoSize = True
		Me.optDupBillsErr.BackColor = System.Drawing.SystemColors.Control
		Me.optDupBillsErr.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDupBillsErr.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDupBillsErr.Location = New System.Drawing.Point(8, 32)
		Me.optDupBillsErr.Name = "optDupBillsErr"
		Me.optDupBillsErr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optDupBillsErr.Size = New System.Drawing.Size(126, 18)
		Me.optDupBillsErr.TabIndex = 146
		Me.optDupBillsErr.TabStop = True
		Me.optDupBillsErr.Tag = "optDupBillsErr"
		Me.optDupBillsErr.Text = "Error (will not import)"
		Me.ToolTip1.SetToolTip(Me.optDupBillsErr, "Error Message - Trans is NOT imported")
		Me.optDupBillsErr.UseVisualStyleBackColor = False
		optDupBillsNone.AutoSize = True
		Me.optDupBillsNone.BackColor = System.Drawing.SystemColors.Control
		Me.optDupBillsNone.Checked = True
		Me.optDupBillsNone.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDupBillsNone.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDupBillsNone.Location = New System.Drawing.Point(8, 16)
		Me.optDupBillsNone.Name = "optDupBillsNone"
		Me.optDupBillsNone.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optDupBillsNone.Size = New System.Drawing.Size(50, 18)
		Me.optDupBillsNone.TabIndex = 145
		Me.optDupBillsNone.TabStop = True
		Me.optDupBillsNone.Tag = "optDupBillsNone"
		Me.optDupBillsNone.Text = "None"
		Me.ToolTip1.SetToolTip(Me.optDupBillsNone, "Do not check for duplicate numbers")
		Me.optDupBillsNone.UseVisualStyleBackColor = False
		Me._Frame4_0.BackColor = System.Drawing.SystemColors.Control
		Me._Frame4_0.Controls.Add(optDupReceivablesNone)
		Me._Frame4_0.Controls.Add(optDupReceivablesErr)
		Me._Frame4_0.Controls.Add(optDupReceivablesWarn)
		Me._Frame4_0.Controls.Add(optDupReceivablesInfo)
		Me._Frame4_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Frame4_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Frame4_0.Location = New System.Drawing.Point(8, 16)
		Me._Frame4_0.Name = "_Frame4_0"
		Me._Frame4_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Frame4_0.Size = New System.Drawing.Size(145, 89)
		Me._Frame4_0.TabIndex = 139
		Me._Frame4_0.TabStop = False
		Me._Frame4_0.Text = "Duplicate Numbers AR"
		Me.ToolTip1.SetToolTip(Me._Frame4_0, "Check for duplicate numbers for AR transactions (Silver Edition or Better)")
		optDupReceivablesNone.BackColor = System.Drawing.SystemColors.Control
		optDupReceivablesNone.Checked = True
		optDupReceivablesNone.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		optDupReceivablesNone.ForeColor = System.Drawing.SystemColors.ControlText
		optDupReceivablesNone.Location = New System.Drawing.Point(8, 16)
		optDupReceivablesNone.Name = "optDupReceivablesNone"
		optDupReceivablesNone.RightToLeft = System.Windows.Forms.RightToLeft.No
		optDupReceivablesNone.Size = New System.Drawing.Size(65, 17)
		optDupReceivablesNone.TabIndex = 143
		optDupReceivablesNone.TabStop = True
		optDupReceivablesNone.Tag = "optDupReceivablesNone"
		optDupReceivablesNone.Text = "None"
		Me.ToolTip1.SetToolTip(optDupReceivablesNone, "Do not check for duplicate numbers")
		optDupReceivablesNone.UseVisualStyleBackColor = False
		optDupReceivablesErr.AutoSize = True
		Me.optDupReceivablesErr.BackColor = System.Drawing.SystemColors.Control
		Me.optDupReceivablesErr.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDupReceivablesErr.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDupReceivablesErr.Location = New System.Drawing.Point(8, 32)
		Me.optDupReceivablesErr.Name = "optDupReceivablesErr"
		Me.optDupReceivablesErr.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optDupReceivablesErr.Size = New System.Drawing.Size(126, 18)
		Me.optDupReceivablesErr.TabIndex = 142
		Me.optDupReceivablesErr.TabStop = True
		Me.optDupReceivablesErr.Tag = "optDupReceivablesErr"
		Me.optDupReceivablesErr.Text = "Error (will not import)"
		Me.ToolTip1.SetToolTip(Me.optDupReceivablesErr, "Error Message - Order is NOT imported ")
		Me.optDupReceivablesErr.UseVisualStyleBackColor = False
		optDupReceivablesWarn.AutoSize = True
		Me.optDupReceivablesWarn.BackColor = System.Drawing.SystemColors.Control
		Me.optDupReceivablesWarn.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDupReceivablesWarn.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDupReceivablesWarn.Location = New System.Drawing.Point(8, 48)
		Me.optDupReceivablesWarn.Name = "optDupReceivablesWarn"
		Me.optDupReceivablesWarn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optDupReceivablesWarn.Size = New System.Drawing.Size(65, 18)
		Me.optDupReceivablesWarn.TabIndex = 141
		Me.optDupReceivablesWarn.TabStop = True
		Me.optDupReceivablesWarn.Tag = "optDupReceivablesWarn"
		Me.optDupReceivablesWarn.Text = "Warning"
		Me.ToolTip1.SetToolTip(Me.optDupReceivablesWarn, "Warning Messages - Order IS IMPOTERED")
		Me.optDupReceivablesWarn.UseVisualStyleBackColor = False
		Me.optDupReceivablesInfo.BackColor = System.Drawing.SystemColors.Control
		Me.optDupReceivablesInfo.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDupReceivablesInfo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDupReceivablesInfo.Location = New System.Drawing.Point(8, 64)
		Me.optDupReceivablesInfo.Name = "optDupReceivablesInfo"
		Me.optDupReceivablesInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optDupReceivablesInfo.Size = New System.Drawing.Size(49, 17)
		Me.optDupReceivablesInfo.TabIndex = 140
		Me.optDupReceivablesInfo.TabStop = True
		Me.optDupReceivablesInfo.Tag = "optDupReceivablesInfo"
		Me.optDupReceivablesInfo.Text = "Info"
		Me.ToolTip1.SetToolTip(Me.optDupReceivablesInfo, "Info Message - Order IS IMPOTERED")
		Me.optDupReceivablesInfo.UseVisualStyleBackColor = False
		Me.chkRPDontDoCredits.BackColor = System.Drawing.SystemColors.Control
		Me.chkRPDontDoCredits.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkRPDontDoCredits.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkRPDontDoCredits.Location = New System.Drawing.Point(142, 259)
		Me.chkRPDontDoCredits.Name = "chkRPDontDoCredits"
		Me.chkRPDontDoCredits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkRPDontDoCredits.Size = New System.Drawing.Size(137, 17)
		Me.chkRPDontDoCredits.TabIndex = 218
		Me.chkRPDontDoCredits.Tag = "chkRPDontDoCredits"
		Me.chkRPDontDoCredits.Text = "Don't do Credit"
		Me.ToolTip1.SetToolTip(Me.chkRPDontDoCredits, "(For Testing Only)")
		Me.chkRPDontDoCredits.UseVisualStyleBackColor = False
		chkRPDontCMApply.AutoSize = True
		Me.chkRPDontCMApply.BackColor = System.Drawing.SystemColors.Control
		Me.chkRPDontCMApply.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkRPDontCMApply.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkRPDontCMApply.Location = New System.Drawing.Point(9, 255)
		Me.chkRPDontCMApply.Name = "chkRPDontCMApply"
		Me.chkRPDontCMApply.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkRPDontCMApply.Size = New System.Drawing.Size(98, 18)
		Me.chkRPDontCMApply.TabIndex = 217
		Me.chkRPDontCMApply.Tag = "chkRPDontCMApply"
		Me.chkRPDontCMApply.Text = "Don't CM Apply"
		Me.ToolTip1.SetToolTip(Me.chkRPDontCMApply, "(For Testing Only)")
		Me.chkRPDontCMApply.UseVisualStyleBackColor = False
		chkRPDoPartialPayments.AutoSize = True
		Me.chkRPDoPartialPayments.BackColor = System.Drawing.SystemColors.Control
		Me.chkRPDoPartialPayments.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkRPDoPartialPayments.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkRPDoPartialPayments.Location = New System.Drawing.Point(6, 164)
		Me.chkRPDoPartialPayments.Name = "chkRPDoPartialPayments"
		Me.chkRPDoPartialPayments.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkRPDoPartialPayments.Size = New System.Drawing.Size(121, 18)
		Me.chkRPDoPartialPayments.TabIndex = 195
		Me.chkRPDoPartialPayments.Tag = "chkRPDoPartialPayments"
		Me.chkRPDoPartialPayments.Text = "Do Partial Payments"
		Me.ToolTip1.SetToolTip(Me.chkRPDoPartialPayments, "(For Testing Only)")
		Me.chkRPDoPartialPayments.UseVisualStyleBackColor = False
		chkRPMultiDoMatchingAmtsFirst.AutoSize = True
		Me.chkRPMultiDoMatchingAmtsFirst.BackColor = System.Drawing.SystemColors.Control
		Me.chkRPMultiDoMatchingAmtsFirst.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkRPMultiDoMatchingAmtsFirst.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkRPMultiDoMatchingAmtsFirst.Location = New System.Drawing.Point(96, 48)
		Me.chkRPMultiDoMatchingAmtsFirst.Name = "chkRPMultiDoMatchingAmtsFirst"
		Me.chkRPMultiDoMatchingAmtsFirst.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkRPMultiDoMatchingAmtsFirst.Size = New System.Drawing.Size(203, 18)
		Me.chkRPMultiDoMatchingAmtsFirst.TabIndex = 189
		Me.chkRPMultiDoMatchingAmtsFirst.Tag = "chkRPMultiDoMatchingAmtsFirst"
		Me.chkRPMultiDoMatchingAmtsFirst.Text = "Do ALL Matching Amts first else date"
		Me.ToolTip1.SetToolTip(Me.chkRPMultiDoMatchingAmtsFirst, "When doing Amount Matching Do ALL equal amounts first  (Gold Edition or Better)")
		Me.chkRPMultiDoMatchingAmtsFirst.UseVisualStyleBackColor = False
		chkRPMulti.AutoSize = True
		Me.chkRPMulti.BackColor = System.Drawing.SystemColors.Control
		Me.chkRPMulti.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkRPMulti.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkRPMulti.Location = New System.Drawing.Point(6, 187)
		Me.chkRPMulti.Name = "chkRPMulti"
		Me.chkRPMulti.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkRPMulti.Size = New System.Drawing.Size(77, 18)
		Me.chkRPMulti.TabIndex = 188
		Me.chkRPMulti.Tag = "chkRPMulti"
		Me.chkRPMulti.Text = "Multi Apply"
		Me.ToolTip1.SetToolTip(Me.chkRPMulti, "Apply to Multiple invoices by Amount (Gold Edition or Better)")
		Me.chkRPMulti.UseVisualStyleBackColor = False
		txtRPDaysBack.AcceptsReturn = True
		Me.txtRPDaysBack.BackColor = System.Drawing.SystemColors.Window
		Me.txtRPDaysBack.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtRPDaysBack.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtRPDaysBack.Location = New System.Drawing.Point(230, 119)
		Me.txtRPDaysBack.MaxLength = 0
		Me.txtRPDaysBack.Name = "txtRPDaysBack"
		Me.txtRPDaysBack.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtRPDaysBack.Size = New System.Drawing.Size(41, 20)
		Me.txtRPDaysBack.TabIndex = 186
		Me.txtRPDaysBack.Tag = "txtRPDaysBack"
		Me.ToolTip1.SetToolTip(Me.txtRPDaysBack, "Limits the search back for perfomance (Silver Edition or Better)")
		optRPApplyByAmt.AutoSize = True
		Me.optRPApplyByAmt.BackColor = System.Drawing.SystemColors.Control
		Me.optRPApplyByAmt.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optRPApplyByAmt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optRPApplyByAmt.Location = New System.Drawing.Point(96, 32)
		Me.optRPApplyByAmt.Name = "optRPApplyByAmt"
		Me.optRPApplyByAmt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optRPApplyByAmt.Size = New System.Drawing.Size(77, 18)
		Me.optRPApplyByAmt.TabIndex = 183
		Me.optRPApplyByAmt.Tag = "optRPApplyByAmt"
		Me.optRPApplyByAmt.Text = "By Amount"
		Me.ToolTip1.SetToolTip(Me.optRPApplyByAmt, "(Silver Edition or Better)")
		Me.optRPApplyByAmt.UseVisualStyleBackColor = False
		_chkRPInvRefNoInMemo_0.AutoSize = True
		Me._chkRPInvRefNoInMemo_0.BackColor = System.Drawing.SystemColors.Control
		Me._chkRPInvRefNoInMemo_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkRPInvRefNoInMemo_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkRPInvRefNoInMemo_0.Location = New System.Drawing.Point(6, 95)
		Me._chkRPInvRefNoInMemo_0.Name = "_chkRPInvRefNoInMemo_0"
		Me._chkRPInvRefNoInMemo_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkRPInvRefNoInMemo_0.Size = New System.Drawing.Size(118, 18)
		Me._chkRPInvRefNoInMemo_0.TabIndex = 182
		Me._chkRPInvRefNoInMemo_0.Tag = "chkRPInvRefNoInMemo"
		Me._chkRPInvRefNoInMemo_0.Text = "Inv Ref No In Memo"
		Me.ToolTip1.SetToolTip(Me._chkRPInvRefNoInMemo_0, "The Transaction # (REFNUM) is in Memo field - Nothing checked = DocNum field - De" & "fault is in the DOCNUM field")
		Me._chkRPInvRefNoInMemo_0.UseVisualStyleBackColor = False
		_chkRPInvRefNoInMemo_1.AutoSize = True
		Me._chkRPInvRefNoInMemo_1.BackColor = System.Drawing.SystemColors.Control
		Me._chkRPInvRefNoInMemo_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkRPInvRefNoInMemo_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkRPInvRefNoInMemo_1.Location = New System.Drawing.Point(6, 111)
		Me._chkRPInvRefNoInMemo_1.Name = "_chkRPInvRefNoInMemo_1"
		Me._chkRPInvRefNoInMemo_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkRPInvRefNoInMemo_1.Size = New System.Drawing.Size(128, 18)
		Me._chkRPInvRefNoInMemo_1.TabIndex = 181
	End Sub
#End Region
End Class
