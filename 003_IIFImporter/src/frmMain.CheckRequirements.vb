' Checks the main form's import settings and gathers every problem it finds into one message. It
' looks up the fallback item used when a file line has no item, requires a file disposition when
' folder monitoring is on, and confirms that the credit-memo item exists. If any problem is found,
' the text goes to the error handler and the function stays False; otherwise it returns True.
' Runtime errors are logged as critical before the function exits.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.ReportService
Imports Intuit.Ipp.Security
Imports MiscSupport.GenAppConfig
Imports System.IO
Imports System.Reflection
Imports System.XML

Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
	''' <summary>
	''' The result is True only when the line that sets it is reached with no collected errors;
	''' every other path leaves the default False. pOutReason carries the error text back to the
	''' caller.
	''' </summary>
	Private Function CheckRequirements(Optional ByRef pOutReason As String = "") As Boolean
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
		On Error GoTo LocalErr
		CommonM.fnDebug("Check Requirements entry ", 5, False, True, True, False, "")	'DEBUG FUNCTIONAL DEBUGGING*****************************
		pOutReason = ""
		CommonM.retB = 0
		Dim lTxt As String = ""
		' Cleared here because it is only looked up when a blank-item name is set, so an id from
		' an earlier check does not survive.
		qbCommon.BlankItemId = ""
		If (aIIFImporterM.FormSettings.cboItemBlank.Text <> "") Then
			BRIRORO.QBAPIV3Cl.ThisItemNdx = BRIRORO.QBAPIV3Cl.GetThisItemNdx(
				aIIFImporterM.FormSettings.cboItemBlank.Text,
				-4,
				"",
				True,
				Nothing,
				Nothing,
				Nothing,
				True,
				BRIRORO.QBAPIV3Cl.ItemCollection,
				False,
				False,
				True,
				"",
				-9,
				"",
				"",
				"",
				0,
				False,
				False,
				False,
				"",
				True,
				qbCommon.BlankItemId,
				Nothing,
				pOutReason)
			' A negative index from the lookup means the named item was not found.
			If (BRIRORO.QBAPIV3Cl.ThisItemNdx < 0) Then lTxt = lTxt & "Item to be used if file item (" & aIIFImporterM.FormSettings.cboItemBlank.Text & ") is missing was not found in " & CommonM.AccntAP
		End If
		'OutFolderInfo	 See if folder monitoring is active and need to have a file disposition other then just hang out
		If chkFolderMonitoringActive.Checked Then
			' With monitoring on, "do nothing" would leave processed files in the watched folder.
			' The settings tab is brought up so the user can change it.
			If optDispRenameFileDont.Checked Then
				lTxt = lTxt & "Folder monitoring requires a file disposition other then none/do nothing"
				SSTab1.TabPages.Item(1).Visible = True
				SSTab1.SelectedIndex = 1
				Call optDispRenameFileDont.Focus()
			End If
		End If

		If (qbCommon.DoingQBOE) Then
			' This only sets a message and does not add to lTxt, so it does not make the check
			' fail.
			If optRPApplyAuto.Checked Then CommonM.Msg = "QuickBooks Online does not support Auto Applying of customer payments to invoices"
		End If

		If cboItemsForCreditMemo.Text <> "" Then
			If Not qbCommon.aQBCom.ItemQuerySub(cboItemsForCreditMemo.Text, BRIRORO.QBCommonCL.ENActiveStatus.ActiveOnly, "", "", "", "", -9, "", Nothing, "", False, True, 100, "", Nothing, Nothing, -3, False, "", "", Nothing, True, "", "", -4, True, -5, "", "", Nothing, Nothing, Nothing, -33, Nothing, Nothing, False, 0, False, False, "", True, False, False, Nothing, False, False, pOutReason) Then
				' The query writes its own reason into pOutReason, which is appended here and then
				' replaced in the line that builds the final message.
				lTxt = lTxt & pOutReason
			End If
		End If

		If lTxt <> "" Then
			pOutReason = "The following errors were detected " & vbCrLf & vbCrLf & lTxt
			ErrLogHandling.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, True, False, True, True)
		Else
			CheckRequirements = True
		End If
NormExit:
		CommonM.fnDebug("Check Requirements Exit " & CStr(CheckRequirements) & " " & pOutReason & " BlankItem Id=" & qbCommon.BlankItemId, 5, False, True, True, False, "")	'DEBUG FUNCTIONAL DEBUGGING*****************************
		Exit Function
LocalErr:
		CommonM.Ern = Err.Number
		CommonM.Erd = Err.Description
		pOutReason = "Check Requirements err=" & CStr(CommonM.Ern) & " " & CommonM.Erd
		' While testing, execution breaks into the debugger and Resume retries the failing
		' statement.
		If CommonM.MyTesting Then System.Diagnostics.Debugger.Break() : Resume
		ErrLogHandling.DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
		Resume NormExit
	End Function
End Class
