Partial Class frmListMappings
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    Public WithEvents _txtRepListVendor_17 As System.Windows.Forms.TextBox
    Public WithEvents _txtRepListVendor_16 As System.Windows.Forms.TextBox
    Public WithEvents _txtRepListVendor_15 As System.Windows.Forms.TextBox
    Public WithEvents _txtRepListVendor_14 As System.Windows.Forms.TextBox
    Public WithEvents _txtRepListVendor_13 As System.Windows.Forms.TextBox
    Public WithEvents _txtRepListVendor_12 As System.Windows.Forms.TextBox
    Public WithEvents _txtRepListVendor_11 As System.Windows.Forms.TextBox
    Public WithEvents _txtRepListVendor_10 As System.Windows.Forms.TextBox
    Public WithEvents _txtRepListVendor_9 As System.Windows.Forms.TextBox
    Public WithEvents _txtRepListVendor_8 As System.Windows.Forms.TextBox
    Public WithEvents _txtRepListVendor_7 As System.Windows.Forms.TextBox
    Public WithEvents _txtRepListVendor_6 As System.Windows.Forms.TextBox
    Public WithEvents _txtRepListVendor_5 As System.Windows.Forms.TextBox
    Public WithEvents _txtRepListVendor_4 As System.Windows.Forms.TextBox
    Public WithEvents _txtRepListVendor_3 As System.Windows.Forms.TextBox
    Public WithEvents _txtRepListVendor_2 As System.Windows.Forms.TextBox
    Public WithEvents _txtRepListVendor_1 As System.Windows.Forms.TextBox
    Public WithEvents _txtRepListVendor_0 As System.Windows.Forms.TextBox
    Public WithEvents _cboRepVendor_0 As System.Windows.Forms.ComboBox
    Public WithEvents _fraBase_2 As System.Windows.Forms.GroupBox
    Public WithEvents chkRepActiveVendors As System.Windows.Forms.CheckBox
    Public WithEvents _SSTab1_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents _fraBase_3 As System.Windows.Forms.GroupBox
    Public WithEvents _SSTab1_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents SSTab1 As System.Windows.Forms.TabControl
    Public WithEvents lblMsg As System.Windows.Forms.Label
    Public WithEvents lblCopyRight As System.Windows.Forms.Label
#End Region
End Class
