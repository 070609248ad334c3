<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProductUpdate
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
    Public WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents WB As System.Windows.Forms.WebBrowser
    Public WithEvents lblCopyRight As System.Windows.Forms.Label
    Public WithEvents lblMsg As System.Windows.Forms.Label
#End Region
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProductUpdate))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Timer1 = New System.Windows.Forms.Timer(components)
		Me.WB = New System.Windows.Forms.WebBrowser()
		Me.lblCopyRight = New System.Windows.Forms.Label()
		Me.lblMsg = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'Timer1
		'
		Me.Timer1.Interval = 500
		'
		'WB
		'
		Me.WB.Location = New System.Drawing.Point(608, 256)
		Me.WB.Name = "WB"
		Me.WB.Size = New System.Drawing.Size(17, 17)
		Me.WB.TabIndex = 2
		Me.WB.Visible = False
		'
		'lblCopyRight
		'
		Me.lblCopyRight.BackColor = System.Drawing.SystemColors.Control
		Me.lblCopyRight.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCopyRight.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCopyRight.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCopyRight.Location = New System.Drawing.Point(16, 344)
		Me.lblCopyRight.Name = "lblCopyRight"
		Me.lblCopyRight.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCopyRight.Size = New System.Drawing.Size(617, 17)
		Me.lblCopyRight.TabIndex = 1
		Me.lblCopyRight.Text = "CopyRight 2009 LorveTor Corp. Example City, USA. All Rights Reserved."
		'
		'lblMsg
		'
		Me.lblMsg.BackColor = System.Drawing.SystemColors.Control
		Me.lblMsg.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMsg.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMsg.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMsg.Location = New System.Drawing.Point(16, 304)
		Me.lblMsg.Name = "lblMsg"
		Me.lblMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMsg.Size = New System.Drawing.Size(625, 17)
		Me.lblMsg.TabIndex = 0
		Me.lblMsg.Text = "Register Product with LorveTor - Enter company name then click on OnLine Registrat" &
    "ion"
		'
		'frmProductUpdate
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(688, 378)
		Me.Controls.Add(WB)
		Me.Controls.Add(lblCopyRight)
		Me.Controls.Add(lblMsg)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(4, 30)
		Me.Name = "frmProductUpdate"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text = "Product Update"
		Me.ResumeLayout(False)

	End Sub
End Class
