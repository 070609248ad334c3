Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Public WithEvents _cboIgnoreColumn_0 As System.Windows.Forms.ComboBox
    Public WithEvents _lbl_23 As System.Windows.Forms.Label
    Public WithEvents Frame13 As System.Windows.Forms.GroupBox
    Public WithEvents _fraBase_6 As System.Windows.Forms.GroupBox
    Public WithEvents _SSTab1_TabPage8 As System.Windows.Forms.TabPage
    Public WithEvents txtCFDictFile As System.Windows.Forms.TextBox
    Public WithEvents chkCFUseDictionaryFile As System.Windows.Forms.CheckBox
    Public WithEvents fraCFDict As System.Windows.Forms.GroupBox
    Public WithEvents lblCF As System.Windows.Forms.Label
    Public WithEvents _fraBase_9 As System.Windows.Forms.GroupBox
    Public WithEvents _SSTab1_TabPage9 As System.Windows.Forms.TabPage
    Public WithEvents SSTab1 As System.Windows.Forms.TabControl
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents cmdSaveSettings As System.Windows.Forms.Button
    Public WithEvents cmdQuit As System.Windows.Forms.Button
    Public WithEvents cmdGO As System.Windows.Forms.Button
    Public WithEvents lblWorkingFolder As System.Windows.Forms.Label
    Public WithEvents lblCopyRight As System.Windows.Forms.Label
    Public WithEvents lblMsg As System.Windows.Forms.Label
    Public WithEvents mnuCacheControl As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuGo As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAny As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAddQBCompany As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCloseQB As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuOpenQB As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mNux As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFolderMonitorStart As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFolderMonitorStop As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCompanyFiles As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuInternalSettings As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuListMappings As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuViewSettings As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSettingsBasic As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCheckForUpdate As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuRegister As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSeeDoc As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSeeReadMe As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
End Class
