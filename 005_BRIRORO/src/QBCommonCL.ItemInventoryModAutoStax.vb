' Option Compare Text makes every string comparison here case-insensitive. The code updates an
' inventory item through QBAPIV3Cl and checks a sales tax amount before it reaches a sales
' transaction. DoAutoStax finds the customer, then finds the sales tax item named by the shared
' Item among the cached sales tax items. If the given percentage equals the item's rate, it sets
' that item as the transaction's tax item. Otherwise it sets the zero-rate tax item and appends a
' separate tax line. Errors jump to On Error labels that record Err details in the shared Ern, Erd
' and Msg, then report through DoErrorsNoReturn.
Option Compare Text

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Exception
Imports System.Web
Imports Intuit.Ipp.GlobalTaxService
Imports DevDefined.OAuth
Imports DevDefined.OAuth.Provider
Imports DevDefined.OAuth.Consumer


Partial Public Class QBCommonCL




#Region "Item"
#Region "Item Inventory"

	Public Function ItemInventoryModSub(ByVal pListID As String, ByVal pEditSequence As String, Optional ByVal pName As String = "", Optional ByVal pParent As String = "", Optional ByVal pDesc As String = "", Optional ByVal pPrice As String = "", Optional ByVal pAccnt As String = "", Optional ByVal pAccntCOGS As String = vbNullString, Optional ByVal pAccntAsset As String = "", Optional ByVal pTax As String = "",
										   Optional ByRef pOutReason As String = "") As Boolean

		Const ProcName As String = "Item Inventory Mod Sub "

		Dim RtnSts As Boolean
		ModName = ProcName

		On Error GoTo IIMErr
		pOutReason = ""

		' The connection is opened before the request objects are built, so qbDoRequest has a
		' session to send on.
		QBOpen("", True, False, "", False, True, "XML", "")
		' Id and SyncToken pick the item and the version being updated; the service rejects the
		' update if SyncToken does not match the stored version.
		QBAPIV3Cl.ItemInventoryMod = New Intuit.Ipp.Data.Item
		QBAPIV3Cl.ItemInventoryMod.Id = pListID
		QBAPIV3Cl.ItemInventoryMod.SyncToken = pEditSequence
		doItemInventoryCommon(QBAPIV3Cl.ItemInventoryMod, "", "", "", "", 1, "")

		' pOutReason is passed ByRef, so any failure reason from the request reaches the caller.
		RtnSts = qbDoRequest(ProcName, False, RequestMsgSetI, ResponseMsgSetI, False, True, Nothing, False, False, False, "", "", "", False, False, False, pOutReason)
		fnDebug("Item Inventory Mod Sub Exit " & RtnSts & " " & pOutReason, 5, False, True, True, False, False)

		Return RtnSts
IIMErr:
		Ern = Err.Number
		Erd = Err.Description
		Msg = ModName & " err=" & Ern & " " & Erd
		' qbErrNotInVer resumes at the statement after the one that failed, so the update
		' continues.
		If Err.Number = qbErrNotInVer Then 'obsolete item,but ok
			Resume Next
		ElseIf QBAPIV3Cl.MyTesting Then
			Stop
			pOutReason = Msg
			DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
		Else
			If QBAPIV3Cl.MyTesting Then
				Stop
				Resume
			End If
			pOutReason = Msg
			' After reporting, control reaches End Function without a Return, so the function
			' returns False.
			DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
		End If

	End Function
	Public Function ItemInventoryAssemblyModSub(ByRef pListID As Object, ByRef pEditSequence As String, Optional ByRef pName As Object = "", Optional ByRef pParent As Object = "", Optional ByRef pDesc As Object = "", Optional ByRef pPrice As Object = "", Optional ByRef pAccnt As Object = "", Optional ByRef pAccntCOGS As Object = vbNullString, Optional ByRef pAccntAsset As Object = "", Optional ByRef pTax As Object = "",
												Optional ByRef pOutReason As String = "") As Boolean

		' Returns False for every input; no request is built or sent.
		Return False
	End Function

	Public Function ItemSalesTaxGroupQuerySub(ByRef pCol As Collection, Optional ByRef pActive As ENActiveStatus = ENActiveStatus.asActiveOnly, Optional ByRef pOutReason As String = "") As Boolean
	End Function
	Public Function ItemSalesTaxQuerySub(ByRef pCol As Collection, Optional ByRef pActive As ENActiveStatus = ENActiveStatus.asActiveOnly, Optional ByRef pOutReason As String = "") As Boolean
	End Function


#End Region
#End Region
#Region "Do Auto STax"
	Public Function DoAutoStax(ByRef pAddObj As Object, ByRef pOrLineObj As Object, ByRef pLineObj As Object, ByRef pPrice As Object, ByRef pAmt As Object, ByRef pTrnsTotalAmt As Object, ByRef pOutrItemNdx As Object,
							   Optional ByRef pOutReason As String = "") As Boolean
		'need full name of item
		' pAmt contains tax amt
		'pPrice has % (or be convertible to %), mostly blanks
		Dim ListName As String, RtnVal As Boolean
		Dim ItmSTAXPct As String, STaxAmt As Double
		Dim STaxAmtCalc As Double, cnt As Integer
		Dim TestTtl As Double, TrnsTotalNum As Double
		Dim SubTot As Double
		Dim STaxPctRt As Double
		Dim tmpStr As String, PrmtPctNum As Double
		Dim SavSTaxName As String
		Dim AvPct As Double, TmpAmtCalc As Double
		Dim AccntCnt As Integer

		On Error GoTo DASErrHandler
		' Val yields 0 for non-numeric text, so a blank transaction total gives a subtotal of
		' minus the tax amount.
		TrnsTotalNum = Val(pTrnsTotalAmt)
		ListName = UCase(TheName)
		AccntCnt = 0
		SavSTaxName = ""

		' Resume Next here lets a missing customer collection leave AccntCnt at 0 instead of
		' raising an error.
		On Error Resume Next
		Err.Clear()
		AccntCnt = QBAPIV3Cl.CustomerCollection.Count
		On Error GoTo DASErrHandler

		If Not DoingQBOE Then
			If AccntCnt > 0 Then
				For cnt = 0 To AccntCnt - 1 Step +1
					' The collection is 1-based while the loop counts from 0, hence cnt + 1.
					QBAPIV3Cl.CustomerRet = QBAPIV3Cl.CustomerCollection.Item(cnt + 1)
					tmpStr = UCase(Trim(QBAPIV3Cl.CustomerRet.FullyQualifiedName))
					If ListName = tmpStr Then
						SavSTaxName = ""
					End If
				Next cnt
			End If
		Else
			' In QBOE mode the customer name comes from the transaction's CustomerRef and replaces
			' TheName; a blank name ends with False.
			Call QBGetValFN(pAddObj.CustomerRef, ListName, False, False)
			If ListName = "" Then
				Msg = "Do Auto Stax, Customer is blank "
				pOutReason = Msg
				DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate", 4, 7, True, False, True, 1, True, Nothing)
				pOutReason = Msg
				GoTo DASErr
			End If
			ThisCustomerQueriedBol = True
			If Not CustomerQuerySub(ListName, "", "", "", "", "", "", "", True, 500, Nothing, False, "", False, ThisCustomerListID, ThisCustomerEditSequence, Nothing, False, "", "", False, "", Date.MinValue, Date.MinValue, "", False, "") Then
				Msg = "Customer (" & ListName & ") not found"
				pOutReason = Msg
				DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
				pOutReason = Msg
				GoTo DASErr
			Else
				' The found customer is added to the cached customer array for later lookups.
				QBAPIV3Cl.AddCustomerToARFromRet(QBAPIV3Cl.CustomerRet, QBAPIV3Cl.CustomerNdx, True, Nothing, True, "", False, -5, "")
			End If
			SavSTaxName = ""
			On Error GoTo DASErrHandler
		End If

		' Only this branch searches the cached tax items, so in QBOE mode control falls through to
		' the not-found report below.
		If Not DoingQBOE Then
			For cnt = 0 To SalesTaxNdx - 1
				' SalesTaxItemsAR is 0-based and matches ItemSalesTaxCollection one position
				' later.
				If UCase(Item) = UCase(SalesTaxItemsAR(cnt)) Then
					QBAPIV3Cl.ItemSalesTaxRet = QBAPIV3Cl.ItemSalesTaxCollection.Item(cnt + 1)
					Call QBGetVal(QBAPIV3Cl.ItemSalesTaxRet.UnitPrice, ItmSTAXPct, False, False, False)
					' The tax item's UnitPrice holds the rate in percent, so "6" becomes 0.06.
					STaxPctRt = Val(ItmSTAXPct) / 100
					ItmSTAXPct = ItmSTAXPct & "%"
					' "6%" and "6" both give 0.06; a blank pPrice gives 0.
					PrmtPctNum = Val(Replace(pPrice, "%", "")) / 100
					' The tax arrives as a negative amount, so it is negated. For example, pAmt
					' "-6" with total 106 gives STaxAmt 6 and SubTot 100.
					STaxAmt = -Val(pAmt)
					SubTot = TrnsTotalNum - STaxAmt
					STaxAmtCalc = PrmtPctNum * SubTot
					AvPct = ((TrnsTotalNum - SubTot) / SubTot)
					TestTtl = (SubTot + STaxAmt)
					TmpAmtCalc = Math.Round(SubTot * PrmtPctNum, 2)
					' This compares the product rounded to cents. With 7% of 100 that is 7 = 7.
					' Any difference reports the mismatch and returns False.
					If STaxAmt <> Math.Round(STaxAmtCalc, 2) Then
						Msg = "Tax amount (" & pAmt & ") is not = tax rate (" & pPrice & ") * SubTotal (" & SubTot
						pOutReason = Msg
						DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
						pOutReason = Msg
						GoTo DASErr
					End If

					' With "6%", a tax item rate of 6 and pAmt -6, the item itself becomes the
					' transaction's tax item and no line is added. A zero percentage or zero
					' amount never takes this path.
					If (Len(SavSTaxName) > 0 AndAlso SavSTaxName = Item OrElse Len(SavSTaxName) = 0) AndAlso PrmtPctNum = STaxPctRt AndAlso PrmtPctNum <> 0 AndAlso Val(pAmt) <> 0 Then
						pAddObj.aqb.ItemSalesTaxref.name = Item
						RtnVal = True
						GoTo DASx
					End If
					' Reached when the given rate differs from the item's rate; the rounded
					' product must still equal the tax amount.
					If TmpAmtCalc <> STaxAmt Then
						Msg = "Tax Rate Calculations (" & Format(TmpAmtCalc, CurrencyPurchaseFormat) & ") do NOT match tax amount (" & STaxAmt & "), rec#=" & InCnt
						pOutReason = Msg
						DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
						pOutReason = Msg
						GoTo DASErr
					End If

					' The transaction gets the zero-rate tax item, so tax is carried only by the
					' line added at tab2.
					pAddObj.aqb.ItemSalesTaxref.name = ZeroSalesTaxName

					' A zero percentage needs no tax line, so the function returns True here.
					If PrmtPctNum = 0 Then 'this could change!
						RtnVal = True
						GoTo DASx
					End If
					GoTo tab2
				End If
			Next cnt
		End If

		' Reached when no cached tax item matches Item, or always in QBOE mode.
		Msg = "Sales Tax Item (" & Item & ")  was not found in " & AccntAp & ", rec#=" & InCnt
		pOutReason = Msg
		DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
		GoTo DASErr
tab2:
		' The first letters of the transaction type pick which line list receives the new line.
		' Any other type leaves pOrLineObj and pLineObj unchanged.
		If UCase(Left(pAddObj.Type.ToString(), 3)) = UCase("Inv") Then
			pOrLineObj = pAddObj.ORInvoiceLineAddList.Append
			pLineObj = pOrLineObj.InvoiceLineAdd
		ElseIf UCase(Left(pAddObj.Type.ToString(), 6)) = UCase("SalesR") Then
			pOrLineObj = pAddObj.ORSalesReceiptLineAddList.Append
			pLineObj = pOrLineObj.SalesReceiptLineAdd
		ElseIf UCase(Left(pAddObj.Type.ToString(), 6)) = UCase("SalesO") Then
			pOrLineObj = pAddObj.ORSalesOrderLineAddList.Append
			pLineObj = pOrLineObj.SalesOrderLineAdd
		ElseIf UCase(Left(pAddObj.Type.ToString(), 3)) = UCase("Est") Then
			pOrLineObj = pAddObj.OREstimateLineAddList.Append
			pLineObj = pOrLineObj.EstimateLineAdd
		End If

		AccntCnt = CInt(PrmtPctNum)
		If PrmtPctNum <> 0 Then
			' A blank Item is reported but does not jump to DASErr; RtnVal stays False.
			If Len(Item) = 0 Then
				Msg = "Sales tax but no sales item, rec#=" & InCnt
				pOutReason = Msg
				DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
			Else
				QBSetValFN(pLineObj.ItemRef, Item, False)
				If Len(pAmt) > 0 Then
					' The amount is negated back to positive, so "-6" is written as 6 in
					' CurrencyPurchaseFormat.
					tmpStr = Format(-Val(pAmt), CurrencyPurchaseFormat)
					QBSetVal(pLineObj.Amount, tmpStr, False, False, False, True, False, "")
				End If
				ListName = QBAPIV3Cl.Desc
				' The description comes from the shared QBAPIV3Cl.Desc, passed through
				' XMLClean2QBFC before being set.
				QBSetVal(pLineObj.Description, XMLClean2QBFC(ListName, False, False, ""), False, False, False, True, False, "")
				RtnVal = True
			End If
		End If
' Error and success paths share this exit; RtnVal is still False on every error path.
DASErr:
DASx:
		fnDebug("Do Auto STAX exit " & RtnVal & " " & pOutReason, 5, False, True, True, False, False)
		Return RtnVal
DASErrHandler:
		Ern = Err.Number
		Erd = Err.Description
		Msg = "Do Auto STax err=" & Ern & " " & Erd & ", Rec#=" & InCnt
		' Error 438 is the runtime "object doesn't support this property or method"; both it and
		' qbErrNotInVer skip the failing statement and continue.
		If Ern = qbErrNotInVer Or Ern = 438 Then
			fnDebug("Do Auto Stax Not supported " & RequestMsgSet.ToXMLString, 5, False, True, True, False, False)
			If QBAPIV3Cl.MyTesting Then
				Stop
			End If
			Resume Next
		End If
		If QBAPIV3Cl.MyTesting Then
			Stop
			' In testing mode, Resume retries the statement that failed.
			Resume
		End If
		Msg = "Do Auto Stax err=" & Ern & " " & Erd & ", Rec#=" & InCnt
		fnDebug(Msg, 5, False, True, True, False, False)
		pOutReason = Msg
		' After reporting, control reaches End Function without a Return, so the result is False.
		DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
	End Function
#End Region

End Class
