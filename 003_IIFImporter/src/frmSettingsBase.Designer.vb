<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettingsBase
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents cmdReturn As System.Windows.Forms.Button
	Public WithEvents cmdSaveSettings As System.Windows.Forms.Button
	Public WithEvents chkSkipIncludeRet As System.Windows.Forms.CheckBox
	Public WithEvents chkCacheTransReportAutoLoad As System.Windows.Forms.CheckBox
	Public WithEvents txtCacheTransDaysBack As System.Windows.Forms.TextBox
	Public WithEvents chkCacheTransReportEnabled As System.Windows.Forms.CheckBox
	Public WithEvents txtIterationMaxTrans As System.Windows.Forms.TextBox
	Public WithEvents cmdCacheTransRptWrite As System.Windows.Forms.Button
	Public WithEvents cmdCacheTransRtpLoadFromFile As System.Windows.Forms.Button
	Public WithEvents cmdCacheTransLoadFromQB As System.Windows.Forms.Button
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents _lbl_0 As System.Windows.Forms.Label
	Public WithEvents fraCacheTrans As System.Windows.Forms.GroupBox
	Public WithEvents txtIterationMax As System.Windows.Forms.TextBox
	Public WithEvents _optItemQuery_2 As System.Windows.Forms.RadioButton
	Public WithEvents _optItemQuery_1 As System.Windows.Forms.RadioButton
	Public WithEvents _optItemQuery_0 As System.Windows.Forms.RadioButton
	Public WithEvents _Frame2_4 As System.Windows.Forms.GroupBox
	Public WithEvents chkBypassVendorQuery As System.Windows.Forms.CheckBox
	Public WithEvents txtCacheFN As System.Windows.Forms.TextBox
	Public WithEvents chkCacheEnabled As System.Windows.Forms.CheckBox
	Public WithEvents chkCacheVendors As System.Windows.Forms.CheckBox
	Public WithEvents chkCacheCustomers As System.Windows.Forms.CheckBox
	Public WithEvents chkCacheItems As System.Windows.Forms.CheckBox
	Public WithEvents chkCacheDeltaQuery As System.Windows.Forms.CheckBox
	Public WithEvents fraCache As System.Windows.Forms.GroupBox
	Public WithEvents chkBypassItemQuery As System.Windows.Forms.CheckBox
	Public WithEvents chkBypassCustomerQuery As System.Windows.Forms.CheckBox
	Public WithEvents _lbl_57 As System.Windows.Forms.Label
	Public WithEvents fraPerformanceLists As System.Windows.Forms.GroupBox
	Public WithEvents txtDeleteDaysErrLog As System.Windows.Forms.TextBox
	Public WithEvents txtDeleteDaysDebugErr As System.Windows.Forms.TextBox
	Public WithEvents _lbl_29 As System.Windows.Forms.Label
	Public WithEvents Frame0 As System.Windows.Forms.GroupBox
	Public WithEvents _fraBase_0 As System.Windows.Forms.GroupBox
	Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents chkDoRounding As System.Windows.Forms.CheckBox
	Public WithEvents txtFormatAmt As System.Windows.Forms.TextBox
	Public WithEvents txtFormatCost As System.Windows.Forms.TextBox
	Public WithEvents txtFormatPrice As System.Windows.Forms.TextBox
	Public WithEvents txtQBOETimeTrackHasBeenBilled As System.Windows.Forms.TextBox
	Public WithEvents _lbl_2 As System.Windows.Forms.Label
	Public WithEvents _lbl_1 As System.Windows.Forms.Label
	Public WithEvents _fraBase_1 As System.Windows.Forms.GroupBox
	Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents _SSTab1_TabPage2 As System.Windows.Forms.TabPage
	Public WithEvents SSTab1 As System.Windows.Forms.TabControl
	Public WithEvents lblCopyRight As System.Windows.Forms.Label
	Public WithEvents lblMsg As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.fraCacheTrans = New System.Windows.Forms.GroupBox()
        Me.dtpCacheTransDaysBack = New System.Windows.Forms.DateTimePicker()
        Me.dtpCacheLastQDateNew = New System.Windows.Forms.DateTimePicker()
        Me.chkCacheTransReportAutoLoad = New System.Windows.Forms.CheckBox()
        Me.txtCacheTransDaysBack = New System.Windows.Forms.TextBox()
        Me.chkCacheTransReportEnabled = New System.Windows.Forms.CheckBox()
        Me.txtIterationMaxTrans = New System.Windows.Forms.TextBox()
        Me.cmdCacheTransRptWrite = New System.Windows.Forms.Button()
        Me.cmdCacheTransRtpLoadFromFile = New System.Windows.Forms.Button()
        Me.cmdCacheTransLoadFromQB = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me._lbl_0 = New System.Windows.Forms.Label()
        Me.txtIterationMax = New System.Windows.Forms.TextBox()
        Me._Frame2_4 = New System.Windows.Forms.GroupBox()
        Me._optItemQuery_2 = New System.Windows.Forms.RadioButton()
        Me._optItemQuery_1 = New System.Windows.Forms.RadioButton()
        Me._optItemQuery_0 = New System.Windows.Forms.RadioButton()
        Me.chkBypassVendorQuery = New System.Windows.Forms.CheckBox()
        Me.fraCache = New System.Windows.Forms.GroupBox()
        Me.txtCacheFN = New System.Windows.Forms.TextBox()
        Me.chkCacheEnabled = New System.Windows.Forms.CheckBox()
        Me.chkCacheVendors = New System.Windows.Forms.CheckBox()
        Me.chkCacheCustomers = New System.Windows.Forms.CheckBox()
        Me.chkCacheItems = New System.Windows.Forms.CheckBox()
        Me.chkCacheDeltaQuery = New System.Windows.Forms.CheckBox()
        Me.chkBypassItemQuery = New System.Windows.Forms.CheckBox()
        Me.chkBypassCustomerQuery = New System.Windows.Forms.CheckBox()
        Me._lbl_57 = New System.Windows.Forms.Label()
        Me.Frame0 = New System.Windows.Forms.GroupBox()
        Me.chkDontLogAllCtls = New System.Windows.Forms.CheckBox()
        Me.txtDeleteDaysErrLog = New System.Windows.Forms.TextBox()
        Me.txtDeleteDaysDebugErr = New System.Windows.Forms.TextBox()
        Me._lbl_29 = New System.Windows.Forms.Label()
        Me.fraQBBugs = New System.Windows.Forms.GroupBox()
        Me.chkQBBugChangeAmtsTaxIncluded = New System.Windows.Forms.CheckBox()
        Me.chkTruncLeft = New System.Windows.Forms.CheckBox()
        Me.chkClipboardDisabled = New System.Windows.Forms.CheckBox()
        Me.fraDateTime = New System.Windows.Forms.GroupBox()
        Me.txtLastDateTimeNowLessSecs = New System.Windows.Forms.TextBox()
        Me._txtTimeDiff_1 = New System.Windows.Forms.TextBox()
        Me._txtTimeDiff_20 = New System.Windows.Forms.TextBox()
        Me._lbl_16 = New System.Windows.Forms.Label()
        Me._Label1_1 = New System.Windows.Forms.Label()
        Me._Label1_0 = New System.Windows.Forms.Label()
        Me.cmdTest2 = New System.Windows.Forms.Button()
        Me.chkPutErrorFileInProgramFolder = New System.Windows.Forms.CheckBox()
        Me.chkErrLogNoDateTime = New System.Windows.Forms.CheckBox()
        Me.optErrLogPrefixWithIIFName = New System.Windows.Forms.RadioButton()
        Me.optErrLogSuffixWithIIFName = New System.Windows.Forms.RadioButton()
        Me.optErrLogPrefixSuffixNone = New System.Windows.Forms.RadioButton()
        Me.txtDebugLevel = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.chkDontUseScriptAutoAns = New System.Windows.Forms.CheckBox()
        Me.cboQBConnectScreenSecs = New System.Windows.Forms.ComboBox()
        Me.chkQBOInvoiceBalance0BugExists = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkDontUseBillableQBOBug = New System.Windows.Forms.CheckBox()
        Me.chkDontCheckUpdates = New System.Windows.Forms.CheckBox()
        Me.chkUseOldWebControlMethod = New System.Windows.Forms.CheckBox()
        Me.chkDontUseAST = New System.Windows.Forms.CheckBox()
        Me.nupQBLogoff = New System.Windows.Forms.NumericUpDown()
        Me.chkDontDropDoIt = New System.Windows.Forms.CheckBox()
        Me.nupOERefreshMax = New System.Windows.Forms.NumericUpDown()
        Me.chkKeepQuickBooksOnlineConnectionAlive = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdReturn = New System.Windows.Forms.Button()
        Me.cmdSaveSettings = New System.Windows.Forms.Button()
        Me.SSTab1 = New System.Windows.Forms.TabControl()
        Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me._fraBase_0 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me._nupLookBackDays_0 = New System.Windows.Forms.NumericUpDown()
        Me.txtDebugErrMaxRetrySec = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtDebugErrMaxRetryPer = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.grpErrLog = New System.Windows.Forms.GroupBox()
        Me.grpMisc = New System.Windows.Forms.GroupBox()
        Me.lstOptMisc = New System.Windows.Forms.CheckedListBox()
        Me.chkSkipIncludeRet = New System.Windows.Forms.CheckBox()
        Me.fraPerformanceLists = New System.Windows.Forms.GroupBox()
        Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me._fraBase_1 = New System.Windows.Forms.GroupBox()
        Me.chkFixEmbeddedNL = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkDontReadAll = New System.Windows.Forms.CheckBox()
        Me.chkDontConvertPgmChars = New System.Windows.Forms.CheckBox()
        Me.chkDoRounding = New System.Windows.Forms.CheckBox()
        Me.txtFormatAmt = New System.Windows.Forms.TextBox()
        Me.txtFormatCost = New System.Windows.Forms.TextBox()
        Me.txtFormatPrice = New System.Windows.Forms.TextBox()
        Me.txtQBOETimeTrackHasBeenBilled = New System.Windows.Forms.TextBox()
        Me._lbl_2 = New System.Windows.Forms.Label()
        Me._lbl_1 = New System.Windows.Forms.Label()
        Me._SSTab1_TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkUseExcelForCSV = New System.Windows.Forms.CheckBox()
        Me.chkExcelOpenFileNotOpenSheet = New System.Windows.Forms.CheckBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cboFileNameDoneDays = New System.Windows.Forms.ComboBox()
        Me.chkMarkDoneInActive = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtQBOIEVer = New System.Windows.Forms.TextBox()
        Me.txtWordingPriceDecimals = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboExpirationDaysReset = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtQBContextMinorVersion = New System.Windows.Forms.TextBox()
        Me.lblCopyRight = New System.Windows.Forms.Label()
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.fraCacheTrans.SuspendLayout()
        Me._Frame2_4.SuspendLayout()
        Me.fraCache.SuspendLayout()
        Me.Frame0.SuspendLayout()
        Me.fraQBBugs.SuspendLayout()
        Me.fraDateTime.SuspendLayout()
        CType(Me.nupQBLogoff, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nupOERefreshMax, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1.SuspendLayout()
        Me._SSTab1_TabPage0.SuspendLayout()
        Me._fraBase_0.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me._nupLookBackDays_0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpErrLog.SuspendLayout()
        Me.grpMisc.SuspendLayout()
        Me.fraPerformanceLists.SuspendLayout()
        Me._SSTab1_TabPage1.SuspendLayout()
        Me._fraBase_1.SuspendLayout()
        Me._SSTab1_TabPage2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraCacheTrans
        '
        Me.fraCacheTrans.BackColor = System.Drawing.SystemColors.Control
        Me.fraCacheTrans.Controls.Add(Me.dtpCacheTransDaysBack)
        Me.fraCacheTrans.Controls.Add(Me.dtpCacheLastQDateNew)
        Me.fraCacheTrans.Controls.Add(Me.chkCacheTransReportAutoLoad)
        Me.fraCacheTrans.Controls.Add(Me.txtCacheTransDaysBack)
        Me.fraCacheTrans.Controls.Add(Me.chkCacheTransReportEnabled)
        Me.fraCacheTrans.Controls.Add(Me.txtIterationMaxTrans)
        Me.fraCacheTrans.Controls.Add(Me.cmdCacheTransRptWrite)
        Me.fraCacheTrans.Controls.Add(Me.cmdCacheTransRtpLoadFromFile)
        Me.fraCacheTrans.Controls.Add(Me.cmdCacheTransLoadFromQB)
        Me.fraCacheTrans.Controls.Add(Me.Label2)
        Me.fraCacheTrans.Controls.Add(Me._lbl_0)
        Me.fraCacheTrans.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCacheTrans.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCacheTrans.Location = New System.Drawing.Point(520, 16)
        Me.fraCacheTrans.Name = "fraCacheTrans"
        Me.fraCacheTrans.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraCacheTrans.Size = New System.Drawing.Size(337, 225)
        Me.fraCacheTrans.TabIndex = 27
        Me.fraCacheTrans.TabStop = False
        Me.fraCacheTrans.Text = "Cache Transactions"
        Me.ToolTip1.SetToolTip(Me.fraCacheTrans, "Controls Caching of Transactions for Rapid Searches (Gold Edition or Better) (For" &
        " Testing Only)")
        Me.fraCacheTrans.Visible = False
        '
        'dtpCacheTransDaysBack
        '
        Me.dtpCacheTransDaysBack.Location = New System.Drawing.Point(52, 92)
        Me.dtpCacheTransDaysBack.Name = "dtpCacheTransDaysBack"
        Me.dtpCacheTransDaysBack.Size = New System.Drawing.Size(155, 20)
        Me.dtpCacheTransDaysBack.TabIndex = 42
        '
        'dtpCacheLastQDateNew
        '
        Me.dtpCacheLastQDateNew.Location = New System.Drawing.Point(13, 191)
        Me.dtpCacheLastQDateNew.Name = "dtpCacheLastQDateNew"
        Me.dtpCacheLastQDateNew.Size = New System.Drawing.Size(212, 20)
        Me.dtpCacheLastQDateNew.TabIndex = 40
        Me.dtpCacheLastQDateNew.Tag = "dtpCacheLastQDateNew"
        '
        'chkCacheTransReportAutoLoad
        '
        Me.chkCacheTransReportAutoLoad.BackColor = System.Drawing.SystemColors.Control
        Me.chkCacheTransReportAutoLoad.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCacheTransReportAutoLoad.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCacheTransReportAutoLoad.Location = New System.Drawing.Point(8, 40)
        Me.chkCacheTransReportAutoLoad.Name = "chkCacheTransReportAutoLoad"
        Me.chkCacheTransReportAutoLoad.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCacheTransReportAutoLoad.Size = New System.Drawing.Size(137, 17)
        Me.chkCacheTransReportAutoLoad.TabIndex = 34
        Me.chkCacheTransReportAutoLoad.Tag = "chkCacheTransReportAutoLoad"
        Me.chkCacheTransReportAutoLoad.Text = "Auto Load at StartUp"
        Me.ToolTip1.SetToolTip(Me.chkCacheTransReportAutoLoad, "(For Testing Only)")
        Me.chkCacheTransReportAutoLoad.UseVisualStyleBackColor = False
        '
        'txtCacheTransDaysBack
        '
        Me.txtCacheTransDaysBack.AcceptsReturn = True
        Me.txtCacheTransDaysBack.BackColor = System.Drawing.SystemColors.Window
        Me.txtCacheTransDaysBack.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCacheTransDaysBack.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCacheTransDaysBack.Location = New System.Drawing.Point(120, 64)
        Me.txtCacheTransDaysBack.MaxLength = 0
        Me.txtCacheTransDaysBack.Name = "txtCacheTransDaysBack"
        Me.txtCacheTransDaysBack.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCacheTransDaysBack.Size = New System.Drawing.Size(41, 20)
        Me.txtCacheTransDaysBack.TabIndex = 33
        Me.txtCacheTransDaysBack.Tag = "txtCacheTransDaysBack"
        Me.txtCacheTransDaysBack.Text = "120"
        Me.ToolTip1.SetToolTip(Me.txtCacheTransDaysBack, "If blank do all")
        '
        'chkCacheTransReportEnabled
        '
        Me.chkCacheTransReportEnabled.BackColor = System.Drawing.SystemColors.Control
        Me.chkCacheTransReportEnabled.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCacheTransReportEnabled.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCacheTransReportEnabled.Location = New System.Drawing.Point(8, 24)
        Me.chkCacheTransReportEnabled.Name = "chkCacheTransReportEnabled"
        Me.chkCacheTransReportEnabled.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCacheTransReportEnabled.Size = New System.Drawing.Size(89, 17)
        Me.chkCacheTransReportEnabled.TabIndex = 32
        Me.chkCacheTransReportEnabled.Tag = "chkCacheTransReportEnabled"
        Me.chkCacheTransReportEnabled.Text = "Enabled"
        Me.ToolTip1.SetToolTip(Me.chkCacheTransReportEnabled, "Will enable use of a Cache for Transanstions ")
        Me.chkCacheTransReportEnabled.UseVisualStyleBackColor = False
        '
        'txtIterationMaxTrans
        '
        Me.txtIterationMaxTrans.AcceptsReturn = True
        Me.txtIterationMaxTrans.BackColor = System.Drawing.SystemColors.Window
        Me.txtIterationMaxTrans.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIterationMaxTrans.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtIterationMaxTrans.Location = New System.Drawing.Point(90, 142)
        Me.txtIterationMaxTrans.MaxLength = 0
        Me.txtIterationMaxTrans.Name = "txtIterationMaxTrans"
        Me.txtIterationMaxTrans.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtIterationMaxTrans.Size = New System.Drawing.Size(41, 20)
        Me.txtIterationMaxTrans.TabIndex = 31
        Me.txtIterationMaxTrans.Tag = "txtIterationMaxTrans"
        Me.txtIterationMaxTrans.Text = "250"
        Me.txtIterationMaxTrans.Visible = False
        '
        'cmdCacheTransRptWrite
        '
        Me.cmdCacheTransRptWrite.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCacheTransRptWrite.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCacheTransRptWrite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCacheTransRptWrite.Location = New System.Drawing.Point(240, 128)
        Me.cmdCacheTransRptWrite.Name = "cmdCacheTransRptWrite"
        Me.cmdCacheTransRptWrite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCacheTransRptWrite.Size = New System.Drawing.Size(81, 49)
        Me.cmdCacheTransRptWrite.TabIndex = 30
        Me.cmdCacheTransRptWrite.Text = "Write Cache Trans File"
        Me.ToolTip1.SetToolTip(Me.cmdCacheTransRptWrite, "(For Testing Only)")
        Me.cmdCacheTransRptWrite.UseVisualStyleBackColor = False
        '
        'cmdCacheTransRtpLoadFromFile
        '
        Me.cmdCacheTransRtpLoadFromFile.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCacheTransRtpLoadFromFile.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCacheTransRtpLoadFromFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCacheTransRtpLoadFromFile.Location = New System.Drawing.Point(240, 72)
        Me.cmdCacheTransRtpLoadFromFile.Name = "cmdCacheTransRtpLoadFromFile"
        Me.cmdCacheTransRtpLoadFromFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCacheTransRtpLoadFromFile.Size = New System.Drawing.Size(81, 49)
        Me.cmdCacheTransRtpLoadFromFile.TabIndex = 29
        Me.cmdCacheTransRtpLoadFromFile.Text = "Load Cache Trans From File"
        Me.ToolTip1.SetToolTip(Me.cmdCacheTransRtpLoadFromFile, "(For Testing Only)")
        Me.cmdCacheTransRtpLoadFromFile.UseVisualStyleBackColor = False
        '
        'cmdCacheTransLoadFromQB
        '
        Me.cmdCacheTransLoadFromQB.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCacheTransLoadFromQB.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCacheTransLoadFromQB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCacheTransLoadFromQB.Location = New System.Drawing.Point(240, 32)
        Me.cmdCacheTransLoadFromQB.Name = "cmdCacheTransLoadFromQB"
        Me.cmdCacheTransLoadFromQB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCacheTransLoadFromQB.Size = New System.Drawing.Size(81, 41)
        Me.cmdCacheTransLoadFromQB.TabIndex = 28
        Me.cmdCacheTransLoadFromQB.Text = "Load Cache Trans From QuickBooks"
        Me.cmdCacheTransLoadFromQB.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(8, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(97, 25)
        Me.Label2.TabIndex = 39
        Me.Label2.Text = "Days back from Today"
        Me.ToolTip1.SetToolTip(Me.Label2, "Cache will be set from this many days back from today")
        '
        '_lbl_0
        '
        Me._lbl_0.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_0.Location = New System.Drawing.Point(8, 144)
        Me._lbl_0.Name = "_lbl_0"
        Me._lbl_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_0.Size = New System.Drawing.Size(89, 17)
        Me._lbl_0.TabIndex = 38
        Me._lbl_0.Text = "Iteration (0 = none)"
        Me._lbl_0.Visible = False
        '
        'txtIterationMax
        '
        Me.txtIterationMax.AcceptsReturn = True
        Me.txtIterationMax.BackColor = System.Drawing.SystemColors.Window
        Me.txtIterationMax.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIterationMax.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtIterationMax.Location = New System.Drawing.Point(400, 48)
        Me.txtIterationMax.MaxLength = 0
        Me.txtIterationMax.Name = "txtIterationMax"
        Me.txtIterationMax.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtIterationMax.Size = New System.Drawing.Size(57, 20)
        Me.txtIterationMax.TabIndex = 40
        Me.txtIterationMax.Tag = "txtIterationMax"
        Me.txtIterationMax.Text = "200"
        Me.ToolTip1.SetToolTip(Me.txtIterationMax, "Sets the Iteration Count  (Silver Edition or Better) ")
        '
        '_Frame2_4
        '
        Me._Frame2_4.BackColor = System.Drawing.SystemColors.Control
        Me._Frame2_4.Controls.Add(Me._optItemQuery_2)
        Me._Frame2_4.Controls.Add(Me._optItemQuery_1)
        Me._Frame2_4.Controls.Add(Me._optItemQuery_0)
        Me._Frame2_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Frame2_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame2_4.Location = New System.Drawing.Point(232, 16)
        Me._Frame2_4.Name = "_Frame2_4"
        Me._Frame2_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame2_4.Size = New System.Drawing.Size(145, 73)
        Me._Frame2_4.TabIndex = 23
        Me._Frame2_4.TabStop = False
        Me._Frame2_4.Text = "Item Lookup"
        Me.ToolTip1.SetToolTip(Me._Frame2_4, "(For Testing Only)")
        Me._Frame2_4.Visible = False
        '
        '_optItemQuery_2
        '
        Me._optItemQuery_2.AutoSize = True
        Me._optItemQuery_2.BackColor = System.Drawing.SystemColors.Control
        Me._optItemQuery_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optItemQuery_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optItemQuery_2.Location = New System.Drawing.Point(8, 48)
        Me._optItemQuery_2.Name = "_optItemQuery_2"
        Me._optItemQuery_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optItemQuery_2.Size = New System.Drawing.Size(126, 18)
        Me._optItemQuery_2.TabIndex = 26
        Me._optItemQuery_2.TabStop = True
        Me._optItemQuery_2.Tag = "optItemQuery"
        Me._optItemQuery_2.Text = "Item Query If Bypass"
        Me._optItemQuery_2.UseVisualStyleBackColor = False
        '
        '_optItemQuery_1
        '
        Me._optItemQuery_1.AutoSize = True
        Me._optItemQuery_1.BackColor = System.Drawing.SystemColors.Control
        Me._optItemQuery_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optItemQuery_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optItemQuery_1.Location = New System.Drawing.Point(8, 32)
        Me._optItemQuery_1.Name = "_optItemQuery_1"
        Me._optItemQuery_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optItemQuery_1.Size = New System.Drawing.Size(109, 18)
        Me._optItemQuery_1.TabIndex = 25
        Me._optItemQuery_1.TabStop = True
        Me._optItemQuery_1.Tag = "optItemQuery"
        Me._optItemQuery_1.Text = "Item Query Never"
        Me._optItemQuery_1.UseVisualStyleBackColor = False
        '
        '_optItemQuery_0
        '
        Me._optItemQuery_0.AutoSize = True
        Me._optItemQuery_0.BackColor = System.Drawing.SystemColors.Control
        Me._optItemQuery_0.Checked = True
        Me._optItemQuery_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optItemQuery_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optItemQuery_0.Location = New System.Drawing.Point(8, 16)
        Me._optItemQuery_0.Name = "_optItemQuery_0"
        Me._optItemQuery_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optItemQuery_0.Size = New System.Drawing.Size(117, 18)
        Me._optItemQuery_0.TabIndex = 24
        Me._optItemQuery_0.TabStop = True
        Me._optItemQuery_0.Tag = "optItemQuery"
        Me._optItemQuery_0.Text = "Item Query Always"
        Me._optItemQuery_0.UseVisualStyleBackColor = False
        '
        'chkBypassVendorQuery
        '
        Me.chkBypassVendorQuery.AutoSize = True
        Me.chkBypassVendorQuery.BackColor = System.Drawing.SystemColors.Control
        Me.chkBypassVendorQuery.Checked = True
        Me.chkBypassVendorQuery.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBypassVendorQuery.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBypassVendorQuery.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBypassVendorQuery.Location = New System.Drawing.Point(8, 48)
        Me.chkBypassVendorQuery.Name = "chkBypassVendorQuery"
        Me.chkBypassVendorQuery.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBypassVendorQuery.Size = New System.Drawing.Size(160, 18)
        Me.chkBypassVendorQuery.TabIndex = 22
        Me.chkBypassVendorQuery.Tag = "chkBypassVendorQuery"
        Me.chkBypassVendorQuery.Text = "Bypass Initial Vendor Query"
        Me.ToolTip1.SetToolTip(Me.chkBypassVendorQuery, "This will bypass the initial vendor query (For Testing Only)")
        Me.chkBypassVendorQuery.UseVisualStyleBackColor = False
        '
        'fraCache
        '
        Me.fraCache.BackColor = System.Drawing.SystemColors.Control
        Me.fraCache.Controls.Add(Me.txtCacheFN)
        Me.fraCache.Controls.Add(Me.chkCacheEnabled)
        Me.fraCache.Controls.Add(Me.chkCacheVendors)
        Me.fraCache.Controls.Add(Me.chkCacheCustomers)
        Me.fraCache.Controls.Add(Me.chkCacheItems)
        Me.fraCache.Controls.Add(Me.chkCacheDeltaQuery)
        Me.fraCache.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCache.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCache.Location = New System.Drawing.Point(8, 96)
        Me.fraCache.Name = "fraCache"
        Me.fraCache.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraCache.Size = New System.Drawing.Size(327, 95)
        Me.fraCache.TabIndex = 15
        Me.fraCache.TabStop = False
        Me.fraCache.Text = "Cashing"
        Me.ToolTip1.SetToolTip(Me.fraCache, "(For Testing Only)")
        '
        'txtCacheFN
        '
        Me.txtCacheFN.AcceptsReturn = True
        Me.txtCacheFN.BackColor = System.Drawing.SystemColors.Window
        Me.txtCacheFN.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCacheFN.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCacheFN.Location = New System.Drawing.Point(16, 48)
        Me.txtCacheFN.MaxLength = 0
        Me.txtCacheFN.Name = "txtCacheFN"
        Me.txtCacheFN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCacheFN.Size = New System.Drawing.Size(161, 20)
        Me.txtCacheFN.TabIndex = 21
        Me.txtCacheFN.Tag = "txtCacheFN"
        Me.txtCacheFN.Text = "LorveTorCache.Dat"
        '
        'chkCacheEnabled
        '
        Me.chkCacheEnabled.AutoSize = True
        Me.chkCacheEnabled.BackColor = System.Drawing.SystemColors.Control
        Me.chkCacheEnabled.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCacheEnabled.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCacheEnabled.Location = New System.Drawing.Point(16, 32)
        Me.chkCacheEnabled.Name = "chkCacheEnabled"
        Me.chkCacheEnabled.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCacheEnabled.Size = New System.Drawing.Size(140, 18)
        Me.chkCacheEnabled.TabIndex = 20
        Me.chkCacheEnabled.Tag = "chkCacheEnabled"
        Me.chkCacheEnabled.Text = "Caching Enabled (Lists)"
        Me.ToolTip1.SetToolTip(Me.chkCacheEnabled, "Uses a file instead of a QuickBooks Query to get intial lists for Customers, Vend" &
        "ors, and Items. (Gold Edition or Better) (For Testing Only)")
        Me.chkCacheEnabled.UseVisualStyleBackColor = False
        '
        'chkCacheVendors
        '
        Me.chkCacheVendors.AutoSize = True
        Me.chkCacheVendors.BackColor = System.Drawing.SystemColors.Control
        Me.chkCacheVendors.Checked = True
        Me.chkCacheVendors.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCacheVendors.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCacheVendors.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCacheVendors.Location = New System.Drawing.Point(192, 64)
        Me.chkCacheVendors.Name = "chkCacheVendors"
        Me.chkCacheVendors.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCacheVendors.Size = New System.Drawing.Size(101, 18)
        Me.chkCacheVendors.TabIndex = 19
        Me.chkCacheVendors.Tag = "chkCacheVendors"
        Me.chkCacheVendors.Text = "Cache Vendors"
        Me.ToolTip1.SetToolTip(Me.chkCacheVendors, "Cache Vendors")
        Me.chkCacheVendors.UseVisualStyleBackColor = False
        '
        'chkCacheCustomers
        '
        Me.chkCacheCustomers.AutoSize = True
        Me.chkCacheCustomers.BackColor = System.Drawing.SystemColors.Control
        Me.chkCacheCustomers.Checked = True
        Me.chkCacheCustomers.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCacheCustomers.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCacheCustomers.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCacheCustomers.Location = New System.Drawing.Point(192, 32)
        Me.chkCacheCustomers.Name = "chkCacheCustomers"
        Me.chkCacheCustomers.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCacheCustomers.Size = New System.Drawing.Size(112, 18)
        Me.chkCacheCustomers.TabIndex = 18
        Me.chkCacheCustomers.Tag = "chkCacheCustomers"
        Me.chkCacheCustomers.Text = "Cache Customers"
        Me.ToolTip1.SetToolTip(Me.chkCacheCustomers, "Cache Customers")
        Me.chkCacheCustomers.UseVisualStyleBackColor = False
        '
        'chkCacheItems
        '
        Me.chkCacheItems.AutoSize = True
        Me.chkCacheItems.BackColor = System.Drawing.SystemColors.Control
        Me.chkCacheItems.Checked = True
        Me.chkCacheItems.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCacheItems.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCacheItems.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCacheItems.Location = New System.Drawing.Point(192, 48)
        Me.chkCacheItems.Name = "chkCacheItems"
        Me.chkCacheItems.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCacheItems.Size = New System.Drawing.Size(85, 18)
        Me.chkCacheItems.TabIndex = 17
        Me.chkCacheItems.Tag = "chkCacheItems"
        Me.chkCacheItems.Text = "Cache Items"
        Me.ToolTip1.SetToolTip(Me.chkCacheItems, "Check Items")
        Me.chkCacheItems.UseVisualStyleBackColor = False
        '
        'chkCacheDeltaQuery
        '
        Me.chkCacheDeltaQuery.AutoSize = True
        Me.chkCacheDeltaQuery.BackColor = System.Drawing.SystemColors.Control
        Me.chkCacheDeltaQuery.Checked = True
        Me.chkCacheDeltaQuery.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCacheDeltaQuery.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCacheDeltaQuery.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCacheDeltaQuery.Location = New System.Drawing.Point(192, 16)
        Me.chkCacheDeltaQuery.Name = "chkCacheDeltaQuery"
        Me.chkCacheDeltaQuery.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCacheDeltaQuery.Size = New System.Drawing.Size(118, 18)
        Me.chkCacheDeltaQuery.TabIndex = 16
        Me.chkCacheDeltaQuery.Tag = "chkCacheDeltaQuery"
        Me.chkCacheDeltaQuery.Text = "Enable Delta Query"
        Me.ToolTip1.SetToolTip(Me.chkCacheDeltaQuery, "Query for additions after the cache file data")
        Me.chkCacheDeltaQuery.UseVisualStyleBackColor = False
        '
        'chkBypassItemQuery
        '
        Me.chkBypassItemQuery.AutoSize = True
        Me.chkBypassItemQuery.BackColor = System.Drawing.SystemColors.Control
        Me.chkBypassItemQuery.Checked = True
        Me.chkBypassItemQuery.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBypassItemQuery.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBypassItemQuery.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBypassItemQuery.Location = New System.Drawing.Point(8, 32)
        Me.chkBypassItemQuery.Name = "chkBypassItemQuery"
        Me.chkBypassItemQuery.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBypassItemQuery.Size = New System.Drawing.Size(150, 18)
        Me.chkBypassItemQuery.TabIndex = 8
        Me.chkBypassItemQuery.Tag = "chkBypassItemsQuery"
        Me.chkBypassItemQuery.Text = "Bypass Initial Items Query"
        Me.ToolTip1.SetToolTip(Me.chkBypassItemQuery, "This will bypass the initial Items query")
        Me.chkBypassItemQuery.UseVisualStyleBackColor = False
        '
        'chkBypassCustomerQuery
        '
        Me.chkBypassCustomerQuery.AutoSize = True
        Me.chkBypassCustomerQuery.BackColor = System.Drawing.SystemColors.Control
        Me.chkBypassCustomerQuery.Checked = True
        Me.chkBypassCustomerQuery.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBypassCustomerQuery.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBypassCustomerQuery.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBypassCustomerQuery.Location = New System.Drawing.Point(8, 16)
        Me.chkBypassCustomerQuery.Name = "chkBypassCustomerQuery"
        Me.chkBypassCustomerQuery.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBypassCustomerQuery.Size = New System.Drawing.Size(171, 18)
        Me.chkBypassCustomerQuery.TabIndex = 7
        Me.chkBypassCustomerQuery.Tag = "chkBypassCustomerQuery"
        Me.chkBypassCustomerQuery.Text = "Bypass Initial Customer Query"
        Me.ToolTip1.SetToolTip(Me.chkBypassCustomerQuery, "This will bypass the initial customer query")
        Me.chkBypassCustomerQuery.UseVisualStyleBackColor = False
        '
        '_lbl_57
        '
        Me._lbl_57.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_57.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_57.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_57.Location = New System.Drawing.Point(384, 16)
        Me._lbl_57.Name = "_lbl_57"
        Me._lbl_57.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_57.Size = New System.Drawing.Size(105, 33)
        Me._lbl_57.TabIndex = 9
        Me._lbl_57.Text = "Iteration (0 = none)  (Silver Edition or Better)"
        Me.ToolTip1.SetToolTip(Me._lbl_57, "Sets the Iteration Count (Silver Edition or Better) ")
        '
        'Frame0
        '
        Me.Frame0.BackColor = System.Drawing.SystemColors.Control
        Me.Frame0.Controls.Add(Me.chkDontLogAllCtls)
        Me.Frame0.Controls.Add(Me.txtDeleteDaysErrLog)
        Me.Frame0.Controls.Add(Me.txtDeleteDaysDebugErr)
        Me.Frame0.Controls.Add(Me._lbl_29)
        Me.Frame0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame0.Location = New System.Drawing.Point(16, 304)
        Me.Frame0.Name = "Frame0"
        Me.Frame0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame0.Size = New System.Drawing.Size(200, 116)
        Me.Frame0.TabIndex = 2
        Me.Frame0.TabStop = False
        Me.Frame0.Text = "Delete Files after these days"
        Me.ToolTip1.SetToolTip(Me.Frame0, "The files will be deleted after these number of days")
        '
        'chkDontLogAllCtls
        '
        Me.chkDontLogAllCtls.BackColor = System.Drawing.SystemColors.Control
        Me.chkDontLogAllCtls.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDontLogAllCtls.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDontLogAllCtls.Location = New System.Drawing.Point(6, 78)
        Me.chkDontLogAllCtls.Name = "chkDontLogAllCtls"
        Me.chkDontLogAllCtls.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDontLogAllCtls.Size = New System.Drawing.Size(113, 15)
        Me.chkDontLogAllCtls.TabIndex = 46
        Me.chkDontLogAllCtls.Tag = "chkDontLogAllCtls"
        Me.chkDontLogAllCtls.Text = "Don't Log All Ctls"
        Me.ToolTip1.SetToolTip(Me.chkDontLogAllCtls, "If checked debug control settings are NOT traced")
        Me.chkDontLogAllCtls.UseVisualStyleBackColor = False
        '
        'txtDeleteDaysErrLog
        '
        Me.txtDeleteDaysErrLog.AcceptsReturn = True
        Me.txtDeleteDaysErrLog.BackColor = System.Drawing.SystemColors.Window
        Me.txtDeleteDaysErrLog.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDeleteDaysErrLog.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDeleteDaysErrLog.Location = New System.Drawing.Point(64, 32)
        Me.txtDeleteDaysErrLog.MaxLength = 0
        Me.txtDeleteDaysErrLog.Name = "txtDeleteDaysErrLog"
        Me.txtDeleteDaysErrLog.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDeleteDaysErrLog.Size = New System.Drawing.Size(25, 20)
        Me.txtDeleteDaysErrLog.TabIndex = 4
        Me.txtDeleteDaysErrLog.Tag = "txtDeleteDaysErrLog"
        Me.txtDeleteDaysErrLog.Text = "40"
        Me.txtDeleteDaysErrLog.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtDeleteDaysDebugErr
        '
        Me.txtDeleteDaysDebugErr.AcceptsReturn = True
        Me.txtDeleteDaysDebugErr.BackColor = System.Drawing.SystemColors.Window
        Me.txtDeleteDaysDebugErr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDeleteDaysDebugErr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDeleteDaysDebugErr.Location = New System.Drawing.Point(24, 32)
        Me.txtDeleteDaysDebugErr.MaxLength = 0
        Me.txtDeleteDaysDebugErr.Name = "txtDeleteDaysDebugErr"
        Me.txtDeleteDaysDebugErr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDeleteDaysDebugErr.Size = New System.Drawing.Size(25, 20)
        Me.txtDeleteDaysDebugErr.TabIndex = 3
        Me.txtDeleteDaysDebugErr.Tag = "txtDeleteDaysDebugErr"
        Me.txtDeleteDaysDebugErr.Text = "40"
        Me.txtDeleteDaysDebugErr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_lbl_29
        '
        Me._lbl_29.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_29.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_29.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_29.Location = New System.Drawing.Point(16, 16)
        Me._lbl_29.Name = "_lbl_29"
        Me._lbl_29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_29.Size = New System.Drawing.Size(97, 17)
        Me._lbl_29.TabIndex = 5
        Me._lbl_29.Text = "  Debug   Err/Log"
        '
        'fraQBBugs
        '
        Me.fraQBBugs.Controls.Add(Me.chkQBBugChangeAmtsTaxIncluded)
        Me.fraQBBugs.Location = New System.Drawing.Point(448, 24)
        Me.fraQBBugs.Name = "fraQBBugs"
        Me.fraQBBugs.Size = New System.Drawing.Size(316, 153)
        Me.fraQBBugs.TabIndex = 60
        Me.fraQBBugs.TabStop = False
        Me.fraQBBugs.Text = "Corrections"
        Me.ToolTip1.SetToolTip(Me.fraQBBugs, "This area are options for QuickBooks Corrections (Bugs and Fixes)")
        '
        'chkQBBugChangeAmtsTaxIncluded
        '
        Me.chkQBBugChangeAmtsTaxIncluded.AutoSize = True
        Me.chkQBBugChangeAmtsTaxIncluded.Location = New System.Drawing.Point(16, 19)
        Me.chkQBBugChangeAmtsTaxIncluded.Name = "chkQBBugChangeAmtsTaxIncluded"
        Me.chkQBBugChangeAmtsTaxIncluded.Size = New System.Drawing.Size(246, 18)
        Me.chkQBBugChangeAmtsTaxIncluded.TabIndex = 0
        Me.chkQBBugChangeAmtsTaxIncluded.Tag = "chkQBBugChangeAmtsTaxIncluded"
        Me.chkQBBugChangeAmtsTaxIncluded.Text = "Change prices/amts for non-US IsTaxIncluded"
        Me.chkQBBugChangeAmtsTaxIncluded.UseVisualStyleBackColor = True
        '
        'chkTruncLeft
        '
        Me.chkTruncLeft.BackColor = System.Drawing.SystemColors.Control
        Me.chkTruncLeft.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTruncLeft.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTruncLeft.Location = New System.Drawing.Point(24, 281)
        Me.chkTruncLeft.Name = "chkTruncLeft"
        Me.chkTruncLeft.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkTruncLeft.Size = New System.Drawing.Size(137, 17)
        Me.chkTruncLeft.TabIndex = 59
        Me.chkTruncLeft.Tag = "chkTruncLeft"
        Me.chkTruncLeft.Text = "Trucate  on Left"
        Me.ToolTip1.SetToolTip(Me.chkTruncLeft, "If field is over max len in QuickBooks truncate on the left")
        Me.chkTruncLeft.UseVisualStyleBackColor = False
        '
        'chkClipboardDisabled
        '
        Me.chkClipboardDisabled.BackColor = System.Drawing.SystemColors.Control
        Me.chkClipboardDisabled.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkClipboardDisabled.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkClipboardDisabled.Location = New System.Drawing.Point(24, 352)
        Me.chkClipboardDisabled.Name = "chkClipboardDisabled"
        Me.chkClipboardDisabled.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkClipboardDisabled.Size = New System.Drawing.Size(121, 17)
        Me.chkClipboardDisabled.TabIndex = 55
        Me.chkClipboardDisabled.Tag = "chkClipboardDisabled"
        Me.chkClipboardDisabled.Text = "Clipboard Disabled"
        Me.ToolTip1.SetToolTip(Me.chkClipboardDisabled, "Turn off use of clipboard for saving names during import.  If you work while impo" &
        "rting this can disrupt the copying / pasting that you might do.")
        Me.chkClipboardDisabled.UseVisualStyleBackColor = False
        '
        'fraDateTime
        '
        Me.fraDateTime.BackColor = System.Drawing.SystemColors.Control
        Me.fraDateTime.Controls.Add(Me.txtLastDateTimeNowLessSecs)
        Me.fraDateTime.Controls.Add(Me._txtTimeDiff_1)
        Me.fraDateTime.Controls.Add(Me._txtTimeDiff_20)
        Me.fraDateTime.Controls.Add(Me._lbl_16)
        Me.fraDateTime.Controls.Add(Me._Label1_1)
        Me.fraDateTime.Controls.Add(Me._Label1_0)
        Me.fraDateTime.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDateTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDateTime.Location = New System.Drawing.Point(16, 24)
        Me.fraDateTime.Name = "fraDateTime"
        Me.fraDateTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraDateTime.Size = New System.Drawing.Size(209, 153)
        Me.fraDateTime.TabIndex = 46
        Me.fraDateTime.TabStop = False
        Me.fraDateTime.Text = "Date Time"
        Me.ToolTip1.SetToolTip(Me.fraDateTime, "(For Testing Only)")
        '
        'txtLastDateTimeNowLessSecs
        '
        Me.txtLastDateTimeNowLessSecs.AcceptsReturn = True
        Me.txtLastDateTimeNowLessSecs.BackColor = System.Drawing.SystemColors.Window
        Me.txtLastDateTimeNowLessSecs.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLastDateTimeNowLessSecs.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLastDateTimeNowLessSecs.Location = New System.Drawing.Point(104, 96)
        Me.txtLastDateTimeNowLessSecs.MaxLength = 0
        Me.txtLastDateTimeNowLessSecs.Name = "txtLastDateTimeNowLessSecs"
        Me.txtLastDateTimeNowLessSecs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLastDateTimeNowLessSecs.Size = New System.Drawing.Size(49, 20)
        Me.txtLastDateTimeNowLessSecs.TabIndex = 49
        Me.txtLastDateTimeNowLessSecs.Tag = "txtLastDateTimeNowLessSecs"
        Me.txtLastDateTimeNowLessSecs.Text = "2"
        '
        '_txtTimeDiff_1
        '
        Me._txtTimeDiff_1.AcceptsReturn = True
        Me._txtTimeDiff_1.BackColor = System.Drawing.SystemColors.Window
        Me._txtTimeDiff_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtTimeDiff_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtTimeDiff_1.Location = New System.Drawing.Point(16, 64)
        Me._txtTimeDiff_1.MaxLength = 0
        Me._txtTimeDiff_1.Name = "_txtTimeDiff_1"
        Me._txtTimeDiff_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtTimeDiff_1.Size = New System.Drawing.Size(33, 20)
        Me._txtTimeDiff_1.TabIndex = 48
        Me._txtTimeDiff_1.Tag = "txtTimeDiff"
        Me.ToolTip1.SetToolTip(Me._txtTimeDiff_1, "GMT Time Difference from local time")
        '
        '_txtTimeDiff_20
        '
        Me._txtTimeDiff_20.AcceptsReturn = True
        Me._txtTimeDiff_20.BackColor = System.Drawing.SystemColors.Window
        Me._txtTimeDiff_20.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtTimeDiff_20.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtTimeDiff_20.Location = New System.Drawing.Point(16, 32)
        Me._txtTimeDiff_20.MaxLength = 0
        Me._txtTimeDiff_20.Name = "_txtTimeDiff_20"
        Me._txtTimeDiff_20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtTimeDiff_20.Size = New System.Drawing.Size(33, 20)
        Me._txtTimeDiff_20.TabIndex = 47
        Me._txtTimeDiff_20.Tag = "txtTimeDiff"
        Me._txtTimeDiff_20.Text = "5"
        Me.ToolTip1.SetToolTip(Me._txtTimeDiff_20, "GMT Time Difference from local time")
        '
        '_lbl_16
        '
        Me._lbl_16.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_16.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_16.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_16.Location = New System.Drawing.Point(16, 88)
        Me._lbl_16.Name = "_lbl_16"
        Me._lbl_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_16.Size = New System.Drawing.Size(81, 33)
        Me._lbl_16.TabIndex = 52
        Me._lbl_16.Text = "Last Date Time less minutes ="
        '
        '_Label1_1
        '
        Me._Label1_1.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_1.Location = New System.Drawing.Point(64, 64)
        Me._Label1_1.Name = "_Label1_1"
        Me._Label1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_1.Size = New System.Drawing.Size(113, 17)
        Me._Label1_1.TabIndex = 51
        Me._Label1_1.Text = "Store Time Difference"
        '
        '_Label1_0
        '
        Me._Label1_0.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Label1_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_0.Location = New System.Drawing.Point(64, 32)
        Me._Label1_0.Name = "_Label1_0"
        Me._Label1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_0.Size = New System.Drawing.Size(113, 17)
        Me._Label1_0.TabIndex = 50
        Me._Label1_0.Text = "GMT Time Difference"
        '
        'cmdTest2
        '
        Me.cmdTest2.Cursor = System.Windows.Forms.Cursors.Cross
        Me.cmdTest2.Location = New System.Drawing.Point(355, 259)
        Me.cmdTest2.Name = "cmdTest2"
        Me.cmdTest2.Size = New System.Drawing.Size(100, 24)
        Me.cmdTest2.TabIndex = 42
        Me.cmdTest2.Text = "Test"
        Me.ToolTip1.SetToolTip(Me.cmdTest2, "(For Testing Only)")
        Me.cmdTest2.UseVisualStyleBackColor = True
        '
        'chkPutErrorFileInProgramFolder
        '
        Me.chkPutErrorFileInProgramFolder.AutoSize = True
        Me.chkPutErrorFileInProgramFolder.BackColor = System.Drawing.SystemColors.Control
        Me.chkPutErrorFileInProgramFolder.Checked = True
        Me.chkPutErrorFileInProgramFolder.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPutErrorFileInProgramFolder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPutErrorFileInProgramFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPutErrorFileInProgramFolder.Location = New System.Drawing.Point(6, 19)
        Me.chkPutErrorFileInProgramFolder.Name = "chkPutErrorFileInProgramFolder"
        Me.chkPutErrorFileInProgramFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPutErrorFileInProgramFolder.Size = New System.Drawing.Size(173, 18)
        Me.chkPutErrorFileInProgramFolder.TabIndex = 24
        Me.chkPutErrorFileInProgramFolder.Tag = "chkPutErrorFileInProgramFolder"
        Me.chkPutErrorFileInProgramFolder.Text = "Put Error File In Working Folder"
        Me.ToolTip1.SetToolTip(Me.chkPutErrorFileInProgramFolder, "If unchecked put it in the source folder")
        Me.chkPutErrorFileInProgramFolder.UseVisualStyleBackColor = False
        '
        'chkErrLogNoDateTime
        '
        Me.chkErrLogNoDateTime.AutoSize = True
        Me.chkErrLogNoDateTime.BackColor = System.Drawing.SystemColors.Control
        Me.chkErrLogNoDateTime.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkErrLogNoDateTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkErrLogNoDateTime.Location = New System.Drawing.Point(6, 88)
        Me.chkErrLogNoDateTime.Name = "chkErrLogNoDateTime"
        Me.chkErrLogNoDateTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkErrLogNoDateTime.Size = New System.Drawing.Size(129, 18)
        Me.chkErrLogNoDateTime.TabIndex = 26
        Me.chkErrLogNoDateTime.Tag = "chkErrLogNoDateTime"
        Me.chkErrLogNoDateTime.Text = "No Date Time in name"
        Me.ToolTip1.SetToolTip(Me.chkErrLogNoDateTime, "Do NOT put the date time in the error log file name")
        Me.chkErrLogNoDateTime.UseVisualStyleBackColor = False
        '
        'optErrLogPrefixWithIIFName
        '
        Me.optErrLogPrefixWithIIFName.AutoSize = True
        Me.optErrLogPrefixWithIIFName.Location = New System.Drawing.Point(6, 43)
        Me.optErrLogPrefixWithIIFName.Name = "optErrLogPrefixWithIIFName"
        Me.optErrLogPrefixWithIIFName.Size = New System.Drawing.Size(139, 18)
        Me.optErrLogPrefixWithIIFName.TabIndex = 27
        Me.optErrLogPrefixWithIIFName.Tag = "optErrLogPrefixWithIIFName"
        Me.optErrLogPrefixWithIIFName.Text = "Prefix with IIF File Name"
        Me.ToolTip1.SetToolTip(Me.optErrLogPrefixWithIIFName, "Prefix the Err Log with the IIF file Name")
        Me.optErrLogPrefixWithIIFName.UseVisualStyleBackColor = True
        '
        'optErrLogSuffixWithIIFName
        '
        Me.optErrLogSuffixWithIIFName.AutoSize = True
        Me.optErrLogSuffixWithIIFName.Checked = True
        Me.optErrLogSuffixWithIIFName.Location = New System.Drawing.Point(187, 43)
        Me.optErrLogSuffixWithIIFName.Name = "optErrLogSuffixWithIIFName"
        Me.optErrLogSuffixWithIIFName.Size = New System.Drawing.Size(57, 18)
        Me.optErrLogSuffixWithIIFName.TabIndex = 28
        Me.optErrLogSuffixWithIIFName.TabStop = True
        Me.optErrLogSuffixWithIIFName.Tag = "optErrLogSuffixWithIIFName"
        Me.optErrLogSuffixWithIIFName.Text = "Suffix "
        Me.ToolTip1.SetToolTip(Me.optErrLogSuffixWithIIFName, "Suffix the Err Log with the IIF Name before the date/time")
        Me.optErrLogSuffixWithIIFName.UseVisualStyleBackColor = True
        '
        'optErrLogPrefixSuffixNone
        '
        Me.optErrLogPrefixSuffixNone.AutoSize = True
        Me.optErrLogPrefixSuffixNone.Location = New System.Drawing.Point(6, 64)
        Me.optErrLogPrefixSuffixNone.Name = "optErrLogPrefixSuffixNone"
        Me.optErrLogPrefixSuffixNone.Size = New System.Drawing.Size(50, 18)
        Me.optErrLogPrefixSuffixNone.TabIndex = 29
        Me.optErrLogPrefixSuffixNone.Tag = "optErrLogPrefixSuffixNone"
        Me.optErrLogPrefixSuffixNone.Text = "None"
        Me.ToolTip1.SetToolTip(Me.optErrLogPrefixSuffixNone, "Do NOT prefix or suffix with IIF file name")
        Me.optErrLogPrefixSuffixNone.UseVisualStyleBackColor = True
        '
        'txtDebugLevel
        '
        Me.txtDebugLevel.AcceptsReturn = True
        Me.txtDebugLevel.BackColor = System.Drawing.SystemColors.Window
        Me.txtDebugLevel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDebugLevel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDebugLevel.Location = New System.Drawing.Point(482, 390)
        Me.txtDebugLevel.MaxLength = 0
        Me.txtDebugLevel.Name = "txtDebugLevel"
        Me.txtDebugLevel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDebugLevel.Size = New System.Drawing.Size(49, 20)
        Me.txtDebugLevel.TabIndex = 258
        Me.txtDebugLevel.Text = "5"
        Me.ToolTip1.SetToolTip(Me.txtDebugLevel, "(For testing Only)")
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(482, 374)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(73, 17)
        Me.Label13.TabIndex = 259
        Me.Label13.Text = "Debug Level"
        Me.ToolTip1.SetToolTip(Me.Label13, "(For testing Only)")
        '
        'chkDontUseScriptAutoAns
        '
        Me.chkDontUseScriptAutoAns.AutoSize = True
        Me.chkDontUseScriptAutoAns.BackColor = System.Drawing.SystemColors.Control
        Me.chkDontUseScriptAutoAns.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDontUseScriptAutoAns.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDontUseScriptAutoAns.Location = New System.Drawing.Point(22, 119)
        Me.chkDontUseScriptAutoAns.Name = "chkDontUseScriptAutoAns"
        Me.chkDontUseScriptAutoAns.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDontUseScriptAutoAns.Size = New System.Drawing.Size(201, 18)
        Me.chkDontUseScriptAutoAns.TabIndex = 80
        Me.chkDontUseScriptAutoAns.Tag = "chkDontUseScriptAutoAns"
        Me.chkDontUseScriptAutoAns.Text = "Don't Use Script Errors auto answer"
        Me.ToolTip1.SetToolTip(Me.chkDontUseScriptAutoAns, "Don't Use Script Errors auto answer")
        Me.chkDontUseScriptAutoAns.UseVisualStyleBackColor = False
        '
        'cboQBConnectScreenSecs
        '
        Me.cboQBConnectScreenSecs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboQBConnectScreenSecs.FormattingEnabled = True
        Me.cboQBConnectScreenSecs.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "15", "20", "25", "30"})
        Me.cboQBConnectScreenSecs.Location = New System.Drawing.Point(26, 287)
        Me.cboQBConnectScreenSecs.Name = "cboQBConnectScreenSecs"
        Me.cboQBConnectScreenSecs.Size = New System.Drawing.Size(46, 22)
        Me.cboQBConnectScreenSecs.TabIndex = 81
        Me.cboQBConnectScreenSecs.Tag = "cboQBConnectScreenSecs"
        Me.ToolTip1.SetToolTip(Me.cboQBConnectScreenSecs, "Number of seconds that the QuickBooks Online Connect screen seconds waits")
        '
        'chkQBOInvoiceBalance0BugExists
        '
        Me.chkQBOInvoiceBalance0BugExists.AutoSize = True
        Me.chkQBOInvoiceBalance0BugExists.Location = New System.Drawing.Point(32, 31)
        Me.chkQBOInvoiceBalance0BugExists.Name = "chkQBOInvoiceBalance0BugExists"
        Me.chkQBOInvoiceBalance0BugExists.Size = New System.Drawing.Size(286, 18)
        Me.chkQBOInvoiceBalance0BugExists.TabIndex = 0
        Me.chkQBOInvoiceBalance0BugExists.Text = "QuickBooks bug that Invoice Queries always return 0."
        Me.ToolTip1.SetToolTip(Me.chkQBOInvoiceBalance0BugExists, "QuickBooks bug that Invoice Queries always return 0.. Can't tell if paid or not.")
        Me.chkQBOInvoiceBalance0BugExists.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(542, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(207, 14)
        Me.Label4.TabIndex = 4
        Me.Label4.Tag = ""
        Me.Label4.Text = "Days to renew connection to QuickBooks"
        Me.ToolTip1.SetToolTip(Me.Label4, "The QuickBooks Connections expires every 6 months. The program automaticall renew" &
        "s this connection in the this days.")
        '
        'chkDontUseBillableQBOBug
        '
        Me.chkDontUseBillableQBOBug.AutoSize = True
        Me.chkDontUseBillableQBOBug.Location = New System.Drawing.Point(32, 159)
        Me.chkDontUseBillableQBOBug.Name = "chkDontUseBillableQBOBug"
        Me.chkDontUseBillableQBOBug.Size = New System.Drawing.Size(334, 18)
        Me.chkDontUseBillableQBOBug.TabIndex = 5
        Me.chkDontUseBillableQBOBug.Tag = "chkDontUseBillableQBOBug"
        Me.chkDontUseBillableQBOBug.Text = "Don't use BIllable - QuickBooks account must be marked Billable."
        Me.ToolTip1.SetToolTip(Me.chkDontUseBillableQBOBug, "QuickBooks bug  - Don't use Billable")
        Me.chkDontUseBillableQBOBug.UseVisualStyleBackColor = True
        '
        'chkDontCheckUpdates
        '
        Me.chkDontCheckUpdates.AutoSize = True
        Me.chkDontCheckUpdates.BackColor = System.Drawing.SystemColors.Control
        Me.chkDontCheckUpdates.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDontCheckUpdates.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDontCheckUpdates.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDontCheckUpdates.Location = New System.Drawing.Point(32, 235)
        Me.chkDontCheckUpdates.Name = "chkDontCheckUpdates"
        Me.chkDontCheckUpdates.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDontCheckUpdates.Size = New System.Drawing.Size(192, 18)
        Me.chkDontCheckUpdates.TabIndex = 392
        Me.chkDontCheckUpdates.Tag = "chkDontCheckUpdates"
        Me.chkDontCheckUpdates.Text = "Don't Check for Updates at startup"
        Me.ToolTip1.SetToolTip(Me.chkDontCheckUpdates, "Do not check for updates upon startup - needs internet access (For Testing Only)")
        Me.chkDontCheckUpdates.UseVisualStyleBackColor = False
        '
        'chkUseOldWebControlMethod
        '
        Me.chkUseOldWebControlMethod.AutoSize = True
        Me.chkUseOldWebControlMethod.BackColor = System.Drawing.SystemColors.Control
        Me.chkUseOldWebControlMethod.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkUseOldWebControlMethod.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUseOldWebControlMethod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUseOldWebControlMethod.Location = New System.Drawing.Point(316, 104)
        Me.chkUseOldWebControlMethod.Name = "chkUseOldWebControlMethod"
        Me.chkUseOldWebControlMethod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUseOldWebControlMethod.Size = New System.Drawing.Size(164, 18)
        Me.chkUseOldWebControlMethod.TabIndex = 397
        Me.chkUseOldWebControlMethod.Tag = "chkUseOldWebControlMethod"
        Me.chkUseOldWebControlMethod.Text = "Use Old Web Control Method"
        Me.ToolTip1.SetToolTip(Me.chkUseOldWebControlMethod, "Do not check for updates upon startup - needs internet access")
        Me.chkUseOldWebControlMethod.UseVisualStyleBackColor = False
        '
        'chkDontUseAST
        '
        Me.chkDontUseAST.AutoSize = True
        Me.chkDontUseAST.BackColor = System.Drawing.SystemColors.Control
        Me.chkDontUseAST.Checked = True
        Me.chkDontUseAST.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDontUseAST.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDontUseAST.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDontUseAST.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDontUseAST.Location = New System.Drawing.Point(32, 127)
        Me.chkDontUseAST.Name = "chkDontUseAST"
        Me.chkDontUseAST.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDontUseAST.Size = New System.Drawing.Size(219, 18)
        Me.chkDontUseAST.TabIndex = 398
        Me.chkDontUseAST.Tag = "chkDontUseAST"
        Me.chkDontUseAST.Text = "Don't Use the new Automated Sales Tax"
        Me.ToolTip1.SetToolTip(Me.chkDontUseAST, "Do not check for updates upon startup - needs internet access (For Testing Only)")
        Me.chkDontUseAST.UseVisualStyleBackColor = False
        '
        'nupQBLogoff
        '
        Me.nupQBLogoff.Location = New System.Drawing.Point(32, 374)
        Me.nupQBLogoff.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.nupQBLogoff.Name = "nupQBLogoff"
        Me.nupQBLogoff.Size = New System.Drawing.Size(60, 20)
        Me.nupQBLogoff.TabIndex = 400
        Me.nupQBLogoff.Tag = "nupQBLogoff"
        Me.ToolTip1.SetToolTip(Me.nupQBLogoff, "Idle minutes when you will be logoff on QuickBooks")
        Me.nupQBLogoff.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'chkDontDropDoIt
        '
        Me.chkDontDropDoIt.AutoSize = True
        Me.chkDontDropDoIt.Location = New System.Drawing.Point(38, 424)
        Me.chkDontDropDoIt.Name = "chkDontDropDoIt"
        Me.chkDontDropDoIt.Size = New System.Drawing.Size(301, 18)
        Me.chkDontDropDoIt.TabIndex = 404
        Me.chkDontDropDoIt.Tag = "chkDontDropDoIt"
        Me.chkDontDropDoIt.Text = "DON'T Import file Immediately when Dragging onto screen"
        Me.ToolTip1.SetToolTip(Me.chkDontDropDoIt, "Checking this will set the file to be imported but you must click on the import b" &
        "utton.  Your screen may be frozen if you have a large file.")
        Me.chkDontDropDoIt.UseVisualStyleBackColor = True
        '
        'nupOERefreshMax
        '
        Me.nupOERefreshMax.Location = New System.Drawing.Point(343, 374)
        Me.nupOERefreshMax.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.nupOERefreshMax.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nupOERefreshMax.Name = "nupOERefreshMax"
        Me.nupOERefreshMax.Size = New System.Drawing.Size(60, 20)
        Me.nupOERefreshMax.TabIndex = 411
        Me.nupOERefreshMax.Tag = "nupOERefreshMax"
        Me.ToolTip1.SetToolTip(Me.nupOERefreshMax, "Refreshes after this number of minutes when running (For Testing Only)")
        Me.nupOERefreshMax.Value = New Decimal(New Integer() {25, 0, 0, 0})
        '
        'chkKeepQuickBooksOnlineConnectionAlive
        '
        Me.chkKeepQuickBooksOnlineConnectionAlive.AutoSize = True
        Me.chkKeepQuickBooksOnlineConnectionAlive.Location = New System.Drawing.Point(343, 338)
        Me.chkKeepQuickBooksOnlineConnectionAlive.Name = "chkKeepQuickBooksOnlineConnectionAlive"
        Me.chkKeepQuickBooksOnlineConnectionAlive.Size = New System.Drawing.Size(227, 18)
        Me.chkKeepQuickBooksOnlineConnectionAlive.TabIndex = 413
        Me.chkKeepQuickBooksOnlineConnectionAlive.Tag = "chkKeepQuickBooksOnlineConnectionAlive"
        Me.chkKeepQuickBooksOnlineConnectionAlive.Text = "Keep QuickBooks Online Connection Alive"
        Me.ToolTip1.SetToolTip(Me.chkKeepQuickBooksOnlineConnectionAlive, "(For Testing Only)")
        Me.chkKeepQuickBooksOnlineConnectionAlive.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(342, 359)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(266, 14)
        Me.Label11.TabIndex = 412
        Me.Label11.Tag = ""
        Me.Label11.Text = "Refreshes after this number of minutes when running"
        Me.ToolTip1.SetToolTip(Me.Label11, "(For Testing Only)")
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.cmdClose.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(927, 46)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(81, 49)
        Me.cmdClose.TabIndex = 12
        Me.cmdClose.Text = "Close (Save Settings)"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'cmdReturn
        '
        Me.cmdReturn.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.cmdReturn.CausesValidation = False
        Me.cmdReturn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReturn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReturn.Location = New System.Drawing.Point(927, 126)
        Me.cmdReturn.Name = "cmdReturn"
        Me.cmdReturn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReturn.Size = New System.Drawing.Size(81, 65)
        Me.cmdReturn.TabIndex = 11
        Me.cmdReturn.Text = "Return (Don't save Settings)"
        Me.cmdReturn.UseVisualStyleBackColor = False
        '
        'cmdSaveSettings
        '
        Me.cmdSaveSettings.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.cmdSaveSettings.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveSettings.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSaveSettings.Location = New System.Drawing.Point(927, 238)
        Me.cmdSaveSettings.Name = "cmdSaveSettings"
        Me.cmdSaveSettings.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSaveSettings.Size = New System.Drawing.Size(81, 41)
        Me.cmdSaveSettings.TabIndex = 10
        Me.cmdSaveSettings.Text = "Save Settings"
        Me.cmdSaveSettings.UseVisualStyleBackColor = False
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage2)
        Me.SSTab1.Controls.Add(Me.TabPage1)
        Me.SSTab1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(42, 18)
        Me.SSTab1.Location = New System.Drawing.Point(16, 24)
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 1
        Me.SSTab1.Size = New System.Drawing.Size(909, 489)
        Me.SSTab1.TabIndex = 0
        '
        '_SSTab1_TabPage0
        '
        Me._SSTab1_TabPage0.Controls.Add(Me._fraBase_0)
        Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
        Me._SSTab1_TabPage0.Size = New System.Drawing.Size(901, 463)
        Me._SSTab1_TabPage0.TabIndex = 0
        Me._SSTab1_TabPage0.Text = "Performance"
        '
        '_fraBase_0
        '
        Me._fraBase_0.BackColor = System.Drawing.SystemColors.Control
        Me._fraBase_0.Controls.Add(Me.GroupBox2)
        Me._fraBase_0.Controls.Add(Me.txtDebugErrMaxRetrySec)
        Me._fraBase_0.Controls.Add(Me.Label7)
        Me._fraBase_0.Controls.Add(Me.txtDebugErrMaxRetryPer)
        Me._fraBase_0.Controls.Add(Me.Label8)
        Me._fraBase_0.Controls.Add(Me.txtDebugLevel)
        Me._fraBase_0.Controls.Add(Me.Label13)
        Me._fraBase_0.Controls.Add(Me.grpErrLog)
        Me._fraBase_0.Controls.Add(Me.grpMisc)
        Me._fraBase_0.Controls.Add(Me.cmdTest2)
        Me._fraBase_0.Controls.Add(Me.chkSkipIncludeRet)
        Me._fraBase_0.Controls.Add(Me.fraCacheTrans)
        Me._fraBase_0.Controls.Add(Me.fraPerformanceLists)
        Me._fraBase_0.Controls.Add(Me.Frame0)
        Me._fraBase_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraBase_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraBase_0.Location = New System.Drawing.Point(3, 6)
        Me._fraBase_0.Name = "_fraBase_0"
        Me._fraBase_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraBase_0.Size = New System.Drawing.Size(872, 457)
        Me._fraBase_0.TabIndex = 1
        Me._fraBase_0.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me._nupLookBackDays_0)
        Me.GroupBox2.Location = New System.Drawing.Point(17, 237)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(157, 61)
        Me.GroupBox2.TabIndex = 41
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Query Lookback days"
        '
        '_nupLookBackDays_0
        '
        Me._nupLookBackDays_0.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me._nupLookBackDays_0.Location = New System.Drawing.Point(99, 19)
        Me._nupLookBackDays_0.Maximum = New Decimal(New Integer() {370, 0, 0, 0})
        Me._nupLookBackDays_0.Name = "_nupLookBackDays_0"
        Me._nupLookBackDays_0.Size = New System.Drawing.Size(41, 20)
        Me._nupLookBackDays_0.TabIndex = 0
        Me._nupLookBackDays_0.Tag = "nupLookBackDays"
        Me._nupLookBackDays_0.Value = New Decimal(New Integer() {40, 0, 0, 0})
        '
        'txtDebugErrMaxRetrySec
        '
        Me.txtDebugErrMaxRetrySec.AcceptsReturn = True
        Me.txtDebugErrMaxRetrySec.BackColor = System.Drawing.SystemColors.Window
        Me.txtDebugErrMaxRetrySec.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDebugErrMaxRetrySec.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDebugErrMaxRetrySec.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDebugErrMaxRetrySec.Location = New System.Drawing.Point(716, 401)
        Me.txtDebugErrMaxRetrySec.MaxLength = 0
        Me.txtDebugErrMaxRetrySec.Name = "txtDebugErrMaxRetrySec"
        Me.txtDebugErrMaxRetrySec.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDebugErrMaxRetrySec.Size = New System.Drawing.Size(25, 20)
        Me.txtDebugErrMaxRetrySec.TabIndex = 262
        Me.txtDebugErrMaxRetrySec.Tag = "txtDebugErrMaxRetrySec"
        Me.txtDebugErrMaxRetrySec.Text = "1"
        Me.txtDebugErrMaxRetrySec.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(593, 404)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(142, 28)
        Me.Label7.TabIndex = 263
        Me.Label7.Text = "Debug File Base " & Global.Microsoft.VisualBasic.vbCrLf & "Time x retry per occurrance"
        '
        'txtDebugErrMaxRetryPer
        '
        Me.txtDebugErrMaxRetryPer.AcceptsReturn = True
        Me.txtDebugErrMaxRetryPer.BackColor = System.Drawing.SystemColors.Window
        Me.txtDebugErrMaxRetryPer.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDebugErrMaxRetryPer.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDebugErrMaxRetryPer.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDebugErrMaxRetryPer.Location = New System.Drawing.Point(716, 364)
        Me.txtDebugErrMaxRetryPer.MaxLength = 0
        Me.txtDebugErrMaxRetryPer.Name = "txtDebugErrMaxRetryPer"
        Me.txtDebugErrMaxRetryPer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDebugErrMaxRetryPer.Size = New System.Drawing.Size(25, 20)
        Me.txtDebugErrMaxRetryPer.TabIndex = 260
        Me.txtDebugErrMaxRetryPer.Tag = "txtDebugErrMaxRetryPer"
        Me.txtDebugErrMaxRetryPer.Text = "5"
        Me.txtDebugErrMaxRetryPer.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(593, 367)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(120, 28)
        Me.Label8.TabIndex = 261
        Me.Label8.Text = "Debug File Max Retries " & Global.Microsoft.VisualBasic.vbCrLf & "Per Occurrance"
        '
        'grpErrLog
        '
        Me.grpErrLog.Controls.Add(Me.optErrLogPrefixSuffixNone)
        Me.grpErrLog.Controls.Add(Me.optErrLogSuffixWithIIFName)
        Me.grpErrLog.Controls.Add(Me.optErrLogPrefixWithIIFName)
        Me.grpErrLog.Controls.Add(Me.chkErrLogNoDateTime)
        Me.grpErrLog.Controls.Add(Me.chkPutErrorFileInProgramFolder)
        Me.grpErrLog.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpErrLog.Location = New System.Drawing.Point(216, 304)
        Me.grpErrLog.Name = "grpErrLog"
        Me.grpErrLog.Size = New System.Drawing.Size(260, 116)
        Me.grpErrLog.TabIndex = 257
        Me.grpErrLog.TabStop = False
        Me.grpErrLog.Text = "Error/Transaction Log"
        '
        'grpMisc
        '
        Me.grpMisc.Controls.Add(Me.lstOptMisc)
        Me.grpMisc.Location = New System.Drawing.Point(482, 257)
        Me.grpMisc.Name = "grpMisc"
        Me.grpMisc.Size = New System.Drawing.Size(397, 107)
        Me.grpMisc.TabIndex = 43
        Me.grpMisc.TabStop = False
        Me.grpMisc.Text = "Misc"
        Me.grpMisc.Visible = False
        '
        'lstOptMisc
        '
        Me.lstOptMisc.CheckOnClick = True
        Me.lstOptMisc.FormattingEnabled = True
        Me.lstOptMisc.Items.AddRange(New Object() {"On Credit / Invoice Posting do 1 at a time", "Use Receive Payment to Post Invoice Credits"})
        Me.lstOptMisc.Location = New System.Drawing.Point(25, 18)
        Me.lstOptMisc.Name = "lstOptMisc"
        Me.lstOptMisc.Size = New System.Drawing.Size(317, 34)
        Me.lstOptMisc.TabIndex = 0
        Me.lstOptMisc.Tag = "lstOptMisc"
        '
        'chkSkipIncludeRet
        '
        Me.chkSkipIncludeRet.BackColor = System.Drawing.SystemColors.Control
        Me.chkSkipIncludeRet.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSkipIncludeRet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSkipIncludeRet.Location = New System.Drawing.Point(216, 264)
        Me.chkSkipIncludeRet.Name = "chkSkipIncludeRet"
        Me.chkSkipIncludeRet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSkipIncludeRet.Size = New System.Drawing.Size(153, 17)
        Me.chkSkipIncludeRet.TabIndex = 41
        Me.chkSkipIncludeRet.Tag = "chkSkipIncludeRet"
        Me.chkSkipIncludeRet.Text = "chkSkipIncludeRet"
        Me.chkSkipIncludeRet.UseVisualStyleBackColor = False
        '
        'fraPerformanceLists
        '
        Me.fraPerformanceLists.BackColor = System.Drawing.SystemColors.Control
        Me.fraPerformanceLists.Controls.Add(Me.txtIterationMax)
        Me.fraPerformanceLists.Controls.Add(Me._Frame2_4)
        Me.fraPerformanceLists.Controls.Add(Me.chkBypassVendorQuery)
        Me.fraPerformanceLists.Controls.Add(Me.fraCache)
        Me.fraPerformanceLists.Controls.Add(Me.chkBypassItemQuery)
        Me.fraPerformanceLists.Controls.Add(Me.chkBypassCustomerQuery)
        Me.fraPerformanceLists.Controls.Add(Me._lbl_57)
        Me.fraPerformanceLists.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPerformanceLists.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPerformanceLists.Location = New System.Drawing.Point(16, 16)
        Me.fraPerformanceLists.Name = "fraPerformanceLists"
        Me.fraPerformanceLists.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraPerformanceLists.Size = New System.Drawing.Size(486, 177)
        Me.fraPerformanceLists.TabIndex = 6
        Me.fraPerformanceLists.TabStop = False
        Me.fraPerformanceLists.Text = "Performance Features"
        '
        '_SSTab1_TabPage1
        '
        Me._SSTab1_TabPage1.Controls.Add(Me._fraBase_1)
        Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
        Me._SSTab1_TabPage1.Size = New System.Drawing.Size(901, 463)
        Me._SSTab1_TabPage1.TabIndex = 1
        Me._SSTab1_TabPage1.Text = "Other"
        '
        '_fraBase_1
        '
        Me._fraBase_1.BackColor = System.Drawing.SystemColors.Control
        Me._fraBase_1.Controls.Add(Me.chkFixEmbeddedNL)
        Me._fraBase_1.Controls.Add(Me.Label1)
        Me._fraBase_1.Controls.Add(Me.cboQBConnectScreenSecs)
        Me._fraBase_1.Controls.Add(Me.chkDontUseScriptAutoAns)
        Me._fraBase_1.Controls.Add(Me.chkDontReadAll)
        Me._fraBase_1.Controls.Add(Me.chkDontConvertPgmChars)
        Me._fraBase_1.Controls.Add(Me.chkDoRounding)
        Me._fraBase_1.Controls.Add(Me.txtFormatAmt)
        Me._fraBase_1.Controls.Add(Me.txtFormatCost)
        Me._fraBase_1.Controls.Add(Me.txtFormatPrice)
        Me._fraBase_1.Controls.Add(Me.txtQBOETimeTrackHasBeenBilled)
        Me._fraBase_1.Controls.Add(Me._lbl_2)
        Me._fraBase_1.Controls.Add(Me._lbl_1)
        Me._fraBase_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraBase_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraBase_1.Location = New System.Drawing.Point(16, 40)
        Me._fraBase_1.Name = "_fraBase_1"
        Me._fraBase_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraBase_1.Size = New System.Drawing.Size(849, 377)
        Me._fraBase_1.TabIndex = 42
        Me._fraBase_1.TabStop = False
        '
        'chkFixEmbeddedNL
        '
        Me.chkFixEmbeddedNL.AutoSize = True
        Me.chkFixEmbeddedNL.Location = New System.Drawing.Point(22, 232)
        Me.chkFixEmbeddedNL.Name = "chkFixEmbeddedNL"
        Me.chkFixEmbeddedNL.Size = New System.Drawing.Size(212, 18)
        Me.chkFixEmbeddedNL.TabIndex = 83
        Me.chkFixEmbeddedNL.Tag = "chkFixEmbeddedNL"
        Me.chkFixEmbeddedNL.Text = "Try to fix file if embedded NL, CR or LF"
        Me.chkFixEmbeddedNL.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(19, 270)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(325, 14)
        Me.Label1.TabIndex = 82
        Me.Label1.Text = "Seconds to keep QuickBooks Online Connect screen up at startup"
        '
        'chkDontReadAll
        '
        Me.chkDontReadAll.AutoSize = True
        Me.chkDontReadAll.Location = New System.Drawing.Point(22, 193)
        Me.chkDontReadAll.Name = "chkDontReadAll"
        Me.chkDontReadAll.Size = New System.Drawing.Size(90, 18)
        Me.chkDontReadAll.TabIndex = 51
        Me.chkDontReadAll.Tag = "chkDontReadAll"
        Me.chkDontReadAll.Text = "Dont Read All"
        Me.chkDontReadAll.UseVisualStyleBackColor = True
        '
        'chkDontConvertPgmChars
        '
        Me.chkDontConvertPgmChars.AutoSize = True
        Me.chkDontConvertPgmChars.Location = New System.Drawing.Point(22, 153)
        Me.chkDontConvertPgmChars.Name = "chkDontConvertPgmChars"
        Me.chkDontConvertPgmChars.Size = New System.Drawing.Size(207, 18)
        Me.chkDontConvertPgmChars.TabIndex = 50
        Me.chkDontConvertPgmChars.Tag = "chkDontConvertPgmChars"
        Me.chkDontConvertPgmChars.Text = "Don't Convert Control Chars \n, \t, \r, \l"
        Me.chkDontConvertPgmChars.UseVisualStyleBackColor = True
        '
        'chkDoRounding
        '
        Me.chkDoRounding.BackColor = System.Drawing.SystemColors.Control
        Me.chkDoRounding.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDoRounding.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoRounding.Location = New System.Drawing.Point(22, 72)
        Me.chkDoRounding.Name = "chkDoRounding"
        Me.chkDoRounding.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoRounding.Size = New System.Drawing.Size(105, 17)
        Me.chkDoRounding.TabIndex = 49
        Me.chkDoRounding.Tag = "chkDoRounding"
        Me.chkDoRounding.Text = "Do Rounding"
        Me.chkDoRounding.UseVisualStyleBackColor = False
        '
        'txtFormatAmt
        '
        Me.txtFormatAmt.AcceptsReturn = True
        Me.txtFormatAmt.BackColor = System.Drawing.SystemColors.Window
        Me.txtFormatAmt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFormatAmt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFormatAmt.Location = New System.Drawing.Point(406, 72)
        Me.txtFormatAmt.MaxLength = 0
        Me.txtFormatAmt.Name = "txtFormatAmt"
        Me.txtFormatAmt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFormatAmt.Size = New System.Drawing.Size(113, 20)
        Me.txtFormatAmt.TabIndex = 47
        Me.txtFormatAmt.Tag = "txtFormatAmt"
        Me.txtFormatAmt.Text = "#.00"
        '
        'txtFormatCost
        '
        Me.txtFormatCost.AcceptsReturn = True
        Me.txtFormatCost.BackColor = System.Drawing.SystemColors.Window
        Me.txtFormatCost.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFormatCost.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFormatCost.Location = New System.Drawing.Point(270, 72)
        Me.txtFormatCost.MaxLength = 0
        Me.txtFormatCost.Name = "txtFormatCost"
        Me.txtFormatCost.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFormatCost.Size = New System.Drawing.Size(113, 20)
        Me.txtFormatCost.TabIndex = 46
        Me.txtFormatCost.Tag = "txtFormatCost"
        Me.txtFormatCost.Text = "#.00###"
        '
        'txtFormatPrice
        '
        Me.txtFormatPrice.AcceptsReturn = True
        Me.txtFormatPrice.BackColor = System.Drawing.SystemColors.Window
        Me.txtFormatPrice.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFormatPrice.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFormatPrice.Location = New System.Drawing.Point(142, 72)
        Me.txtFormatPrice.MaxLength = 0
        Me.txtFormatPrice.Name = "txtFormatPrice"
        Me.txtFormatPrice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFormatPrice.Size = New System.Drawing.Size(113, 20)
        Me.txtFormatPrice.TabIndex = 45
        Me.txtFormatPrice.Tag = "txtFormatPrice"
        Me.txtFormatPrice.Text = "#.00###"
        '
        'txtQBOETimeTrackHasBeenBilled
        '
        Me.txtQBOETimeTrackHasBeenBilled.AcceptsReturn = True
        Me.txtQBOETimeTrackHasBeenBilled.BackColor = System.Drawing.SystemColors.Window
        Me.txtQBOETimeTrackHasBeenBilled.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQBOETimeTrackHasBeenBilled.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtQBOETimeTrackHasBeenBilled.Location = New System.Drawing.Point(182, 0)
        Me.txtQBOETimeTrackHasBeenBilled.MaxLength = 0
        Me.txtQBOETimeTrackHasBeenBilled.Name = "txtQBOETimeTrackHasBeenBilled"
        Me.txtQBOETimeTrackHasBeenBilled.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtQBOETimeTrackHasBeenBilled.Size = New System.Drawing.Size(25, 20)
        Me.txtQBOETimeTrackHasBeenBilled.TabIndex = 43
        Me.txtQBOETimeTrackHasBeenBilled.Tag = "txtQBOETimeTrackHasBeenBilled"
        Me.txtQBOETimeTrackHasBeenBilled.Text = "1"
        '
        '_lbl_2
        '
        Me._lbl_2.AutoSize = True
        Me._lbl_2.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_2.Location = New System.Drawing.Point(30, 48)
        Me._lbl_2.Name = "_lbl_2"
        Me._lbl_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_2.Size = New System.Drawing.Size(425, 14)
        Me._lbl_2.TabIndex = 48
        Me._lbl_2.Text = "Rounding Format           Price                                   Cost                                       Amount"
        '
        '_lbl_1
        '
        Me._lbl_1.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_1.Location = New System.Drawing.Point(6, 0)
        Me._lbl_1.Name = "_lbl_1"
        Me._lbl_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_1.Size = New System.Drawing.Size(169, 17)
        Me._lbl_1.TabIndex = 44
        Me._lbl_1.Text = "TimeTrack HasBeenBilled="
        '
        '_SSTab1_TabPage2
        '
        Me._SSTab1_TabPage2.Controls.Add(Me.GroupBox1)
        Me._SSTab1_TabPage2.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage2.Name = "_SSTab1_TabPage2"
        Me._SSTab1_TabPage2.Size = New System.Drawing.Size(901, 463)
        Me._SSTab1_TabPage2.TabIndex = 2
        Me._SSTab1_TabPage2.Text = "Tab 2"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.fraQBBugs)
        Me.GroupBox1.Controls.Add(Me.chkTruncLeft)
        Me.GroupBox1.Controls.Add(Me.chkUseExcelForCSV)
        Me.GroupBox1.Controls.Add(Me.chkExcelOpenFileNotOpenSheet)
        Me.GroupBox1.Controls.Add(Me.chkClipboardDisabled)
        Me.GroupBox1.Controls.Add(Me.fraDateTime)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(801, 409)
        Me.GroupBox1.TabIndex = 46
        Me.GroupBox1.TabStop = False
        '
        'chkUseExcelForCSV
        '
        Me.chkUseExcelForCSV.BackColor = System.Drawing.SystemColors.Control
        Me.chkUseExcelForCSV.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUseExcelForCSV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUseExcelForCSV.Location = New System.Drawing.Point(24, 304)
        Me.chkUseExcelForCSV.Name = "chkUseExcelForCSV"
        Me.chkUseExcelForCSV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUseExcelForCSV.Size = New System.Drawing.Size(145, 17)
        Me.chkUseExcelForCSV.TabIndex = 57
        Me.chkUseExcelForCSV.Tag = "chkUseExcelForCSV"
        Me.chkUseExcelForCSV.Text = "Use Excel For CSV files"
        Me.chkUseExcelForCSV.UseVisualStyleBackColor = False
        '
        'chkExcelOpenFileNotOpenSheet
        '
        Me.chkExcelOpenFileNotOpenSheet.BackColor = System.Drawing.SystemColors.Control
        Me.chkExcelOpenFileNotOpenSheet.Checked = True
        Me.chkExcelOpenFileNotOpenSheet.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExcelOpenFileNotOpenSheet.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExcelOpenFileNotOpenSheet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExcelOpenFileNotOpenSheet.Location = New System.Drawing.Point(24, 320)
        Me.chkExcelOpenFileNotOpenSheet.Name = "chkExcelOpenFileNotOpenSheet"
        Me.chkExcelOpenFileNotOpenSheet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkExcelOpenFileNotOpenSheet.Size = New System.Drawing.Size(201, 17)
        Me.chkExcelOpenFileNotOpenSheet.TabIndex = 56
        Me.chkExcelOpenFileNotOpenSheet.Tag = "chkExcelOpenFileNotOpenSheet"
        Me.chkExcelOpenFileNotOpenSheet.Text = "Excel Open File Not Open Sheet"
        Me.chkExcelOpenFileNotOpenSheet.UseVisualStyleBackColor = False
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.chkKeepQuickBooksOnlineConnectionAlive)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.nupOERefreshMax)
        Me.TabPage1.Controls.Add(Me.chkDontDropDoIt)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.cboFileNameDoneDays)
        Me.TabPage1.Controls.Add(Me.chkMarkDoneInActive)
        Me.TabPage1.Controls.Add(Me.nupQBLogoff)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.chkDontUseAST)
        Me.TabPage1.Controls.Add(Me.chkUseOldWebControlMethod)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.txtQBOIEVer)
        Me.TabPage1.Controls.Add(Me.txtWordingPriceDecimals)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.chkDontCheckUpdates)
        Me.TabPage1.Controls.Add(Me.chkDontUseBillableQBOBug)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.cboExpirationDaysReset)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.txtQBContextMinorVersion)
        Me.TabPage1.Controls.Add(Me.chkQBOInvoiceBalance0BugExists)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(901, 463)
        Me.TabPage1.TabIndex = 3
        Me.TabPage1.Text = "Environment"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(223, 185)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(191, 14)
        Me.Label10.TabIndex = 403
        Me.Label10.Text = "Days to keep File Name Done Records"
        '
        'cboFileNameDoneDays
        '
        Me.cboFileNameDoneDays.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFileNameDoneDays.FormattingEnabled = True
        Me.cboFileNameDoneDays.Items.AddRange(New Object() {"5", "10", "30", "60", "90", "120", "190", "365"})
        Me.cboFileNameDoneDays.Location = New System.Drawing.Point(226, 202)
        Me.cboFileNameDoneDays.Name = "cboFileNameDoneDays"
        Me.cboFileNameDoneDays.Size = New System.Drawing.Size(67, 22)
        Me.cboFileNameDoneDays.TabIndex = 402
        Me.cboFileNameDoneDays.Tag = "cboFileNameDoneDays"
        '
        'chkMarkDoneInActive
        '
        Me.chkMarkDoneInActive.AutoSize = True
        Me.chkMarkDoneInActive.Location = New System.Drawing.Point(32, 192)
        Me.chkMarkDoneInActive.Name = "chkMarkDoneInActive"
        Me.chkMarkDoneInActive.Size = New System.Drawing.Size(110, 18)
        Me.chkMarkDoneInActive.TabIndex = 401
        Me.chkMarkDoneInActive.Tag = "chkMarkDoneInActive"
        Me.chkMarkDoneInActive.Text = "File Done Inactive"
        Me.chkMarkDoneInActive.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(29, 357)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(244, 14)
        Me.Label9.TabIndex = 399
        Me.Label9.Text = "QuickBooks Idle Logoff minutes (max 30 Minutes)"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(223, 85)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(95, 14)
        Me.Label6.TabIndex = 396
        Me.Label6.Text = "QuickBooks IE Ver"
        Me.Label6.Visible = False
        '
        'txtQBOIEVer
        '
        Me.txtQBOIEVer.Location = New System.Drawing.Point(226, 102)
        Me.txtQBOIEVer.Name = "txtQBOIEVer"
        Me.txtQBOIEVer.Size = New System.Drawing.Size(47, 20)
        Me.txtQBOIEVer.TabIndex = 395
        Me.txtQBOIEVer.Tag = "txtQBOIEVer"
        Me.txtQBOIEVer.Text = "11000"
        Me.txtQBOIEVer.Visible = False
        '
        'txtWordingPriceDecimals
        '
        Me.txtWordingPriceDecimals.Location = New System.Drawing.Point(32, 307)
        Me.txtWordingPriceDecimals.Name = "txtWordingPriceDecimals"
        Me.txtWordingPriceDecimals.Size = New System.Drawing.Size(33, 20)
        Me.txtWordingPriceDecimals.TabIndex = 394
        Me.txtWordingPriceDecimals.Tag = "txtWordingPriceDecimals"
        Me.txtWordingPriceDecimals.Text = "5"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(29, 290)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(177, 14)
        Me.Label5.TabIndex = 393
        Me.Label5.Text = "Price/Cost max number of Decimals"
        '
        'cboExpirationDaysReset
        '
        Me.cboExpirationDaysReset.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExpirationDaysReset.FormattingEnabled = True
        Me.cboExpirationDaysReset.Items.AddRange(New Object() {"30", "20", "15", "5"})
        Me.cboExpirationDaysReset.Location = New System.Drawing.Point(545, 100)
        Me.cboExpirationDaysReset.Name = "cboExpirationDaysReset"
        Me.cboExpirationDaysReset.Size = New System.Drawing.Size(107, 22)
        Me.cboExpirationDaysReset.TabIndex = 3
        Me.cboExpirationDaysReset.Tag = "cboExpirationDaysReset"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(29, 85)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(151, 14)
        Me.Label3.TabIndex = 2
        Me.Label3.Tag = ""
        Me.Label3.Text = "QuickBooks API Minor Version"
        '
        'txtQBContextMinorVersion
        '
        Me.txtQBContextMinorVersion.Location = New System.Drawing.Point(32, 102)
        Me.txtQBContextMinorVersion.Name = "txtQBContextMinorVersion"
        Me.txtQBContextMinorVersion.Size = New System.Drawing.Size(47, 20)
        Me.txtQBContextMinorVersion.TabIndex = 1
        Me.txtQBContextMinorVersion.Tag = "txtQBContextMinorVersion"
        Me.txtQBContextMinorVersion.Text = "70"
        '
        'lblCopyRight
        '
        Me.lblCopyRight.BackColor = System.Drawing.SystemColors.Control
        Me.lblCopyRight.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyRight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCopyRight.Location = New System.Drawing.Point(16, 568)
        Me.lblCopyRight.Name = "lblCopyRight"
        Me.lblCopyRight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCopyRight.Size = New System.Drawing.Size(849, 17)
        Me.lblCopyRight.TabIndex = 14
        Me.lblCopyRight.Text = "Label1"
        '
        'lblMsg
        '
        Me.lblMsg.BackColor = System.Drawing.SystemColors.Control
        Me.lblMsg.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMsg.ForeColor = System.Drawing.Color.Red
        Me.lblMsg.Location = New System.Drawing.Point(16, 520)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMsg.Size = New System.Drawing.Size(897, 33)
        Me.lblMsg.TabIndex = 13
        '
        'frmSettingsBase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1015, 595)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdReturn)
        Me.Controls.Add(Me.cmdSaveSettings)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.lblCopyRight)
        Me.Controls.Add(Me.lblMsg)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(4, 30)
        Me.Name = "frmSettingsBase"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Base Settings (Performance, etc.)"
        Me.fraCacheTrans.ResumeLayout(False)
        Me.fraCacheTrans.PerformLayout()
        Me._Frame2_4.ResumeLayout(False)
        Me._Frame2_4.PerformLayout()
        Me.fraCache.ResumeLayout(False)
        Me.fraCache.PerformLayout()
        Me.Frame0.ResumeLayout(False)
        Me.Frame0.PerformLayout()
        Me.fraQBBugs.ResumeLayout(False)
        Me.fraQBBugs.PerformLayout()
        Me.fraDateTime.ResumeLayout(False)
        Me.fraDateTime.PerformLayout()
        CType(Me.nupQBLogoff, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nupOERefreshMax, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab1.ResumeLayout(False)
        Me._SSTab1_TabPage0.ResumeLayout(False)
        Me._fraBase_0.ResumeLayout(False)
        Me._fraBase_0.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me._nupLookBackDays_0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpErrLog.ResumeLayout(False)
        Me.grpErrLog.PerformLayout()
        Me.grpMisc.ResumeLayout(False)
        Me.fraPerformanceLists.ResumeLayout(False)
        Me.fraPerformanceLists.PerformLayout()
        Me._SSTab1_TabPage1.ResumeLayout(False)
        Me._fraBase_1.ResumeLayout(False)
        Me._fraBase_1.PerformLayout()
        Me._SSTab1_TabPage2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
	Public WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents fraQBBugs As System.Windows.Forms.GroupBox
	Friend WithEvents chkQBBugChangeAmtsTaxIncluded As System.Windows.Forms.CheckBox
	Public WithEvents chkTruncLeft As System.Windows.Forms.CheckBox
	Public WithEvents chkUseExcelForCSV As System.Windows.Forms.CheckBox
	Public WithEvents chkExcelOpenFileNotOpenSheet As System.Windows.Forms.CheckBox
	Public WithEvents chkClipboardDisabled As System.Windows.Forms.CheckBox
	Public WithEvents fraDateTime As System.Windows.Forms.GroupBox
	Public WithEvents txtLastDateTimeNowLessSecs As System.Windows.Forms.TextBox
	Public WithEvents _txtTimeDiff_1 As System.Windows.Forms.TextBox
	Public WithEvents _txtTimeDiff_20 As System.Windows.Forms.TextBox
	Public WithEvents _lbl_16 As System.Windows.Forms.Label
	Public WithEvents _Label1_1 As System.Windows.Forms.Label
	Public WithEvents _Label1_0 As System.Windows.Forms.Label
	Friend WithEvents dtpCacheLastQDateNew As System.Windows.Forms.DateTimePicker
	Friend WithEvents cmdTest2 As System.Windows.Forms.Button
	Public WithEvents chkDontLogAllCtls As System.Windows.Forms.CheckBox
	Friend WithEvents grpMisc As System.Windows.Forms.GroupBox
	Friend WithEvents lstOptMisc As System.Windows.Forms.CheckedListBox
	Friend WithEvents chkDontConvertPgmChars As System.Windows.Forms.CheckBox
	Friend WithEvents grpErrLog As System.Windows.Forms.GroupBox
	Public WithEvents chkErrLogNoDateTime As System.Windows.Forms.CheckBox
	Public WithEvents chkPutErrorFileInProgramFolder As System.Windows.Forms.CheckBox
	Friend WithEvents optErrLogPrefixSuffixNone As System.Windows.Forms.RadioButton
	Friend WithEvents optErrLogSuffixWithIIFName As System.Windows.Forms.RadioButton
	Friend WithEvents optErrLogPrefixWithIIFName As System.Windows.Forms.RadioButton
	Friend WithEvents chkDontReadAll As System.Windows.Forms.CheckBox
	Friend WithEvents dtpCacheTransDaysBack As System.Windows.Forms.DateTimePicker
    Public WithEvents txtDebugLevel As System.Windows.Forms.TextBox
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents chkDontUseScriptAutoAns As System.Windows.Forms.CheckBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboQBConnectScreenSecs As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents chkQBOInvoiceBalance0BugExists As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtQBContextMinorVersion As System.Windows.Forms.TextBox
    Friend WithEvents cboExpirationDaysReset As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkDontUseBillableQBOBug As System.Windows.Forms.CheckBox
    Public WithEvents chkDontCheckUpdates As System.Windows.Forms.CheckBox
    Friend WithEvents txtWordingPriceDecimals As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtQBOIEVer As System.Windows.Forms.TextBox
    Public WithEvents chkUseOldWebControlMethod As System.Windows.Forms.CheckBox
    Public WithEvents txtDebugErrMaxRetrySec As System.Windows.Forms.TextBox
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents txtDebugErrMaxRetryPer As System.Windows.Forms.TextBox
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents chkDontUseAST As System.Windows.Forms.CheckBox
    Friend WithEvents chkFixEmbeddedNL As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents _nupLookBackDays_0 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents nupQBLogoff As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkMarkDoneInActive As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cboFileNameDoneDays As System.Windows.Forms.ComboBox
    Friend WithEvents chkDontDropDoIt As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents nupOERefreshMax As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkKeepQuickBooksOnlineConnectionAlive As System.Windows.Forms.CheckBox
#End Region
End Class
