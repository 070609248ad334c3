<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMainDelExp
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()


	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.grpTransactionType = New System.Windows.Forms.GroupBox()
		Me.optCheck = New System.Windows.Forms.RadioButton()
		Me.optTrnsDynamic = New System.Windows.Forms.RadioButton()
		Me.optTrnsNone = New System.Windows.Forms.RadioButton()
		Me.optItemReceipt = New System.Windows.Forms.RadioButton()
		Me.optDeposit = New System.Windows.Forms.RadioButton()
		Me.optTransfer = New System.Windows.Forms.RadioButton()
		Me.optPO = New System.Windows.Forms.RadioButton()
		Me.optVendorCredit = New System.Windows.Forms.RadioButton()
		Me.optReceivePayment = New System.Windows.Forms.RadioButton()
		Me.optBillPayment = New System.Windows.Forms.RadioButton()
		Me.optBill = New System.Windows.Forms.RadioButton()
		Me.optJournalEntry = New System.Windows.Forms.RadioButton()
		Me.optCreditMemo = New System.Windows.Forms.RadioButton()
		Me.optEstimate = New System.Windows.Forms.RadioButton()
		Me.optSalesOrder = New System.Windows.Forms.RadioButton()
		Me.optSalesReceipt = New System.Windows.Forms.RadioButton()
		Me.optInvoice = New System.Windows.Forms.RadioButton()
		Me.grpEntityType = New System.Windows.Forms.GroupBox()
		Me.optItem = New System.Windows.Forms.RadioButton()
		Me.optVendor = New System.Windows.Forms.RadioButton()
		Me.optEmployee = New System.Windows.Forms.RadioButton()
		Me.optCustomer = New System.Windows.Forms.RadioButton()
		Me.optEntityDynamic = New System.Windows.Forms.RadioButton()
		Me.optEntityNone = New System.Windows.Forms.RadioButton()
		Me._cboCol_0 = New System.Windows.Forms.ComboBox()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.grpFile = New System.Windows.Forms.GroupBox()
		Me.Label10 = New System.Windows.Forms.Label()
		Me._cboCol_9 = New System.Windows.Forms.ComboBox()
		Me.Label11 = New System.Windows.Forms.Label()
		Me._cboCol_8 = New System.Windows.Forms.ComboBox()
		Me.Label9 = New System.Windows.Forms.Label()
		Me._cboCol_10 = New System.Windows.Forms.ComboBox()
		Me.Label8 = New System.Windows.Forms.Label()
		Me._cboCol_1 = New System.Windows.Forms.ComboBox()
		Me.Label6 = New System.Windows.Forms.Label()
		Me._cboCol_7 = New System.Windows.Forms.ComboBox()
		Me.Label7 = New System.Windows.Forms.Label()
		Me._cboCol_6 = New System.Windows.Forms.ComboBox()
		Me.Label5 = New System.Windows.Forms.Label()
		Me._cboCol_5 = New System.Windows.Forms.ComboBox()
		Me.Label4 = New System.Windows.Forms.Label()
		Me._cboCol_4 = New System.Windows.Forms.ComboBox()
		Me.Label3 = New System.Windows.Forms.Label()
		Me._cboCol_3 = New System.Windows.Forms.ComboBox()
		Me.Label2 = New System.Windows.Forms.Label()
		Me._cboCol_2 = New System.Windows.Forms.ComboBox()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdTest = New System.Windows.Forms.Button()
		Me.chkAllIn1File = New System.Windows.Forms.CheckBox()
		Me.chkDontWriteEntityType = New System.Windows.Forms.CheckBox()
		Me.cboDateIs = New System.Windows.Forms.ComboBox()
		Me.chkUnPaidOnly = New System.Windows.Forms.CheckBox()
		Me.chkPaidOnly = New System.Windows.Forms.CheckBox()
		Me.lblWorkingFolder = New System.Windows.Forms.Label()
		Me.filInput = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox()
		Me.cmdBrowse = New System.Windows.Forms.Button()
		Me.cmdRefresh = New System.Windows.Forms.Button()
		Me.txtPattern = New System.Windows.Forms.TextBox()
		Me.labIIFFolder = New System.Windows.Forms.Label()
		Me._lbl_7 = New System.Windows.Forms.Label()
		Me.cmdStop = New System.Windows.Forms.Button()
		Me.chkDoingQBOE = New System.Windows.Forms.CheckBox()
		Me.CDOpen = New System.Windows.Forms.OpenFileDialog()
		Me.TabControl1 = New System.Windows.Forms.TabControl()
		Me.TabPage1 = New System.Windows.Forms.TabPage()
		Me.Panel2 = New System.Windows.Forms.Panel()
		Me.cmdGO = New System.Windows.Forms.Button()
		Me.Label294 = New System.Windows.Forms.Label()
		Me.lstOptExportOptions = New System.Windows.Forms.CheckedListBox()
		Me.Label293 = New System.Windows.Forms.Label()
		Me.lstOptTypes = New System.Windows.Forms.CheckedListBox()
		Me.grpOutputFile = New System.Windows.Forms.GroupBox()
		Me.Label21 = New System.Windows.Forms.Label()
		Me.cboOutputDLM = New System.Windows.Forms.ComboBox()
		Me.chkDontWriteHeaderRecord = New System.Windows.Forms.CheckBox()
		Me.txtOutPath = New System.Windows.Forms.TextBox()
		Me.chkOverwriteFile = New System.Windows.Forms.CheckBox()
		Me.txtDefaultOutFn = New System.Windows.Forms.TextBox()
		Me.Label12 = New System.Windows.Forms.Label()
		Me.Label13 = New System.Windows.Forms.Label()
		Me.grpSelectChecks = New System.Windows.Forms.GroupBox()
		Me.Label14 = New System.Windows.Forms.Label()
		Me.chkActiveOnly = New System.Windows.Forms.CheckBox()
		Me.dtpStart = New System.Windows.Forms.DateTimePicker()
		Me.dtpEnd = New System.Windows.Forms.DateTimePicker()
		Me.chkAddDates = New System.Windows.Forms.CheckBox()
		Me.Label15 = New System.Windows.Forms.Label()
		Me.Label16 = New System.Windows.Forms.Label()
		Me.cboCFVendor = New System.Windows.Forms.Label()
		Me.TabPage2 = New System.Windows.Forms.TabPage()
		Me.Panel1 = New System.Windows.Forms.Panel()
		Me.fraMappingRows = New System.Windows.Forms.Panel()
		Me.txtRowStart = New System.Windows.Forms.TextBox()
		Me.txtMaxBlankRows = New System.Windows.Forms.TextBox()
		Me.txtRowHeader = New System.Windows.Forms.TextBox()
		Me._lbl_13 = New System.Windows.Forms.Label()
		Me._lbl_12 = New System.Windows.Forms.Label()
		Me.Label17 = New System.Windows.Forms.Label()
		Me.cmdGoFile = New System.Windows.Forms.Button()
		Me.lblBackItUp = New System.Windows.Forms.Label()
		Me.lblCopyRight = New System.Windows.Forms.Label()
		Me.lblMsg = New System.Windows.Forms.Label()
		Me.cmdSaveSettings = New System.Windows.Forms.Button()
		Me.grpTransactionType.SuspendLayout()
		Me.grpEntityType.SuspendLayout()
		Me.grpFile.SuspendLayout()
		Me.TabControl1.SuspendLayout()
		Me.TabPage1.SuspendLayout()
		Me.Panel2.SuspendLayout()
		Me.grpOutputFile.SuspendLayout()
		Me.grpSelectChecks.SuspendLayout()
		Me.TabPage2.SuspendLayout()
		Me.Panel1.SuspendLayout()
		Me.fraMappingRows.SuspendLayout()
		Me.SuspendLayout()
		'
		'grpTransactionType
		'
		Me.grpTransactionType.Controls.Add(Me.optCheck)
		Me.grpTransactionType.Controls.Add(Me.optTrnsDynamic)
		Me.grpTransactionType.Controls.Add(Me.optTrnsNone)
		Me.grpTransactionType.Controls.Add(Me.optItemReceipt)
		Me.grpTransactionType.Controls.Add(Me.optDeposit)
		Me.grpTransactionType.Controls.Add(Me.optTransfer)
		Me.grpTransactionType.Controls.Add(Me.optPO)
		Me.grpTransactionType.Controls.Add(Me.optVendorCredit)
		Me.grpTransactionType.Controls.Add(Me.optReceivePayment)
		Me.grpTransactionType.Controls.Add(Me.optBillPayment)
		Me.grpTransactionType.Controls.Add(Me.optBill)
		Me.grpTransactionType.Controls.Add(Me.optJournalEntry)
		Me.grpTransactionType.Controls.Add(Me.optCreditMemo)
		Me.grpTransactionType.Controls.Add(Me.optEstimate)
		Me.grpTransactionType.Controls.Add(Me.optSalesOrder)
		Me.grpTransactionType.Controls.Add(Me.optSalesReceipt)
		Me.grpTransactionType.Controls.Add(Me.optInvoice)
		Me.grpTransactionType.Location = New System.Drawing.Point(476, 12)
		Me.grpTransactionType.Name = "grpTransactionType"
		Me.grpTransactionType.Size = New System.Drawing.Size(198, 381)
		Me.grpTransactionType.TabIndex = 0
		Me.grpTransactionType.TabStop = False
		Me.grpTransactionType.Text = "Transaction Type"
		'
		'optCheck
		'
		Me.optCheck.AutoSize = True
		Me.optCheck.BackColor = System.Drawing.SystemColors.Control
		Me.optCheck.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optCheck.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optCheck.Location = New System.Drawing.Point(15, 175)
		Me.optCheck.Name = "optCheck"
		Me.optCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optCheck.Size = New System.Drawing.Size(55, 18)
		Me.optCheck.TabIndex = 445
		Me.optCheck.Tag = "optCheck"
		Me.optCheck.Text = "Check"
		Me.optCheck.UseVisualStyleBackColor = False
		Me.optCheck.Visible = False
		'
		'optTrnsDynamic
		'
		Me.optTrnsDynamic.AutoSize = True
		Me.optTrnsDynamic.BackColor = System.Drawing.SystemColors.Control
		Me.optTrnsDynamic.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optTrnsDynamic.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optTrnsDynamic.Location = New System.Drawing.Point(85, 19)
		Me.optTrnsDynamic.Name = "optTrnsDynamic"
		Me.optTrnsDynamic.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optTrnsDynamic.Size = New System.Drawing.Size(66, 18)
		Me.optTrnsDynamic.TabIndex = 444
		Me.optTrnsDynamic.Tag = "optTrnsDynamic"
		Me.optTrnsDynamic.Text = "Dynamic"
		Me.optTrnsDynamic.UseVisualStyleBackColor = False
		'
		'optTrnsNone
		'
		Me.optTrnsNone.AutoSize = True
		Me.optTrnsNone.BackColor = System.Drawing.SystemColors.Control
		Me.optTrnsNone.Checked = True
		Me.optTrnsNone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optTrnsNone.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optTrnsNone.Location = New System.Drawing.Point(15, 19)
		Me.optTrnsNone.Name = "optTrnsNone"
		Me.optTrnsNone.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optTrnsNone.Size = New System.Drawing.Size(50, 18)
		Me.optTrnsNone.TabIndex = 443
		Me.optTrnsNone.TabStop = True
		Me.optTrnsNone.Tag = "optTrnsNone"
		Me.optTrnsNone.Text = "None"
		Me.optTrnsNone.UseVisualStyleBackColor = False
		'
		'optItemReceipt
		'
		Me.optItemReceipt.AutoSize = True
		Me.optItemReceipt.BackColor = System.Drawing.SystemColors.Control
		Me.optItemReceipt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optItemReceipt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optItemReceipt.Location = New System.Drawing.Point(15, 349)
		Me.optItemReceipt.Name = "optItemReceipt"
		Me.optItemReceipt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optItemReceipt.Size = New System.Drawing.Size(83, 18)
		Me.optItemReceipt.TabIndex = 442
		Me.optItemReceipt.Tag = "optItemReceipt"
		Me.optItemReceipt.Text = "Item Receipt"
		Me.optItemReceipt.UseVisualStyleBackColor = False
		'
		'optDeposit
		'
		Me.optDeposit.AutoSize = True
		Me.optDeposit.BackColor = System.Drawing.SystemColors.Control
		Me.optDeposit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDeposit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDeposit.Location = New System.Drawing.Point(15, 199)
		Me.optDeposit.Name = "optDeposit"
		Me.optDeposit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optDeposit.Size = New System.Drawing.Size(61, 18)
		Me.optDeposit.TabIndex = 441
		Me.optDeposit.Tag = "optDeposit"
		Me.optDeposit.Text = "Deposit"
		Me.optDeposit.UseVisualStyleBackColor = False
		'
		'optTransfer
		'
		Me.optTransfer.AutoSize = True
		Me.optTransfer.BackColor = System.Drawing.SystemColors.Control
		Me.optTransfer.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optTransfer.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optTransfer.Location = New System.Drawing.Point(15, 221)
		Me.optTransfer.Name = "optTransfer"
		Me.optTransfer.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optTransfer.Size = New System.Drawing.Size(67, 18)
		Me.optTransfer.TabIndex = 440
		Me.optTransfer.Tag = "optTransfer"
		Me.optTransfer.Text = "Transfer"
		Me.optTransfer.UseVisualStyleBackColor = False
		'
		'optPO
		'
		Me.optPO.AutoSize = True
		Me.optPO.BackColor = System.Drawing.SystemColors.Control
		Me.optPO.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optPO.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optPO.Location = New System.Drawing.Point(15, 311)
		Me.optPO.Name = "optPO"
		Me.optPO.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optPO.Size = New System.Drawing.Size(102, 18)
		Me.optPO.TabIndex = 439
		Me.optPO.Tag = "optPO"
		Me.optPO.Text = "Purchase Order"
		Me.optPO.UseVisualStyleBackColor = False
		'
		'optVendorCredit
		'
		Me.optVendorCredit.AutoSize = True
		Me.optVendorCredit.BackColor = System.Drawing.SystemColors.Control
		Me.optVendorCredit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optVendorCredit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optVendorCredit.Location = New System.Drawing.Point(15, 289)
		Me.optVendorCredit.Name = "optVendorCredit"
		Me.optVendorCredit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optVendorCredit.Size = New System.Drawing.Size(91, 18)
		Me.optVendorCredit.TabIndex = 438
		Me.optVendorCredit.Tag = "optVendorCredit"
		Me.optVendorCredit.Text = "Vendor Credit"
		Me.optVendorCredit.UseVisualStyleBackColor = False
		'
		'optReceivePayment
		'
		Me.optReceivePayment.AutoSize = True
		Me.optReceivePayment.BackColor = System.Drawing.SystemColors.Control
		Me.optReceivePayment.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optReceivePayment.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optReceivePayment.Location = New System.Drawing.Point(15, 131)
		Me.optReceivePayment.Name = "optReceivePayment"
		Me.optReceivePayment.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optReceivePayment.Size = New System.Drawing.Size(108, 18)
		Me.optReceivePayment.TabIndex = 437
		Me.optReceivePayment.Tag = "optReceivePayment"
		Me.optReceivePayment.Text = "Receive Payment"
		Me.optReceivePayment.UseVisualStyleBackColor = False
		'
		'optBillPayment
		'
		Me.optBillPayment.AutoSize = True
		Me.optBillPayment.BackColor = System.Drawing.SystemColors.Control
		Me.optBillPayment.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optBillPayment.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optBillPayment.Location = New System.Drawing.Point(15, 267)
		Me.optBillPayment.Name = "optBillPayment"
		Me.optBillPayment.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optBillPayment.Size = New System.Drawing.Size(82, 18)
		Me.optBillPayment.TabIndex = 436
		Me.optBillPayment.Tag = "optBillPayment"
		Me.optBillPayment.Text = "Bill Payment"
		Me.optBillPayment.UseVisualStyleBackColor = False
		'
		'optBill
		'
		Me.optBill.AutoSize = True
		Me.optBill.BackColor = System.Drawing.SystemColors.Control
		Me.optBill.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optBill.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optBill.Location = New System.Drawing.Point(15, 245)
		Me.optBill.Name = "optBill"
		Me.optBill.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optBill.Size = New System.Drawing.Size(38, 18)
		Me.optBill.TabIndex = 435
		Me.optBill.Tag = "optBill"
		Me.optBill.Text = "Bill"
		Me.optBill.UseVisualStyleBackColor = False
		'
		'optJournalEntry
		'
		Me.optJournalEntry.AutoSize = True
		Me.optJournalEntry.BackColor = System.Drawing.SystemColors.Control
		Me.optJournalEntry.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optJournalEntry.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optJournalEntry.Location = New System.Drawing.Point(15, 327)
		Me.optJournalEntry.Name = "optJournalEntry"
		Me.optJournalEntry.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optJournalEntry.Size = New System.Drawing.Size(88, 18)
		Me.optJournalEntry.TabIndex = 434
		Me.optJournalEntry.Tag = "optJournalEntry"
		Me.optJournalEntry.Text = "Journal Entry"
		Me.optJournalEntry.UseVisualStyleBackColor = False
		'
		'optCreditMemo
		'
		Me.optCreditMemo.AutoSize = True
		Me.optCreditMemo.BackColor = System.Drawing.SystemColors.Control
		Me.optCreditMemo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optCreditMemo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optCreditMemo.Location = New System.Drawing.Point(15, 153)
		Me.optCreditMemo.Name = "optCreditMemo"
		Me.optCreditMemo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optCreditMemo.Size = New System.Drawing.Size(81, 18)
		Me.optCreditMemo.TabIndex = 433
		Me.optCreditMemo.Text = "CreditMemo"
		Me.optCreditMemo.UseVisualStyleBackColor = False
		Me.optCreditMemo.Visible = False
		'
		'optEstimate
		'
		Me.optEstimate.AutoSize = True
		Me.optEstimate.BackColor = System.Drawing.SystemColors.Control
		Me.optEstimate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optEstimate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optEstimate.Location = New System.Drawing.Point(15, 109)
		Me.optEstimate.Name = "optEstimate"
		Me.optEstimate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optEstimate.Size = New System.Drawing.Size(65, 18)
		Me.optEstimate.TabIndex = 432
		Me.optEstimate.Tag = "optEstimate"
		Me.optEstimate.Text = "Estimate"
		Me.optEstimate.UseVisualStyleBackColor = False
		Me.optEstimate.Visible = False
		'
		'optSalesOrder
		'
		Me.optSalesOrder.AutoSize = True
		Me.optSalesOrder.BackColor = System.Drawing.SystemColors.Control
		Me.optSalesOrder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optSalesOrder.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optSalesOrder.Location = New System.Drawing.Point(15, 87)
		Me.optSalesOrder.Name = "optSalesOrder"
		Me.optSalesOrder.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optSalesOrder.Size = New System.Drawing.Size(83, 18)
		Me.optSalesOrder.TabIndex = 431
		Me.optSalesOrder.Tag = "optSalesOrder"
		Me.optSalesOrder.Text = "Sales Order"
		Me.ToolTip1.SetToolTip(Me.optSalesOrder, "QuickBooks Desktop Only")
		Me.optSalesOrder.UseVisualStyleBackColor = False
		Me.optSalesOrder.Visible = False
		'
		'optSalesReceipt
		'
		Me.optSalesReceipt.AutoSize = True
		Me.optSalesReceipt.BackColor = System.Drawing.SystemColors.Control
		Me.optSalesReceipt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optSalesReceipt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optSalesReceipt.Location = New System.Drawing.Point(15, 65)
		Me.optSalesReceipt.Name = "optSalesReceipt"
		Me.optSalesReceipt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optSalesReceipt.Size = New System.Drawing.Size(127, 18)
		Me.optSalesReceipt.TabIndex = 430
		Me.optSalesReceipt.Tag = "optSalesReceipt"
		Me.optSalesReceipt.Text = "Sales (Cash) Receipt"
		Me.optSalesReceipt.UseVisualStyleBackColor = False
		'
		'optInvoice
		'
		Me.optInvoice.AutoSize = True
		Me.optInvoice.BackColor = System.Drawing.SystemColors.Control
		Me.optInvoice.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optInvoice.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optInvoice.Location = New System.Drawing.Point(15, 43)
		Me.optInvoice.Name = "optInvoice"
		Me.optInvoice.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optInvoice.Size = New System.Drawing.Size(59, 18)
		Me.optInvoice.TabIndex = 429
		Me.optInvoice.Tag = "optInvoice"
		Me.optInvoice.Text = "Invoice"
		Me.optInvoice.UseVisualStyleBackColor = False
		'
		'grpEntityType
		'
		Me.grpEntityType.Controls.Add(Me.optItem)
		Me.grpEntityType.Controls.Add(Me.optVendor)
		Me.grpEntityType.Controls.Add(Me.optEmployee)
		Me.grpEntityType.Controls.Add(Me.optCustomer)
		Me.grpEntityType.Controls.Add(Me.optEntityDynamic)
		Me.grpEntityType.Controls.Add(Me.optEntityNone)
		Me.grpEntityType.Location = New System.Drawing.Point(272, 356)
		Me.grpEntityType.Name = "grpEntityType"
		Me.grpEntityType.Size = New System.Drawing.Size(141, 144)
		Me.grpEntityType.TabIndex = 1
		Me.grpEntityType.TabStop = False
		Me.grpEntityType.Text = "Entities"
		'
		'optItem
		'
		Me.optItem.AutoSize = True
		Me.optItem.BackColor = System.Drawing.SystemColors.Control
		Me.optItem.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optItem.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optItem.Location = New System.Drawing.Point(15, 115)
		Me.optItem.Name = "optItem"
		Me.optItem.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optItem.Size = New System.Drawing.Size(44, 18)
		Me.optItem.TabIndex = 450
		Me.optItem.Tag = "optItem"
		Me.optItem.Text = "Item"
		Me.optItem.UseVisualStyleBackColor = False
		'
		'optVendor
		'
		Me.optVendor.AutoSize = True
		Me.optVendor.BackColor = System.Drawing.SystemColors.Control
		Me.optVendor.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optVendor.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optVendor.Location = New System.Drawing.Point(15, 91)
		Me.optVendor.Name = "optVendor"
		Me.optVendor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optVendor.Size = New System.Drawing.Size(60, 18)
		Me.optVendor.TabIndex = 449
		Me.optVendor.Tag = "optVendor"
		Me.optVendor.Text = "Vendor"
		Me.optVendor.UseVisualStyleBackColor = False
		'
		'optEmployee
		'
		Me.optEmployee.AutoSize = True
		Me.optEmployee.BackColor = System.Drawing.SystemColors.Control
		Me.optEmployee.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optEmployee.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optEmployee.Location = New System.Drawing.Point(15, 67)
		Me.optEmployee.Name = "optEmployee"
		Me.optEmployee.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optEmployee.Size = New System.Drawing.Size(71, 18)
		Me.optEmployee.TabIndex = 448
		Me.optEmployee.Tag = "optEmployee"
		Me.optEmployee.Text = "Employee"
		Me.optEmployee.UseVisualStyleBackColor = False
		'
		'optCustomer
		'
		Me.optCustomer.AutoSize = True
		Me.optCustomer.BackColor = System.Drawing.SystemColors.Control
		Me.optCustomer.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optCustomer.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optCustomer.Location = New System.Drawing.Point(15, 43)
		Me.optCustomer.Name = "optCustomer"
		Me.optCustomer.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optCustomer.Size = New System.Drawing.Size(71, 18)
		Me.optCustomer.TabIndex = 447
		Me.optCustomer.Tag = "optCustomer"
		Me.optCustomer.Text = "Customer"
		Me.optCustomer.UseVisualStyleBackColor = False
		'
		'optEntityDynamic
		'
		Me.optEntityDynamic.AutoSize = True
		Me.optEntityDynamic.BackColor = System.Drawing.SystemColors.Control
		Me.optEntityDynamic.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optEntityDynamic.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optEntityDynamic.Location = New System.Drawing.Point(85, 19)
		Me.optEntityDynamic.Name = "optEntityDynamic"
		Me.optEntityDynamic.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optEntityDynamic.Size = New System.Drawing.Size(66, 18)
		Me.optEntityDynamic.TabIndex = 446
		Me.optEntityDynamic.Tag = "optEntityDynamic"
		Me.optEntityDynamic.Text = "Dynamic"
		Me.optEntityDynamic.UseVisualStyleBackColor = False
		'
		'optEntityNone
		'
		Me.optEntityNone.AutoSize = True
		Me.optEntityNone.BackColor = System.Drawing.SystemColors.Control
		Me.optEntityNone.Checked = True
		Me.optEntityNone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optEntityNone.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optEntityNone.Location = New System.Drawing.Point(15, 19)
		Me.optEntityNone.Name = "optEntityNone"
		Me.optEntityNone.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optEntityNone.Size = New System.Drawing.Size(50, 18)
		Me.optEntityNone.TabIndex = 445
		Me.optEntityNone.TabStop = True
		Me.optEntityNone.Tag = "optEntityNone"
		Me.optEntityNone.Text = "None"
		Me.optEntityNone.UseVisualStyleBackColor = False
		'
		'_cboCol_0
		'
		Me._cboCol_0.FormattingEnabled = True
		Me._cboCol_0.Location = New System.Drawing.Point(14, 29)
		Me._cboCol_0.Name = "_cboCol_0"
		Me._cboCol_0.Size = New System.Drawing.Size(193, 21)
		Me._cboCol_0.TabIndex = 2
		Me._cboCol_0.Tag = "cboCol"
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(229, 33)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(106, 13)
		Me.Label1.TabIndex = 3
		Me.Label1.Text = "Transaction Identifier"
		'
		'grpFile
		'
		Me.grpFile.Controls.Add(Me.Label10)
		Me.grpFile.Controls.Add(Me._cboCol_9)
		Me.grpFile.Controls.Add(Me.Label11)
		Me.grpFile.Controls.Add(Me._cboCol_8)
		Me.grpFile.Controls.Add(Me.Label9)
		Me.grpFile.Controls.Add(Me._cboCol_10)
		Me.grpFile.Controls.Add(Me.Label8)
		Me.grpFile.Controls.Add(Me._cboCol_1)
		Me.grpFile.Controls.Add(Me.Label6)
		Me.grpFile.Controls.Add(Me._cboCol_7)
		Me.grpFile.Controls.Add(Me.Label7)
		Me.grpFile.Controls.Add(Me._cboCol_6)
		Me.grpFile.Controls.Add(Me.Label5)
		Me.grpFile.Controls.Add(Me._cboCol_5)
		Me.grpFile.Controls.Add(Me.Label4)
		Me.grpFile.Controls.Add(Me._cboCol_4)
		Me.grpFile.Controls.Add(Me.Label3)
		Me.grpFile.Controls.Add(Me._cboCol_3)
		Me.grpFile.Controls.Add(Me.Label2)
		Me.grpFile.Controls.Add(Me._cboCol_2)
		Me.grpFile.Controls.Add(Me.Label1)
		Me.grpFile.Controls.Add(Me._cboCol_0)
		Me.grpFile.Location = New System.Drawing.Point(698, 12)
		Me.grpFile.Name = "grpFile"
		Me.grpFile.Size = New System.Drawing.Size(345, 386)
		Me.grpFile.TabIndex = 4
		Me.grpFile.TabStop = False
		Me.grpFile.Text = "File Mapping"
		'
		'Label10
		'
		Me.Label10.AutoSize = True
		Me.Label10.Location = New System.Drawing.Point(229, 291)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(86, 13)
		Me.Label10.TabIndex = 23
		Me.Label10.Text = "Created Date To"
		Me.ToolTip1.SetToolTip(Me.Label10, "QuickBooks Online Only")
		'
		'_cboCol_9
		'
		Me._cboCol_9.FormattingEnabled = True
		Me._cboCol_9.Location = New System.Drawing.Point(14, 287)
		Me._cboCol_9.Name = "_cboCol_9"
		Me._cboCol_9.Size = New System.Drawing.Size(193, 21)
		Me._cboCol_9.TabIndex = 22
		Me._cboCol_9.Tag = "cboCol"
		Me.ToolTip1.SetToolTip(Me._cboCol_9, "QuickBooks Online Only")
		'
		'Label11
		'
		Me.Label11.AutoSize = True
		Me.Label11.Location = New System.Drawing.Point(229, 264)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(93, 13)
		Me.Label11.TabIndex = 21
		Me.Label11.Text = "Created Date from"
		Me.ToolTip1.SetToolTip(Me.Label11, "QuickBooks Online Only")
		'
		'_cboCol_8
		'
		Me._cboCol_8.FormattingEnabled = True
		Me._cboCol_8.Location = New System.Drawing.Point(14, 260)
		Me._cboCol_8.Name = "_cboCol_8"
		Me._cboCol_8.Size = New System.Drawing.Size(193, 21)
		Me._cboCol_8.TabIndex = 20
		Me._cboCol_8.Tag = "cboCol"
		Me.ToolTip1.SetToolTip(Me._cboCol_8, "QuickBooks Online Only")
		'
		'Label9
		'
		Me.Label9.AutoSize = True
		Me.Label9.Location = New System.Drawing.Point(229, 344)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(56, 13)
		Me.Label9.TabIndex = 19
		Me.Label9.Text = "Internal ID"
		'
		'_cboCol_10
		'
		Me._cboCol_10.FormattingEnabled = True
		Me._cboCol_10.Location = New System.Drawing.Point(14, 340)
		Me._cboCol_10.Name = "_cboCol_10"
		Me._cboCol_10.Size = New System.Drawing.Size(193, 21)
		Me._cboCol_10.TabIndex = 18
		Me._cboCol_10.Tag = "cboCol"
		'
		'Label8
		'
		Me.Label8.AutoSize = True
		Me.Label8.Location = New System.Drawing.Point(229, 65)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(35, 13)
		Me.Label8.TabIndex = 17
		Me.Label8.Text = "Name"
		'
		'_cboCol_1
		'
		Me._cboCol_1.FormattingEnabled = True
		Me._cboCol_1.Location = New System.Drawing.Point(14, 61)
		Me._cboCol_1.Name = "_cboCol_1"
		Me._cboCol_1.Size = New System.Drawing.Size(193, 21)
		Me._cboCol_1.TabIndex = 16
		Me._cboCol_1.Tag = "cboCol"
		'
		'Label6
		'
		Me.Label6.AutoSize = True
		Me.Label6.Location = New System.Drawing.Point(229, 235)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(89, 13)
		Me.Label6.TabIndex = 15
		Me.Label6.Text = "Modified Date To"
		'
		'_cboCol_7
		'
		Me._cboCol_7.FormattingEnabled = True
		Me._cboCol_7.Location = New System.Drawing.Point(14, 231)
		Me._cboCol_7.Name = "_cboCol_7"
		Me._cboCol_7.Size = New System.Drawing.Size(193, 21)
		Me._cboCol_7.TabIndex = 14
		Me._cboCol_7.Tag = "cboCol"
		'
		'Label7
		'
		Me.Label7.AutoSize = True
		Me.Label7.Location = New System.Drawing.Point(229, 208)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(96, 13)
		Me.Label7.TabIndex = 13
		Me.Label7.Text = "Modified Date from"
		'
		'_cboCol_6
		'
		Me._cboCol_6.FormattingEnabled = True
		Me._cboCol_6.Location = New System.Drawing.Point(14, 204)
		Me._cboCol_6.Name = "_cboCol_6"
		Me._cboCol_6.Size = New System.Drawing.Size(193, 21)
		Me._cboCol_6.TabIndex = 12
		Me._cboCol_6.Tag = "cboCol"
		'
		'Label5
		'
		Me.Label5.AutoSize = True
		Me.Label5.Location = New System.Drawing.Point(229, 181)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(105, 13)
		Me.Label5.TabIndex = 11
		Me.Label5.Text = "Transaction Date To"
		'
		'_cboCol_5
		'
		Me._cboCol_5.FormattingEnabled = True
		Me._cboCol_5.Location = New System.Drawing.Point(14, 177)
		Me._cboCol_5.Name = "_cboCol_5"
		Me._cboCol_5.Size = New System.Drawing.Size(193, 21)
		Me._cboCol_5.TabIndex = 10
		Me._cboCol_5.Tag = "cboCol"
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.Location = New System.Drawing.Point(229, 154)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(112, 13)
		Me.Label4.TabIndex = 9
		Me.Label4.Text = "Transaction Date from"
		'
		'_cboCol_4
		'
		Me._cboCol_4.FormattingEnabled = True
		Me._cboCol_4.Location = New System.Drawing.Point(14, 150)
		Me._cboCol_4.Name = "_cboCol_4"
		Me._cboCol_4.Size = New System.Drawing.Size(193, 21)
		Me._cboCol_4.TabIndex = 8
		Me._cboCol_4.Tag = "cboCol"
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.Location = New System.Drawing.Point(229, 115)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(83, 13)
		Me.Label3.TabIndex = 7
		Me.Label3.Text = "Reference # To"
		'
		'_cboCol_3
		'
		Me._cboCol_3.FormattingEnabled = True
		Me._cboCol_3.Location = New System.Drawing.Point(14, 111)
		Me._cboCol_3.Name = "_cboCol_3"
		Me._cboCol_3.Size = New System.Drawing.Size(193, 21)
		Me._cboCol_3.TabIndex = 6
		Me._cboCol_3.Tag = "cboCol"
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.Location = New System.Drawing.Point(229, 88)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(93, 13)
		Me.Label2.TabIndex = 5
		Me.Label2.Text = "Reference # From"
		'
		'_cboCol_2
		'
		Me._cboCol_2.FormattingEnabled = True
		Me._cboCol_2.Location = New System.Drawing.Point(14, 84)
		Me._cboCol_2.Name = "_cboCol_2"
		Me._cboCol_2.Size = New System.Drawing.Size(193, 21)
		Me._cboCol_2.TabIndex = 4
		Me._cboCol_2.Tag = "cboCol"
		'
		'cmdTest
		'
		Me.cmdTest.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTest.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTest.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTest.Location = New System.Drawing.Point(1160, 180)
		Me.cmdTest.Name = "cmdTest"
		Me.cmdTest.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdTest.Size = New System.Drawing.Size(68, 39)
		Me.cmdTest.TabIndex = 537
		Me.cmdTest.Text = "test"
		Me.ToolTip1.SetToolTip(Me.cmdTest, "(For Testing Only)")
		Me.cmdTest.UseVisualStyleBackColor = False
		Me.cmdTest.Visible = False
		'
		'chkAllIn1File
		'
		Me.chkAllIn1File.AutoSize = True
		Me.chkAllIn1File.Location = New System.Drawing.Point(215, 105)
		Me.chkAllIn1File.Name = "chkAllIn1File"
		Me.chkAllIn1File.Size = New System.Drawing.Size(76, 17)
		Me.chkAllIn1File.TabIndex = 885
		Me.chkAllIn1File.Tag = "chkAllIn1File"
		Me.chkAllIn1File.Text = "All in 1 File"
		Me.ToolTip1.SetToolTip(Me.chkAllIn1File, "Put all the exports in 1 file")
		Me.chkAllIn1File.UseVisualStyleBackColor = True
		'
		'chkDontWriteEntityType
		'
		Me.chkDontWriteEntityType.AutoSize = True
		Me.chkDontWriteEntityType.Location = New System.Drawing.Point(4, 137)
		Me.chkDontWriteEntityType.Name = "chkDontWriteEntityType"
		Me.chkDontWriteEntityType.Size = New System.Drawing.Size(161, 17)
		Me.chkDontWriteEntityType.TabIndex = 884
		Me.chkDontWriteEntityType.TabStop = False
		Me.chkDontWriteEntityType.Tag = "chkDontWriteEntityType"
		Me.chkDontWriteEntityType.Text = "Don't Include Type of record"
		Me.ToolTip1.SetToolTip(Me.chkDontWriteEntityType, "i.e. Customer, Invoice, Bill")
		Me.chkDontWriteEntityType.UseVisualStyleBackColor = True
		'
		'cboDateIs
		'
		Me.cboDateIs.FormattingEnabled = True
		Me.cboDateIs.Items.AddRange(New Object() {"Transaction (not for lists)", "Modified", "Create", "All"})
		Me.cboDateIs.Location = New System.Drawing.Point(231, 48)
		Me.cboDateIs.Name = "cboDateIs"
		Me.cboDateIs.Size = New System.Drawing.Size(121, 21)
		Me.cboDateIs.TabIndex = 652
		Me.cboDateIs.Tag = "cboDateIs"
		Me.cboDateIs.Text = "Modified"
		Me.ToolTip1.SetToolTip(Me.cboDateIs, "What date to use? Transaction (Date only), Modified (Date/Time), Created (Date/Ti" & _
        "me)")
		'
		'chkUnPaidOnly
		'
		Me.chkUnPaidOnly.AutoSize = True
		Me.chkUnPaidOnly.Location = New System.Drawing.Point(521, 33)
		Me.chkUnPaidOnly.Name = "chkUnPaidOnly"
		Me.chkUnPaidOnly.Size = New System.Drawing.Size(84, 17)
		Me.chkUnPaidOnly.TabIndex = 650
		Me.chkUnPaidOnly.Tag = "chkUnPaidOnly"
		Me.chkUnPaidOnly.Text = "Unpaid Only"
		Me.ToolTip1.SetToolTip(Me.chkUnPaidOnly, "Export UNPAID transactions ONLY (Standard Edition or Better)")
		Me.chkUnPaidOnly.UseVisualStyleBackColor = True
		'
		'chkPaidOnly
		'
		Me.chkPaidOnly.AutoSize = True
		Me.chkPaidOnly.Location = New System.Drawing.Point(521, 13)
		Me.chkPaidOnly.Name = "chkPaidOnly"
		Me.chkPaidOnly.Size = New System.Drawing.Size(71, 17)
		Me.chkPaidOnly.TabIndex = 649
		Me.chkPaidOnly.Tag = "chkPaidOnly"
		Me.chkPaidOnly.Text = "Paid Only"
		Me.ToolTip1.SetToolTip(Me.chkPaidOnly, "Export PAID transactions ONLY (Standard Edition or Better)")
		Me.chkPaidOnly.UseVisualStyleBackColor = True
		'
		'lblWorkingFolder
		'
		Me.lblWorkingFolder.AutoSize = True
		Me.lblWorkingFolder.BackColor = System.Drawing.SystemColors.Control
		Me.lblWorkingFolder.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblWorkingFolder.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWorkingFolder.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWorkingFolder.Location = New System.Drawing.Point(10, 672)
		Me.lblWorkingFolder.Name = "lblWorkingFolder"
		Me.lblWorkingFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWorkingFolder.Size = New System.Drawing.Size(106, 16)
		Me.lblWorkingFolder.TabIndex = 666
		Me.lblWorkingFolder.Text = "Working Folder"
		Me.ToolTip1.SetToolTip(Me.lblWorkingFolder, "Working folder - where the settings and logs are kept. Double click on this to exp" & _
        "lore.")
		'
		'filInput
		'
		Me.filInput.BackColor = System.Drawing.SystemColors.Window
		Me.filInput.Cursor = System.Windows.Forms.Cursors.Default
		Me.filInput.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.filInput.ForeColor = System.Drawing.SystemColors.WindowText
		Me.filInput.FormattingEnabled = True
		Me.filInput.Location = New System.Drawing.Point(3, 12)
		Me.filInput.Name = "filInput"
		Me.filInput.Pattern = "*.iif"
		Me.filInput.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
		Me.filInput.Size = New System.Drawing.Size(380, 186)
		Me.filInput.TabIndex = 46
		Me.filInput.Tag = "filIIF"
		'
		'cmdBrowse
		'
		Me.cmdBrowse.AutoSize = True
		Me.cmdBrowse.BackColor = System.Drawing.SystemColors.Control
		Me.cmdBrowse.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdBrowse.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdBrowse.Location = New System.Drawing.Point(389, 12)
		Me.cmdBrowse.Name = "cmdBrowse"
		Me.cmdBrowse.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdBrowse.Size = New System.Drawing.Size(73, 24)
		Me.cmdBrowse.TabIndex = 47
		Me.cmdBrowse.Text = "Browse"
		Me.cmdBrowse.UseVisualStyleBackColor = False
		'
		'cmdRefresh
		'
		Me.cmdRefresh.AutoSize = True
		Me.cmdRefresh.BackColor = System.Drawing.SystemColors.Control
		Me.cmdRefresh.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdRefresh.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdRefresh.Location = New System.Drawing.Point(389, 45)
		Me.cmdRefresh.Name = "cmdRefresh"
		Me.cmdRefresh.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdRefresh.Size = New System.Drawing.Size(73, 24)
		Me.cmdRefresh.TabIndex = 267
		Me.cmdRefresh.Text = "Refresh"
		Me.cmdRefresh.UseVisualStyleBackColor = False
		'
		'txtPattern
		'
		Me.txtPattern.AcceptsReturn = True
		Me.txtPattern.BackColor = System.Drawing.SystemColors.Window
		Me.txtPattern.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPattern.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPattern.Location = New System.Drawing.Point(57, 226)
		Me.txtPattern.MaxLength = 0
		Me.txtPattern.Name = "txtPattern"
		Me.txtPattern.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPattern.Size = New System.Drawing.Size(178, 20)
		Me.txtPattern.TabIndex = 268
		Me.txtPattern.Tag = "txtPattern"
		Me.txtPattern.Text = "*.iif"
		'
		'labIIFFolder
		'
		Me.labIIFFolder.BackColor = System.Drawing.SystemColors.Control
		Me.labIIFFolder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.labIIFFolder.ForeColor = System.Drawing.SystemColors.ControlText
		Me.labIIFFolder.Location = New System.Drawing.Point(10, 213)
		Me.labIIFFolder.Name = "labIIFFolder"
		Me.labIIFFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.labIIFFolder.Size = New System.Drawing.Size(452, 16)
		Me.labIIFFolder.TabIndex = 270
		Me.labIIFFolder.Tag = "labIIFFolder"
		Me.labIIFFolder.Text = "labIIFFolder"
		'
		'_lbl_7
		'
		Me._lbl_7.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_7.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lbl_7.Location = New System.Drawing.Point(10, 229)
		Me._lbl_7.Name = "_lbl_7"
		Me._lbl_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_7.Size = New System.Drawing.Size(41, 17)
		Me._lbl_7.TabIndex = 269
		Me._lbl_7.Text = "Pattern"
		'
		'cmdStop
		'
		Me.cmdStop.BackColor = System.Drawing.Color.MistyRose
		Me.cmdStop.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdStop.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdStop.Location = New System.Drawing.Point(1148, 122)
		Me.cmdStop.Name = "cmdStop"
		Me.cmdStop.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdStop.Size = New System.Drawing.Size(144, 41)
		Me.cmdStop.TabIndex = 536
		Me.cmdStop.Text = "Stop"
		Me.cmdStop.UseVisualStyleBackColor = False
		'
		'chkDoingQBOE
		'
		Me.chkDoingQBOE.AutoSize = True
		Me.chkDoingQBOE.Location = New System.Drawing.Point(517, -7)
		Me.chkDoingQBOE.Name = "chkDoingQBOE"
		Me.chkDoingQBOE.Size = New System.Drawing.Size(117, 17)
		Me.chkDoingQBOE.TabIndex = 538
		Me.chkDoingQBOE.Tag = "chkDoingQBOE"
		Me.chkDoingQBOE.Text = "QuickBooks Online"
		Me.chkDoingQBOE.UseVisualStyleBackColor = True
		'
		'TabControl1
		'
		Me.TabControl1.Controls.Add(Me.TabPage1)
		Me.TabControl1.Controls.Add(Me.TabPage2)
		Me.TabControl1.Location = New System.Drawing.Point(13, 14)
		Me.TabControl1.Name = "TabControl1"
		Me.TabControl1.SelectedIndex = 0
		Me.TabControl1.Size = New System.Drawing.Size(1129, 614)
		Me.TabControl1.TabIndex = 539
		'
		'TabPage1
		'
		Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
		Me.TabPage1.Controls.Add(Me.Panel2)
		Me.TabPage1.Controls.Add(Me.chkDoingQBOE)
		Me.TabPage1.Location = New System.Drawing.Point(4, 22)
		Me.TabPage1.Name = "TabPage1"
		Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
		Me.TabPage1.Size = New System.Drawing.Size(1121, 588)
		Me.TabPage1.TabIndex = 0
		Me.TabPage1.Text = "Selectors"
		'
		'Panel2
		'
		Me.Panel2.Controls.Add(Me.cmdGO)
		Me.Panel2.Controls.Add(Me.Label294)
		Me.Panel2.Controls.Add(Me.lstOptExportOptions)
		Me.Panel2.Controls.Add(Me.Label293)
		Me.Panel2.Controls.Add(Me.lstOptTypes)
		Me.Panel2.Controls.Add(Me.grpOutputFile)
		Me.Panel2.Controls.Add(Me.grpSelectChecks)
		Me.Panel2.Controls.Add(Me.cboCFVendor)
		Me.Panel2.Location = New System.Drawing.Point(9, 6)
		Me.Panel2.Name = "Panel2"
		Me.Panel2.Size = New System.Drawing.Size(1111, 581)
		Me.Panel2.TabIndex = 539
		'
		'cmdGO
		'
		Me.cmdGO.BackColor = System.Drawing.Color.LightSalmon
		Me.cmdGO.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdGO.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdGO.Location = New System.Drawing.Point(1010, 17)
		Me.cmdGO.Name = "cmdGO"
		Me.cmdGO.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdGO.Size = New System.Drawing.Size(73, 42)
		Me.cmdGO.TabIndex = 894
		Me.cmdGO.Text = "Go (Delete)"
		Me.cmdGO.UseVisualStyleBackColor = False
		'
		'Label294
		'
		Me.Label294.AutoSize = True
		Me.Label294.Location = New System.Drawing.Point(801, 64)
		Me.Label294.Name = "Label294"
		Me.Label294.Size = New System.Drawing.Size(69, 13)
		Me.Label294.TabIndex = 893
		Me.Label294.Text = "Export Types"
		'
		'lstOptExportOptions
		'
		Me.lstOptExportOptions.BackColor = System.Drawing.SystemColors.Window
		Me.lstOptExportOptions.CheckOnClick = True
		Me.lstOptExportOptions.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstOptExportOptions.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstOptExportOptions.Items.AddRange(New Object() {"Exclude Detail Lines from transactions"})
		Me.lstOptExportOptions.Location = New System.Drawing.Point(802, 80)
		Me.lstOptExportOptions.Name = "lstOptExportOptions"
		Me.lstOptExportOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstOptExportOptions.Size = New System.Drawing.Size(227, 124)
		Me.lstOptExportOptions.TabIndex = 892
		Me.lstOptExportOptions.Tag = "lstOptExportOptions"
		Me.lstOptExportOptions.Visible = False
		'
		'Label293
		'
		Me.Label293.AutoSize = True
		Me.Label293.Location = New System.Drawing.Point(641, 11)
		Me.Label293.Name = "Label293"
		Me.Label293.Size = New System.Drawing.Size(153, 13)
		Me.Label293.TabIndex = 891
		Me.Label293.Text = "Types (not all are available yet)"
		'
		'lstOptTypes
		'
		Me.lstOptTypes.BackColor = System.Drawing.SystemColors.Window
		Me.lstOptTypes.CheckOnClick = True
		Me.lstOptTypes.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstOptTypes.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstOptTypes.Items.AddRange(New Object() {"--Lists--", "Accounts", "Classes", "Customers", "Employees", "Payment Methods", "Products/Services/Items", "TaxCodes", "TaxRates", "Terms", "Vendors", "--Transactions--", "Bills", "Bill Payments", "Checks", "CreditMemos", "Deposits", "Invoices", "Journals", "Purchase Orders", "Receive Payments", "Sales Receipts", "TimeActivities", "Transfers", "VendorCredits"})
		Me.lstOptTypes.Location = New System.Drawing.Point(642, 27)
		Me.lstOptTypes.Name = "lstOptTypes"
		Me.lstOptTypes.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstOptTypes.Size = New System.Drawing.Size(153, 394)
		Me.lstOptTypes.TabIndex = 890
		Me.lstOptTypes.Tag = "lstOptTypes"
		'
		'grpOutputFile
		'
		Me.grpOutputFile.Controls.Add(Me.chkAllIn1File)
		Me.grpOutputFile.Controls.Add(Me.chkDontWriteEntityType)
		Me.grpOutputFile.Controls.Add(Me.Label21)
		Me.grpOutputFile.Controls.Add(Me.cboOutputDLM)
		Me.grpOutputFile.Controls.Add(Me.chkDontWriteHeaderRecord)
		Me.grpOutputFile.Controls.Add(Me.txtOutPath)
		Me.grpOutputFile.Controls.Add(Me.chkOverwriteFile)
		Me.grpOutputFile.Controls.Add(Me.txtDefaultOutFn)
		Me.grpOutputFile.Controls.Add(Me.Label12)
		Me.grpOutputFile.Controls.Add(Me.Label13)
		Me.grpOutputFile.Location = New System.Drawing.Point(9, 402)
		Me.grpOutputFile.Name = "grpOutputFile"
		Me.grpOutputFile.Size = New System.Drawing.Size(645, 174)
		Me.grpOutputFile.TabIndex = 889
		Me.grpOutputFile.TabStop = False
		Me.grpOutputFile.Text = "Output File Information"
		Me.grpOutputFile.Visible = False
		'
		'Label21
		'
		Me.Label21.AutoSize = True
		Me.Label21.BackColor = System.Drawing.SystemColors.Control
		Me.Label21.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label21.Location = New System.Drawing.Point(456, 107)
		Me.Label21.Name = "Label21"
		Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label21.Size = New System.Drawing.Size(72, 14)
		Me.Label21.TabIndex = 883
		Me.Label21.Text = "Field Delimiter"
		'
		'cboOutputDLM
		'
		Me.cboOutputDLM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboOutputDLM.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboOutputDLM.FormattingEnabled = True
		Me.cboOutputDLM.Items.AddRange(New Object() {"^", ",", "[tab]", "|"})
		Me.cboOutputDLM.Location = New System.Drawing.Point(459, 127)
		Me.cboOutputDLM.Name = "cboOutputDLM"
		Me.cboOutputDLM.Size = New System.Drawing.Size(97, 32)
		Me.cboOutputDLM.TabIndex = 881
		Me.cboOutputDLM.Tag = "cboOutputDLM"
		'
		'chkDontWriteHeaderRecord
		'
		Me.chkDontWriteHeaderRecord.AutoSize = True
		Me.chkDontWriteHeaderRecord.Location = New System.Drawing.Point(2, 104)
		Me.chkDontWriteHeaderRecord.Name = "chkDontWriteHeaderRecord"
		Me.chkDontWriteHeaderRecord.Size = New System.Drawing.Size(164, 17)
		Me.chkDontWriteHeaderRecord.TabIndex = 650
		Me.chkDontWriteHeaderRecord.Tag = "chkDontWriteHeaderRecord"
		Me.chkDontWriteHeaderRecord.Text = "Don't Write a Header Record"
		Me.chkDontWriteHeaderRecord.UseVisualStyleBackColor = True
		'
		'txtOutPath
		'
		Me.txtOutPath.Location = New System.Drawing.Point(6, 39)
		Me.txtOutPath.Name = "txtOutPath"
		Me.txtOutPath.Size = New System.Drawing.Size(566, 20)
		Me.txtOutPath.TabIndex = 638
		Me.txtOutPath.Tag = "txtOutPath"
		'
		'chkOverwriteFile
		'
		Me.chkOverwriteFile.AutoSize = True
		Me.chkOverwriteFile.Checked = True
		Me.chkOverwriteFile.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkOverwriteFile.Location = New System.Drawing.Point(489, 65)
		Me.chkOverwriteFile.Name = "chkOverwriteFile"
		Me.chkOverwriteFile.Size = New System.Drawing.Size(90, 17)
		Me.chkOverwriteFile.TabIndex = 880
		Me.chkOverwriteFile.Tag = "chkOverwriteFile"
		Me.chkOverwriteFile.Text = "Overwrite File"
		Me.chkOverwriteFile.UseVisualStyleBackColor = True
		'
		'txtDefaultOutFn
		'
		Me.txtDefaultOutFn.Location = New System.Drawing.Point(6, 79)
		Me.txtDefaultOutFn.Name = "txtDefaultOutFn"
		Me.txtDefaultOutFn.Size = New System.Drawing.Size(566, 20)
		Me.txtDefaultOutFn.TabIndex = 640
		Me.txtDefaultOutFn.Tag = "txtDefaultOutFn"
		Me.txtDefaultOutFn.Text = "LorveTor_Export_%type%_%date%_%time%.csv"
		'
		'Label12
		'
		Me.Label12.AutoSize = True
		Me.Label12.BackColor = System.Drawing.SystemColors.Control
		Me.Label12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label12.Location = New System.Drawing.Point(6, 22)
		Me.Label12.Name = "Label12"
		Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label12.Size = New System.Drawing.Size(72, 14)
		Me.Label12.TabIndex = 639
		Me.Label12.Text = "Output Folder"
		'
		'Label13
		'
		Me.Label13.AutoSize = True
		Me.Label13.BackColor = System.Drawing.SystemColors.Control
		Me.Label13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label13.Location = New System.Drawing.Point(6, 62)
		Me.Label13.Name = "Label13"
		Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label13.Size = New System.Drawing.Size(125, 14)
		Me.Label13.TabIndex = 641
		Me.Label13.Text = "Default Output File Name"
		'
		'grpSelectChecks
		'
		Me.grpSelectChecks.Controls.Add(Me.Label14)
		Me.grpSelectChecks.Controls.Add(Me.cboDateIs)
		Me.grpSelectChecks.Controls.Add(Me.chkActiveOnly)
		Me.grpSelectChecks.Controls.Add(Me.chkUnPaidOnly)
		Me.grpSelectChecks.Controls.Add(Me.chkPaidOnly)
		Me.grpSelectChecks.Controls.Add(Me.dtpStart)
		Me.grpSelectChecks.Controls.Add(Me.dtpEnd)
		Me.grpSelectChecks.Controls.Add(Me.chkAddDates)
		Me.grpSelectChecks.Controls.Add(Me.Label15)
		Me.grpSelectChecks.Controls.Add(Me.Label16)
		Me.grpSelectChecks.Location = New System.Drawing.Point(9, 27)
		Me.grpSelectChecks.Name = "grpSelectChecks"
		Me.grpSelectChecks.Size = New System.Drawing.Size(616, 150)
		Me.grpSelectChecks.TabIndex = 888
		Me.grpSelectChecks.TabStop = False
		Me.grpSelectChecks.Text = "Selection Criteria"
		'
		'Label14
		'
		Me.Label14.AutoSize = True
		Me.Label14.BackColor = System.Drawing.SystemColors.Control
		Me.Label14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label14.Location = New System.Drawing.Point(231, 28)
		Me.Label14.Name = "Label14"
		Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label14.Size = New System.Drawing.Size(86, 14)
		Me.Label14.TabIndex = 653
		Me.Label14.Text = "Date type to use"
		'
		'chkActiveOnly
		'
		Me.chkActiveOnly.AutoSize = True
		Me.chkActiveOnly.Location = New System.Drawing.Point(521, 58)
		Me.chkActiveOnly.Name = "chkActiveOnly"
		Me.chkActiveOnly.Size = New System.Drawing.Size(80, 17)
		Me.chkActiveOnly.TabIndex = 651
		Me.chkActiveOnly.Tag = ""
		Me.chkActiveOnly.Text = "Active Only"
		Me.chkActiveOnly.UseVisualStyleBackColor = True
		Me.chkActiveOnly.Visible = False
		'
		'dtpStart
		'
		Me.dtpStart.CustomFormat = "MM/dd/yyyy HH:mm:ss"
		Me.dtpStart.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.dtpStart.Location = New System.Drawing.Point(64, 19)
		Me.dtpStart.MaxDate = New Date(2299, 12, 31, 0, 0, 0, 0)
		Me.dtpStart.Name = "dtpStart"
		Me.dtpStart.Size = New System.Drawing.Size(161, 20)
		Me.dtpStart.TabIndex = 31
		Me.dtpStart.Tag = "dtpStart"
		'
		'dtpEnd
		'
		Me.dtpEnd.CustomFormat = "MM/dd/yyyy HH:mm:ss"
		Me.dtpEnd.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.dtpEnd.Location = New System.Drawing.Point(64, 45)
		Me.dtpEnd.MaxDate = New Date(2019, 12, 31, 0, 0, 0, 0)
		Me.dtpEnd.Name = "dtpEnd"
		Me.dtpEnd.Size = New System.Drawing.Size(161, 20)
		Me.dtpEnd.TabIndex = 32
		Me.dtpEnd.Tag = ""
		Me.dtpEnd.Value = New Date(2019, 12, 31, 0, 0, 0, 0)
		Me.dtpEnd.Visible = False
		'
		'chkAddDates
		'
		Me.chkAddDates.AutoSize = True
		Me.chkAddDates.Location = New System.Drawing.Point(63, 68)
		Me.chkAddDates.Name = "chkAddDates"
		Me.chkAddDates.Size = New System.Drawing.Size(68, 17)
		Me.chkAddDates.TabIndex = 648
		Me.chkAddDates.Tag = ""
		Me.chkAddDates.Text = "All Dates"
		Me.chkAddDates.UseVisualStyleBackColor = True
		Me.chkAddDates.Visible = False
		'
		'Label15
		'
		Me.Label15.AutoSize = True
		Me.Label15.BackColor = System.Drawing.SystemColors.Control
		Me.Label15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label15.Location = New System.Drawing.Point(37, 48)
		Me.Label15.Name = "Label15"
		Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label15.Size = New System.Drawing.Size(21, 14)
		Me.Label15.TabIndex = 647
		Me.Label15.Text = "To:"
		Me.Label15.Visible = False
		'
		'Label16
		'
		Me.Label16.AutoSize = True
		Me.Label16.BackColor = System.Drawing.SystemColors.Control
		Me.Label16.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label16.Location = New System.Drawing.Point(24, 22)
		Me.Label16.Name = "Label16"
		Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label16.Size = New System.Drawing.Size(34, 14)
		Me.Label16.TabIndex = 645
		Me.Label16.Text = "From:"
		'
		'cboCFVendor
		'
		Me.cboCFVendor.AutoSize = True
		Me.cboCFVendor.BackColor = System.Drawing.SystemColors.Control
		Me.cboCFVendor.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboCFVendor.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cboCFVendor.Location = New System.Drawing.Point(322, 235)
		Me.cboCFVendor.Name = "cboCFVendor"
		Me.cboCFVendor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboCFVendor.Size = New System.Drawing.Size(0, 14)
		Me.cboCFVendor.TabIndex = 887
		Me.cboCFVendor.Tag = "cboCFVendor"
		'
		'TabPage2
		'
		Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
		Me.TabPage2.Controls.Add(Me.Panel1)
		Me.TabPage2.Location = New System.Drawing.Point(4, 22)
		Me.TabPage2.Name = "TabPage2"
		Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
		Me.TabPage2.Size = New System.Drawing.Size(1121, 588)
		Me.TabPage2.TabIndex = 1
		Me.TabPage2.Text = "File Controled"
		'
		'Panel1
		'
		Me.Panel1.Controls.Add(Me.fraMappingRows)
		Me.Panel1.Controls.Add(Me.cmdGoFile)
		Me.Panel1.Controls.Add(Me.filInput)
		Me.Panel1.Controls.Add(Me.cmdRefresh)
		Me.Panel1.Controls.Add(Me.grpTransactionType)
		Me.Panel1.Controls.Add(Me.labIIFFolder)
		Me.Panel1.Controls.Add(Me.txtPattern)
		Me.Panel1.Controls.Add(Me.grpEntityType)
		Me.Panel1.Controls.Add(Me._lbl_7)
		Me.Panel1.Controls.Add(Me.cmdBrowse)
		Me.Panel1.Controls.Add(Me.grpFile)
		Me.Panel1.Location = New System.Drawing.Point(9, 10)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(1094, 562)
		Me.Panel1.TabIndex = 0
		'
		'fraMappingRows
		'
		Me.fraMappingRows.BackColor = System.Drawing.SystemColors.Control
		Me.fraMappingRows.Controls.Add(Me.txtRowStart)
		Me.fraMappingRows.Controls.Add(Me.txtMaxBlankRows)
		Me.fraMappingRows.Controls.Add(Me.txtRowHeader)
		Me.fraMappingRows.Controls.Add(Me._lbl_13)
		Me.fraMappingRows.Controls.Add(Me._lbl_12)
		Me.fraMappingRows.Controls.Add(Me.Label17)
		Me.fraMappingRows.Cursor = System.Windows.Forms.Cursors.Default
		Me.fraMappingRows.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraMappingRows.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraMappingRows.Location = New System.Drawing.Point(13, 257)
		Me.fraMappingRows.Name = "fraMappingRows"
		Me.fraMappingRows.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraMappingRows.Size = New System.Drawing.Size(273, 75)
		Me.fraMappingRows.TabIndex = 541
		'
		'txtRowStart
		'
		Me.txtRowStart.AcceptsReturn = True
		Me.txtRowStart.BackColor = System.Drawing.SystemColors.Window
		Me.txtRowStart.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtRowStart.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtRowStart.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtRowStart.Location = New System.Drawing.Point(111, 37)
		Me.txtRowStart.MaxLength = 0
		Me.txtRowStart.Name = "txtRowStart"
		Me.txtRowStart.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtRowStart.Size = New System.Drawing.Size(32, 20)
		Me.txtRowStart.TabIndex = 543
		Me.txtRowStart.Tag = "txtRowStart"
		Me.txtRowStart.Text = "2"
		'
		'txtMaxBlankRows
		'
		Me.txtMaxBlankRows.AcceptsReturn = True
		Me.txtMaxBlankRows.BackColor = System.Drawing.SystemColors.Window
		Me.txtMaxBlankRows.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtMaxBlankRows.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtMaxBlankRows.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtMaxBlankRows.Location = New System.Drawing.Point(227, 11)
		Me.txtMaxBlankRows.MaxLength = 0
		Me.txtMaxBlankRows.Name = "txtMaxBlankRows"
		Me.txtMaxBlankRows.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtMaxBlankRows.Size = New System.Drawing.Size(32, 20)
		Me.txtMaxBlankRows.TabIndex = 542
		Me.txtMaxBlankRows.Tag = "txtMaxBlankRows"
		Me.txtMaxBlankRows.Text = "5"
		'
		'txtRowHeader
		'
		Me.txtRowHeader.AcceptsReturn = True
		Me.txtRowHeader.BackColor = System.Drawing.SystemColors.Window
		Me.txtRowHeader.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtRowHeader.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtRowHeader.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtRowHeader.Location = New System.Drawing.Point(111, 11)
		Me.txtRowHeader.MaxLength = 0
		Me.txtRowHeader.Name = "txtRowHeader"
		Me.txtRowHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtRowHeader.Size = New System.Drawing.Size(32, 20)
		Me.txtRowHeader.TabIndex = 541
		Me.txtRowHeader.Tag = "txtRowHeader"
		Me.txtRowHeader.Text = "1"
		'
		'_lbl_13
		'
		Me._lbl_13.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_13.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_13.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lbl_13.Location = New System.Drawing.Point(160, 11)
		Me._lbl_13.Name = "_lbl_13"
		Me._lbl_13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_13.Size = New System.Drawing.Size(71, 44)
		Me._lbl_13.TabIndex = 546
		Me._lbl_13.Text = "Blank Rows considered end"
		'
		'_lbl_12
		'
		Me._lbl_12.AutoSize = True
		Me._lbl_12.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_12.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_12.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_12.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lbl_12.Location = New System.Drawing.Point(8, 35)
		Me._lbl_12.Name = "_lbl_12"
		Me._lbl_12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_12.Size = New System.Drawing.Size(86, 14)
		Me._lbl_12.TabIndex = 545
		Me._lbl_12.Text = "Data Row Start"
		'
		'Label17
		'
		Me.Label17.BackColor = System.Drawing.SystemColors.Control
		Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label17.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label17.Location = New System.Drawing.Point(3, 11)
		Me.Label17.Name = "Label17"
		Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label17.Size = New System.Drawing.Size(86, 17)
		Me.Label17.TabIndex = 544
		Me.Label17.Text = "Header Row"
		'
		'cmdGoFile
		'
		Me.cmdGoFile.BackColor = System.Drawing.Color.LightSalmon
		Me.cmdGoFile.Enabled = False
		Me.cmdGoFile.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdGoFile.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdGoFile.Location = New System.Drawing.Point(943, 471)
		Me.cmdGoFile.Name = "cmdGoFile"
		Me.cmdGoFile.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdGoFile.Size = New System.Drawing.Size(116, 51)
		Me.cmdGoFile.TabIndex = 272
		Me.cmdGoFile.Text = "Go (Delete) from file"
		Me.cmdGoFile.UseVisualStyleBackColor = False
		'
		'lblBackItUp
		'
		Me.lblBackItUp.AutoSize = True
		Me.lblBackItUp.BackColor = System.Drawing.SystemColors.Control
		Me.lblBackItUp.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblBackItUp.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblBackItUp.ForeColor = System.Drawing.Color.Red
		Me.lblBackItUp.Location = New System.Drawing.Point(10, 688)
		Me.lblBackItUp.Name = "lblBackItUp"
		Me.lblBackItUp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblBackItUp.Size = New System.Drawing.Size(183, 18)
		Me.lblBackItUp.TabIndex = 665
		Me.lblBackItUp.Text = "Don't forget to back it up"
		'
		'lblCopyRight
		'
		Me.lblCopyRight.AutoSize = True
		Me.lblCopyRight.BackColor = System.Drawing.SystemColors.Control
		Me.lblCopyRight.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCopyRight.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCopyRight.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCopyRight.Location = New System.Drawing.Point(10, 706)
		Me.lblCopyRight.Name = "lblCopyRight"
		Me.lblCopyRight.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCopyRight.Size = New System.Drawing.Size(372, 14)
		Me.lblCopyRight.TabIndex = 664
		Me.lblCopyRight.Text = "Copyright 2023 LorveTor Corp. Example City. All Rights Reserved."
		'
		'lblMsg
		'
		Me.lblMsg.BackColor = System.Drawing.SystemColors.Control
		Me.lblMsg.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMsg.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMsg.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMsg.Location = New System.Drawing.Point(14, 627)
		Me.lblMsg.Name = "lblMsg"
		Me.lblMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMsg.Size = New System.Drawing.Size(1102, 33)
		Me.lblMsg.TabIndex = 663
		Me.lblMsg.Text = "Ready"
		'
		'cmdSaveSettings
		'
		Me.cmdSaveSettings.BackColor = System.Drawing.SystemColors.ActiveBorder
		Me.cmdSaveSettings.DialogResult = System.Windows.Forms.DialogResult.Yes
		Me.cmdSaveSettings.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSaveSettings.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSaveSettings.Location = New System.Drawing.Point(1148, 225)
		Me.cmdSaveSettings.Name = "cmdSaveSettings"
		Me.cmdSaveSettings.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSaveSettings.Size = New System.Drawing.Size(149, 41)
		Me.cmdSaveSettings.TabIndex = 667
		Me.cmdSaveSettings.Text = "&Save Settings"
		Me.cmdSaveSettings.UseVisualStyleBackColor = False
		'
		'frmMainDelExp
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(1304, 738)
		Me.Controls.Add(Me.cmdSaveSettings)
		Me.Controls.Add(Me.lblWorkingFolder)
		Me.Controls.Add(Me.lblBackItUp)
		Me.Controls.Add(Me.lblCopyRight)
		Me.Controls.Add(Me.lblMsg)
		Me.Controls.Add(Me.TabControl1)
		Me.Controls.Add(Me.cmdTest)
		Me.Controls.Add(Me.cmdStop)
		Me.Name = "frmMainDelExp"
		Me.Tag = "cboCol"
		Me.Text = "IIFImporter Deletor / Extractor - Beta/test mode (use at your own risk"
		Me.grpTransactionType.ResumeLayout(False)
		Me.grpTransactionType.PerformLayout()
		Me.grpEntityType.ResumeLayout(False)
		Me.grpEntityType.PerformLayout()
		Me.grpFile.ResumeLayout(False)
		Me.grpFile.PerformLayout()
		Me.TabControl1.ResumeLayout(False)
		Me.TabPage1.ResumeLayout(False)
		Me.TabPage1.PerformLayout()
		Me.Panel2.ResumeLayout(False)
		Me.Panel2.PerformLayout()
		Me.grpOutputFile.ResumeLayout(False)
		Me.grpOutputFile.PerformLayout()
		Me.grpSelectChecks.ResumeLayout(False)
		Me.grpSelectChecks.PerformLayout()
		Me.TabPage2.ResumeLayout(False)
		Me.Panel1.ResumeLayout(False)
		Me.Panel1.PerformLayout()
		Me.fraMappingRows.ResumeLayout(False)
		Me.fraMappingRows.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region
	Friend WithEvents grpTransactionType As System.Windows.Forms.GroupBox
	Public WithEvents optTrnsDynamic As System.Windows.Forms.RadioButton
	Public WithEvents optTrnsNone As System.Windows.Forms.RadioButton
	Public WithEvents optItemReceipt As System.Windows.Forms.RadioButton
	Public WithEvents optDeposit As System.Windows.Forms.RadioButton
	Public WithEvents optTransfer As System.Windows.Forms.RadioButton
	Public WithEvents optPO As System.Windows.Forms.RadioButton
	Public WithEvents optVendorCredit As System.Windows.Forms.RadioButton
	Public WithEvents optReceivePayment As System.Windows.Forms.RadioButton
	Public WithEvents optBillPayment As System.Windows.Forms.RadioButton
	Public WithEvents optBill As System.Windows.Forms.RadioButton
	Public WithEvents optJournalEntry As System.Windows.Forms.RadioButton
	Public WithEvents optCreditMemo As System.Windows.Forms.RadioButton
	Public WithEvents optEstimate As System.Windows.Forms.RadioButton
	Public WithEvents optSalesOrder As System.Windows.Forms.RadioButton
	Public WithEvents optSalesReceipt As System.Windows.Forms.RadioButton
	Public WithEvents optInvoice As System.Windows.Forms.RadioButton
	Friend WithEvents grpEntityType As System.Windows.Forms.GroupBox
	Public WithEvents optEntityDynamic As System.Windows.Forms.RadioButton
	Public WithEvents optEntityNone As System.Windows.Forms.RadioButton
	Public WithEvents optItem As System.Windows.Forms.RadioButton
	Public WithEvents optVendor As System.Windows.Forms.RadioButton
	Public WithEvents optEmployee As System.Windows.Forms.RadioButton
    Public WithEvents optCustomer As System.Windows.Forms.RadioButton
    Friend WithEvents _cboCol_0 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents grpFile As System.Windows.Forms.GroupBox
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents _cboCol_5 As System.Windows.Forms.ComboBox
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents _cboCol_4 As System.Windows.Forms.ComboBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents _cboCol_3 As System.Windows.Forms.ComboBox
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents _cboCol_2 As System.Windows.Forms.ComboBox
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents _cboCol_10 As System.Windows.Forms.ComboBox
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents _cboCol_1 As System.Windows.Forms.ComboBox
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents _cboCol_7 As System.Windows.Forms.ComboBox
	Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents _cboCol_6 As System.Windows.Forms.ComboBox
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents filInput As Microsoft.VisualBasic.Compatibility.VB6.FileListBox
    Public WithEvents cmdBrowse As System.Windows.Forms.Button
    Public WithEvents cmdRefresh As System.Windows.Forms.Button
    Public WithEvents txtPattern As System.Windows.Forms.TextBox
    Public WithEvents labIIFFolder As System.Windows.Forms.Label
    Public WithEvents _lbl_7 As System.Windows.Forms.Label
    Public WithEvents cmdTest As System.Windows.Forms.Button
    Public WithEvents cmdStop As System.Windows.Forms.Button
    Friend WithEvents chkDoingQBOE As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents _cboCol_9 As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents _cboCol_8 As System.Windows.Forms.ComboBox
    Public WithEvents optCheck As System.Windows.Forms.RadioButton
    Public WithEvents CDOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label294 As System.Windows.Forms.Label
    Public WithEvents lstOptExportOptions As CheckedListBox
    Friend WithEvents Label293 As Label
    Public WithEvents lstOptTypes As CheckedListBox
    Friend WithEvents grpOutputFile As GroupBox
    Friend WithEvents chkAllIn1File As CheckBox
    Friend WithEvents chkDontWriteEntityType As CheckBox
    Public WithEvents Label21 As Label
    Friend WithEvents cboOutputDLM As ComboBox
    Friend WithEvents chkDontWriteHeaderRecord As CheckBox
    Friend WithEvents txtOutPath As TextBox
    Friend WithEvents chkOverwriteFile As CheckBox
    Friend WithEvents txtDefaultOutFn As TextBox
    Public WithEvents Label12 As Label
    Public WithEvents Label13 As Label
    Friend WithEvents grpSelectChecks As GroupBox
    Public WithEvents Label14 As Label
    Friend WithEvents cboDateIs As ComboBox
    Friend WithEvents chkActiveOnly As CheckBox
    Friend WithEvents chkUnPaidOnly As CheckBox
    Friend WithEvents chkPaidOnly As CheckBox
    Friend WithEvents dtpStart As DateTimePicker
    Friend WithEvents dtpEnd As DateTimePicker
    Friend WithEvents chkAddDates As CheckBox
    Public WithEvents Label15 As Label
    Public WithEvents Label16 As Label
    Public WithEvents cboCFVendor As Label
    Public WithEvents cmdGO As Button
    Public WithEvents cmdGoFile As Button
    Public WithEvents fraMappingRows As Panel
    Public WithEvents txtRowStart As TextBox
    Public WithEvents txtMaxBlankRows As TextBox
    Public WithEvents txtRowHeader As TextBox
    Public WithEvents _lbl_13 As Label
    Public WithEvents _lbl_12 As Label
    Public WithEvents Label17 As Label
    Public WithEvents lblBackItUp As Label
    Public WithEvents lblCopyRight As Label
    Public WithEvents lblMsg As Label
    Public WithEvents lblWorkingFolder As Label
    Public WithEvents cmdSaveSettings As Button
End Class
