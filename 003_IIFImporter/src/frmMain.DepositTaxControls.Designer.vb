Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Public WithEvents _chkIgnoreColumnCopy_0 As System.Windows.Forms.CheckBox
    Public WithEvents chkDepsoitIgnoreNameNotFound As System.Windows.Forms.CheckBox
    Public WithEvents optDepositAddIfErrAsk As System.Windows.Forms.RadioButton
    Public WithEvents optDepositAddIfErrNone As System.Windows.Forms.RadioButton
    Public WithEvents optDepositAddIfErrVendor As System.Windows.Forms.RadioButton
    Public WithEvents optDepositAddIfErrEmployee As System.Windows.Forms.RadioButton
    Public WithEvents optDepositAddIfErrCustomer As System.Windows.Forms.RadioButton
    Public WithEvents Label106 As System.Windows.Forms.Label
    Public WithEvents chkTaxMakeTax As System.Windows.Forms.CheckBox
    Public WithEvents chkDONTUseBillSPLDept As System.Windows.Forms.CheckBox
    Public WithEvents chkDontSkipCompTaxItems As System.Windows.Forms.CheckBox
    Public WithEvents chkTaxIsLineItem As System.Windows.Forms.CheckBox
    Public WithEvents txtFileASCIICodesToRemove As System.Windows.Forms.TextBox
    Public WithEvents txtFileCharactersToRemove As System.Windows.Forms.TextBox
    Public WithEvents chkMultipleCompaniesRestart As System.Windows.Forms.CheckBox
    Public WithEvents optDispMoveRenameFileWithSufffixDT As System.Windows.Forms.RadioButton
    Public WithEvents chkBillTrnsAmtNegForce As System.Windows.Forms.CheckBox
    Public WithEvents chkMultipleCompaniesConcurrant As System.Windows.Forms.CheckBox
    Public WithEvents _chkReplaceIncludeTo_0 As System.Windows.Forms.CheckBox
    Public WithEvents _chkReplaceIncludeFrom_0 As System.Windows.Forms.CheckBox
    Public WithEvents _chkReplaceIncludeTo_1 As System.Windows.Forms.CheckBox
    Public WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Public WithEvents chkTruncateCFs As System.Windows.Forms.CheckBox
End Class
