' Lets the user pick which company profile to work with and reports the outcome through shared
' globals: a retB code, QBCompanySelectedFromForm and the form's DialogResult. Logical_Form_Load,
' not the Load event, fills the list. It also fills the main form's company combo from
' Oauth2Profiles. Buttons select a company, reuse the previous one, cancel, quit, reconnect to a
' different company, hand off to companies-file processing, or remove a company's connection and
' tokens. A timer keeps re-activating the window while it is open, and it is switched off on
' closing and before the nested dialogs.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.IO
Imports OAuthAppLib
Imports Newtonsoft.Json
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Utility
Imports Intuit.Ipp.DataService
Imports System.Management
Imports System.Runtime.InteropServices
Imports MisaRel.clsAaaTeXFTP

Friend Class frmQBCompanyWhich
	Inherits System.Windows.Forms.Form
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		' Code 2 means aborted, and the "---NONE---" marker tells a cancel apart from the empty
		' string that DoSelectCompanyAndExit leaves when nothing is chosen.
		retB = 2 'This is aborted, not ok

		QBCompanySelectedFromForm = "---NONE---"

		Me.DialogResult = Windows.Forms.DialogResult.Cancel
		Me.Close()
		
	End Sub
	
	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		
		Call DoSelectCompanyAndExit()
	End Sub
	
	''' <summary>
	''' Shared by the Select button and a list double-click. With nothing selected the form stays
	''' open, retB is untouched and the global stays empty. Otherwise the first selected item wins:
	''' with items A, B, C and B selected, the loop stops at i=1 and stores "B".
	''' </summary>
	Private Sub DoSelectCompanyAndExit()
		
		Dim i As Integer = 0
		Dim kleft As Integer = 0
		
		'you need to select from box and see which is selected
		
		QBCompanySelectedFromForm = ""
		
		If lstQBCompanies.SelectedItems.Count = 0 Then
			
			MsgBox("Nothing selected ")
			
		Else
			
			kleft = lstQBCompanies.Items.Count - 1
			For i = 0 To kleft
				If lstQBCompanies.GetSelected(i) Then
					
					QBCompanySelectedFromForm = lstQBCompanies.Items(i).ToString
					
					Exit For
				End If
			Next 
			
			retB = 0 'this is ok; continue
			
			Me.DialogResult = System.Windows.Forms.DialogResult.OK
			Me.Close()
		End If
		
		' The logged index is where the scan stopped, or 0 when nothing was selected.
		Call fnDebug("Do Selected Company And Exit " & QBCompanySelectedFromForm & " I=" & i, 5, False, True, True, False, "")
		
	End Sub

	Private Sub cmdCloseUsePrev_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCloseUsePrev.Click
		
		' Code 6 keeps the previously used company, so QBCompanySelectedFromForm is left as it
		' was.
		retB = 6 'This is ok, is USE PREVIOISLY, so close and continue

		Me.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.Close()
	End Sub
	
	Private Sub cmdQuit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQuit.Click
		
		' retB is reused for the answer, so after a No it holds MsgBoxResult.No rather than a
		' dialog result code.
		retB = MsgBox("Are your sure you want to Terminate the program?", vbYesNo)

		
		If retB = MsgBoxResult.Yes Then
			Me.DialogResult = Windows.Forms.DialogResult.Cancel
			Dim pOutReason As String = ""
			Call CloseEnd(pOutReason)
		End If
		
	End Sub

	Private Sub frmQBCompanyWhich_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
		Timer1.Enabled = False
	End Sub

	Private Sub frmQBCompanyWhich_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		Me.Text = "LorveTor IIFImporter Pick Which Company to use.  ---  Bld " & AppVer
		lblMsg.Text = ""
		lblCurrentCompany.Text = QBCompanyName
		
		lblCopyRight.Text = My.Application.Info.Copyright
		
		Call CreateCtlCollection(Me, -3)
		Call SetPVEnables(Me, ToolTip1, "for testing", True, False, False, "internal use")

		' Ticks start only after the form is loaded; see Timer1_Tick.
		Timer1.Enabled = True
	End Sub

	''' <summary>
	''' Rebuilds the list box and FormMain.cboCompanyCurr in the same order. A caught exception
	''' still returns True, so callers must test pOutReason for empty to detect failure.
	''' </summary>
	Function Logical_Form_Load(Optional ByRef pOutReason As String = "") As Boolean

		'9/21/2020
		Logical_Form_Load = False

		retB = 0 'init non- cancel
		pOutReason = ""  'set to empty for success test after return 
		Dim GoodYN As Boolean = False
		Try

			Dim InProfilePattern = OAuthProfileFnPattern


			lstQBCompanies.Items.Clear()  'should not need

			QBCompanySelectedFromForm = ""

			FormMain.cboCompanyCurr.Items.Clear()

			' 9/2/2020 InProfilePattern below doesnt matter
			Dim ctprofile As Integer = 0
			For Each profile In Oauth2Profiles

				'9/2/2020 do not worry about this area.. just one company
				ctprofile = ctprofile + 1

				' A positive limit caps the list: with a limit of 2 and three profiles, the third
				' pass has ctprofile=3, which shows "Max Companies (2) Reached" and stops. A limit
				' of zero or below means no cap.
				If (ProductTotalCompaniesSupported > 0) AndAlso (ctprofile > ProductTotalCompaniesSupported) Then

					lblMsg.Text = "Max Companies (" & CStr(CInt(ProductTotalCompaniesSupported)) & ") Reached"
					Exit For
				End If
				lstQBCompanies.Items.Add(profile.CompanyName)
				FormMain.cboCompanyCurr.Items.Add(profile.CompanyName)
			Next
			GoodYN = True
		Catch ex As Exception
			Ern = Err.Number : Erd = ex.Message
			pOutReason = "frm QuickBooks Company Which logical  Err=" & Err.Number & " " & ex.Message
			If ex.InnerException IsNot Nothing Then
				pOutReason = pOutReason & " " & ex.InnerException.Message
			End If


			Dim TrimEnd As String = Strings.Right(ex.StackTrace, 20)

			' The stack trace is added only in testing mode.
			If MyTesting AndAlso ex.StackTrace IsNot Nothing Then
				pOutReason = pOutReason & " " & ex.StackTrace.ToString
			End If
			If MyTesting Then Stop
			Call DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
		End Try

		Call fnDebug("frm QuickBooks Company Which logical Exit " & GoodYN & " " & pOutReason, 5, False, True, True, False, "")

		'9/21/2020
		Logical_Form_Load = True

	End Function
	
	Private Sub lstQBCompanies_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstQBCompanies.SelectedIndexChanged
		
		' Select and Remove become usable only once the user changes the selection.
		cmdClose.BackColor = System.Drawing.Color.Lime
		cmdRemove.BackColor = System.Drawing.Color.OrangeRed 'orange/red
		cmdClose.Enabled = True
		cmdRemove.Enabled = True
	End Sub
	
	Private Sub lstQBCompanies_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstQBCompanies.DoubleClick
		
		Call DoSelectCompanyAndExit()
	End Sub

	''' <summary>
	''' Disconnects, closes with Yes, backs up and deletes the saved profile file so the connect
	''' form starts without it, then shows that form. Close does not leave the method, so these
	''' steps still run.
	''' </summary>
	Private Sub cmdDifferent_Click(sender As Object, e As EventArgs) Handles cmdDifferent.Click

		Timer1.Enabled = False

		Dim pIgnoreClosingWindow As Boolean = False
		Dim pWhichCo As String = ""
		Dim pOutReason As String = ""
		QBClose(pIgnoreClosingWindow, pWhichCo, pOutReason)


		Me.DialogResult = Windows.Forms.DialogResult.Yes
		Me.Close()

		'Clean up Profile reset
		TheFFN = ProdPath & qbCommon.OAuthProfileFn
		If My.Computer.FileSystem.FileExists(TheFFN) Then
			Try
				' Every ".dat" in the path is replaced, so x.dat is backed up as x.bak.dat,
				' overwriting any earlier backup. A failed copy is ignored and the delete is still
				' tried.
				My.Computer.FileSystem.CopyFile(TheFFN, Replace(TheFFN, ".dat", ".bak.dat"), True)
			Catch ex As Exception
				iNop = iNop
			End Try

			Try
				My.Computer.FileSystem.DeleteFile(TheFFN)
			Catch ex As Exception
				iNop = iNop
			End Try
		End If

		'already visible ?
		If FormQBConnectDist.Visible Then
			FormQBConnectDist.BringToFront()
		Else
			FormQBConnectDist.ShowDialog()
		End If

		retB = 3

	End Sub

	Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
		' Errors from AppActivate, such as no window with this title, are ignored on each tick.
		On Error Resume Next
		AppActivate(Me.Text)

	End Sub

	Private Sub cmdProcessFoldersFile_Click(sender As Object, e As EventArgs) Handles cmdProcessFoldersFile.Click

		' Only a thisPV of 9 or more may hand off to the companies file, returning Yes with retB
		' 3, the same pair cmdDifferent returns.
		If thisPV >= 9 Then
			retB = MsgBox("Confirm to process companies file", MsgBoxStyle.YesNo)

			If retB = MsgBoxResult.Yes Then
				retB = 3
				Me.DialogResult = Windows.Forms.DialogResult.Yes
				Me.Close()
				Exit Sub
			End If
		Else
			MsgBox("Multiple companies only available in the Diamond Edition")
		End If
	End Sub

	''' <summary>
	''' Needs Oauth2user. The list entry is removed only when both DisconnectService and
	''' MemberShipDeleteTokens succeed, and only from the list box, not from
	''' FormMain.cboCompanyCurr.
	''' </summary>
	Private Sub cmdRemove_Click(sender As Object, e As EventArgs) Handles cmdRemove.Click

		Dim ctrows As Integer = 0
		Dim pWhichCo As String = ""
		Dim pOutReason As String = ""

		If Oauth2user = "" Then
			pOutReason = "User email missing"
			GoTo ErrorExit:
		End If


		pWhichCo = lstQBCompanies.SelectedItem

		retB = MsgBox("Are you sure you want to remove this company from the list?" & vbCrLf & pWhichCo, vbYesNo)
		If retB = MsgBoxResult.Yes Then
			Timer1.Enabled = False

			If DisconnectService(Oauth2user, "*", pWhichCo, pOutReason) = False Then
				pOutReason = "Removal Failed " & pOutReason
				LabelUpdate(lblMsg, pOutReason, True, False, 5, True)
				' Here retB still holds the Yes answer, so this test does not match and execution
				' reaches the log line.
				If retB = MsgBoxResult.Cancel Then
					GoTo ErrorExit
				End If
			Else
				If MemberShipDeleteTokens(Oauth2user, "*", pWhichCo, 1, ctrows, pOutReason) = False Then
					lblMsg.Text = "Failed to remove " & pWhichCo & " " & pOutReason
					GoTo ErrorExit
				Else
					LabelUpdate(lblMsg, pWhichCo & " removed", True, False, 5, True)
					lstQBCompanies.Items.RemoveAt(lstQBCompanies.SelectedIndex)
					lstQBCompanies.Refresh()
				End If

			End If
		Else
			Exit Sub
		End If

		GoTo InitExit

' Both labels fall through to the same log call, so every path except a No answer logs pOutReason.
ErrorExit:

InitExit:

		Call fnDebug("cmd Remove " & pOutReason, 5, False, True, True, False, "")

	End Sub
End Class
