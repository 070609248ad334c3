Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code"


    Public WithEvents txtFileMappingFFn As System.Windows.Forms.TextBox
    Public WithEvents chkAllowUnattended As System.Windows.Forms.CheckBox
    Public WithEvents cmdBrowseQB As System.Windows.Forms.Button
    Public WithEvents txtQBFn As System.Windows.Forms.TextBox
    Public WithEvents optCheckAccntUseAPI As System.Windows.Forms.RadioButton
    Public WithEvents optCheckAccntUseExportFile As System.Windows.Forms.RadioButton
    Public WithEvents txtQBPth As System.Windows.Forms.TextBox
    Public WithEvents _lbl_18 As System.Windows.Forms.Label
    Public WithEvents _lbl_16 As System.Windows.Forms.Label
    Public WithEvents fraUnattended As System.Windows.Forms.GroupBox
    Public WithEvents _fraBase_5 As System.Windows.Forms.GroupBox
    Public WithEvents _SSTab1_TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents chkClipboardDisabled As System.Windows.Forms.CheckBox
    Public WithEvents chkReverseDates As System.Windows.Forms.CheckBox
    Public WithEvents chkDontFixDates As System.Windows.Forms.CheckBox
    Public WithEvents optDispRenameFileWithPrefix As System.Windows.Forms.RadioButton
    Public WithEvents txtDispRenameFileWithPrefix As System.Windows.Forms.TextBox
    Public WithEvents optDispRenameFileWithPrefixDT As System.Windows.Forms.RadioButton
    Public WithEvents optDispRenameFileDont As System.Windows.Forms.RadioButton
    Public WithEvents optDispRenameFile As System.Windows.Forms.RadioButton
    Public WithEvents optDispDeleteFile As System.Windows.Forms.RadioButton
    Public WithEvents optDispMoveFile As System.Windows.Forms.RadioButton
    Public WithEvents txtDispMoveToFolder As System.Windows.Forms.TextBox
    Public WithEvents optDispRenameFileDone As System.Windows.Forms.RadioButton
    Public WithEvents fraInputFileDisposition As System.Windows.Forms.GroupBox
    Public WithEvents chkLogChanges As System.Windows.Forms.CheckBox
    Public WithEvents chkLogTransactions As System.Windows.Forms.CheckBox
    Public WithEvents optStopOnInfoMonitoring As System.Windows.Forms.RadioButton
    Public WithEvents optStopOnNoneMonitoring As System.Windows.Forms.RadioButton
    Public WithEvents optStopOnAlMonitoring As System.Windows.Forms.RadioButton
    Public WithEvents optStopOnWarningMonitoring As System.Windows.Forms.RadioButton
    Public WithEvents optStopOnErrorMonitoring As System.Windows.Forms.RadioButton
    Public WithEvents _Frame3_2 As System.Windows.Forms.GroupBox
    Public WithEvents txtFolderMonitoringSecs As System.Windows.Forms.TextBox
    Public WithEvents chkFolderMonitoringActive As System.Windows.Forms.CheckBox
    Public WithEvents _lbl_9 As System.Windows.Forms.Label
    Public WithEvents _lbl_8 As System.Windows.Forms.Label
    Public WithEvents fraFolderMonitoring As System.Windows.Forms.GroupBox
    Public WithEvents _fraBase_7 As System.Windows.Forms.GroupBox
    Public WithEvents _SSTab1_TabPage6 As System.Windows.Forms.TabPage
    Public WithEvents _fraBase_8 As System.Windows.Forms.GroupBox
    Public WithEvents _SSTab1_TabPage7 As System.Windows.Forms.TabPage
    Public WithEvents _cboIgnoreColumn_7 As System.Windows.Forms.ComboBox
    Public WithEvents _cboIgnoreColumnType_7 As System.Windows.Forms.ComboBox
    Public WithEvents _cboIgnoreColumn_6 As System.Windows.Forms.ComboBox
    Public WithEvents _cboIgnoreColumnType_6 As System.Windows.Forms.ComboBox
    Public WithEvents _cboIgnoreColumn_5 As System.Windows.Forms.ComboBox
    Public WithEvents _cboIgnoreColumnType_5 As System.Windows.Forms.ComboBox
    Public WithEvents _cboIgnoreColumn_4 As System.Windows.Forms.ComboBox
    Public WithEvents _cboIgnoreColumnType_4 As System.Windows.Forms.ComboBox
    Public WithEvents _cboIgnoreColumn_3 As System.Windows.Forms.ComboBox
    Public WithEvents _cboIgnoreColumnType_3 As System.Windows.Forms.ComboBox
    Public WithEvents _cboIgnoreColumn_2 As System.Windows.Forms.ComboBox
    Public WithEvents _cboIgnoreColumnType_2 As System.Windows.Forms.ComboBox
    Public WithEvents _cboIgnoreColumn_1 As System.Windows.Forms.ComboBox
    Public WithEvents _cboIgnoreColumnType_1 As System.Windows.Forms.ComboBox
    Public WithEvents _chkIgnoreColumn_7 As System.Windows.Forms.CheckBox
    Public WithEvents _chkIgnoreColumn_6 As System.Windows.Forms.CheckBox
    Public WithEvents _chkIgnoreColumn_5 As System.Windows.Forms.CheckBox
    Public WithEvents _chkIgnoreColumn_4 As System.Windows.Forms.CheckBox
    Public WithEvents _chkIgnoreColumn_3 As System.Windows.Forms.CheckBox
    Public WithEvents _chkIgnoreColumn_2 As System.Windows.Forms.CheckBox
    Public WithEvents _chkIgnoreColumn_1 As System.Windows.Forms.CheckBox
    Public WithEvents _chkIgnoreColumn_0 As System.Windows.Forms.CheckBox
    Public WithEvents _cboIgnoreColumnType_0 As System.Windows.Forms.ComboBox
#End Region 
End Class
