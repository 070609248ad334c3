Partial Class frmMain
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponentPart3()
		_chkRPInvRefNoInMemo_1.Tag = "chkRPInvRefNoInMemo"
		_chkRPInvRefNoInMemo_1.Text = "Inv Ref No In RefNum"
		ToolTip1.SetToolTip(_chkRPInvRefNoInMemo_1, "The Transaction # (REFNUM) is in Memo field - Nothing checked = DocNum field - Default is in the DOCNUM field")
		_chkRPInvRefNoInMemo_1.UseVisualStyleBackColor = False
		optRPApplyByTrans.AutoSize = True
		optRPApplyByTrans.BackColor = System.Drawing.SystemColors.Control
		optRPApplyByTrans.Checked = True
		optRPApplyByTrans.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		optRPApplyByTrans.ForeColor = System.Drawing.SystemColors.ControlText
		optRPApplyByTrans.Location = New System.Drawing.Point(9, 16)
		optRPApplyByTrans.Name = "optRPApplyByTrans"
		optRPApplyByTrans.RightToLeft = System.Windows.Forms.RightToLeft.No
		optRPApplyByTrans.Size = New System.Drawing.Size(79, 18)
		optRPApplyByTrans.TabIndex = 74
		optRPApplyByTrans.TabStop = True
		optRPApplyByTrans.Tag = "optRPApplyByTrans"
		optRPApplyByTrans.Text = "Trans Ref#"
		ToolTip1.SetToolTip(optRPApplyByTrans, "Apply by Trans Ref Num. If missing by Amount")
		optRPApplyByTrans.UseVisualStyleBackColor = False
		optRPApplyAuto.AutoSize = True
		optRPApplyAuto.BackColor = System.Drawing.SystemColors.Control
		optRPApplyAuto.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		optRPApplyAuto.ForeColor = System.Drawing.SystemColors.ControlText
		optRPApplyAuto.Location = New System.Drawing.Point(9, 35)
		optRPApplyAuto.Name = "optRPApplyAuto"
		optRPApplyAuto.RightToLeft = System.Windows.Forms.RightToLeft.No
		optRPApplyAuto.Size = New System.Drawing.Size(48, 18)
		optRPApplyAuto.TabIndex = 73
		optRPApplyAuto.Tag = "optRPApplyAuto"
		optRPApplyAuto.Text = "Auto"
		ToolTip1.SetToolTip(optRPApplyAuto, "Auto Apply by Transaction (For Testing Only)")
		optRPApplyAuto.UseVisualStyleBackColor = False
		fraAddCustomers.BackColor = System.Drawing.SystemColors.Control
		fraAddCustomers.Controls.Add(optAddCustomersIfError)
		fraAddCustomers.Controls.Add(optAddCustomersDont)
		fraAddCustomers.Controls.Add(optAddEachCustomer)
		fraAddCustomers.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		fraAddCustomers.ForeColor = System.Drawing.SystemColors.ControlText
		fraAddCustomers.Location = New System.Drawing.Point(530, 176)
		fraAddCustomers.Name = "fraAddCustomers"
		fraAddCustomers.RightToLeft = System.Windows.Forms.RightToLeft.No
		fraAddCustomers.Size = New System.Drawing.Size(193, 80)
		fraAddCustomers.TabIndex = 67
		fraAddCustomers.TabStop = False
		fraAddCustomers.Text = "Add customers  from transactions"
		ToolTip1.SetToolTip(fraAddCustomers, "Invoices can NOT be added without customers. Should we add them?")
		optAddCustomersIfError.BackColor = System.Drawing.SystemColors.Control
		optAddCustomersIfError.Checked = True
		optAddCustomersIfError.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		optAddCustomersIfError.ForeColor = System.Drawing.SystemColors.ControlText
		optAddCustomersIfError.Location = New System.Drawing.Point(8, 16)
		optAddCustomersIfError.Name = "optAddCustomersIfError"
		optAddCustomersIfError.RightToLeft = System.Windows.Forms.RightToLeft.No
		optAddCustomersIfError.Size = New System.Drawing.Size(137, 17)
		optAddCustomersIfError.TabIndex = 70
		optAddCustomersIfError.TabStop = True
		optAddCustomersIfError.Tag = "OptAddCustomersIfError"
		optAddCustomersIfError.Text = "Add Customers if Error"
		ToolTip1.SetToolTip(optAddCustomersIfError, "Only add customers if there is an error adding the invoice.")
		optAddCustomersIfError.UseVisualStyleBackColor = False
		optAddCustomersDont.BackColor = System.Drawing.SystemColors.Control
		optAddCustomersDont.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		optAddCustomersDont.ForeColor = System.Drawing.SystemColors.ControlText
		optAddCustomersDont.Location = New System.Drawing.Point(8, 55)
		optAddCustomersDont.Name = "optAddCustomersDont"
		optAddCustomersDont.RightToLeft = System.Windows.Forms.RightToLeft.No
		optAddCustomersDont.Size = New System.Drawing.Size(137, 18)
		optAddCustomersDont.TabIndex = 69
		optAddCustomersDont.TabStop = True
		optAddCustomersDont.Tag = "optAddCustomersDont"
		optAddCustomersDont.Text = "Don't Add Customers"
		ToolTip1.SetToolTip(optAddCustomersDont, "NO NO Don't add any customers - I need to know.")
		optAddCustomersDont.UseVisualStyleBackColor = False
		optAddEachCustomer.BackColor = System.Drawing.SystemColors.Control
		optAddEachCustomer.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		optAddEachCustomer.ForeColor = System.Drawing.SystemColors.ControlText
		optAddEachCustomer.Location = New System.Drawing.Point(56, 32)
		optAddEachCustomer.Name = "optAddEachCustomer"
		optAddEachCustomer.RightToLeft = System.Windows.Forms.RightToLeft.No
		optAddEachCustomer.Size = New System.Drawing.Size(137, 17)
		optAddEachCustomer.TabIndex = 68
		optAddEachCustomer.TabStop = True
		optAddEachCustomer.Tag = "optAddEachCustomer"
		optAddEachCustomer.Text = "Add Each Customers "
		ToolTip1.SetToolTip(optAddEachCustomer, "Try adding each customer from each invoice - slows down the process.")
		optAddEachCustomer.UseVisualStyleBackColor = False
		optAddEachCustomer.Visible = False
		chkRemoveComma.AutoSize = True
		chkRemoveComma.BackColor = System.Drawing.SystemColors.Control
		chkRemoveComma.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkRemoveComma.ForeColor = System.Drawing.SystemColors.ControlText
		chkRemoveComma.Location = New System.Drawing.Point(8, 459)
		chkRemoveComma.Name = "chkRemoveComma"
		chkRemoveComma.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkRemoveComma.Size = New System.Drawing.Size(109, 18)
		chkRemoveComma.TabIndex = 66
		chkRemoveComma.Tag = "chkRemoveComma"
		chkRemoveComma.Text = "Remove Commas"
		ToolTip1.SetToolTip(chkRemoveComma, "for testing")
		chkRemoveComma.UseVisualStyleBackColor = False
		chkRemoveComma.Visible = False
		chkUseOldTaxModule.AutoSize = True
		chkUseOldTaxModule.BackColor = System.Drawing.SystemColors.Control
		chkUseOldTaxModule.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkUseOldTaxModule.ForeColor = System.Drawing.SystemColors.ControlText
		chkUseOldTaxModule.Location = New System.Drawing.Point(312, 364)
		chkUseOldTaxModule.Name = "chkUseOldTaxModule"
		chkUseOldTaxModule.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkUseOldTaxModule.Size = New System.Drawing.Size(121, 18)
		chkUseOldTaxModule.TabIndex = 63
		chkUseOldTaxModule.Tag = "chkOldNewTaxModule"
		chkUseOldTaxModule.Text = "Use Old Tax Module"
		ToolTip1.SetToolTip(chkUseOldTaxModule, "(For Testing Only)")
		chkUseOldTaxModule.UseVisualStyleBackColor = False
		cboZeroTaxItem.BackColor = System.Drawing.SystemColors.Window
		cboZeroTaxItem.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		cboZeroTaxItem.ForeColor = System.Drawing.SystemColors.WindowText
		cboZeroTaxItem.Location = New System.Drawing.Point(6, 40)
		cboZeroTaxItem.Name = "cboZeroTaxItem"
		cboZeroTaxItem.RightToLeft = System.Windows.Forms.RightToLeft.No
		cboZeroTaxItem.Size = New System.Drawing.Size(141, 22)
		cboZeroTaxItem.TabIndex = 62
		cboZeroTaxItem.Tag = "cboZeroTaxItem"
		ToolTip1.SetToolTip(cboZeroTaxItem, "Use this for using of Tax Codes or AUTOSTAX")
		chkDontDoAddressFormatting.AutoSize = True
		chkDontDoAddressFormatting.BackColor = System.Drawing.SystemColors.Control
		chkDontDoAddressFormatting.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkDontDoAddressFormatting.ForeColor = System.Drawing.SystemColors.ControlText
		chkDontDoAddressFormatting.Location = New System.Drawing.Point(289, 179)
		chkDontDoAddressFormatting.Name = "chkDontDoAddressFormatting"
		chkDontDoAddressFormatting.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkDontDoAddressFormatting.Size = New System.Drawing.Size(163, 18)
		chkDontDoAddressFormatting.TabIndex = 61
		chkDontDoAddressFormatting.Tag = "chkDontDoAddressFormatting"
		chkDontDoAddressFormatting.Text = "Don't Do Address Formatting"
		ToolTip1.SetToolTip(chkDontDoAddressFormatting, "QuickBooks keeps address as Addr1.Addrx and City, State, Postal, qbCountry .  The" & " IIF file does not. The program will try to format the address unless this box is " & "checked.")
		chkDontDoAddressFormatting.UseVisualStyleBackColor = False
		chkAddAndReplaceLists.AutoSize = True
		chkAddAndReplaceLists.BackColor = System.Drawing.SystemColors.Control
		chkAddAndReplaceLists.Checked = True
		chkAddAndReplaceLists.CheckState = System.Windows.Forms.CheckState.Checked
		chkAddAndReplaceLists.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkAddAndReplaceLists.ForeColor = System.Drawing.SystemColors.ControlText
		chkAddAndReplaceLists.Location = New System.Drawing.Point(6, 126)
		chkAddAndReplaceLists.Name = "chkAddAndReplaceLists"
		chkAddAndReplaceLists.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkAddAndReplaceLists.Size = New System.Drawing.Size(160, 32)
		chkAddAndReplaceLists.TabIndex = 60
		chkAddAndReplaceLists.Tag = "chkAddAndReplaceLists"
		chkAddAndReplaceLists.Text = "Replace list if already there " & vbCrLf & "(uncheck = do not replace)"
		ToolTip1.SetToolTip(chkAddAndReplaceLists, "Add lists - do not replace ")
		chkAddAndReplaceLists.UseVisualStyleBackColor = False
		chkCheckOrderTotal.AutoSize = True
		chkCheckOrderTotal.BackColor = System.Drawing.SystemColors.Control
		chkCheckOrderTotal.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkCheckOrderTotal.ForeColor = System.Drawing.SystemColors.ControlText
		chkCheckOrderTotal.Location = New System.Drawing.Point(6, 162)
		chkCheckOrderTotal.Name = "chkCheckOrderTotal"
		chkCheckOrderTotal.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkCheckOrderTotal.Size = New System.Drawing.Size(112, 18)
		chkCheckOrderTotal.TabIndex = 57
		chkCheckOrderTotal.Tag = "chkCheckOrderTotal"
		chkCheckOrderTotal.Text = "Check Order Total"
		ToolTip1.SetToolTip(chkCheckOrderTotal, "The TRNS Amount total is compared to the QuickBooks Transaction amount and a WAR" & "NING is created if not equal (For Testing Only)")
		chkCheckOrderTotal.UseVisualStyleBackColor = False
		_lbl_24.AutoSize = True
		_lbl_24.BackColor = System.Drawing.SystemColors.Control
		_lbl_24.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		_lbl_24.ForeColor = System.Drawing.SystemColors.ControlText
		_lbl_24.Location = New System.Drawing.Point(286, 132)
		_lbl_24.Name = "_lbl_24"
		_lbl_24.RightToLeft = System.Windows.Forms.RightToLeft.No
		_lbl_24.Size = New System.Drawing.Size(118, 42)
		_lbl_24.TabIndex = 251
		_lbl_24.Text = "Use as an" & vbCrLf & "Account Number/Name" & vbCrLf & "separator"
		ToolTip1.SetToolTip(_lbl_24, "Use a ~ as a space")
		txtInventoryAdjAccnt.AcceptsReturn = True
		txtInventoryAdjAccnt.BackColor = System.Drawing.SystemColors.Window
		txtInventoryAdjAccnt.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		txtInventoryAdjAccnt.ForeColor = System.Drawing.SystemColors.WindowText
		txtInventoryAdjAccnt.Location = New System.Drawing.Point(567, 420)
		txtInventoryAdjAccnt.MaxLength = 0
		txtInventoryAdjAccnt.Name = "txtInventoryAdjAccnt"
		txtInventoryAdjAccnt.RightToLeft = System.Windows.Forms.RightToLeft.No
		txtInventoryAdjAccnt.Size = New System.Drawing.Size(140, 20)
		txtInventoryAdjAccnt.TabIndex = 257
		txtInventoryAdjAccnt.Tag = "txtInventoryAdjAccnt"
		txtInventoryAdjAccnt.Text = "qbTeKInventoryAdj"
		ToolTip1.SetToolTip(txtInventoryAdjAccnt, "An Inventory Adjustment Account is needed if you want to Update Quantity On Hand")
		txtInventoryAdjAccnt.Visible = False
		txtInventoryAdjAccnt.WordWrap = False
		cboPaymentMethod.BackColor = System.Drawing.SystemColors.Window
		cboPaymentMethod.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		cboPaymentMethod.ForeColor = System.Drawing.SystemColors.WindowText
		cboPaymentMethod.Location = New System.Drawing.Point(0, 394)
		cboPaymentMethod.Name = "cboPaymentMethod"
		cboPaymentMethod.RightToLeft = System.Windows.Forms.RightToLeft.No
		cboPaymentMethod.Size = New System.Drawing.Size(129, 22)
		cboPaymentMethod.TabIndex = 196
		cboPaymentMethod.Tag = "cboPaymentMethod"
		ToolTip1.SetToolTip(cboPaymentMethod, "Forces Payment Method (Gold Edition or Better)")
		cboPaymentMethod.Visible = False
		chkQBIIFSimulation.AutoSize = True
		chkQBIIFSimulation.BackColor = System.Drawing.SystemColors.Control
		chkQBIIFSimulation.Checked = True
		chkQBIIFSimulation.CheckState = System.Windows.Forms.CheckState.Checked
		chkQBIIFSimulation.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkQBIIFSimulation.ForeColor = System.Drawing.SystemColors.ControlText
		chkQBIIFSimulation.Location = New System.Drawing.Point(6, 23)
		chkQBIIFSimulation.Name = "chkQBIIFSimulation"
		chkQBIIFSimulation.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkQBIIFSimulation.Size = New System.Drawing.Size(197, 18)
		chkQBIIFSimulation.TabIndex = 235
		chkQBIIFSimulation.Tag = "chkQBIIFSimulation"
		chkQBIIFSimulation.Text = "QuickBooks (Desktop) IIF Simulation"
		ToolTip1.SetToolTip(chkQBIIFSimulation, "Match how the QuickBooks Windows Desktop IIF functions")
		chkQBIIFSimulation.UseVisualStyleBackColor = False
		chkAddItem.AutoSize = True
		chkAddItem.BackColor = System.Drawing.SystemColors.Control
		chkAddItem.Checked = True
		chkAddItem.CheckState = System.Windows.Forms.CheckState.Checked
		chkAddItem.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkAddItem.ForeColor = System.Drawing.SystemColors.ControlText
		chkAddItem.Location = New System.Drawing.Point(6, 83)
		chkAddItem.Name = "chkAddItem"
		chkAddItem.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkAddItem.Size = New System.Drawing.Size(151, 18)
		chkAddItem.TabIndex = 234
		chkAddItem.Tag = "chkAddItem"
		chkAddItem.Text = "Add Items as Service Item"
		ToolTip1.SetToolTip(chkAddItem, "Add Item as service item if not in QuickBooks")
		chkAddItem.UseVisualStyleBackColor = False
		chkAddItem.Visible = False
		chkDynaAddPaymentMethod.AutoSize = True
		chkDynaAddPaymentMethod.BackColor = System.Drawing.SystemColors.Control
		chkDynaAddPaymentMethod.Checked = True
		chkDynaAddPaymentMethod.CheckState = System.Windows.Forms.CheckState.Checked
		chkDynaAddPaymentMethod.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkDynaAddPaymentMethod.ForeColor = System.Drawing.SystemColors.ControlText
		chkDynaAddPaymentMethod.Location = New System.Drawing.Point(530, 320)
		chkDynaAddPaymentMethod.Name = "chkDynaAddPaymentMethod"
		chkDynaAddPaymentMethod.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkDynaAddPaymentMethod.Size = New System.Drawing.Size(193, 18)
		chkDynaAddPaymentMethod.TabIndex = 185
		chkDynaAddPaymentMethod.Tag = "chkDynaAddPaymentMethod"
		chkDynaAddPaymentMethod.Text = "Dyanmically Add Payment Methods"
		ToolTip1.SetToolTip(chkDynaAddPaymentMethod, "Dynamical add Ship Method (ShipVia)")
		chkDynaAddPaymentMethod.UseVisualStyleBackColor = False
		chkDynaAddShipMethod.AutoSize = True
		chkDynaAddShipMethod.BackColor = System.Drawing.SystemColors.Control
		chkDynaAddShipMethod.Checked = True
		chkDynaAddShipMethod.CheckState = System.Windows.Forms.CheckState.Checked
		chkDynaAddShipMethod.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkDynaAddShipMethod.ForeColor = System.Drawing.SystemColors.ControlText
		chkDynaAddShipMethod.Location = New System.Drawing.Point(530, 344)
		chkDynaAddShipMethod.Name = "chkDynaAddShipMethod"
		chkDynaAddShipMethod.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkDynaAddShipMethod.Size = New System.Drawing.Size(221, 18)
		chkDynaAddShipMethod.TabIndex = 184
		chkDynaAddShipMethod.Tag = "chkDynaAddShipMethod"
		chkDynaAddShipMethod.Text = "Dyanmically Add Ship Methods (ShipVia)"
		ToolTip1.SetToolTip(chkDynaAddShipMethod, "Dynamical add Ship Method (ShipVia)")
		chkDynaAddShipMethod.UseVisualStyleBackColor = False
		chkDynaAddShipMethod.Visible = False
		chkVerifyAll.AutoSize = True
		chkVerifyAll.BackColor = System.Drawing.SystemColors.Control
		chkVerifyAll.Checked = True
		chkVerifyAll.CheckState = System.Windows.Forms.CheckState.Checked
		chkVerifyAll.Enabled = False
		chkVerifyAll.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkVerifyAll.ForeColor = System.Drawing.SystemColors.ControlText
		chkVerifyAll.Location = New System.Drawing.Point(6, 203)
		chkVerifyAll.Name = "chkVerifyAll"
		chkVerifyAll.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkVerifyAll.Size = New System.Drawing.Size(150, 18)
		chkVerifyAll.TabIndex = 122
		chkVerifyAll.Tag = "chkVerifyAll"
		chkVerifyAll.Text = "Verify All Predefined Lists"
		ToolTip1.SetToolTip(chkVerifyAll, "Check that all lists are predefined (Diamond Edition of Better)")
		chkVerifyAll.UseVisualStyleBackColor = False
		chkVerifyAll.Visible = False
		chkAddParents.AutoSize = True
		chkAddParents.BackColor = System.Drawing.SystemColors.Control
		chkAddParents.Checked = True
		chkAddParents.CheckState = System.Windows.Forms.CheckState.Checked
		chkAddParents.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkAddParents.ForeColor = System.Drawing.SystemColors.ControlText
		chkAddParents.Location = New System.Drawing.Point(6, 99)
		chkAddParents.Name = "chkAddParents"
		chkAddParents.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkAddParents.Size = New System.Drawing.Size(123, 18)
		chkAddParents.TabIndex = 121
		chkAddParents.Tag = "chkAddParents"
		chkAddParents.Text = "Add Parents (Lists) "
		ToolTip1.SetToolTip(chkAddParents, "Add customers to Jobs, etc. If uncheck it will not. ")
		chkAddParents.UseVisualStyleBackColor = False
		chkItemsFirst.AutoSize = True
		chkItemsFirst.BackColor = System.Drawing.SystemColors.Control
		chkItemsFirst.Checked = True
		chkItemsFirst.CheckState = System.Windows.Forms.CheckState.Checked
		chkItemsFirst.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkItemsFirst.ForeColor = System.Drawing.SystemColors.ControlText
		chkItemsFirst.Location = New System.Drawing.Point(6, 67)
		chkItemsFirst.Name = "chkItemsFirst"
		chkItemsFirst.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkItemsFirst.Size = New System.Drawing.Size(108, 18)
		chkItemsFirst.TabIndex = 120
		chkItemsFirst.Tag = "chkItemsFirst"
		chkItemsFirst.Text = "Check Items First"
		ToolTip1.SetToolTip(chkItemsFirst, "Check the Items before doing the import")
		chkItemsFirst.UseVisualStyleBackColor = False
		chkItemsFirst.Visible = False
		chkUseSubItems.AutoSize = True
		chkUseSubItems.BackColor = System.Drawing.SystemColors.Control
		chkUseSubItems.Checked = True
		chkUseSubItems.CheckState = System.Windows.Forms.CheckState.Checked
		chkUseSubItems.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkUseSubItems.ForeColor = System.Drawing.SystemColors.ControlText
		chkUseSubItems.Location = New System.Drawing.Point(6, 51)
		chkUseSubItems.Name = "chkUseSubItems"
		chkUseSubItems.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkUseSubItems.Size = New System.Drawing.Size(95, 18)
		chkUseSubItems.TabIndex = 119
		chkUseSubItems.Tag = "chkUseSubItems"
		chkUseSubItems.Text = "Use Sub Items"
		ToolTip1.SetToolTip(chkUseSubItems, "Use Sub-items - the fill name is not needed. Sub-Items must be unique otherwise th" & "e wrong item may be used. (Silver Edition or Better)")
		chkUseSubItems.UseVisualStyleBackColor = False
		chkMakeInactiveIfCantDelete.AutoSize = True
		chkMakeInactiveIfCantDelete.BackColor = System.Drawing.SystemColors.Control
		chkMakeInactiveIfCantDelete.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkMakeInactiveIfCantDelete.ForeColor = System.Drawing.SystemColors.ControlText
		chkMakeInactiveIfCantDelete.Location = New System.Drawing.Point(6, 227)
		chkMakeInactiveIfCantDelete.Name = "chkMakeInactiveIfCantDelete"
		chkMakeInactiveIfCantDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkMakeInactiveIfCantDelete.Size = New System.Drawing.Size(158, 18)
		chkMakeInactiveIfCantDelete.TabIndex = 118
		chkMakeInactiveIfCantDelete.Tag = "chkMakeInactiveIfCantDelete"
		chkMakeInactiveIfCantDelete.Text = "Make Inactive if can't delete"
		ToolTip1.SetToolTip(chkMakeInactiveIfCantDelete, "Lists with Transactions can NOT be delete. Check to make it inactive (Silver Editi" & "on or Better)")
		chkMakeInactiveIfCantDelete.UseVisualStyleBackColor = False
		chkMakeInactiveIfCantDelete.Visible = False
		cboDefaultItem.BackColor = System.Drawing.SystemColors.Window
		cboDefaultItem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		cboDefaultItem.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		cboDefaultItem.ForeColor = System.Drawing.SystemColors.WindowText
		cboDefaultItem.Items.AddRange(New Object(){"", "Blank", "Misc"})
		cboDefaultItem.Location = New System.Drawing.Point(6, 291)
		cboDefaultItem.Name = "cboDefaultItem"
		cboDefaultItem.RightToLeft = System.Windows.Forms.RightToLeft.No
		cboDefaultItem.Size = New System.Drawing.Size(169, 22)
		cboDefaultItem.TabIndex = 117
		cboDefaultItem.Tag = "cboDefaultItem"
		ToolTip1.SetToolTip(cboDefaultItem, "If the item is blank use this item (Silver Edition or Better)")
		chkUpdateQty.AutoSize = True
		chkUpdateQty.BackColor = System.Drawing.SystemColors.Control
		chkUpdateQty.Checked = True
		chkUpdateQty.CheckState = System.Windows.Forms.CheckState.Checked
		chkUpdateQty.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkUpdateQty.ForeColor = System.Drawing.SystemColors.ControlText
		chkUpdateQty.Location = New System.Drawing.Point(6, 315)
		chkUpdateQty.Name = "chkUpdateQty"
		chkUpdateQty.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkUpdateQty.Size = New System.Drawing.Size(131, 18)
		chkUpdateQty.TabIndex = 116
		chkUpdateQty.Tag = "chkUpdateQty"
		chkUpdateQty.Text = "Update Qnty On Hand"
		ToolTip1.SetToolTip(chkUpdateQty, "For Inventory Item Updates (Silver Edition or Better)")
		chkUpdateQty.UseVisualStyleBackColor = False
		chkUpdateQty.Visible = False
		chkExceedsMaxLenIsErr.AutoSize = True
		chkExceedsMaxLenIsErr.BackColor = System.Drawing.SystemColors.Control
		chkExceedsMaxLenIsErr.Checked = True
		chkExceedsMaxLenIsErr.CheckState = System.Windows.Forms.CheckState.Checked
		chkExceedsMaxLenIsErr.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkExceedsMaxLenIsErr.ForeColor = System.Drawing.SystemColors.ControlText
		chkExceedsMaxLenIsErr.Location = New System.Drawing.Point(6, 243)
		chkExceedsMaxLenIsErr.Name = "chkExceedsMaxLenIsErr"
		chkExceedsMaxLenIsErr.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkExceedsMaxLenIsErr.Size = New System.Drawing.Size(140, 18)
		chkExceedsMaxLenIsErr.TabIndex = 115
		chkExceedsMaxLenIsErr.Tag = "chkExceedsMaxLenIsErr"
		chkExceedsMaxLenIsErr.Text = "Exceeds Max Len Is Err"
		ToolTip1.SetToolTip(chkExceedsMaxLenIsErr, "Consider exceeding max len of a field an error otherwise truncate  (Silver Edition" & " or Better)")
		chkExceedsMaxLenIsErr.UseVisualStyleBackColor = False
		chkRemoveExtraWhiteSpaces.AutoSize = True
		chkRemoveExtraWhiteSpaces.BackColor = System.Drawing.SystemColors.Control
		chkRemoveExtraWhiteSpaces.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkRemoveExtraWhiteSpaces.ForeColor = System.Drawing.SystemColors.ControlText
		chkRemoveExtraWhiteSpaces.Location = New System.Drawing.Point(6, 115)
		chkRemoveExtraWhiteSpaces.Name = "chkRemoveExtraWhiteSpaces"
		chkRemoveExtraWhiteSpaces.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkRemoveExtraWhiteSpaces.Size = New System.Drawing.Size(238, 18)
		chkRemoveExtraWhiteSpaces.TabIndex = 114
		chkRemoveExtraWhiteSpaces.Tag = "chkRemoveExtraWhiteSpaces"
		chkRemoveExtraWhiteSpaces.Text = "Remove Extra White Spaces (before import)"
		ToolTip1.SetToolTip(chkRemoveExtraWhiteSpaces, "ON TRANSACTIONS: This will REMOVE and extra white spaces in the name field (Premier" & " Edition or Better)")
		chkRemoveExtraWhiteSpaces.UseVisualStyleBackColor = False
		chkRemoveExtraWhiteSpacesIfErr.AutoSize = True
		chkRemoveExtraWhiteSpacesIfErr.BackColor = System.Drawing.SystemColors.Control
		chkRemoveExtraWhiteSpacesIfErr.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkRemoveExtraWhiteSpacesIfErr.ForeColor = System.Drawing.SystemColors.ControlText
		chkRemoveExtraWhiteSpacesIfErr.Location = New System.Drawing.Point(6, 131)
		chkRemoveExtraWhiteSpacesIfErr.Name = "chkRemoveExtraWhiteSpacesIfErr"
		chkRemoveExtraWhiteSpacesIfErr.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkRemoveExtraWhiteSpacesIfErr.Size = New System.Drawing.Size(189, 18)
		chkRemoveExtraWhiteSpacesIfErr.TabIndex = 113
		chkRemoveExtraWhiteSpacesIfErr.Tag = "chkRemoveExtraWhiteSpacesIfErr"
		chkRemoveExtraWhiteSpacesIfErr.Text = "Remove Extra White Spaces If Err"
		ToolTip1.SetToolTip(chkRemoveExtraWhiteSpacesIfErr, "ON TRANSACTIONS: If a NOT FOUND error occurs, not in list,and an error this will R" & "EMOVE and extra white spaces in the name field and retry (Gold Edition or Better)")
		chkRemoveExtraWhiteSpacesIfErr.UseVisualStyleBackColor = False
		chkCorrectDates.AutoSize = True
		chkCorrectDates.BackColor = System.Drawing.SystemColors.Control
		chkCorrectDates.Checked = True
		chkCorrectDates.CheckState = System.Windows.Forms.CheckState.Checked
		chkCorrectDates.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkCorrectDates.ForeColor = System.Drawing.SystemColors.ControlText
		chkCorrectDates.Location = New System.Drawing.Point(6, 168)
		chkCorrectDates.Name = "chkCorrectDates"
		chkCorrectDates.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkCorrectDates.Size = New System.Drawing.Size(93, 18)
		chkCorrectDates.TabIndex = 112
		chkCorrectDates.Tag = "chkCorrectDates"
		chkCorrectDates.Text = "Correct Dates"
		ToolTip1.SetToolTip(chkCorrectDates, "Correct Dates - Remove Time, etc. (Silver Edition or Better)")
		chkCorrectDates.UseVisualStyleBackColor = False
		chkDontRepConvert.AutoSize = True
		chkDontRepConvert.BackColor = System.Drawing.SystemColors.Control
		chkDontRepConvert.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkDontRepConvert.ForeColor = System.Drawing.SystemColors.ControlText
		chkDontRepConvert.Location = New System.Drawing.Point(6, 147)
		chkDontRepConvert.Name = "chkDontRepConvert"
		chkDontRepConvert.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkDontRepConvert.Size = New System.Drawing.Size(227, 18)
		chkDontRepConvert.TabIndex = 111
		chkDontRepConvert.Tag = "chkDontRepConvert"
		chkDontRepConvert.Text = "Don't change Sales Rep Field - it is initials "
		ToolTip1.SetToolTip(chkDontRepConvert, "Don't Change the Sales Rep field - it is the initials (Silver Edition or Better" & ")")
		chkDontRepConvert.UseVisualStyleBackColor = False
		chkDontRepConvert.Visible = False
		cboItemTaxSub.BackColor = System.Drawing.SystemColors.Window
		cboItemTaxSub.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		cboItemTaxSub.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		cboItemTaxSub.ForeColor = System.Drawing.SystemColors.WindowText
		cboItemTaxSub.Location = New System.Drawing.Point(18, 374)
		cboItemTaxSub.Name = "cboItemTaxSub"
		cboItemTaxSub.RightToLeft = System.Windows.Forms.RightToLeft.No
		cboItemTaxSub.Size = New System.Drawing.Size(249, 22)
		cboItemTaxSub.TabIndex = 109
		cboItemTaxSub.Tag = "cboItemTaxSub"
		ToolTip1.SetToolTip(cboItemTaxSub, "Substitute this Tax Code (Silver Edition or Better)")
		cboItemTaxSub.Visible = False
		_Frame3_0.BackColor = System.Drawing.SystemColors.Control
		_Frame3_0.Controls.Add(chkDoDepartment)
		_Frame3_0.Controls.Add(chkDoClass)
		_Frame3_0.Controls.Add(chkDoPriceLevels)
		_Frame3_0.Controls.Add(chkDoReps)
		_Frame3_0.Controls.Add(chkDoTerms)
		_Frame3_0.Controls.Add(chkDoPaymentMethod)
		_Frame3_0.Controls.Add(chkDoShipMethod)
		_Frame3_0.Controls.Add(chkDoOtherNames)
		_Frame3_0.Controls.Add(chkDoEmployees)
		_Frame3_0.Controls.Add(chkDoVends)
		_Frame3_0.Controls.Add(chkDoCusts)
		_Frame3_0.Controls.Add(chkDoInvItems)
		_Frame3_0.Controls.Add(chkDoAccnts)
		_Frame3_0.Controls.Add(chkDoAllLists)
		_Frame3_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		_Frame3_0.ForeColor = System.Drawing.SystemColors.ControlText
		_Frame3_0.Location = New System.Drawing.Point(8, 16)
		_Frame3_0.Name = "_Frame3_0"
		_Frame3_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Frame3_0.Size = New System.Drawing.Size(153, 345)
		_Frame3_0.TabIndex = 96
		_Frame3_0.TabStop = False
		_Frame3_0.Text = "Lists to Import"
		ToolTip1.SetToolTip(_Frame3_0, "Will only import what is checked")
		chkDoDepartment.AutoSize = True
		chkDoDepartment.BackColor = System.Drawing.SystemColors.Control
		chkDoDepartment.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkDoDepartment.ForeColor = System.Drawing.SystemColors.ControlText
		chkDoDepartment.Location = New System.Drawing.Point(8, 270)
		chkDoDepartment.Name = "chkDoDepartment"
		chkDoDepartment.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkDoDepartment.Size = New System.Drawing.Size(81, 18)
		chkDoDepartment.TabIndex = 176
		chkDoDepartment.Tag = "chkDoDepartment"
		chkDoDepartment.Text = "Department"
		ToolTip1.SetToolTip(chkDoDepartment, "Department / Location")
		chkDoDepartment.UseVisualStyleBackColor = False
		chkDoDepartment.Visible = False
		chkDoClass.AutoSize = True
		chkDoClass.BackColor = System.Drawing.SystemColors.Control
		chkDoClass.Checked = True
		chkDoClass.CheckState = System.Windows.Forms.CheckState.Checked
		chkDoClass.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkDoClass.ForeColor = System.Drawing.SystemColors.ControlText
		chkDoClass.Location = New System.Drawing.Point(8, 224)
		chkDoClass.Name = "chkDoClass"
		chkDoClass.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkDoClass.Size = New System.Drawing.Size(53, 18)
		chkDoClass.TabIndex = 175
		chkDoClass.Tag = "chkDoClass"
		chkDoClass.Text = "Class"
		chkDoClass.UseVisualStyleBackColor = False
		chkDoPriceLevels.AutoSize = True
		chkDoPriceLevels.BackColor = System.Drawing.SystemColors.Control
		chkDoPriceLevels.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkDoPriceLevels.ForeColor = System.Drawing.SystemColors.ControlText
		chkDoPriceLevels.Location = New System.Drawing.Point(39, 248)
		chkDoPriceLevels.Name = "chkDoPriceLevels"
		chkDoPriceLevels.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkDoPriceLevels.Size = New System.Drawing.Size(85, 18)
		chkDoPriceLevels.TabIndex = 108
		chkDoPriceLevels.Tag = "chkDoPriceLevels"
		chkDoPriceLevels.Text = "Price Levels"
		chkDoPriceLevels.UseVisualStyleBackColor = False
		chkDoPriceLevels.Visible = False
		chkDoReps.AutoSize = True
		chkDoReps.BackColor = System.Drawing.SystemColors.Control
		chkDoReps.Enabled = False
		chkDoReps.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkDoReps.ForeColor = System.Drawing.SystemColors.ControlText
		chkDoReps.Location = New System.Drawing.Point(39, 136)
		chkDoReps.Name = "chkDoReps"
		chkDoReps.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkDoReps.Size = New System.Drawing.Size(45, 18)
		chkDoReps.TabIndex = 107
		chkDoReps.Tag = "chkDoReps"
		chkDoReps.Text = "Rep"
		chkDoReps.UseVisualStyleBackColor = False
		chkDoTerms.AutoSize = True
		chkDoTerms.BackColor = System.Drawing.SystemColors.Control
		chkDoTerms.Enabled = False
		chkDoTerms.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkDoTerms.ForeColor = System.Drawing.SystemColors.ControlText
		chkDoTerms.Location = New System.Drawing.Point(8, 184)
		chkDoTerms.Name = "chkDoTerms"
		chkDoTerms.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkDoTerms.Size = New System.Drawing.Size(55, 18)
		chkDoTerms.TabIndex = 106
		chkDoTerms.Tag = "chkDoTerms"
		chkDoTerms.Text = "Terms"
		chkDoTerms.UseVisualStyleBackColor = False
		chkDoPaymentMethod.AutoSize = True
		chkDoPaymentMethod.BackColor = System.Drawing.SystemColors.Control
		chkDoPaymentMethod.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkDoPaymentMethod.ForeColor = System.Drawing.SystemColors.ControlText
		chkDoPaymentMethod.Location = New System.Drawing.Point(8, 200)
		chkDoPaymentMethod.Name = "chkDoPaymentMethod"
		chkDoPaymentMethod.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkDoPaymentMethod.Size = New System.Drawing.Size(105, 18)
		chkDoPaymentMethod.TabIndex = 105
		chkDoPaymentMethod.Tag = "chkDoPaymentMethod"
		chkDoPaymentMethod.Text = "Payment Method"
		chkDoPaymentMethod.UseVisualStyleBackColor = False
		chkDoShipMethod.AutoSize = True
		chkDoShipMethod.BackColor = System.Drawing.SystemColors.Control
		chkDoShipMethod.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkDoShipMethod.ForeColor = System.Drawing.SystemColors.ControlText
		chkDoShipMethod.Location = New System.Drawing.Point(8, 160)
		chkDoShipMethod.Name = "chkDoShipMethod"
		chkDoShipMethod.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkDoShipMethod.Size = New System.Drawing.Size(85, 18)
		chkDoShipMethod.TabIndex = 104
		chkDoShipMethod.Tag = "chkDoShipMethod"
		chkDoShipMethod.Text = "Ship Method"
		chkDoShipMethod.UseVisualStyleBackColor = False
		chkDoOtherNames.AutoSize = True
		chkDoOtherNames.BackColor = System.Drawing.SystemColors.Control
		chkDoOtherNames.Enabled = False
		chkDoOtherNames.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkDoOtherNames.ForeColor = System.Drawing.SystemColors.ControlText
		chkDoOtherNames.Location = New System.Drawing.Point(39, 120)
		chkDoOtherNames.Name = "chkDoOtherNames"
		chkDoOtherNames.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkDoOtherNames.Size = New System.Drawing.Size(89, 18)
		chkDoOtherNames.TabIndex = 103
		chkDoOtherNames.Tag = "chkDoOtherNames"
		chkDoOtherNames.Text = "Other Names"
		chkDoOtherNames.UseVisualStyleBackColor = False
		chkDoOtherNames.Visible = False
		chkDoEmployees.AutoSize = True
		chkDoEmployees.BackColor = System.Drawing.SystemColors.Control
		chkDoEmployees.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkDoEmployees.ForeColor = System.Drawing.SystemColors.ControlText
		chkDoEmployees.Location = New System.Drawing.Point(8, 104)
		chkDoEmployees.Name = "chkDoEmployees"
		chkDoEmployees.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkDoEmployees.Size = New System.Drawing.Size(78, 18)
		chkDoEmployees.TabIndex = 102
		chkDoEmployees.Tag = "chkDoEmployees"
		chkDoEmployees.Text = "Employees"
		chkDoEmployees.UseVisualStyleBackColor = False
		chkDoVends.AutoSize = True
		chkDoVends.BackColor = System.Drawing.SystemColors.Control
		chkDoVends.Checked = True
		chkDoVends.CheckState = System.Windows.Forms.CheckState.Checked
		chkDoVends.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkDoVends.ForeColor = System.Drawing.SystemColors.ControlText
		chkDoVends.Location = New System.Drawing.Point(8, 88)
		chkDoVends.Name = "chkDoVends"
		chkDoVends.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkDoVends.Size = New System.Drawing.Size(67, 18)
		chkDoVends.TabIndex = 101
		chkDoVends.Tag = "chkDoVends"
		chkDoVends.Text = "Vendors"
		chkDoVends.UseVisualStyleBackColor = False
		chkDoCusts.AutoSize = True
		chkDoCusts.BackColor = System.Drawing.SystemColors.Control
		chkDoCusts.Checked = True
		chkDoCusts.CheckState = System.Windows.Forms.CheckState.Checked
		chkDoCusts.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkDoCusts.ForeColor = System.Drawing.SystemColors.ControlText
		chkDoCusts.Location = New System.Drawing.Point(8, 32)
		chkDoCusts.Name = "chkDoCusts"
		chkDoCusts.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkDoCusts.Size = New System.Drawing.Size(78, 18)
		chkDoCusts.TabIndex = 100
		chkDoCusts.Tag = "chkDoCusts"
		chkDoCusts.Text = "Customers"
		chkDoCusts.UseVisualStyleBackColor = False
		chkDoInvItems.AutoSize = True
		chkDoInvItems.BackColor = System.Drawing.SystemColors.Control
		chkDoInvItems.Checked = True
		chkDoInvItems.CheckState = System.Windows.Forms.CheckState.Checked
		chkDoInvItems.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkDoInvItems.ForeColor = System.Drawing.SystemColors.ControlText
		chkDoInvItems.Location = New System.Drawing.Point(8, 56)
		chkDoInvItems.Name = "chkDoInvItems"
		chkDoInvItems.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkDoInvItems.Size = New System.Drawing.Size(51, 18)
		chkDoInvItems.TabIndex = 99
		chkDoInvItems.Tag = "chkDoInvItems"
		chkDoInvItems.Text = "Items"
		chkDoInvItems.UseVisualStyleBackColor = False
		chkDoAccnts.AutoSize = True
		chkDoAccnts.BackColor = System.Drawing.SystemColors.Control
		chkDoAccnts.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkDoAccnts.ForeColor = System.Drawing.SystemColors.ControlText
		chkDoAccnts.Location = New System.Drawing.Point(8, 16)
		chkDoAccnts.Name = "chkDoAccnts"
		chkDoAccnts.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkDoAccnts.Size = New System.Drawing.Size(73, 18)
		chkDoAccnts.TabIndex = 98
		chkDoAccnts.Tag = "chkDoAccnts"
		chkDoAccnts.Text = "Accounts"
		chkDoAccnts.UseVisualStyleBackColor = False
		chkDoAllLists.AutoSize = True
		chkDoAllLists.BackColor = System.Drawing.SystemColors.Control
		chkDoAllLists.Checked = True
		chkDoAllLists.CheckState = System.Windows.Forms.CheckState.Checked
		chkDoAllLists.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkDoAllLists.ForeColor = System.Drawing.SystemColors.ControlText
		chkDoAllLists.Location = New System.Drawing.Point(8, 320)
		chkDoAllLists.Name = "chkDoAllLists"
		chkDoAllLists.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkDoAllLists.Size = New System.Drawing.Size(120, 18)
		chkDoAllLists.TabIndex = 97
		chkDoAllLists.Tag = "chkDoAllLists"
		chkDoAllLists.Text = "All Supported Lists "
		chkDoAllLists.UseVisualStyleBackColor = False
		_Frame2_2.BackColor = System.Drawing.SystemColors.Control
		_Frame2_2.Controls.Add(chkDoTransfer)
		_Frame2_2.Controls.Add(chkDoRefundReceipt)
		_Frame2_2.Controls.Add(chkDoTimeAct)
		_Frame2_2.Controls.Add(chkDoCreditCardCharges)
		_Frame2_2.Controls.Add(chkDoDeposits)
		_Frame2_2.Controls.Add(chkDoBills)
		_Frame2_2.Controls.Add(chkDoVendorCredits)
		_Frame2_2.Controls.Add(chkDoEstimates)
		_Frame2_2.Controls.Add(chkDoPOs)
		_Frame2_2.Controls.Add(chkDoBILLPMTs)
		_Frame2_2.Controls.Add(chkDoSalesOrders)
		_Frame2_2.Controls.Add(chkDoChecks)
		_Frame2_2.Controls.Add(chkDoReceivePayments)
		_Frame2_2.Controls.Add(chkDoSalesReceipts)
		_Frame2_2.Controls.Add(chkDoCreditMemos)
		_Frame2_2.Controls.Add(chkDoInvoices)
		_Frame2_2.Controls.Add(chkDoJournals)
		_Frame2_2.Controls.Add(chkDoAllTrans)
		_Frame2_2.Controls.Add(chkDoCreditCardCredits)
		_Frame2_2.Controls.Add(chkItemReceipt)
		_Frame2_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		_Frame2_2.ForeColor = System.Drawing.SystemColors.ControlText
		_Frame2_2.Location = New System.Drawing.Point(160, 16)
		_Frame2_2.Name = "_Frame2_2"
		_Frame2_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		_Frame2_2.Size = New System.Drawing.Size(193, 345)
		_Frame2_2.TabIndex = 78
		_Frame2_2.TabStop = False
		_Frame2_2.Text = "Transactions to Import"
		ToolTip1.SetToolTip(_Frame2_2, "Will only import what is checked")
		chkDoTransfer.AutoSize = True
		chkDoTransfer.BackColor = System.Drawing.SystemColors.Control
		chkDoTransfer.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkDoTransfer.ForeColor = System.Drawing.SystemColors.ControlText
		chkDoTransfer.Location = New System.Drawing.Point(103, 120)
		chkDoTransfer.Name = "chkDoTransfer"
		chkDoTransfer.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkDoTransfer.Size = New System.Drawing.Size(68, 18)
		chkDoTransfer.TabIndex = 234
		chkDoTransfer.Tag = "chkDoTransfer"
		chkDoTransfer.Text = "Transfer"
		chkDoTransfer.UseVisualStyleBackColor = False
		chkDoRefundReceipt.AutoSize = True
		chkDoRefundReceipt.BackColor = System.Drawing.SystemColors.Control
		chkDoRefundReceipt.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkDoRefundReceipt.ForeColor = System.Drawing.SystemColors.ControlText
		chkDoRefundReceipt.Location = New System.Drawing.Point(7, 296)
		chkDoRefundReceipt.Name = "chkDoRefundReceipt"
		chkDoRefundReceipt.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkDoRefundReceipt.Size = New System.Drawing.Size(100, 18)
		chkDoRefundReceipt.TabIndex = 233
		chkDoRefundReceipt.Tag = "chkDoRefundReceipt"
		chkDoRefundReceipt.Text = "Refund Receipt"
		ToolTip1.SetToolTip(chkDoRefundReceipt, "(For Testing Only)")
		chkDoRefundReceipt.UseVisualStyleBackColor = False
		chkDoTimeAct.AutoSize = True
		chkDoTimeAct.BackColor = System.Drawing.SystemColors.Control
		chkDoTimeAct.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkDoTimeAct.ForeColor = System.Drawing.SystemColors.ControlText
		chkDoTimeAct.Location = New System.Drawing.Point(8, 280)
		chkDoTimeAct.Name = "chkDoTimeAct"
		chkDoTimeAct.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkDoTimeAct.Size = New System.Drawing.Size(65, 18)
		chkDoTimeAct.TabIndex = 232
		chkDoTimeAct.Tag = "chkDoTimeAct"
		chkDoTimeAct.Text = "TimeAct"
		chkDoTimeAct.UseVisualStyleBackColor = False
		chkDoCreditCardCharges.AutoSize = True
		chkDoCreditCardCharges.BackColor = System.Drawing.SystemColors.Control
		chkDoCreditCardCharges.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkDoCreditCardCharges.ForeColor = System.Drawing.SystemColors.ControlText
		chkDoCreditCardCharges.Location = New System.Drawing.Point(57, 214)
		chkDoCreditCardCharges.Name = "chkDoCreditCardCharges"
		chkDoCreditCardCharges.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkDoCreditCardCharges.Size = New System.Drawing.Size(124, 18)
		chkDoCreditCardCharges.TabIndex = 95
		chkDoCreditCardCharges.Tag = "chkDoCreditCardCharges"
		chkDoCreditCardCharges.Text = "Credit Card Charges"
		chkDoCreditCardCharges.UseVisualStyleBackColor = False
		chkDoCreditCardCharges.Visible = False
		chkDoDeposits.AutoSize = True
		chkDoDeposits.BackColor = System.Drawing.SystemColors.Control
		chkDoDeposits.Checked = True
		chkDoDeposits.CheckState = System.Windows.Forms.CheckState.Checked
		chkDoDeposits.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkDoDeposits.ForeColor = System.Drawing.SystemColors.ControlText
		chkDoDeposits.Location = New System.Drawing.Point(8, 120)
		chkDoDeposits.Name = "chkDoDeposits"
		chkDoDeposits.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkDoDeposits.Size = New System.Drawing.Size(68, 18)
		chkDoDeposits.TabIndex = 94
		chkDoDeposits.Tag = "chkDoDeposits"
		chkDoDeposits.Text = "Deposits"
		chkDoDeposits.UseVisualStyleBackColor = False
		chkDoBills.AutoSize = True
		chkDoBills.BackColor = System.Drawing.SystemColors.Control
		chkDoBills.Checked = True
		chkDoBills.CheckState = System.Windows.Forms.CheckState.Checked
		chkDoBills.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkDoBills.ForeColor = System.Drawing.SystemColors.ControlText
		chkDoBills.Location = New System.Drawing.Point(8, 168)
		chkDoBills.Name = "chkDoBills"
		chkDoBills.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkDoBills.Size = New System.Drawing.Size(45, 18)
		chkDoBills.TabIndex = 93
		chkDoBills.Tag = "chkDoBills"
		chkDoBills.Text = "Bills"
		chkDoBills.UseVisualStyleBackColor = False
		chkDoVendorCredits.AutoSize = True
		chkDoVendorCredits.BackColor = System.Drawing.SystemColors.Control
		chkDoVendorCredits.Checked = True
		chkDoVendorCredits.CheckState = System.Windows.Forms.CheckState.Checked
		chkDoVendorCredits.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkDoVendorCredits.ForeColor = System.Drawing.SystemColors.ControlText
		chkDoVendorCredits.Location = New System.Drawing.Point(7, 184)
		chkDoVendorCredits.Name = "chkDoVendorCredits"
		chkDoVendorCredits.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkDoVendorCredits.Size = New System.Drawing.Size(114, 18)
		chkDoVendorCredits.TabIndex = 92
		chkDoVendorCredits.Tag = "chkDoVendorCredits"
		chkDoVendorCredits.Text = "Bill Refund / Credit"
		chkDoVendorCredits.UseVisualStyleBackColor = False
		chkDoEstimates.AutoSize = True
		chkDoEstimates.BackColor = System.Drawing.SystemColors.Control
		chkDoEstimates.Checked = True
		chkDoEstimates.CheckState = System.Windows.Forms.CheckState.Checked
		chkDoEstimates.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkDoEstimates.ForeColor = System.Drawing.SystemColors.ControlText
		chkDoEstimates.Location = New System.Drawing.Point(8, 48)
		chkDoEstimates.Name = "chkDoEstimates"
		chkDoEstimates.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkDoEstimates.Size = New System.Drawing.Size(72, 18)
		chkDoEstimates.TabIndex = 91
		chkDoEstimates.Tag = "chkDoEstimates"
		chkDoEstimates.Text = "Estimates"
		chkDoEstimates.UseVisualStyleBackColor = False
		chkDoPOs.AutoSize = True
		chkDoPOs.BackColor = System.Drawing.SystemColors.Control
		chkDoPOs.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkDoPOs.ForeColor = System.Drawing.SystemColors.ControlText
		chkDoPOs.Location = New System.Drawing.Point(8, 248)
		chkDoPOs.Name = "chkDoPOs"
		chkDoPOs.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkDoPOs.Size = New System.Drawing.Size(109, 18)
	End Sub
#End Region
End Class
