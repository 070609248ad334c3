Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Public WithEvents chkRefnumBlanksOK As System.Windows.Forms.CheckBox
    Public WithEvents chkCommandLineNoMessages As System.Windows.Forms.CheckBox
    Public WithEvents chkTransBalanceDontCheck As System.Windows.Forms.CheckBox
    Public WithEvents fraAddIfErr As System.Windows.Forms.GroupBox
    Public WithEvents optAddIfErrNone As System.Windows.Forms.RadioButton
    Public WithEvents optAddIfErrOther As System.Windows.Forms.RadioButton
    Public WithEvents optAddIfErrVendor As System.Windows.Forms.RadioButton
    Public WithEvents optAddIfErrEmployee As System.Windows.Forms.RadioButton
    Public WithEvents optAddIfErrCustomer As System.Windows.Forms.RadioButton
    Public WithEvents chkCloseQBEachCycle As System.Windows.Forms.CheckBox
    Public WithEvents chkDoRefundReceipt As System.Windows.Forms.CheckBox
    Public WithEvents optRPApplyNot As System.Windows.Forms.RadioButton
    Public WithEvents chkRPInvRefNoBlankDontApply As System.Windows.Forms.CheckBox
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents chkRPInvNotMatchingDontApply As System.Windows.Forms.CheckBox
    Public WithEvents chkInventoryStartDate As System.Windows.Forms.CheckBox
    Public WithEvents chkStepThru As System.Windows.Forms.CheckBox
    Public WithEvents chkDoDepartment As System.Windows.Forms.CheckBox
    Public WithEvents chkDisconnectQBAsClose As System.Windows.Forms.CheckBox
    Public WithEvents optAddIfErrAsk As System.Windows.Forms.RadioButton
    Public WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents _cboRepaceColumn_7 As System.Windows.Forms.ComboBox
    Public WithEvents _cboRepaceColumn_6 As System.Windows.Forms.ComboBox
    Public WithEvents _cboRepaceColumn_5 As System.Windows.Forms.ComboBox
End Class
