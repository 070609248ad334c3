' Handles the import form's option check boxes, transaction-number lookups over in-memory caches
' of bills and vendor credits, and the two file-browse buttons. Each cache is a set of parallel
' arrays sharing one row index and a count pointer; a lookup matches reference number and name
' without regard to case, returns the matching transaction numbers through a ByRef array, and
' keeps the matching row indexes in a shared answer array. The vendor credit cache must be loaded
' before its lookup can find anything. The browse handlers split the chosen file into folder and
' name and push them into the form's path fields, the file list and the folder watcher.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Web
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports System.Runtime.InteropServices
Imports System.Linq
Partial Friend Class frmMain
	Inherits System.Windows.Forms.Form
	'dim all of the objects here to gain some "beefcake"
	'browse for IIfS and open file

	Private Sub chkBillRefNoInMemo_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		' The two boxes act as a pair: checking one unchecks the other, so at most one stays
		' checked; other is 1 when Index is 0 and 0 for any other index.
		Dim Index As Short = GetIndex(eventSender)
		Dim other As Short
		other = 0
		If Index = other Then
			other = 1
		End If
		If chkBillRefNoInMemo(Index).Checked Then
			chkBillRefNoInMemo(other).CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
	End Sub
	Private Sub chkIgnoreColumn_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs)
		Dim Index As Short = GetIndex(eventSender)
		' check to be sure that the curols have been properly set before activating ignore
		If MainComplete = False Then Exit Sub
		If chkIgnoreColumn(Index).Checked Then
			' Unchecking here raises this event again, but with Checked now False the second pass
			' does nothing.
			If cboIgnoreColumn(Index).Text = "" Or cboIgnoreColumnType(Index).Text = "" Then
				retB = MsgBox("The Column Heading And IIF record type must be Set prior To activation", MsgBoxStyle.OkOnly)
				chkIgnoreColumn(Index).Checked = False
			End If
		End If
	End Sub
	Private Sub chkRPInvRefNoInMemo_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		Dim Index As Short = GetIndex(eventSender)
		Dim other As Short
		other = 0
		If Index = other Then
			other = 1
		End If
		If chkRPInvRefNoInMemo(Index).Checked Then
			chkRPInvRefNoInMemo(other).CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
	End Sub
	Private Sub chkCMInvRefNoInMemo_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		Dim Index As Short = GetIndex(eventSender)
		Dim other As Short
		other = 0
		If Index = other Then
			other = 1
		End If
		If chkCMInvRefNoInMemo(Index).Checked Then
			chkCMInvRefNoInMemo(other).CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
	End Sub
	Private Sub chkUpdateQty_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkUpdateQty.CheckStateChanged
		On Error GoTo ErrorHandler
		B = chkUpdateQty.Visible
		' The adjustment account box is shown only while quantity updating is on.
		If chkUpdateQty.Checked = True Then
			txtInventoryAdjAccnt.Visible = True
			If MainComplete Then
				If SSTab1 Is Nothing Then Exit Sub

				'Check Inventory Adjustment Account
				'Inventory Adjustment account is not in the 1st tab. Notify the user if it does not exists.
				If SSTab1.TabPages.Count > 1 Then
					retB = MsgBox("Check the Inventory adjustment account? ", MsgBoxStyle.YesNo)
					If retB = MsgBoxResult.No Then
						Exit Sub
					Else
						SSTab1.TabPages(1).Visible = True
						SSTab1.SelectedIndex = 1 ' 0 Based
						txtInventoryAdjAccnt.Focus()
					End If
				End If
			End If
		Else
			txtInventoryAdjAccnt.Visible = False
		End If

		Exit Sub
' With MyTesting set, execution stops in the debugger and Resume retries the failing line;
' otherwise the error is only logged.
ErrorHandler:
		Ern = Err.Number
		Erd = Err.Description
		Msg = "chk Update Qty Check State Change Err=" & Ern & " " & Erd
		If MyTesting Then
			Stop
			Resume
		End If
		fnDebug(Msg, 5, False, True, True, False, "")
		Exit Sub
	End Sub

	Friend Sub cmdBillBuild_Click()

	End Sub

	Friend Sub cmdBillLoadFile_Click()


	End Sub
	''' <summary>
	''' Scans rows 0 to BillCachePtr-1 for the given reference number and name, ignoring case, and
	''' returns True if any row matches. The answer arrays start with upper bound 3 and are trimmed
	''' to BillAnsPtr after each match, so with k matches the upper bound is k and the last slot is
	''' empty; with no match the upper bound stays 3. Callers should therefore use BillAnsPtr, not
	''' UBound, as the match count.
	''' </summary>
	Public Function GetBillTxnID(ByRef pFndNm As String, ByRef pFndRefNo As String, ByRef pOutTxnAR() As String, Optional ByRef pFndAmt As String = "") As Boolean
		Dim s As Short
		Dim sFnd As String
		Dim sFndRefNo As String
		Dim ua() As Boolean
		Dim ub As Boolean
		Dim dAmt As Double
		On Error GoTo ErrorHandler

		GetBillTxnID = False
		BillAnsPtr = 0

		ReDim pOutTxnAR(BillAnsPtr + 3)
		ReDim BillAnsPtrsAR(BillAnsPtr + 3)
		sFnd = UCase(pFndNm)
		sFndRefNo = UCase(pFndRefNo)
		' ua marks rows already returned so the second scan adds each cache row only once.
		ReDim ua(BillCachePtr)
		' The first pass runs only when an amount is given and Val of it is non-zero; a blank or
		' zero amount leaves everything to the second pass.
		If pFndAmt <> "" Then
			dAmt = Val(pFndAmt)
			If pFndAmt <> "" Then
				If dAmt <> 0 Then
					For s = 0 To BillCachePtr - 1
						If sFndRefNo = UCase(BillCacheRefNoAR(s)) Then 'first match RefNo
							If sFnd = UCase(BillCacheNameAR(s)) Then 'second match name
								GetBillTxnID = True
								If BillAnsPtr > UBound(BillAnsPtrsAR) Then
									ReDim Preserve pOutTxnAR(BillAnsPtr + 3)
								End If
								ReDim Preserve BillAnsPtrsAR(BillAnsPtr + 3)
								BillAnsPtrsAR(BillAnsPtr) = s
								pOutTxnAR(BillAnsPtr) = BillCacheTxnNOAR(s)
								ua(s) = True
								BillAnsPtr = BillAnsPtr + 1
								' Example: matches at rows 4 and 9 leave BillAnsPtrsAR = {4, 9,
								' 0}, pOutTxnAR = {txn of row 4, txn of row 9, ""} and BillAnsPtr
								' = 2.
								ReDim Preserve pOutTxnAR(BillAnsPtr)
								ReDim Preserve BillAnsPtrsAR(BillAnsPtr)
							End If
						End If
					Next
				End If
			End If
		End If
		' s is a Short, so a cache whose last index is beyond the Short range raises an overflow
		' here and ends in the error handler.
		For s = 0 To BillCachePtr - 1
			If sFndRefNo = UCase(BillCacheRefNoAR(s)) Then 'first match RefNo
				If sFnd = UCase(BillCacheNameAR(s)) Then 'second match name
					If Not ua(s) Then
						GetBillTxnID = True
						If BillAnsPtr > UBound(BillAnsPtrsAR) Then
							ReDim Preserve pOutTxnAR(BillAnsPtr + 3)
						End If
						ReDim Preserve BillAnsPtrsAR(BillAnsPtr + 3)
						BillAnsPtrsAR(BillAnsPtr) = s
						pOutTxnAR(BillAnsPtr) = BillCacheTxnNOAR(s)
						BillAnsPtr = BillAnsPtr + 1
						ReDim Preserve pOutTxnAR(BillAnsPtr)
						ReDim Preserve BillAnsPtrsAR(BillAnsPtr)
					End If
				End If
			End If
		Next
		Exit Function
ErrorHandler:
		Ern = Err.Number
		Erd = Err.Description
		Msg = "Get Bill TxnID Err=" & Ern & " " & Erd
		If MyTesting Then
			Stop
			Resume
		End If
		Msg = "Unable To process Bill Cache " & vbCrLf & Msg
		DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
		' After an error the cache count is set to zero, so later lookups find nothing until the
		' cache is loaded again; the return value is whatever had been set before the error.
		BillCachePtr = 0

	End Function

	Friend Sub cmdVendorCreditBuild_Click()

	End Sub
	Friend Sub cmdVendorCreditLoadFile_Click()
		' The arrays are emptied and given 4001 slots even when nothing is loaded, so outside
		' MyTesting the cache holds no rows.
		VendorCreditCachePtr = 0
		ReDim VendorCreditCacheRefNoAR(VendorCreditCachePtr + 4000)
		ReDim VendorCreditCacheDateAR(VendorCreditCachePtr + 4000)
		ReDim VendorCreditCacheTxnNOAR(VendorCreditCachePtr + 4000)
		ReDim VendorCreditCacheNameAR(VendorCreditCachePtr + 4000)
		ReDim VendorCreditCacheListIDAR(VendorCreditCachePtr + 4000)
		ReDim VendorCreditCacheAmtAR(VendorCreditCachePtr + 4000)

		If MyTesting Then
			Dim sfn As String

			sfn = ProdPath & "VendorCreditsTxn.Dat"
			If My.Computer.FileSystem.FileExists(sfn) = False Then
				MsgBox("Find Not found" & vbCrLf & sfn, MsgBoxStyle.OkOnly)
				Exit Sub
			End If
			Dim iPath As Short
			iPath = FreeFile
			FileOpen(iPath, sfn, OpenMode.Input)
			' The first line of the file is read and discarded as a heading.
			If Not EOF(iPath) Then sfn = LineInput(iPath)
			Do While Not EOF(iPath)
				' The arrays grow by 400 when the pointer passes the last slot; for example, after
				' 4001 rows the pointer is 4001 and the arrays grow to an upper bound of 4401.
				If VendorCreditCachePtr > UBound(VendorCreditCacheRefNoAR) Then
					ReDim Preserve VendorCreditCacheRefNoAR(VendorCreditCachePtr + 400)
					ReDim Preserve VendorCreditCacheDateAR(VendorCreditCachePtr + 400)
					ReDim Preserve VendorCreditCacheNameAR(VendorCreditCachePtr + 400)
					ReDim Preserve VendorCreditCacheTxnNOAR(VendorCreditCachePtr + 400)
					ReDim Preserve VendorCreditCacheListIDAR(VendorCreditCachePtr + 400)
					ReDim Preserve VendorCreditCacheAmtAR(VendorCreditCachePtr + 400)
				End If
				sfn = LineInput(iPath)
				Flds = Split(sfn, vbTab)
				iFlds = UBound(Flds)
				' A line needs at least six tab-separated fields; shorter lines are skipped and
				' fields after the sixth are ignored.
				If iFlds >= 5 Then
					VendorCreditCacheRefNoAR(VendorCreditCachePtr) = Flds(0)
					VendorCreditCacheDateAR(VendorCreditCachePtr) = Flds(1)
					VendorCreditCacheTxnNOAR(VendorCreditCachePtr) = Flds(2)
					VendorCreditCacheNameAR(VendorCreditCachePtr) = Flds(3)
					VendorCreditCacheListIDAR(VendorCreditCachePtr) = Flds(4)
					VendorCreditCacheAmtAR(VendorCreditCachePtr) = Flds(5)

					VendorCreditCachePtr = VendorCreditCachePtr + 1
				End If
			Loop
			FileClose(iPath)
			' The arrays are trimmed to the row count, leaving one spare slot at the end.
			ReDim Preserve VendorCreditCacheRefNoAR(VendorCreditCachePtr)
			ReDim Preserve VendorCreditCacheDateAR(VendorCreditCachePtr)
			ReDim Preserve VendorCreditCacheNameAR(VendorCreditCachePtr)
			ReDim Preserve VendorCreditCacheTxnNOAR(VendorCreditCachePtr)
			ReDim Preserve VendorCreditCacheListIDAR(VendorCreditCachePtr)
			ReDim Preserve VendorCreditCacheAmtAR(VendorCreditCachePtr)
			lblMsg.Text = "VendorCredit Cache Records " & VendorCreditCachePtr
			VendorCreditAnsPtr = 0
			ReDim VendorCreditAnsPtrsAR(VendorCreditAnsPtr + 3)
		End If
	End Sub
	''' <summary>
	''' Same reference-number-and-name scan as the second pass of GetBillTxnID, over the vendor
	''' credit cache; parameters are late-bound Objects under Option Strict Off. There is no error
	''' handler, so any error goes back to the caller. The answer arrays follow the same sizing
	''' rule: upper bound 3 when nothing matches, otherwise VendorCreditAnsPtr with an empty last
	''' slot.
	''' </summary>
	Public Function GetVendorCreditTxnID(ByRef pFndNm As Object, ByRef pFndRefNo As Object, ByRef pOutTxnAR As Object, Optional ByRef pFndAmt As String = "") As Boolean
		Dim sFnd, sFndRefNo As String
		Dim s As Short
		Dim sMatchra() As Boolean
		Dim sAns As Boolean
		VendorCreditAnsPtr = 0
		ReDim pOutTxnAR(VendorCreditAnsPtr + 3)
		ReDim VendorCreditAnsPtrsAR(VendorCreditAnsPtr + 3)


		sFnd = UCase(pFndNm)
		sFndRefNo = UCase(pFndRefNo)
		ReDim sMatchra(VendorCreditCachePtr)
		For s = 0 To VendorCreditCachePtr - 1
			If sFndRefNo = UCase(VendorCreditCacheRefNoAR(s)) Then 'first match RefNo
				If sFnd = UCase(VendorCreditCacheNameAR(s)) Then 'second match name
					If Not sMatchra(s) Then
						GetVendorCreditTxnID = True
						If VendorCreditAnsPtr > UBound(VendorCreditAnsPtrsAR) Then
							ReDim Preserve pOutTxnAR(VendorCreditAnsPtr + 3)
						End If
						ReDim Preserve VendorCreditAnsPtrsAR(VendorCreditAnsPtr + 3)
						VendorCreditAnsPtrsAR(VendorCreditAnsPtr) = s
						pOutTxnAR(VendorCreditAnsPtr) = VendorCreditCacheTxnNOAR(s)
						VendorCreditAnsPtr = VendorCreditAnsPtr + 1
						ReDim Preserve pOutTxnAR(VendorCreditAnsPtr)
						ReDim Preserve VendorCreditAnsPtrsAR(VendorCreditAnsPtr)
					End If
				End If
			End If
		Next
	End Function
	Private Sub cmdBrowseQB_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowseQB.Click
		Dim cdo As System.Windows.Forms.OpenFileDialog
		Dim iAt As Integer

		cdo = CDOpen
		' A trailing backslash is added so the folder and file name join into one full path.
		If VB.Right(txtQBPth.Text, 1) <> "\" Then
			txtQBPth.Text = txtQBPth.Text & "\"
		End If
		Fn = txtQBPth.Text & txtQBFn.Text

		If DoOpen(Fn, txtQBPth.Text, "All QBW files (*.qbw)|*.qbw|All files (*.*)|*.*", ".qbw", 1) Then
			Fn = cdo.FileName
			iAt = Len(Fn)
			' Scans back to the last backslash; e.g. "C:\Books\co.qbw" gives iAt 9, so Pth is
			' "C:\Books\" and Fn is "co.qbw". With no backslash iAt ends at 0, Pth becomes "\" and
			' Fn is the whole name.
			Do While iAt >= 1
				If Mid(Fn, iAt, 1) = "\" Then Exit Do
				iAt = iAt - 1
			Loop
			Pth = VB.Left(Fn, iAt)
			Fn = Mid(Fn, iAt + 1)
			If VB.Right(Pth, 1) <> "\" Then Pth = Pth & "\"

			txtQBFn.Text = Fn
			txtQBPth.Text = Pth

		End If
		cdo = Nothing
	End Sub

	Private Sub cmdBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowse.Click
		Dim cdo As System.Windows.Forms.OpenFileDialog
		Dim iAt As Integer
		Dim sFields() As String
		Dim i As Integer
		Dim sList As String
		cdo = CDOpen

		' The setting is in minutes and the timer works in milliseconds (60000 per minute); a
		' value of 0 leaves the logoff timer off.
		TimerIdleLogoff = aIIFImporterM.FormSettingsBase.nupQBLogoff.Value * 60000

		tmrLogoff.Enabled = TimerIdleLogoff > 0
		sAR = Split(labIIFFolder.Text, "\")
		sarCnt = UBound(sAR)
		Dim ffwImports As String
		ffwImports = "All iif (*.iif)|*.iif|" &
					 "All csv (*.csv)|*.csv|" &
					 "All text (*.txt;*.tdt;*.tab)|*.txt;*.tdt;*.tab|" &
					 "All files (*.*)|*.*"

		' The PDF filter is offered only when thisPV is 7 or more.
		If thisPV >= 7 Then
			ffwImports = "All iif (*.iif)|*.iif|" &
						 "All csv (*.csv)|*.csv|" &
						 "All text (*.txt;*.tdt;*.tab)|*.txt;*.tdt;*.tab|" &
					 "All pdf (*.pdf)|*.pdf|" &
						 "All files (*.*)|*.*"
		End If

		If DoOpen(filIIF.FileName, labIIFFolder.Text, ffwImports, ".iif", 1) Then
			' Fn still holds its earlier value here, so the log shows both the old and the new
			' name.
			fnDebug("cmd Browse fn was " & Fn & " now changed To " & cdo.FileName, 5, False, True, True, False, "")
			' The name is taken in the program's own "\" form (Mono's dialog gives "/").
			Fn = cdo.FileName.Replace("/", "\")
			' The last dot-separated piece becomes the list's pattern; a name with no dot yields
			' the whole path as that piece.
			sFields = Split(Fn, ".")
			i = UBound(sFields)
			fnDebug("cmd Browse filtext.pattern was " & filIIF.Pattern & " now changed To *." & sFields(i), 5, False, True, True, False, "")
			filIIF.Pattern = "*." & sFields(i)

			iAt = Len(Fn)
			Do While iAt >= 1
				If Mid(Fn, iAt, 1) = "\" Then Exit Do
				iAt = iAt - 1
			Loop
			Pth = VB.Left(Fn, iAt)
			Fn = Mid(Fn, iAt + 1)
			fnDebug("cmd Browse fn= " & Fn & ", filtext.path was " & filIIF.Path & " now=" & Pth, 5, False, True, True, False, "")
			' filIIF.Path is set before the trailing backslash is added, while labIIFFolder gets
			' the form with the backslash.
			filIIF.Path = Pth
			filIIF.Refresh()
			fnDebug("main cmd Browse filIIF.Path=" & filIIF.Path, 5, False, True, True, False, "")

			If VB.Right(Pth, 1) <> "\" Then Pth = Pth & "\"
			For iAt = 0 To filIIF.Items.Count - 1
				' The item must equal the bare file name exactly for it to be selected.
				If filIIF.Items(iAt) = Fn Then
					filIIF.SetSelected(iAt, True)
					Exit For
				End If
			Next
			labIIFFolder.Text = Pth

			' The watcher is moved to the new folder only if it was already running; events are
			' switched off while its path and filter change and then switched back on. Its filter
			' comes from txtPattern, not from the list pattern set above.
			If FSW.EnableRaisingEvents Then
				FSW.EnableRaisingEvents = False
				FSW.Path = labIIFFolder.Text.Replace("\", IO.Path.DirectorySeparatorChar)
				FSW.Filter = txtPattern.Text
				FSW.NotifyFilter = (IO.NotifyFilters.LastAccess Or IO.NotifyFilters.DirectoryName Or IO.NotifyFilters.FileName)
				FSW.EnableRaisingEvents = True

				lblMsg.Text = "Instant Montoring folder Set To " & FSW.Path
				fnDebug(lblMsg.Text, 5, False, True, True, False, "")
			End If
			fnDebug("cmd Browse Exit labIIFFolder=" & labIIFFolder.Text, 5, False, True, True, False, "")
		End If
		cdo = Nothing
	End Sub
End Class
