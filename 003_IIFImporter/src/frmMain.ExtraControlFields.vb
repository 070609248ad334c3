' Declares more control fields for the main form's partial class, each Public WithEvents, so
' handlers in the class can attach with Handles clauses and other code can read or set the
' controls directly. None has an initializer, so each stays Nothing until a control is assigned,
' and any member access before then throws NullReferenceException. Assigning a new control to a
' WithEvents field moves its Handles-bound handlers to that control.
Imports Newtonsoft.Json

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Public WithEvents cmdTest As System.Windows.Forms.Button
    Public WithEvents chkAllTransLinesAreTaxExcept As System.Windows.Forms.CheckBox
    Public WithEvents chkEmailIgnoreIfInvalid As System.Windows.Forms.CheckBox
    Public WithEvents chkAllowZeroJELines As System.Windows.Forms.CheckBox
    Public WithEvents chkUseFirstMatchingTaxCodeIfBlank As System.Windows.Forms.CheckBox
    Public WithEvents chkUseAccntIfNoItemInSales As System.Windows.Forms.CheckBox
    Public WithEvents chkDontJEIncomeAccnt As System.Windows.Forms.CheckBox
    Public WithEvents chkDONTTrnsTypeCaps As System.Windows.Forms.CheckBox
    Public WithEvents chkTypeUnknownRepDONT As System.Windows.Forms.CheckBox
    Public WithEvents chkDONTCheckSPLCrossFoot As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' In WinForms only one radio button per parent container can be checked at once, so whether
    ''' these five exclude one another depends on the container they are added to.
    ''' </summary>
    Public WithEvents optJEAddIfErrAsk As System.Windows.Forms.RadioButton
    Public WithEvents optJEAddIfErrNone As System.Windows.Forms.RadioButton
    Public WithEvents optJEAddIfErrVendor As System.Windows.Forms.RadioButton
    Public WithEvents optJEAddIfErrEmployee As System.Windows.Forms.RadioButton
    Public WithEvents optJEAddIfErrCustomer As System.Windows.Forms.RadioButton
    Public WithEvents chkJEIgnoreNameNotFound As System.Windows.Forms.CheckBox
    Public WithEvents chkIgnoreJETrnsZero As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so a Handles tmrLogoff.Tick handler can
    ''' touch these controls without marshalling.
    ''' </summary>
    Public WithEvents tmrLogoff As System.Windows.Forms.Timer
    Public WithEvents chkARSPLNamesAreVendors As System.Windows.Forms.CheckBox
    Public WithEvents chkDoTransfer As System.Windows.Forms.CheckBox
    Public WithEvents chkFixItemAccntNameBug As System.Windows.Forms.CheckBox
    Public WithEvents chkUsePriceIfCrossFootErr As System.Windows.Forms.CheckBox
    Public WithEvents chkDONTModListIfThere As System.Windows.Forms.CheckBox
    Public WithEvents txtNameWildCards As System.Windows.Forms.TextBox
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents chkStartsWith4Cust As System.Windows.Forms.CheckBox
    Public WithEvents chkUseInvoiceWildCardLookup As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' These are five separate fields, not an array, so code must refer to each numbered combo box
    ''' by its own name.
    ''' </summary>
    Public WithEvents _cboRepaceColumn_4 As ComboBox
    Public WithEvents _cboRepaceColumn_3 As ComboBox
    Public WithEvents _cboRepaceColumn_2 As ComboBox
    Public WithEvents _cboRepaceColumn_1 As ComboBox
    Public WithEvents _cboRepaceColumn_0 As ComboBox
    Public WithEvents Label22 As Label
    Public WithEvents Label23 As Label
    Public WithEvents txtResumeRecNo As TextBox
    Public WithEvents Label24 As Label
    ''' <summary>
    ''' Seven separate check box fields, numbered 7 down to 1, each addressed by its own name.
    ''' </summary>
    Public WithEvents _chkIgnoreColumnCopy_7 As CheckBox
    Public WithEvents _chkIgnoreColumnCopy_6 As CheckBox
    Public WithEvents _chkIgnoreColumnCopy_5 As CheckBox
    Public WithEvents _chkIgnoreColumnCopy_4 As CheckBox
    Public WithEvents _chkIgnoreColumnCopy_3 As CheckBox
    Public WithEvents _chkIgnoreColumnCopy_2 As CheckBox
    Public WithEvents _chkIgnoreColumnCopy_1 As CheckBox


End Class
