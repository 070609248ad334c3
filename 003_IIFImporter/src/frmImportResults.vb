Option Strict Off
Option Explicit On

''' <summary>
''' The import results viewer: one tab per kind of row that WriteLog routes here (the tab order
''' is the SkipId order of WriteLog: transactions, customers, items, other, vendors, other names,
''' employees, accounts). Rows stay until the program ends; closing only hides the window.
''' </summary>
Friend Class frmImportResults
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Sets the caption and the columns of each list (once). The rows already shown are kept.
	''' </summary>
	Public Function Logical_Form_Load(Optional ByRef pOutReason As String = "") As Boolean
		' The reason is cleared first, so the caller sees only this call's failure, and the result
		' stays False unless the whole Try body finishes.
		pOutReason = ""
		Try
			Me.Text = "Import Results - " & AccntAP & " " & QBCompanyName
			lblCopyRight.Text = My.Application.Info.Copyright
			' The eight lists are given in tab order, and each gets the same eight columns in the
			' order AddRow fills its cells.
			For Each LVW As ListView In New ListView() {lvwTrans, lvwCustomers, lvwItems, lvwOther, lvwVendors, lvwOtherNames, lvwEmployees, lvwAccounts}
				' Columns are added only to a list that has none, so a second call from AddRow or
				' a later load adds nothing.
				If LVW.Columns.Count = 0 Then
					LVW.Columns.Add("Type", 70)
					LVW.Columns.Add("Name", 160)
					LVW.Columns.Add("Ref No", 80)
					LVW.Columns.Add("Amount", 80, HorizontalAlignment.Right)
					LVW.Columns.Add("Date", 80)
					LVW.Columns.Add("Of", 100)
					LVW.Columns.Add("Added/Changed", 70)
					LVW.Columns.Add("Message", 600)
				End If
			Next
			Logical_Form_Load = True
		Catch ex As Exception
			' On failure the reason carries the error number and message, and the function returns
			' False.
			pOutReason = "frm Import Results logical Err=" & Err.Number & " " & ex.Message
			If MyTesting Then Stop
		End Try
		' The exit is logged on success and on failure, with the result and the reason.
		fnDebug("frm Import Results logical Exit " & Logical_Form_Load & " " & pOutReason, 5, False, True, True, False, "")
	End Function

	Private Function AddRow(ByVal pLvw As ListView, ByVal pType As String, ByVal pName As String, ByVal pRefNo As String, ByVal pAmt As String, ByVal pDate As String, ByVal pOf As String, ByVal pAddedChanged As String, ByVal pMsg As String) As Boolean
		Try
			' A list with no columns means the layout was never set, so it is built here before
			' the first row; its result is not checked.
			If pLvw.Columns.Count = 0 Then Logical_Form_Load("")
			' The callers put the whole log row after five tabs; the columns before it are shown apart.
			Dim ITM As New ListViewItem(New String() {pType, pName, pRefNo, pAmt, pDate, pOf, pAddedChanged, Replace(Trim(pMsg.TrimStart(ControlChars.Tab)), vbTab, "  ")})
			pLvw.Items.Add(ITM)
			' True only after the row is added; any failure is logged and returns False with no
			' row shown.
			Return True
		Catch ex As Exception
			fnDebug("frm Import Results Add Row Err=" & Err.Number & " " & ex.Message, 5, False, True, True, False, "")
			Return False
		End Try
	End Function

	Public Function DoViewAddTrans(ByVal pType As String, ByVal pName As String, ByVal pRefNo As String, ByVal pAmt As String, ByVal pDate As String, ByVal pTransName As String, ByVal pMsg As String, Optional ByVal pAddedChanged As String = "", Optional ByVal pTxnID As String = "") As Boolean
		' A non-empty transaction id is put before the message, e.g. id "A1" and message "Added"
		' give "TxnID=A1 Added".
		If pTxnID <> "" Then pMsg = "TxnID=" & pTxnID & " " & pMsg
		' The transaction name is shown in the Of column.
		Return AddRow(lvwTrans, pType, pName, pRefNo, pAmt, pDate, pTransName, pAddedChanged, pMsg)
	End Function

	Public Function DoViewAddCustomers(ByVal pType As String, ByVal pName As String, ByVal pRefNo As String, ByVal pAmt As String, ByVal pDate As String, ByVal pOf As String, ByVal pMsg As String, Optional ByVal pAddedChanged As String = "") As Boolean
		Return AddRow(lvwCustomers, pType, pName, pRefNo, pAmt, pDate, pOf, pAddedChanged, pMsg)
	End Function

	Public Function DoViewAddItems(ByVal pType As String, ByVal pName As String, ByVal pRefNo As String, ByVal pAmt As String, ByVal pDate As String, ByVal pOf As String, ByVal pMsg As String) As Boolean
		' Items, other and other-names rows have no added/changed value, so that cell stays blank.
		Return AddRow(lvwItems, pType, pName, pRefNo, pAmt, pDate, pOf, "", pMsg)
	End Function

	Public Function DoViewAddOther(ByVal pType As String, ByVal pName As String, ByVal pRefNo As String, ByVal pAmt As String, ByVal pDate As String, ByVal pOf As String, ByVal pMsg As String) As Boolean
		Return AddRow(lvwOther, pType, pName, pRefNo, pAmt, pDate, pOf, "", pMsg)
	End Function

	Public Function DoViewAddVendors(ByVal pType As String, ByVal pName As String, ByVal pRefNo As String, ByVal pAmt As String, ByVal pDate As String, ByVal pOf As String, ByVal pMsg As String, Optional ByVal pAddedChanged As String = "") As Boolean
		Return AddRow(lvwVendors, pType, pName, pRefNo, pAmt, pDate, pOf, pAddedChanged, pMsg)
	End Function

	Public Function DoViewAddOtherNames(ByVal pType As String, ByVal pName As String, ByVal pRefNo As String, ByVal pAmt As String, ByVal pDate As String, ByVal pOf As String, ByVal pMsg As String) As Boolean
		Return AddRow(lvwOtherNames, pType, pName, pRefNo, pAmt, pDate, pOf, "", pMsg)
	End Function

	Public Function DoViewAddEmployees(ByVal pType As String, ByVal pName As String, ByVal pRefNo As String, ByVal pAmt As String, ByVal pDate As String, ByVal pOf As String, ByVal pMsg As String, Optional ByVal pAddedChanged As String = "") As Boolean
		Return AddRow(lvwEmployees, pType, pName, pRefNo, pAmt, pDate, pOf, pAddedChanged, pMsg)
	End Function

	Public Function DoViewAddAccounts(ByVal pType As String, ByVal pName As String, ByVal pRefNo As String, ByVal pAmt As String, ByVal pDate As String, ByVal pOf As String, ByVal pMsg As String, Optional ByVal pAddedChanged As String = "", Optional ByVal pAccntNumber As String = "") As Boolean
		' A non-empty account number is put before the name, e.g. "1000" and "Checking" show as
		' "1000 Checking".
		If pAccntNumber <> "" Then pName = pAccntNumber & " " & pName
		Return AddRow(lvwAccounts, pType, pName, pRefNo, pAmt, pDate, pOf, pAddedChanged, pMsg)
	End Function

	Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClose.Click
		' Hiding keeps every list and its rows for the next Show.
		Me.Hide()
	End Sub

	''' <summary>
	''' Closing by the user hides the window, so the results stay for the next time it is shown.
	''' </summary>
	Private Sub frmImportResults_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
		' Only a close by the user becomes a hide; closes for other reasons, such as the
		' application ending, go ahead.
		If e.CloseReason = CloseReason.UserClosing Then
			e.Cancel = True
			Me.Hide()
		End If
	End Sub
End Class
