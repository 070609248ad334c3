' Declares a Windows Forms dialog with a tooltip, six command buttons, a checkbox and three
' separately named combo boxes, plus lists of text boxes and combo boxes for accounts, account
' types and vendors. The constructor builds the controls through InitializeComponent, and Dispose
' releases the component container before the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmListMappings
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Managed components are released only when disposing explicitly, while the base form's
		' Dispose runs in both cases.
		If Disposing Then
			' The container can be Nothing, so it is checked before being disposed.
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdClearDrops As System.Windows.Forms.Button
	Public WithEvents cmdClearText As System.Windows.Forms.Button
	Public WithEvents cmdClearAll As System.Windows.Forms.Button
	Public WithEvents cmdQuit As System.Windows.Forms.Button
	Public WithEvents cmdSaveSettings As System.Windows.Forms.Button
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents chkRepActiveAccnt As System.Windows.Forms.CheckBox
	Public WithEvents _cboRepAccntType_11 As System.Windows.Forms.ComboBox
	Public WithEvents _cboRepAccntType_10 As System.Windows.Forms.ComboBox
	Public WithEvents _cboRepAccntType_9 As System.Windows.Forms.ComboBox
#End Region

#Region "MemberVariables"
	''' <summary>
	''' A Boolean field, False until assigned.
	''' </summary>
	Private iniRead As Boolean
	''' <summary>
	''' Each list is declared without New, so it stays Nothing until assigned, and indexing it
	''' before then throws NullReferenceException.
	''' </summary>
	Public txtRepListAccnt As List(Of System.Windows.Forms.TextBox)
	Public txtRepListAccntType As List(Of System.Windows.Forms.TextBox)
	Public txtRepListVendor As List(Of System.Windows.Forms.TextBox)
	Public cboRepAccntType As List(Of System.Windows.Forms.ComboBox)
	Public cboRepVendor As List(Of System.Windows.Forms.ComboBox)
	Public cboRepAccnt As List(Of System.Windows.Forms.ComboBox)
#End Region

End Class
