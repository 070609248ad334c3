Option Strict Off
Option Explicit On
Imports OAuthAppLib

''' <summary>
''' The connect / disconnect screen for the online company. retB tells the caller how it ended:
''' 0 is connected (QBCompanySelectedFromForm holds the company), 2 is cancelled or the sign-in
''' server could not be reached (lblMsg holds the reason). Quit returns Abort, which the callers
''' answer by ending the program.
''' </summary>
Friend Class frmQBConnectDist
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Milliseconds the screen waits before it connects a saved user by itself. 0 connects at once
	''' (set so by a command line that names a company).
	''' </summary>
	Public QBConnectTimerVal As Integer = 5000

	''' <summary>
	''' Connects (pConnect; pNewUser signs in again even when a user is saved) or disconnects
	''' (pDisconnect) without showing the screen. pUnAttended shows no message boxes.
	''' Returns True when the step asked for succeeded; pOutReason holds the reason otherwise.
	''' </summary>
	Function Logical_Form_Load(ByVal pConnect As Boolean, ByVal pNewUser As Boolean, ByVal pDisconnect As Boolean, ByVal pUnAttended As Boolean, ByVal pCompanyName As String, Optional ByRef pOutReason As String = "") As Boolean
		pOutReason = ""
		Logical_Form_Load = True
		Try
			fnDebug("frm QB Connect Dist logical Entered Connect=" & pConnect & " Disconnect=" & pDisconnect & " Company=" & pCompanyName, 5, False, True, True, False, "")
			If pDisconnect Then Logical_Form_Load = DoDisconnect(pCompanyName, pOutReason)
			If pConnect AndAlso Logical_Form_Load Then Logical_Form_Load = DoConnect(pNewUser, pOutReason)
			If Not Logical_Form_Load AndAlso Not pUnAttended Then MsgBox(lblMsg.Text)
		Catch ex As Exception
			pOutReason = "frm QB Connect Dist logical Err=" & Err.Number & " " & ex.Message
			If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
			If MyTesting Then Stop
			Logical_Form_Load = False
		End Try
		fnDebug("frm QB Connect Dist logical Exit " & Logical_Form_Load & " " & pOutReason, 5, False, True, True, False, "")
	End Function

	''' <summary>
	''' Revokes the connection at the sign-in server and forgets the profile, so the callers that
	''' test _ippRealmOAuthProfile afterwards see it disconnected. A failed revoke keeps it.
	''' </summary>
	Private Function DoDisconnect(ByVal pCompanyName As String, Optional ByRef pOutReason As String = "") As Boolean
		If pCompanyName = "" Then pCompanyName = QBCompanyName
		' With no company connected there is nothing to revoke.
		If _ippRealmOAuthProfile Is Nothing Then lblMsg.Text = "Not connected to " & AccntAP : Return True
		lblMsg.Text = "Disconnecting " & pCompanyName & " from " & AccntAP
		If Not DisconnectService("", "", pCompanyName, pOutReason) Then
			lblMsg.Text = "Disconnect from " & AccntAP & " failed " & pOutReason
			Return False
		End If
		_ippRealmOAuthProfile = Nothing
		QBCompanySelectedFromForm = ""
		lblMsg.Text = "Disconnected " & pCompanyName & " from " & AccntAP
		Return True
	End Function

	''' <summary>
	''' Finds the user (the saved one, or a new sign-in through OAuthPopupIENew), then the company
	''' profile through manageProfile, which asks frmQBCompanyWhich when there are several.
	''' </summary>
	Private Function DoConnect(ByVal pNewUser As Boolean, Optional ByRef pOutReason As String = "", Optional ByVal pUserRead As Boolean = False) As Boolean
		Dim holdLbl As Label = lblMsgCurr
		retB = 0
		QBCompanySelectedFromForm = ""
		pOutReason = ""
		' Messages of the sign-in and profile steps go to this screen while it runs.
		lblMsgCurr = lblMsg
		Try
			If pNewUser OrElse Not (pUserRead OrElse ReadUser("", pOutReason)) OrElse Oauth2user = "" Then
				lblMsg.Text = "Signing in to " & AccntAP
				lblMsg.Refresh()
				Using popup As New OAuthPopupIENew(_ippRealmOAuthProfile)
					' The popup reports a sign-in that could not start through lblMsgCurr.
					If lblMsg.Text <> "" Then
						pOutReason = lblMsg.Text : retB = 2 : Return False
					End If
					If popup.ShowDialog(Me) <> DialogResult.OK OrElse Oauth2user = "" Then
						pOutReason = AccntAP & " sign in not completed" : retB = 2 : Return False
					End If
				End Using
			End If
			lblMsg.Text = "Connecting " & Oauth2user & " to " & AccntAP
			lblMsg.Refresh()
			If Not manageProfile(pOutReason) Then
				If pOutReason = "" Then pOutReason = "No " & AccntAP & " company for " & Oauth2user
				retB = 2 : Return False
			End If
			If _ippRealmOAuthProfile Is Nothing OrElse _ippRealmOAuthProfile.realmId = "" Then
				If pOutReason = "" Then pOutReason = "No " & AccntAP & " company connected for " & Oauth2user
				retB = 2 : Return False
			End If
			' frmQBCompanyWhich names the company when there were several; else it is the profile's.
			If QBCompanySelectedFromForm = "" AndAlso Oauth2Profiles IsNot Nothing Then
				For Each pf As Oauth2Profile In Oauth2Profiles
					If pf.Realmid = _ippRealmOAuthProfile.realmId Then QBCompanySelectedFromForm = pf.CompanyName : Exit For
				Next
			End If
			lblMsg.Text = "Connected to " & QBCompanySelectedFromForm
			Return True
		Finally
			If retB = 2 Then lblMsg.Text = pOutReason
			lblMsgCurr = holdLbl
			fnDebug("frm QB Connect Dist Do Connect Exit retB=" & retB & " Company=" & QBCompanySelectedFromForm & " " & pOutReason, 5, False, True, True, False, "")
		End Try
	End Function

	Private Sub ConnectAndClose(ByVal pNewUser As Boolean)
		' The countdown's end connects the user its start read (and picked).
		Dim UserRead As Boolean = Timer1.Enabled
		Timer1.Enabled = False
		cmdConnect.Enabled = False
		If DoConnect(pNewUser, "", UserRead) Then
			Me.DialogResult = System.Windows.Forms.DialogResult.OK
			Me.Close()
		Else
			' The screen stays so the user can sign in again, cancel or quit.
			cmdConnect.Enabled = True
		End If
	End Sub

	''' <summary>
	''' A saved user is connected after QBConnectTimerVal milliseconds; without one the screen
	''' waits for the Connect button.
	''' </summary>
	Private Sub frmQBConnectDist_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
		Dim TheUser As String = ""
		If Not Me.Visible Then Exit Sub
		Me.Text = "Connect to " & AccntAP & "  ---  Bld " & AppVer
		lblCopyRight.Text = My.Application.Info.Copyright
		retB = 0
		QBCompanySelectedFromForm = ""
		cmdConnect.Enabled = True
		If ReadUser(TheUser, "") AndAlso TheUser <> "" Then
			lblMsg.Text = "Connecting " & TheUser & " to " & AccntAP & " in " & QBConnectTimerVal \ 1000 & " seconds. Click Connect for another user or Cancel to stop."
			' The timer also runs a 0 wait, so the screen is up before it connects.
			Timer1.Interval = Math.Max(QBConnectTimerVal, 1)
			Timer1.Enabled = True
		Else
			lblMsg.Text = "Not connected. Click Connect to sign in to " & AccntAP & "."
		End If
	End Sub

	Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
		ConnectAndClose(False)
	End Sub

	Private Sub cmdConnect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdConnect.Click
		' During the countdown, or once the connect has failed, Connect signs in anew.
		ConnectAndClose(Timer1.Enabled OrElse retB = 2)
	End Sub

	Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
		Timer1.Enabled = False
		retB = 2 'This is aborted, not ok
		lblMsg.Text = "Connection to " & AccntAP & " canceled"
		Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Close()
	End Sub

	Private Sub cmdQuit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdQuit.Click
		Timer1.Enabled = False
		If MsgBox("Are your sure you want to Terminate the program?", vbYesNo) = MsgBoxResult.Yes Then
			Me.DialogResult = System.Windows.Forms.DialogResult.Abort
			Me.Close()
		End If
	End Sub

	Private Sub frmQBConnectDist_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
		Timer1.Enabled = False
	End Sub
End Class
