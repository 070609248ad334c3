<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQBFiles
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
	Public WithEvents cmdSaveSettings As System.Windows.Forms.Button
	Public WithEvents cmdQuit As System.Windows.Forms.Button
	Public WithEvents cmdReturn As System.Windows.Forms.Button
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents _txtQBPatternCode_2 As System.Windows.Forms.TextBox
	Public WithEvents _txtQBPatternCode_6 As System.Windows.Forms.TextBox
	Public WithEvents _txtQBPatternCode_5 As System.Windows.Forms.TextBox
	Public WithEvents _txtQBPatternCode_4 As System.Windows.Forms.TextBox
	Public WithEvents _txtQBPatternCode_3 As System.Windows.Forms.TextBox
	Public WithEvents _txtQBPatternCode_1 As System.Windows.Forms.TextBox
	Public WithEvents _txtQBPatternCode_0 As System.Windows.Forms.TextBox
	Public WithEvents _txtQBCode_6 As System.Windows.Forms.TextBox
	Public WithEvents _txtQBCode_5 As System.Windows.Forms.TextBox
	Public WithEvents _txtQBCode_4 As System.Windows.Forms.TextBox
	Public WithEvents _txtQBCode_3 As System.Windows.Forms.TextBox
	Public WithEvents _txtQBCode_2 As System.Windows.Forms.TextBox
	Public WithEvents _txtQBCode_1 As System.Windows.Forms.TextBox
	Public WithEvents _txtQBCode_0 As System.Windows.Forms.TextBox
	Public WithEvents _chkfilQBNameAct_6 As System.Windows.Forms.CheckBox
	Public WithEvents _chkfilQBNameAct_5 As System.Windows.Forms.CheckBox
	Public WithEvents _chkfilQBNameAct_4 As System.Windows.Forms.CheckBox
	Public WithEvents _chkfilQBNameAct_3 As System.Windows.Forms.CheckBox
	Public WithEvents _chkfilQBNameAct_2 As System.Windows.Forms.CheckBox
	Public WithEvents _chkfilQBNameAct_1 As System.Windows.Forms.CheckBox
	Public WithEvents _chkfilQBNameAct_0 As System.Windows.Forms.CheckBox
	Public WithEvents _chkfilQBName_6 As System.Windows.Forms.CheckBox
	Public WithEvents _chkfilQBName_5 As System.Windows.Forms.CheckBox
	Public WithEvents _chkfilQBName_4 As System.Windows.Forms.CheckBox
	Public WithEvents _chkfilQBName_3 As System.Windows.Forms.CheckBox
	Public WithEvents _chkfilQBName_2 As System.Windows.Forms.CheckBox
	Public WithEvents _chkfilQBName_1 As System.Windows.Forms.CheckBox
	Public WithEvents _chkfilQBName_0 As System.Windows.Forms.CheckBox
	Public WithEvents _lbl_3 As System.Windows.Forms.Label
	Public WithEvents _lbl_2 As System.Windows.Forms.Label
	Public WithEvents _lblQBIIFdir_6 As System.Windows.Forms.Label
	Public WithEvents _lblQBCompanyName_6 As System.Windows.Forms.Label
	Public WithEvents _lblQBFile_6 As System.Windows.Forms.Label
	Public WithEvents _Line1_5 As System.Windows.Forms.Label
	Public WithEvents _lblQBIIFdir_5 As System.Windows.Forms.Label
	Public WithEvents _lblQBCompanyName_5 As System.Windows.Forms.Label
	Public WithEvents _lblQBFile_5 As System.Windows.Forms.Label
	Public WithEvents _Line1_4 As System.Windows.Forms.Label
	Public WithEvents _lblQBIIFdir_4 As System.Windows.Forms.Label
	Public WithEvents _lblQBCompanyName_4 As System.Windows.Forms.Label
	Public WithEvents _lblQBFile_4 As System.Windows.Forms.Label
	Public WithEvents _Line1_3 As System.Windows.Forms.Label
	Public WithEvents _lblQBIIFdir_3 As System.Windows.Forms.Label
	Public WithEvents _lblQBCompanyName_3 As System.Windows.Forms.Label
	Public WithEvents _lblQBFile_3 As System.Windows.Forms.Label
	Public WithEvents _Line1_2 As System.Windows.Forms.Label
	Public WithEvents _lblQBIIFdir_2 As System.Windows.Forms.Label
	Public WithEvents _lblQBCompanyName_2 As System.Windows.Forms.Label
	Public WithEvents _lblQBFile_2 As System.Windows.Forms.Label
	Public WithEvents _Line1_1 As System.Windows.Forms.Label
	Public WithEvents _lblQBIIFdir_1 As System.Windows.Forms.Label
	Public WithEvents _lblQBCompanyName_1 As System.Windows.Forms.Label
	Public WithEvents _lblQBFile_1 As System.Windows.Forms.Label
	Public WithEvents _Line1_0 As System.Windows.Forms.Label
	Public WithEvents _lbl_1 As System.Windows.Forms.Label
	Public WithEvents _lbl_0 As System.Windows.Forms.Label
	Public WithEvents _lblQBIIFdir_0 As System.Windows.Forms.Label
	Public WithEvents _lblQBCompanyName_0 As System.Windows.Forms.Label
	Public WithEvents _lblQBFile_0 As System.Windows.Forms.Label
	Public WithEvents _fraBase_0 As System.Windows.Forms.GroupBox
	Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents txtQBNameFromFileB4 As System.Windows.Forms.TextBox
	Public WithEvents _lbl_4 As System.Windows.Forms.Label
	Public WithEvents fraCompanyName As System.Windows.Forms.GroupBox
	Public WithEvents _fraBase_1 As System.Windows.Forms.GroupBox
	Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents _fraBase_2 As System.Windows.Forms.GroupBox
	Public WithEvents _SSTab1_TabPage2 As System.Windows.Forms.TabPage
	Public WithEvents SSTab1 As System.Windows.Forms.TabControl
	Public WithEvents lblMsg As System.Windows.Forms.Label
	Public WithEvents lblCopyRight As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.SSTab1 = New System.Windows.Forms.TabControl
		Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage
		Me._fraBase_0 = New System.Windows.Forms.GroupBox
		Me._txtQBPatternCode_2 = New System.Windows.Forms.TextBox
		Me._txtQBPatternCode_6 = New System.Windows.Forms.TextBox
		Me._txtQBPatternCode_5 = New System.Windows.Forms.TextBox
		Me._txtQBPatternCode_4 = New System.Windows.Forms.TextBox
		Me._txtQBPatternCode_3 = New System.Windows.Forms.TextBox
		Me._txtQBPatternCode_1 = New System.Windows.Forms.TextBox
		Me._txtQBPatternCode_0 = New System.Windows.Forms.TextBox
		Me._txtQBCode_6 = New System.Windows.Forms.TextBox
		Me._txtQBCode_5 = New System.Windows.Forms.TextBox
		Me._txtQBCode_4 = New System.Windows.Forms.TextBox
		Me._txtQBCode_3 = New System.Windows.Forms.TextBox
		Me._txtQBCode_2 = New System.Windows.Forms.TextBox
		Me._txtQBCode_1 = New System.Windows.Forms.TextBox
		Me._txtQBCode_0 = New System.Windows.Forms.TextBox
		Me._chkfilQBNameAct_6 = New System.Windows.Forms.CheckBox
		Me._chkfilQBNameAct_5 = New System.Windows.Forms.CheckBox
		Me._chkfilQBNameAct_4 = New System.Windows.Forms.CheckBox
		Me._chkfilQBNameAct_3 = New System.Windows.Forms.CheckBox
		Me._chkfilQBNameAct_2 = New System.Windows.Forms.CheckBox
		Me._chkfilQBNameAct_1 = New System.Windows.Forms.CheckBox
		Me._chkfilQBNameAct_0 = New System.Windows.Forms.CheckBox
		Me._chkfilQBName_6 = New System.Windows.Forms.CheckBox
		Me._chkfilQBName_5 = New System.Windows.Forms.CheckBox
		Me._chkfilQBName_4 = New System.Windows.Forms.CheckBox
		Me._chkfilQBName_3 = New System.Windows.Forms.CheckBox
		Me._chkfilQBName_2 = New System.Windows.Forms.CheckBox
		Me._chkfilQBName_1 = New System.Windows.Forms.CheckBox
		Me._chkfilQBName_0 = New System.Windows.Forms.CheckBox
		Me._lbl_3 = New System.Windows.Forms.Label
		Me._lbl_2 = New System.Windows.Forms.Label
		Me._lblQBIIFdir_6 = New System.Windows.Forms.Label
		Me._lblQBCompanyName_6 = New System.Windows.Forms.Label
		Me._lblQBFile_6 = New System.Windows.Forms.Label
		Me._Line1_5 = New System.Windows.Forms.Label
		Me._lblQBIIFdir_5 = New System.Windows.Forms.Label
		Me._lblQBCompanyName_5 = New System.Windows.Forms.Label
		Me._lblQBFile_5 = New System.Windows.Forms.Label
		Me._Line1_4 = New System.Windows.Forms.Label
		Me._lblQBIIFdir_4 = New System.Windows.Forms.Label
		Me._lblQBCompanyName_4 = New System.Windows.Forms.Label
		Me._lblQBFile_4 = New System.Windows.Forms.Label
		Me._Line1_3 = New System.Windows.Forms.Label
		Me._lblQBIIFdir_3 = New System.Windows.Forms.Label
		Me._lblQBCompanyName_3 = New System.Windows.Forms.Label
		Me._lblQBFile_3 = New System.Windows.Forms.Label
		Me._Line1_2 = New System.Windows.Forms.Label
		Me._lblQBIIFdir_2 = New System.Windows.Forms.Label
		Me._lblQBCompanyName_2 = New System.Windows.Forms.Label
		Me._lblQBFile_2 = New System.Windows.Forms.Label
		Me._Line1_1 = New System.Windows.Forms.Label
		Me._lblQBIIFdir_1 = New System.Windows.Forms.Label
		Me._lblQBCompanyName_1 = New System.Windows.Forms.Label
		Me._lblQBFile_1 = New System.Windows.Forms.Label
		Me._Line1_0 = New System.Windows.Forms.Label
		Me._lbl_1 = New System.Windows.Forms.Label
		Me._lbl_0 = New System.Windows.Forms.Label
		Me._lblQBIIFdir_0 = New System.Windows.Forms.Label
		Me._lblQBCompanyName_0 = New System.Windows.Forms.Label
		Me._lblQBFile_0 = New System.Windows.Forms.Label
		Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage
		Me._fraBase_1 = New System.Windows.Forms.GroupBox
		Me.fraCompanyName = New System.Windows.Forms.GroupBox
		Me.txtQBNameFromFileB4 = New System.Windows.Forms.TextBox
		Me._lbl_4 = New System.Windows.Forms.Label
		Me._SSTab1_TabPage2 = New System.Windows.Forms.TabPage
		Me._fraBase_2 = New System.Windows.Forms.GroupBox
		Me.cmdSaveSettings = New System.Windows.Forms.Button
		Me.cmdQuit = New System.Windows.Forms.Button
		Me.cmdReturn = New System.Windows.Forms.Button
		Me.cmdClose = New System.Windows.Forms.Button
		Me.lblMsg = New System.Windows.Forms.Label
		Me.lblCopyRight = New System.Windows.Forms.Label
		Me.SSTab1.SuspendLayout()
		Me._SSTab1_TabPage0.SuspendLayout()
		Me._fraBase_0.SuspendLayout()
		Me._SSTab1_TabPage1.SuspendLayout()
		Me._fraBase_1.SuspendLayout()
		Me.fraCompanyName.SuspendLayout()
		Me._SSTab1_TabPage2.SuspendLayout()
		Me.SuspendLayout()
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage2)
		Me.SSTab1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1.ItemSize = New System.Drawing.Size(42, 18)
		Me.SSTab1.Location = New System.Drawing.Point(8, 16)
		Me.SSTab1.Name = "SSTab1"
		Me.SSTab1.SelectedIndex = 0
		Me.SSTab1.Size = New System.Drawing.Size(849, 457)
		Me.SSTab1.TabIndex = 0
		Me.ToolTip1.SetToolTip(Me.SSTab1, "(Diamond Edition Only)")
		Me._SSTab1_TabPage0.Controls.Add(Me._fraBase_0)
		Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
		Me._SSTab1_TabPage0.Size = New System.Drawing.Size(841, 431)
		Me._SSTab1_TabPage0.TabIndex = 0
		Me._SSTab1_TabPage0.Text = "Default IIF Folders"
		Me._fraBase_0.BackColor = System.Drawing.SystemColors.Control
		Me._fraBase_0.Controls.Add(Me._txtQBPatternCode_2)
		Me._fraBase_0.Controls.Add(Me._txtQBPatternCode_6)
		Me._fraBase_0.Controls.Add(Me._txtQBPatternCode_5)
		Me._fraBase_0.Controls.Add(Me._txtQBPatternCode_4)
		Me._fraBase_0.Controls.Add(Me._txtQBPatternCode_3)
		Me._fraBase_0.Controls.Add(Me._txtQBPatternCode_1)
		Me._fraBase_0.Controls.Add(Me._txtQBPatternCode_0)
		Me._fraBase_0.Controls.Add(Me._txtQBCode_6)
		Me._fraBase_0.Controls.Add(Me._txtQBCode_5)
		Me._fraBase_0.Controls.Add(Me._txtQBCode_4)
		Me._fraBase_0.Controls.Add(Me._txtQBCode_3)
		Me._fraBase_0.Controls.Add(Me._txtQBCode_2)
		Me._fraBase_0.Controls.Add(Me._txtQBCode_1)
		Me._fraBase_0.Controls.Add(Me._txtQBCode_0)
		Me._fraBase_0.Controls.Add(Me._chkfilQBNameAct_6)
		Me._fraBase_0.Controls.Add(Me._chkfilQBNameAct_5)
		Me._fraBase_0.Controls.Add(Me._chkfilQBNameAct_4)
		Me._fraBase_0.Controls.Add(Me._chkfilQBNameAct_3)
		Me._fraBase_0.Controls.Add(Me._chkfilQBNameAct_2)
		Me._fraBase_0.Controls.Add(Me._chkfilQBNameAct_1)
		Me._fraBase_0.Controls.Add(Me._chkfilQBNameAct_0)
		Me._fraBase_0.Controls.Add(Me._chkfilQBName_6)
		Me._fraBase_0.Controls.Add(Me._chkfilQBName_5)
		Me._fraBase_0.Controls.Add(Me._chkfilQBName_4)
		Me._fraBase_0.Controls.Add(Me._chkfilQBName_3)
		Me._fraBase_0.Controls.Add(Me._chkfilQBName_2)
		Me._fraBase_0.Controls.Add(Me._chkfilQBName_1)
		Me._fraBase_0.Controls.Add(Me._chkfilQBName_0)
		Me._fraBase_0.Controls.Add(Me._lbl_3)
		Me._fraBase_0.Controls.Add(Me._lbl_2)
		Me._fraBase_0.Controls.Add(Me._lblQBIIFdir_6)
		Me._fraBase_0.Controls.Add(Me._lblQBCompanyName_6)
		Me._fraBase_0.Controls.Add(Me._lblQBFile_6)
		Me._fraBase_0.Controls.Add(Me._Line1_5)
		Me._fraBase_0.Controls.Add(Me._lblQBIIFdir_5)
		Me._fraBase_0.Controls.Add(Me._lblQBCompanyName_5)
		Me._fraBase_0.Controls.Add(Me._lblQBFile_5)
		Me._fraBase_0.Controls.Add(Me._Line1_4)
		Me._fraBase_0.Controls.Add(Me._lblQBIIFdir_4)
		Me._fraBase_0.Controls.Add(Me._lblQBCompanyName_4)
		Me._fraBase_0.Controls.Add(Me._lblQBFile_4)
		Me._fraBase_0.Controls.Add(Me._Line1_3)
		Me._fraBase_0.Controls.Add(Me._lblQBIIFdir_3)
		Me._fraBase_0.Controls.Add(Me._lblQBCompanyName_3)
		Me._fraBase_0.Controls.Add(Me._lblQBFile_3)
		Me._fraBase_0.Controls.Add(Me._Line1_2)
		Me._fraBase_0.Controls.Add(Me._lblQBIIFdir_2)
		Me._fraBase_0.Controls.Add(Me._lblQBCompanyName_2)
		Me._fraBase_0.Controls.Add(Me._lblQBFile_2)
		Me._fraBase_0.Controls.Add(Me._Line1_1)
		Me._fraBase_0.Controls.Add(Me._lblQBIIFdir_1)
		Me._fraBase_0.Controls.Add(Me._lblQBCompanyName_1)
		Me._fraBase_0.Controls.Add(Me._lblQBFile_1)
		Me._fraBase_0.Controls.Add(Me._Line1_0)
		Me._fraBase_0.Controls.Add(Me._lbl_1)
		Me._fraBase_0.Controls.Add(Me._lbl_0)
		Me._fraBase_0.Controls.Add(Me._lblQBIIFdir_0)
		Me._fraBase_0.Controls.Add(Me._lblQBCompanyName_0)
		Me._fraBase_0.Controls.Add(Me._lblQBFile_0)
		Me._fraBase_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraBase_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraBase_0.Location = New System.Drawing.Point(8, 24)
		Me._fraBase_0.Name = "_fraBase_0"
		Me._fraBase_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraBase_0.Size = New System.Drawing.Size(833, 417)
		Me._fraBase_0.TabIndex = 3
		Me._fraBase_0.TabStop = False
		Me.ToolTip1.SetToolTip(Me._fraBase_0, "(Diamond Edition Only)")
		Me._txtQBPatternCode_2.AcceptsReturn = True
		Me._txtQBPatternCode_2.BackColor = System.Drawing.SystemColors.Window
		Me._txtQBPatternCode_2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtQBPatternCode_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtQBPatternCode_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtQBPatternCode_2.Location = New System.Drawing.Point(712, 120)
		Me._txtQBPatternCode_2.MaxLength = 0
		Me._txtQBPatternCode_2.Name = "_txtQBPatternCode_2"
		Me._txtQBPatternCode_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtQBPatternCode_2.Size = New System.Drawing.Size(89, 20)
		Me._txtQBPatternCode_2.TabIndex = 62
		Me._txtQBPatternCode_2.Tag = "txtQBPatternCode"
		Me._txtQBPatternCode_2.Text = "??%ccode%*.iif"
		Me._txtQBPatternCode_6.AcceptsReturn = True
		Me._txtQBPatternCode_6.BackColor = System.Drawing.SystemColors.Window
		Me._txtQBPatternCode_6.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtQBPatternCode_6.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtQBPatternCode_6.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtQBPatternCode_6.Location = New System.Drawing.Point(712, 312)
		Me._txtQBPatternCode_6.MaxLength = 0
		Me._txtQBPatternCode_6.Name = "_txtQBPatternCode_6"
		Me._txtQBPatternCode_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtQBPatternCode_6.Size = New System.Drawing.Size(89, 20)
		Me._txtQBPatternCode_6.TabIndex = 61
		Me._txtQBPatternCode_6.Tag = "txtQBPatternCode"
		Me._txtQBPatternCode_6.Text = "??%ccode%*.iif"
		Me._txtQBPatternCode_5.AcceptsReturn = True
		Me._txtQBPatternCode_5.BackColor = System.Drawing.SystemColors.Window
		Me._txtQBPatternCode_5.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtQBPatternCode_5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtQBPatternCode_5.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtQBPatternCode_5.Location = New System.Drawing.Point(712, 264)
		Me._txtQBPatternCode_5.MaxLength = 0
		Me._txtQBPatternCode_5.Name = "_txtQBPatternCode_5"
		Me._txtQBPatternCode_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtQBPatternCode_5.Size = New System.Drawing.Size(89, 20)
		Me._txtQBPatternCode_5.TabIndex = 60
		Me._txtQBPatternCode_5.Tag = "txtQBPatternCode"
		Me._txtQBPatternCode_5.Text = "??%ccode%*.iif"
		Me._txtQBPatternCode_4.AcceptsReturn = True
		Me._txtQBPatternCode_4.BackColor = System.Drawing.SystemColors.Window
		Me._txtQBPatternCode_4.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtQBPatternCode_4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtQBPatternCode_4.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtQBPatternCode_4.Location = New System.Drawing.Point(712, 216)
		Me._txtQBPatternCode_4.MaxLength = 0
		Me._txtQBPatternCode_4.Name = "_txtQBPatternCode_4"
		Me._txtQBPatternCode_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtQBPatternCode_4.Size = New System.Drawing.Size(89, 20)
		Me._txtQBPatternCode_4.TabIndex = 59
		Me._txtQBPatternCode_4.Tag = "txtQBPatternCode"
		Me._txtQBPatternCode_4.Text = "??%ccode%*.iif"
		Me._txtQBPatternCode_3.AcceptsReturn = True
		Me._txtQBPatternCode_3.BackColor = System.Drawing.SystemColors.Window
		Me._txtQBPatternCode_3.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtQBPatternCode_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtQBPatternCode_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtQBPatternCode_3.Location = New System.Drawing.Point(712, 168)
		Me._txtQBPatternCode_3.MaxLength = 0
		Me._txtQBPatternCode_3.Name = "_txtQBPatternCode_3"
		Me._txtQBPatternCode_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtQBPatternCode_3.Size = New System.Drawing.Size(89, 20)
		Me._txtQBPatternCode_3.TabIndex = 58
		Me._txtQBPatternCode_3.Tag = "txtQBPatternCode"
		Me._txtQBPatternCode_3.Text = "??%ccode%*.iif"
		Me._txtQBPatternCode_1.AcceptsReturn = True
		Me._txtQBPatternCode_1.BackColor = System.Drawing.SystemColors.Window
		Me._txtQBPatternCode_1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtQBPatternCode_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtQBPatternCode_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtQBPatternCode_1.Location = New System.Drawing.Point(712, 72)
		Me._txtQBPatternCode_1.MaxLength = 0
		Me._txtQBPatternCode_1.Name = "_txtQBPatternCode_1"
		Me._txtQBPatternCode_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtQBPatternCode_1.Size = New System.Drawing.Size(89, 20)
		Me._txtQBPatternCode_1.TabIndex = 57
		Me._txtQBPatternCode_1.Tag = "txtQBPatternCode"
		Me._txtQBPatternCode_1.Text = "??%ccode%*.iif"
		Me._txtQBPatternCode_0.AcceptsReturn = True
		Me._txtQBPatternCode_0.BackColor = System.Drawing.SystemColors.Window
		Me._txtQBPatternCode_0.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtQBPatternCode_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtQBPatternCode_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtQBPatternCode_0.Location = New System.Drawing.Point(712, 24)
		Me._txtQBPatternCode_0.MaxLength = 0
		Me._txtQBPatternCode_0.Name = "_txtQBPatternCode_0"
		Me._txtQBPatternCode_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtQBPatternCode_0.Size = New System.Drawing.Size(89, 20)
		Me._txtQBPatternCode_0.TabIndex = 56
		Me._txtQBPatternCode_0.Tag = "txtQBPatternCode"
		Me._txtQBPatternCode_0.Text = "??%ccode%*.iif"
		Me._txtQBCode_6.AcceptsReturn = True
		Me._txtQBCode_6.BackColor = System.Drawing.SystemColors.Window
		Me._txtQBCode_6.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtQBCode_6.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtQBCode_6.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtQBCode_6.Location = New System.Drawing.Point(664, 312)
		Me._txtQBCode_6.MaxLength = 0
		Me._txtQBCode_6.Name = "_txtQBCode_6"
		Me._txtQBCode_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtQBCode_6.Size = New System.Drawing.Size(41, 20)
		Me._txtQBCode_6.TabIndex = 55
		Me._txtQBCode_6.Tag = "txtQBCode"
		Me.ToolTip1.SetToolTip(Me._txtQBCode_6, "This code if present replaces the %ccode% in the pattern")
		Me._txtQBCode_5.AcceptsReturn = True
		Me._txtQBCode_5.BackColor = System.Drawing.SystemColors.Window
		Me._txtQBCode_5.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtQBCode_5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtQBCode_5.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtQBCode_5.Location = New System.Drawing.Point(664, 264)
		Me._txtQBCode_5.MaxLength = 0
		Me._txtQBCode_5.Name = "_txtQBCode_5"
		Me._txtQBCode_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtQBCode_5.Size = New System.Drawing.Size(41, 20)
		Me._txtQBCode_5.TabIndex = 54
		Me._txtQBCode_5.Tag = "txtQBCode"
		Me.ToolTip1.SetToolTip(Me._txtQBCode_5, "This code if present replaces the %ccode% in the pattern")
		Me._txtQBCode_4.AcceptsReturn = True
		Me._txtQBCode_4.BackColor = System.Drawing.SystemColors.Window
		Me._txtQBCode_4.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtQBCode_4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtQBCode_4.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtQBCode_4.Location = New System.Drawing.Point(664, 216)
		Me._txtQBCode_4.MaxLength = 0
		Me._txtQBCode_4.Name = "_txtQBCode_4"
		Me._txtQBCode_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtQBCode_4.Size = New System.Drawing.Size(41, 20)
		Me._txtQBCode_4.TabIndex = 53
		Me._txtQBCode_4.Tag = "txtQBCode"
		Me.ToolTip1.SetToolTip(Me._txtQBCode_4, "This code if present replaces the %ccode% in the pattern")
		Me._txtQBCode_3.AcceptsReturn = True
		Me._txtQBCode_3.BackColor = System.Drawing.SystemColors.Window
		Me._txtQBCode_3.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtQBCode_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtQBCode_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtQBCode_3.Location = New System.Drawing.Point(664, 168)
		Me._txtQBCode_3.MaxLength = 0
		Me._txtQBCode_3.Name = "_txtQBCode_3"
		Me._txtQBCode_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtQBCode_3.Size = New System.Drawing.Size(41, 20)
		Me._txtQBCode_3.TabIndex = 52
		Me._txtQBCode_3.Tag = "txtQBCode"
		Me.ToolTip1.SetToolTip(Me._txtQBCode_3, "This code if present replaces the %ccode% in the pattern")
		Me._txtQBCode_2.AcceptsReturn = True
		Me._txtQBCode_2.BackColor = System.Drawing.SystemColors.Window
		Me._txtQBCode_2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtQBCode_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtQBCode_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtQBCode_2.Location = New System.Drawing.Point(664, 120)
		Me._txtQBCode_2.MaxLength = 0
		Me._txtQBCode_2.Name = "_txtQBCode_2"
		Me._txtQBCode_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtQBCode_2.Size = New System.Drawing.Size(41, 20)
		Me._txtQBCode_2.TabIndex = 51
		Me._txtQBCode_2.Tag = "txtQBCode"
		Me.ToolTip1.SetToolTip(Me._txtQBCode_2, "This code if present replaces the %ccode% in the pattern")
		Me._txtQBCode_1.AcceptsReturn = True
		Me._txtQBCode_1.BackColor = System.Drawing.SystemColors.Window
		Me._txtQBCode_1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtQBCode_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtQBCode_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtQBCode_1.Location = New System.Drawing.Point(664, 72)
		Me._txtQBCode_1.MaxLength = 0
		Me._txtQBCode_1.Name = "_txtQBCode_1"
		Me._txtQBCode_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtQBCode_1.Size = New System.Drawing.Size(41, 20)
		Me._txtQBCode_1.TabIndex = 50
		Me._txtQBCode_1.Tag = "txtQBCode"
		Me.ToolTip1.SetToolTip(Me._txtQBCode_1, "This code if present replaces the %ccode% in the pattern")
		Me._txtQBCode_0.AcceptsReturn = True
		Me._txtQBCode_0.BackColor = System.Drawing.SystemColors.Window
		Me._txtQBCode_0.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtQBCode_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtQBCode_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtQBCode_0.Location = New System.Drawing.Point(664, 24)
		Me._txtQBCode_0.MaxLength = 0
		Me._txtQBCode_0.Name = "_txtQBCode_0"
		Me._txtQBCode_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtQBCode_0.Size = New System.Drawing.Size(41, 20)
		Me._txtQBCode_0.TabIndex = 48
		Me._txtQBCode_0.Tag = "txtQBCode"
		Me.ToolTip1.SetToolTip(Me._txtQBCode_0, "This code if present replaces the %ccode% in the pattern")
		Me._chkfilQBNameAct_6.BackColor = System.Drawing.SystemColors.Control
		Me._chkfilQBNameAct_6.Checked = True
		Me._chkfilQBNameAct_6.CheckState = System.Windows.Forms.CheckState.Checked
		Me._chkfilQBNameAct_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkfilQBNameAct_6.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkfilQBNameAct_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkfilQBNameAct_6.Location = New System.Drawing.Point(8, 320)
		Me._chkfilQBNameAct_6.Name = "_chkfilQBNameAct_6"
		Me._chkfilQBNameAct_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkfilQBNameAct_6.Size = New System.Drawing.Size(17, 17)
		Me._chkfilQBNameAct_6.TabIndex = 47
		Me._chkfilQBNameAct_6.Tag = "chkfilQBNameAct"
		Me._chkfilQBNameAct_6.Text = "Check1"
		Me.ToolTip1.SetToolTip(Me._chkfilQBNameAct_6, "Check if active")
		Me._chkfilQBNameAct_6.UseVisualStyleBackColor = False
		Me._chkfilQBNameAct_5.BackColor = System.Drawing.SystemColors.Control
		Me._chkfilQBNameAct_5.Checked = True
		Me._chkfilQBNameAct_5.CheckState = System.Windows.Forms.CheckState.Checked
		Me._chkfilQBNameAct_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkfilQBNameAct_5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkfilQBNameAct_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkfilQBNameAct_5.Location = New System.Drawing.Point(8, 272)
		Me._chkfilQBNameAct_5.Name = "_chkfilQBNameAct_5"
		Me._chkfilQBNameAct_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkfilQBNameAct_5.Size = New System.Drawing.Size(17, 17)
		Me._chkfilQBNameAct_5.TabIndex = 46
		Me._chkfilQBNameAct_5.Tag = "chkfilQBNameAct"
		Me._chkfilQBNameAct_5.Text = "Check1"
		Me.ToolTip1.SetToolTip(Me._chkfilQBNameAct_5, "Check if active")
		Me._chkfilQBNameAct_5.UseVisualStyleBackColor = False
		Me._chkfilQBNameAct_4.BackColor = System.Drawing.SystemColors.Control
		Me._chkfilQBNameAct_4.Checked = True
		Me._chkfilQBNameAct_4.CheckState = System.Windows.Forms.CheckState.Checked
		Me._chkfilQBNameAct_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkfilQBNameAct_4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkfilQBNameAct_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkfilQBNameAct_4.Location = New System.Drawing.Point(8, 224)
		Me._chkfilQBNameAct_4.Name = "_chkfilQBNameAct_4"
		Me._chkfilQBNameAct_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkfilQBNameAct_4.Size = New System.Drawing.Size(17, 17)
		Me._chkfilQBNameAct_4.TabIndex = 45
		Me._chkfilQBNameAct_4.Tag = "chkfilQBNameAct"
		Me._chkfilQBNameAct_4.Text = "Check1"
		Me.ToolTip1.SetToolTip(Me._chkfilQBNameAct_4, "Check if active")
		Me._chkfilQBNameAct_4.UseVisualStyleBackColor = False
		Me._chkfilQBNameAct_3.BackColor = System.Drawing.SystemColors.Control
		Me._chkfilQBNameAct_3.Checked = True
		Me._chkfilQBNameAct_3.CheckState = System.Windows.Forms.CheckState.Checked
		Me._chkfilQBNameAct_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkfilQBNameAct_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkfilQBNameAct_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkfilQBNameAct_3.Location = New System.Drawing.Point(8, 176)
		Me._chkfilQBNameAct_3.Name = "_chkfilQBNameAct_3"
		Me._chkfilQBNameAct_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkfilQBNameAct_3.Size = New System.Drawing.Size(17, 17)
		Me._chkfilQBNameAct_3.TabIndex = 44
		Me._chkfilQBNameAct_3.Tag = "chkfilQBNameAct"
		Me._chkfilQBNameAct_3.Text = "Check1"
		Me.ToolTip1.SetToolTip(Me._chkfilQBNameAct_3, "Check if active")
		Me._chkfilQBNameAct_3.UseVisualStyleBackColor = False
		Me._chkfilQBNameAct_2.BackColor = System.Drawing.SystemColors.Control
		Me._chkfilQBNameAct_2.Checked = True
		Me._chkfilQBNameAct_2.CheckState = System.Windows.Forms.CheckState.Checked
		Me._chkfilQBNameAct_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkfilQBNameAct_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkfilQBNameAct_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkfilQBNameAct_2.Location = New System.Drawing.Point(8, 128)
		Me._chkfilQBNameAct_2.Name = "_chkfilQBNameAct_2"
		Me._chkfilQBNameAct_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkfilQBNameAct_2.Size = New System.Drawing.Size(17, 17)
		Me._chkfilQBNameAct_2.TabIndex = 43
		Me._chkfilQBNameAct_2.Tag = "chkfilQBNameAct"
		Me._chkfilQBNameAct_2.Text = "Check1"
		Me.ToolTip1.SetToolTip(Me._chkfilQBNameAct_2, "Check if active")
		Me._chkfilQBNameAct_2.UseVisualStyleBackColor = False
		Me._chkfilQBNameAct_1.BackColor = System.Drawing.SystemColors.Control
		Me._chkfilQBNameAct_1.Checked = True
		Me._chkfilQBNameAct_1.CheckState = System.Windows.Forms.CheckState.Checked
		Me._chkfilQBNameAct_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkfilQBNameAct_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkfilQBNameAct_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkfilQBNameAct_1.Location = New System.Drawing.Point(8, 80)
		Me._chkfilQBNameAct_1.Name = "_chkfilQBNameAct_1"
		Me._chkfilQBNameAct_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkfilQBNameAct_1.Size = New System.Drawing.Size(17, 17)
		Me._chkfilQBNameAct_1.TabIndex = 42
		Me._chkfilQBNameAct_1.Tag = "chkfilQBNameAct"
		Me._chkfilQBNameAct_1.Text = "Check1"
		Me.ToolTip1.SetToolTip(Me._chkfilQBNameAct_1, "Check if active")
		Me._chkfilQBNameAct_1.UseVisualStyleBackColor = False
		Me._chkfilQBNameAct_0.BackColor = System.Drawing.SystemColors.Control
		Me._chkfilQBNameAct_0.Checked = True
		Me._chkfilQBNameAct_0.CheckState = System.Windows.Forms.CheckState.Checked
		Me._chkfilQBNameAct_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkfilQBNameAct_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkfilQBNameAct_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkfilQBNameAct_0.Location = New System.Drawing.Point(8, 32)
		Me._chkfilQBNameAct_0.Name = "_chkfilQBNameAct_0"
		Me._chkfilQBNameAct_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkfilQBNameAct_0.Size = New System.Drawing.Size(17, 17)
		Me._chkfilQBNameAct_0.TabIndex = 40
		Me._chkfilQBNameAct_0.Tag = "chkfilQBNameAct"
		Me._chkfilQBNameAct_0.Text = "Check1"
		Me.ToolTip1.SetToolTip(Me._chkfilQBNameAct_0, "Check if active")
		Me._chkfilQBNameAct_0.UseVisualStyleBackColor = False
		Me._chkfilQBName_6.BackColor = System.Drawing.SystemColors.Control
		Me._chkfilQBName_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkfilQBName_6.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkfilQBName_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkfilQBName_6.Location = New System.Drawing.Point(800, 320)
		Me._chkfilQBName_6.Name = "_chkfilQBName_6"
		Me._chkfilQBName_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkfilQBName_6.Size = New System.Drawing.Size(17, 17)
		Me._chkfilQBName_6.TabIndex = 37
		Me._chkfilQBName_6.Tag = "chkfilQBName"
		Me._chkfilQBName_6.Text = "Check1"
		Me.ToolTip1.SetToolTip(Me._chkfilQBName_6, "(For Testing only)")
		Me._chkfilQBName_6.UseVisualStyleBackColor = False
		Me._chkfilQBName_5.BackColor = System.Drawing.SystemColors.Control
		Me._chkfilQBName_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkfilQBName_5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkfilQBName_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkfilQBName_5.Location = New System.Drawing.Point(800, 272)
		Me._chkfilQBName_5.Name = "_chkfilQBName_5"
		Me._chkfilQBName_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkfilQBName_5.Size = New System.Drawing.Size(17, 17)
		Me._chkfilQBName_5.TabIndex = 33
		Me._chkfilQBName_5.Tag = "chkfilQBName"
		Me._chkfilQBName_5.Text = "Check1"
		Me.ToolTip1.SetToolTip(Me._chkfilQBName_5, "(For Testing only)")
		Me._chkfilQBName_5.UseVisualStyleBackColor = False
		Me._chkfilQBName_4.BackColor = System.Drawing.SystemColors.Control
		Me._chkfilQBName_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkfilQBName_4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkfilQBName_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkfilQBName_4.Location = New System.Drawing.Point(800, 224)
		Me._chkfilQBName_4.Name = "_chkfilQBName_4"
		Me._chkfilQBName_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkfilQBName_4.Size = New System.Drawing.Size(17, 17)
		Me._chkfilQBName_4.TabIndex = 29
		Me._chkfilQBName_4.Tag = "chkfilQBName"
		Me._chkfilQBName_4.Text = "Check1"
		Me.ToolTip1.SetToolTip(Me._chkfilQBName_4, "(For Testing only)")
		Me._chkfilQBName_4.UseVisualStyleBackColor = False
		Me._chkfilQBName_3.BackColor = System.Drawing.SystemColors.Control
		Me._chkfilQBName_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkfilQBName_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkfilQBName_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkfilQBName_3.Location = New System.Drawing.Point(800, 168)
		Me._chkfilQBName_3.Name = "_chkfilQBName_3"
		Me._chkfilQBName_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkfilQBName_3.Size = New System.Drawing.Size(17, 17)
		Me._chkfilQBName_3.TabIndex = 25
		Me._chkfilQBName_3.Tag = "chkfilQBName"
		Me._chkfilQBName_3.Text = "Check1"
		Me.ToolTip1.SetToolTip(Me._chkfilQBName_3, "(For Testing only)")
		Me._chkfilQBName_3.UseVisualStyleBackColor = False
		Me._chkfilQBName_2.BackColor = System.Drawing.SystemColors.Control
		Me._chkfilQBName_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkfilQBName_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkfilQBName_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkfilQBName_2.Location = New System.Drawing.Point(800, 128)
		Me._chkfilQBName_2.Name = "_chkfilQBName_2"
		Me._chkfilQBName_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkfilQBName_2.Size = New System.Drawing.Size(17, 17)
		Me._chkfilQBName_2.TabIndex = 21
		Me._chkfilQBName_2.Tag = "chkfilQBName"
		Me._chkfilQBName_2.Text = "Check1"
		Me.ToolTip1.SetToolTip(Me._chkfilQBName_2, "(For Testing only)")
		Me._chkfilQBName_2.UseVisualStyleBackColor = False
		Me._chkfilQBName_1.BackColor = System.Drawing.SystemColors.Control
		Me._chkfilQBName_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkfilQBName_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkfilQBName_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkfilQBName_1.Location = New System.Drawing.Point(808, 80)
		Me._chkfilQBName_1.Name = "_chkfilQBName_1"
		Me._chkfilQBName_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkfilQBName_1.Size = New System.Drawing.Size(17, 17)
		Me._chkfilQBName_1.TabIndex = 20
		Me._chkfilQBName_1.Tag = "chkfilQBName"
		Me._chkfilQBName_1.Text = "Check1"
		Me.ToolTip1.SetToolTip(Me._chkfilQBName_1, "(For Testing only)")
		Me._chkfilQBName_1.UseVisualStyleBackColor = False
		Me._chkfilQBName_0.BackColor = System.Drawing.SystemColors.Control
		Me._chkfilQBName_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkfilQBName_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkfilQBName_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkfilQBName_0.Location = New System.Drawing.Point(808, 24)
		Me._chkfilQBName_0.Name = "_chkfilQBName_0"
		Me._chkfilQBName_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkfilQBName_0.Size = New System.Drawing.Size(17, 17)
		Me._chkfilQBName_0.TabIndex = 4
		Me._chkfilQBName_0.Tag = "chkfilQBName"
		Me._chkfilQBName_0.Text = "Check1"
		Me.ToolTip1.SetToolTip(Me._chkfilQBName_0, "(For Testing only)")
		Me._chkfilQBName_0.UseVisualStyleBackColor = False
		Me._lbl_3.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lbl_3.Location = New System.Drawing.Point(648, 8)
		Me._lbl_3.Name = "_lbl_3"
		Me._lbl_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_3.Size = New System.Drawing.Size(153, 17)
		Me._lbl_3.TabIndex = 49
		Me._lbl_3.Text = "Company Code      Patttern"
		Me._lbl_2.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lbl_2.Location = New System.Drawing.Point(8, 8)
		Me._lbl_2.Name = "_lbl_2"
		Me._lbl_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_2.Size = New System.Drawing.Size(41, 17)
		Me._lbl_2.TabIndex = 41
		Me._lbl_2.Text = "Active"
		Me.ToolTip1.SetToolTip(Me._lbl_2, "Is this Entry ACTIVE? Check=yes")
		Me._lblQBIIFdir_6.BackColor = System.Drawing.SystemColors.Control
		Me._lblQBIIFdir_6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me._lblQBIIFdir_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblQBIIFdir_6.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblQBIIFdir_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblQBIIFdir_6.Location = New System.Drawing.Point(408, 336)
		Me._lblQBIIFdir_6.Name = "_lblQBIIFdir_6"
		Me._lblQBIIFdir_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblQBIIFdir_6.Size = New System.Drawing.Size(401, 17)
		Me._lblQBIIFdir_6.TabIndex = 36
		Me._lblQBIIFdir_6.Tag = "lblQBIIFdir"
		Me._lblQBIIFdir_6.Text = "---- Never Set ----- Folder for IIF files"
		Me.ToolTip1.SetToolTip(Me._lblQBIIFdir_6, "Double click to browse for an iif file to set folder. IIF is required to be in t" & _
		"he folder.")
		Me._lblQBCompanyName_6.BackColor = System.Drawing.SystemColors.Control
		Me._lblQBCompanyName_6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me._lblQBCompanyName_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblQBCompanyName_6.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblQBCompanyName_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblQBCompanyName_6.Location = New System.Drawing.Point(40, 336)
		Me._lblQBCompanyName_6.Name = "_lblQBCompanyName_6"
		Me._lblQBCompanyName_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblQBCompanyName_6.Size = New System.Drawing.Size(353, 17)
		Me._lblQBCompanyName_6.TabIndex = 35
		Me._lblQBCompanyName_6.Tag = "lblQBCompanyName"
		Me._lblQBCompanyName_6.Text = "---- Never Opened ----- Company Name"
		Me.ToolTip1.SetToolTip(Me._lblQBCompanyName_6, "Will be set when you open the file.")
		Me._lblQBFile_6.BackColor = System.Drawing.SystemColors.Control
		Me._lblQBFile_6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me._lblQBFile_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblQBFile_6.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblQBFile_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblQBFile_6.Location = New System.Drawing.Point(40, 320)
		Me._lblQBFile_6.Name = "_lblQBFile_6"
		Me._lblQBFile_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblQBFile_6.Size = New System.Drawing.Size(545, 17)
		Me._lblQBFile_6.TabIndex = 34
		Me._lblQBFile_6.Tag = "lblQBFile"
		Me._lblQBFile_6.Text = "---- Never Set ----- Company File Name"
		Me._lblQBFile_6.Visible = False
		Me._Line1_5.BackColor = System.Drawing.SystemColors.WindowText
		Me._Line1_5.Location = New System.Drawing.Point(8, 312)
		Me._Line1_5.Name = "_Line1_5"
		Me._Line1_5.Size = New System.Drawing.Size(800, 1)
		Me._Line1_5.TabIndex = 63
		Me._lblQBIIFdir_5.BackColor = System.Drawing.SystemColors.Control
		Me._lblQBIIFdir_5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me._lblQBIIFdir_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblQBIIFdir_5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblQBIIFdir_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblQBIIFdir_5.Location = New System.Drawing.Point(408, 288)
		Me._lblQBIIFdir_5.Name = "_lblQBIIFdir_5"
		Me._lblQBIIFdir_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblQBIIFdir_5.Size = New System.Drawing.Size(401, 17)
		Me._lblQBIIFdir_5.TabIndex = 32
		Me._lblQBIIFdir_5.Tag = "lblQBIIFdir"
		Me._lblQBIIFdir_5.Text = "---- Never Set ----- Folder for IIF files"
		Me.ToolTip1.SetToolTip(Me._lblQBIIFdir_5, "Double click to browse for an iif file to set folder. IIF is required to be in t" & _
		"he folder.")
		Me._lblQBCompanyName_5.BackColor = System.Drawing.SystemColors.Control
		Me._lblQBCompanyName_5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me._lblQBCompanyName_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblQBCompanyName_5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblQBCompanyName_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblQBCompanyName_5.Location = New System.Drawing.Point(40, 288)
		Me._lblQBCompanyName_5.Name = "_lblQBCompanyName_5"
		Me._lblQBCompanyName_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblQBCompanyName_5.Size = New System.Drawing.Size(353, 17)
		Me._lblQBCompanyName_5.TabIndex = 31
		Me._lblQBCompanyName_5.Tag = "lblQBCompanyName"
		Me._lblQBCompanyName_5.Text = "---- Never Opened ----- Company Name"
		Me.ToolTip1.SetToolTip(Me._lblQBCompanyName_5, "Will be set when you open the file.")
		Me._lblQBFile_5.BackColor = System.Drawing.SystemColors.Control
		Me._lblQBFile_5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me._lblQBFile_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblQBFile_5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblQBFile_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblQBFile_5.Location = New System.Drawing.Point(40, 272)
		Me._lblQBFile_5.Name = "_lblQBFile_5"
		Me._lblQBFile_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblQBFile_5.Size = New System.Drawing.Size(545, 17)
		Me._lblQBFile_5.TabIndex = 30
		Me._lblQBFile_5.Tag = "lblQBFile"
		Me._lblQBFile_5.Text = "---- Never Set ----- Company File Name"
		Me._lblQBFile_5.Visible = False
		Me._Line1_4.BackColor = System.Drawing.SystemColors.WindowText
		Me._Line1_4.Location = New System.Drawing.Point(8, 264)
		Me._Line1_4.Name = "_Line1_4"
		Me._Line1_4.Size = New System.Drawing.Size(800, 1)
		Me._Line1_4.TabIndex = 64
		Me._lblQBIIFdir_4.BackColor = System.Drawing.SystemColors.Control
		Me._lblQBIIFdir_4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me._lblQBIIFdir_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblQBIIFdir_4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblQBIIFdir_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblQBIIFdir_4.Location = New System.Drawing.Point(408, 240)
		Me._lblQBIIFdir_4.Name = "_lblQBIIFdir_4"
		Me._lblQBIIFdir_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblQBIIFdir_4.Size = New System.Drawing.Size(401, 17)
		Me._lblQBIIFdir_4.TabIndex = 28
		Me._lblQBIIFdir_4.Tag = "lblQBIIFdir"
		Me._lblQBIIFdir_4.Text = "---- Never Set ----- Folder for IIF files"
		Me.ToolTip1.SetToolTip(Me._lblQBIIFdir_4, "Double click to browse for an iif file to set folder. IIF is required to be in t" & _
		"he folder.")
		Me._lblQBCompanyName_4.BackColor = System.Drawing.SystemColors.Control
		Me._lblQBCompanyName_4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me._lblQBCompanyName_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblQBCompanyName_4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblQBCompanyName_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblQBCompanyName_4.Location = New System.Drawing.Point(40, 240)
		Me._lblQBCompanyName_4.Name = "_lblQBCompanyName_4"
		Me._lblQBCompanyName_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblQBCompanyName_4.Size = New System.Drawing.Size(353, 17)
		Me._lblQBCompanyName_4.TabIndex = 27
		Me._lblQBCompanyName_4.Tag = "lblQBCompanyName"
		Me._lblQBCompanyName_4.Text = "---- Never Opened ----- Company Name"
		Me.ToolTip1.SetToolTip(Me._lblQBCompanyName_4, "Will be set when you open the file.")
		Me._lblQBFile_4.BackColor = System.Drawing.SystemColors.Control
		Me._lblQBFile_4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me._lblQBFile_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblQBFile_4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblQBFile_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblQBFile_4.Location = New System.Drawing.Point(40, 224)
		Me._lblQBFile_4.Name = "_lblQBFile_4"
		Me._lblQBFile_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblQBFile_4.Size = New System.Drawing.Size(545, 17)
		Me._lblQBFile_4.TabIndex = 26
		Me._lblQBFile_4.Tag = "lblQBFile"
		Me._lblQBFile_4.Text = "---- Never Set ----- Company File Name"
		Me._lblQBFile_4.Visible = False
		Me._Line1_3.BackColor = System.Drawing.SystemColors.WindowText
		Me._Line1_3.Location = New System.Drawing.Point(8, 216)
		Me._Line1_3.Name = "_Line1_3"
		Me._Line1_3.Size = New System.Drawing.Size(800, 1)
		Me._Line1_3.TabIndex = 65
		Me._lblQBIIFdir_3.BackColor = System.Drawing.SystemColors.Control
		Me._lblQBIIFdir_3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me._lblQBIIFdir_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblQBIIFdir_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblQBIIFdir_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblQBIIFdir_3.Location = New System.Drawing.Point(408, 192)
		Me._lblQBIIFdir_3.Name = "_lblQBIIFdir_3"
		Me._lblQBIIFdir_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblQBIIFdir_3.Size = New System.Drawing.Size(401, 17)
		Me._lblQBIIFdir_3.TabIndex = 24
		Me._lblQBIIFdir_3.Tag = "lblQBIIFdir"
		Me._lblQBIIFdir_3.Text = "---- Never Set ----- Folder for IIF files"
		Me.ToolTip1.SetToolTip(Me._lblQBIIFdir_3, "Double click to browse for an iif file to set folder. IIF is required to be in t" & _
		"he folder.")
		Me._lblQBCompanyName_3.BackColor = System.Drawing.SystemColors.Control
		Me._lblQBCompanyName_3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me._lblQBCompanyName_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblQBCompanyName_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblQBCompanyName_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblQBCompanyName_3.Location = New System.Drawing.Point(40, 192)
		Me._lblQBCompanyName_3.Name = "_lblQBCompanyName_3"
		Me._lblQBCompanyName_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblQBCompanyName_3.Size = New System.Drawing.Size(353, 17)
		Me._lblQBCompanyName_3.TabIndex = 23
		Me._lblQBCompanyName_3.Tag = "lblQBCompanyName"
		Me._lblQBCompanyName_3.Text = "---- Never Opened ----- Company Name"
		Me.ToolTip1.SetToolTip(Me._lblQBCompanyName_3, "Will be set when you open the file.")
		Me._lblQBFile_3.BackColor = System.Drawing.SystemColors.Control
		Me._lblQBFile_3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me._lblQBFile_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblQBFile_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblQBFile_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblQBFile_3.Location = New System.Drawing.Point(40, 176)
		Me._lblQBFile_3.Name = "_lblQBFile_3"
		Me._lblQBFile_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblQBFile_3.Size = New System.Drawing.Size(545, 17)
		Me._lblQBFile_3.TabIndex = 22
		Me._lblQBFile_3.Tag = "lblQBFile"
		Me._lblQBFile_3.Text = "---- Never Set ----- Company File Name"
		Me._lblQBFile_3.Visible = False
		Me._Line1_2.BackColor = System.Drawing.SystemColors.WindowText
		Me._Line1_2.Location = New System.Drawing.Point(8, 168)
		Me._Line1_2.Name = "_Line1_2"
		Me._Line1_2.Size = New System.Drawing.Size(800, 1)
		Me._Line1_2.TabIndex = 66
		Me._lblQBIIFdir_2.BackColor = System.Drawing.SystemColors.Control
		Me._lblQBIIFdir_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me._lblQBIIFdir_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblQBIIFdir_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblQBIIFdir_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblQBIIFdir_2.Location = New System.Drawing.Point(408, 144)
		Me._lblQBIIFdir_2.Name = "_lblQBIIFdir_2"
		Me._lblQBIIFdir_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblQBIIFdir_2.Size = New System.Drawing.Size(401, 17)
		Me._lblQBIIFdir_2.TabIndex = 19
		Me._lblQBIIFdir_2.Tag = "lblQBIIFdir"
		Me._lblQBIIFdir_2.Text = "---- Never Set ----- Folder for IIF files"
		Me.ToolTip1.SetToolTip(Me._lblQBIIFdir_2, "Double click to browse for an iif file to set folder. IIF is required to be in t" & _
		"he folder.")
		Me._lblQBCompanyName_2.BackColor = System.Drawing.SystemColors.Control
		Me._lblQBCompanyName_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me._lblQBCompanyName_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblQBCompanyName_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblQBCompanyName_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblQBCompanyName_2.Location = New System.Drawing.Point(40, 144)
		Me._lblQBCompanyName_2.Name = "_lblQBCompanyName_2"
		Me._lblQBCompanyName_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblQBCompanyName_2.Size = New System.Drawing.Size(353, 17)
		Me._lblQBCompanyName_2.TabIndex = 18
		Me._lblQBCompanyName_2.Tag = "lblQBCompanyName"
		Me._lblQBCompanyName_2.Text = "---- Never Opened ----- Company Name"
		Me.ToolTip1.SetToolTip(Me._lblQBCompanyName_2, "Will be set when you open the file.")
		Me._lblQBFile_2.BackColor = System.Drawing.SystemColors.Control
		Me._lblQBFile_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me._lblQBFile_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblQBFile_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblQBFile_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblQBFile_2.Location = New System.Drawing.Point(40, 128)
		Me._lblQBFile_2.Name = "_lblQBFile_2"
		Me._lblQBFile_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblQBFile_2.Size = New System.Drawing.Size(545, 17)
		Me._lblQBFile_2.TabIndex = 17
		Me._lblQBFile_2.Tag = "lblQBFile"
		Me._lblQBFile_2.Text = "---- Never Set ----- Company File Name"
		Me._lblQBFile_2.Visible = False
		Me._Line1_1.BackColor = System.Drawing.SystemColors.WindowText
		Me._Line1_1.Location = New System.Drawing.Point(8, 120)
		Me._Line1_1.Name = "_Line1_1"
		Me._Line1_1.Size = New System.Drawing.Size(800, 1)
		Me._Line1_1.TabIndex = 67
		Me._lblQBIIFdir_1.BackColor = System.Drawing.SystemColors.Control
		Me._lblQBIIFdir_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me._lblQBIIFdir_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblQBIIFdir_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblQBIIFdir_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblQBIIFdir_1.Location = New System.Drawing.Point(408, 96)
		Me._lblQBIIFdir_1.Name = "_lblQBIIFdir_1"
		Me._lblQBIIFdir_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblQBIIFdir_1.Size = New System.Drawing.Size(401, 17)
		Me._lblQBIIFdir_1.TabIndex = 16
		Me._lblQBIIFdir_1.Tag = "lblQBIIFdir"
		Me._lblQBIIFdir_1.Text = "---- Never Set ----- Folder for IIF files"
		Me.ToolTip1.SetToolTip(Me._lblQBIIFdir_1, "Double click to browse for an iif file to set folder. IIF is required to be in t" & _
		"he folder.")
		Me._lblQBCompanyName_1.BackColor = System.Drawing.SystemColors.Control
		Me._lblQBCompanyName_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me._lblQBCompanyName_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblQBCompanyName_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblQBCompanyName_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblQBCompanyName_1.Location = New System.Drawing.Point(40, 96)
		Me._lblQBCompanyName_1.Name = "_lblQBCompanyName_1"
		Me._lblQBCompanyName_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblQBCompanyName_1.Size = New System.Drawing.Size(353, 17)
		Me._lblQBCompanyName_1.TabIndex = 15
		Me._lblQBCompanyName_1.Tag = "lblQBCompanyName"
		Me._lblQBCompanyName_1.Text = "---- Never Opened ----- Company Name"
		Me.ToolTip1.SetToolTip(Me._lblQBCompanyName_1, "Will be set when you open the file.")
		Me._lblQBFile_1.BackColor = System.Drawing.SystemColors.Control
		Me._lblQBFile_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me._lblQBFile_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblQBFile_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblQBFile_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblQBFile_1.Location = New System.Drawing.Point(40, 80)
		Me._lblQBFile_1.Name = "_lblQBFile_1"
		Me._lblQBFile_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblQBFile_1.Size = New System.Drawing.Size(545, 17)
		Me._lblQBFile_1.TabIndex = 14
		Me._lblQBFile_1.Tag = "lblQBFile"
		Me._lblQBFile_1.Text = "---- Never Set ----- Company File Name"
		Me._lblQBFile_1.Visible = False
		Me._Line1_0.BackColor = System.Drawing.SystemColors.WindowText
		Me._Line1_0.Location = New System.Drawing.Point(8, 72)
		Me._Line1_0.Name = "_Line1_0"
		Me._Line1_0.Size = New System.Drawing.Size(800, 1)
		Me._Line1_0.TabIndex = 68
		Me._lbl_1.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lbl_1.Location = New System.Drawing.Point(592, 32)
		Me._lbl_1.Name = "_lbl_1"
		Me._lbl_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_1.Size = New System.Drawing.Size(73, 17)
		Me._lbl_1.TabIndex = 13
		Me._lbl_1.Text = "IIF FIle Folder         "
		Me._lbl_0.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lbl_0.Location = New System.Drawing.Point(56, 8)
		Me._lbl_0.Name = "_lbl_0"
		Me._lbl_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_0.Size = New System.Drawing.Size(465, 17)
		Me._lbl_0.TabIndex = 12
		Me._lbl_0.Text = "Company File / Name         (double click to browse for file/folder)"
		Me._lblQBIIFdir_0.BackColor = System.Drawing.SystemColors.Control
		Me._lblQBIIFdir_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me._lblQBIIFdir_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblQBIIFdir_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblQBIIFdir_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblQBIIFdir_0.Location = New System.Drawing.Point(408, 48)
		Me._lblQBIIFdir_0.Name = "_lblQBIIFdir_0"
		Me._lblQBIIFdir_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblQBIIFdir_0.Size = New System.Drawing.Size(401, 17)
		Me._lblQBIIFdir_0.TabIndex = 11
		Me._lblQBIIFdir_0.Tag = "lblQBIIFdir"
		Me._lblQBIIFdir_0.Text = "---- Never Set ----- Folder for IIF files"
		Me.ToolTip1.SetToolTip(Me._lblQBIIFdir_0, "Double click to browse for an iif file to set folder. IIF is required to be in t" & _
		"he folder.")
		Me._lblQBCompanyName_0.BackColor = System.Drawing.SystemColors.Control
		Me._lblQBCompanyName_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me._lblQBCompanyName_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblQBCompanyName_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblQBCompanyName_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblQBCompanyName_0.Location = New System.Drawing.Point(40, 48)
		Me._lblQBCompanyName_0.Name = "_lblQBCompanyName_0"
		Me._lblQBCompanyName_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblQBCompanyName_0.Size = New System.Drawing.Size(353, 17)
		Me._lblQBCompanyName_0.TabIndex = 10
		Me._lblQBCompanyName_0.Tag = "lblQBCompanyName"
		Me._lblQBCompanyName_0.Text = "---- Never Opened ----- Company Name"
		Me.ToolTip1.SetToolTip(Me._lblQBCompanyName_0, "Will be set when you open the file.")
		Me._lblQBFile_0.BackColor = System.Drawing.SystemColors.Control
		Me._lblQBFile_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me._lblQBFile_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblQBFile_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblQBFile_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblQBFile_0.Location = New System.Drawing.Point(40, 24)
		Me._lblQBFile_0.Name = "_lblQBFile_0"
		Me._lblQBFile_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblQBFile_0.Size = New System.Drawing.Size(545, 17)
		Me._lblQBFile_0.TabIndex = 9
		Me._lblQBFile_0.Tag = "lblQBFile"
		Me._lblQBFile_0.Text = "---- Never Set ----- Company File Name"
		Me._lblQBFile_0.Visible = False
		Me._SSTab1_TabPage1.Controls.Add(Me._fraBase_1)
		Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
		Me._SSTab1_TabPage1.Size = New System.Drawing.Size(841, 431)
		Me._SSTab1_TabPage1.TabIndex = 1
		Me._SSTab1_TabPage1.Text = "Settings"
		Me._fraBase_1.BackColor = System.Drawing.SystemColors.Control
		Me._fraBase_1.Controls.Add(Me.fraCompanyName)
		Me._fraBase_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraBase_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraBase_1.Location = New System.Drawing.Point(16, 32)
		Me._fraBase_1.Name = "_fraBase_1"
		Me._fraBase_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraBase_1.Size = New System.Drawing.Size(777, 353)
		Me._fraBase_1.TabIndex = 38
		Me._fraBase_1.TabStop = False
		Me.fraCompanyName.BackColor = System.Drawing.SystemColors.Control
		Me.fraCompanyName.Controls.Add(Me.txtQBNameFromFileB4)
		Me.fraCompanyName.Controls.Add(Me._lbl_4)
		Me.fraCompanyName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraCompanyName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraCompanyName.Location = New System.Drawing.Point(16, 24)
		Me.fraCompanyName.Name = "fraCompanyName"
		Me.fraCompanyName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraCompanyName.Size = New System.Drawing.Size(297, 193)
		Me.fraCompanyName.TabIndex = 63
		Me.fraCompanyName.TabStop = False
		Me.fraCompanyName.Text = "Create Company Name from File Name"
		Me.txtQBNameFromFileB4.AcceptsReturn = True
		Me.txtQBNameFromFileB4.BackColor = System.Drawing.SystemColors.Window
		Me.txtQBNameFromFileB4.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtQBNameFromFileB4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtQBNameFromFileB4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtQBNameFromFileB4.Location = New System.Drawing.Point(16, 56)
		Me.txtQBNameFromFileB4.MaxLength = 0
		Me.txtQBNameFromFileB4.Name = "txtQBNameFromFileB4"
		Me.txtQBNameFromFileB4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtQBNameFromFileB4.Size = New System.Drawing.Size(169, 20)
		Me.txtQBNameFromFileB4.TabIndex = 64
		Me.txtQBNameFromFileB4.Tag = "txtQBNameFromFileB4"
		Me._lbl_4.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lbl_4.Location = New System.Drawing.Point(16, 40)
		Me._lbl_4.Name = "_lbl_4"
		Me._lbl_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_4.Size = New System.Drawing.Size(129, 17)
		Me._lbl_4.TabIndex = 65
		Me._lbl_4.Text = "Name is before the below"
		Me._SSTab1_TabPage2.Controls.Add(Me._fraBase_2)
		Me._SSTab1_TabPage2.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage2.Name = "_SSTab1_TabPage2"
		Me._SSTab1_TabPage2.Size = New System.Drawing.Size(841, 431)
		Me._SSTab1_TabPage2.TabIndex = 2
		Me._SSTab1_TabPage2.Text = "Tab 2"
		Me._fraBase_2.BackColor = System.Drawing.SystemColors.Control
		Me._fraBase_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraBase_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraBase_2.Location = New System.Drawing.Point(16, 32)
		Me._fraBase_2.Name = "_fraBase_2"
		Me._fraBase_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraBase_2.Size = New System.Drawing.Size(777, 353)
		Me._fraBase_2.TabIndex = 39
		Me._fraBase_2.TabStop = False
		Me.cmdSaveSettings.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSaveSettings.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSaveSettings.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSaveSettings.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSaveSettings.Location = New System.Drawing.Point(872, 158)
		Me.cmdSaveSettings.Name = "cmdSaveSettings"
		Me.cmdSaveSettings.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSaveSettings.Size = New System.Drawing.Size(81, 49)
		Me.cmdSaveSettings.TabIndex = 8
		Me.cmdSaveSettings.Text = "&Save Settings"
		Me.cmdSaveSettings.UseVisualStyleBackColor = False
		Me.cmdQuit.BackColor = System.Drawing.SystemColors.Control
		Me.cmdQuit.CausesValidation = False
		Me.cmdQuit.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdQuit.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdQuit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdQuit.Location = New System.Drawing.Point(872, 264)
		Me.cmdQuit.Name = "cmdQuit"
		Me.cmdQuit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdQuit.Size = New System.Drawing.Size(85, 82)
		Me.cmdQuit.TabIndex = 7
		Me.cmdQuit.Text = "Quit / Terminate program - no save"
		Me.cmdQuit.UseVisualStyleBackColor = False
		Me.cmdReturn.BackColor = System.Drawing.SystemColors.Control
		Me.cmdReturn.CausesValidation = False
		Me.cmdReturn.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdReturn.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdReturn.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdReturn.Location = New System.Drawing.Point(872, 80)
		Me.cmdReturn.Name = "cmdReturn"
		Me.cmdReturn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdReturn.Size = New System.Drawing.Size(81, 55)
		Me.cmdReturn.TabIndex = 6
		Me.cmdReturn.Text = "Return (Do NOT save settings)"
		Me.cmdReturn.UseVisualStyleBackColor = False
		Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClose.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClose.Location = New System.Drawing.Point(872, 16)
		Me.cmdClose.Name = "cmdClose"
		Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClose.Size = New System.Drawing.Size(81, 58)
		Me.cmdClose.TabIndex = 5
		Me.cmdClose.Text = "Close (save settings)"
		Me.cmdClose.UseVisualStyleBackColor = False
		Me.lblMsg.BackColor = System.Drawing.SystemColors.Control
		Me.lblMsg.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMsg.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMsg.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMsg.Location = New System.Drawing.Point(0, 488)
		Me.lblMsg.Name = "lblMsg"
		Me.lblMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMsg.Size = New System.Drawing.Size(729, 17)
		Me.lblMsg.TabIndex = 2
		Me.lblCopyRight.BackColor = System.Drawing.SystemColors.Control
		Me.lblCopyRight.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCopyRight.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCopyRight.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCopyRight.Location = New System.Drawing.Point(16, 512)
		Me.lblCopyRight.Name = "lblCopyRight"
		Me.lblCopyRight.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCopyRight.Size = New System.Drawing.Size(561, 17)
		Me.lblCopyRight.TabIndex = 1
		Me.lblCopyRight.Text = "Label1"
		Me.AutoScaleDimensions = New System.Drawing.SizeF(96, 96)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(969, 533)
		Me.Controls.Add(Me.cmdSaveSettings)
		Me.Controls.Add(Me.cmdQuit)
		Me.Controls.Add(Me.cmdReturn)
		Me.Controls.Add(Me.cmdClose)
		Me.Controls.Add(Me.SSTab1)
		Me.Controls.Add(Me.lblMsg)
		Me.Controls.Add(Me.lblCopyRight)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Location = New System.Drawing.Point(4, 30)
		Me.Name = "frmQBFiles"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text = "QuickBooks Files (Set default IIF Folder per Company file)"
		Me.SSTab1.ResumeLayout(False)
		Me._SSTab1_TabPage0.ResumeLayout(False)
		Me._fraBase_0.ResumeLayout(False)
		Me._fraBase_0.PerformLayout()
		Me._SSTab1_TabPage1.ResumeLayout(False)
		Me._fraBase_1.ResumeLayout(False)
		Me.fraCompanyName.ResumeLayout(False)
		Me.fraCompanyName.PerformLayout()
		Me._SSTab1_TabPage2.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
