' Copies the fields of one parsed import record onto a late-bound inventory item request object;
' Option Strict Off is what allows the untyped pObj member calls. Column positions come from the
' index array pNdxAR into the shared Flds row. The request object's type name decides which fields
' apply: names ending in MOD skip the income account, quantity and total value, and assembly types
' skip the reorder point. Price, quantity, reorder point and cost are written only at level 1,
' which is also the only path that returns True.
Option Strict Off
Option Explicit On
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports System.Data.OleDb
Imports System.Data.SqlClient

Imports DiagWaitNS
Imports CommonODBCMemory5NS
Imports EDIDataNS
Imports ODBCNS
Imports CommonMySpace
Imports INIFileWrapperNS
Imports qbCommonMySpace
Partial Module aIIFImporterM


	''' <summary>
	''' pNdxAR maps field constants to column positions, with -1 meaning the column is absent. Any
	''' pLevel other than 1 sets only the shared fields and returns False. pOutReason is only echoed
	''' in the exit log.
	''' </summary>
	Public Function DoItemInventoryCommonIIF(ByVal pObj As Object, ByRef pNdxAR() As Short, Optional ByRef pLevel As Short = 1, Optional ByRef pOutReason As String = "") As Boolean
		' pObj is pointer to record read in
		' check inventory item
		' any name change for inventory   needs to go with each/all item updates

		On Error GoTo ErrorHandler

		ThisModName = "do Item Inventory Common IIF"
		Dim pType As Object
		' The type name is kept as a string so the MOD and Assembly checks below can test it.
		pType = pObj.Type.ToString
		Dim TmpAmt As String
		Dim ActiveStr As String
		Dim I As Integer

		' A hidden flag of exactly "Y" marks the item inactive; any other value leaves ActiveStr
		' empty.
		GetIfThere(TmpAmt, pNdxAR, pgmFHIDDEN, Flds, False, 0, False, True, True, "")
		ActiveStr = ""
		If TmpAmt = "Y" Then
			ActiveStr = "false"
		Else
			I = I
		End If

		' active
		qbCommon.aQBCom.QBSetVal(pObj.Active, ActiveStr, False, False, False, True, False, "")

		' SalesDesc
		QBSetValFlds(pObj.SalesDesc, pNdxAR(pgmFDesc), False, Nothing, False, False, False, "")


		' purchaseDesc
		QBSetValFlds(pObj.PurchaseDesc, pNdxAR(pgmFPURCHASEDESC), False, Nothing, False, False, False, "")


		QBSetValFlds(pObj.expenseaccountref.name, pNdxAR(pgmfCOGSACCNT), False, Nothing, False, False, False, "")
		' The income account is read into TmpAmt first, rather than set directly, so it can be
		' skipped when the column is empty or the type ends in MOD.
		GetIfThere(TmpAmt, pNdxAR, pgmfACCNT, Flds, False, 0, False, True, True, "")
		If Len(TmpAmt) > 0 Then
			If Right$(UCase(pType), 3) = "MOD" Then
			Else
				qbCommon.aQBCom.QBSetVal(pObj.IncomeAccountRef.name, TmpAmt, False, False, False, True, False, "")
			End If
		End If
		QBSetValFlds(pObj.AssetAccountRef.name, pNdxAR(pgmfASSETACCNT), False, Nothing, False, False, False, "")


		'prefvend
		QBSetValFlds(pObj.PrefVendorRef.name, pNdxAR(pgmfPREFVEND), False, Nothing, False, False, False, "")

		' class
		QBSetValFlds(pObj.ClassRef.name, pNdxAR(pgmfClass), False, Nothing, False, False, False, "")

		If pLevel = 1 Then
			QBSetValFlds(pObj.SalesPrice, pNdxAR(pgmfPRICE), False, Nothing, False, False, False, "")

			' For example, a type name ending in "Mod" upper-cases to "MOD" and skips quantity and
			' total value.
			If Right$(UCase(pType), 3) <> "MOD" Then
				QBSetValFlds(pObj.QtyOnHand, pNdxAR(pgmFQNTY), False, Nothing, False, False, False, "")
				GetIfThere(TmpAmt, pNdxAR, pgmFQNTY, Flds, False, 0, False, True, True, "")
				If Val(TmpAmt) <> 0 Then
					I = I
				End If

				QBSetValFlds(pObj.TotalValue, pNdxAR(fQNTYVAL), False, Nothing, False, False, False, "")
			End If
			' Contains is case-sensitive, so only the exact "Assembly" spelling skips the reorder
			' point.
			If Not pObj.type.ToString.Contains("Assembly") Then
				QBSetValFlds(pObj.ReorderPoint, pNdxAR(fREORDERPOINT), False, Nothing, False, False, False, "")
			End If


			' Clearing TmpAmt means an empty cost is passed when the cost column is absent.
			' Otherwise the cost is rounded away from zero to QBPriceDecs places, so 12.345 with 2
			' places becomes "12.35".
			TmpAmt = ""
			If pNdxAR(pgmFCost) > -1 Then
				TmpAmt = Math.Round(FixVal(Flds(pNdxAR(pgmFCost)), False, True), QBPriceDecs, MidpointRounding.AwayFromZero)
			End If
			'purc cost
			qbCommon.aQBCom.QBSetVal(pObj.PurchaseCost, TmpAmt, False, False, False, True, False, "")
			DoItemInventoryCommonIIF = True
		End If
Cleanup:
		' Logs the return value together with pOutReason.
		fnDebug("Do Item Inventory Common IIF Exit " & CStr(DoItemInventoryCommonIIF) & " " & pOutReason, 5, False, True, True, False, "")
		Exit Function
ErrorHandler:
		Ern = Err.Number
		Erd = Err.Description
		Msg = "Do Item Inventory Common IIF err " & CStr(Ern) & " " & Erd
		' In testing, execution halts in the debugger and Resume retries the failing line.
		If MyTesting Then
			Stop
			Resume
		ElseIf (Ern = 438) Then
			fnDebug(Msg, 5, False, True, True, False, "")
			Resume Next
		End If
		' Other errors prompt the user. Afterwards Resume Cleanup leaves with whatever return
		' value was already set.
		DoErrorsNoReturnCancel(Msg, "CRITICAL" & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", _
		 vbYesNo, 7, False, False, True, True)
		' On cancel, the main form's label shows the error with its tag.
		If retB = vbCancel Then FormMain.lblMsg.Text = "Cancelled (DIICI001272) " & Msg
		Resume Cleanup

	End Function

	''' <summary>
	''' This function and the ones below have empty bodies, so each returns False without reading
	''' its arguments.
	''' </summary>
	Public Function ItemInventoryAssemblyAddSubIIF(ByRef pNdxAR() As Short, ByRef pFlds() As String, _
	 Optional ByRef pName As String = "", Optional ByRef pDesc As String = "", Optional ByRef pPrice As String = "", _
	 Optional ByRef pAccnt As String = "", Optional ByRef pAccntExpense As String = "", Optional ByRef pAccntAsset As String = "", Optional ByRef pMPN As String = "", Optional ByRef pOutReason As String = "") As Boolean
	End Function

	Public Function ItemInventoryAssemblyModSubIIF(ByRef pNdxAR() As Short, ByRef pFlds As Object, _
		ByRef pListID As String, ByRef pEditSequence As String, _
		Optional ByVal pClearInGroupStr As String = "", Optional ByVal pDoNow As Boolean = False, _
	 Optional ByRef pOutReason As String = "") As Boolean
	End Function

	Public Function ItemInventoryModSubIIF(ByRef pNdxAR() As Short, ByRef pFlds As Object, _
	 ByRef pListID As String, ByRef pEditSequence As String) As Boolean
	End Function

	Public Function ItemGroupAddSubIIF(ByRef pNdxAR() As Short, ByRef pFlds() As String, _
	 Optional ByRef pName As String = "", Optional ByRef pDesc As String = "", Optional ByRef pPrice As String = "", _
	 Optional ByRef pAccnt As String = "", Optional ByRef pAccntExpense As String = "", Optional ByRef pOutReason As String = "") As Boolean
	End Function

	Public Function ItemGroupLineAddSubIIF(ByRef pNdxAR() As Short, ByRef pFlds() As String, _
	 Optional ByRef pName As String = "", Optional ByRef pDesc As String = "", Optional ByRef pPrice As String = "", _
	 Optional ByRef pAccnt As String = "", Optional ByRef pAccntExpense As String = "", Optional ByRef pOutReason As String = "") As Boolean

	End Function

	Public Function ItemAssemblyLineAddSubIIF(ByRef pNdxAR() As Short, ByRef pFlds() As String, _
	 Optional ByRef pName As String = "", Optional ByRef pDesc As String = "", Optional ByRef pPrice As String = "", _
	 Optional ByRef pAccnt As String = "", Optional ByRef pAccntExpense As String = "", Optional ByRef pOutReason As String = "") As Boolean
	End Function

	Public Function ItemAssemblyLineModSubIIF(ByRef pNdxAR() As Short, ByRef pFlds() As String, _
	 Optional ByRef pName As String = "", Optional ByRef pDesc As String = "", Optional ByRef pPrice As String = "", _
	 Optional ByRef pAccnt As String = "", Optional ByRef pAccntExpense As String = "", Optional ByVal pClearInGroupStr As String = "", Optional ByRef pOutReason As String = "") As Boolean
	End Function



End Module
