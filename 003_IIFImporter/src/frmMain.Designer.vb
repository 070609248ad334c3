Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports EDI.Constants
Imports System.Data.OleDb
Imports System.Xml.XPath
Imports System.Data.SqlClient
Imports BRIRORO
Imports Intuit.Ipp.QueryFilter
Imports System.IO
Imports Intuit.Ipp.Data
Imports System.Environment

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "

    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip

    Public CDOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents _SSTab1_TabPage10 As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkSystemService As System.Windows.Forms.CheckBox
    Friend WithEvents grpCMApplyTo As System.Windows.Forms.GroupBox
    Friend WithEvents dtpScanCM As System.Windows.Forms.DateTimePicker
    Friend WithEvents GoToSupportWebSiteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GtoToContactUsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FTPDownloadAndImportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FTPDownloadONLYToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents grpRemoteFolders As System.Windows.Forms.GroupBox
    Friend WithEvents chkRemoteFoldersFTP As System.Windows.Forms.CheckBox
    Friend WithEvents cmdRemoteConfig As System.Windows.Forms.Button
    Friend WithEvents chkRemoteFoldersHTTP As System.Windows.Forms.CheckBox
    Friend WithEvents ProcessCompaniesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HTTPDownloadAndImportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HTTPDownloadONLYToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FTPSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HTTPSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpSeeLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents grpTaxSettings As System.Windows.Forms.GroupBox
    Friend WithEvents grpTaxSettingsNonUS As System.Windows.Forms.GroupBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cboTaxCodeZero As System.Windows.Forms.ComboBox
    Friend WithEvents cboTaxCodeNotZero As System.Windows.Forms.ComboBox
    Friend WithEvents FSW As System.IO.FileSystemWatcher
    Friend WithEvents SaveSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents grpQBOE As System.Windows.Forms.GroupBox
    Friend WithEvents lstOptQBOE As System.Windows.Forms.CheckedListBox
    Friend WithEvents SeeReleaseNotesFromOurWebSiteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSeeReleaseNotes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PayForRenewalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItemOld As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IncreaseFontToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DecreaseFontToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReturnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NvigationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkTransDate As System.Windows.Forms.CheckBox
    Friend WithEvents dtpTrnsDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents BuyMeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LinkToIntuitsIIFFormatsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlNavigate As System.Windows.Forms.Panel
    Friend WithEvents cmdExpertMode As System.Windows.Forms.Button
    Friend WithEvents cmdQB As System.Windows.Forms.Button
    Friend WithEvents cmdNavigateGo As System.Windows.Forms.Button
    Friend WithEvents lblNavigateFolderName As System.Windows.Forms.Label
    Friend WithEvents lblNavigateFileName As System.Windows.Forms.Label
    Friend WithEvents cmdNavigateBrowse As System.Windows.Forms.Button
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExpertModeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NormalModeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkNormalMode As System.Windows.Forms.CheckBox
    Friend WithEvents cmdNormalMode As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents dtpInventoryStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtRoundingErrAccept As System.Windows.Forms.TextBox
    Friend WithEvents lblPleaseWait As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuWriteReview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabCSettings As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage9 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage10 As System.Windows.Forms.TabPage
    Friend WithEvents lblAd As System.Windows.Forms.Label
    Friend WithEvents chkUseAmtIfDiff As System.Windows.Forms.CheckBox
    Friend WithEvents mnuDisconnectFromQB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents mnuCreateTaxCode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkUseTrns4SPL As System.Windows.Forms.CheckBox
    Friend WithEvents grpARNames As System.Windows.Forms.GroupBox
    Friend WithEvents mnuConsignPro As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTroubleShooting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDeleteINI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblDragDrop1 As System.Windows.Forms.Label
    Friend WithEvents lblDragDrop2 As System.Windows.Forms.Label
    Friend WithEvents chkMarkInvIfPaid As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseAccntForInvItem As System.Windows.Forms.CheckBox
    Friend WithEvents mnuFAQ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkCustomizationRegroupDepositsBySPLDOCNUM As System.Windows.Forms.CheckBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents mnuUsers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBackOut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkFolderMonitorPreventDups As System.Windows.Forms.CheckBox
    Friend WithEvents nupFolderMonStaleSecs As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkTimeActDoNotFormatName As System.Windows.Forms.CheckBox
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents tmrKeepQBOAlive As System.Windows.Forms.Timer
    Friend WithEvents chkUnaccentChars As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseQBOCompany4EmpAddr As System.Windows.Forms.CheckBox
    Friend WithEvents cmdManageConnection As System.Windows.Forms.Button
    Friend WithEvents grpUndepositedFunds As System.Windows.Forms.GroupBox
    Friend WithEvents optUFNameChangeReplaceChar As System.Windows.Forms.RadioButton
    Friend WithEvents optUFNameChangeDont As System.Windows.Forms.RadioButton
    Friend WithEvents optUFNameChangeRemove As System.Windows.Forms.RadioButton
    Friend WithEvents DirectorySearcher1 As System.DirectoryServices.DirectorySearcher
    Friend WithEvents optUFNameChangeReplaceLast As System.Windows.Forms.RadioButton
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents SwitchCompanyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents grpFileCharacterControl As System.Windows.Forms.GroupBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents cboCloseOpts As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents chkDispDontMoveIfErr As System.Windows.Forms.CheckBox
    Friend WithEvents grpCustVendConflict As System.Windows.Forms.GroupBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents txtVendorSuffix As System.Windows.Forms.TextBox
    Friend WithEvents txtCustomerSuffix As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents _txtReplaceParseTo_0 As System.Windows.Forms.TextBox
    Friend WithEvents _txtReplaceParseFrom_0 As System.Windows.Forms.TextBox
    Friend WithEvents _txtReplaceParseTo_1 As System.Windows.Forms.TextBox
    Friend WithEvents _txtReplaceParseFrom_1 As System.Windows.Forms.TextBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents grpReplaceData As System.Windows.Forms.GroupBox
    Friend WithEvents grpACCNTParsing As System.Windows.Forms.GroupBox
    Friend WithEvents nudParseCLASSPos As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents nudParseACCNTPos As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents txtParseACCNTChr As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents _txtReplaceParseFrom_7 As System.Windows.Forms.TextBox
    Friend WithEvents _txtReplaceParseFrom_6 As System.Windows.Forms.TextBox
    Friend WithEvents _txtReplaceParseFrom_5 As System.Windows.Forms.TextBox
    Friend WithEvents _txtReplaceParseFrom_4 As System.Windows.Forms.TextBox
    Friend WithEvents _txtReplaceParseFrom_3 As System.Windows.Forms.TextBox
    Friend WithEvents _txtReplaceParseFrom_2 As System.Windows.Forms.TextBox
    Friend WithEvents cboCurrency As System.Windows.Forms.ComboBox
    Friend WithEvents lblProjectsWarning As System.Windows.Forms.Label
    Friend WithEvents grpThrottle As System.Windows.Forms.GroupBox
    Friend WithEvents nudThrottleRetrySecs As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label125 As System.Windows.Forms.Label
    Friend WithEvents nudThrottleRetries As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label126 As System.Windows.Forms.Label
    Friend WithEvents mnuConnectToQB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkAcceptOnlyBeforeSpecChar As System.Windows.Forms.CheckBox
#End Region

    Dim ProcessIt_Cnt As Integer
    Dim InvNoStr As String
    Dim DoInvItemItemAsked As Boolean
    Dim MainDropDragCnt As Integer
    Dim DoStylesDragCnt As Integer
    Dim MainDropDragInHere As Boolean
    Const IgnoreColIndCon As Short = -3319
    Dim DeleteCnt As Integer
    Dim NotDeletecCnt As Integer
    Public LastSize As System.Drawing.Size
    Public ScreenWidthChange As Integer
    Public ScreenHeightChange As Integer
    Public ScreenWidthRatio As Double
    Public ScreenHeightRatio As Double
    Public chkDoTrnsLO As List(Of CheckBox)
    Dim fAR() As String
    Dim afName As Short
    Dim afAccntType As Short
    Dim bInTrns As Boolean
    Dim bHasDataLines As Boolean
    Dim CBO As System.Windows.Forms.ComboBox
    Dim CBO2 As System.Windows.Forms.ComboBox
    Const TabSettingsEn As Short = 1
    Dim bDoQBDo As Boolean
    Dim prevIIFType As String
    Dim ThisIIFType As String
    Dim bPLDone As Boolean
    Dim PrevPL As String
    Dim PL As String
    Dim OriginalchkOnlineEdition As Object
    Dim EOF1 As Boolean
    Dim bDoingDict As Boolean
    Dim DictFFn As String
    Const PreDoDoDisp As String = "Pre Do It Do Disp "
    Public cboIgnoreColumnType As List(Of ComboBox)
    Public cboIgnoreColumn As List(Of ComboBox)
    Public cboRepaceColumn As List(Of ComboBox)
    Public chkRPInvRefNoInMemo As List(Of CheckBox)
    Public chkCMInvRefNoInMemo As List(Of CheckBox)
    Public chkBillRefNoInMemo As List(Of CheckBox)
    Public chkIgnoreColumn As List(Of CheckBox)
    Public chkIgnoreColumnCopy As List(Of CheckBox)
    Public txtReplaceParseFrom As List(Of TextBox)
    Public txtReplaceParseTo As List(Of TextBox)
    Public chkReplaceIncludeFrom As List(Of CheckBox)
    Public chkReplaceIncludeTo As List(Of CheckBox)
    Public fraBase As List(Of GroupBox)

End Class
