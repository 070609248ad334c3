<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQBCompanyWhich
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
	Public WithEvents cmdQuit As System.Windows.Forms.Button
	Public WithEvents cmdDifferent As System.Windows.Forms.Button
	Public WithEvents cmdCloseUsePrev As System.Windows.Forms.Button
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents lstQBCompanies As System.Windows.Forms.ListBox
	Public WithEvents _lbl_1 As System.Windows.Forms.Label
	Public WithEvents lblCurrentCompany As System.Windows.Forms.Label
	Public WithEvents _lbl_0 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents lblMsg As System.Windows.Forms.Label
	Public WithEvents lblCopyRight As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQBCompanyWhich))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdDifferent = New System.Windows.Forms.Button()
        Me.cmdProcessFoldersFile = New System.Windows.Forms.Button()
        Me.cmdRemove = New System.Windows.Forms.Button()
        Me.cmdQuit = New System.Windows.Forms.Button()
        Me.cmdCloseUsePrev = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.lstQBCompanies = New System.Windows.Forms.ListBox()
        Me._lbl_1 = New System.Windows.Forms.Label()
        Me.lblCurrentCompany = New System.Windows.Forms.Label()
        Me._lbl_0 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.lblCopyRight = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'cmdDifferent
        '
        Me.cmdDifferent.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdDifferent.CausesValidation = False
        Me.cmdDifferent.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDifferent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDifferent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDifferent.Location = New System.Drawing.Point(293, 311)
        Me.cmdDifferent.Name = "cmdDifferent"
        Me.cmdDifferent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDifferent.Size = New System.Drawing.Size(97, 62)
        Me.cmdDifferent.TabIndex = 8
        Me.cmdDifferent.Text = "Open a different Company"
        Me.ToolTip1.SetToolTip(Me.cmdDifferent, "(For Testing Only)")
        Me.cmdDifferent.UseVisualStyleBackColor = False
        Me.cmdDifferent.Visible = False
        '
        'cmdProcessFoldersFile
        '
        Me.cmdProcessFoldersFile.BackColor = System.Drawing.Color.LimeGreen
        Me.cmdProcessFoldersFile.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProcessFoldersFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdProcessFoldersFile.Location = New System.Drawing.Point(431, 184)
        Me.cmdProcessFoldersFile.Name = "cmdProcessFoldersFile"
        Me.cmdProcessFoldersFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdProcessFoldersFile.Size = New System.Drawing.Size(97, 58)
        Me.cmdProcessFoldersFile.TabIndex = 231
        Me.cmdProcessFoldersFile.Text = "Process Companies"
        Me.ToolTip1.SetToolTip(Me.cmdProcessFoldersFile, "Processes a file of folders with IIF files in them ( Diamond Edition or Better)")
        Me.cmdProcessFoldersFile.UseVisualStyleBackColor = False
        Me.cmdProcessFoldersFile.Visible = False
        '
        'cmdRemove
        '
        Me.cmdRemove.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdRemove.CausesValidation = False
        Me.cmdRemove.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRemove.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRemove.Location = New System.Drawing.Point(433, 300)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRemove.Size = New System.Drawing.Size(97, 62)
        Me.cmdRemove.TabIndex = 232
        Me.cmdRemove.Text = "Remove from List"
        Me.ToolTip1.SetToolTip(Me.cmdRemove, "Remove the selected QuickBooks company from the list")
        Me.cmdRemove.UseVisualStyleBackColor = False
        '
        'cmdQuit
        '
        Me.cmdQuit.BackColor = System.Drawing.Color.Red
        Me.cmdQuit.CausesValidation = False
        Me.cmdQuit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdQuit.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdQuit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQuit.Location = New System.Drawing.Point(431, 248)
        Me.cmdQuit.Name = "cmdQuit"
        Me.cmdQuit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQuit.Size = New System.Drawing.Size(97, 49)
        Me.cmdQuit.TabIndex = 11
        Me.cmdQuit.Text = "Quit Program"
        Me.cmdQuit.UseVisualStyleBackColor = False
        '
        'cmdCloseUsePrev
        '
        Me.cmdCloseUsePrev.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdCloseUsePrev.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCloseUsePrev.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCloseUsePrev.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCloseUsePrev.Location = New System.Drawing.Point(293, 367)
        Me.cmdCloseUsePrev.Name = "cmdCloseUsePrev"
        Me.cmdCloseUsePrev.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCloseUsePrev.Size = New System.Drawing.Size(97, 62)
        Me.cmdCloseUsePrev.TabIndex = 7
        Me.cmdCloseUsePrev.Text = "Close and Use Previously opened"
        Me.cmdCloseUsePrev.UseVisualStyleBackColor = False
        Me.cmdCloseUsePrev.Visible = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.Enabled = False
        Me.cmdClose.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(431, 56)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(97, 49)
        Me.cmdClose.TabIndex = 5
        Me.cmdClose.Text = "Close and Use Selected Name"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.AutoSize = True
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdCancel.CausesValidation = False
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(433, 111)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(97, 67)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "Cancel" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Do not open " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "a company"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'lstQBCompanies
        '
        Me.lstQBCompanies.BackColor = System.Drawing.SystemColors.Window
        Me.lstQBCompanies.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstQBCompanies.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstQBCompanies.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstQBCompanies.ItemHeight = 14
        Me.lstQBCompanies.Location = New System.Drawing.Point(15, 56)
        Me.lstQBCompanies.Name = "lstQBCompanies"
        Me.lstQBCompanies.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstQBCompanies.Size = New System.Drawing.Size(394, 256)
        Me.lstQBCompanies.TabIndex = 2
        '
        '_lbl_1
        '
        Me._lbl_1.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_1.Location = New System.Drawing.Point(12, 324)
        Me._lbl_1.Name = "_lbl_1"
        Me._lbl_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_1.Size = New System.Drawing.Size(129, 17)
        Me._lbl_1.TabIndex = 10
        Me._lbl_1.Text = "Current Company:"
        '
        'lblCurrentCompany
        '
        Me.lblCurrentCompany.AutoSize = True
        Me.lblCurrentCompany.BackColor = System.Drawing.SystemColors.Control
        Me.lblCurrentCompany.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCurrentCompany.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentCompany.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCurrentCompany.Location = New System.Drawing.Point(12, 341)
        Me.lblCurrentCompany.Name = "lblCurrentCompany"
        Me.lblCurrentCompany.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCurrentCompany.Size = New System.Drawing.Size(98, 14)
        Me.lblCurrentCompany.TabIndex = 9
        Me.lblCurrentCompany.Text = "lblCurrentCompany"
        '
        '_lbl_0
        '
        Me._lbl_0.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_0.Location = New System.Drawing.Point(32, 40)
        Me._lbl_0.Name = "_lbl_0"
        Me._lbl_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_0.Size = New System.Drawing.Size(377, 17)
        Me._lbl_0.TabIndex = 6
        Me._lbl_0.Text = "Select 1 company and click on CLose and Use or Double Click on name"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(32, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(417, 33)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Pick the Company you want to use (open)"
        '
        'lblMsg
        '
        Me.lblMsg.BackColor = System.Drawing.SystemColors.Control
        Me.lblMsg.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMsg.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMsg.Location = New System.Drawing.Point(12, 376)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMsg.Size = New System.Drawing.Size(413, 41)
        Me.lblMsg.TabIndex = 1
        '
        'lblCopyRight
        '
        Me.lblCopyRight.AutoSize = True
        Me.lblCopyRight.BackColor = System.Drawing.SystemColors.Control
        Me.lblCopyRight.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCopyRight.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyRight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCopyRight.Location = New System.Drawing.Point(0, 432)
        Me.lblCopyRight.Name = "lblCopyRight"
        Me.lblCopyRight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCopyRight.Size = New System.Drawing.Size(372, 14)
        Me.lblCopyRight.TabIndex = 0
        Me.lblCopyRight.Text = "Copyright 2014 LorveTor Corp. Sample City, USA. All Rights Reserved."
        '
        'Timer1
        '
        Me.Timer1.Interval = 20000
        '
        'frmQBCompanyWhich
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(542, 459)
        Me.Controls.Add(Me.cmdRemove)
        Me.Controls.Add(Me.cmdProcessFoldersFile)
        Me.Controls.Add(Me.cmdQuit)
        Me.Controls.Add(Me.cmdDifferent)
        Me.Controls.Add(Me.cmdCloseUsePrev)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lstQBCompanies)
        Me.Controls.Add(Me._lbl_1)
        Me.Controls.Add(Me.lblCurrentCompany)
        Me.Controls.Add(Me._lbl_0)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.lblCopyRight)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 30)
        Me.Name = "frmQBCompanyWhich"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "LorveTor - Pick QuickBooks Company to Use"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents cmdProcessFoldersFile As System.Windows.Forms.Button
    Public WithEvents cmdRemove As System.Windows.Forms.Button
#End Region
End Class
