<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHTTPSettings
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public WithEvents lblWorkingFolder As System.Windows.Forms.Label
    Public WithEvents lblCopyRight As System.Windows.Forms.Label
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents ssTab1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents cmdTest As System.Windows.Forms.Button
    Public WithEvents cmdReturn As System.Windows.Forms.Button
    Public WithEvents cmdSaveSettings As System.Windows.Forms.Button
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdDownloadAll As System.Windows.Forms.Button
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkHTTPAsync As System.Windows.Forms.CheckBox
    Friend WithEvents txtBaseURL As System.Windows.Forms.TextBox
    Friend WithEvents chkShowPW As System.Windows.Forms.CheckBox
    Friend WithEvents txtHTTPPw As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtHTTPUser As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents PB As System.Windows.Forms.ProgressBar
    Friend WithEvents txtHTTPOutFn As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtHTTPOutPath As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents dtpHTTPSourceSelectionFromDateLast As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtToDate As System.Windows.Forms.TextBox
    Friend WithEvents txtFromDate As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents dtpHTTPSourceSelectionToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents grpDateTime As System.Windows.Forms.GroupBox
    Friend WithEvents cboHTTPDateFormat As System.Windows.Forms.ComboBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHTTPSettings))
        Me.lblWorkingFolder = New System.Windows.Forms.Label()
        Me.lblCopyRight = New System.Windows.Forms.Label()
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.ssTab1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtToDate = New System.Windows.Forms.TextBox()
        Me.txtFromDate = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.dtpHTTPSourceSelectionToDate = New System.Windows.Forms.DateTimePicker()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.dtpHTTPSourceSelectionFromDateLast = New System.Windows.Forms.DateTimePicker()
        Me.txtHTTPOutFn = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtHTTPOutPath = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkShowPW = New System.Windows.Forms.CheckBox()
        Me.txtHTTPPw = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtHTTPUser = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtBaseURL = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkHTTPAsync = New System.Windows.Forms.CheckBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.grpDateTime = New System.Windows.Forms.GroupBox()
        Me.cboHTTPDateFormat = New System.Windows.Forms.ComboBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.cmdTest = New System.Windows.Forms.Button()
        Me.cmdReturn = New System.Windows.Forms.Button()
        Me.cmdSaveSettings = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdDownloadAll = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PB = New System.Windows.Forms.ProgressBar()
        Me.ssTab1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.grpDateTime.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblWorkingFolder
        '
        Me.lblWorkingFolder.AutoSize = True
        Me.lblWorkingFolder.BackColor = System.Drawing.SystemColors.Control
        Me.lblWorkingFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWorkingFolder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWorkingFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWorkingFolder.Location = New System.Drawing.Point(12, 403)
        Me.lblWorkingFolder.Name = "lblWorkingFolder"
        Me.lblWorkingFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWorkingFolder.Size = New System.Drawing.Size(216, 14)
        Me.lblWorkingFolder.TabIndex = 230
        Me.lblWorkingFolder.Text = "Double Click here to explore Working Folder"
        '
        'lblCopyRight
        '
        Me.lblCopyRight.AutoSize = True
        Me.lblCopyRight.BackColor = System.Drawing.SystemColors.Control
        Me.lblCopyRight.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCopyRight.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyRight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCopyRight.Location = New System.Drawing.Point(11, 435)
        Me.lblCopyRight.Name = "lblCopyRight"
        Me.lblCopyRight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCopyRight.Size = New System.Drawing.Size(396, 14)
        Me.lblCopyRight.TabIndex = 229
        Me.lblCopyRight.Text = "Copyright 2011-2012 LorveTor Corp. Sampletown, USA. All Rights Reserved"
        '
        'lblMsg
        '
        Me.lblMsg.AutoSize = True
        Me.lblMsg.Location = New System.Drawing.Point(16, 355)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(37, 13)
        Me.lblMsg.TabIndex = 228
        Me.lblMsg.Text = "lblMsg"
        '
        'ssTab1
        '
        Me.ssTab1.Controls.Add(Me.TabPage1)
        Me.ssTab1.Controls.Add(Me.TabPage2)
        Me.ssTab1.Controls.Add(Me.TabPage3)
        Me.ssTab1.Controls.Add(Me.TabPage4)
        Me.ssTab1.Controls.Add(Me.TabPage5)
        Me.ssTab1.Location = New System.Drawing.Point(15, 21)
        Me.ssTab1.Name = "ssTab1"
        Me.ssTab1.SelectedIndex = 0
        Me.ssTab1.Size = New System.Drawing.Size(665, 306)
        Me.ssTab1.TabIndex = 231
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(657, 280)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.txtToDate)
        Me.GroupBox1.Controls.Add(Me.txtFromDate)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.dtpHTTPSourceSelectionToDate)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.dtpHTTPSourceSelectionFromDateLast)
        Me.GroupBox1.Controls.Add(Me.txtHTTPOutFn)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtHTTPOutPath)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.chkShowPW)
        Me.GroupBox1.Controls.Add(Me.txtHTTPPw)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtHTTPUser)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtBaseURL)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.chkHTTPAsync)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(645, 268)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'txtToDate
        '
        Me.txtToDate.Location = New System.Drawing.Point(483, 221)
        Me.txtToDate.Name = "txtToDate"
        Me.txtToDate.Size = New System.Drawing.Size(86, 20)
        Me.txtToDate.TabIndex = 304
        Me.txtToDate.Tag = ""
        '
        'txtFromDate
        '
        Me.txtFromDate.Location = New System.Drawing.Point(483, 193)
        Me.txtFromDate.Name = "txtFromDate"
        Me.txtFromDate.Size = New System.Drawing.Size(86, 20)
        Me.txtFromDate.TabIndex = 303
        Me.txtFromDate.Tag = ""
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(289, 221)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(46, 13)
        Me.Label7.TabIndex = 302
        Me.Label7.Text = "To Date"
        '
        'dtpHTTPSourceSelectionToDate
        '
        Me.dtpHTTPSourceSelectionToDate.CausesValidation = False
        Me.dtpHTTPSourceSelectionToDate.CustomFormat = "yyyy-MM-dd"
        Me.dtpHTTPSourceSelectionToDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpHTTPSourceSelectionToDate.Location = New System.Drawing.Point(351, 221)
        Me.dtpHTTPSourceSelectionToDate.Name = "dtpHTTPSourceSelectionToDate"
        Me.dtpHTTPSourceSelectionToDate.Size = New System.Drawing.Size(114, 20)
        Me.dtpHTTPSourceSelectionToDate.TabIndex = 301
        Me.dtpHTTPSourceSelectionToDate.Tag = ""
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(289, 190)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 13)
        Me.Label6.TabIndex = 300
        Me.Label6.Text = "From Date"
        '
        'dtpHTTPSourceSelectionFromDateLast
        '
        Me.dtpHTTPSourceSelectionFromDateLast.CausesValidation = False
        Me.dtpHTTPSourceSelectionFromDateLast.CustomFormat = "yyyy-MM-dd"
        Me.dtpHTTPSourceSelectionFromDateLast.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpHTTPSourceSelectionFromDateLast.Location = New System.Drawing.Point(351, 190)
        Me.dtpHTTPSourceSelectionFromDateLast.Name = "dtpHTTPSourceSelectionFromDateLast"
        Me.dtpHTTPSourceSelectionFromDateLast.Size = New System.Drawing.Size(114, 20)
        Me.dtpHTTPSourceSelectionFromDateLast.TabIndex = 299
        Me.dtpHTTPSourceSelectionFromDateLast.Tag = ""
        '
        'txtHTTPOutFn
        '
        Me.txtHTTPOutFn.Location = New System.Drawing.Point(16, 200)
        Me.txtHTTPOutFn.Name = "txtHTTPOutFn"
        Me.txtHTTPOutFn.Size = New System.Drawing.Size(190, 20)
        Me.txtHTTPOutFn.TabIndex = 27
        Me.txtHTTPOutFn.Tag = "txtHTTPOutFn"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(18, 184)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(138, 13)
        Me.Label4.TabIndex = 26
        Me.Label4.Text = "Output File Name (optional) "
        '
        'txtHTTPOutPath
        '
        Me.txtHTTPOutPath.Location = New System.Drawing.Point(16, 149)
        Me.txtHTTPOutPath.Name = "txtHTTPOutPath"
        Me.txtHTTPOutPath.Size = New System.Drawing.Size(617, 20)
        Me.txtHTTPOutPath.TabIndex = 25
        Me.txtHTTPOutPath.Tag = "txtHTTPOutPath"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(18, 133)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(110, 13)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Output Path (optional)"
        '
        'chkShowPW
        '
        Me.chkShowPW.AutoSize = True
        Me.chkShowPW.Location = New System.Drawing.Point(292, 73)
        Me.chkShowPW.Name = "chkShowPW"
        Me.chkShowPW.Size = New System.Drawing.Size(102, 17)
        Me.chkShowPW.TabIndex = 23
        Me.chkShowPW.Tag = ""
        Me.chkShowPW.Text = "Show Password"
        Me.chkShowPW.UseVisualStyleBackColor = True
        '
        'txtHTTPPw
        '
        Me.txtHTTPPw.Location = New System.Drawing.Point(213, 90)
        Me.txtHTTPPw.Name = "txtHTTPPw"
        Me.txtHTTPPw.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtHTTPPw.Size = New System.Drawing.Size(190, 20)
        Me.txtHTTPPw.TabIndex = 22
        Me.txtHTTPPw.Tag = "txtFTPPw"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(210, 74)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 13)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "Password"
        '
        'txtHTTPUser
        '
        Me.txtHTTPUser.Location = New System.Drawing.Point(16, 90)
        Me.txtHTTPUser.Name = "txtHTTPUser"
        Me.txtHTTPUser.Size = New System.Drawing.Size(182, 20)
        Me.txtHTTPUser.TabIndex = 20
        Me.txtHTTPUser.Tag = "txtHTTPUser"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 74)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 13)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "User"
        '
        'txtBaseURL
        '
        Me.txtBaseURL.Location = New System.Drawing.Point(6, 35)
        Me.txtBaseURL.Name = "txtBaseURL"
        Me.txtBaseURL.Size = New System.Drawing.Size(627, 20)
        Me.txtBaseURL.TabIndex = 2
        Me.txtBaseURL.Tag = "txtBaseURL"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Base URL"
        '
        'chkHTTPAsync
        '
        Me.chkHTTPAsync.AutoSize = True
        Me.chkHTTPAsync.Location = New System.Drawing.Point(16, 226)
        Me.chkHTTPAsync.Name = "chkHTTPAsync"
        Me.chkHTTPAsync.Size = New System.Drawing.Size(55, 17)
        Me.chkHTTPAsync.TabIndex = 0
        Me.chkHTTPAsync.Tag = "chkHTTPAsync"
        Me.chkHTTPAsync.Text = "Async"
        Me.chkHTTPAsync.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(657, 280)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Settings"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox2.Controls.Add(Me.grpDateTime)
        Me.GroupBox2.Location = New System.Drawing.Point(9, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(642, 268)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        '
        'grpDateTime
        '
        Me.grpDateTime.Controls.Add(Me.cboHTTPDateFormat)
        Me.grpDateTime.Location = New System.Drawing.Point(19, 19)
        Me.grpDateTime.Name = "grpDateTime"
        Me.grpDateTime.Size = New System.Drawing.Size(206, 96)
        Me.grpDateTime.TabIndex = 0
        Me.grpDateTime.TabStop = False
        Me.grpDateTime.Text = "Date Format to send"
        '
        'cboHTTPDateFormat
        '
        Me.cboHTTPDateFormat.FormattingEnabled = True
        Me.cboHTTPDateFormat.Items.AddRange(New Object() {"---your Windows format---", "yyyy-MM-dd", "MM/dd/yyyy", "M/d/yyyy", "MM/dd/yy"})
        Me.cboHTTPDateFormat.Location = New System.Drawing.Point(12, 21)
        Me.cboHTTPDateFormat.Name = "cboHTTPDateFormat"
        Me.cboHTTPDateFormat.Size = New System.Drawing.Size(134, 21)
        Me.cboHTTPDateFormat.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(657, 280)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(657, 280)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(657, 280)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Internal"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'cmdTest
        '
        Me.cmdTest.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.cmdTest.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTest.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTest.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTest.Location = New System.Drawing.Point(686, 321)
        Me.cmdTest.Name = "cmdTest"
        Me.cmdTest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTest.Size = New System.Drawing.Size(73, 33)
        Me.cmdTest.TabIndex = 511
        Me.cmdTest.Text = "Test"
        Me.cmdTest.UseVisualStyleBackColor = False
        '
        'cmdReturn
        '
        Me.cmdReturn.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdReturn.CausesValidation = False
        Me.cmdReturn.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReturn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReturn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReturn.Location = New System.Drawing.Point(681, 203)
        Me.cmdReturn.Name = "cmdReturn"
        Me.cmdReturn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReturn.Size = New System.Drawing.Size(97, 49)
        Me.cmdReturn.TabIndex = 510
        Me.cmdReturn.Text = "Return (Don't save Settings)"
        Me.cmdReturn.UseVisualStyleBackColor = False
        '
        'cmdSaveSettings
        '
        Me.cmdSaveSettings.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdSaveSettings.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSaveSettings.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveSettings.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSaveSettings.Location = New System.Drawing.Point(681, 263)
        Me.cmdSaveSettings.Name = "cmdSaveSettings"
        Me.cmdSaveSettings.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSaveSettings.Size = New System.Drawing.Size(97, 41)
        Me.cmdSaveSettings.TabIndex = 509
        Me.cmdSaveSettings.Text = "Save Settings"
        Me.cmdSaveSettings.UseVisualStyleBackColor = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(681, 146)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(97, 49)
        Me.cmdClose.TabIndex = 508
        Me.cmdClose.Text = "Close (Save Settings)"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'cmdDownloadAll
        '
        Me.cmdDownloadAll.Location = New System.Drawing.Point(681, 45)
        Me.cmdDownloadAll.Name = "cmdDownloadAll"
        Me.cmdDownloadAll.Size = New System.Drawing.Size(97, 45)
        Me.cmdDownloadAll.TabIndex = 512
        Me.cmdDownloadAll.Text = "Download"
        Me.cmdDownloadAll.UseVisualStyleBackColor = True
        '
        'PB
        '
        Me.PB.Location = New System.Drawing.Point(12, 323)
        Me.PB.Name = "PB"
        Me.PB.Size = New System.Drawing.Size(664, 13)
        Me.PB.TabIndex = 534
        '
        'frmHTTPSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(802, 460)
        Me.Controls.Add(Me.PB)
        Me.Controls.Add(Me.cmdDownloadAll)
        Me.Controls.Add(Me.cmdTest)
        Me.Controls.Add(Me.cmdReturn)
        Me.Controls.Add(Me.cmdSaveSettings)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.ssTab1)
        Me.Controls.Add(Me.lblWorkingFolder)
        Me.Controls.Add(Me.lblCopyRight)
        Me.Controls.Add(Me.lblMsg)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmHTTPSettings"
        Me.Text = "LorveTor's IIFImporter 2 - Web Download"
        Me.ssTab1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.grpDateTime.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region 
End Class
