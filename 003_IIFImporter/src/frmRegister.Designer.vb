<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegister
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents RegWB As System.Windows.Forms.WebBrowser
	Public WithEvents cmdBuy As System.Windows.Forms.Button
	Public WithEvents txtCompanyName As System.Windows.Forms.TextBox
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents cmdOnLineRegistration As System.Windows.Forms.Button
	Public WithEvents cmdEmailKey As System.Windows.Forms.Button
	Public WithEvents cmdCopyKeyToClipBoard As System.Windows.Forms.Button
	Public WithEvents cmdQuit As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents txtRegistrationCode As System.Windows.Forms.TextBox
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents lbl4QBD As System.Windows.Forms.Label
	Public WithEvents lblMsg As System.Windows.Forms.Label
	Public WithEvents lblCopyRight As System.Windows.Forms.Label
	Public WithEvents lblProdID As System.Windows.Forms.Label
	Public WithEvents lblHelperTest As System.Windows.Forms.Label
	Public WithEvents lblKey62Coded As System.Windows.Forms.Label
	Public WithEvents _lbl_1 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents _lbl_0 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents lblProduct As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegister))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblHelperTest = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.RegWB = New System.Windows.Forms.WebBrowser()
        Me.cmdBuy = New System.Windows.Forms.Button()
        Me.txtCompanyName = New System.Windows.Forms.TextBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdOnLineRegistration = New System.Windows.Forms.Button()
        Me.cmdEmailKey = New System.Windows.Forms.Button()
        Me.cmdCopyKeyToClipBoard = New System.Windows.Forms.Button()
        Me.cmdQuit = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.txtRegistrationCode = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lbl4QBD = New System.Windows.Forms.Label()
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.lblCopyRight = New System.Windows.Forms.Label()
        Me.lblProdID = New System.Windows.Forms.Label()
        Me.lblKey62Coded = New System.Windows.Forms.Label()
        Me._lbl_1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me._lbl_0 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblProduct = New System.Windows.Forms.Label()
        Me.txtCompanyPhone = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtCompanyPostalCode = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lbl4QBO = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblHelperTest
        '
        Me.lblHelperTest.BackColor = System.Drawing.SystemColors.Control
        Me.lblHelperTest.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblHelperTest.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHelperTest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHelperTest.Location = New System.Drawing.Point(128, 56)
        Me.lblHelperTest.Name = "lblHelperTest"
        Me.lblHelperTest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblHelperTest.Size = New System.Drawing.Size(313, 33)
        Me.lblHelperTest.TabIndex = 14
        Me.ToolTip1.SetToolTip(Me.lblHelperTest, "(For testing only)")
        Me.lblHelperTest.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(215, 381)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(100, 16)
        Me.Label7.TabIndex = 26
        Me.Label7.Text = "Post Code (ZIP)"
        Me.ToolTip1.SetToolTip(Me.Label7, "Zip Code in the US")
        '
        'RegWB
        '
        Me.RegWB.Location = New System.Drawing.Point(656, 391)
        Me.RegWB.Name = "RegWB"
        Me.RegWB.Size = New System.Drawing.Size(17, 17)
        Me.RegWB.TabIndex = 22
        Me.RegWB.Visible = False
        '
        'cmdBuy
        '
        Me.cmdBuy.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBuy.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBuy.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBuy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBuy.Location = New System.Drawing.Point(31, 56)
        Me.cmdBuy.Name = "cmdBuy"
        Me.cmdBuy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBuy.Size = New System.Drawing.Size(610, 53)
        Me.cmdBuy.TabIndex = 21
        Me.cmdBuy.Text = "You must have puchased the product before from us before you can activate it. If y" &
    "ou have not please click here to buy."
        Me.cmdBuy.UseVisualStyleBackColor = False
        '
        'txtCompanyName
        '
        Me.txtCompanyName.AcceptsReturn = True
        Me.txtCompanyName.BackColor = System.Drawing.SystemColors.Window
        Me.txtCompanyName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCompanyName.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCompanyName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCompanyName.Location = New System.Drawing.Point(5, 352)
        Me.txtCompanyName.MaxLength = 0
        Me.txtCompanyName.Name = "txtCompanyName"
        Me.txtCompanyName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCompanyName.Size = New System.Drawing.Size(645, 26)
        Me.txtCompanyName.TabIndex = 0
        Me.txtCompanyName.Tag = "txtCompanyName"
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(676, 8)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(97, 50)
        Me.cmdClose.TabIndex = 34
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'cmdOnLineRegistration
        '
        Me.cmdOnLineRegistration.BackColor = System.Drawing.Color.LawnGreen
        Me.cmdOnLineRegistration.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOnLineRegistration.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOnLineRegistration.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOnLineRegistration.Location = New System.Drawing.Point(676, 64)
        Me.cmdOnLineRegistration.Name = "cmdOnLineRegistration"
        Me.cmdOnLineRegistration.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOnLineRegistration.Size = New System.Drawing.Size(97, 50)
        Me.cmdOnLineRegistration.TabIndex = 2
        Me.cmdOnLineRegistration.Text = "Online Activation"
        Me.cmdOnLineRegistration.UseVisualStyleBackColor = False
        '
        'cmdEmailKey
        '
        Me.cmdEmailKey.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEmailKey.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEmailKey.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEmailKey.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEmailKey.Location = New System.Drawing.Point(632, 144)
        Me.cmdEmailKey.Name = "cmdEmailKey"
        Me.cmdEmailKey.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEmailKey.Size = New System.Drawing.Size(97, 33)
        Me.cmdEmailKey.TabIndex = 13
        Me.cmdEmailKey.Text = "Email Key To LorveTor"
        Me.cmdEmailKey.UseVisualStyleBackColor = False
        Me.cmdEmailKey.Visible = False
        '
        'cmdCopyKeyToClipBoard
        '
        Me.cmdCopyKeyToClipBoard.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCopyKeyToClipBoard.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCopyKeyToClipBoard.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCopyKeyToClipBoard.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCopyKeyToClipBoard.Location = New System.Drawing.Point(608, 120)
        Me.cmdCopyKeyToClipBoard.Name = "cmdCopyKeyToClipBoard"
        Me.cmdCopyKeyToClipBoard.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCopyKeyToClipBoard.Size = New System.Drawing.Size(121, 25)
        Me.cmdCopyKeyToClipBoard.TabIndex = 10
        Me.cmdCopyKeyToClipBoard.Text = "Copy PIK to ClipBoard"
        Me.cmdCopyKeyToClipBoard.UseVisualStyleBackColor = False
        Me.cmdCopyKeyToClipBoard.Visible = False
        '
        'cmdQuit
        '
        Me.cmdQuit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdQuit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdQuit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdQuit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQuit.Location = New System.Drawing.Point(656, 352)
        Me.cmdQuit.Name = "cmdQuit"
        Me.cmdQuit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQuit.Size = New System.Drawing.Size(81, 33)
        Me.cmdQuit.TabIndex = 3
        Me.cmdQuit.Text = "Quit Program"
        Me.cmdQuit.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(656, 151)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(81, 33)
        Me.cmdOK.TabIndex = 9
        Me.cmdOK.Text = "Process Code"
        Me.cmdOK.UseVisualStyleBackColor = False
        Me.cmdOK.Visible = False
        '
        'txtRegistrationCode
        '
        Me.txtRegistrationCode.AcceptsReturn = True
        Me.txtRegistrationCode.BackColor = System.Drawing.SystemColors.Window
        Me.txtRegistrationCode.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRegistrationCode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRegistrationCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRegistrationCode.Location = New System.Drawing.Point(35, 109)
        Me.txtRegistrationCode.MaxLength = 0
        Me.txtRegistrationCode.Name = "txtRegistrationCode"
        Me.txtRegistrationCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRegistrationCode.Size = New System.Drawing.Size(465, 20)
        Me.txtRegistrationCode.TabIndex = 6
        Me.txtRegistrationCode.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(0, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(648, 16)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Activate Product with LorveTor - Enter company name, phone and post code (zip) then" &
    " click on Online Activation"
        '
        'lbl4QBD
        '
        Me.lbl4QBD.AutoSize = True
        Me.lbl4QBD.BackColor = System.Drawing.SystemColors.Control
        Me.lbl4QBD.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl4QBD.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl4QBD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl4QBD.Location = New System.Drawing.Point(77, 158)
        Me.lbl4QBD.Name = "lbl4QBD"
        Me.lbl4QBD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl4QBD.Size = New System.Drawing.Size(545, 64)
        Me.lbl4QBD.TabIndex = 19
        Me.lbl4QBD.Text = "You MUST have your normal QuickBooks file opened for Registration not the sample " &
    vbCrLf & "or test company. " & vbCrLf & vbCrLf & "The QuickBooks Name will appear on the top of our main screen."
        '
        'lblMsg
        '
        Me.lblMsg.BackColor = System.Drawing.SystemColors.Control
        Me.lblMsg.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMsg.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMsg.Location = New System.Drawing.Point(8, 516)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMsg.Size = New System.Drawing.Size(737, 33)
        Me.lblMsg.TabIndex = 18
        '
        'lblCopyRight
        '
        Me.lblCopyRight.BackColor = System.Drawing.SystemColors.Control
        Me.lblCopyRight.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCopyRight.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyRight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCopyRight.Location = New System.Drawing.Point(5, 559)
        Me.lblCopyRight.Name = "lblCopyRight"
        Me.lblCopyRight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCopyRight.Size = New System.Drawing.Size(617, 17)
        Me.lblCopyRight.TabIndex = 17
        Me.lblCopyRight.Text = "CopyRight 2012 LorveTor Corp. Example City, USA. All Rights Reserved."
        '
        'lblProdID
        '
        Me.lblProdID.BackColor = System.Drawing.SystemColors.Control
        Me.lblProdID.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProdID.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProdID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProdID.Location = New System.Drawing.Point(512, 136)
        Me.lblProdID.Name = "lblProdID"
        Me.lblProdID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProdID.Size = New System.Drawing.Size(65, 25)
        Me.lblProdID.TabIndex = 15
        Me.lblProdID.Tag = "(For testing only)"
        Me.lblProdID.Text = "lblProdID"
        Me.lblProdID.Visible = False
        '
        'lblKey62Coded
        '
        Me.lblKey62Coded.BackColor = System.Drawing.SystemColors.Control
        Me.lblKey62Coded.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblKey62Coded.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKey62Coded.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblKey62Coded.Location = New System.Drawing.Point(12, 168)
        Me.lblKey62Coded.Name = "lblKey62Coded"
        Me.lblKey62Coded.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblKey62Coded.Size = New System.Drawing.Size(585, 33)
        Me.lblKey62Coded.TabIndex = 12
        Me.lblKey62Coded.Text = "Invalid Key "
        Me.lblKey62Coded.Visible = False
        '
        '_lbl_1
        '
        Me._lbl_1.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_1.Location = New System.Drawing.Point(8, 151)
        Me._lbl_1.Name = "_lbl_1"
        Me._lbl_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_1.Size = New System.Drawing.Size(353, 17)
        Me._lbl_1.TabIndex = 11
        Me._lbl_1.Text = "Product Installation Key (PIK)"
        Me._lbl_1.Visible = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(8, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(97, 17)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Registration Code"
        Me.Label3.Visible = False
        '
        '_lbl_0
        '
        Me._lbl_0.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_0.Location = New System.Drawing.Point(352, 151)
        Me._lbl_0.Name = "_lbl_0"
        Me._lbl_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_0.Size = New System.Drawing.Size(241, 17)
        Me._lbl_0.TabIndex = 7
        Me._lbl_0.Text = "It Would be best to copy and paste from the email."
        Me._lbl_0.Visible = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(32, 112)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(465, 25)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Enter Registeration Code that you received from LorveTor"
        Me.Label1.Visible = False
        '
        'lblProduct
        '
        Me.lblProduct.BackColor = System.Drawing.SystemColors.Control
        Me.lblProduct.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProduct.Font = New System.Drawing.Font("Arial", 13.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProduct.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblProduct.Location = New System.Drawing.Point(296, 56)
        Me.lblProduct.Name = "lblProduct"
        Me.lblProduct.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProduct.Size = New System.Drawing.Size(345, 41)
        Me.lblProduct.TabIndex = 4
        Me.lblProduct.Visible = False
        '
        'txtCompanyPhone
        '
        Me.txtCompanyPhone.AcceptsReturn = True
        Me.txtCompanyPhone.BackColor = System.Drawing.SystemColors.Window
        Me.txtCompanyPhone.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCompanyPhone.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCompanyPhone.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCompanyPhone.Location = New System.Drawing.Point(5, 401)
        Me.txtCompanyPhone.MaxLength = 0
        Me.txtCompanyPhone.Name = "txtCompanyPhone"
        Me.txtCompanyPhone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCompanyPhone.Size = New System.Drawing.Size(130, 26)
        Me.txtCompanyPhone.TabIndex = 1
        Me.txtCompanyPhone.Tag = "txtCompanyName"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(5, 382)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(60, 16)
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "Phone # "
        '
        'txtCompanyPostalCode
        '
        Me.txtCompanyPostalCode.AcceptsReturn = True
        Me.txtCompanyPostalCode.BackColor = System.Drawing.SystemColors.Window
        Me.txtCompanyPostalCode.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCompanyPostalCode.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCompanyPostalCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCompanyPostalCode.Location = New System.Drawing.Point(218, 401)
        Me.txtCompanyPostalCode.MaxLength = 0
        Me.txtCompanyPostalCode.Name = "txtCompanyPostalCode"
        Me.txtCompanyPostalCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCompanyPostalCode.Size = New System.Drawing.Size(130, 26)
        Me.txtCompanyPostalCode.TabIndex = 2
        Me.txtCompanyPostalCode.Tag = "txtCompanyName"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(9, 252)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(720, 70)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(8, 333)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(650, 16)
        Me.Label8.TabIndex = 32
        Me.Label8.Text = "Company Name that was used when the product was purchased (not the QuickBooks com" &
    "pany name)"
        '
        'lbl4QBO
        '
        Me.lbl4QBO.AutoSize = True
        Me.lbl4QBO.BackColor = System.Drawing.SystemColors.Control
        Me.lbl4QBO.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbl4QBO.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl4QBO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl4QBO.Location = New System.Drawing.Point(5, 158)
        Me.lbl4QBO.Name = "lbl4QBO"
        Me.lbl4QBO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbl4QBO.Size = New System.Drawing.Size(447, 48)
        Me.lbl4QBO.TabIndex = 33
        Me.lbl4QBO.Text = "The program must be connected to the QuickBooks Online company. " & vbCrLf & vbCrLf & "T" &
    "he QuickBooks company name will be displayed on the top of our screen."
        Me.lbl4QBO.Visible = False
        '
        'frmRegister
        '
        Me.AcceptButton = Me.cmdOnLineRegistration
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(784, 585)
        Me.Controls.Add(Me.lbl4QBO)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtCompanyPostalCode)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtCompanyPhone)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.RegWB)
        Me.Controls.Add(Me.cmdBuy)
        Me.Controls.Add(Me.txtCompanyName)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdOnLineRegistration)
        Me.Controls.Add(Me.cmdEmailKey)
        Me.Controls.Add(Me.cmdCopyKeyToClipBoard)
        Me.Controls.Add(Me.cmdQuit)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.txtRegistrationCode)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lbl4QBD)
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.lblCopyRight)
        Me.Controls.Add(Me.lblProdID)
        Me.Controls.Add(Me.lblHelperTest)
        Me.Controls.Add(Me.lblKey62Coded)
        Me.Controls.Add(Me._lbl_1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me._lbl_0)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblProduct)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "frmRegister"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Activation "
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents txtCompanyPhone As TextBox
    Public WithEvents Label6 As Label
    Public WithEvents txtCompanyPostalCode As TextBox
    Public WithEvents Label7 As Label
    Public WithEvents Label2 As Label
    Public WithEvents Label8 As Label
    Public WithEvents lbl4QBO As Label
#End Region
End Class
