Imports RestSharp
Imports DevDefined.OAuth.Framework
Imports DevDefined.OAuth.Consumer
Imports System.IO
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.QueryFilter

''' <summary>
''' Connects the importer to QuickBooks Online through a remote OAuth2 service. It keeps the user's
''' email list in an encrypted local file, fetches that user's connected company profiles from the
''' service, and unpacks the chosen profile into the shared _ippRealmOAuthProfile token record.
''' ReadUser loads Oauth2user, CallService fills Oauth2Profiles for that user, manageProfile picks
''' one profile by realm ID, company name or a form choice, and UnMakeSData unpacks its tokens.
''' TestIfRefreshRequired then checks token age or probes with a query, and RefreshTokens calls the
''' service again and hands the new context and data service to the other client objects, so all
''' state lives in module fields and these calls depend on that order.
''' </summary>
Module qbCommonOAuth2
    Public Const QBONameRealmSep As String = "___"
    ''' <summary>
    ''' Set by ReadUser: True whenever the user file existed, even if decrypting it failed
    ''' afterwards.
    ''' </summary>
    Public UserFnWasFnd As Boolean
    ''' <summary>
    ''' Rebuilt from the current access token by TestIfRefreshRequired and RefreshTokens before each
    ''' new ServiceContext is created.
    ''' </summary>
    Public oauthValidator As OAuth2RequestValidator
    Public BrowserCompanyName As String
    Public BrowserRealmID As String
    Public BrowserEmail As String
    Public Oauth2user As String
    ''' <summary>
    ''' Every email held in the user file, split on OAuth2UserSepCon; Deleteuser removes entries
    ''' from it and SaveUser writes it back.
    ''' </summary>
    Public Oauth2userLO As List(Of String)
    ''' <summary>
    ''' Profiles deserialized from the service's JSON reply; set to Nothing when the service reports
    ''' an error, so readers must allow for Nothing.
    ''' </summary>
    Public Oauth2Profiles As List(Of Oauth2Profile)
    ''' <summary>
    ''' Appended after the user list before SaveUser encrypts it; ReadUser splits the decrypted text
    ''' on "~" and compares fields 1 and 2 with SystemCPUID and SystemDiskIDPF, so this text must
    ''' keep that layout.
    ''' </summary>
    Public SecurityData As String
    Public QBRealmID As String = ""
    ''' <summary>
    ''' File name only: SaveUser and Deleteuser join it to ProdPath, while ReadUser joins it to
    ''' UserQBODatPath, which matches only when that path is blank or equal to ProdPath.
    ''' </summary>
    Public UserFn As String = "IIFImporterUser.dat"
    ''' <summary>
    ''' Holds the base address only; the getter below appends the login path segment, and the setter
    ''' stores whatever it is given as the new base.
    ''' </summary>
    Private _OAuth2URL As String = "https://www.lorvetor.net/"
    ''' <summary>
    ''' Three tab characters that separate emails in the saved user list.
    ''' </summary>
    Public OAuth2UserSepCon As String = vbTab & vbTab & vbTab
    ''' <summary>
    ''' The getter returns the base plus "oauth2logintest/" when MyTestingOAuth2Login or isSandBox
    ''' is set, otherwise the base plus "oauth2login/". Setting and then reading therefore does not
    ''' round-trip: CallService sets a host read from the server and reads back that host plus the
    ''' segment.
    ''' </summary>
    Public Property OAuth2URL As String
        Get
            Dim useUrl As String = ""
            Dim isTest As Boolean
            Dim baseUrl As String = _OAuth2URL
            If MyTestingOAuth2Login Then
                isTest = True
            ElseIf isSandBox Then
                isTest = True
            End If
            If isTest Then
                useUrl = baseUrl & "oauth2logintest/"
            Else
                useUrl = baseUrl & "oauth2login/"
            End If
            Return useUrl
        End Get
        Set(value As String)
            _OAuth2URL = value
        End Set
    End Property
    ''' <summary>
    ''' Asks the service to drop a connection for an email, identified by realm ID or else by
    ''' company name. A blank email falls back to Oauth2user and a blank realm to the current
    ''' profile's realm. Returns True only when the reply body is exactly "true", ignoring case;
    ''' pOutReason holds the failure text otherwise.
    ''' </summary>
    Public Function DisconnectService(Optional ByVal pEmail As String = "", Optional ByVal pRealmID As String = "", Optional ByVal pCompanyName As String = "", Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = ""
        Try
            Dim strError As String = "Disconnect Service Entered user=" & Oauth2user & " Email=" & pEmail & " Realm=" & pRealmID
            fnDebug(strError, 5, False, True, True, False, "")
            If pEmail = "" Then pEmail = Oauth2user
            ' When no profile has been unpacked yet, this line throws and the Catch records the
            ' message as the reason.
            If pRealmID = "" Then pRealmID = _ippRealmOAuthProfile.realmId
            If pEmail IsNot Nothing AndAlso pEmail <> "" Then
                Dim restClient = New RestClient(OAuth2URL)
                Dim request As RestRequest = New RestRequest(String.Format("api/Disconnect/", Method.GET))
                request.RequestFormat = DataFormat.Json
                ' Requests carry appNo=1 and the email encrypted with StringCipher, the same pair
                ' CallService sends.
                request.Parameters.Add(New RestSharp.Parameter("appNo", 1S, RestSharp.ParameterType.QueryString))
                request.Parameters.Add(New RestSharp.Parameter("Email", StringCipher.Encrypt(pEmail, "YOUR_CIPHER_PASSPHRASE"), RestSharp.ParameterType.QueryString))
                ' "*" and "%" count as no realm, so the company name is sent instead; when both
                ' are blank, neither parameter is added.
                If pRealmID <> "" AndAlso pRealmID <> "*" AndAlso pRealmID <> "%" Then
                    request.Parameters.Add(New RestSharp.Parameter("realmID", pRealmID, RestSharp.ParameterType.QueryString))
                ElseIf pCompanyName <> "" Then
                    request.Parameters.Add(New RestSharp.Parameter("company_name", pCompanyName, RestSharp.ParameterType.QueryString))
                End If
                Dim response = restClient.Execute(request)
                ' Any reply other than "true" is a failure and clears the cached profiles, so
                ' later code has to fetch them again.
                If response.Content.ToLower <> "true" OrElse If(response.Content <> "", response.Content.ToString.Contains("""An error has occurred"""), False) Then
                    Oauth2Profiles = Nothing
                    pOutReason = "Call Service Error has occurred " & response.Content.ToString
                    GoTo SkipTools
                End If
                DisconnectService = True
            Else
                pOutReason = "OAuth2user Is empty"
            End If
        Catch ex As Exception
            pOutReason = "Call Service Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            If MyTesting Then Stop 'Stop
        End Try
' Reached both by the early exits and by normal completion, so every path logs the result once.
SkipTools:
        fnDebug("Call Service Exit " & DisconnectService & ", Reason=" & pOutReason, 5, False, True, True, False, "")
    End Function
    ''' <summary>
    ''' Calls CallService for a fresh profile list, then chooses one profile and unpacks it into
    ''' _ippRealmOAuthProfile. The order of preference is DoThisRealmID, then DoThisQBCompanyName,
    ''' then the first entry of a multi-company run, then a company chosen on the form, then the
    ''' sole profile.
    ''' </summary>
    Public Function manageProfile(Optional ByRef pOutReason As String = "") As Boolean
        Try
            Dim strError As String = "manage Profile Entered " & DoThisRealmID
            fnDebug(strError, 5, False, True, True, False, "")
            ' Stops only when CallService fails and retB is Cancel, which CallService sets when
            ' the server returns an empty body; other failures go on with whatever Oauth2Profiles
            ' holds, possibly Nothing.
            If Not CallService(False, "", pOutReason) AndAlso retB = MsgBoxResult.Cancel Then GoTo SkipTools
            ' Targeting a profile by realm or company name is only done when thisPV is 9 or more.
            If thisPV >= 9 Then
                If DoThisRealmID <> "" Then 'if command is for a realmID then find it
                    ' If Oauth2Profiles is Nothing this loop throws and the Catch reports it. With
                    ' no realm match the loop falls through to the general selection below.
                    For Each pf As Oauth2Profile In Oauth2Profiles
                        If pf.Realmid = DoThisRealmID Then
                            ' A realm match returns at once, skipping the chooser form.
                            If Not UnMakeSData(pf.sData, pOutReason) Then GoTo SkipTools
                            manageProfile = True
                            GoTo SkipTools
                        End If
                    Next
                ElseIf DoThisQBCompanyName <> "" Then
                    For Each pf As Oauth2Profile In Oauth2Profiles
                        ' Names are compared ignoring case. When QuickBooks is already open on
                        ' another company it is closed and the company is switched before the
                        ' tokens are unpacked.
                        If pf.CompanyName.ToUpper = DoThisQBCompanyName.ToUpper Then
                            If QBOpened AndAlso pf.CompanyName.ToUpper <> QBCompanyName.ToUpper Then
                                Call QBClose(False, "", "")
                                If Not DoChangeCompany(True, "", True, FormMain.chkMultipleCompaniesRestart.Checked, "", "", pOutReason) Then GoTo SkipTools
                                ' A failure here is only passed over; the profile is still
                                ' unpacked and True returned.
                                If Not GetNextFileCompanyViaNameOrRealm("", "", 22, True, "", "", False, pOutReason) Then
                                    iNop = iNop
                                End If
                            End If
                            Call UnMakeSData(pf.sData)
                            manageProfile = True
                            GoTo SkipTools
                        End If
                    Next
                    iNop = iNop
                    ' Unlike the realm search, a missing company name ends the function with
                    ' False.
                    pOutReason = "Company name " & DoThisQBCompanyName & " not found in connected list "
                    GoTo SkipTools
                ElseIf DoingCompanies AndAlso CompaniesNdx > 0 Then
                    ThisCompaniesNdx = 0
                    QBCompanySelectedFromForm = CompaniesQBFFNAR(0)
                    FormMain.filIIF.Text = CompaniesIIFFolderAR(0)
                End If
            End If
            ' With several profiles, a company already chosen is used directly; otherwise the
            ' chooser form sets QBCompanySelectedFromForm.
            If Oauth2Profiles IsNot Nothing AndAlso Oauth2Profiles.Count > 1 Then
                If QBCompanySelectedFromForm = "" Then
                    If FormQBCompanyWhich.Logical_Form_Load(pOutReason) Then
                        ' A form that is already open is only brought to front and not waited for,
                        ' so the current QBCompanySelectedFromForm value is used.
                        If frmQBCompanyWhich.Visible Then
                            frmQBCompanyWhich.BringToFront()
                        ElseIf FormQBCompanyWhich.ShowDialog() = DialogResult.Cancel Then
                            pOutReason = "QB Company Which cancelled " & retB
                            GoTo SkipTools
                        End If

                        ' "---NONE---" from the form means no company was picked; it becomes the
                        ' reason and the function returns False.
                        If QBCompanySelectedFromForm = "---NONE---" Then
                            pOutReason = QBCompanySelectedFromForm
                            GoTo SkipTools
                        End If
                        For Each pf As Oauth2Profile In Oauth2Profiles
                            ' This comparison is case-sensitive. With no match,
                            ' _ippRealmOAuthProfile keeps its previous tokens and the function
                            ' still returns True.
                            If pf.CompanyName = QBCompanySelectedFromForm Then
                                Call UnMakeSData(pf.sData)
                                Exit For
                            End If
                        Next
                    End If
                Else
                    For Each pf As Oauth2Profile In Oauth2Profiles
                        If pf.CompanyName = QBCompanySelectedFromForm Then
                            Call UnMakeSData(pf.sData)
                            Exit For
                        End If
                    Next
                End If
            ElseIf Oauth2Profiles IsNot Nothing AndAlso Oauth2Profiles.Count = 1 Then
                ' Sole profile: unpack it and require realm, secret and token to be non-empty, or
                ' return False.
                Call UnMakeSData(Oauth2Profiles.Item(0).sData)
                If _ippRealmOAuthProfile.realmId = "" OrElse _ippRealmOAuthProfile.accessSecret = "" OrElse _ippRealmOAuthProfile.accessToken = "" Then
                    If MyTesting Then Stop 'Stop
                    pOutReason = "Unable to ciphers data "
                    GoTo SkipTools
                End If
            ElseIf Oauth2Profiles Is Nothing Then
                ' This branch still reaches the True assignment below; only pOutReason carries the
                ' condition.
                pOutReason = "Oauth2Profiles Is nothing"
            Else
                pOutReason = "Else fall through"
            End If
            manageProfile = True
        Catch ex As Exception
            pOutReason = "manage Profile Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            If MyTesting Then
                Stop 'Stop
                Dim StakTrace As String = Right(ex.StackTrace, 20)
                pOutReason &= " " & ex.StackTrace
            End If
            If MyTesting Then Stop 'Stop
        End Try
SkipTools:
        fnDebug("manage Profile exit " & manageProfile & ", Reason=" & pOutReason, 5, False, True, True, False, "")
    End Function
    ''' <summary>
    ''' Removes one email from Oauth2userLO, matched ignoring case, clears Oauth2user and rewrites
    ''' the file through SaveUser with blanks allowed. When no list is loaded, the whole user file
    ''' is deleted instead and True returned.
    ''' </summary>
    Public Function Deleteuser(Optional ByVal pUser As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim eUser As String = ""
        If pUser = "" Then pUser = Oauth2user
        If Not Oauth2userLO Is Nothing AndAlso Oauth2userLO.Count > 0 Then
            For Each eUser In Oauth2userLO
                If eUser.ToUpper = pUser.ToUpper Then
                    ' Exit For follows the Remove straight away, because advancing a For Each
                    ' after its list changes throws.
                    Oauth2userLO.Remove(eUser)
                    Exit For
                End If
            Next
            ' Cleared so that SaveUser writes only the entries left in the list.
            Oauth2user = ""
            If Not SaveUser(True, pOutReason) Then
                pOutReason = "Unable to remove user " & pUser
                lblMsgCurr.Text = pOutReason
            Else
                Deleteuser = True
            End If
        Else
            fnDebug("Delete User Killing " & ProdPath & UserFn, 5, False, True, True, False, "")
            ' File.Delete does nothing when the file is already missing, so this path still
            ' succeeds.
            File.Delete(ProdPath & UserFn)
            Deleteuser = True
        End If
        fnDebug("Delete Users Exit " & Deleteuser & " " & pOutReason, 5, False, True, True, False, "")
    End Function
    ''' <summary>
    ''' Rebuilds the user file from Oauth2userLO plus Oauth2user, drops blanks and duplicates, joins
    ''' them with OAuth2UserSepCon, appends SecurityData, encrypts the lot and writes it as UTF-16
    ''' bytes.
    ''' </summary>
    Public Function SaveUser(Optional ByVal pBlankOK As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        Dim eUser As String = ""
        pOutReason = ""
        Dim fullUser As String = ""
        Dim encryptedBtes() As Byte
        Try
            ' A blank user is allowed only with pBlankOK, which Deleteuser passes so the last user
            ' can be removed.
            If Oauth2user = "" AndAlso Not pBlankOK Then
                pOutReason = "User Is blank"
                GoTo SkipTools
            End If
            fullUser = Oauth2user
            ' Deleted first because OpenWrite does not truncate; shorter new content would
            ' otherwise leave old bytes at the end of the file.
            If File.Exists(ProdPath & UserFn) Then
                File.Delete(ProdPath & UserFn)
            End If
            Using fs As System.IO.FileStream = File.OpenWrite(ProdPath & UserFn)
                If Not Oauth2userLO Is Nothing AndAlso Oauth2userLO.Count > 0 Then
                    fullUser = ""
                    For Each eUser In Oauth2userLO
                        ' Both sides are wrapped in separators so that "a@x" is not found inside
                        ' "ba@x". Example: with fullUser "a@x" plus sep, searching sep+"a@x"+sep
                        ' in sep+"a@x"+sep finds it and the duplicate is skipped.
                        If eUser = "" OrElse (OAuth2UserSepCon & fullUser).Contains(OAuth2UserSepCon & eUser & OAuth2UserSepCon) Then
                            iNop = iNop
                        Else
                            fullUser &= eUser & OAuth2UserSepCon
                        End If
                    Next
                    ' The current user is added last unless it is already in the list.
                    If Oauth2user <> "" AndAlso (OAuth2UserSepCon & fullUser).Contains(OAuth2UserSepCon & Oauth2user & OAuth2UserSepCon) Then
                        iNop = iNop
                    Else
                        fullUser &= Oauth2user
                    End If
                    ' Strips the trailing tab separator. Example: list {a, b} with user c gives
                    ' "a,sep,b,sep,c"; with user b it gives "a,sep,b,sep", trimmed to "a,sep,b".
                    fullUser = fullUser.TrimEnd(OAuth2UserSepCon)
                End If
                ' ReadUser splits the decrypted text on "~", so the user list becomes field 0 and
                ' whatever follows a "~" in SecurityData becomes the ID fields.
                Dim Encrypted As String = StringCipher.Encrypt(fullUser & SecurityData, "YOUR_CIPHER_PASSPHRASE")
                ' Two bytes per character: copying the char array writes UTF-16LE, which matches
                ' ReadUser reading with Encoding.Unicode. Example: a 10-character string gives 20
                ' bytes.
                ReDim encryptedBtes(Encrypted.Length * 2 - 1)
                Buffer.BlockCopy(Encrypted.ToCharArray(), 0, encryptedBtes, 0, encryptedBtes.Length)
                fs.Write(encryptedBtes, 0, encryptedBtes.Length)
                SaveUser = True
            End Using
            ' When no user is left, the file just written holds only SecurityData and is removed,
            ' so ReadUser later reports "Not found".
            If fullUser = "" AndAlso My.Computer.FileSystem.FileExists(ProdPath & UserFn) Then
                pOutReason &= " Killing " & ProdPath & UserFn
                Kill(ProdPath & UserFn)
            End If
        Catch ex As Exception
            pOutReason = "Save User Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            If MyTesting Then Stop 'Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
SkipTools:
        ' eUser is reused here to build the log text for the list.
        eUser = "none"
        If Not Oauth2userLO Is Nothing AndAlso Oauth2userLO.Count > 0 Then eUser = Join(Oauth2userLO.ToArray, ",") & " cnt=" & Oauth2userLO.Count
        eUser &= " " & fullUser & SecurityData
        fnDebug("Save User Exit " & SaveUser & ", Reason=" & pOutReason & " user=" & Oauth2user & "/" & eUser, 5, False, True, True, False, "")
    End Function
    ''' <summary>
    ''' Loads and decrypts the user file into Oauth2user and Oauth2userLO, letting the user pick
    ''' when several emails are stored. A blank Oauth2user with True returned means the machine IDs
    ''' did not match.
    ''' </summary>
    Public Function ReadUser(Optional ByRef pOutID As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim decryptionPhrase As String = ""
        pOutReason = ""
        pOutID = ""
        Oauth2user = ""
        If UserQBODatPath = "" Then UserQBODatPath = ProdPath
        Dim uf As String = UserQBODatPath & UserFn
        Dim fileData As String = ""
        Try
            Dim strError As String = "Read User Entered " & Oauth2user
            fnDebug(strError, 5, False, True, True, False, "")
            With MyComputer
                UserFnWasFnd = False
                If Not File.Exists(uf) Then
                    pOutReason = "Not found"
                Else
                    UserFnWasFnd = True
                    fnDebug("Read User file found ", 5, False, True, True, False, "")
                    fileData = File.ReadAllText(uf, System.Text.Encoding.Unicode)
                    ' Decrypt returns an empty string on failure, with its reason placed in
                    ' pOutReason.
                    decryptionPhrase = StringCipher.Decrypt(fileData, "YOUR_CIPHER_PASSPHRASE", True, pOutReason)
                    If decryptionPhrase = "" Then
                        pOutReason = "Read User failed " & pOutReason
                        lblMsgCurr.Text = pOutReason
                        DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                        GoTo SkipTools
                    End If
                    ' Split always returns at least one element, so the check below holds for any
                    ' non-empty text.
                    Dim bits As String() = decryptionPhrase.Split("~")
                    If bits.Length > 0 Then
                        Oauth2user = bits.First
                        ' With more than one email, frmUsersWhich is shown, and the check below
                        ' treats a blank Oauth2user afterwards as no selection; with one email
                        ' Oauth2user stays as read.
                        Oauth2userLO = Split(Oauth2user, OAuth2UserSepCon).ToList
                        If Oauth2userLO.Count > 1 Then
                            If frmUsersWhich.ShowDialog <> DialogResult.OK Then
                                pOutReason = AccntAP & " User email selection form canceled "
                                lblMsgCurr.Text = pOutReason
                                DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                                GoTo SkipTools
                            End If
                            If Oauth2user = "" Then
                                pOutReason = AccntAP & " User email Not selected "
                                lblMsgCurr.Text = pOutReason
                                DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                                GoTo SkipTools
                            End If
                        End If
                        pOutID = Oauth2user
                        ' The machine check is skipped on MyComputer or when fewer than three
                        ' fields are present. A mismatch blanks Oauth2user but still returns True,
                        ' while pOutID keeps the email.
                        If MyComputer = False AndAlso bits.Length > 2 Then
                            If bits(1) <> SystemCPUID OrElse bits(2) <> SystemDiskIDPF Then
                                pOutReason = "Non matching IDs for user=" & Oauth2user & " SID=" & bits(1) & "<>" & SystemCPUID & " DID=" & bits(2) & "<>" & SystemDiskIDPF
                                Oauth2user = ""
                            End If
                        End If
                        ReadUser = True
                    End If
                End If
            End With
        Catch ex As Exception
            pOutReason = "Read User Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            ' For a Base-64 error the raw file text is added to the reason.
            If pOutReason.IndexOf("The input Is Not a valid Base-64 string as it contains", StringComparison.OrdinalIgnoreCase) >= 0 Then
                pOutReason &= " data=" & fileData
            End If
            If MyTesting Then Stop 'Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
SkipTools:
        fnDebug("Read User Exit " & Oauth2user & ", Reason=" & pOutReason & " ID=" & pOutID & " Fnd=" & UserFnWasFnd, 5, False, True, True, False, "")
    End Function
    ''' <summary>
    ''' Replaces _ippRealmOAuthProfile with a new record before decoding, so a failed decode
    ''' discards the previous tokens. MiscSupport fills token, secret and realm through ByRef
    ''' arguments, and the expiry is set only on success.
    ''' </summary>
    Private Function UnMakeSData(ByVal sData As String, Optional ByRef pOutReason As String = "") As Boolean

        Dim mySupport As New MiscSupport.MiscSupport
        _ippRealmOAuthProfile = New IppRealmOAuthProfile

        If mySupport.UnMakeSData(sData, "", _ippRealmOAuthProfile.accessToken, _ippRealmOAuthProfile.accessSecret, _ippRealmOAuthProfile.realmId, "abcdefghijklmnopqrstuvwxyz0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ", pOutReason) Then
            ' One-hour window read by TestIfRefreshRequired with its five-minute margin. Example:
            ' unpacked at 10:00, expiry 11:00; at 10:56 the diff is 4 and a refresh runs.
            _ippRealmOAuthProfile.expirationDateTime = Now.AddHours(1)
            Return True
        End If
    End Function
    ''' <summary>
    ''' Same decoding, but it sets the expiry whatever the decode result and logs the realm when
    ''' MyTesting is set.
    ''' </summary>
    Private Sub UnMakeSData_2021_01_23(ByVal sData As String, Optional ByRef pOutReason As String = "")
        Dim mySupport As New MiscSupport.MiscSupport
        _ippRealmOAuthProfile = New IppRealmOAuthProfile
        If Not mySupport.UnMakeSData(sData, "", _ippRealmOAuthProfile.accessToken, _ippRealmOAuthProfile.accessSecret, _ippRealmOAuthProfile.realmId, "abcdefghijklmnopqrstuvwxyz0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ", pOutReason) Then
            iNop = iNop
        End If
        If MyTesting Then
            fnDebug("Unmakesdata OAuthTesting=" & MyTestingOAuth2Login & " " & _ippRealmOAuthProfile.realmId, 5, False, True, True, False, "")
        End If
        _ippRealmOAuthProfile.expirationDateTime = Now.AddHours(1)
    End Sub
    ''' <summary>
    ''' Sends a GET to api/Importer/, or to api/Disconnect/ when pFunction starts with "D", with the
    ''' encrypted email and, on refresh, the current realm. The JSON reply becomes Oauth2Profiles,
    ''' and True is returned only when it holds at least one profile. An HTML reply triggers one
    ''' retry against a host read from the server.
    ''' </summary>
    Public Function CallService(Optional ByVal IsRefresh As Boolean = False, Optional ByVal pFunction As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim pR As String = ""
        pOutReason = ""
        Try
            Dim tryAgain As Integer
            Dim useUrl As String = OAuth2URL
            Dim strError As String = "Call Service Entered refresh=" & IsRefresh & " user=" & Oauth2user
            fnDebug(strError, 5, False, True, True, False, "")
            While True
                If useUrl.Contains("test") Then iNop = iNop
                ' With no user the loop is left and the reason below is set, returning False.
                If Oauth2user Is Nothing OrElse Oauth2user = "" Then Exit While
                Dim restClient = New RestClient(useUrl)
                Dim Whch As String = "api/Importer/"
                If UCase(pFunction).StartsWith("D") Then Whch = Whch.Replace("Importer", "Disconnect")
                Dim request As RestRequest = New RestRequest(String.Format(Whch, Method.GET))
                request.RequestFormat = DataFormat.Json
                request.Parameters.Add(New RestSharp.Parameter("appNo", 1S, RestSharp.ParameterType.QueryString))
                request.Parameters.Add(New RestSharp.Parameter("Email", StringCipher.Encrypt(Oauth2user, "YOUR_CIPHER_PASSPHRASE"), RestSharp.ParameterType.QueryString))
                If IsRefresh Then
                    request.Parameters.Add(New RestSharp.Parameter("realmID", _ippRealmOAuthProfile.realmId, RestSharp.ParameterType.QueryString))
                End If
                strError = "Call Service trying " & useUrl
                fnDebug(strError, 5, False, True, True, False, "")
                Dim response = restClient.Execute(request)
                If response.Content <> "" AndAlso response.Content.ToString.Contains("""An error has occurred.""") Then
                    Oauth2Profiles = Nothing
                    ' The text "Padding is invalid" in the server error is reported as probable
                    ' non-matching keys.
                    If response.Content.Contains("Padding is invalid and cannot be") Then
                        pOutReason = "Call Service Error has occurred probably non-matching keys " & response.Content.ToString
                    Else
                        pOutReason = "Call Service Error has occurred " & response.Content.ToString
                    End If
                    GoTo SkipTools
                ElseIf response.Content = "" Then
                    ' An empty body sets retB to Cancel, which is the condition manageProfile uses
                    ' to stop.
                    pOutReason = "Unable to connect to server LorveTor.net "
                    retB = MsgBoxResult.Cancel
                    GoTo SkipTools
                Else
                    ' DOCTYPE in the first 50 characters means a web page came back rather than
                    ' JSON.
                    If Left(response.Content, 50).ToUpper.Contains("DOCTYPE") Then
                        pOutReason = "Invalid URL DOCTYPE " & response.Content & " "
                    Else
                        Oauth2Profiles = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of Oauth2Profile))(response.Content)
                        CallService = Oauth2Profiles IsNot Nothing AndAlso Oauth2Profiles.Count > 0
                    End If
                End If
                ' Exit Try jumps past the blank-user reason straight to the exit log with success.
                If CallService Then Exit Try
                tryAgain += 1
                pOutReason &= response.ErrorMessage
                ' An HTML reply is retried once: the first failure makes tryAgain 1 and fetches a
                ' new host; a second makes it 2 and leaves. JSON that gives an empty list also
                ' leaves here.
                If response.Content = "" OrElse (Left(response.Content, 50).ToUpper.Contains("DOCTYPE") AndAlso tryAgain < 2) Then
                    strError = "Call service error - trying .net " & response.Content
                    fnDebug(strError, 5, False, True, True, False, "")
                    ' Downloads Redirect/HostURL.txt from the current host. Non-empty text becomes
                    ' the new base through the setter, and reading it back adds the login segment.
                    ' Blank text swaps ".com" for ".net". If the download fails, the same URL is
                    ' tried again.
                    If GetWebFile(useUrl & "Redirect/HostURL.txt", ProdPath & "OAuth2log.txt", "", "", False, False, True, pR, pOutReason) Then
                        If pR <> "" Then
                            OAuth2URL = pR
                            useUrl = OAuth2URL
                        Else
                            useUrl = useUrl.Replace(".com", ".net")
                        End If
                    End If
                Else
                    Exit Try
                End If
            End While
            ' Reached only through Exit While, when Oauth2user is blank.
            pOutReason = "OAuth2user is empty"
        Catch ex As Exception
            pOutReason = "Call Service Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            Dim StakTrace As String = Right(ex.StackTrace, 10)
            If MyTesting Then Stop 'Stop
        End Try
SkipTools:
        fnDebug("Call Service Exit " & CallService & ", Reason=" & pOutReason, 5, False, True, True, False, "")
    End Function
    ''' <summary>
    ''' Builds the validator and ServiceContext from the current profile, then refreshes when forced
    ''' or within five minutes of expiry; otherwise it probes with a Company query and refreshes
    ''' only if that throws. True means the tokens were usable or were refreshed.
    ''' </summary>
    Public Function TestIfRefreshRequired(Optional ByVal pForce As Boolean = False, Optional ByVal pFrom As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim pR As String = ""
        Dim diff As Long
        pOutReason = ""
        fnDebug("Test if Refresh Required Entered force=" & pForce, 5, False, True, True, False, "")
        Try
            If _ippRealmOAuthProfile Is Nothing Then
                pOutReason = "cannot test for refresh _ippRealmOAuthProfile is nothing"
                If MyTesting Then Stop 'Stop
                GoTo SkipTools
            ElseIf _ippRealmOAuthProfile.accessToken = "" Then
                pOutReason = "cannot test for refresh _ippRealmOAuthProfile accessToken is blank" & vbCrLf & "Program restart my be required"
                If MyTesting Then Stop 'Stop
                GoTo SkipTools
            Else
                oauthValidator = New OAuth2RequestValidator(_ippRealmOAuthProfile.accessToken)
            End If
            If _ippRealmOAuthProfile.realmId = "" Then
                pOutReason = "cannot test for refresh RealmID is blank"
                If MyTesting Then Stop 'Stop
                GoTo SkipTools
            Else
                TheContext = New Intuit.Ipp.Core.ServiceContext(_ippRealmOAuthProfile.realmId, Intuit.Ipp.Core.IntuitServicesType.QBO, oauthValidator)
                If isSandBox Then
                    TheContext.IppConfiguration.BaseUrl.Qbo = "https://sandbox-quickbooks.api.intuit.com/"
                End If
            End If

            ' Minutes from now until expiry, negative once expired. Example: expiry 11:00, now
            ' 10:57 gives 3, under 5, so tokens are refreshed.
            diff = DateDiff(DateInterval.Minute, Now, _ippRealmOAuthProfile.expirationDateTime)
            If pForce OrElse diff < 5 Then
                TestIfRefreshRequired = RefreshTokens(pOutReason)
            Else
                Dim queryCommand As String = "SELECT * FROM Company  MaxResults 100 "
                Dim QueryServiceClaz As New QueryService(Of Company)(TheContext)
                Try
                    QueryServiceClaz.ExecuteIdsQuery(queryCommand)
                Catch ex As Exception
                    pOutReason = "Test If Refresh Required Err=" & Err.Number & " " & ex.Message
                    If ex.InnerException IsNot Nothing Then
                        pOutReason &= " " & ex.InnerException.Message
                    End If
                    ' Unauthorized errors are logged, but any exception from the probe leads to a
                    ' refresh.
                    If pOutReason.Contains(QBUnauthorizedCon) Then
                        Dim strError As String = "Test if Restart Required had err in Company Query " & pOutReason
                        fnDebug(strError, 5, False, True, True, False, "")
                    End If
                    If Not RefreshTokens(pR) Then
                        pOutReason &= " " & pR
                        GoTo SkipTools
                    End If
                    ' A successful refresh clears the probe error, so True comes back with a blank
                    ' reason.
                    pOutReason = ""
                End Try
                TestIfRefreshRequired = True
            End If
        Catch ex As Exception
            pOutReason = "Test If Refresh Required Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            If MyTesting Then Stop 'Stop
        End Try
SkipTools:
        Dim exped As String = "no Profile"
        If _ippRealmOAuthProfile IsNot Nothing Then exped = _ippRealmOAuthProfile.expirationDateTime
        fnDebug("Test If Refresh Required exit " & TestIfRefreshRequired & ", Reason=" & pOutReason & " Exp=" & exped & " Diff=" & diff & " From=" & pFrom, 5, False, True, True, False, "")
    End Function
    ''' <summary>
    ''' Calls CallService with IsRefresh so the request names the current realm, unpacks the
    ''' matching profile, then rebuilds validator, context and data service and copies them and the
    ''' tokens into BRIRORO.QBAPIV3Cl and aQBCom. _ippRealmOAuthProfile must already exist, since
    ''' its realm is read here.
    ''' </summary>
    Public Function RefreshTokens(Optional ByRef pOutReason As String = "") As Boolean
        Try
            fnDebug("Refresh Tokens entered ", 5, False, True, True, False, "")
            pOutReason = ""
            If Not CallService(True, "", pOutReason) Then
                pOutReason = "Refresh Token Failed " & pOutReason
                GoTo SkipTools
            End If
            If Oauth2Profiles IsNot Nothing Then
                If Oauth2Profiles.Count > 1 Then
                    For Each pf As Oauth2Profile In Oauth2Profiles
                        ' With several profiles the current realm is matched; with no match the
                        ' old tokens stay and the rebuild below still runs and returns True.
                        If pf.Realmid = _ippRealmOAuthProfile.realmId Then
                            If Not UnMakeSData(pf.sData, pOutReason) Then GoTo SkipTools
                            QBOLastRefreshDate = Now
                            Exit For
                        Else
                            iNop = iNop
                        End If
                    Next
                ElseIf Oauth2Profiles.Count = 1 Then
                    If Not UnMakeSData(Oauth2Profiles.Item(0).sData, pOutReason) Then GoTo SkipTools
                    QBOLastRefreshDate = Now
                Else
                    iNop = iNop
                End If
            Else
                iNop = iNop
            End If
            oauthValidator = New OAuth2RequestValidator(_ippRealmOAuthProfile.accessToken)
            TheContext = New Intuit.Ipp.Core.ServiceContext(_ippRealmOAuthProfile.realmId, Intuit.Ipp.Core.IntuitServicesType.QBO, oauthValidator)
            If isSandBox Then
                TheContext.IppConfiguration.BaseUrl.Qbo = "https://sandbox-quickbooks.api.intuit.com/"
            End If
            TheDataService = New Intuit.Ipp.DataService.DataService(TheContext)
            ' Fresh records are created each time and given only secret, token and realm; the
            ' expiry is not copied.
            BRIRORO.QBAPIV3Cl._ippRealmOAuthProfile = New BRIRORO.IppRealmOAuthProfile
            aQBCom._IppRealmOAuthProfile = New BRIRORO.IppRealmOAuthProfile
            BRIRORO.QBAPIV3Cl._ippRealmOAuthProfile.accessSecret = _ippRealmOAuthProfile.accessSecret
            BRIRORO.QBAPIV3Cl._ippRealmOAuthProfile.accessToken = _ippRealmOAuthProfile.accessToken
            BRIRORO.QBAPIV3Cl._ippRealmOAuthProfile.realmId = _ippRealmOAuthProfile.realmId
            aQBCom._IppRealmOAuthProfile.accessSecret = _ippRealmOAuthProfile.accessSecret
            aQBCom._IppRealmOAuthProfile.accessToken = _ippRealmOAuthProfile.accessToken
            aQBCom._IppRealmOAuthProfile.realmId = _ippRealmOAuthProfile.realmId
            BRIRORO.QBAPIV3Cl.theContext = TheContext
            BRIRORO.QBAPIV3Cl.TheDataService = TheDataService
            aQBCom.theContext = TheContext
            aQBCom.TheDataService = TheDataService
            RefreshTokens = True
        Catch ex As Exception
            pOutReason = "Refresh Tokens Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            If MyTesting Then Stop 'Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
SkipTools:
        Dim prof As String = ""
        If _ippRealmOAuthProfile IsNot Nothing Then
            ' Tokens are masked as "***" in the log; only their presence is shown.
            prof = " Token=" & If(_ippRealmOAuthProfile.accessToken = "", "", "***") & " Secret=" & If(_ippRealmOAuthProfile.accessSecret = "", "", "***") & " ExpDate=" & _ippRealmOAuthProfile.expirationDateTime.ToString("yyyy-MM-dd HH:mm:ss")
        Else
            prof = " is nothing"
        End If
        fnDebug("Refresh Tokens Exit " & RefreshTokens & ", Reason=" & pOutReason & prof, 5, False, True, True, False, "")
    End Function
End Module
