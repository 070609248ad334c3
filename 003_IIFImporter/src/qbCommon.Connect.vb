Imports BRIRORO

Partial Module qbCommon

    ''' <summary>
    ''' Opens the online company chosen for this run: the profile choice (manageProfile) picks the
    ''' company among the connected ones, fresh tokens are taken for it (RefreshTokens, which also
    ''' builds the service context for this module, QBAPIV3Cl and aQBCom), and the company is marked
    ''' open. pNewCompany takes the company the connect screen has just chosen, else the one signed
    ''' in through the browser; pAskCompany (without it) lets the user pick when several are
    ''' connected; pForce opens again when one is open already; pReport shows a failure to the user. Returns True when the company is open.
    ''' </summary>
    Public Function QBOpenIt(Optional ByVal pNewCompany As Boolean = False, Optional ByVal pAskCompany As Boolean = False,
                             Optional ByVal pForce As Boolean = False, Optional ByVal pReport As Boolean = False,
                             Optional ByRef pOutReason As String = "") As Boolean
        Dim Realm As String = ""
        pOutReason = ""
        Try
            fnDebug("QB Open It Entered New=" & pNewCompany & " Ask=" & pAskCompany & " Force=" & pForce & " Opened=" & QBOpened & " Selected=" & QBCompanySelectedFromForm & " Browser=" & BrowserCompanyName, 5, False, True, True, False, "")
            If QBOpened AndAlso Not pForce Then
                QBOpenIt = True
                GoTo ExitFunction
            End If
            If QBOpened Then QBClose(False, "", "")

            ' A new company is the one the connect screen has just chosen, else the browser's.
            If pNewCompany AndAlso QBCompanySelectedFromForm = "" AndAlso BrowserCompanyName <> "" Then
                QBCompanySelectedFromForm = BrowserCompanyName
            ElseIf pAskCompany AndAlso Not pNewCompany Then
                QBCompanySelectedFromForm = ""
            End If

            If Not manageProfile(pOutReason) OrElse _ippRealmOAuthProfile Is Nothing OrElse _ippRealmOAuthProfile.realmId = "" Then
                pOutReason = "No connected company chosen " & pOutReason
                GoTo ExitFunction
            End If
            Realm = _ippRealmOAuthProfile.realmId

            If Not RefreshTokens(pOutReason) Then GoTo ExitFunction

            If Oauth2Profiles IsNot Nothing Then
                For Each pf As Oauth2Profile In Oauth2Profiles
                    If pf.Realmid = Realm Then QBCompanyName = pf.CompanyName : Exit For
                Next
            End If
            If QBCompanyName = "" Then QBCompanyName = QBCompanySelectedFromForm
            QBRealmID = Realm
            QBAPIV3Cl.QBCompanyName = QBCompanyName
            aQBCom.QBCompanyName = QBCompanyName

            ' The connection is made here, so the library is marked open and its QBOpen only takes
            ' over the context and service; the company's preferences, which the jobs read, are
            ' taken once per connection here.
            aQBCom.QBOpened = True
            If Not aQBCom.QBOpen("", False, True, "", False, True, "XML", pOutReason) OrElse Not aQBCom.GetQBPreferences(pOutReason) Then
                aQBCom.QBOpened = False
                GoTo ExitFunction
            End If

            QBOpened = True
            QBOpenIt = True
            WriteLog("INFO" & vbTab & vbTab & vbTab & AccntAP & " company " & QBCompanyName & " connected", False)
        Catch ex As Exception
            pOutReason = "QB Open It Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            If MyTesting Then Stop
        End Try
ExitFunction:
        If Not QBOpenIt AndAlso pReport Then
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End If
        fnDebug("QB Open It Exit " & QBOpenIt & " " & pOutReason & " Comp=" & QBCompanyName & " Realm=" & Realm, 5, False, True, True, False, "")
    End Function

    ''' <summary>
    ''' Removes a company, once the sign-in service has let go of it (DisconnectService, called first
    ''' by frmQBCompanyWhich's Remove), from the user's list: its profile (the realm pRealmID, "*"
    ''' meaning the realm of pCompanyName), saved profile file and entry in cboCompanyCurr. pOutCnt
    ''' counts the profiles removed. pAppNo is the program's number at the service.
    ''' </summary>
    Public Function MemberShipDeleteTokens(ByVal pEmail As String, ByVal pRealmID As String, ByVal pCompanyName As String,
                                           Optional ByVal pAppNo As Short = 1, Optional ByRef pOutCnt As Integer = 0,
                                           Optional ByRef pOutReason As String = "") As Boolean
        Dim ProfileFFn As String
        pOutReason = ""
        pOutCnt = 0
        Try
            If pRealmID = "*" OrElse pRealmID = "" Then
                pRealmID = ""
                If Oauth2Profiles IsNot Nothing Then
                    For Each pf As Oauth2Profile In Oauth2Profiles
                        If UCase(pf.CompanyName) = UCase(pCompanyName) Then pRealmID = pf.Realmid : Exit For
                    Next
                End If
            End If
            If Oauth2Profiles IsNot Nothing Then
                pOutCnt = Oauth2Profiles.RemoveAll(Function(pf) UCase(pf.CompanyName) = UCase(pCompanyName) OrElse (pRealmID <> "" AndAlso pf.Realmid = pRealmID))
            End If
            ProfileFFn = ProdPath & MakeCleanFileName(pCompanyName, "\/:*?""<>|", "_") & "_" & OAuthProfileFn
            If My.Computer.FileSystem.FileExists(ProfileFFn) Then My.Computer.FileSystem.DeleteFile(ProfileFFn)
            If FormMain.cboCompanyCurr.Items.Contains(pCompanyName) Then FormMain.cboCompanyCurr.Items.Remove(pCompanyName)
            WriteLog("INFO" & vbTab & vbTab & vbTab & "Company " & pCompanyName & " removed for " & pEmail, False)
            MemberShipDeleteTokens = True
        Catch ex As Exception
            pOutReason = "MemberShip Delete Tokens Err=" & Err.Number & " " & ex.Message
            If MyTesting Then Stop
        End Try
ExitFunction:
        fnDebug("MemberShip Delete Tokens Exit " & MemberShipDeleteTokens & " " & pCompanyName & " Cnt=" & pOutCnt & " " & pOutReason, 5, False, True, True, False, "")
    End Function

End Module
