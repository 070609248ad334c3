' Exports QuickBooks Online classes and payment methods to a delimited file, one row per record.
' Each function sets module-level state (DoingTrns, FldPtr, HdrUserFldNamesAR, HdrFlds) and then
' queries the records. It fills the shared Flds array with Copy2Fld, joins each row into a list,
' and hands the list to WriteFile. The shared bStop flag is checked before the query and before
' each record, so a stop request ends the export early. Every exit passes through the GetOut
' label, which logs the row count and returns the Boolean result.
Imports System.IO
Imports System.Runtime.InteropServices
Imports BRIRORO.QBAPIV3Cl
Imports IIFImporter.ErrLogHandling
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports BRIRORO
Partial Module DoQueriesM
	''' <summary>
	''' Returns True only when WriteFile succeeds. A stop request, an empty query or an exception
	''' leaves the result False.
	''' </summary>
	Public Function DoQueryClasses(Optional ByVal pDLM As String = ",", Optional ByVal pFromCreateDateTime As Date = #12:00:00 AM#, Optional ByVal pFromModDate As Date = #12:00:00 AM#, Optional ByVal pDoStartingWith As String = "", Optional ByVal pReasonDlm As String = "|", Optional ByRef pOutReason As String = "") As Object
		Dim retc As Boolean
		Dim i As Integer = 0
		Dim xx As Integer
		Dim recid As String
		Dim f2 As String
		Dim mValue As String = Nothing
		Dim outs As New List(Of String)

		Try
			' Resets the shared export state, because Copy2Fld and the header handling read it
			' across calls.
			DoingTrns = "Class"
			FldPtr = 0
			HdrUserFldNamesAR = Nothing

			CommonM.fnDebug("Do Query Cust Entered DLM=" & pDLM & " " & pFromCreateDateTime & "/" & pFromModDate & "/" & pDoStartingWith, 5, False, True, True, False, "")

			If bStop = True Then
				LabelUpdate(DoingTrns & " Export Stopped", Nothing, True, False, 5)
				GoTo GetOut
			End If
			LabelUpdate(DoingTrns & " Export Started - query " & AccntAP, Nothing, True, False, 5)

			' Passes empty and Nothing filter arguments. pOutReason is passed ByRef so the query
			' can report why it returned nothing.
			Dim lst As List(Of Intuit.Ipp.Data.Class) = QBAPIClassQuerySub("", Nothing, Nothing, "", Nothing, Nothing, Nothing, False, pOutReason)
			' A Nothing list and an empty list are handled alike: the query's own reason is kept
			' after the prefix.
			If lst Is Nothing OrElse lst.Count = 0 Then
				pOutReason = "No Classes returned " & pOutReason
				GoTo GetOut
			End If

			' ReDim with an upper bound of 500 gives 501 header slots, indices 0 to 500. Here it
			' runs only once the query has returned rows.
			ReDim HdrFlds(500)

			LabelUpdate("Process " & DoingTrns & " from " & AccntAP, Nothing, True, False, 5)
			'Get the response
			For Each ClassRet In lst

				If bStop = True Then
					LabelUpdate(DoingTrns & " Export Stopped", Nothing, True, False, 5)
					GoTo GetOut
				End If

				xx = xx + 1
				If xx = 11 Then
					i = i
				End If

				' Each row starts with an ExportType column holding DoingTrns. This call differs
				' from the field calls in its seventh argument.
				Copy2Fld(DoingTrns, "ExportType", -3, Nothing, "", True, True, False, mValue)

				'id
				recid = "ID" : f2 = ClassRet.Id
				Copy2Fld(f2, recid, -3, Nothing, "", True, False, False, mValue)
				' With the default "|" delimiter, each record appends four Copy2Fld results, each
				' followed by "|". Two classes therefore add eight segments to pOutReason.
				pOutReason = pOutReason & mValue & pReasonDlm

				recid = "Active" : f2 = ClassRet.Active
				Copy2Fld(f2, recid, -3, Nothing, "", True, False, False, mValue)
				pOutReason = pOutReason & mValue & pReasonDlm

				recid = "FullyQualifiedName" : f2 = ClassRet.FullyQualifiedName
				Copy2Fld(f2, recid, -3, Nothing, "", True, False, False, mValue)
				pOutReason = pOutReason & mValue & pReasonDlm

				recid = "Name" : f2 = ClassRet.Name
				Copy2Fld(f2, recid, -3, Nothing, "", True, False, False, mValue)
				pOutReason = pOutReason & mValue & pReasonDlm

				' Joins the current Flds contents with pDLM into one output line.
				outs.Add(Join(Flds, pDLM))

			Next

			'write out the file
			retc = WriteFile(outs, ",", False, pOutReason)

		Catch EX As Exception
			' Saves the error number and message in the module's error fields. The reason also
			' includes any inner exception message.
			Ern = Err.Number : Erd = EX.Message
			pOutReason = "Do Query Cust Err=" & Err.Number & " " & EX.Message
			If EX.InnerException IsNot Nothing Then pOutReason &= " " & EX.InnerException.Message

			Right(EX.StackTrace, 10)
			' Breaks into the debugger only when MyTesting is set.
			If MyTesting = True Then Stop
			DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

		End Try

' Reached by a stop request, an empty result, or normal completion. An exception also falls
' through to here with retc still False.
GetOut:
		Dim strCount As String = "None"
		If outs IsNot Nothing Then strCount = outs.Count
		CommonM.fnDebug("Do Query Cust Exit " & retc & " " & pOutReason & " Count=" & strCount, 5, False, True, True, False, "")
		Return retc
	End Function

	''' <summary>
	''' Has the same flow as DoQueryClasses. Here HdrFlds is resized before the query, and FldPtr is
	''' reset for every record.
	''' </summary>
	Public Function DoQueryPaymentmethods(Optional ByVal pDLM As String = ",", Optional ByVal pFromCreateDateTime As Date = #12:00:00 AM#, Optional ByVal pFromModDate As Date = #12:00:00 AM#, Optional ByVal pDoStartingWith As String = "", Optional ByVal pReasonDlm As String = "|", Optional ByRef pOutReason As String = "") As Object
		Dim retc As Boolean
		Dim i As Integer = 0
		Dim xx As Integer
		Dim recid As String
		Dim f2 As String
		Dim mValue As String = Nothing
		Dim outs As New List(Of String)

		Try
			DoingTrns = "PaymentMethod"
			HdrUserFldNamesAR = Nothing
			FldPtr = 0
			ReDim HdrFlds(500)

			CommonM.fnDebug("Do Query Payment Method Entered DLM=" & pDLM & " " & pFromCreateDateTime & "/" & pFromModDate & "/" & pDoStartingWith, 5, False, True, True, False, "")

			If bStop = True Then
				LabelUpdate(DoingTrns & " Export Stopped", Nothing, True, False, 5)
				GoTo GetOut
			End If
			LabelUpdate(DoingTrns & " Export Started - query " & AccntAP, Nothing, True, False, 5)

			' Takes fewer filter arguments than the class query.
			Dim lst As List(Of Intuit.Ipp.Data.PaymentMethod) = QBAPIPaymentMethodQuerySub("", Nothing, Nothing, pOutReason)
			If lst Is Nothing OrElse lst.Count = 0 Then
				pOutReason = "No Paymentmethods returned " & pOutReason
				GoTo GetOut
			End If

			LabelUpdate("Process " & DoingTrns & " from " & AccntAP, Nothing, True, False, 5)
			For Each PaymentMethodRet In lst
				' Resetting FldPtr per record makes each row begin filling at the first field.
				FldPtr = 0

				If bStop = True Then
					LabelUpdate(DoingTrns & " Export Stopped", Nothing, True, False, 5)
					GoTo GetOut
				End If

				xx = xx + 1
				If xx = 11 Then
					i = i
				End If

				Copy2Fld(DoingTrns, "ExportType", -3, Nothing, "", True, True, False, mValue)

				'id
				recid = "ID" : f2 = PaymentMethodRet.Id
				Copy2Fld(f2, recid, -3, Nothing, "", True, False, False, mValue)
				pOutReason &= mValue & pReasonDlm

				recid = "Active" : f2 = PaymentMethodRet.Active
				Copy2Fld(f2, recid, -3, Nothing, "", True, False, False, mValue)
				pOutReason &= mValue & pReasonDlm

				recid = "Name" : f2 = PaymentMethodRet.Name
				Copy2Fld(f2, recid, -3, Nothing, "", True, False, False, mValue)
				pOutReason &= mValue & pReasonDlm

				recid = "Type" : f2 = PaymentMethodRet.Type
				Copy2Fld(f2, recid, -3, Nothing, "", True, False, False, mValue)
				pOutReason &= mValue & pReasonDlm

				' The row holds ExportType, ID, Active, Name and Type, in that order.
				outs.Add(Join(Flds, pDLM))
			Next

			'write out the file
			retc = WriteFile(outs, ",", False, pOutReason)

		Catch EX As Exception
			Ern = Err.Number : Erd = EX.Message
			pOutReason = "Do Query Payment Method Err=" & Err.Number & " " & EX.Message
			If EX.InnerException IsNot Nothing Then pOutReason &= " " & EX.InnerException.Message

			Right(EX.StackTrace, 10)
			If MyTesting = True Then Stop
			DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

		End Try

' The exit log shows the Boolean result, the accumulated reason and the number of rows built.
GetOut:
		Dim strCount As String = "None"
		If outs IsNot Nothing Then strCount = outs.Count
		CommonM.fnDebug("Do Query Payment Method Exit " & retc & " " & pOutReason & " Count=" & strCount, 5, False, True, True, False, "")
		Return retc
	End Function


End Module
