<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmSplash
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()>
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			Static fTerminateCalled As Boolean
			If Not fTerminateCalled Then
				Form_Terminate_Renamed()
				fTerminateCalled = True
			End If
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents lblWorkingFolder As System.Windows.Forms.Label
	Public WithEvents _Label1_1 As System.Windows.Forms.Label
	Public WithEvents Image1 As System.Windows.Forms.PictureBox
	Public WithEvents lblMsg As System.Windows.Forms.Label
	Public WithEvents _Label1_0 As System.Windows.Forms.Label
	Public WithEvents imgLogo As System.Windows.Forms.PictureBox
	Public WithEvents lblCopyright As System.Windows.Forms.Label
	Public WithEvents lblCompany As System.Windows.Forms.Label
	Public WithEvents lblVersion As System.Windows.Forms.Label
	Public WithEvents lblPlatform As System.Windows.Forms.Label
	Public WithEvents lblProductName As System.Windows.Forms.Label
	Public WithEvents lblLicenseTo As System.Windows.Forms.Label
	Public WithEvents lblCompanyProduct As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents Label1 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSplash))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Frame1 = New System.Windows.Forms.GroupBox()
		Me.picQBNew = New System.Windows.Forms.PictureBox()
		Me.lblQBCompany = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.lblWorkingFolder = New System.Windows.Forms.Label()
		Me._Label1_1 = New System.Windows.Forms.Label()
		Me.Image1 = New System.Windows.Forms.PictureBox()
		Me.lblMsg = New System.Windows.Forms.Label()
		Me._Label1_0 = New System.Windows.Forms.Label()
		Me.imgLogo = New System.Windows.Forms.PictureBox()
		Me.lblCompany = New System.Windows.Forms.Label()
		Me.lblVersion = New System.Windows.Forms.Label()
		Me.lblPlatform = New System.Windows.Forms.Label()
		Me.lblProductName = New System.Windows.Forms.Label()
		Me.lblLicenseTo = New System.Windows.Forms.Label()
		Me.lblCompanyProduct = New System.Windows.Forms.Label()
		Me.lblCopyright = New System.Windows.Forms.Label()
		Me.Label1 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
		Me.Label4 = New System.Windows.Forms.Label()
		Me.Frame1.SuspendLayout()
		CType(Me.picQBNew, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgLogo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.Label4)
		Me.Frame1.Controls.Add(Me.picQBNew)
		Me.Frame1.Controls.Add(Me.lblQBCompany)
		Me.Frame1.Controls.Add(Me.Label2)
		Me.Frame1.Controls.Add(Me.Label3)
		Me.Frame1.Controls.Add(Me.lblWorkingFolder)
		Me.Frame1.Controls.Add(Me._Label1_1)
		Me.Frame1.Controls.Add(Me.Image1)
		Me.Frame1.Controls.Add(Me.lblMsg)
		Me.Frame1.Controls.Add(Me._Label1_0)
		Me.Frame1.Controls.Add(Me.imgLogo)
		Me.Frame1.Controls.Add(Me.lblCompany)
		Me.Frame1.Controls.Add(Me.lblVersion)
		Me.Frame1.Controls.Add(Me.lblPlatform)
		Me.Frame1.Controls.Add(Me.lblProductName)
		Me.Frame1.Controls.Add(Me.lblLicenseTo)
		Me.Frame1.Controls.Add(Me.lblCompanyProduct)
		Me.Frame1.Font = New System.Drawing.Font("Arial", 13.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(16, 8)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(717, 491)
		Me.Frame1.TabIndex = 0
		Me.Frame1.TabStop = False
		'
		'picQBNew
		'
		Me.picQBNew.Image = My.Resources.Resources.QB_64x64
		Me.picQBNew.Location = New System.Drawing.Point(592, 27)
		Me.picQBNew.Name = "picQBNew"
		Me.picQBNew.Size = New System.Drawing.Size(70, 71)
		Me.picQBNew.TabIndex = 19
		Me.picQBNew.TabStop = False
		'
		'lblQBCompany
		'
		Me.lblQBCompany.AutoSize = True
		Me.lblQBCompany.BackColor = System.Drawing.SystemColors.Control
		Me.lblQBCompany.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblQBCompany.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblQBCompany.Location = New System.Drawing.Point(286, 400)
		Me.lblQBCompany.Name = "lblQBCompany"
		Me.lblQBCompany.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblQBCompany.Size = New System.Drawing.Size(52, 14)
		Me.lblQBCompany.TabIndex = 18
		Me.lblQBCompany.Text = "Company"
		Me.lblQBCompany.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(162, 400)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(118, 14)
		Me.Label2.TabIndex = 17
		Me.Label2.Text = "QuickBooks Company="
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(3, 415)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(89, 17)
		Me.Label3.TabIndex = 13
		Me.Label3.Text = "Working Folder is:"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblWorkingFolder
		'
		Me.lblWorkingFolder.BackColor = System.Drawing.SystemColors.Control
		Me.lblWorkingFolder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWorkingFolder.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWorkingFolder.Location = New System.Drawing.Point(6, 432)
		Me.lblWorkingFolder.Name = "lblWorkingFolder"
		Me.lblWorkingFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWorkingFolder.Size = New System.Drawing.Size(673, 25)
		Me.lblWorkingFolder.TabIndex = 12
		Me.lblWorkingFolder.Text = "lblWorkingFolder"
		'
		'_Label1_1
		'
		Me._Label1_1.BackColor = System.Drawing.SystemColors.Control
		Me._Label1_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label1_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.SetIndex(Me._Label1_1, CType(1, Short))
		Me._Label1_1.Location = New System.Drawing.Point(169, 160)
		Me._Label1_1.Name = "_Label1_1"
		Me._Label1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label1_1.Size = New System.Drawing.Size(65, 17)
		Me._Label1_1.TabIndex = 11
		Me._Label1_1.Text = "on platforms"
		Me._Label1_1.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Image1
		'
		Me.Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
		Me.Image1.Location = New System.Drawing.Point(8, 16)
		Me.Image1.Name = "Image1"
		Me.Image1.Size = New System.Drawing.Size(96, 82)
		Me.Image1.TabIndex = 15
		Me.Image1.TabStop = False
		'
		'lblMsg
		'
		Me.lblMsg.BackColor = System.Drawing.SystemColors.Control
		Me.lblMsg.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMsg.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMsg.Location = New System.Drawing.Point(3, 457)
		Me.lblMsg.Name = "lblMsg"
		Me.lblMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMsg.Size = New System.Drawing.Size(633, 25)
		Me.lblMsg.TabIndex = 10
		Me.lblMsg.Text = "lblMsg"
		'
		'_Label1_0
		'
		Me._Label1_0.BackColor = System.Drawing.SystemColors.Control
		Me._Label1_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Label1_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.SetIndex(Me._Label1_0, CType(0, Short))
		Me._Label1_0.Location = New System.Drawing.Point(209, 190)
		Me._Label1_0.Name = "_Label1_0"
		Me._Label1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label1_0.Size = New System.Drawing.Size(25, 25)
		Me._Label1_0.TabIndex = 9
		Me._Label1_0.Text = "by"
		Me._Label1_0.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'imgLogo
		'
		Me.imgLogo.Image = CType(resources.GetObject("imgLogo.Image"), System.Drawing.Image)
		Me.imgLogo.Location = New System.Drawing.Point(234, 219)
		Me.imgLogo.Name = "imgLogo"
		Me.imgLogo.Size = New System.Drawing.Size(177, 151)
		Me.imgLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.imgLogo.TabIndex = 16
		Me.imgLogo.TabStop = False
		'
		'lblCompany
		'
		Me.lblCompany.AutoSize = True
		Me.lblCompany.BackColor = System.Drawing.SystemColors.Control
		Me.lblCompany.Font = New System.Drawing.Font("Copperplate Gothic Bold", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCompany.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCompany.Location = New System.Drawing.Point(240, 184)
		Me.lblCompany.Name = "lblCompany"
		Me.lblCompany.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCompany.Size = New System.Drawing.Size(184, 24)
		Me.lblCompany.TabIndex = 3
		Me.lblCompany.Text = "LorveTor Corp."
		'
		'lblVersion
		'
		Me.lblVersion.AutoSize = True
		Me.lblVersion.BackColor = System.Drawing.SystemColors.Control
		Me.lblVersion.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblVersion.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblVersion.Location = New System.Drawing.Point(406, 99)
		Me.lblVersion.Name = "lblVersion"
		Me.lblVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblVersion.Size = New System.Drawing.Size(106, 19)
		Me.lblVersion.TabIndex = 5
		Me.lblVersion.Text = "Build 1.6.276"
		Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblPlatform
		'
		Me.lblPlatform.AutoSize = True
		Me.lblPlatform.BackColor = System.Drawing.SystemColors.Control
		Me.lblPlatform.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPlatform.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPlatform.Location = New System.Drawing.Point(230, 160)
		Me.lblPlatform.Name = "lblPlatform"
		Me.lblPlatform.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPlatform.Size = New System.Drawing.Size(196, 24)
		Me.lblPlatform.TabIndex = 6
		Me.lblPlatform.Text = "Windows 8 and up"
		'
		'lblProductName
		'
		Me.lblProductName.AutoSize = True
		Me.lblProductName.BackColor = System.Drawing.SystemColors.Control
		Me.lblProductName.Font = New System.Drawing.Font("Arial", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblProductName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblProductName.Location = New System.Drawing.Point(142, 89)
		Me.lblProductName.Name = "lblProductName"
		Me.lblProductName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblProductName.Size = New System.Drawing.Size(162, 32)
		Me.lblProductName.TabIndex = 8
		Me.lblProductName.Text = "IIFImporter"
		Me.lblProductName.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'lblLicenseTo
		'
		Me.lblLicenseTo.BackColor = System.Drawing.SystemColors.Control
		Me.lblLicenseTo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLicenseTo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLicenseTo.Location = New System.Drawing.Point(152, 72)
		Me.lblLicenseTo.Name = "lblLicenseTo"
		Me.lblLicenseTo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLicenseTo.Size = New System.Drawing.Size(313, 17)
		Me.lblLicenseTo.TabIndex = 1
		Me.lblLicenseTo.Text = "LicenseTo"
		Me.lblLicenseTo.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblLicenseTo.Visible = False
		'
		'lblCompanyProduct
		'
		Me.lblCompanyProduct.AutoSize = True
		Me.lblCompanyProduct.BackColor = System.Drawing.SystemColors.Control
		Me.lblCompanyProduct.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCompanyProduct.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCompanyProduct.Location = New System.Drawing.Point(145, 121)
		Me.lblCompanyProduct.Name = "lblCompanyProduct"
		Me.lblCompanyProduct.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCompanyProduct.Size = New System.Drawing.Size(238, 18)
		Me.lblCompanyProduct.TabIndex = 7
		Me.lblCompanyProduct.Text = "For Use with QuickBooks Online"
		Me.lblCompanyProduct.Visible = False
		'
		'lblCopyright
		'
		Me.lblCopyright.BackColor = System.Drawing.SystemColors.Control
		Me.lblCopyright.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCopyright.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCopyright.Location = New System.Drawing.Point(12, 502)
		Me.lblCopyright.Name = "lblCopyright"
		Me.lblCopyright.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCopyright.Size = New System.Drawing.Size(449, 17)
		Me.lblCopyright.TabIndex = 4
		Me.lblCopyright.Text = "Copyright"
		'
		'Timer1
		'
		Me.Timer1.Interval = 1000
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.Location = New System.Drawing.Point(573, 101)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(106, 21)
		Me.Label4.TabIndex = 22
		Me.Label4.Text = "QuickBooks"
		'
		'frmSplash
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(756, 528)
		Me.ControlBox = False
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.lblCopyright)
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(17, 113)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSplash"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "IIFImporter"
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		CType(Me.picQBNew, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgLogo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents lblQBCompany As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents picQBNew As PictureBox
	Friend WithEvents Timer1 As Timer
	Friend WithEvents Label4 As Label
#End Region
End Class
