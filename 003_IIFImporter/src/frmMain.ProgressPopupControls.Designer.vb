Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Public WithEvents txtRowHeader As System.Windows.Forms.TextBox
    Public WithEvents _lbl_13 As System.Windows.Forms.Label
    Public WithEvents _lbl_12 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents chkShowProgressPopup As System.Windows.Forms.CheckBox
    Public WithEvents PB As System.Windows.Forms.ProgressBar
    Public WithEvents chkCompletionPopup As System.Windows.Forms.CheckBox
    Public WithEvents chkSetToEmailAutoOff As System.Windows.Forms.CheckBox
    Public WithEvents chkFoldersAreRemote As System.Windows.Forms.CheckBox
    Public WithEvents chkQBOpenDont As System.Windows.Forms.CheckBox
    Public WithEvents chkAddressIsBlock As System.Windows.Forms.CheckBox
    Public WithEvents chkClearedForced As System.Windows.Forms.CheckBox
    Public WithEvents chkRPInvNoAfter As CheckBox
    Public WithEvents txtRPInvAfter As TextBox
    Public WithEvents chkAutoIncJournal As CheckBox
    Public WithEvents txtAutoIncJournal As TextBox
End Class
