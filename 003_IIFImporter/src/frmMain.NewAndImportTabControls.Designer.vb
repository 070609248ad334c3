Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		DoInvItemItemAsked = False
		ScreenWidthChange = 0
		ScreenHeightChange = 0
		ScreenWidthRatio = 0
		ScreenHeightRatio = 0
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	' Set once Form_Terminate_Renamed has run, so Dispose runs it only once.
	Private TerminateDone As Boolean
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not TerminateDone Then
				Form_Terminate_Renamed()
				TerminateDone = True
			End If
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	Public WithEvents cmdDeletes As System.Windows.Forms.Button
    Public WithEvents cmdDetails As System.Windows.Forms.Button
    Public WithEvents cmdProcessFoldersFile As System.Windows.Forms.Button
    Public WithEvents cmdSpecial As System.Windows.Forms.Button
    Public WithEvents Timer1 As System.Windows.Forms.Timer
    Public WithEvents cmdStop As System.Windows.Forms.Button
    Public WithEvents cboCompanyCurr As System.Windows.Forms.ComboBox
    Public WithEvents cmdDeleteCompany As System.Windows.Forms.Button
    Public WithEvents cboInputType As System.Windows.Forms.ComboBox
    Public WithEvents chkDoingConversion As System.Windows.Forms.CheckBox
    Public WithEvents chkClassForced As System.Windows.Forms.CheckBox
    Public WithEvents cmdBrowse As System.Windows.Forms.Button
    Public WithEvents filIIF As Microsoft.VisualBasic.Compatibility.VB6.FileListBox
    Public WithEvents chkWriteErrsToLog As System.Windows.Forms.CheckBox
    Public WithEvents chkCheckAccnts As System.Windows.Forms.CheckBox
    Public WithEvents chkWriteBadTrans As System.Windows.Forms.CheckBox
    Public WithEvents chkRemoveAccntDash As System.Windows.Forms.CheckBox
    Public WithEvents chkIgnoreUnknownHeadingsMsg As System.Windows.Forms.CheckBox
    Public WithEvents optStopOnInfo As System.Windows.Forms.RadioButton
    Public WithEvents optStopOnNone As System.Windows.Forms.RadioButton
    Public WithEvents optStopOnAll As System.Windows.Forms.RadioButton
    Public WithEvents optStopOnWarning As System.Windows.Forms.RadioButton
    Public WithEvents optStopOnError As System.Windows.Forms.RadioButton
	Public WithEvents _Frame3_1 As System.Windows.Forms.GroupBox
    Public WithEvents chkAutoIncInvoices As System.Windows.Forms.CheckBox
    Public WithEvents txtAutoIncInvoices As System.Windows.Forms.TextBox
    Public WithEvents chkAutoIncSalesOrders As System.Windows.Forms.CheckBox
    Public WithEvents txtAutoIncSalesOrders As System.Windows.Forms.TextBox
    Public WithEvents chkAutoIncSalesReceipts As System.Windows.Forms.CheckBox
    Public WithEvents txtAutoIncSalesReceipts As System.Windows.Forms.TextBox
    Public WithEvents chkAutoIncEstimates As System.Windows.Forms.CheckBox
    Public WithEvents txtAutoIncEstimates As System.Windows.Forms.TextBox
	Public WithEvents _lbl_6 As System.Windows.Forms.Label
	Public WithEvents _Frame6_1 As System.Windows.Forms.GroupBox
    Public WithEvents cboQBCountry As System.Windows.Forms.ComboBox

    Public WithEvents cboClassTrns As System.Windows.Forms.ComboBox
    Public WithEvents chkOnlineEdition As System.Windows.Forms.CheckBox
    Public WithEvents txtPattern As System.Windows.Forms.TextBox
	Public WithEvents _lblCompanyCurrent_1 As System.Windows.Forms.Label
	Public WithEvents _lblInputType_1 As System.Windows.Forms.Label
	Public WithEvents _lbl_0 As System.Windows.Forms.Label
	Public WithEvents labIIFFolder As System.Windows.Forms.Label
    Public WithEvents _lbl_17 As System.Windows.Forms.Label
	Public WithEvents _lbl_20 As System.Windows.Forms.Label
	Public WithEvents _lbl_22 As System.Windows.Forms.Label
	Public WithEvents _lbl_7 As System.Windows.Forms.Label
	Public WithEvents _fraBase_0 As System.Windows.Forms.GroupBox
	Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents txtQBAccntSep As System.Windows.Forms.TextBox
    Public WithEvents chkAccntLookup As System.Windows.Forms.CheckBox
    Public WithEvents chkAddVendorIfError As System.Windows.Forms.CheckBox
    Public WithEvents chkQBCalcsTaxUse As System.Windows.Forms.CheckBox
    Public WithEvents chkQBCalcsTax As System.Windows.Forms.CheckBox
    Public WithEvents chkCMLikeRP As System.Windows.Forms.CheckBox
#End Region
End Class
