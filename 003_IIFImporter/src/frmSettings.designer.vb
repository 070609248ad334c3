<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmSettings
	Inherits System.Windows.Forms.Form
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
	Public WithEvents cmdSaveSettings As System.Windows.Forms.Button
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents _fraBase_1 As System.Windows.Forms.GroupBox
	Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents txtBankForced As System.Windows.Forms.TextBox
	Public WithEvents txtCustomerIfNeeded As System.Windows.Forms.TextBox
	Public WithEvents cboItemBlank As System.Windows.Forms.ComboBox
	Public WithEvents cboTaxVendorBlank As System.Windows.Forms.ComboBox
	Public WithEvents _cboAccntIfBlank_0 As System.Windows.Forms.ComboBox
	Public WithEvents _cboAccntIfBlank_2 As System.Windows.Forms.ComboBox
	Friend WithEvents cboDLM As System.Windows.Forms.ComboBox
	Friend WithEvents chkCreditIfTransAmtReversed As System.Windows.Forms.CheckBox
	Friend WithEvents chkCreditIfTransAmtReversedSign As System.Windows.Forms.CheckBox
	Friend WithEvents grpReplaceNames As System.Windows.Forms.GroupBox
	Friend WithEvents _chkTrnsTypeIfReversed_3 As System.Windows.Forms.CheckBox
	Friend WithEvents _chkTrnsTypeIfReversed_2 As System.Windows.Forms.CheckBox
	Friend WithEvents _chkTrnsTypeIfReversed_1 As System.Windows.Forms.CheckBox
	Friend WithEvents _chkTrnsTypeIfReversed_0 As System.Windows.Forms.CheckBox
	Friend WithEvents grpTrnsTypeRevsered As System.Windows.Forms.GroupBox
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents Label7 As System.Windows.Forms.Label
#End Region
	Private iniRead As Boolean
	Public cboAccntOverrideTransType As System.Collections.Generic.List(Of System.Windows.Forms.ComboBox)
	Public cboOverridesCFCustomer As System.Collections.Generic.List(Of System.Windows.Forms.ComboBox)
	Public cboOverridesCFItems As System.Collections.Generic.List(Of System.Windows.Forms.ComboBox)
	Public cboAccntIfBlank As System.Collections.Generic.List(Of System.Windows.Forms.ComboBox)
	Public cboAccntOverrideIfItIs As System.Collections.Generic.List(Of System.Windows.Forms.ComboBox)
	Public cboTrnsTypeTo As System.Collections.Generic.List(Of System.Windows.Forms.ComboBox)
	Public cboTrnsTypeWas As System.Collections.Generic.List(Of System.Windows.Forms.ComboBox)
	Public cboAccntOverride As System.Collections.Generic.List(Of System.Windows.Forms.ComboBox)
	Public chkAccntOverrideInSPL As System.Collections.Generic.List(Of System.Windows.Forms.CheckBox)
	Public chkAccntOverrideActive As System.Collections.Generic.List(Of System.Windows.Forms.CheckBox)
	Public optOverrideHidden As System.Collections.Generic.List(Of System.Windows.Forms.RadioButton)
	Public txtReplaceNamesFrom As System.Collections.Generic.List(Of System.Windows.Forms.TextBox)
	Public txtReplaceNamesTo As System.Collections.Generic.List(Of System.Windows.Forms.TextBox)
	Public chkTrnsTypeIfReversed As System.Collections.Generic.List(Of System.Windows.Forms.CheckBox)
End Class
