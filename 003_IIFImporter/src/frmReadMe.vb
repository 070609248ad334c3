Option Strict Off
Option Explicit On

''' <summary>
''' Shows the licence agreement (lines put in lstReadMe by the caller) and records the answer in
''' bLicenseAccepted. Closing the window any other way declines.
''' </summary>
Friend Class frmReadMe
	Inherits System.Windows.Forms.Form

	Private Sub frmReadMe_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		bLicenseAccepted = False
	End Sub

	Private Sub cmdAccept_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAccept.Click
		bLicenseAccepted = True
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.Close()
	End Sub

	Private Sub cmdDecline_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDecline.Click
		bLicenseAccepted = False
		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Close()
	End Sub
End Class
