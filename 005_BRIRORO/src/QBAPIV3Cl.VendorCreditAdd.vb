' Builds a QuickBooks Online VendorCredit from loose string arguments and sends it to the service
' only when pDoLineTest is set, adding one fixed test line. The single shared function first makes
' sure the shared service context exists. It then turns names into Ids for the AP account, vendor
' and department by querying. Header fields, tax detail and addresses are filled on the object
' handed back through pVendorCredit, and failures are reported through pOutReason with a False
' result.
Option Compare Text

Imports DevDefined.OAuth.Framework
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports System.Web
Imports System.Web.HttpContext
Imports System.Web.HttpServerUtility

Imports System.Dynamic
Imports Intuit.Ipp.Security
Imports System.Runtime.CompilerServices
Imports System.Security.Cryptography


Partial Public Class QBAPIV3Cl

	''' <summary>
	''' Feb 1,2020
	''' Create Vendor Credit.
	''' </summary>
	Public Shared Function QBAPIVendorCreditAddSub(ByRef pVendorCredit As VendorCredit,
												Optional pVendorId As String = Nothing,
												Optional pVendor As String = Nothing,
												Optional pTxnDate As String = Nothing,
												Optional pDocNum As String = Nothing,
												Optional pShipDate As String = Nothing,
												Optional pDoLineTest As Boolean = False,
												Optional pPrivateNote As String = Nothing,
												Optional pVendorMemo As String = Nothing,
												Optional pVendorCreditAddrAR As String() = Nothing,
												Optional pShipAddrAR As String() = Nothing,
												Optional pClass As String = Nothing,
												Optional pClassID As String = Nothing,
												Optional pDueDate As String = Nothing,
												Optional pShipMethod As String = Nothing,
												Optional pShipMethodID As String = Nothing,
												Optional pPrintStatus As String = Nothing,
												Optional pEmailStatus As String = Nothing,
												Optional pAccntAccPay As String = Nothing,
												Optional pAccntAccPayId As String = Nothing,
												Optional pAutoDoc As Boolean = False,
												Optional pEmailAddr As String = Nothing,
												Optional pUseEmailByDefault As Boolean = True,
												Optional pDepartment As String = Nothing,
												Optional pDepartmentID As String = Nothing,
												Optional pTerms As String = Nothing,
												Optional pTermsID As String = Nothing,
												Optional pTaxCode As String = Nothing,
												Optional pTaxCodeID As String = Nothing,
												Optional pTaxAmt As Decimal = Nothing,
												Optional pDoTax As Boolean = True,
												Optional pDiscountCode As String = Nothing,
												Optional pDiscountCodeID As String = Nothing,
												Optional pDiscountAmt As String = Nothing,
												Optional pCust As String = Nothing,
												Optional pCustId As String = Nothing,
												Optional pApplyTaxAfterDiscount As Boolean = False,
												Optional ByRef pOutReason As String = "") As Boolean
		Dim iRet As Integer = 0
		Dim LastTxnDate As Date
		Dim SQLstrg As String = ""
		Dim DupExists As Boolean = False
		Dim theReferenceType As Intuit.Ipp.Data.ReferenceType
		Dim TmpCustId As String = pVendorId
		Dim strRealmID As String = ""
		Dim strCompanyID As String = ""
		Dim pAccountingSoftwareID = ""
		Dim pAPIAccessToken = ""
		Dim pDataKey = ""
		pOutReason = ""
		Dim theServiceContext As ServiceContext = Nothing
		Dim theDataServ As DataService = Nothing
		' The shared context is built through QBAPIHouseKeeper only when it is absent; if that
		' fails, errout returns False because DupExists is still False.
		If theContext Is Nothing Then
			If Not QBAPIHouseKeeper(pAccountingSoftwareID, pAPIAccessToken, strRealmID, strCompanyID, pDataKey, theServiceContext, theDataServ, False, Nothing, pOutReason) Then
				GoTo errout
			End If
		End If
		' The locals filled by QBAPIHouseKeeper are replaced here, so every later query and the
		' Add use the shared theContext and TheDataService.
		theServiceContext = theContext
		theDataServ = TheDataService
		Dim theQueryService As New QueryService(Of TaxCode)(theServiceContext)
		Dim theQRTaxcode As TaxCode = Nothing
		Dim theTaxCodeId As String = Nothing
		' A fresh VendorCredit replaces whatever the caller passed; since the parameter is ByRef,
		' the caller sees the partly built object even when the function returns False.
		pVendorCredit = New VendorCredit
		' In VB a Nothing string compares equal to "", so the Nothing defaults skip this block.
		' When only a name is given, the first account returned by QBAPIAccountQuerySub supplies
		' the Id; a given Id is used without a lookup.
		If pAccntAccPay <> "" OrElse pAccntAccPayId <> "" Then
			If pAccntAccPayId = "" Then
				Dim theAccount As List(Of Intuit.Ipp.Data.Account) = QBAPIAccountQuerySub("", pAccntAccPay, Nothing, Nothing, Nothing, Nothing, Nothing, "", "", False, True, Nothing, "true", pOutReason)
				If CommonStubNew.aIsNothingOrEmpty(theAccount, "") Then
					pOutReason = "VendorCredit AP account not found " & pAccntAccPay
					GoTo errout
				Else
					pAccntAccPayId = theAccount.Item(0).Id
				End If
			End If
			pVendorCredit.APAccountRef = New ReferenceType
			pVendorCredit.APAccountRef.Value = pAccntAccPayId
			QBSetVal(pVendorCredit.APAccountRef.name, pAccntAccPay, False, False, False, True, False, -4, "")
		End If
		Dim theQueryVendor As QueryService(Of Intuit.Ipp.Data.Vendor)
		Try
			' Returns False directly, not through errout, when neither vendor name nor Id is
			' given. A given Id is used as is; otherwise the first vendor matching the name
			' supplies it.
			If String.IsNullOrEmpty(pVendor) AndAlso String.IsNullOrEmpty(pVendorId) Then
				pOutReason = " PO Vendor is missing"
				Return False
			Else

				Dim theVendor As Intuit.Ipp.Data.Vendor = Nothing
				If String.IsNullOrEmpty(TmpCustId) Then
					Dim theDataKind As kindOfData = kindOfData.kAll
					Dim theVendorL As List(Of Intuit.Ipp.Data.Vendor) = QBAPIVendorQuerySub(pVendor, Nothing, "", "", "", "", "", "", Nothing, "")
					If theVendorL Is Nothing OrElse theVendorL.Count < 1 Then
						pOutReason = Convert.ToString(" Vendor not found in QuickBooks ") & pVendor
						Return False
					Else
						theVendor = theVendorL.Item(0)
					End If
					TmpCustId = theVendor.Id
					iRet = 3
				End If
			End If
		Catch ex As Exception
			' Any exception from the vendor lookup turns into False, with the IdsException message
			' appended when the inner exception carries nested errors.
			pOutReason = "AB API Vendor Credit Add Sub Err=" & ex.Message & vbNewLine
			Dim theIpps As Intuit.Ipp.Exception.IdsException = TryCast(ex.InnerException, Intuit.Ipp.Exception.IdsException)
			If theIpps IsNot Nothing AndAlso theIpps.InnerExceptions IsNot Nothing AndAlso theIpps.InnerExceptions.Count > 0 Then
				pOutReason &= vbNewLine & theIpps.Message
			End If
			Return False
		End Try

		' Only the Id is set on the vendor reference; no name is sent.
		pVendorCredit.VendorRef = New ReferenceType With {.Value = TmpCustId}
		If pDocNum <> "" Then
			' The document number goes through QBTrunc with a limit argument of 21 before it is
			' stored.
			pVendorCredit.DocNumber = QBTrunc(pDocNum, 21, False, "")
		End If
		If pTxnDate <> "" Then
			' Text that IsDate rejects ends the call through errout with False. Accepted text is
			' parsed with DateTime.Parse, and TxnDateSpecified must be set for the serializer to
			' send the date.
			If Not IsDate(pTxnDate) Then
				pOutReason = "Invalid VendorCredit txndate " & pTxnDate
				GoTo errout
			Else
				pVendorCredit.TxnDate = DateTime.Parse(pTxnDate)
				pVendorCredit.TxnDateSpecified = True
			End If
		End If
		Dim theTxnTaxDetail As New TxnTaxDetail
		' pTaxAmt is a Decimal, so comparing it with Nothing compares it with 0. The block runs
		' for any non-zero amount or when pDoTax is True, its default; pTaxAmt = 0 with pDoTax =
		' False leaves TxnTaxDetail unset. A given amount overrides TotalTax only when it is
		' non-zero.
		If pTaxAmt <> Nothing OrElse pDoTax Then
			theTxnTaxDetail = QBAPITaxLineAdd(pTaxCode, pTaxCodeID, "", "", False, pOutReason)
			If theTxnTaxDetail IsNot Nothing Then
				If pTaxAmt <> 0 Then
					theTxnTaxDetail.TotalTax = pTaxAmt
					theTxnTaxDetail.TotalTaxSpecified = True
				End If
				pVendorCredit.TxnTaxDetail = theTxnTaxDetail
			Else
				' Without a tax detail the build carries on unless pOutReason holds "not found",
				' text that may come from this call or from any earlier step.
				If pOutReason <> "" AndAlso pOutReason.ToLower.Contains("not found") Then
					GoTo errout
				End If
			End If
		End If

		If Not String.IsNullOrEmpty(pPrivateNote) Then
			pVendorCredit.PrivateNote = pPrivateNote
		End If
		If Not String.IsNullOrEmpty(pVendorMemo) Then
			pVendorCredit.Memo = pVendorMemo
		End If

		Dim theSubClass As SubClassEnum

		theSubClass = SubClassEnum.VendorCreditAddr
		' QBAPIAddressAdd gets no reason argument, so the "not found" check below only sees text
		' already left in pOutReason.
		Dim theAddress As PhysicalAddress = QBAPIAddressAdd(pVendorCreditAddrAR, theSubClass)
		If theAddress IsNot Nothing Then
			pVendorCredit.VendorAddr = theAddress
		Else
			If pOutReason <> "" AndAlso pOutReason.ToLower.Contains("not found") Then
				GoTo errout
			End If
		End If
		' WhereAt records how far the build got after each address step.
		CommonStubNew.WhereAt = "Do pVendorCredit pVendorCredit addr"

		' The ship-to array is stored as RemitAddr on the credit.
		theSubClass = SubClassEnum.VendorCreditShipToAddr
		theAddress = QBAPIAddressAdd(pShipAddrAR, theSubClass)
		If theAddress IsNot Nothing Then
			pVendorCredit.RemitAddr = theAddress
		Else
			If pOutReason <> "" AndAlso pOutReason.ToLower.Contains("not found") Then
				GoTo errout
			End If
		End If
		CommonStubNew.WhereAt = "Do pVendorCredit Ship addr"

		Dim theDepartmentId As String = Nothing
		' An explicit Id is used directly. A name must first be found by QBAPIDepartmentQuerySub,
		' otherwise False is returned at once.
		If Not String.IsNullOrEmpty(pDepartment) OrElse Not String.IsNullOrEmpty(pDepartmentID) Then
			theDepartmentId = pDepartmentID
			If String.IsNullOrEmpty(theDepartmentId) Then
				Dim theLocationL As List(Of Department) = QBAPIDepartmentQuerySub(pDepartment, Nothing, "", "", Nothing, "")
				If theLocationL Is Nothing OrElse theLocationL.Count < 1 Then
					pOutReason = "Department/Location not found " & pDepartment
					Return False
				End If
				Dim theLocQS As New QueryService(Of Department)(theServiceContext)
				' Single quotes are escaped as \' in the query text, so North's becomes
				' 'North\'s'. If the query throws, or returns nothing so that theDept.Id fails,
				' the message goes to pOutReason and the credit is built without DepartmentRef.
				SQLstrg = Convert.ToString("SELECT * FROM Department WHERE Name = '") & pDepartment.Replace("'", "\'") & "' MaxResults 1"
				Try
					Dim theDept As Department
					theDept = (From dept In theLocQS.ExecuteIdsQuery(SQLstrg)).FirstOrDefault
					theDepartmentId = theDept.Id
				Catch ex As Exception
					pOutReason = " Dept/loc query failed " & ex.Message
				End Try
			End If
			If Not String.IsNullOrEmpty(theDepartmentId) Then
				pVendorCredit.DepartmentRef = New ReferenceType
				pVendorCredit.DepartmentRef.Value = theDepartmentId
			End If
		End If


		Dim theClassId As String = Nothing
		' Without pDoLineTest nothing is sent: DupExists becomes True, and errout returns True
		' with pVendorCredit built only in memory.
		If Not pDoLineTest Then
			DupExists = True
		Else
			Dim theItemQS As New QueryService(Of Intuit.Ipp.Data.Item)(theServiceContext)
			SQLstrg = "Select * From Item StartPosition 1 MaxResults 1"
			' An item named Test must exist; otherwise errout returns False.
			SQLstrg = "Select * From Item Where Name='Test' " & " MaxResults 1"
			Dim theItem = (From item1 In theItemQS.ExecuteIdsQuery(SQLstrg)).FirstOrDefault
			If theItem Is Nothing Then
				pOutReason = "VendorCredit line item not found Test"
				GoTo errout
			End If
			iRet = 3

			Dim theLines As New List(Of Intuit.Ipp.Data.Line)
			Dim theLine As New Intuit.Ipp.Data.Line
			Dim theSalesItemLineDetail1 As New SalesItemLineDetail
			Dim dtlIdx As Integer = 0

			' The fixed line is self-consistent: Qty 4 at UnitPrice 25 gives the Amount of 100.
			theLine.Amount = 100
			theLine.AmountSpecified = True
			theLine.Description = "line 1"
			theLine.DetailType = LineDetailTypeEnum.SalesItemLineDetail
			theLine.DetailTypeSpecified = True

			theSalesItemLineDetail1.Qty = 4
			theSalesItemLineDetail1.QtySpecified = True
			theSalesItemLineDetail1.ItemRef = New ReferenceType With {.name = theItem.Name, .Value = theItem.Id}
			theSalesItemLineDetail1.AnyIntuitObject = 25D
			' ItemElementName tells the serializer that the 25D in AnyIntuitObject is the unit
			' price.
			theSalesItemLineDetail1.ItemElementName = ItemChoiceType.UnitPrice
			theSalesItemLineDetail1.TaxCodeRef = New ReferenceType() With {.Value = "TAX"}

			theLine.AnyIntuitObject = theSalesItemLineDetail1
			theLines.Add(theLine)
			pVendorCredit.Line = theLines.ToArray
			Try
				' On success the object returned by Add replaces pVendorCredit for the caller.
				Dim theVendorCredit As VendorCredit = theDataServ.Add(pVendorCredit)
				DupExists = theVendorCredit IsNot Nothing
				If DupExists = True Then
					pVendorCredit = theVendorCredit
					CommonStubNew.WhereAt = "VendorCredit created OK "
				Else
					pOutReason = "VendorCredit could not be created " & pOutReason
				End If
			Catch ex As Exception
				' An exception from Add leaves DupExists False, so False is returned with the
				' message and any nested IdsException message.
				Dim exIds As IdsException = TryCast(ex.InnerException, IdsException)
				Dim theInnerExceptions As String = ""
				If exIds IsNot Nothing AndAlso exIds.InnerExceptions IsNot Nothing AndAlso exIds.InnerExceptions.Count > 0 Then
					theInnerExceptions = vbNewLine & exIds.Message
				End If
				pOutReason = Convert.ToString(" " & ex.Message) & theInnerExceptions
				Return DupExists
			End Try

		End If

' Every GoTo lands here; the result is True only when pDoLineTest was off or Add returned an
' object.
errout:
		Return DupExists
	End Function ' Create Vendor Credit

End Class
