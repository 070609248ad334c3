Option Compare Text

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.GlobalTaxService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Partial Public Class QBCommonCL

	Public RequestMsgSetD As Object
	Public ResponseMsgSetD As Object

	Public Function ItemSubTotalQuerySub(Optional ByVal pName As String = "", Optional ByVal pActive As ENActiveStatus = ENActiveStatus.asAll, Optional ByVal pFromModDate As String = "", Optional ByVal pToModDate As String = "", Optional ByVal pFromCreatedDate As String = "", Optional ByVal pToCreatedDate As String = "", Optional ByVal pItemType As String = "", Optional ByVal pListIDAR As Object = "", Optional ByVal pListID As String = "", Optional ByVal pReportErr As Boolean = False, Optional ByVal pUseIteration As Boolean = True, Optional ByVal pIterationMax As Short = 100, Optional ByRef pCol As Microsoft.VisualBasic.Collection = Nothing, Optional ByRef pAR As Object = Nothing, Optional ByRef pOutObjRet As Intuit.Ipp.Data.Item = Nothing, Optional ByRef pOutReason As String = "") As Boolean

		' retrieves Items FOR
		'In pActive The enum  ENActiveStatus (pActive) is passed in
		'     If True, then retrieve only active Items
		'     If False, then retrieve only inactive Items
		'     if Not inclused in call Then retrieve ALL Items, active And inactive
		'returns blank As True, Items were retrieved successfully as per criteria
		'   OR pItemObjRet Is the returned requested Item
		'   OR pCol contains the List Of Items retrieved from QB

		On Error GoTo ErrHandler

		' Outputs are reset first, so callers get an empty collection, a one-slot array and no
		' object even when QBOpen fails.
		CommonStubNew.CollectionClear(pCol)
		pAR = New Object(0) {}
		pOutObjRet = Nothing

		Dim strTemp As String
		Dim ItmCnt As Integer = 0
		Dim ItmSubTotalListCnt As Integer = 0
		Dim ItmSubTotalList As List(Of Intuit.Ipp.Data.Item)
		Dim ItmSubTotalListCnt2 As Integer
		Dim ItmSubTotalListCnt3 As Integer
		Dim Done As Boolean = False
		Dim z As Integer

		If pUseIteration = True And DoingQBOE = False Then
			If pName = "" And pListID = "" Then
			End If
		End If
		pOutReason = ""
		Done = False

		CommonStubNew.fnDebug("Item Sub Total QuerySub entered " & pName, 5, False, True, True, False, False)
		strTemp = ""

		' If QBOpen fails, the result stays False and pOutReason carries its reason.
		If Not QBOpen(strTemp, True, False, "", False, True, "XML", pOutReason) Then
			GoTo EarlyExit
		End If
		strTemp = ""
		z = 1
		' This loop runs once: the body always ends with Exit Do, and z is never changed.
		Do While z <> 0
			ItmSubTotalList = QBAPIV3Cl.QBAPIItemQuerySub(pName, Nothing, "", False, Intuit.Ipp.Data.ItemTypeEnum.Subtotal, "", Nothing, True, True, False, CType(-4, QBAPIV3Cl.ENMatchCriterion), "", "", False, "", False, Nothing, 0, -33, CType(-3, Intuit.Ipp.Data.ItemTypeEnum), Nothing, Nothing, False, "", "", "", "", "", "", "", "", "", "", False, "", pOutReason)
			' Status is read from the shared Response object, not from the list the query
			' returned. ItmSubTotalList is then replaced by Response.Detail, so Response must hold
			' the reply to this call.
			StatusCode = Response.StatusCode
			StatusMessage = Response.StatusMessage
			StatusSeverity = Response.StatusSeverity
			CommonStubNew.Msg = Response.Type.ToString & " Status: Code = " & StatusCode & ", Message = " & StatusMessage & ", Severity = " & StatusSeverity & vbCrLf
			ItmSubTotalList = Response.Detail
			ResponseType = Response.Type
			'QBOE if cancelled by Not responding then Return False

			If StatusCode = 1 Or StatusCode = 500 Then
				Exit Function
			End If
			' A nonzero status reaches ReportError only when DoingQBOE is set and the code is not
			' 530. Otherwise only a missing Detail list counts as a failure.
			If Not (StatusCode = 530) And DoingQBOE And (StatusCode > 0) Then
				If DoingQBOE And StatusCode = 1030 Then
					' If Cancel by not responding
					Exit Function
					' Else other problem
				End If
				GoTo ReportError
			End If
			If ItmSubTotalList Is Nothing Then
				GoTo ReportError
			End If

			' The result is set before the loop. If an error occurs later and the handler resumes
			' to EarlyExit, the function still returns True.
			ItemSubTotalQuerySub = True
			ItmSubTotalListCnt = ItmSubTotalList.Count
			' pAR gets Count + 1 slots. With 3 items, names fill 0..2 and slot 3 stays Nothing.
			' With an empty list, pAR has one empty slot and the function still returns True.
			ReDim pAR(ItmSubTotalListCnt)
			ItmSubTotalListCnt3 = ItmSubTotalList.Count - 1
			For ItmSubTotalListCnt2 = 0 To ItmSubTotalListCnt3

				ItmCnt = ItmCnt + 1
				' Each item is stored in QBAPIV3Cl.ItemSubTotalRet, so after the loop it holds the
				' last item.
				QBAPIV3Cl.ItemSubTotalRet = ItmSubTotalList.Item(ItmSubTotalListCnt2)
				' Add requires pCol to refer to a Collection at this point. If it does not, the
				' error goes to ErrHandler.
				pCol.Add(QBAPIV3Cl.ItemSubTotalRet)

				pAR(ItmSubTotalListCnt2) = QBAPIV3Cl.ItemSubTotalRet.Name

				pOutObjRet = Nothing

				CommonStubNew.Msg = ""
				Item = ""
			Next
			Exit Do
		Loop

		CommonStubNew.fnDebug("Item Sub Total Query Sub Exit", 5, False, True, True, False, False)
		GoTo EarlyExit

ReportError:
		If QBAPIV3Cl.MyTesting = True Then
			Stop
		End If
		'UPGRADE_WARNING: Couldn't resolve default property of object RequestMsgSetD.ToXMLString(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		'UPGRADE_WARNING: Couldn't resolve default property of object RequestMsgSetD.ToXMLString. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		CommonStubNew.fnDebug(RequestMsgSetD.ToXMLString, 5, False, True, True, False, False)

		'UPGRADE_WARNING: Couldn't resolve default property of object ResponseMsgSetD.ToXMLString(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		'UPGRADE_WARNING: Couldn't resolve default property of object ResponseMsgSetD.ToXMLString. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		CommonStubNew.fnDebug(ResponseMsgSetD.ToXMLString, 5, False, True, True, False, False)

		' The message is built only for a named lookup with pReportErr set. Otherwise pOutReason
		' keeps whatever QBOpen or the query put there.
		If Len(pName) > 0 And pReportErr = True Then
			CommonStubNew.Msg = "Item " & pName & " could not be retried from QuickBooks" & vbCrLf & "Error = " & StatusCode & " " & StatusMessage
			CommonStubNew.fnDebug(CommonStubNew.Msg, 5, False, True, True, False, False)
			pOutReason = CommonStubNew.Msg
		End If
		ItemSubTotalQuerySub = False

EarlyExit:
		CommonStubNew.fnDebug("Item Sub Total Query Sub Exit " & ItemSubTotalQuerySub & " " & pOutReason & " cnt=" & ItmCnt, 5, False, True, True, False, False)

		Exit Function


ErrHandler:
		CommonStubNew.Ern = Err.Number
		CommonStubNew.Erd = Err.Description
		CommonStubNew.Msg = "Item Query Sub Sub Total Err  " & CommonStubNew.Ern & " hex(" & Hex(CommonStubNew.Ern) & ") " & CommonStubNew.Erd
		' In testing mode, errors other than &H80040403 stop in the debugger, and Resume retries
		' the failing statement.
		If QBAPIV3Cl.MyTesting = True And CommonStubNew.Ern <> &H80040403 Then

			If CommonStubNew.Ern = qbErrNotInVer Then
				Resume Next
			End If
			Stop
			Resume
		End If
		' qbErrNotInVer skips the failing statement and continues, with no report and no exit.
		If CommonStubNew.Ern = qbErrNotInVer Then
			Resume Next
		ElseIf CommonStubNew.Ern = &H80040403 Then
			strTemp = "Item Query Problem Comm with QuickBooks " & vbCrLf & CommonStubNew.Msg
			CommonStubNew.fnDebug(strTemp, 5, False, True, True, False, False)
			'UPGRADE_WARNING: Couldn't resolve default property of object RequestMsgSetD.ToXMLString(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			'UPGRADE_WARNING: Couldn't resolve default property of object RequestMsgSetD.ToXMLString. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			CommonStubNew.fnDebug(RequestMsgSetD.ToXMLString, 5, False, True, True, False, False)
			If ResponseMsgSetD Is Nothing Then
				CommonStubNew.fnDebug("ResponseMsgSetD is nothing", 5, False, True, True, False, False)
			Else
				'UPGRADE_WARNING: Couldn't resolve default property of object ResponseMsgSetD.ToXMLString(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				'UPGRADE_WARNING: Couldn't resolve default property of object ResponseMsgSetD.ToXMLString. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				CommonStubNew.fnDebug(ResponseMsgSetD.ToXMLString, 5, False, True, True, False, False)
			End If
		ElseIf CommonStubNew.Ern = qbErrOENoConn Then
		End If
		pOutReason = CommonStubNew.Msg

		pOutReason = CommonStubNew.Msg
		CommonStubNew.DoErrorsNoReturn(CommonStubNew.Msg, "INFO" & CommonStubNew.Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
		' Resume clears the error and goes through the exit log. The result is left as it was when
		' the error occurred.
		Resume EarlyExit
	End Function


	Public Sub QBGetValID(ByVal pObj As Object, ByRef pDat As Object) 'By given object ref, this retrieves internally assigned string ID
		pDat = ""
		' Objects with no Id member leave pDat as "", because errors are ignored.
		On Error Resume Next
		If Not pObj Is Nothing Then
			QBGetVal(pObj.Id, pDat) ' get value this says (as string) and return specified
		End If
		On Error GoTo 0
	End Sub

	Public Sub QBGetValFN(ByVal pObj As Object, ByRef pDat As String, Optional ByVal pDoSpec As Boolean = False, Optional ByVal pUCase As Boolean = False)
		pDat = ""
		On Error Resume Next
		If Not pObj Is Nothing Then
			If Not pObj.FullyQualifiedName Is Nothing Then
				QBGetVal(pObj.FullyQualifiedName, pDat, , pDoSpec, pUCase) ' get value this says (as string) and return specified
			End If
		End If
	End Sub


	Public Sub QBGetValListID(ByVal pObj As Object, ByRef pDat As String) 'By given object ref, this retrieves internally assigned string ID
		pDat = ""
		If Not pObj Is Nothing Then
			On Error Resume Next
			' Under Resume Next, a failing Id read can fall into this block. The Err.Number check
			' keeps pDat as "" in that case.
			If Not pObj.Id Is Nothing Then
				If Err.Number = 0 Then
					pDat = pObj.Id ' these return object with internal value
				End If
			End If
		End If
	End Sub


	Public Sub QBGetVal(ByVal pObj As Object, ByRef pDat As Object, Optional ByVal pAsString As Boolean = False, Optional ByVal pDoSpec As Boolean = False, Optional ByVal pUCase As Boolean = False)
		'this retrieve string value

		Dim temp As String

		pDat = 0
		On Error Resume Next
		' pDat ends as "" when pObj is Nothing or reading it fails.
		pDat = ""
		On Error Resume Next
		If Not (pObj Is Nothing) Then
			' ToString is late-bound. A failure is ignored by Resume Next and leaves pDat as "".
			If pAsString = True Then
				pDat = pObj.ToString '(sometimes dies because ToString does Not exist )
			Else
				pDat = pObj
			End If
		End If
		' With pUCase, the value is upper-cased after it is read, so a Nothing object still gives
		' "".
		If pUCase = True Then
			pDat = UCase(pDat)
		End If
		Exit Sub
	End Sub


	Public Function QBSetValRatePC(ByRef pObj As Intuit.Ipp.Data.SalesItemLineDetail, ByRef pDat As Object, Optional ByRef pBlanksOK As Boolean = False, Optional ByRef pAsString As Boolean = False, Optional ByRef pAmtFormat As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
		'this Sets value into PO for ID string
		' used to Set ref into PO from Item created or retrieved with known ID

		' dat is data to Set into object Returns "" as success, else error reason
		Dim temp As String

		On Error GoTo ErrHandler
		' AnyIntuitObject is interpreted by ItemElementName, so the two must be set together. This
		' one uses choice 1, and QBSetValRate uses choice 2.
		pObj.AnyIntuitObject = pDat
		pObj.ItemElementName = CType(1, Intuit.Ipp.Data.ItemChoiceType)
		QBSetValRatePC = True
		Exit Function
ErrHandler:
		CommonStubNew.Ern = Err.Number
		CommonStubNew.Erd = Err.Description
		CommonStubNew.Msg = "QuickBooks Set Val RatePC Err=" & CommonStubNew.Ern & " " & CommonStubNew.Erd
		' In testing mode the handler stops in the debugger and returns False without calling
		' DoErrorsNoReturn. The Resume after Return is never reached.
		If QBAPIV3Cl.MyTesting = True Then
			Stop
			Return False
			Resume
		End If
		pOutReason = CommonStubNew.Msg
		CommonStubNew.DoErrorsNoReturn(CommonStubNew.Msg, "CRITICAL" & vbTab & CommonStubNew.Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
		Return False
	End Function

	Public Function QBSetValRate(ByRef pObj As Intuit.Ipp.Data.SalesItemLineDetail, ByVal pDat As Object, Optional ByVal pBlanksOK As Boolean = False, Optional ByVal pAsString As Boolean = False, Optional ByVal pAmtFormat As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
		'this Sets value into PO for ID string
		' used to Set ref into PO from Item created or retrieved with known ID

		' dat is data to Set into object Returns "" as success, else error reason
		Dim temp As String

		On Error GoTo ErrHandler
		pObj.AnyIntuitObject = pDat ' the object which has the value Item Name
		pObj.ItemElementName = CType(2, Intuit.Ipp.Data.ItemChoiceType)
		QBSetValRate = True
		Exit Function
ErrHandler:
		CommonStubNew.Ern = Err.Number
		CommonStubNew.Erd = Err.Description
		CommonStubNew.Msg = "QuickBooks Set Val Rate Err=" & CommonStubNew.Ern & " " & CommonStubNew.Erd
		If QBAPIV3Cl.MyTesting = True Then
			Stop
			Return False
			Resume
		End If
		pOutReason = CommonStubNew.Msg
		CommonStubNew.DoErrorsNoReturn(CommonStubNew.Msg, "CRITICAL" & vbTab & CommonStubNew.Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
		Return False
	End Function

	Public Sub QBSetValRef(ByRef pObj As Object, ByVal pDat As String, Optional ByVal pBlanksOK As Boolean = False, Optional ByVal pAsString As Boolean = False, Optional ByVal pAmtFormat As Boolean = False, Optional ByRef pOutReason As String = "")
		'this Sets value into object for ID string
		' used to Set val into object obj, data dat (could be string, date, number, boolean ...)
		' example: Val of -3.0 can be in obj.Payment[] Or obj.Payment. Control index for multiples typically with a -1 indicating to Set a specific index
		' here: for ID type of data, may or may not need up to two values, based on type, display, and SubDisplay integer Index values.
		' used to Set ref into obj  from list created Or retrieved with known ID

		' dat is data to Set into object Returns "" as success, else error reason
		Dim temp As String
		Dim str As String
		Dim i As Integer

		On Error GoTo BadVal2
		' Under Option Compare Text, Nothing also equals "", so empty data always leaves pObj
		' unchanged.
		If pDat = "" Then ' nothing to do
			Exit Sub
		ElseIf Len(pDat) = 0 Then ' blank is ok?
			If pBlanksOK = False Then

				Exit Sub
			End If
		End If
		' From here to the GoTo BadVal line, errors are ignored. If GetMaxLength fails, i stays 0
		' and no truncation happens.
		On Error Resume Next
		i = pObj.GetMaxLength
		If i <> 0 Then
			CommonStubNew.Ern = Err.Number
			CommonStubNew.Erd = Err.Description
			If (CommonStubNew.Ern <> 0) Then
				i = pObj.GetMaxLength
				CommonStubNew.Ern = Err.Number
				CommonStubNew.Erd = Err.Description
				If (CommonStubNew.Ern <> 0) Then
					i = -3
				End If
			End If
		End If
		' Truncation applies only with a positive limit. With a limit of 31, a 40-character value
		' keeps its first 31 characters.
		If (Len(pDat) > i) Then
			If i > 0 Then
				CommonStubNew.Msg = "Length Exceeded Maximum - truncating " & pDat
				' If Not own definition of max int or str len
				CommonStubNew.fnDebug(CommonStubNew.Msg, 5, False, True, True, False, False)
				pDat = Left(pDat, i)
			End If
		End If

		temp = pDat
		' Val reads the leading number: "12.5" becomes "12.50", and "abc" becomes "0.00". The
		' formatted text is used only with pAsString.
		If pAmtFormat = True Then
			temp = Format(Val(pDat), CurrencyPurchaseFormat)
		End If
		On Error GoTo BadVal
		If pAsString = True Then
			pObj.SetAsString(temp)
		Else
			' rarely used
			pObj = pDat
		End If
		i = i
SetValRefExit:
		Exit Sub


BadVal:
		CommonStubNew.Ern = Err.Number
		CommonStubNew.Erd = Err.Description
		CommonStubNew.Msg = "Error - data (" & pDat & ") is not acceptable to " & CommonStubNew.AccntAp
		CommonStubNew.fnDebug(CommonStubNew.Msg, 5, False, True, True, False, False)
		pOutReason = CommonStubNew.Msg
		'UPGRADE_WARNING: Couldn't resolve default property of object InCntWorkingOn. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		CommonStubNew.DoErrorsNoReturn(CommonStubNew.Msg, "ERROR" & vbTab & CommonStubNew.InCntWorkingOn & vbTab & CommonStubNew.Msg, "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
		' Choosing Cancel at the prompt sets bStop, so the caller can halt the whole run.
		If CommonStubNew.RetB = MsgBoxResult.Cancel Then
			CommonStubNew.bStop = True
			CommonStubNew.formMainlblMsgText = "Operation Stopped (QSV2057)"
		End If
		If QBAPIV3Cl.MyTesting Then
			Stop
			Exit Sub
			Resume
		End If
		Resume SetValRefExit
' BadVal2 handles errors raised before the length check, such as comparing pDat.
BadVal2:
		CommonStubNew.Ern = Err.Number
		CommonStubNew.Erd = Err.Description
		CommonStubNew.Msg = "QuickBooks Set Val Ref err=" & CommonStubNew.Ern & " " & CommonStubNew.Erd
		If QBAPIV3Cl.MyTesting Then
			Stop
			Resume SetValRefExit
			Resume
		End If
		'UPGRADE_WARNING: Couldn't resolve default property of object pDat. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		CommonStubNew.Msg = CommonStubNew.Msg & " Data=" & pDat
		If Not (pObj Is Nothing) Then
		End If
		pOutReason = CommonStubNew.Msg
		'UPGRADE_WARNING: Couldn't resolve default property of object InCntWorkingOn. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		CommonStubNew.DoErrorsNoReturn(CommonStubNew.Msg, "ERROR" & vbTab & CommonStubNew.InCntWorkingOn & vbTab & CommonStubNew.Msg, "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
		If CommonStubNew.RetB = MsgBoxResult.Cancel Then
			CommonStubNew.bStop = True
			CommonStubNew.formMainlblMsgText = "Operation Stopped (QSV2057)"
		End If

		Resume SetValRefExit
	End Sub

End Class
