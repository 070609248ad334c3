' Builds and sends QuickBooks Online changes through the shared data service, returning True or
' False with a text reason in pOutReason. QBAPIInvoiceModSub sends a sparse invoice update that
' sets one linked transaction, by default of type ReceivePayment. QBAPIPaymentAddSub resolves
' customer, payment method, accounts and currency against lookup tables loaded by the Get...Ndx
' helpers. It then fills a Payment and either returns it unsent or adds it. Both depend on
' TheDataService. The payment path also sets the shared theContext on first use. With Option
' Compare Text, string tests such as x = "" are case-insensitive and treat Nothing as empty.
Option Compare Text
Imports System.Web.HttpContext
Imports System.Web.HttpServerUtility
Imports System.Web.HttpRequest
Imports Microsoft.VisualBasic
Imports System
Imports System.Web
Imports System.Collections.Generic
Imports DevDefined.OAuth.Framework
Imports DevDefined.OAuth.Consumer
Imports DevDefined.OAuth.Storage.Basic
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Utility
Partial Public Class QBAPIV3Cl

	''' <summary>
	''' The Id and SyncToken come from pInvoiceRet unless pId or pSyncToken is non-empty. The update
	''' object carries only those two values, the sparse flag and a single LinkedTxn. No service
	''' call is made when pLinkingId is empty.
	''' </summary>
	Public Shared Function QBAPIInvoiceModSub(ByRef pInvoiceRet As Invoice, ByVal pId As String, ByVal pSyncToken As String, ByVal pLinkingId As String, Optional ByVal pLinkingType As String = "ReceivePayment", Optional ByVal pSparse As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
		Dim i, n, n1 As Integer
		Dim lString As String
		Dim l1String As String = ""
		Dim lDate As Date
		Dim l1Date As Date
		Dim lRate, l1Rate As Decimal
		Dim IsOk As Boolean = False
		Dim aId, aSyncToken As String
		aId = Nothing
		aSyncToken = Nothing
		Dim pModInvoice As Invoice = New Invoice
		If pInvoiceRet Is Nothing Then
			pOutReason = "Invoice Mod invoice ret is null"
			Return IsOk
		End If
		aId = pInvoiceRet.Id
		aSyncToken = pInvoiceRet.SyncToken

		' sparseSpecified must be set for the sparse flag to be serialized with the update.
		pModInvoice.sparse = pSparse
		pModInvoice.sparseSpecified = True
		' A Nothing pId compares equal to "" here, so it keeps the invoice's own Id.
		If pId <> "" Then
			aId = pId
		End If

		If Not String.IsNullOrEmpty(pSyncToken) Then
			aSyncToken = pSyncToken
		End If
		If Not String.IsNullOrEmpty(pLinkingId) Then
			Dim tLinkedTxnLst As New List(Of LinkedTxn)
			Dim tLinkedTxn As LinkedTxn = New LinkedTxn
			tLinkedTxn.TxnId = pLinkingId
			tLinkedTxn.TxnType = pLinkingType
			tLinkedTxnLst.Add(tLinkedTxn)

			pModInvoice.Id = aId
			pModInvoice.SyncToken = aSyncToken
			pModInvoice.LinkedTxn = tLinkedTxnLst.ToArray

			Try
				Dim nInvoiceRet As Invoice = TheDataService.Update(Of Invoice)(pModInvoice)

				' A Nothing result is reported as failure, not thrown.
				IsOk = (Not (nInvoiceRet Is Nothing))

				If IsOk Then
					pOutReason = "invoice updated OK "
				Else
					pOutReason = "invoice could not be updated "
				End If

			Catch ex As Exception
				Dim tAddExcpMsg As String = ""
				Dim Excep As Intuit.Ipp.Exception.IdsException
				' IDS errors usually arrive wrapped. The service's own message is appended on a
				' new line only when it lists inner exceptions.
				Excep = TryCast(ex.InnerException, Intuit.Ipp.Exception.IdsException)
				If Not (Excep Is Nothing) AndAlso Not (Excep.InnerExceptions Is Nothing) AndAlso Excep.InnerExceptions.Count > 0 Then
					tAddExcpMsg = vbCrLf & Excep.Message
				End If

				pOutReason = Convert.ToString(" " & ex.Message) & tAddExcpMsg
				Return IsOk
			End Try
		Else
			pOutReason = "Linking ID is missing "
		End If
		Return IsOk

	End Function

	Public Shared Function QBAPIPaymentAddSub(ByRef pOutPaymentRet As Payment, ByRef pOutPaymentAdd As Payment,
								 ByRef pOutInCustId As String, Optional ByVal pName As String = Nothing, Optional ByVal pTxnDate As String = Nothing,
							   Optional ByVal pDocNum As String = Nothing, Optional ByVal pDoLineTest As Boolean = False, Optional ByVal pPrivateNote As String = Nothing,
							   Optional ByVal pCustomerMemo As String = Nothing, Optional ByVal pBillAddrAR() As String = Nothing, Optional ByVal pShipAddrAR() As String = Nothing,
							   Optional ByVal pClass As String = Nothing, Optional ByVal pShipMethod As String = Nothing, Optional ByVal pShipDate As String = Nothing, Optional ByVal pPrintStatus As String = Nothing, Optional ByVal pEmailStatus As String = Nothing,
							   Optional ByVal pAccntRec As String = Nothing, Optional ByVal pAccntAccRecId As String = Nothing, Optional ByVal pAutoDoc As Boolean = False, Optional ByVal pEmailAddr As String = Nothing,
								   Optional ByVal pUseEmailByDefault As Boolean = True, Optional ByVal pDepartment As String = Nothing, Optional ByVal pDepartmentID As String = "",
								Optional ByVal pTotalAmt As String = "", Optional ByVal pPaymentMethod As String = "", Optional ByVal pPaymentMethodId As String = "", Optional ByVal pAccntDepositTo As String = "", Optional ByVal pAccntDepositToId As String = "", Optional ByVal pPayingId As String = Nothing, Optional ByVal pPayingDocNum As String = Nothing,
								Optional ByVal pApplyTaxAfterDiscount As Boolean = False,
								Optional ByVal pDoQBReq As Boolean = False, Optional ByRef pOutId As String = "", Optional ByRef pOutSyncToken As String = "", Optional ByVal pAddLine As Boolean = True, Optional ByVal pAddLineOnly As Boolean = False,
								Optional ByVal pUnAppliedAmtDec As Decimal = 0.0, Optional ByVal pCurrencyCode As String = "", Optional ByVal pExchangeRate As String = "",
								Optional ByVal pAsOfDate As Date = Nothing, Optional ByVal pLinkedType As String = "Invoice", Optional ByVal pDoRequestOnly As Boolean = False,
								Optional ByVal pLineAmt As String = "", Optional ByVal pDoNotAddLine As Boolean = False, Optional ByVal pPaymentRefNum As String = "",
							  Optional ByRef pOutIsProject As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean

		Dim i, n As Integer
		Dim lString As String
		Dim l1String As String = ""
		Dim lDate As Date
		Dim lRate, l1Rate As Decimal
		Dim IsOk As Boolean = False
		Dim lContext As ServiceContext = Nothing
		Dim dataservice As DataService = Nothing

		Dim ItemType As ReferenceType
		' Outputs are cleared first, so a failed call never returns values left from an earlier
		' call. A request-only call keeps the prepared payment that it sends.
		pOutReason = ""
		' A request-only call sends pOutPaymentAdd as the caller built it, so it is not cleared.
		If Not pDoRequestOnly Then pOutPaymentAdd = Nothing
		pOutId = ""
		pOutSyncToken = ""
		pOutPaymentRet = Nothing
		pOutIsProject = False

		Try
			' Request-only skips every lookup and goes straight to the Add call. Add-line-only
			' skips the header fields and starts at the line block.
			If pDoRequestOnly Then GoTo DoDoRequest

			If pAddLineOnly Then GoTo DoAddLineOnly

			' theContext is shared and is created once through QBAPIHouseKeeper. Later calls reuse
			' it.
			If theContext Is Nothing Then
				Dim lcrmAuthToken As String = ""
				Dim lcrmAppToken As String = ""
				Dim lcrmConsumerKey As String = ""
				Dim lcrmConsumerSecret As String = ""
				Dim lcrmRealmID As String = ""
				If Not QBAPIHouseKeeper(lcrmAuthToken, lcrmAppToken, lcrmConsumerKey, lcrmConsumerSecret, lcrmRealmID, lContext, dataservice, False, Nothing, pOutReason) Then
					' Return Nothing from a Boolean function yields False. This exit, and the
					' invalid-date return, skip the exit log.
					Return Nothing
				End If
				theContext = lContext
			End If

			lContext = theContext
			Dim taxcodeObj As QueryService(Of TaxCode) = New QueryService(Of TaxCode)(theContext)
			Dim taxcode As TaxCode = Nothing
			Dim lReason As String = Nothing

			ItemType = New ReferenceType
			pOutPaymentAdd = New Payment
			' Default Nothing for pName counts as blank here, so a call must pass either a
			' customer id or a name.
			If pOutInCustId = "" AndAlso pName = "" Then
				pOutReason = "Name and Id are blank"
				GoTo DoExit
			End If
			If pOutInCustId = "" Then
				n = GetCustomerNdx(pName, True, False, pOutInCustId, True, pOutInCustId, pOutSyncToken, Nothing, "", "", False, "", pOutIsProject, pOutReason)
			Else
				n = GetCustomerNdx(pName, True, False, pOutInCustId, True, pOutInCustId, pOutSyncToken, Nothing, "", "", False, "", pOutIsProject, pOutReason)
			End If
			' A negative index means the customer lookup failed. Otherwise n indexes CustomerIDAR
			' and CustomerFNAR, whose values replace the caller's id and name so the reference
			' uses the stored spelling.
			If n < 0 Then
				pOutReason = "Customer not found " & pName & " " & pOutReason
				GoTo DoExit
			End If

			pOutInCustId = CustomerIDAR(n)
			pName = CustomerFNAR(n)

			'ID OK
			pOutPaymentAdd.CustomerRef = New ReferenceType With {
				.name = pName,
				.Value = pOutInCustId
			}
			If pDocNum IsNot Nothing Then
				pOutPaymentAdd.DocNumber = pDocNum
			End If
			' A non-empty pPaymentRefNum always wins. pDocNum fills PaymentRefNum only when no ref
			' number is given. For example, DocNumber 1001 with no ref number gives PaymentRefNum
			' 1001.
			If pDocNum IsNot Nothing AndAlso pPaymentRefNum = "" Then
				pOutPaymentAdd.PaymentRefNum = pDocNum
			ElseIf pDocNum IsNot Nothing AndAlso pPaymentRefNum <> "" Then
				pOutPaymentAdd.PaymentRefNum = pPaymentRefNum
			ElseIf pPaymentRefNum <> "" Then
				pOutPaymentAdd.PaymentRefNum = pPaymentRefNum
			End If

			' The date is parsed with Date.TryParse under the current culture. An unparsable value
			' ends the call at once with False.
			If aIsNotNil(pTxnDate) Then
				If Not Date.TryParse(pTxnDate, lDate) Then
					pOutReason = "Invalid TxnDate " & pTxnDate
					pOutReason = "Invalid date " & pTxnDate
					Return IsOk
				End If
				pOutPaymentAdd.TxnDate = lDate
				pOutPaymentAdd.TxnDateSpecified = True
			End If

			'Payment method
			If pPaymentMethod <> "" OrElse pPaymentMethodId <> "" Then

				' Lookup may go by name, id or both. The stored name and id then replace the
				' inputs.
				n = GetPaymentMethodNdx(pPaymentMethod, pPaymentMethodId, True, True, True, pOutReason)
				If n < 0 Then
					pOutReason = "Payment Method not found name/id=" & pPaymentMethod & "/" & pPaymentMethodId
					GoTo DoExit
				End If

				pPaymentMethod = PaymentMethodFNAR(n)
				pPaymentMethodId = PaymentMethodIDAR(n)

				ItemType = New ReferenceType With {
					.name = pPaymentMethod,
					.Value = pPaymentMethodId
				}
				pOutPaymentAdd.PaymentMethodRef = ItemType

			End If
			' Only a positive unapplied amount is sent. Zero or negative leaves the field
			' unspecified.
			If pUnAppliedAmtDec > 0 Then
				pOutPaymentAdd.UnappliedAmt = pUnAppliedAmtDec
				pOutPaymentAdd.UnappliedAmtSpecified = True
			End If

			If pAccntRec <> "" OrElse pAccntAccRecId <> "" Then

				' The lookup is restricted to AccountsReceivable accounts.
				n = GetAccountNdx(pAccntRec, False, pAccntAccRecId, True, "", AccountTypeEnum.AccountsReceivable, False, Nothing, True, pAccntAccRecId, "", Nothing, "true", False, False, False, False, False, pOutReason)
				If n < 0 Then
					pOutReason = "Account Receivable account not found " & pAccntRec & " (" & pAccntAccRecId & ")"
					GoTo DoExit
				End If

				pAccntAccRecId = AccountIDAR(n)
				pAccntRec = AccountFNAR(n)

				ItemType = New ReferenceType With {
				.name = pAccntRec,
				.Value = pAccntAccRecId
				}

				pOutPaymentAdd.ARAccountRef = ItemType

			End If
			If pAccntDepositTo <> "" OrElse pAccntDepositToId <> "" Then

				' With a blank id, an empty id is passed so the account is matched by name alone.
				' The reference takes its name from AccountFNAR and its value from
				' pAccntDepositToId as it stands after the call.
				If pAccntDepositToId = "" Then

					n = GetAccountNdx(pAccntDepositTo, False, "", True, "", CType(-3, AccountTypeEnum), False, Nothing, True, pAccntDepositToId, "", Nothing, "true", False, False, False, False, False, pOutReason)
				Else

					n = GetAccountNdx(pAccntDepositTo, False, pAccntDepositToId, True, "", CType(-3, AccountTypeEnum), False, Nothing, True, pAccntDepositToId, "", Nothing, "true", False, False, False, False, False, pOutReason)

				End If
				If n < 0 Then
					pOutReason = "Deposit to account not found name/id=" & pAccntDepositTo & "/" & pAccntDepositToId
					GoTo DoExit
				End If

				pAccntDepositTo = AccountFNAR(n)

				ItemType = New ReferenceType With {
					.name = pAccntDepositTo,
					.Value = pAccntDepositToId
				}
				pOutPaymentAdd.DepositToAccountRef = ItemType
			End If

			If pPrivateNote <> "" Then
				pOutPaymentAdd.PrivateNote = pPrivateNote
			End If
			Dim lTotal As Decimal = 0

			' lTotal is reused below as the amount of the linked line, so it must hold the parsed
			' total.
			If pTotalAmt <> "" Then
				If Not Decimal.TryParse(pTotalAmt, lTotal) Then
					pOutReason = "Total Amt not numeric " & pTotalAmt
					GoTo DoExit
				End If
				pOutPaymentAdd.TotalAmt = lTotal
				pOutPaymentAdd.TotalAmtSpecified = True
			End If

			' The line amount serves as the total only when no total is given. For example, a
			' total of "" with a line amount of "25.50" sends TotalAmt 25.50 and a line of 25.50.
			If pLineAmt <> "" AndAlso pTotalAmt = "" Then
				If Not Decimal.TryParse(pLineAmt, lTotal) Then
					pOutReason = "Line Amt not numeric " & pLineAmt
					GoTo DoExit
				End If
				pOutPaymentAdd.TotalAmt = lTotal
				pOutPaymentAdd.TotalAmtSpecified = True
			End If

			' Currency and rate are set only for a code that differs from the home currency. A
			' blank code or the home code leaves the payment in home currency.
			If pCurrencyCode <> "" AndAlso pCurrencyCode <> QBHomeCurrencyCode Then
				pOutPaymentAdd.CurrencyRef = New ReferenceType With {
					.Value = pCurrencyCode
				}
				' The currency table is checked only when no rate is supplied. A supplied rate is
				' trusted as given.
				If pExchangeRate = "" Then
					n = GetCurrencyNdx("", pCurrencyCode, "", False, True, pOutReason)
					If n < 0 Then
						pOutReason = "Currency code not found " & pCurrencyCode
						GoTo DoExit
					End If
				End If
				If pExchangeRate <> "" Then

					If Not Decimal.TryParse(pExchangeRate, pOutPaymentAdd.ExchangeRate) Then
						pOutReason = "Exchange rate is invalid " & pExchangeRate
						GoTo DoExit
					End If

				Else
					Dim lttransdate As Date = pTxnDate
					' #12:00:00 AM# is the default Date value, so an omitted pAsOfDate falls back
					' to the transaction date. The key is the currency code followed by the date
					' as yyyy-MM-dd.
					If pAsOfDate = #12:00:00 AM# Then
						lString = pCurrencyCode & Format(lttransdate, "yyyy-MM-dd")
					Else
						lString = pCurrencyCode & Format(pAsOfDate, "yyyy-MM-dd")
					End If
					n = GetExchangeRateNdx(lString, lRate, False, pOutReason)
					If n < 0 Then
						pOutReason = "Exchange Rate for Currency/date not found " & lString
						GoTo DoExit
					End If

					' A negative stored rate is rejected. Zero passes through unchanged.
					If lRate < 0 Then
						pOutReason = "Exchange Rate for Currency/date not invalid key=" & lString & " rate=" & lRate
						GoTo DoExit
					End If
					pOutPaymentAdd.ExchangeRate = lRate
				End If
				pOutPaymentAdd.ExchangeRateSpecified = True
			End If


			' With pDoNotAddLine set no line is built. The payment is either returned unsent, or
			' sent without lines when pDoQBReq is set.
			If pDoNotAddLine Then
				If Not pDoQBReq Then
					IsOk = True
					GoTo DoExit
				End If
				GoTo DoDoRequest
			End If

DoAddLineOnly:

			Dim lLine As Line = New Line
			Dim lSalesItemLineDetail As SalesItemLineDetail = New SalesItemLineDetail


			If pAddLine Then

			End If

			' With a paying id the payment gets exactly one line. That line links that
			' transaction, of type pLinkedType, and carries lTotal as its amount. Without a paying
			' id the payment has no lines.
			If pPayingId <> "" Then
				Dim lLinkedTxnList As List(Of LinkedTxn) = New List(Of LinkedTxn)

				Dim lLinkedTxn As LinkedTxn = New LinkedTxn
				lLinkedTxn.TxnId = pPayingId
				lLinkedTxn.TxnType = pLinkedType
				lLinkedTxnList.Add(lLinkedTxn)
				Dim lLineList As List(Of Line) = New List(Of Line)

				' New LinkedTxn(0) {} creates a one-element array, since VB array bounds are upper
				' indexes.
				lLine.LinkedTxn = New LinkedTxn(0) {}
				lLine.LinkedTxn(0) = lLinkedTxn

				lLine.Amount = lTotal
				lLine.AmountSpecified = True
				lLineList.Add(lLine)

				pOutPaymentAdd.Line = lLineList.ToArray()

			Else
			End If

			' Unless pDoQBReq is set, the built payment is returned in pOutPaymentAdd with True
			' and nothing is sent.
			If Not pDoLineTest AndAlso Not pDoQBReq Then
				IsOk = True
				GoTo DoExit
			End If

			If Not pDoQBReq Then
				IsOk = True
				GoTo DoExit
			End If

DoDoRequest:
			' The add goes through the shared TheDataService, not the local dataservice variable.
			' On success the new Id and SyncToken are handed back for later updates.
			pOutPaymentRet = TheDataService.Add(Of Payment)(pOutPaymentAdd)
			IsOk = (Not (pOutPaymentRet Is Nothing))
			If IsOk Then
				pOutReason = "pOutPaymentAdd created OK "
				pOutId = pOutPaymentRet.Id
				pOutSyncToken = pOutPaymentRet.SyncToken
			Else
				pOutReason = "pOutPaymentAdd could not be created "
				pOutReason = "AB API Receive Payment Failed "
			End If

		Catch ex As Exception

			Dim tAddExcpMsg As String = ""
			Dim Excep As Intuit.Ipp.Exception.IdsException
			Excep = TryCast(ex.InnerException, Intuit.Ipp.Exception.IdsException)
			' The same unwrapping as the invoice update adds the IDS message when it has inner
			' exceptions.
			If Not (Excep Is Nothing) AndAlso Not (Excep.InnerExceptions Is Nothing) AndAlso Excep.InnerExceptions.Count > 0 Then
				tAddExcpMsg = vbCrLf & Excep.Message
			End If

			pOutReason = Convert.ToString(" " & ex.Message) & tAddExcpMsg
			pOutReason = "AB API Payment Add Sub " & ex.Message & tAddExcpMsg
			' Stack traces are added to the reason only when MyTesting is set.
			If MyTesting AndAlso ex.StackTrace IsNot Nothing Then pOutReason &= " " & ex.StackTrace.ToString()
		End Try
DoExit:
		' Every path that reaches DoExit logs the final result and reason at level 5 through
		' fnDebug before returning.
		lString = "AB API Payment Add Sub Exit " & IsOk & " " & pOutReason
		CommonStubNew.fnDebug(lString, 5, False, True, True, False, False)
		Return IsOk

	End Function

End Class
