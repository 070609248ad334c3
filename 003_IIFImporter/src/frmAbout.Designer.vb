<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmAbout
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
	Public WithEvents cmdTest2 As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdSysInfo As System.Windows.Forms.Button
	Public WithEvents cmdHelpSupport As System.Windows.Forms.Button
	Public WithEvents _lbl_3 As System.Windows.Forms.Label
	Public WithEvents lblQBCompName As System.Windows.Forms.Label
	Public WithEvents lblQBProductName As System.Windows.Forms.Label
	Public WithEvents lblQBVer As System.Windows.Forms.Label
	Public WithEvents _lbl_4 As System.Windows.Forms.Label
	Public WithEvents _lbl_2 As System.Windows.Forms.Label
	Public WithEvents lblQBIsUnattended As System.Windows.Forms.Label
	Public WithEvents _lbl_5 As System.Windows.Forms.Label
	Public WithEvents lblQBCountry As System.Windows.Forms.Label
	Public WithEvents fraQBInfo As System.Windows.Forms.GroupBox
	Public WithEvents txtRegisteredOrg As System.Windows.Forms.TextBox
	Public WithEvents txtRegisteredOwner As System.Windows.Forms.TextBox
	Public WithEvents _lbl_1 As System.Windows.Forms.Label
	Public WithEvents _lbl_0 As System.Windows.Forms.Label
	Public WithEvents _lbl_6 As System.Windows.Forms.Label
	Public WithEvents lblOSCountry As System.Windows.Forms.Label
	Public WithEvents lblOrgWarning As System.Windows.Forms.Label
	Public WithEvents lblDateFormat As System.Windows.Forms.Label
	Public WithEvents _lbl_7 As System.Windows.Forms.Label
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents lblExeFolder As System.Windows.Forms.Label
	Public WithEvents lblVersion As System.Windows.Forms.Label
	Public WithEvents _Line1_0 As System.Windows.Forms.Label
	Public WithEvents lblTitle As System.Windows.Forms.Label
	Public WithEvents lblDescription As System.Windows.Forms.Label
	Public WithEvents _Line1_1 As System.Windows.Forms.Label
	Public WithEvents lblCompany As System.Windows.Forms.Label
	Public WithEvents _lblWorkingFolder_0 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents _fraBase_0 As System.Windows.Forms.GroupBox
	Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents _cmdSelClear_13 As System.Windows.Forms.Button
	Public WithEvents _cmdSelClear_12 As System.Windows.Forms.Button
	Public WithEvents _filErrDebug_6 As Microsoft.VisualBasic.Compatibility.VB6.FileListBox
	Public WithEvents cmdTest As System.Windows.Forms.Button
	Public WithEvents cmdShowDate As System.Windows.Forms.CheckBox
	Public WithEvents cmdOpen As System.Windows.Forms.Button
	Public WithEvents _cmdSelClear_5 As System.Windows.Forms.Button
	Public WithEvents _cmdSelClear_4 As System.Windows.Forms.Button
	Public WithEvents _filErrDebug_2 As Microsoft.VisualBasic.Compatibility.VB6.FileListBox
	Public WithEvents _cmdSelClear_6 As System.Windows.Forms.Button
	Public WithEvents _cmdSelClear_7 As System.Windows.Forms.Button
	Public WithEvents _filErrDebug_3 As Microsoft.VisualBasic.Compatibility.VB6.FileListBox
	Public WithEvents _filErrDebug_4 As Microsoft.VisualBasic.Compatibility.VB6.FileListBox
	Public WithEvents _cmdSelClear_8 As System.Windows.Forms.Button
	Public WithEvents _cmdSelClear_9 As System.Windows.Forms.Button
	Public WithEvents _filErrDebug_5 As Microsoft.VisualBasic.Compatibility.VB6.FileListBox
	Public WithEvents _cmdSelClear_10 As System.Windows.Forms.Button
	Public WithEvents _cmdSelClear_11 As System.Windows.Forms.Button
	Public WithEvents List1 As System.Windows.Forms.ListBox
	Public WithEvents _cmdSelClear_3 As System.Windows.Forms.Button
	Public WithEvents _cmdSelClear_2 As System.Windows.Forms.Button
	Public WithEvents _cmdSelClear_1 As System.Windows.Forms.Button
	Public WithEvents _cmdSelClear_0 As System.Windows.Forms.Button
	Public WithEvents cmdEmail As System.Windows.Forms.Button
	Public WithEvents _filErrDebug_0 As Microsoft.VisualBasic.Compatibility.VB6.FileListBox
	Public WithEvents _filErrDebug_1 As Microsoft.VisualBasic.Compatibility.VB6.FileListBox
	Public WithEvents dtpSelect As System.Windows.Forms.DateTimePicker
	Public WithEvents _lbl_15 As System.Windows.Forms.Label
	Public WithEvents _lblWorkingFolder_1 As System.Windows.Forms.Label
	Public WithEvents _lbl_14 As System.Windows.Forms.Label
	Public WithEvents _lbl_13 As System.Windows.Forms.Label
	Public WithEvents _lbl_12 As System.Windows.Forms.Label
	Public WithEvents _lbl_11 As System.Windows.Forms.Label
	Public WithEvents _lbl_10 As System.Windows.Forms.Label
	Public WithEvents _lbl_9 As System.Windows.Forms.Label
	Public WithEvents _lbl_8 As System.Windows.Forms.Label
	Public WithEvents _fraBase_1 As System.Windows.Forms.GroupBox
	Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents SSTab1 As System.Windows.Forms.TabControl
	Public WithEvents lblMsg As System.Windows.Forms.Label
	Public WithEvents LblCopyright As System.Windows.Forms.Label
	Public WithEvents Line1 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents cmdSelClear As Microsoft.VisualBasic.Compatibility.VB6.ButtonArray
	Public WithEvents filErrDebug As Microsoft.VisualBasic.Compatibility.VB6.FileListBoxArray
	Public WithEvents fraBase As Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray
	Public WithEvents lbl As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblWorkingFolder As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents ToolTip2 As System.Windows.Forms.ToolTip
	Public WithEvents LabelArray1 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents ButtonArray1 As Microsoft.VisualBasic.Compatibility.VB6.ButtonArray
	Public WithEvents FileListBoxArray1 As Microsoft.VisualBasic.Compatibility.VB6.FileListBoxArray
	Public WithEvents GroupBoxArray1 As Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray
	Public WithEvents LabelArray2 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents LabelArray3 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
	Friend WithEvents _fraBase_2 As System.Windows.Forms.GroupBox
	Friend WithEvents grpAuthQB As System.Windows.Forms.GroupBox
    Public WithEvents lblQBAuthExpDate As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents filAuth As Microsoft.VisualBasic.Compatibility.VB6.FileListBox
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents lblQBRealmId As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbout))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdTest2 = New System.Windows.Forms.Button()
		Me.cmdTest = New System.Windows.Forms.Button()
		Me.cmdShowDate = New System.Windows.Forms.CheckBox()
		Me.lblQBAuthExpDate = New System.Windows.Forms.Label()
		Me.filAuth = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox()
		Me.SSTab1 = New System.Windows.Forms.TabControl()
		Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.cmdSysInfo = New System.Windows.Forms.Button()
		Me._fraBase_0 = New System.Windows.Forms.GroupBox()
		Me.cmdHelpSupport = New System.Windows.Forms.Button()
		Me.fraQBInfo = New System.Windows.Forms.GroupBox()
		Me.grpAuthQB = New System.Windows.Forms.GroupBox()
		Me.Label10 = New System.Windows.Forms.Label()
		Me.Label9 = New System.Windows.Forms.Label()
		Me.lblQBIsUnattended = New System.Windows.Forms.Label()
		Me._lbl_2 = New System.Windows.Forms.Label()
		Me.Label11 = New System.Windows.Forms.Label()
		Me.lblQBRealmId = New System.Windows.Forms.Label()
		Me._lbl_3 = New System.Windows.Forms.Label()
		Me.lblQBCompName = New System.Windows.Forms.Label()
		Me.lblQBProductName = New System.Windows.Forms.Label()
		Me.lblQBVer = New System.Windows.Forms.Label()
		Me._lbl_4 = New System.Windows.Forms.Label()
		Me._lbl_5 = New System.Windows.Forms.Label()
		Me.lblQBCountry = New System.Windows.Forms.Label()
		Me.Frame2 = New System.Windows.Forms.GroupBox()
		Me.txtRegisteredOrg = New System.Windows.Forms.TextBox()
		Me.txtRegisteredOwner = New System.Windows.Forms.TextBox()
		Me._lbl_1 = New System.Windows.Forms.Label()
		Me._lbl_0 = New System.Windows.Forms.Label()
		Me._lbl_6 = New System.Windows.Forms.Label()
		Me.lblOSCountry = New System.Windows.Forms.Label()
		Me.lblOrgWarning = New System.Windows.Forms.Label()
		Me.lblDateFormat = New System.Windows.Forms.Label()
		Me._lbl_7 = New System.Windows.Forms.Label()
		Me.lblExeFolder = New System.Windows.Forms.Label()
		Me.lblVersion = New System.Windows.Forms.Label()
		Me._Line1_0 = New System.Windows.Forms.Label()
		Me.lblTitle = New System.Windows.Forms.Label()
		Me.lblDescription = New System.Windows.Forms.Label()
		Me._Line1_1 = New System.Windows.Forms.Label()
		Me.lblCompany = New System.Windows.Forms.Label()
		Me._lblWorkingFolder_0 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
		Me._fraBase_1 = New System.Windows.Forms.GroupBox()
		Me._cmdSelClear_13 = New System.Windows.Forms.Button()
		Me._cmdSelClear_12 = New System.Windows.Forms.Button()
		Me._filErrDebug_6 = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox()
		Me.cmdOpen = New System.Windows.Forms.Button()
		Me.List1 = New System.Windows.Forms.ListBox()
		Me._cmdSelClear_3 = New System.Windows.Forms.Button()
		Me._cmdSelClear_2 = New System.Windows.Forms.Button()
		Me._cmdSelClear_1 = New System.Windows.Forms.Button()
		Me._cmdSelClear_0 = New System.Windows.Forms.Button()
		Me.cmdEmail = New System.Windows.Forms.Button()
		Me._filErrDebug_0 = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox()
		Me._filErrDebug_1 = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox()
		Me.dtpSelect = New System.Windows.Forms.DateTimePicker()
		Me._lbl_15 = New System.Windows.Forms.Label()
		Me._lbl_10 = New System.Windows.Forms.Label()
		Me._lbl_9 = New System.Windows.Forms.Label()
		Me._lbl_8 = New System.Windows.Forms.Label()
		Me.TabPage1 = New System.Windows.Forms.TabPage()
		Me._fraBase_2 = New System.Windows.Forms.GroupBox()
		Me._filErrDebug_4 = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox()
		Me._cmdSelClear_8 = New System.Windows.Forms.Button()
		Me._cmdSelClear_9 = New System.Windows.Forms.Button()
		Me._cmdSelClear_10 = New System.Windows.Forms.Button()
		Me._filErrDebug_5 = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox()
		Me._filErrDebug_3 = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox()
		Me._lbl_11 = New System.Windows.Forms.Label()
		Me._cmdSelClear_11 = New System.Windows.Forms.Button()
		Me._cmdSelClear_5 = New System.Windows.Forms.Button()
		Me._cmdSelClear_7 = New System.Windows.Forms.Button()
		Me._lbl_12 = New System.Windows.Forms.Label()
		Me._lblWorkingFolder_1 = New System.Windows.Forms.Label()
		Me._cmdSelClear_4 = New System.Windows.Forms.Button()
		Me._cmdSelClear_6 = New System.Windows.Forms.Button()
		Me._lbl_13 = New System.Windows.Forms.Label()
		Me._lbl_14 = New System.Windows.Forms.Label()
		Me._filErrDebug_2 = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox()
		Me.lblMsg = New System.Windows.Forms.Label()
		Me.LblCopyright = New System.Windows.Forms.Label()
		Me.Line1 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.cmdSelClear = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
		Me.filErrDebug = New Microsoft.VisualBasic.Compatibility.VB6.FileListBoxArray(Me.components)
		Me.fraBase = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
		Me.lbl = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.lblWorkingFolder = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
		Me.LabelArray1 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.ButtonArray1 = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
		Me.FileListBoxArray1 = New Microsoft.VisualBasic.Compatibility.VB6.FileListBoxArray(Me.components)
		Me.GroupBoxArray1 = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
		Me.LabelArray2 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.LabelArray3 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.SSTab1.SuspendLayout()
		Me._SSTab1_TabPage0.SuspendLayout()
		Me._fraBase_0.SuspendLayout()
		Me.fraQBInfo.SuspendLayout()
		Me.grpAuthQB.SuspendLayout()
		Me.Frame2.SuspendLayout()
		Me._SSTab1_TabPage1.SuspendLayout()
		Me._fraBase_1.SuspendLayout()
		Me.TabPage1.SuspendLayout()
		Me._fraBase_2.SuspendLayout()
		CType(Me.Line1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdSelClear, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.filErrDebug, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.fraBase, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lbl, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lblWorkingFolder, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.LabelArray1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.ButtonArray1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.FileListBoxArray1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GroupBoxArray1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.LabelArray2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.LabelArray3, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdTest2
		'
		Me.cmdTest2.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTest2.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdTest2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTest2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTest2.Location = New System.Drawing.Point(984, 624)
		Me.cmdTest2.Name = "cmdTest2"
		Me.cmdTest2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdTest2.Size = New System.Drawing.Size(89, 33)
		Me.cmdTest2.TabIndex = 73
		Me.cmdTest2.Text = "test"
		Me.ToolTip1.SetToolTip(Me.cmdTest2, "(For Testing Only)")
		Me.cmdTest2.UseVisualStyleBackColor = False
		'
		'cmdTest
		'
		Me.cmdTest.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTest.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdTest.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTest.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTest.Location = New System.Drawing.Point(912, 80)
		Me.cmdTest.Name = "cmdTest"
		Me.cmdTest.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdTest.Size = New System.Drawing.Size(89, 33)
		Me.cmdTest.TabIndex = 72
		Me.cmdTest.Text = "test"
		Me.ToolTip1.SetToolTip(Me.cmdTest, "(For Testing Only)")
		Me.cmdTest.UseVisualStyleBackColor = False
		'
		'cmdShowDate
		'
		Me.cmdShowDate.BackColor = System.Drawing.SystemColors.Control
		Me.cmdShowDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdShowDate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdShowDate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdShowDate.Location = New System.Drawing.Point(752, 32)
		Me.cmdShowDate.Name = "cmdShowDate"
		Me.cmdShowDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdShowDate.Size = New System.Drawing.Size(121, 17)
		Me.cmdShowDate.TabIndex = 71
		Me.cmdShowDate.Text = "Show Only for Date"
		Me.ToolTip1.SetToolTip(Me.cmdShowDate, "(For Testing Only)")
		Me.cmdShowDate.UseVisualStyleBackColor = False
		'
		'lblQBAuthExpDate
		'
		Me.lblQBAuthExpDate.AutoSize = True
		Me.lblQBAuthExpDate.BackColor = System.Drawing.SystemColors.Control
		Me.lblQBAuthExpDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblQBAuthExpDate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblQBAuthExpDate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblQBAuthExpDate.Location = New System.Drawing.Point(163, 19)
		Me.lblQBAuthExpDate.Name = "lblQBAuthExpDate"
		Me.lblQBAuthExpDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblQBAuthExpDate.Size = New System.Drawing.Size(95, 14)
		Me.lblQBAuthExpDate.TabIndex = 96
		Me.lblQBAuthExpDate.Text = "lblQBAuthExpDate"
		Me.ToolTip1.SetToolTip(Me.lblQBAuthExpDate, "The Date the current authorization date will EXPIRE")
		'
		'filAuth
		'
		Me.filAuth.BackColor = System.Drawing.SystemColors.Window
		Me.filAuth.Cursor = System.Windows.Forms.Cursors.Default
		Me.filAuth.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.filAuth.ForeColor = System.Drawing.SystemColors.WindowText
		Me.filAuth.FormattingEnabled = True
		Me.filAuth.Location = New System.Drawing.Point(5, 55)
		Me.filAuth.Name = "filAuth"
		Me.filAuth.Pattern = "*.txt"
		Me.filAuth.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
		Me.filAuth.Size = New System.Drawing.Size(434, 46)
		Me.filAuth.TabIndex = 93
		Me.filAuth.Tag = ""
		Me.ToolTip1.SetToolTip(Me.filAuth, "Your authorization profile files.")
		Me.filAuth.Visible = False
		'
		'SSTab1
		'
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
		Me.SSTab1.Controls.Add(Me.TabPage1)
		Me.SSTab1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1.ItemSize = New System.Drawing.Size(42, 18)
		Me.SSTab1.Location = New System.Drawing.Point(16, 16)
		Me.SSTab1.Name = "SSTab1"
		Me.SSTab1.SelectedIndex = 1
		Me.SSTab1.Size = New System.Drawing.Size(1065, 561)
		Me.SSTab1.TabIndex = 2
		'
		'_SSTab1_TabPage0
		'
		Me._SSTab1_TabPage0.Controls.Add(Me.cmdOK)
		Me._SSTab1_TabPage0.Controls.Add(Me.cmdSysInfo)
		Me._SSTab1_TabPage0.Controls.Add(Me._fraBase_0)
		Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
		Me._SSTab1_TabPage0.Size = New System.Drawing.Size(1057, 535)
		Me._SSTab1_TabPage0.TabIndex = 0
		Me._SSTab1_TabPage0.Text = "General"
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.Color.Green
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.Color.Lime
		Me.cmdOK.Image = CType(resources.GetObject("cmdOK.Image"), System.Drawing.Image)
		Me.cmdOK.Location = New System.Drawing.Point(1008, 39)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(44, 23)
		Me.cmdOK.TabIndex = 38
		Me.cmdOK.Text = "OK"
		Me.cmdOK.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'cmdSysInfo
		'
		Me.cmdSysInfo.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSysInfo.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSysInfo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSysInfo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSysInfo.Location = New System.Drawing.Point(950, 10)
		Me.cmdSysInfo.Name = "cmdSysInfo"
		Me.cmdSysInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSysInfo.Size = New System.Drawing.Size(83, 23)
		Me.cmdSysInfo.TabIndex = 28
		Me.cmdSysInfo.Text = "&System Info..."
		Me.cmdSysInfo.UseVisualStyleBackColor = False
		Me.cmdSysInfo.Visible = False
		'
		'_fraBase_0
		'
		Me._fraBase_0.BackColor = System.Drawing.SystemColors.Control
		Me._fraBase_0.Controls.Add(Me.cmdHelpSupport)
		Me._fraBase_0.Controls.Add(Me.fraQBInfo)
		Me._fraBase_0.Controls.Add(Me.Frame2)
		Me._fraBase_0.Controls.Add(Me.lblExeFolder)
		Me._fraBase_0.Controls.Add(Me.lblVersion)
		Me._fraBase_0.Controls.Add(Me._Line1_0)
		Me._fraBase_0.Controls.Add(Me.lblTitle)
		Me._fraBase_0.Controls.Add(Me.lblDescription)
		Me._fraBase_0.Controls.Add(Me._Line1_1)
		Me._fraBase_0.Controls.Add(Me.lblCompany)
		Me._fraBase_0.Controls.Add(Me._lblWorkingFolder_0)
		Me._fraBase_0.Controls.Add(Me.Label2)
		Me._fraBase_0.Controls.Add(Me.Label3)
		Me._fraBase_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraBase_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraBase.SetIndex(Me._fraBase_0, CType(0, Short))
		Me._fraBase_0.Location = New System.Drawing.Point(8, 10)
		Me._fraBase_0.Name = "_fraBase_0"
		Me._fraBase_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraBase_0.Size = New System.Drawing.Size(994, 501)
		Me._fraBase_0.TabIndex = 3
		Me._fraBase_0.TabStop = False
		'
		'cmdHelpSupport
		'
		Me.cmdHelpSupport.BackColor = System.Drawing.SystemColors.Control
		Me.cmdHelpSupport.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdHelpSupport.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdHelpSupport.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdHelpSupport.Location = New System.Drawing.Point(11, 203)
		Me.cmdHelpSupport.Name = "cmdHelpSupport"
		Me.cmdHelpSupport.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdHelpSupport.Size = New System.Drawing.Size(457, 25)
		Me.cmdHelpSupport.TabIndex = 27
		Me.cmdHelpSupport.Text = "Click Here to go to Support Site - www.support-site.example/Support.htm"
		Me.cmdHelpSupport.UseVisualStyleBackColor = False
		Me.cmdHelpSupport.Visible = False
		'
		'fraQBInfo
		'
		Me.fraQBInfo.BackColor = System.Drawing.SystemColors.Control
		Me.fraQBInfo.Controls.Add(Me.grpAuthQB)
		Me.fraQBInfo.Controls.Add(Me.Label11)
		Me.fraQBInfo.Controls.Add(Me.lblQBRealmId)
		Me.fraQBInfo.Controls.Add(Me._lbl_3)
		Me.fraQBInfo.Controls.Add(Me.lblQBCompName)
		Me.fraQBInfo.Controls.Add(Me.lblQBProductName)
		Me.fraQBInfo.Controls.Add(Me.lblQBVer)
		Me.fraQBInfo.Controls.Add(Me._lbl_4)
		Me.fraQBInfo.Controls.Add(Me._lbl_5)
		Me.fraQBInfo.Controls.Add(Me.lblQBCountry)
		Me.fraQBInfo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraQBInfo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraQBInfo.Location = New System.Drawing.Point(505, 11)
		Me.fraQBInfo.Name = "fraQBInfo"
		Me.fraQBInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraQBInfo.Size = New System.Drawing.Size(481, 310)
		Me.fraQBInfo.TabIndex = 14
		Me.fraQBInfo.TabStop = False
		Me.fraQBInfo.Text = "QuickBooks Info"
		'
		'grpAuthQB
		'
		Me.grpAuthQB.Controls.Add(Me.lblQBAuthExpDate)
		Me.grpAuthQB.Controls.Add(Me.Label10)
		Me.grpAuthQB.Controls.Add(Me.Label9)
		Me.grpAuthQB.Controls.Add(Me.filAuth)
		Me.grpAuthQB.Controls.Add(Me.lblQBIsUnattended)
		Me.grpAuthQB.Controls.Add(Me._lbl_2)
		Me.grpAuthQB.Location = New System.Drawing.Point(19, 137)
		Me.grpAuthQB.Name = "grpAuthQB"
		Me.grpAuthQB.Size = New System.Drawing.Size(445, 113)
		Me.grpAuthQB.TabIndex = 72
		Me.grpAuthQB.TabStop = False
		Me.grpAuthQB.Text = "QuickBooks Authorization"
		'
		'Label10
		'
		Me.Label10.AutoSize = True
		Me.Label10.BackColor = System.Drawing.SystemColors.Control
		Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label10.Location = New System.Drawing.Point(5, 19)
		Me.Label10.Name = "Label10"
		Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label10.Size = New System.Drawing.Size(152, 14)
		Me.Label10.TabIndex = 95
		Me.Label10.Text = "Authorization Expiration Date="
		Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label9
		'
		Me.Label9.AutoSize = True
		Me.Label9.BackColor = System.Drawing.SystemColors.Control
		Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label9.Location = New System.Drawing.Point(16, 38)
		Me.Label9.Name = "Label9"
		Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label9.Size = New System.Drawing.Size(200, 14)
		Me.Label9.TabIndex = 94
		Me.Label9.Text = "Authorization Files in the Working Folder"
		Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.Label9.Visible = False
		'
		'lblQBIsUnattended
		'
		Me.lblQBIsUnattended.AutoSize = True
		Me.lblQBIsUnattended.BackColor = System.Drawing.SystemColors.Control
		Me.lblQBIsUnattended.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblQBIsUnattended.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblQBIsUnattended.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblQBIsUnattended.Location = New System.Drawing.Point(317, 38)
		Me.lblQBIsUnattended.Name = "lblQBIsUnattended"
		Me.lblQBIsUnattended.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblQBIsUnattended.Size = New System.Drawing.Size(85, 14)
		Me.lblQBIsUnattended.TabIndex = 17
		Me.lblQBIsUnattended.Text = "QBIsUnattended"
		Me.lblQBIsUnattended.Visible = False
		'
		'_lbl_2
		'
		Me._lbl_2.AutoSize = True
		Me._lbl_2.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(Me._lbl_2, CType(2, Short))
		Me._lbl_2.Location = New System.Drawing.Point(229, 38)
		Me._lbl_2.Name = "_lbl_2"
		Me._lbl_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_2.Size = New System.Drawing.Size(79, 14)
		Me._lbl_2.TabIndex = 18
		Me._lbl_2.Text = "Is Unattended="
		Me._lbl_2.Visible = False
		'
		'Label11
		'
		Me.Label11.AutoSize = True
		Me.Label11.BackColor = System.Drawing.SystemColors.Control
		Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label11.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label11.Location = New System.Drawing.Point(16, 72)
		Me.Label11.Name = "Label11"
		Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label11.Size = New System.Drawing.Size(120, 14)
		Me.Label11.TabIndex = 29
		Me.Label11.Text = "QuickBooks RealmId"
		'
		'lblQBRealmId
		'
		Me.lblQBRealmId.AutoSize = True
		Me.lblQBRealmId.BackColor = System.Drawing.SystemColors.Control
		Me.lblQBRealmId.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblQBRealmId.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblQBRealmId.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblQBRealmId.Location = New System.Drawing.Point(16, 97)
		Me.lblQBRealmId.Name = "lblQBRealmId"
		Me.lblQBRealmId.Size = New System.Drawing.Size(69, 14)
		Me.lblQBRealmId.TabIndex = 28
		Me.lblQBRealmId.Text = "lblQBRealmId"
		'
		'_lbl_3
		'
		Me._lbl_3.AutoSize = True
		Me._lbl_3.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(Me._lbl_3, CType(3, Short))
		Me._lbl_3.Location = New System.Drawing.Point(16, 24)
		Me._lbl_3.Name = "_lbl_3"
		Me._lbl_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_3.Size = New System.Drawing.Size(107, 14)
		Me._lbl_3.TabIndex = 26
		Me._lbl_3.Text = "QuickBooks Name"
		'
		'lblQBCompName
		'
		Me.lblQBCompName.BackColor = System.Drawing.SystemColors.Control
		Me.lblQBCompName.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblQBCompName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblQBCompName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblQBCompName.Location = New System.Drawing.Point(16, 47)
		Me.lblQBCompName.Name = "lblQBCompName"
		Me.lblQBCompName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblQBCompName.Size = New System.Drawing.Size(201, 17)
		Me.lblQBCompName.TabIndex = 22
		Me.lblQBCompName.Text = "QuickBooks Company Name"
		'
		'lblQBProductName
		'
		Me.lblQBProductName.AutoSize = True
		Me.lblQBProductName.BackColor = System.Drawing.SystemColors.Control
		Me.lblQBProductName.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblQBProductName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblQBProductName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblQBProductName.Location = New System.Drawing.Point(314, 32)
		Me.lblQBProductName.Name = "lblQBProductName"
		Me.lblQBProductName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblQBProductName.Size = New System.Drawing.Size(96, 14)
		Me.lblQBProductName.TabIndex = 21
		Me.lblQBProductName.Text = "lblQBProductName"
		Me.lblQBProductName.Visible = False
		'
		'lblQBVer
		'
		Me.lblQBVer.BackColor = System.Drawing.SystemColors.Control
		Me.lblQBVer.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblQBVer.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblQBVer.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblQBVer.Location = New System.Drawing.Point(258, 32)
		Me.lblQBVer.Name = "lblQBVer"
		Me.lblQBVer.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblQBVer.Size = New System.Drawing.Size(49, 17)
		Me.lblQBVer.TabIndex = 20
		Me.lblQBVer.Text = "lblQBVer"
		Me.lblQBVer.Visible = False
		'
		'_lbl_4
		'
		Me._lbl_4.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(Me._lbl_4, CType(4, Short))
		Me._lbl_4.Location = New System.Drawing.Point(258, 16)
		Me._lbl_4.Name = "_lbl_4"
		Me._lbl_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_4.Size = New System.Drawing.Size(217, 17)
		Me._lbl_4.TabIndex = 19
		Me._lbl_4.Text = "Ver#       Product Name"
		Me._lbl_4.Visible = False
		'
		'_lbl_5
		'
		Me._lbl_5.AutoSize = True
		Me._lbl_5.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(Me._lbl_5, CType(5, Short))
		Me._lbl_5.Location = New System.Drawing.Point(258, 72)
		Me._lbl_5.Name = "_lbl_5"
		Me._lbl_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_5.Size = New System.Drawing.Size(45, 14)
		Me._lbl_5.TabIndex = 16
		Me._lbl_5.Text = "Country"
		Me._lbl_5.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblQBCountry
		'
		Me.lblQBCountry.BackColor = System.Drawing.SystemColors.Control
		Me.lblQBCountry.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblQBCountry.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblQBCountry.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblQBCountry.Location = New System.Drawing.Point(258, 97)
		Me.lblQBCountry.Name = "lblQBCountry"
		Me.lblQBCountry.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblQBCountry.Size = New System.Drawing.Size(89, 17)
		Me.lblQBCountry.TabIndex = 15
		Me.lblQBCountry.Text = "lblQBCountry"
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.SystemColors.Control
		Me.Frame2.Controls.Add(Me.txtRegisteredOrg)
		Me.Frame2.Controls.Add(Me.txtRegisteredOwner)
		Me.Frame2.Controls.Add(Me._lbl_1)
		Me.Frame2.Controls.Add(Me._lbl_0)
		Me.Frame2.Controls.Add(Me._lbl_6)
		Me.Frame2.Controls.Add(Me.lblOSCountry)
		Me.Frame2.Controls.Add(Me.lblOrgWarning)
		Me.Frame2.Controls.Add(Me.lblDateFormat)
		Me.Frame2.Controls.Add(Me._lbl_7)
		Me.Frame2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(11, 232)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(345, 161)
		Me.Frame2.TabIndex = 4
		Me.Frame2.TabStop = False
		Me.Frame2.Text = "Your Windows Registered Info"
		'
		'txtRegisteredOrg
		'
		Me.txtRegisteredOrg.AcceptsReturn = True
		Me.txtRegisteredOrg.BackColor = System.Drawing.SystemColors.Window
		Me.txtRegisteredOrg.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtRegisteredOrg.Enabled = False
		Me.txtRegisteredOrg.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtRegisteredOrg.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtRegisteredOrg.Location = New System.Drawing.Point(152, 32)
		Me.txtRegisteredOrg.MaxLength = 0
		Me.txtRegisteredOrg.Name = "txtRegisteredOrg"
		Me.txtRegisteredOrg.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtRegisteredOrg.Size = New System.Drawing.Size(185, 20)
		Me.txtRegisteredOrg.TabIndex = 6
		'
		'txtRegisteredOwner
		'
		Me.txtRegisteredOwner.AcceptsReturn = True
		Me.txtRegisteredOwner.BackColor = System.Drawing.SystemColors.Window
		Me.txtRegisteredOwner.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtRegisteredOwner.Enabled = False
		Me.txtRegisteredOwner.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtRegisteredOwner.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtRegisteredOwner.Location = New System.Drawing.Point(8, 32)
		Me.txtRegisteredOwner.MaxLength = 0
		Me.txtRegisteredOwner.Name = "txtRegisteredOwner"
		Me.txtRegisteredOwner.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtRegisteredOwner.Size = New System.Drawing.Size(121, 20)
		Me.txtRegisteredOwner.TabIndex = 5
		'
		'_lbl_1
		'
		Me._lbl_1.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(Me._lbl_1, CType(1, Short))
		Me._lbl_1.Location = New System.Drawing.Point(184, 16)
		Me._lbl_1.Name = "_lbl_1"
		Me._lbl_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_1.Size = New System.Drawing.Size(89, 17)
		Me._lbl_1.TabIndex = 13
		Me._lbl_1.Text = "Organization"
		'
		'_lbl_0
		'
		Me._lbl_0.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(Me._lbl_0, CType(0, Short))
		Me._lbl_0.Location = New System.Drawing.Point(8, 16)
		Me._lbl_0.Name = "_lbl_0"
		Me._lbl_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_0.Size = New System.Drawing.Size(153, 17)
		Me._lbl_0.TabIndex = 12
		Me._lbl_0.Text = "Owner / Name"
		'
		'_lbl_6
		'
		Me._lbl_6.AutoSize = True
		Me._lbl_6.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(Me._lbl_6, CType(6, Short))
		Me._lbl_6.Location = New System.Drawing.Point(8, 104)
		Me._lbl_6.Name = "_lbl_6"
		Me._lbl_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_6.Size = New System.Drawing.Size(45, 14)
		Me._lbl_6.TabIndex = 11
		Me._lbl_6.Text = "Country"
		'
		'lblOSCountry
		'
		Me.lblOSCountry.BackColor = System.Drawing.SystemColors.Control
		Me.lblOSCountry.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblOSCountry.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblOSCountry.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblOSCountry.Location = New System.Drawing.Point(104, 104)
		Me.lblOSCountry.Name = "lblOSCountry"
		Me.lblOSCountry.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblOSCountry.Size = New System.Drawing.Size(89, 17)
		Me.lblOSCountry.TabIndex = 10
		Me.lblOSCountry.Text = "lblOSCountry"
		'
		'lblOrgWarning
		'
		Me.lblOrgWarning.BackColor = System.Drawing.SystemColors.Control
		Me.lblOrgWarning.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblOrgWarning.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblOrgWarning.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.lblOrgWarning.Location = New System.Drawing.Point(16, 64)
		Me.lblOrgWarning.Name = "lblOrgWarning"
		Me.lblOrgWarning.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblOrgWarning.Size = New System.Drawing.Size(217, 25)
		Me.lblOrgWarning.TabIndex = 9
		Me.lblOrgWarning.Text = "Warning"
		'
		'lblDateFormat
		'
		Me.lblDateFormat.BackColor = System.Drawing.SystemColors.Control
		Me.lblDateFormat.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDateFormat.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDateFormat.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDateFormat.Location = New System.Drawing.Point(104, 120)
		Me.lblDateFormat.Name = "lblDateFormat"
		Me.lblDateFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDateFormat.Size = New System.Drawing.Size(89, 17)
		Me.lblDateFormat.TabIndex = 8
		Me.lblDateFormat.Text = "lblDateFormat"
		'
		'_lbl_7
		'
		Me._lbl_7.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(Me._lbl_7, CType(7, Short))
		Me._lbl_7.Location = New System.Drawing.Point(8, 120)
		Me._lbl_7.Name = "_lbl_7"
		Me._lbl_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_7.Size = New System.Drawing.Size(49, 33)
		Me._lbl_7.TabIndex = 7
		Me._lbl_7.Text = "Date Format"
		'
		'lblExeFolder
		'
		Me.lblExeFolder.AutoSize = True
		Me.lblExeFolder.BackColor = System.Drawing.SystemColors.Control
		Me.lblExeFolder.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblExeFolder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblExeFolder.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblExeFolder.Location = New System.Drawing.Point(8, 480)
		Me.lblExeFolder.Name = "lblExeFolder"
		Me.lblExeFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblExeFolder.Size = New System.Drawing.Size(65, 14)
		Me.lblExeFolder.TabIndex = 67
		Me.lblExeFolder.Text = "lblExeFolder"
		'
		'lblVersion
		'
		Me.lblVersion.BackColor = System.Drawing.SystemColors.Control
		Me.lblVersion.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblVersion.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblVersion.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblVersion.Location = New System.Drawing.Point(72, 60)
		Me.lblVersion.Name = "lblVersion"
		Me.lblVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblVersion.Size = New System.Drawing.Size(397, 15)
		Me.lblVersion.TabIndex = 36
		Me.lblVersion.Text = "Build"
		'
		'_Line1_0
		'
		Me._Line1_0.BackColor = System.Drawing.Color.White
		Me.Line1.SetIndex(Me._Line1_0, CType(0, Short))
		Me._Line1_0.Location = New System.Drawing.Point(0, 66)
		Me._Line1_0.Name = "_Line1_0"
		Me._Line1_0.Size = New System.Drawing.Size(113, 1)
		Me._Line1_0.TabIndex = 68
		'
		'lblTitle
		'
		Me.lblTitle.BackColor = System.Drawing.SystemColors.Control
		Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTitle.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTitle.ForeColor = System.Drawing.Color.Black
		Me.lblTitle.Location = New System.Drawing.Point(8, 24)
		Me.lblTitle.Name = "lblTitle"
		Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTitle.Size = New System.Drawing.Size(475, 32)
		Me.lblTitle.TabIndex = 35
		Me.lblTitle.Text = "Application Title"
		'
		'lblDescription
		'
		Me.lblDescription.BackColor = System.Drawing.SystemColors.Control
		Me.lblDescription.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDescription.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDescription.ForeColor = System.Drawing.Color.Black
		Me.lblDescription.Location = New System.Drawing.Point(16, 83)
		Me.lblDescription.Name = "lblDescription"
		Me.lblDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDescription.Size = New System.Drawing.Size(483, 38)
		Me.lblDescription.TabIndex = 34
		Me.lblDescription.Text = "App Description"
		'
		'_Line1_1
		'
		Me._Line1_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.Line1.SetIndex(Me._Line1_1, CType(1, Short))
		Me._Line1_1.Location = New System.Drawing.Point(0, 66)
		Me._Line1_1.Name = "_Line1_1"
		Me._Line1_1.Size = New System.Drawing.Size(144, 1)
		Me._Line1_1.TabIndex = 69
		'
		'lblCompany
		'
		Me.lblCompany.BackColor = System.Drawing.SystemColors.Control
		Me.lblCompany.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCompany.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCompany.ForeColor = System.Drawing.Color.Red
		Me.lblCompany.Location = New System.Drawing.Point(8, 143)
		Me.lblCompany.Name = "lblCompany"
		Me.lblCompany.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCompany.Size = New System.Drawing.Size(417, 57)
		Me.lblCompany.TabIndex = 33
		Me.lblCompany.Text = "lblCompany"
		'
		'_lblWorkingFolder_0
		'
		Me._lblWorkingFolder_0.AutoSize = True
		Me._lblWorkingFolder_0.BackColor = System.Drawing.SystemColors.Control
		Me._lblWorkingFolder_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblWorkingFolder_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblWorkingFolder_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWorkingFolder.SetIndex(Me._lblWorkingFolder_0, CType(0, Short))
		Me._lblWorkingFolder_0.Location = New System.Drawing.Point(8, 432)
		Me._lblWorkingFolder_0.Name = "_lblWorkingFolder_0"
		Me._lblWorkingFolder_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblWorkingFolder_0.Size = New System.Drawing.Size(86, 14)
		Me._lblWorkingFolder_0.TabIndex = 31
		Me._lblWorkingFolder_0.Text = "lblWorkingFolder"
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(8, 408)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(449, 17)
		Me.Label2.TabIndex = 30
		Me.Label2.Text = "Working Folder (Double Click below to explore)"
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(8, 456)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(263, 14)
		Me.Label3.TabIndex = 29
		Me.Label3.Text = "Execute Folder (Double Click below to explore)"
		'
		'_SSTab1_TabPage1
		'
		Me._SSTab1_TabPage1.Controls.Add(Me._fraBase_1)
		Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
		Me._SSTab1_TabPage1.Size = New System.Drawing.Size(1057, 535)
		Me._SSTab1_TabPage1.TabIndex = 1
		Me._SSTab1_TabPage1.Text = "Tab Support Files"
		'
		'_fraBase_1
		'
		Me._fraBase_1.BackColor = System.Drawing.SystemColors.Control
		Me._fraBase_1.Controls.Add(Me._cmdSelClear_13)
		Me._fraBase_1.Controls.Add(Me._cmdSelClear_12)
		Me._fraBase_1.Controls.Add(Me._filErrDebug_6)
		Me._fraBase_1.Controls.Add(Me.cmdTest)
		Me._fraBase_1.Controls.Add(Me.cmdShowDate)
		Me._fraBase_1.Controls.Add(Me.cmdOpen)
		Me._fraBase_1.Controls.Add(Me.List1)
		Me._fraBase_1.Controls.Add(Me._cmdSelClear_3)
		Me._fraBase_1.Controls.Add(Me._cmdSelClear_2)
		Me._fraBase_1.Controls.Add(Me._cmdSelClear_1)
		Me._fraBase_1.Controls.Add(Me._cmdSelClear_0)
		Me._fraBase_1.Controls.Add(Me.cmdEmail)
		Me._fraBase_1.Controls.Add(Me._filErrDebug_0)
		Me._fraBase_1.Controls.Add(Me._filErrDebug_1)
		Me._fraBase_1.Controls.Add(Me.dtpSelect)
		Me._fraBase_1.Controls.Add(Me._lbl_15)
		Me._fraBase_1.Controls.Add(Me._lbl_10)
		Me._fraBase_1.Controls.Add(Me._lbl_9)
		Me._fraBase_1.Controls.Add(Me._lbl_8)
		Me._fraBase_1.Enabled = False
		Me._fraBase_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraBase_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraBase.SetIndex(Me._fraBase_1, CType(1, Short))
		Me._fraBase_1.Location = New System.Drawing.Point(13, 3)
		Me._fraBase_1.Name = "_fraBase_1"
		Me._fraBase_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraBase_1.Size = New System.Drawing.Size(1033, 505)
		Me._fraBase_1.TabIndex = 39
		Me._fraBase_1.TabStop = False
		'
		'_cmdSelClear_13
		'
		Me._cmdSelClear_13.BackColor = System.Drawing.SystemColors.Control
		Me._cmdSelClear_13.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdSelClear_13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdSelClear_13.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelClear.SetIndex(Me._cmdSelClear_13, CType(13, Short))
		Me._cmdSelClear_13.Location = New System.Drawing.Point(496, 453)
		Me._cmdSelClear_13.Name = "_cmdSelClear_13"
		Me._cmdSelClear_13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdSelClear_13.Size = New System.Drawing.Size(105, 20)
		Me._cmdSelClear_13.TabIndex = 77
		Me._cmdSelClear_13.Text = "Select All"
		Me._cmdSelClear_13.UseVisualStyleBackColor = False
		'
		'_cmdSelClear_12
		'
		Me._cmdSelClear_12.BackColor = System.Drawing.SystemColors.Control
		Me._cmdSelClear_12.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdSelClear_12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdSelClear_12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelClear.SetIndex(Me._cmdSelClear_12, CType(12, Short))
		Me._cmdSelClear_12.Location = New System.Drawing.Point(624, 453)
		Me._cmdSelClear_12.Name = "_cmdSelClear_12"
		Me._cmdSelClear_12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdSelClear_12.Size = New System.Drawing.Size(105, 20)
		Me._cmdSelClear_12.TabIndex = 76
		Me._cmdSelClear_12.Text = "Clear"
		Me._cmdSelClear_12.UseVisualStyleBackColor = False
		'
		'_filErrDebug_6
		'
		Me._filErrDebug_6.BackColor = System.Drawing.SystemColors.Window
		Me._filErrDebug_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._filErrDebug_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._filErrDebug_6.ForeColor = System.Drawing.SystemColors.WindowText
		Me._filErrDebug_6.FormattingEnabled = True
		Me._filErrDebug_6.ImeMode = System.Windows.Forms.ImeMode.NoControl
		Me.filErrDebug.SetIndex(Me._filErrDebug_6, CType(6, Short))
		Me._filErrDebug_6.Location = New System.Drawing.Point(496, 32)
		Me._filErrDebug_6.Name = "_filErrDebug_6"
		Me._filErrDebug_6.Pattern = "*.iif"
		Me._filErrDebug_6.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
		Me._filErrDebug_6.Size = New System.Drawing.Size(233, 410)
		Me._filErrDebug_6.TabIndex = 74
		'
		'cmdOpen
		'
		Me.cmdOpen.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOpen.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOpen.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOpen.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOpen.Location = New System.Drawing.Point(928, 16)
		Me.cmdOpen.Name = "cmdOpen"
		Me.cmdOpen.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOpen.Size = New System.Drawing.Size(89, 33)
		Me.cmdOpen.TabIndex = 68
		Me.cmdOpen.Text = "Open Selected"
		Me.cmdOpen.UseVisualStyleBackColor = False
		'
		'List1
		'
		Me.List1.BackColor = System.Drawing.SystemColors.Window
		Me.List1.Cursor = System.Windows.Forms.Cursors.Default
		Me.List1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.List1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.List1.ItemHeight = 14
		Me.List1.Location = New System.Drawing.Point(888, 184)
		Me.List1.Name = "List1"
		Me.List1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.List1.Size = New System.Drawing.Size(113, 256)
		Me.List1.TabIndex = 50
		Me.List1.Visible = False
		'
		'_cmdSelClear_3
		'
		Me._cmdSelClear_3.BackColor = System.Drawing.SystemColors.Control
		Me._cmdSelClear_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdSelClear_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdSelClear_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelClear.SetIndex(Me._cmdSelClear_3, CType(3, Short))
		Me._cmdSelClear_3.Location = New System.Drawing.Point(384, 453)
		Me._cmdSelClear_3.Name = "_cmdSelClear_3"
		Me._cmdSelClear_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdSelClear_3.Size = New System.Drawing.Size(105, 20)
		Me._cmdSelClear_3.TabIndex = 48
		Me._cmdSelClear_3.Text = "Clear"
		Me._cmdSelClear_3.UseVisualStyleBackColor = False
		'
		'_cmdSelClear_2
		'
		Me._cmdSelClear_2.BackColor = System.Drawing.SystemColors.Control
		Me._cmdSelClear_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdSelClear_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdSelClear_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelClear.SetIndex(Me._cmdSelClear_2, CType(2, Short))
		Me._cmdSelClear_2.Location = New System.Drawing.Point(256, 453)
		Me._cmdSelClear_2.Name = "_cmdSelClear_2"
		Me._cmdSelClear_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdSelClear_2.Size = New System.Drawing.Size(105, 20)
		Me._cmdSelClear_2.TabIndex = 47
		Me._cmdSelClear_2.Text = "Select All"
		Me._cmdSelClear_2.UseVisualStyleBackColor = False
		'
		'_cmdSelClear_1
		'
		Me._cmdSelClear_1.BackColor = System.Drawing.SystemColors.Control
		Me._cmdSelClear_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdSelClear_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdSelClear_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelClear.SetIndex(Me._cmdSelClear_1, CType(1, Short))
		Me._cmdSelClear_1.Location = New System.Drawing.Point(136, 453)
		Me._cmdSelClear_1.Name = "_cmdSelClear_1"
		Me._cmdSelClear_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdSelClear_1.Size = New System.Drawing.Size(105, 20)
		Me._cmdSelClear_1.TabIndex = 46
		Me._cmdSelClear_1.Text = "Clear"
		Me._cmdSelClear_1.UseVisualStyleBackColor = False
		'
		'_cmdSelClear_0
		'
		Me._cmdSelClear_0.BackColor = System.Drawing.SystemColors.Control
		Me._cmdSelClear_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdSelClear_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdSelClear_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelClear.SetIndex(Me._cmdSelClear_0, CType(0, Short))
		Me._cmdSelClear_0.Location = New System.Drawing.Point(8, 453)
		Me._cmdSelClear_0.Name = "_cmdSelClear_0"
		Me._cmdSelClear_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdSelClear_0.Size = New System.Drawing.Size(105, 20)
		Me._cmdSelClear_0.TabIndex = 45
		Me._cmdSelClear_0.Text = "Select All"
		Me._cmdSelClear_0.UseVisualStyleBackColor = False
		'
		'cmdEmail
		'
		Me.cmdEmail.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.cmdEmail.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdEmail.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdEmail.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdEmail.Location = New System.Drawing.Point(888, 136)
		Me.cmdEmail.Name = "cmdEmail"
		Me.cmdEmail.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdEmail.Size = New System.Drawing.Size(97, 33)
		Me.cmdEmail.TabIndex = 44
		Me.cmdEmail.Text = "Email to Support"
		Me.cmdEmail.UseVisualStyleBackColor = False
		Me.cmdEmail.Visible = False
		'
		'_filErrDebug_0
		'
		Me._filErrDebug_0.BackColor = System.Drawing.SystemColors.Window
		Me._filErrDebug_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._filErrDebug_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._filErrDebug_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me._filErrDebug_0.FormattingEnabled = True
		Me.filErrDebug.SetIndex(Me._filErrDebug_0, CType(0, Short))
		Me._filErrDebug_0.Location = New System.Drawing.Point(8, 32)
		Me._filErrDebug_0.Name = "_filErrDebug_0"
		Me._filErrDebug_0.Pattern = "Debug*.log"
		Me._filErrDebug_0.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
		Me._filErrDebug_0.Size = New System.Drawing.Size(233, 410)
		Me._filErrDebug_0.TabIndex = 41
		'
		'_filErrDebug_1
		'
		Me._filErrDebug_1.BackColor = System.Drawing.SystemColors.Window
		Me._filErrDebug_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._filErrDebug_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._filErrDebug_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._filErrDebug_1.FormattingEnabled = True
		Me.filErrDebug.SetIndex(Me._filErrDebug_1, CType(1, Short))
		Me._filErrDebug_1.Location = New System.Drawing.Point(256, 32)
		Me._filErrDebug_1.Name = "_filErrDebug_1"
		Me._filErrDebug_1.Pattern = "*Err*.log;Trans*.log"
		Me._filErrDebug_1.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
		Me._filErrDebug_1.Size = New System.Drawing.Size(233, 410)
		Me._filErrDebug_1.TabIndex = 40
		'
		'dtpSelect
		'
		Me.dtpSelect.Format = System.Windows.Forms.DateTimePickerFormat.Short
		Me.dtpSelect.Location = New System.Drawing.Point(752, 48)
		Me.dtpSelect.Name = "dtpSelect"
		Me.dtpSelect.Size = New System.Drawing.Size(121, 20)
		Me.dtpSelect.TabIndex = 70
		'
		'_lbl_15
		'
		Me._lbl_15.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_15.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_15.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(Me._lbl_15, CType(15, Short))
		Me._lbl_15.Location = New System.Drawing.Point(496, 16)
		Me._lbl_15.Name = "_lbl_15"
		Me._lbl_15.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_15.Size = New System.Drawing.Size(121, 17)
		Me._lbl_15.TabIndex = 75
		Me._lbl_15.Text = "Data File"
		'
		'_lbl_10
		'
		Me._lbl_10.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_10.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(Me._lbl_10, CType(10, Short))
		Me._lbl_10.Location = New System.Drawing.Point(168, 192)
		Me._lbl_10.Name = "_lbl_10"
		Me._lbl_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_10.Size = New System.Drawing.Size(281, 17)
		Me._lbl_10.TabIndex = 49
		Me._lbl_10.Text = "Err/Trans logs"
		'
		'_lbl_9
		'
		Me._lbl_9.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_9.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(Me._lbl_9, CType(9, Short))
		Me._lbl_9.Location = New System.Drawing.Point(256, 16)
		Me._lbl_9.Name = "_lbl_9"
		Me._lbl_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_9.Size = New System.Drawing.Size(121, 17)
		Me._lbl_9.TabIndex = 43
		Me._lbl_9.Text = "Err/Trans logs"
		'
		'_lbl_8
		'
		Me._lbl_8.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_8.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(Me._lbl_8, CType(8, Short))
		Me._lbl_8.Location = New System.Drawing.Point(8, 16)
		Me._lbl_8.Name = "_lbl_8"
		Me._lbl_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_8.Size = New System.Drawing.Size(129, 17)
		Me._lbl_8.TabIndex = 42
		Me._lbl_8.Text = "Debug logs"
		'
		'TabPage1
		'
		Me.TabPage1.Controls.Add(Me._fraBase_2)
		Me.TabPage1.Location = New System.Drawing.Point(4, 22)
		Me.TabPage1.Name = "TabPage1"
		Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
		Me.TabPage1.Size = New System.Drawing.Size(1057, 535)
		Me.TabPage1.TabIndex = 2
		Me.TabPage1.Text = "TabPage1"
		Me.TabPage1.UseVisualStyleBackColor = True
		'
		'_fraBase_2
		'
		Me._fraBase_2.Controls.Add(Me._filErrDebug_4)
		Me._fraBase_2.Controls.Add(Me._cmdSelClear_8)
		Me._fraBase_2.Controls.Add(Me._cmdSelClear_9)
		Me._fraBase_2.Controls.Add(Me._cmdSelClear_10)
		Me._fraBase_2.Controls.Add(Me._filErrDebug_5)
		Me._fraBase_2.Controls.Add(Me._filErrDebug_3)
		Me._fraBase_2.Controls.Add(Me._lbl_11)
		Me._fraBase_2.Controls.Add(Me._cmdSelClear_11)
		Me._fraBase_2.Controls.Add(Me._cmdSelClear_5)
		Me._fraBase_2.Controls.Add(Me._cmdSelClear_7)
		Me._fraBase_2.Controls.Add(Me._lbl_12)
		Me._fraBase_2.Controls.Add(Me._lblWorkingFolder_1)
		Me._fraBase_2.Controls.Add(Me._cmdSelClear_4)
		Me._fraBase_2.Controls.Add(Me._cmdSelClear_6)
		Me._fraBase_2.Controls.Add(Me._lbl_13)
		Me._fraBase_2.Controls.Add(Me._lbl_14)
		Me._fraBase_2.Controls.Add(Me._filErrDebug_2)
		Me.fraBase.SetIndex(Me._fraBase_2, CType(2, Short))
		Me._fraBase_2.Location = New System.Drawing.Point(16, 7)
		Me._fraBase_2.Name = "_fraBase_2"
		Me._fraBase_2.Size = New System.Drawing.Size(868, 493)
		Me._fraBase_2.TabIndex = 0
		Me._fraBase_2.TabStop = False
		Me._fraBase_2.Text = "GroupBox1"
		'
		'_filErrDebug_4
		'
		Me._filErrDebug_4.BackColor = System.Drawing.SystemColors.Window
		Me._filErrDebug_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._filErrDebug_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._filErrDebug_4.ForeColor = System.Drawing.SystemColors.WindowText
		Me._filErrDebug_4.FormattingEnabled = True
		Me.filErrDebug.SetIndex(Me._filErrDebug_4, CType(4, Short))
		Me._filErrDebug_4.Location = New System.Drawing.Point(15, 51)
		Me._filErrDebug_4.Name = "_filErrDebug_4"
		Me._filErrDebug_4.Pattern = "*.xml"
		Me._filErrDebug_4.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
		Me._filErrDebug_4.Size = New System.Drawing.Size(233, 116)
		Me._filErrDebug_4.TabIndex = 56
		Me._filErrDebug_4.Visible = False
		'
		'_cmdSelClear_8
		'
		Me._cmdSelClear_8.BackColor = System.Drawing.SystemColors.Control
		Me._cmdSelClear_8.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdSelClear_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdSelClear_8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelClear.SetIndex(Me._cmdSelClear_8, CType(8, Short))
		Me._cmdSelClear_8.Location = New System.Drawing.Point(15, 179)
		Me._cmdSelClear_8.Name = "_cmdSelClear_8"
		Me._cmdSelClear_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdSelClear_8.Size = New System.Drawing.Size(105, 17)
		Me._cmdSelClear_8.TabIndex = 55
		Me._cmdSelClear_8.Text = "Select All"
		Me._cmdSelClear_8.UseVisualStyleBackColor = False
		'
		'_cmdSelClear_9
		'
		Me._cmdSelClear_9.BackColor = System.Drawing.SystemColors.Control
		Me._cmdSelClear_9.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdSelClear_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdSelClear_9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelClear.SetIndex(Me._cmdSelClear_9, CType(9, Short))
		Me._cmdSelClear_9.Location = New System.Drawing.Point(143, 179)
		Me._cmdSelClear_9.Name = "_cmdSelClear_9"
		Me._cmdSelClear_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdSelClear_9.Size = New System.Drawing.Size(105, 17)
		Me._cmdSelClear_9.TabIndex = 54
		Me._cmdSelClear_9.Text = "Clear"
		Me._cmdSelClear_9.UseVisualStyleBackColor = False
		'
		'_cmdSelClear_10
		'
		Me._cmdSelClear_10.BackColor = System.Drawing.SystemColors.Control
		Me._cmdSelClear_10.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdSelClear_10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdSelClear_10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelClear.SetIndex(Me._cmdSelClear_10, CType(10, Short))
		Me._cmdSelClear_10.Location = New System.Drawing.Point(263, 179)
		Me._cmdSelClear_10.Name = "_cmdSelClear_10"
		Me._cmdSelClear_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdSelClear_10.Size = New System.Drawing.Size(105, 17)
		Me._cmdSelClear_10.TabIndex = 52
		Me._cmdSelClear_10.Text = "Select All"
		Me._cmdSelClear_10.UseVisualStyleBackColor = False
		'
		'_filErrDebug_5
		'
		Me._filErrDebug_5.BackColor = System.Drawing.SystemColors.Window
		Me._filErrDebug_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._filErrDebug_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._filErrDebug_5.ForeColor = System.Drawing.SystemColors.WindowText
		Me._filErrDebug_5.FormattingEnabled = True
		Me.filErrDebug.SetIndex(Me._filErrDebug_5, CType(5, Short))
		Me._filErrDebug_5.Location = New System.Drawing.Point(263, 51)
		Me._filErrDebug_5.Name = "_filErrDebug_5"
		Me._filErrDebug_5.Pattern = "*.sql"
		Me._filErrDebug_5.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
		Me._filErrDebug_5.Size = New System.Drawing.Size(233, 116)
		Me._filErrDebug_5.TabIndex = 53
		'
		'_filErrDebug_3
		'
		Me._filErrDebug_3.BackColor = System.Drawing.SystemColors.Window
		Me._filErrDebug_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._filErrDebug_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._filErrDebug_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me._filErrDebug_3.FormattingEnabled = True
		Me.filErrDebug.SetIndex(Me._filErrDebug_3, CType(3, Short))
		Me._filErrDebug_3.Location = New System.Drawing.Point(503, 51)
		Me._filErrDebug_3.Name = "_filErrDebug_3"
		Me._filErrDebug_3.Pattern = "*.rep"
		Me._filErrDebug_3.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
		Me._filErrDebug_3.Size = New System.Drawing.Size(233, 116)
		Me._filErrDebug_3.TabIndex = 57
		Me._filErrDebug_3.Visible = False
		'
		'_lbl_11
		'
		Me._lbl_11.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_11.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(Me._lbl_11, CType(11, Short))
		Me._lbl_11.Location = New System.Drawing.Point(743, 35)
		Me._lbl_11.Name = "_lbl_11"
		Me._lbl_11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_11.Size = New System.Drawing.Size(129, 17)
		Me._lbl_11.TabIndex = 63
		Me._lbl_11.Text = "MAPs"
		'
		'_cmdSelClear_11
		'
		Me._cmdSelClear_11.BackColor = System.Drawing.SystemColors.Control
		Me._cmdSelClear_11.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdSelClear_11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdSelClear_11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelClear.SetIndex(Me._cmdSelClear_11, CType(11, Short))
		Me._cmdSelClear_11.Location = New System.Drawing.Point(391, 179)
		Me._cmdSelClear_11.Name = "_cmdSelClear_11"
		Me._cmdSelClear_11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdSelClear_11.Size = New System.Drawing.Size(105, 17)
		Me._cmdSelClear_11.TabIndex = 51
		Me._cmdSelClear_11.Text = "Clear"
		Me._cmdSelClear_11.UseVisualStyleBackColor = False
		'
		'_cmdSelClear_5
		'
		Me._cmdSelClear_5.BackColor = System.Drawing.SystemColors.Control
		Me._cmdSelClear_5.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdSelClear_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdSelClear_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelClear.SetIndex(Me._cmdSelClear_5, CType(5, Short))
		Me._cmdSelClear_5.Location = New System.Drawing.Point(863, 179)
		Me._cmdSelClear_5.Name = "_cmdSelClear_5"
		Me._cmdSelClear_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdSelClear_5.Size = New System.Drawing.Size(105, 17)
		Me._cmdSelClear_5.TabIndex = 62
		Me._cmdSelClear_5.Text = "Clear"
		Me._cmdSelClear_5.UseVisualStyleBackColor = False
		'
		'_cmdSelClear_7
		'
		Me._cmdSelClear_7.BackColor = System.Drawing.SystemColors.Control
		Me._cmdSelClear_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdSelClear_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdSelClear_7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelClear.SetIndex(Me._cmdSelClear_7, CType(7, Short))
		Me._cmdSelClear_7.Location = New System.Drawing.Point(503, 179)
		Me._cmdSelClear_7.Name = "_cmdSelClear_7"
		Me._cmdSelClear_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdSelClear_7.Size = New System.Drawing.Size(105, 17)
		Me._cmdSelClear_7.TabIndex = 58
		Me._cmdSelClear_7.Text = "Select All"
		Me._cmdSelClear_7.UseVisualStyleBackColor = False
		'
		'_lbl_12
		'
		Me._lbl_12.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_12.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_12.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(Me._lbl_12, CType(12, Short))
		Me._lbl_12.Location = New System.Drawing.Point(23, 35)
		Me._lbl_12.Name = "_lbl_12"
		Me._lbl_12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_12.Size = New System.Drawing.Size(129, 17)
		Me._lbl_12.TabIndex = 64
		Me._lbl_12.Text = "XML Files"
		'
		'_lblWorkingFolder_1
		'
		Me._lblWorkingFolder_1.BackColor = System.Drawing.SystemColors.Control
		Me._lblWorkingFolder_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblWorkingFolder_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblWorkingFolder_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWorkingFolder.SetIndex(Me._lblWorkingFolder_1, CType(1, Short))
		Me._lblWorkingFolder_1.Location = New System.Drawing.Point(23, 203)
		Me._lblWorkingFolder_1.Name = "_lblWorkingFolder_1"
		Me._lblWorkingFolder_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblWorkingFolder_1.Size = New System.Drawing.Size(913, 25)
		Me._lblWorkingFolder_1.TabIndex = 69
		Me._lblWorkingFolder_1.Text = "lblWorkingFolder"
		'
		'_cmdSelClear_4
		'
		Me._cmdSelClear_4.BackColor = System.Drawing.SystemColors.Control
		Me._cmdSelClear_4.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdSelClear_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdSelClear_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelClear.SetIndex(Me._cmdSelClear_4, CType(4, Short))
		Me._cmdSelClear_4.Location = New System.Drawing.Point(743, 179)
		Me._cmdSelClear_4.Name = "_cmdSelClear_4"
		Me._cmdSelClear_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdSelClear_4.Size = New System.Drawing.Size(105, 17)
		Me._cmdSelClear_4.TabIndex = 61
		Me._cmdSelClear_4.Text = "Select All"
		Me._cmdSelClear_4.UseVisualStyleBackColor = False
		'
		'_cmdSelClear_6
		'
		Me._cmdSelClear_6.BackColor = System.Drawing.SystemColors.Control
		Me._cmdSelClear_6.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdSelClear_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdSelClear_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelClear.SetIndex(Me._cmdSelClear_6, CType(6, Short))
		Me._cmdSelClear_6.Location = New System.Drawing.Point(631, 179)
		Me._cmdSelClear_6.Name = "_cmdSelClear_6"
		Me._cmdSelClear_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdSelClear_6.Size = New System.Drawing.Size(105, 17)
		Me._cmdSelClear_6.TabIndex = 59
		Me._cmdSelClear_6.Text = "Clear"
		Me._cmdSelClear_6.UseVisualStyleBackColor = False
		'
		'_lbl_13
		'
		Me._lbl_13.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_13.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_13.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(Me._lbl_13, CType(13, Short))
		Me._lbl_13.Location = New System.Drawing.Point(263, 35)
		Me._lbl_13.Name = "_lbl_13"
		Me._lbl_13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_13.Size = New System.Drawing.Size(129, 17)
		Me._lbl_13.TabIndex = 65
		Me._lbl_13.Text = "SQL / CMD Files"
		Me._lbl_13.Visible = False
		'
		'_lbl_14
		'
		Me._lbl_14.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_14.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_14.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbl.SetIndex(Me._lbl_14, CType(14, Short))
		Me._lbl_14.Location = New System.Drawing.Point(503, 35)
		Me._lbl_14.Name = "_lbl_14"
		Me._lbl_14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_14.Size = New System.Drawing.Size(129, 17)
		Me._lbl_14.TabIndex = 66
		Me._lbl_14.Text = "REPs"
		Me._lbl_14.Visible = False
		'
		'_filErrDebug_2
		'
		Me._filErrDebug_2.BackColor = System.Drawing.SystemColors.Window
		Me._filErrDebug_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._filErrDebug_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._filErrDebug_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me._filErrDebug_2.FormattingEnabled = True
		Me.filErrDebug.SetIndex(Me._filErrDebug_2, CType(2, Short))
		Me._filErrDebug_2.Location = New System.Drawing.Point(743, 51)
		Me._filErrDebug_2.Name = "_filErrDebug_2"
		Me._filErrDebug_2.Pattern = "*.map"
		Me._filErrDebug_2.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
		Me._filErrDebug_2.Size = New System.Drawing.Size(225, 116)
		Me._filErrDebug_2.TabIndex = 60
		'
		'lblMsg
		'
		Me.lblMsg.BackColor = System.Drawing.SystemColors.Control
		Me.lblMsg.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMsg.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMsg.ForeColor = System.Drawing.Color.Red
		Me.lblMsg.Location = New System.Drawing.Point(8, 584)
		Me.lblMsg.Name = "lblMsg"
		Me.lblMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMsg.Size = New System.Drawing.Size(1073, 17)
		Me.lblMsg.TabIndex = 1
		Me.lblMsg.Text = "lblMsg"
		'
		'LblCopyright
		'
		Me.LblCopyright.BackColor = System.Drawing.SystemColors.Control
		Me.LblCopyright.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblCopyright.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LblCopyright.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblCopyright.Location = New System.Drawing.Point(8, 648)
		Me.LblCopyright.Name = "LblCopyright"
		Me.LblCopyright.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblCopyright.Size = New System.Drawing.Size(897, 17)
		Me.LblCopyright.TabIndex = 0
		Me.LblCopyright.Text = "LblCopyright"
		'
		'frmAbout
		'
		Me.AcceptButton = Me.cmdOK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdOK
		Me.ClientSize = New System.Drawing.Size(1086, 681)
		Me.Controls.Add(Me.cmdTest2)
		Me.Controls.Add(Me.SSTab1)
		Me.Controls.Add(Me.lblMsg)
		Me.Controls.Add(Me.LblCopyright)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(156, 129)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmAbout"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "About MyApp"
		Me.SSTab1.ResumeLayout(False)
		Me._SSTab1_TabPage0.ResumeLayout(False)
		Me._fraBase_0.ResumeLayout(False)
		Me._fraBase_0.PerformLayout()
		Me.fraQBInfo.ResumeLayout(False)
		Me.fraQBInfo.PerformLayout()
		Me.grpAuthQB.ResumeLayout(False)
		Me.grpAuthQB.PerformLayout()
		Me.Frame2.ResumeLayout(False)
		Me.Frame2.PerformLayout()
		Me._SSTab1_TabPage1.ResumeLayout(False)
		Me._fraBase_1.ResumeLayout(False)
		Me.TabPage1.ResumeLayout(False)
		Me._fraBase_2.ResumeLayout(False)
		CType(Me.Line1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdSelClear, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.filErrDebug, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.fraBase, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lbl, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lblWorkingFolder, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.LabelArray1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.ButtonArray1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.FileListBoxArray1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GroupBoxArray1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.LabelArray2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.LabelArray3, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
