' Option Compare Text makes string = and <> comparisons here, such as the QBCountry check,
' case-insensitive. The code sets up the QuickBooks Online API and looks up payment methods,
' customer types and customers. QBAPIHouseKeeper resolves the OAuth credentials, builds the
' ServiceContext and DataService, and stores them in the shared theContext and TheDataService.
' Each query function builds its QueryService from that shared theContext, so the housekeeper must
' succeed before any query runs. Each query builds a QBO query string with values passed through
' EscapeQBOFld, caps it with MaxResults, reports failures through pOutReason instead of throwing,
' logs its exit through fnDebug, and returns a new list.
Option Compare Text

Imports DevDefined.OAuth.Framework
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports System.Configuration
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception

Partial Public Class QBAPIV3Cl

	' call before entering a each sub that process the API
	Public Shared Function QBAPIHouseKeeper(ByRef pOutRealmID As String, ByRef pOutAccessToken As String, ByRef pOutAccessTokenSecret As String, ByRef pOutConsumerKey As String, ByRef pOutConsumerSecret As String, ByRef pOutContext As ServiceContext, ByRef pOutDataService As DataService, Optional pDesktop As Boolean = False, Optional pProfile As IppRealmOAuthProfile = Nothing, Optional ByRef pOutReason As String = "") As Boolean
		' Every output is blanked first, so a failed path leaves no stale credentials behind.
		' Desktop callers must pass a profile that supplies the realm and access token; other
		' callers get these from GetMyRestProfile. The function returns True only when both the
		' context and the data service were built.
		Dim WhereWasI As Integer = 0
		Dim MsgBoxTxt As String = ""
		Dim RetVal As Boolean = False

		pOutReason = ""
		pOutRealmID = ""
		pOutAccessToken = ""
		pOutAccessTokenSecret = ""
		pOutConsumerKey = ""
		pOutConsumerSecret = ""
		pOutContext = Nothing
		pOutDataService = Nothing
		' The sandbox flag is copied on every call, so it follows IsSandbox at the time of the
		' latest housekeeping.
		CommonStubNew.isSandBoxGbl = IsSandbox

		' Any non-empty country other than US clears both tax-code defaults. For example, "CA"
		' clears them, while "" or "us" leaves them as they are.
		If QBCountry <> "US" AndAlso QBCountry <> "" Then
			TaxCodeTaxDefault = ""
			TaxCodeNonDefault = ""
		End If


		' A web app returns True straight away, with the context and data service outputs still
		' Nothing and the shared theContext unchanged.
		If ThisIsAWebApp Then
			Return True
		End If
		Try
			' The stored key and secret take priority. The consumerKey and consumerSecret app
			' settings are read only when the stored values are blank.
			pOutConsumerKey = TheConsumerKey
			pOutConsumerSecret = TheConsumerSecret
			If TheConsumerKey = "" Then
				If ConfigurationSettings.AppSettings("consumerKey") IsNot Nothing Then pOutConsumerKey = ConfigurationSettings.AppSettings("consumerKey").ToString ' we get the first
			End If
			If TheConsumerSecret = "" Then
				If ConfigurationSettings.AppSettings("consumerSecret") IsNot Nothing Then pOutConsumerSecret = ConfigurationSettings.AppSettings("consumerSecret").ToString
			End If

			If pDesktop Then
				If pProfile Is Nothing Then
					pOutReason = "Profile is nothing"
					' Exit Function returns the default False here and skips the exit log at the
					' end.
					Exit Function
				End If
				Dim qboValidator As New OAuth2RequestValidator(pProfile.accessToken)
				' The realm and token both come from the profile. The DataService created here is
				' replaced by the one built after the minor version is set.
				pOutContext = New ServiceContext(pProfile.realmId, IntuitServicesType.QBO, qboValidator)

				pOutRealmID = pProfile.realmId
				pOutDataService = New DataService(pOutContext)
			Else
				' GetMyRestProfile is read once for each value. Only the access token goes into
				' the OAuth2 validator; the token secret is just passed back to the caller.
				pOutRealmID = GetMyRestProfile().RealmId
				pOutAccessToken = GetMyRestProfile().OAuthAccessToken
				pOutAccessTokenSecret = GetMyRestProfile().OAuthAccessTokenSecret
				WhereWasI = 1
				Dim qboValidator As New OAuth2RequestValidator(pOutAccessToken)
				WhereWasI = 1
				pOutContext = New ServiceContext(pOutAccessToken, pOutRealmID, IntuitServicesType.QBO, qboValidator)
			End If

			If MinorVersion <> "" OrElse Val(MinorVersion) <= 70 Then
				' The QBO minor version is placed on the context before the final DataService is
				' created from it.
				pOutContext.IppConfiguration.MinorVersion.Qbo = "70"    ' [[ 2024-02-20 Bכ¬¼ ]] ' was 41
			End If
			WhereWasI = 1
			pOutDataService = New DataService(pOutContext)
			' The query functions read these shared copies, not their own parameters.
			theContext = pOutContext
			TheDataService = pOutDataService
			RetVal = True
		Catch ex As Exception
			Dim Stack As String
			pOutReason = ex.Message
			pOutReason = "QB API House Keeper Err=" & Err.Number & " " & ex.Message
			If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
			Stack = Right(ex.StackTrace, 10)
			If MyTesting Then Stop
		End Try
		' The logged minor version is read back from the context and stays blank when no context
		' was built.
		Dim TheMinorVersion As String = ""
		If pOutContext IsNot Nothing Then TheMinorVersion = pOutContext.IppConfiguration.MinorVersion.Qbo
		fnDebug("QB API House Keeper Exit " & RetVal & " " & pOutReason & " MinorVersion=" & TheMinorVersion, 5, False, True, True, False, False)
		Return RetVal
	End Function

	Public Shared Function QBAPIPaymentMethodQuerySub(ByVal pName As String, Optional pContext As ServiceContext = Nothing, Optional pId As String = Nothing, Optional ByRef pOutReason As String = "") As List(Of PaymentMethod)
		' A blank name returns every payment method, even when pId is given. An Id lookup happens
		' only when a name is also passed; otherwise the name must match exactly and at most one
		' row comes back.
		Dim ThepId As String = pId
		Dim Sql As String = Nothing
		Dim MyResultSize As String = Nothing
		Dim retl As New List(Of PaymentMethod)
		Dim AService As New QueryService(Of PaymentMethod)(theContext)
		Dim Retv = Nothing
		Dim RetvC = Nothing
		Dim QBOGetLimit As String = QBAPIV3Cl.QBOGetLimit
		pOutReason = ""
		Try
			If pName = "" Then
				Sql = "SELECT * FROM PaymentMethod "
			ElseIf pId <> "" Then
				Sql = "SELECT * FROM PaymentMethod WHERE Id = '" & EscapeQBOFld(pId) & "' MaxResults 1"
			Else
				Sql = "SELECT * FROM PaymentMethod WHERE Name = '" & EscapeQBOFld(pName) & "' MaxResults 1" ' was like  
			End If
		Catch ex As Exception
			pOutReason = "abapi PaymentMethod query failed " & ex.Message
			GoTo CleanUp
		End Try
		' The cap is added only when no MaxResults is present, which in practice means the
		' unfiltered query. With a limit of "500", that query ends in "MaxResults 500".
		If QBOGetLimit <> "" AndAlso Not Sql.Contains("MaxResults") Then Sql &= " MaxResults " & QBOGetLimit

		Try
			' Every returned row is kept, so the unfiltered query returns all methods.
			Dim qryResult = AService.ExecuteIdsQuery(Sql)
			If qryResult IsNot Nothing AndAlso qryResult.Count > 0 Then
				retl.AddRange(qryResult)
			Else
				' An empty result is not treated as an error, but it leaves a not-found reason and
				' an empty list.
				pOutReason = "Payment Method not found " & pName
			End If
		Catch ex As Exception
			pOutReason = "abapi Payment Method query failed " & ex.Message & " SQL=" & Sql
			If MyTesting Then Stop
		End Try
CleanUp:
		' This also runs after the jump from a failed query build, so every exit is logged.
		MyResultSize = "No Payment Method"
		If retl IsNot Nothing Then MyResultSize = " cnt=" & retl.Count
		fnDebug("AB API Payment Method Query Exit " & MyResultSize & pOutReason, 5, False, True, True, False, False)
		Return retl
	End Function

	Public Shared Function QBAPICustomerTypeQuerySub(Optional pName As String = "", Optional pId As String = "", Optional pActive As Boolean = True, Optional ByRef pOutReason As String = "") As List(Of CustomerType)
		Dim WhereWasI As Integer = Nothing
		Dim Sql As String = Nothing
		Dim retl As New List(Of CustomerType)
		Dim ThepId As String = pId
		Dim MyResultSize As String = Nothing
		Dim AService As New QueryService(Of CustomerType)(theContext)
		Dim Retv = Nothing
		Dim RetvC = Nothing
		Dim QBOGetLimit As String = QBAPIV3Cl.QBOGetLimit
		pOutReason = ""
		' An Id takes priority over a name, and blank values for both list every customer type.
		If pName = "" AndAlso pId = "" Then
			Sql = "SELECT * FROM CustomerType "
		ElseIf pId <> "" Then
			Sql = "SELECT * FROM CustomerType WHERE Id = '" & EscapeQBOFld(pId) & "' MaxResults 1"
		ElseIf pName <> "" Then
			Sql = "SELECT * FROM CustomerType WHERE Name = '" & EscapeQBOFld(pName) & "' MaxResults 1"
		Else
			WhereWasI = WhereWasI
		End If
		If QBOGetLimit <> "" AndAlso Not Sql.Contains("MaxResults") Then Sql &= " MaxResults " & QBOGetLimit

		Dim qresult = Nothing
		Try
			Try
				' IdsException is handled here and jumps straight to CleanUp; any other exception
				' falls to the outer handler.
				qresult = AService.ExecuteIdsQuery(Sql)
			Catch exIds As IdsException
				pOutReason = "AB API Customer Query sub err=" & exIds.Message.ToString & " sql=" & Sql & " "
				If exIds.InnerException IsNot Nothing Then pOutReason &= exIds.InnerException.Message
				GoTo CleanUp ' must be a not found return nothing fail test
			End Try

			' Unlike the payment method query, an empty result leaves pOutReason blank, so a blank
			' reason with an empty list means "not found" rather than "failed".
			If qresult IsNot Nothing AndAlso qresult.count > 0 Then
				retl.AddRange(qresult)
			Else ' no errors  not not there
				GoTo CleanUp ' wont happen
			End If
		Catch ex As Exception
			pOutReason = "abapi Customer Type query failed " & ex.Message & " SQL=" & Sql
			If MyTesting Then Stop
		End Try
CleanUp:
		MyResultSize = "No Customer Type"
		If retl IsNot Nothing Then MyResultSize = " cnt=" & retl.Count
		fnDebug("AB API Customer Type Query Exit " & MyResultSize & pOutReason, 5, False, True, True, False, False)
		Return retl
	End Function

	Public Shared Function QBAPICustomerQuerySub(ByVal pName As String, Optional pId As String = Nothing, Optional ByRef pOutRet As Customer = Nothing, Optional ByRef pOutId As String = "", Optional ByRef pOutSyncToken As String = "", Optional pEmail As String = "", Optional ByRef pOutCnt As Integer = Nothing, Optional pDateTimeCreateFrom As Date = Nothing, Optional pDateTimeLastFrom As Date = Nothing, Optional pDoStartingWith As Boolean = False, Optional ByRef pOutIsProject As Boolean = False, Optional pDateTimeCreateTo As Date = Nothing, Optional ByRef pOutReason As String = "") As List(Of Customer)
		Dim QBOGetLimit As String = QBAPIV3Cl.QBOGetLimit
		Dim WhereWasI As Integer = Nothing
		Dim Sql As String = Nothing
		Dim ThepId As String = pId
		Dim MyResultSize As String = Nothing
		Dim retl As New List(Of Customer)
		Dim Top As String = QBOGetLimit
		Dim Where As String = " WHERE "
		Dim SubLookFor As String = ""
		pOutRet = Nothing
		pOutId = ""
		pOutSyncToken = ""
		pOutCnt = Nothing
		Dim Retv = Nothing
		Dim RetvC = Nothing
		' The e-mail is ignored here, so an e-mail-only search also counts as all customers and
		' gets paged.
		Dim bAllCustomers As Boolean = pName = "" AndAlso pId = "" ' QBGetLimit = ""
		pOutIsProject = False
		Try
			Dim qryService As QueryService(Of Customer)
			Dim pageNum As Integer
			Dim ReturnPageSize As Integer

			fnDebug("QB API Customer Query Sub Enter Name=" & pName & " Id=" & pId & " eMail=" & pEmail, 5, False, True, True, False, False)
			Dim CheckUL As Boolean = False 'true to Check Upper limit on records retrieved
			Dim UpperLimit As Integer = 500 ' will be exceed this unless bounds suppression is turned off
			Dim LowerLimit As Integer = 100
			Dim LowerPct As Integer = -33
			Dim LowChk As Boolean = False
			Dim Supress As Boolean = False
			CheckCustomerBounds(CheckUL, UpperLimit, LowerLimit, LowerPct, LowChk, Supress, SubLookFor) 'false to turn off Upper bounds checking

			qryService = New QueryService(Of Customer)(theContext)
			pOutReason = ""
			' In a web app, an unfiltered request returns the empty list before any query is sent.
			If pName = "" AndAlso pId = "" AndAlso pEmail = "" Then
				Sql = "SELECT * FROM Customer  "
				Top = QBOGetLimit 'was 100
				If ThisIsAWebApp Then
					Return retl
				End If

			ElseIf pId <> "" Then
				' An Id outranks both e-mail and name, and the Id query asks for one row.
				Sql = "SELECT * FROM Customer WHERE Id = '" & EscapeQBOFld(pId) & "' "
				Top = "1"
			ElseIf pEmail <> "" Then
				' The e-mail must match exactly, and a name, when given, narrows the search
				' further. Where becomes " AND " so any date filters are appended to this
				' condition.
				Sql = "SELECT * FROM Customer WHERE PrimaryEmailAddr = '" & EscapeQBOFld(pEmail) & "' "
				If pName <> "" Then
					If pDoStartingWith Then
						Sql &= " AND DisplayName LIKE '" & EscapeQBOFld(pName) & "%' " 'was pName & "% "
					Else
						Sql &= " AND DisplayName = '" & EscapeQBOFld(pName) & "' " 'was pName & "% "
					End If
				End If
				Top = "10"
				Where = " AND "
			ElseIf pName <> "" Then
				Dim Opp As String = " = "
				Top = "1"
				' Spaces around the separator are removed, so "Parent : Child" becomes
				' "Parent:Child" and matches FullyQualifiedName.
				pName = pName.Replace(": ", ":").Replace(" :", ":")
				' A semicolon acts as a wildcard. For example, "Smith;Co" becomes "Smith%Co" and
				' is searched with LIKE under the general limit.
				If pName.Contains(";") Then
					SubLookFor = pName.ToUpper
					pName = pName.Replace(";", "%")
					Top = QBOGetLimit
					Opp = " LIKE "
				End If
				' Names containing a colon are matched against FullyQualifiedName, using = or LIKE
				' as set above; other names are matched against DisplayName.
				If pName.Contains(":") Then
					Sql = "SELECT * FROM Customer WHERE FullyQualifiedName " & Opp & "'" & EscapeQBOFld(pName) & "' "
				ElseIf pName.Contains("%") Then
					Sql = "SELECT * FROM Customer WHERE DisplayName LIKE '" & EscapeQBOFld(pName) & "' "
					Top = QBOGetLimit
				Else
					If pDoStartingWith Then
						Sql = "SELECT * FROM Customer WHERE DisplayName LIKE '" & EscapeQBOFld(pName) & "%' "
					Else
						Sql = "SELECT * FROM Customer WHERE DisplayName = '" & EscapeQBOFld(pName) & "' "
					End If


				End If

			End If
			' Date filters apply only when neither an Id nor a name was given. For Date, Nothing
			' is the minimum value, so "> Nothing" means the caller supplied a date; it is sent
			' without a time zone.
			If pId = "" AndAlso pName = "" Then
				If pDateTimeCreateFrom > Nothing Then
					Sql &= Where & " Metadata.createTime >='" & pDateTimeCreateFrom.ToString("yyyy-MM-ddTHH:mm:ss") & "' "
					Where = " AND "
				End If
				If pDateTimeLastFrom > Nothing Then
					Sql &= Where & " Metadata.LastUpdatedTime >= '" & pDateTimeLastFrom.ToString("yyyy-MM-ddTHH:mm:ss") & "' "
					Where = " AND "
				End If
				If pDateTimeCreateTo > Nothing Then
					Sql &= Where & " Metadata.createTime <='" & pDateTimeCreateTo.ToString("yyyy-MM-ddTHH:mm:ss") & "' "
					Where = " AND "
				End If
			End If
			' A prefix search would otherwise stop at a single row, so it is widened to 999.
			If pDoStartingWith AndAlso Top = "1" Then Top = "999"
			If Top <> "" Then
				' Only all-customer searches get a STARTPOSITION placeholder. Without a limit, no
				' MaxResults is added and the loop runs once.
				If bAllCustomers Then Sql &= " STARTPOSITION %start% "
				Sql &= " MaxResults " & Top & " "
			End If
			ReturnPageSize = Val(Top)
			pageNum = 0
			Do
				' The start position is pageNum times the page size plus one; with Top "1000" the third
				' pass asks from 2001. An e-mail-only search pages in steps of 10.
				Dim getSQL As String = Sql.Replace("%start%", Format(pageNum * ReturnPageSize + 1, "0"))

				Try
					Retv = qryService.ExecuteIdsQuery(getSQL)
				Catch exIds As IdsException
					pOutReason = "AB API Customer Query sub err=" & exIds.Message.ToString & " sql=" & getSQL & " "
					If exIds.InnerException IsNot Nothing Then pOutReason &= exIds.InnerException.Message
					GoTo CleanUp ' must be a not found return winning fail test
				End Try
				' Paging ends only when a page comes back empty, so a paged search always finishes
				' with one query that returns nothing.
				If Retv IsNot Nothing AndAlso Retv.count > 0 Then
					retl.AddRange(Retv)

				Else ' no errors  not not there
					Exit Do

				End If
				' Queries without the placeholder run exactly once.
				If Not Sql.Contains("%start%") Then
					Exit Do
				End If
				pageNum += 1
			Loop While pageNum <= 99999

			' The single-value outputs describe the first customer returned.
			If Not aIsNothingOrEmpty(retl, "") Then
				pOutId = retl(0).Id
				pOutSyncToken = retl(0).SyncToken
				pOutCnt = retl.Count
				pOutIsProject = retl(0).IsProject
			End If

		Catch exGen As Exception
			' In testing, the stack trace is added to the reason before it is reported as a
			' critical error row.
			pOutReason = "QBAPI Customer Query Sub Err=" & Err.Number & " " & exGen.Message
			If exGen.InnerException IsNot Nothing Then pOutReason &= " " & exGen.InnerException.Message
			If MyTesting AndAlso exGen.StackTrace IsNot Nothing Then pOutReason &= " " & exGen.StackTrace.ToString ' For future use may want to add this under a user define option that allows the users to see more than the normal user
			If MyTesting Then Stop

			DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)

		End Try
CleanUp:
		' When an IdsException hits partway through paging, the earlier pages are kept and pOutRet
		' is set. pOutId, pOutSyncToken and pOutCnt stay blank in that case.
		MyResultSize = "None "
		If Not aIsNothingOrEmpty(retl, "") Then
			MyResultSize = " cnt=" & retl.Count
			pOutRet = retl(0)
		End If
		fnDebug("AB API CUstomer Query Sub Exit " & MyResultSize & " " & pOutReason & " OutID=" & pOutId, 5, False, True, True, False, False)
		Return retl
	End Function

End Class
