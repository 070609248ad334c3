Imports BRIRORO.QBAPIV3Cl

Partial Module aIIFImporterM

	Public Function BillAddSubIIF(Optional ByRef pOutReason As String = "") As Boolean
		Dim TheAcct, TheVend, TheDueDate, TheValue As String
		Dim TheDocNum, TheDocNumIf, TheTaxAcct As String
		Dim TheLocation As String
		Dim TheClass As String

		Dim pDepartmentFN As String
		Dim pDepartmentID As String
		Dim LineAmountD As Decimal
		Dim rc As Boolean

		Try
			pOutReason = ""
			retB = 0

			Dim TheAPAcctID As String

			Call QBOpen("", "", True, False, "", False, True, "")

			' The due date is converted by FixDate only when the field is present, so TheDueDate
			' stays unset otherwise.
			Call GetIfThere(TheValue, tNdxAR, pgmfDUEDATE, TrnsFlds, False, 0, False, True, True, "")
			If TheValue <> "" Then
				Call FixDate(TheDueDate, TheValue, False, "")
			End If

			Call GetFldTrnsNdxIfThere(Terms, pgmFTERMS, False, False)
			' A resolved account index takes priority and also supplies the AP account ID; the
			' field fallback leaves TheAPAcctID empty.
			If ThisAccntNdx > -1 Then
				TheAcct = AccountFNAR(ThisAccntNdx)
				TheAPAcctID = AccountIDAR(ThisAccntNdx)
			Else
				Call GetFldTrnsNdxIfThere(TheAcct, pgmfACCNT, False, False)
				TheAcct = B4DLM(TheAcct, "", "", False, TheValue)
			End If

			If ThisDepartmentNdx > -1 Then
				pDepartmentFN = DepartmentFNAR(ThisDepartmentNdx)
				pDepartmentID = DepartmentIDAR(ThisDepartmentNdx)
			End If

			' TheValue stays empty when TheAmt is empty or not numeric.
			TheValue = ""
			If TheAmt <> "" Then
				If IsNumeric(TheAmt) Then
					' The IIF amount is negated, so "-125.50" becomes 125.5. With the force option
					' on a positive source such as "40", the result is -40, which the block below
					' flips back to 40 and formats with FormatAmt.
					TheValue = -Val(TheAmt)
					LineAmountD = Decimal.Parse(TheValue)
					If thisPV >= 7 Then
						If FormMain.chkBillTrnsAmtNegForce.Checked = True Then
							If LineAmountD < 0 Then
								LineAmountD = System.Decimal.Negate(LineAmountD)
								Call WriteLog("INFO" & vbTab & CStr(InCntWorkingOn) & vbTab & TheName & "Bill TRNS amount sign switched " & TheAmt & " to " & LineAmountD, False, False, "", "", "", "", "", "", "")
								TheValue = LineAmountD.ToString(FormatAmt)
							End If
						End If
					End If
				End If
			End If


			If TheName = "" Then
				Call GetFldTrnsNdxIfThere(TheName, pgmfNAME, False, False)
			End If

			Call GetIfThere(Memo, tNdxAR, pgmfMEMO, TrnsFlds, False, 0, False, True, True, "")
			' rc is only set here, so it stays False when an exception is thrown before this call.
			rc = aQBCom.BillAddSub(BillAdd, TheName, TheVend, TheDate, TheRefNo, Memo, ClassName, TheClass, Terms, TheLocation, TheDocNum, TheDocNumIf, TheTaxAcct, TheAcct, TheAPAcctID, Nothing, TheDueDate, pDepartmentFN, pDepartmentID, TheValue, AllowDupDocNumPurchases, Nothing, pOutReason)
			If Not rc Then
				pOutReason = "Unable to add bill " & pOutReason & " Name=" & TheName & " RefNo=" & TheRefNo & " Record#=" & CStr(InCntWorkingOn) & " " & pOutReason
				Call DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & CStr(InCnt) & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
			End If
		Catch ex As Exception
			pOutReason = "Bill Add Sub IIF Err=" & Err.Number & " " & ex.Message
			If ex.InnerException IsNot Nothing Then
				pOutReason = pOutReason & " " & ex.InnerException.Message
			End If

			If MyTesting Then Stop
			Call DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & CStr(InCntWorkingOn) & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
		End Try

		Call fnDebug("Bill Add Sub IIF exit " & rc, 5, False, True, True, False, "")

		Return rc

	End Function

	Public Function ItemReceiptAddSubIIF()
	End Function

	Public Function CheckRegItem(ByRef pItem As String) As Short
		Dim i As Integer
		Dim rc As Short
		Dim UItem As String

		' -8 is never returned; -4 is returned when a known item's type is unsupported.
		rc = -8
		WhereAT = "Check Reg Item Enter " & pItem

		UItem = UCase(pItem)
		' Errors while reading the default item combo are ignored, so Item may keep its previous
		' value.
		On Error Resume Next
		If Len(pItem) = 0 Then
			Item = FormMain.cboDefaultItem.Text
		Else
			Item = pItem
		End If
		On Error GoTo L4

		If aQB.SupQtyTypesAR Is Nothing Then Return -6

		Dim j As Integer ''' index of items
		Dim n As Integer ''' index of qtys
		Dim xub As Integer ''' ubound of SupQtyTypesAR
		j = ThisItemNdx
		If j > -1 Then
			xub = UBound(aQB.SupQtyTypesAR)
			For n = 0 To xub
				' The supported-type list is scanned only up to its first empty entry.
				If Len(aQB.SupQtyTypesAR(n)) = 0 Then Exit For
				If ItemXTypeAR(ThisItemNdx) = aQB.SupQtyTypesAR(n) Then
					Return j + 1
				End If
			Next
		Else
			If ItemXndx = 0 Then
				Return 1
			End If
			' For example, with ItemXndx 5, a supported match at position 2 returns 3, and any
			' other outcome returns 6.
			xub = ItemXndx - 1
			For j = 0 To xub
				If UItem = UCase(ItemXFNAR(j)) Then
					' ThisItemNdx is cached even when the type turns out unsupported.
					ThisItemNdx = j
					xub = UBound(aQB.SupQtyTypesAR)
					For n = 0 To xub
						If Len(aQB.SupQtyTypesAR(n)) = 0 Then Exit For
						If ItemXTypeAR(j) = aQB.SupQtyTypesAR(n) Then
							Return j + 1
						End If
					Next
					Exit For
				End If
			Next
			Return ItemXndx + 1
		End If

		rc = -4
		WhereAT = "Check Reg Item Enter " & CStr(rc)
		Return rc

L4:
		Ern = Err.Number
		Erd = Err.Description
		Msg = "Check Item Err=" & Ern & " " & Erd
		If MyTesting Then Stop : Resume
		Call DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True, "")
		' The function leaves here without setting its result, so it returns 0.
		Exit Function
	End Function

End Module
