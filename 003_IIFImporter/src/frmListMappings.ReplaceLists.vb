' Maps input column headers to IIF field names, and account values to replacement values, using
' parallel control lists in which the text box at index i pairs with the combo box at the same
' index. Form load fills each vendor combo with the IIF name list and, only while iniRead is
' False, builds the control lists, reads saved settings and wires the text-change handlers.
' ReplaceListHeader walks a header array and calls GetReplaceList for each non-empty entry, while
' ReplaceListData does the same for one value through GetReplaceListData. GetReplaceList keeps a
' shared cache of vendor header texts and duplicate counts, and any edit to a vendor text box
' empties that cache so the next lookup rebuilds it.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class frmListMappings
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Runs after the vendor text list is built, so each of its boxes invalidates the header cache
	''' when edited.
	''' </summary>
	Private Sub AddHandlers()
		For Each txt In txtRepListVendor
			AddHandler txt.TextChanged, AddressOf txtRepListVendor_TextChanged
		Next
	End Sub
	Private Sub PopulateListOFs()
		
		' Clamps the form to the primary screen before the control lists are built, so a size
		' restored from settings cannot push it off screen.
		If Me.Width > Screen.PrimaryScreen.Bounds.Width Then Me.Width = Screen.PrimaryScreen.Bounds.Width
		
		If Me.Height > Screen.PrimaryScreen.Bounds.Height Then Me.Height = Screen.PrimaryScreen.Bounds.Height
		
		' The third argument is 20 for the vendor lists and 12 for the account lists; lookups pair
		' entries of a text list and a combo list by the index GetIndex returns.
		CommonM.MakeCtlArray(_cboRepAccntType_0, cboRepAccntType, 20, Me)
		
		CommonM.MakeCtlArray(_cboRepVendor_0, cboRepVendor, 20, Me)
		
		CommonM.MakeCtlArray(_cboRepAccnt_0, cboRepAccnt, 12, Me)
		
		CommonM.MakeCtlArray(_txtRepListAccnt_0, txtRepListAccnt, 12, Me)
		
		CommonM.MakeCtlArray(_txtRepListAccntType_0, txtRepListAccntType, 12, Me)
		
		CommonM.MakeCtlArray(_txtRepListVendor_0, txtRepListVendor, 20, Me)
		' Must follow the vendor text list's construction, because AddHandlers iterates
		' txtRepListVendor.
		Call AddHandlers()
	End Sub
	Private Sub cmdClearAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClearAll.Click
		' Both clears act only on the vendor lists; clearing the text boxes also raises
		' TextChanged, which resets the header cache.
		cmdClearText_Click(cmdClearText, New System.EventArgs())
		cmdClearDrops_Click(cmdClearDrops, New System.EventArgs())
	End Sub
	Private Sub cmdClearDrops_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClearDrops.Click
		Dim CBO As ComboBox
		For Each CBO In cboRepVendor
			CommonM.CBO = CBO
			CommonM.CBO.Text = ""
		Next
	End Sub
	Private Sub cmdClearText_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClearText.Click
		Dim txt As TextBox
		For Each txt In txtRepListVendor
			CommonM.txt = txt
			CommonM.txt.Text = ""
		Next
	End Sub
	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		' Sets iniChanged before SaveSettings so the save is not skipped as unchanged.
		iniChanged = True
		SaveSettings(Nothing, False, "", "", True, True, "")
		Me.Close()
	End Sub
	Private Sub cmdQuit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQuit.Click
		Me.Close()
	End Sub
	Private Sub cmdSaveSettings_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveSettings.Click
		iniChanged = True
		SaveSettings(Nothing, False, "", "", True, True, "")
		lblMsg.Text = "Settings Saved"
	End Sub
	Private Sub frmListMappings_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		' 35 vendor field names, so sarCnt becomes 34 and each vendor combo ends up with 36 items,
		' a blank first item followed by the names.
		sAR = Split("NAME,PRINTAS,ADDR1,ADDR2,ADDR3,ADDR4,ADDR5,CITY,STATE,POSTALCODE,COUNTRY,VTYPE,CONT1,CONT2,PHONE1,PHONE2,FAXNUM,EMAIL,NOTE,TAXID,LIMIT,TERMS,NOTEPAD,SALUTATION,COMPANYNAME,FIRSTNAME,MIDINIT,LASTNAME,CUSTFLD1,CUSTFLD2,CUSTFLD3,CUSTFLD4,CUSTFLD5,1099,HIDDEN", ",")
		
		sarCnt = UBound(sAR)
		
		Dim K As Short
		For Each CBO In cboRepVendor
			CBO.Items.Clear()
			CBO.Items.Add("")
			For K = 0 To UBound(sAR)
				CBO.Items.Add(sAR(K))
			Next 
		Next CBO
		
		lblCopyRight.Text = My.Application.Info.Copyright
		
		' One-time setup is guarded by the shared iniRead flag, so reopening the form does not
		' rebuild control lists or reread settings.
		If Not iniRead Then
			
			CreateCtlCollection(Me, -3)
			
			Call PopulateListOFs()
			
			ReadIni(Me, True, True, Nothing, False, "")
			
			iniRead = True
			
			SetPVEnables((Me), Me.ToolTip1, "for testing", True, False, False, "internal use")
		End If
		
		' Runs on every load, outside the iniRead guard.
		If Not MyTesting Then RemoveTabPages(SSTab1, False)
	End Sub
	
	''' <summary>
	''' Performs the same one-time setup as the Load handler without needing the form to be shown;
	''' it returns True on every path that completes.
	''' </summary>
	Public Function Logical_Form_Load() As Boolean
		
		If Not iniRead Then
			
			CreateCtlCollection(Me, -3)
			
			Call PopulateListOFs()
			
			ReadIni(Me, True, True, Nothing, False, "")
			
			iniRead = True
			
			SetPVEnables(Me, Me.ToolTip1, "for testing", True, False, False, "internal use")
		End If
		
		Logical_Form_Load = True
	End Function
	''' <summary>
	''' Returns True when a mapping row up to index pOutInStartAt matches pFind, placing that row's
	''' combo text in pOutRep and the matched row index back in pOutInStartAt. Only table "A"
	''' (account lists) or "V" (vendor lists) is accepted; any other value returns False with
	''' pOutRep empty.
	''' </summary>
	Private Function GetReplaceList(ByRef pFind As String, ByRef pOutRep As String, ByRef pTable As String, ByRef pOutInStartAt As Short) As Boolean
		
		Dim IN2, IN3, IOldVendor, ISt As Short
		Dim IVendor, IIFHdr, PtrIIFHdr As Short
		Dim PtrFlds As Object
		Dim txtArr As Collections.Generic.List(Of TextBox)
		Dim CBOArr As Collections.Generic.List(Of ComboBox)
		Dim strFind, strSought, pStr, strVendorHdr, strIIFName, strRep As String
		
		IN3 = 0
		
		If UCase(Microsoft.VisualBasic.Left(pTable, 1)) = "V" Then
			' UBound raises an error when the cache array has never been allocated; Resume Next
			' turns that into Ern so the cache is rebuilt instead of jumping to L3.
			On Error Resume Next 'CAN CAUSE OTHER ERRORS TO BE IGNORED - COMMENT OUT TO TEST
			IN3 = UBound(ListRepVendorHeadersAR)
			Ern = Err.Number : Erd = Err.Description : On Error GoTo L3
			If Ern <> 0 OrElse IN3 = 0 Then
				' ReDim to Count yields Count+1 slots, so the unique list always keeps at least
				' one empty slot that ends the searches below.
				ReDim ListRepVendorHeadersAR(txtRepListVendor.Count)
				ReDim ListRepVendorHeadersCntAR(txtRepListVendor.Count)
				ReDim ListRepVendorHeadersUniqueAR(txtRepListVendor.Count)
				ReDim ListRepVendorHeaders1stPtrAR(txtRepListVendor.Count)
				For IN3 = 0 To UBound(ListRepVendorHeadersCntAR)
					ListRepVendorHeadersCntAR(IN3) = -1
				Next 
				For IN3 = 0 To UBound(ListRepVendorHeaders1stPtrAR)
					ListRepVendorHeaders1stPtrAR(IN3) = -1
				Next 
				' Cnt counts extra occurrences. For vendor texts "Name", "Phone" and "name", the
				' unique list becomes NAME, PHONE with counts 1 and 0, so a count above zero marks
				' a header that appears more than once.
				For Each txt In txtRepListVendor
					ListRepVendorHeadersAR(GetIndex(txt)) = txt.Text
					ISt = -4
					strFind = UCase(txt.Text)
					For IOldVendor = 0 To UBound(ListRepVendorHeadersUniqueAR)
						If ListRepVendorHeadersUniqueAR(IOldVendor) = "" Then
							Exit For
						ElseIf strFind = ListRepVendorHeadersUniqueAR(IOldVendor) Then 
							ISt = IOldVendor
							Exit For
						End If
					Next 
					If ISt < 0 Then
						ListRepVendorHeadersUniqueAR(IOldVendor) = strFind
						ListRepVendorHeadersCntAR(IOldVendor) = 0
					Else
						ListRepVendorHeadersCntAR(ISt) += 1
					End If
				Next 
			End If
		' Still inside the "V" branch; ISt stays -4 when pFind is not among the cached unique
		' headers.
		ISt = -4
		strFind = UCase(pFind)
		For IOldVendor = 0 To UBound(ListRepVendorHeadersUniqueAR)
			If ListRepVendorHeadersUniqueAR(IOldVendor) = "" Then
				Exit For
			ElseIf strFind = ListRepVendorHeadersUniqueAR(IOldVendor) Then 
				ISt = IOldVendor
				Exit For
			End If
		Next 
		End If
		
		pOutRep = ""
		
		Select Case UCase(pTable)
			Case "A"
				txtArr = txtRepListAccnt
				CBOArr = cboRepAccnt
			Case "V"
				txtArr = txtRepListVendor
				CBOArr = cboRepVendor
			Case Else
				Exit Function
		End Select
		
		strSought = UCase(pFind)
		' PtrFlds points at the first empty entry of the shared Flds array, where extra mappings
		' for a repeated header get appended.
		For IN3 = 0 To UBound(Flds)
			If Flds(IN3) = "" Then
				PtrFlds = IN3
				Exit For
			End If
		Next IN3
		For Each txt In txtArr
			IN2 = GetIndex((txt))
			' With a start index, only rows at or below it are searched, so the header at position
			' 2 can match mapping rows 0 to 2 but not row 5.
			If pOutInStartAt >= 0 Then
				If IN2 > pOutInStartAt Then Continue For 'If pOutInStartAt >= 0 Then is START OF New Code to set a beginning point
			End If
			If txt.Text = "" Then Continue For
			pStr = UCase(txt.Text)
			' Vendor rows compare against the cached text captured at rebuild time rather than the
			' live text box.
			If UCase(Microsoft.VisualBasic.Left(pTable, 1)) = "V" Then
				pStr = UCase(ListRepVendorHeadersAR(IN2))
			End If
			If strSought <> pStr Then Continue For
			pOutRep = CBOArr(IN2).Text
			If UCase(Microsoft.VisualBasic.Left(pTable, 1)) = "V" Then
				' For a repeated header, every vendor row with the same text gets a result. The
				' row that matched writes its combo text into Flds at the start index, and each
				' other row appends its combo text at PtrFlds and records the stored first
				' position in sNdxAR under its IIF name's index.
				If ListRepVendorHeadersCntAR(ISt) > 0 Then
					IN2 = IN2 'TESTING
					L = txtRepListVendor.Count - 1
					For IVendor = 0 To txtRepListVendor.Count - 1
						strVendorHdr = UCase(Me.txtRepListVendor(IVendor).Text)
						If strSought = strVendorHdr Then
							If IVendor <> IN2 Then
								PtrIIFHdr = -44
								strIIFName = UCase(Me.cboRepVendor(IVendor).Text)
								' When the IIF name appears more than once in IIFNamesAR, the last
								' match wins; PtrIIFHdr stays -44 when the name is not found, and
								' sNdxAR is then left unchanged.
								For IIFHdr = 0 To UBound(IIFNamesAR)
									If strIIFName = IIFNamesAR(IIFHdr) Then
										PtrIIFHdr = IIFHdr
									End If
								Next 
								If PtrIIFHdr < 0 Then
									IN3 = IN3 'TESTING
								End If
								IN3 = IN3 'TESTING
								strRep = Me.cboRepVendor(IVendor).Text
								Flds(PtrFlds) = strRep
								If PtrIIFHdr >= 0 Then sNdxAR(PtrIIFHdr) = ListRepVendorHeaders1stPtrAR(ISt)
								For IN3 = PtrFlds + 1 To UBound(Flds)
									If Flds(IN3) = "" Then
										PtrFlds = IN3
										Exit For
									End If
								Next IN3
							Else
								'********* START OF New Code to set a beginning point
								ListRepVendorHeaders1stPtrAR(ISt) = pOutInStartAt
								Flds(pOutInStartAt) = Me.cboRepVendor(IN2).Text
								IN3 = IN3 'TESTING
							End If
							If strSought = strVendorHdr Then
								IN3 = IN3 'TESTING
							End If
						End If
					Next IVendor
					' Publishes the updated index map and a copy of Flds after the duplicate pass.
					HdrsNdxAR(0) = sNdxAR.Clone() 'CLONE SO WHOLE ARRAY IS MOVED
					SaveFlds = VB6.CopyArray((Flds))
				End If
			End If
			' Returns the matched row index through the ByRef argument, and the loop stops at the
			' first match in list order.
			pOutInStartAt = IN2
			Exit For 'Exit through pOutRep computed in the loop
		Next txt

		If MyTesting Then
			GetFldSNdxIfThere(strFind, fPrintAS, False, False, Nothing)
			If strFind <> "" Then IN3 = IN3 'TESTING
		End If
		' Lets pending window messages run so bStop can be set; a stop request is cleared and
		' leaves retB at 2.
		DoEvents()
		If bStop Then bStop = False : retB = 2
		GetReplaceList = pOutRep <> ""
		Exit Function
L3:
		Ern = Err.Number : Erd = Err.Description : Msg = "Get Replace List Err=" & Ern & " " & Erd
		If MyTesting Then Stop : Resume
		DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

	End Function

	Public Function ReplaceListHeader(ByRef pTable As String, ByRef pFlds() As String) As Boolean
		Dim pOutRep As String
		Dim pInStartAt As Short = 0
		' Each non-empty header is looked up with its own position as the start index, then
		' overwritten with the mapped value; empty entries and headers with no mapping keep their
		' original text.
		For index As Short = 0 To UBound(pFlds)
			Dim pFind As String = pFlds(index)
			If pFind <> "" Then
				pOutRep = ""
				pInStartAt = index
				If GetReplaceList(pFind, pOutRep, pTable, pInStartAt) Then
					If pFlds(index) <> pOutRep Then pFlds(index) = pOutRep
				End If
			End If

		Next
		ReplaceListHeader = True
' Also reached after the loop; when bStop was set, the result turns False and retB is set to 2.
L0:
		DoEvents()
		If bStop Then bStop = False : ReplaceListHeader = False : retB = 2
		Exit Function
		Ern = Err.Number : Erd = Err.Description : Msg = "Replace List Header Err Err=" & Ern & " " & Erd
		If MyTesting Then Stop : Resume
		DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
		Resume L0
	End Function

	''' <summary>
	''' Replaces pS in place with its mapped value when a match is found, and returns True whether
	''' or not anything was replaced.
	''' </summary>
	Public Function ReplaceListData(ByRef pTable As String, ByRef pS As String) As Boolean
		Dim pOutRep As String
		Dim pSave As String = pS
		If pSave <> "" Then
			pOutRep = ""
			If GetReplaceListData(pSave, pOutRep, pTable) Then
				If pS <> pOutRep Then pS = pOutRep
			End If
		End If
		ReplaceListData = True
		Exit Function
		Ern = Err.Number : Erd = Err.Description : Msg = "Replace List Header Err Err=" & Ern & " " & Erd
		If MyTesting Then Stop : Resume
		DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
	End Function
	''' <summary>
	''' Only table "A" is accepted, which searches the account-type lists. Here the start index
	''' skips rows before it, the opposite direction from GetReplaceList, and the default -4
	''' searches every row.
	''' </summary>
	Private Function GetReplaceListData(ByRef pFind As String, ByRef pOutRep As String, ByRef pTable As String, Optional ByRef pStartAt As Short = -4) As Boolean
		Dim pStr As String
		Dim txtArr As Collections.Generic.List(Of TextBox)
		Dim CBOArr As Collections.Generic.List(Of ComboBox)
		Dim IN2 As Short = 0

		pOutRep = ""

		Select Case UCase(pTable)
			Case "A"
				txtArr = txtRepListAccntType
				CBOArr = cboRepAccntType
			Case Else
				Exit Function
		End Select

		pStr = UCase(pFind)

		For Each txt In txtArr
			IN2 = GetIndex(txt)
			If pStartAt >= 0 Then
				If IN2 < pStartAt Then Continue For 'If pOutInStartAt >= 0 Then is START OF New Code to set a beginning point
			End If
			If txt.Text = "" Then Continue For
			' Matching ignores case, and the first matching row in list order supplies the
			' replacement.
			If pStr <> UCase(txt.Text) Then Continue For
			pOutRep = CBOArr(IN2).Text
			Exit For 'Exit through pOutRep found above
		Next txt
		GetReplaceListData = pOutRep <> ""
		Exit Function
		Ern = Err.Number : Erd = Err.Description : Msg = "Get Replace List Data Err=" & Ern & " " & Erd
		If MyTesting Then Stop : Resume
		DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
	End Function
	Private Sub frmListMappings_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		' Passes the cancel flag through FormQueryUnload and writes it back, so that routine can
		' keep the form open.
		Dim Cancel As Boolean = eventArgs.Cancel
		Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
		FormQueryUnload(Me, UnloadMode, Cancel)
		eventArgs.Cancel = Cancel
	End Sub
	Private Sub txtRepListVendor_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		' Shrinking the four cache arrays to one slot makes UBound return 0, which forces
		' GetReplaceList to rebuild the cache on its next vendor lookup.
		Dim Index As Short = GetIndex(eventSender)
		ReDim ListRepVendorHeadersAR(0)
		ReDim ListRepVendorHeadersCntAR(0)
		ReDim ListRepVendorHeadersUniqueAR(0)
		ReDim ListRepVendorHeaders1stPtrAR(0)
	End Sub
End Class
