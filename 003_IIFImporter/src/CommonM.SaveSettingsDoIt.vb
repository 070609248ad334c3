' Writes the current values of one form's controls to the settings file as an INI-style section,
' and also turns formatted money text into a plain number string. SaveSettingsDoIt finds the form
' in FormsAR and uses that same position to get its control list from CtlCollectionAR. It prints
' every line through the shared file number IniFileNo into a temporary file named iniFFn plus "~".
' The pOpen and pClose flags let several forms share one file: a pOpen call opens it and writes
' the version line, later calls write only their section, and a pClose call renames the temporary
' over iniFFn. FixAmt does not touch any of this settings state.
#Region "Imports"
Imports Microsoft.VisualBasic.Compatibility
#End Region

Partial Module CommonM

#Region "Globals"
#End Region

#Region "Declares"

#End Region

#Region "Folder Strings"

#End Region

#Region "Other Strings/Constants"


#End Region

#Region "IniSection Save values"

#End Region

#Region "INI / Init"

	''' <summary>
	''' Saves pForm, or FormMain when none is given, as a "[FormName]" section ending in "[]". A
	''' call with pOpen False needs an earlier pOpen call to have left IniFileNo open. Errors are
	''' reported and also returned through pOutReason.
	''' </summary>
	Public Sub SaveSettingsDoIt(Optional ByRef pForm As Form = Nothing,
							  Optional ByRef pOpen As Boolean = True,
							  Optional ByRef pClose As Boolean = True,
							  Optional pJustDump As Boolean = False,
							  Optional pFFN As String = "",
							  Optional ByRef pOutReason As String = "")
		Dim frmRoot As Form
		Dim ctl As Control
		Dim cn As String
		Dim ln As String
		Dim fn As String
		Dim ctlTag As String
		Dim ctlIndex As Short
		Dim ctlText As String
		Dim dtp As DateTimePicker
		Dim frmN As String
		Dim frmU As String
		Dim ndx As Short
		Dim ctlNdx As Short
		Dim lineCnt As Short
		Dim i, cnt, fnlpos As Integer
		Dim IniDir As String
		Dim IniSubdir As String
		pOutReason = ""
		Try
			If pForm IsNot Nothing Then fn = pForm.Name
			fnDebug("Save Settings Do It Entered form=" & fn, 5, False, True, True, False, "")
			If pForm IsNot Nothing Then
				frmRoot = pForm
			Else
				frmRoot = FormMain
			End If
			fn = ""
			' This is a not-found marker. Any negative value makes the sub exit at the check
			' below.
			ndx = -292
			i = 0
			' i counts only the entries that are not Nothing, so ndx is a position among the
			' filled slots. It is then used as-is to index CtlCollectionAR.
			For Each FRM In FormsAR
				If FRM IsNot Nothing Then
					If frmRoot.Name = FRM.Name Then
						ndx = CShort(i)
						Exit For
					End If
					i += 1
				End If
			Next
			If ndx < 0 Then
				fnDebug("Save Settings Do It Form not found " & frmRoot.Name & " no=" & CStr(ndx), 5, False, True, True, False, "") 'Could not find form
				MyMsgBox("Form not found " & frmRoot.Name & " settings may not have saved successfully", MsgBoxStyle.OkOnly, "", Nothing, Nothing)
				Exit Sub
			End If
			iniChanged = False
			If pOpen Then
				fnDebug("Save Settings Entered " & frmRoot.Name, 5, False, True, True, False, "")
				' An existing file is moved to ".bak", deleting any older ".bak" first. A failure
				' here is ignored so the save still goes ahead.
				If My.Computer.FileSystem.FileExists(iniFFn) Then
					If pOpen Then
						TheFFN = iniFFn & ".bak"
						Try
							If My.Computer.FileSystem.FileExists(TheFFN) Then Kill(TheFFN)
							My.Computer.FileSystem.MoveFile(iniFFn, TheFFN)    'have a safety
						Catch ex As Exception
							i = i  'can have problems deleting
						End Try
					End If
				Else
					TheFFN = iniFFn
					sAR = Split(iniFFn, "\")
					fnlpos = UBound(sAR)
					If fnlpos > 0 Then
						' Creates the folder only when the file lives under the user's app data,
						' and only up to two levels. For example "C:\A\B\app.ini" gives "C:\A\B";
						' if that is missing, "C:\A" is made first and then "C:\A\B".
						If bIniInUserAppData Then
							sAR(fnlpos) = ""
							IniDir = Join(sAR, "\")
							If Right(IniDir, 1) = "\" Then
								IniDir = Left(IniDir, Len(IniDir) - 1)
							End If
							If Not My.Computer.FileSystem.DirectoryExists(IniDir) Then
								sAR = Split(IniDir, "\")
								fnlpos = UBound(sAR)
								If fnlpos > 0 Then
									sAR(fnlpos) = ""
									IniSubdir = Join(sAR, "\")
									If Not My.Computer.FileSystem.DirectoryExists(IniSubdir) Then
										MkDir(IniSubdir)
									End If
								End If
								MkDir(IniDir)
							End If
						End If
					End If
				End If
				' Closes first so the file number is free. Output mode then starts the temporary
				' file empty.
				FileClose(IniFileNo)
				FileOpen(IniFileNo, iniFFn & "~", OpenMode.Output)
				' The version line joins iniVerCon, the application version, a tab and "Set="
				' followed by thisPV and pvTrial.
				ln = iniVerCon & My.Application.Info.Version.ToString() & vbTab & "Set=" & CStr(thisPV) & CStr(pvTrial)
				PrintLine(IniFileNo, ln)
				IniAR(iniNdx) = ln
				lineCnt += 1S
			End If
			' The section header is written on every call, whatever pOpen is.
			ln = "[" & frmRoot.Name & "]"
			PrintLine(IniFileNo, ln)
			IniAR(iniNdx) = ln
			lineCnt += 1S
			fnDebug(ln, 5, True, True, True, False, "")
			If ndx < 0 Then
				Msg = "unable to save the settings, Form ndx is negative (" & CStr(ndx) & ") "
				ErrLogHandling.DoErrorsNoReturn(ErrorC, Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
				Exit Sub
			End If
			ctlNdx = 0
			For Each ctl In CtlCollectionAR(ndx)
				ctlNdx += 1S
				frmN = UCase(frmRoot.Name)
				cn = ""
				ctlTag = ""
				ctlIndex = -71
				cn = ctl.Name
				ctlTag = CStr(ctl.Tag)
				ctlText = ctl.Text
				' Only the tag text before the first backslash is used as the key, so "chkAuto\x"
				' gives "chkAuto". Controls with an empty tag are never written.
				i = InStr(ctlTag, "\")
				If i > 0 Then
					ctlTag = Trim(Left(ctlTag, i - 1))
				End If
				If Len(ctlText) = 0 Then
					ctlText = ctl.Text
				End If
				Ern = 0
				Erd = ""
				ctlIndex = -3
				ctlIndex = GetCTLIndex(ctl)
				Ern = Err.Number
				Erd = Err.Description
				' When pJustDump is True no control lines are written, only the header and the
				' "[]" terminator.
				If Not pJustDump AndAlso Len(ctlTag) > 0 Then
					frmU = UCase(ctlTag)
					If iniDefaultValAR IsNot Nothing Then
						cnt = UBound(iniDefaultValAR)
						For i = 0 To cnt
							If i = 69 Then
								i = i
							End If
							fn = UCase(iniDefaultFormAR(i))
							' An empty form pattern matches any form.
							If iniDefaultFormAR(i) = "" Then fn = "*"
							If ctlTag = "cboTemplate" Then
								If iniDefaultNamesAR(i) = ctlTag Then
									i = i
								End If
							End If

							' Both sides are upper-cased and compared with Like, so patterns may
							' hold wildcards. The first entry that matches decides: if the text
							' equals the default, the control is skipped; otherwise the search
							' stops and the control is written.
							If (frmN Like fn) AndAlso (frmU Like UCase(iniDefaultNamesAR(i))) Then            'If we have the form like * or formblah
								If ctl.Text <> iniDefaultValAR(i) Then
									Exit For
								End If
								GoTo nxtctl  'we have the default value, no need to store it
							End If
						Next
					End If
					ctlIndex = -3
					Try
						ctlIndex = GetCTLIndex(ctl)
					Catch ex As Exception
						Ern = Err.Number
						Erd = ex.Message
					End Try
					' Controls with an index are written as "tag(index)=value". The Else branch
					' writes "tag=value" instead.
					If Ern <> 343 AndAlso ctlIndex >= 0 Then           'can not load array objects at runtime error=343 added to array
						If Ern <> 0 Then
							Exit Try
						End If
						' The control's text is the default value. The type branches below replace
						' it where needed; TextBox, ComboBox and Label keep their text.
						ln = ctlTag & "(" & CStr(ctlIndex) & ")=" & ctl.Text
						If TypeOf ctl Is CheckBox Then
							CHK = DirectCast(ctl, CheckBox)
							ln = ctlTag & "(" & CStr(ctlIndex) & ")=" & CStr(CHK.Checked)
						ElseIf TypeOf ctl Is RadioButton Then
							OPT = DirectCast(ctl, RadioButton)
							' In an indexed group only the checked radio button is written, for
							' example "optMode(1)=True".
							If OPT.Checked = False Then
								Continue For
							End If
							ln = ctlTag & "(" & CStr(ctlIndex) & ")=" & CStr(OPT.Checked)
						ElseIf TypeOf ctl Is TextBox Then
						ElseIf TypeOf ctl Is VB6.FileListBox Then
							FIL = DirectCast(ctl, VB6.FileListBox)
							' A FileListBox saves its path and selected file with no index, such
							' as "filX=C:\Data\a.iif".
							ln = ctlTag & "=" & FIL.Path & "\" & ctl.Text
						ElseIf TypeOf ctl Is ComboBox Then
							CBO = DirectCast(ctl, ComboBox)
						ElseIf TypeOf ctl Is Label Then
						ElseIf TypeOf ctl Is DateTimePicker Then
							dtp = DirectCast(ctl, DateTimePicker)
							' The date's Value is written only when Text is empty; otherwise the
							' text is kept.
							If dtp.Text = "" Then
								ln = ctlTag & "(" & CStr(ctlIndex) & ")=" & CStr(dtp.Value)
							End If
						ElseIf TypeOf ctl Is NumericUpDown Then
							Dim nud As NumericUpDown = DirectCast(ctl, NumericUpDown)      'have to set the checked values
							ln = ctlTag & "(" & CStr(ctlIndex) & ")=" & CStr(nud.Value)
						ElseIf TypeOf ctl Is CheckedListBox Then
							ln = cn
							i = i
							CLST = DirectCast(ctl, CheckedListBox)
							cnt = CLST.Items.Count - 1
							' Writes one line per item, such as "lstX(0)[Apples]=True". Continue
							' For then skips the shared print below.
							For i = 0 To cnt
								ln = ctlTag & "(" & CStr(ctlIndex) & ")" & "[" & CLST.Items.Item(i) & "]" & "=" & CStr(CLST.GetItemChecked(i))
								PrintLine(IniFileNo, ln)
								IniAR(iniNdx) = ln
								lineCnt += 1S
							Next
							Continue For
						End If
						If MyTesting AndAlso Left(cn, 3) = "mnu" Then i = i
						PrintLine(IniFileNo, ln)
						IniAR(iniNdx) = ln
						lineCnt += 1S
					Else
						ln = ctlTag & "=" & ctl.Text
						If ctl.Name = "txtQBContextMinorVersion" Then
							i = i
						End If
						If TypeOf ctl Is CheckBox Then
							CHK = DirectCast(ctl, CheckBox)
							ln = ctlTag & "=" & CStr(CHK.Checked)
						ElseIf TypeOf ctl Is RadioButton Then
							OPT = DirectCast(ctl, RadioButton)
							ln = ctlTag & "=" & CStr(OPT.Checked)
						ElseIf TypeOf ctl Is TextBox Then
						ElseIf TypeOf ctl Is ComboBox Then
							CBO = DirectCast(ctl, ComboBox)
							If CBO.DropDownStyle = ComboBoxStyle.DropDown Then
								i = i
							End If
						ElseIf TypeOf ctl Is CheckedListBox Then
							ln = cn
							i = i
							CLST = DirectCast(ctl, CheckedListBox)
							cnt = CLST.Items.Count - 1
							For i = 0 To cnt
								ln = ctlTag & "[" & CLST.Items.Item(i).ToString & "]" & "=" & CStr(CLST.GetItemChecked(i))
								PrintLine(IniFileNo, ln)
								IniAR(iniNdx) = ln
								lineCnt += 1S
							Next
							Continue For
						ElseIf TypeOf ctl Is VB6.FileListBox Then
							FIL = DirectCast(ctl, VB6.FileListBox)
							ln = ctlTag & "=" & FIL.Path & "\" & ctl.Text
						ElseIf TypeOf ctl Is ListBox Then
							LST = DirectCast(ctl, ListBox)   'ListBox
							ln = LST.Name
							If TypeOf ctl Is CheckedListBox Then  'sets from ini file
								i = i
							End If
							' A multi-select list writes each item's selected state on its own
							' line, such as "lstY[Acct]=False".
							If LST.SelectionMode = SelectionMode.MultiExtended Then
								cnt = LST.Items.Count - 1
								For i = 0 To cnt
									ln = ctlTag & "[" & LST.Items.Item(i).ToString & "]" & "=" & CStr(LST.GetSelected(i))
									PrintLine(IniFileNo, ln)
									IniAR(iniNdx) = ln
									lineCnt += 1S
								Next
								Continue For
							End If
						ElseIf TypeOf ctl Is DateTimePicker Then
							dtp = DirectCast(ctl, DateTimePicker)
							If dtp.Text = "" Then
								ln = ctlTag & "=" & CStr(dtp.Value)
							End If
						ElseIf TypeOf ctl Is NumericUpDown Then
							Dim nud As NumericUpDown = DirectCast(ctl, NumericUpDown)      'have to set the checked values
							ln = ctlTag & "=" & CStr(nud.Value)
						End If
						If Left(ln, 12) = "cboAccntDisc" Then
							i = i
						End If
						PrintLine(IniFileNo, ln)
						IniAR(iniNdx) = ln
						lineCnt += 1S
						fnDebug(ln, 5, True, True, True, False, "")
					End If
				End If
nxtctl:
			Next
			' The "[]" line marks the end of this form's section.
			ln = "[]"
			PrintLine(IniFileNo, ln)
			IniAR(iniNdx) = ln
			lineCnt += 1S
			fnDebug(ln, 5, True, True, True, False, "")
			If pClose Then
				FileClose(IniFileNo)
				fnDebug("Save Settings Exit close=" & CStr(pClose), 5, False, True, True, False, "")
				' MoveFile will not overwrite an existing target, so the old file is deleted
				' first. After a pOpen call it has already been moved to ".bak".
				If My.Computer.FileSystem.FileExists(iniFFn) Then
					Kill(iniFFn)                  'kill the old file, have to do once due to append mode of file
				End If
				My.Computer.FileSystem.MoveFile(iniFFn & "~", iniFFn)
			End If
		Catch ex As Exception
			' The message holds the error number, the message and any inner message. The same text
			' goes to the error handler and back to the caller.
			Ern = Err.Number
			Erd = ex.Message
			pOutReason = "Save Settings Do It  Err=" & CStr(Err.Number) & " " & ex.Message
			If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
			Dim ST As String = Right(ex.StackTrace, 10)
			If MyTesting Then Stop
			ErrLogHandling.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & CStr(InCntWorkingOn) & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
		End Try
		fnDebug("Save Settings Do It Exit ", 5, False, True, True, False, "")
	End Sub

#End Region

#Region "Utilities"
	''' <summary>
	''' Removes brackets, commas, "$", "£" and bold/break tags, then returns the text if it is
	''' numeric and "0" if it is not. pAmt is ByRef, so the caller also gets the cleaned text.
	''' </summary>
	Public Function FixAmt(ByRef pAmt As String, Optional ByRef pbGood As Boolean = False, Optional ByRef pBlankIsErr As Boolean = True) As String
		' to handle incoming text with $, );, e.g. (3765.00)
		Dim ret As String = CStr(0)
		Dim i As Integer
		On Error GoTo bye
		ret = "0"
		' Empty input returns "0". pbGood is set to True only when pBlankIsErr is False; otherwise
		' the caller's value is left as it was.
		If Len(pAmt) = 0 Then
			If Not IsNothing(pbGood) Then
				i = i
				If pBlankIsErr Then
					Exit Function
				Else
					pbGood = True
					Exit Function          '  2/5/11
				End If
			Else
				Exit Function
			End If
		End If
		' A leading "(" marks a negative number. For example "(3,765.00)" becomes "-3,765.00)",
		' and removing ")" and "," leaves "-3765.00".
		If Left(pAmt, 1) = "(" Then
			pAmt = "-" & Mid(pAmt, 2)     'neg # use (xx)
		End If
		pAmt = Replace(pAmt, ")", "")
		pAmt = Replace(pAmt, ",", "")
		pAmt = Replace(pAmt, "$", "")   'added formatting chars.
		pAmt = Replace(pAmt, "£", "")   'added formatting chars.
		pAmt = Replace(pAmt, "</b>", "")
		pAmt = Replace(pAmt, "</B>", "")
		pAmt = Replace(pAmt, "</br>", "")
		pAmt = Replace(pAmt, "<br />", "")
		pAmt = Replace(pAmt, "</BR>", "")
		pAmt = Replace(pAmt, "<b>", "")
		pAmt = Replace(pAmt, "<B>", "")
		pAmt = Replace(pAmt, "<br>", "")
		pAmt = Replace(pAmt, "<BR>", "")
		' Text that is still not numeric after cleaning gives "0" and sets pbGood to False.
		If Not IsNumeric(pAmt) Then
			If Not IsNothing(pbGood) Then
				pbGood = False
			End If
			ret = CStr(0)
		Else
			pbGood = True
			ret = pAmt
		End If
		Return ret
' This is reached only through On Error. In testing it stops and then Resume runs the failing
' statement again; otherwise the function ends without setting a return value.
bye:
		Ern = Err.Number
		Erd = Err.Description
		Msg = "Fix Amt err=" & CStr(Ern) & " " & Erd
		If MyTesting Then
			Stop
			Resume
		End If
	End Function

#End Region

End Module
