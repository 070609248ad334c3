' Shows a login form that starts an external OAuth sign-in process and waits for that process's
' Complete event. The constructor passes the browser choice to redirectForUserAuthorization, which
' starts the process and shows the reason on the form if starting fails. When the process
' completes, the handler splits the returned URL's query into email, company name and realm ID,
' then runs UpdateMainForm on the form's own thread. UpdateMainForm decrypts the email into the
' signed-in user, records it, sets DialogResult and closes the form, so the caller of ShowDialog
' reads OK or Cancel.
Imports OAuthAppLib
Imports DevDefined.OAuth

Public Class OAuthPopupIENew

    ''' <summary>
    ''' The Complete handler sets these, and UpdateMainForm reads them later on the form's thread.
    ''' </summary>
    Dim url As String
    Dim email As String

    Public Delegate Sub OAuthToLoginDelegate(URL As String)

    Private WithEvents CurrLoginProcess As OAuthAppLib.OAuthToLoginProcess
    Private CurrOAuthDelegate As OAuthToLoginDelegate

    ''' <summary>
    ''' The login process starts inside the constructor, so its Complete event can fire before the
    ''' form has a window handle.
    ''' </summary>
    Public Sub New(ByVal ippRealmOAuthProfile As IppRealmOAuthProfile, Optional pUseBrowser As String = "")
        InitializeComponent()
        fnDebug("OAuthPopupIENew Initialize Complete")

        _ippRealmOAuthProfile = ippRealmOAuthProfile

        redirectForUserAuthorization(pUseBrowser)
    End Sub

    Private Sub redirectForUserAuthorization(Optional pUseBrowser As String = " ",
     Optional pItemOutMs As Integer = 600000)

        Dim lReason As String = ""
        fnDebug("OAuth2 Redirect URL=" & String.Format("{0}OAuthApp{1}.aspx", OAuth2URL, CShort(1)))

        ' An empty browser argument, or one starting with "-", becomes a single space, which is
        ' also the parameter's default.
        If pUseBrowser.StartsWith("-") OrElse pUseBrowser = "" Then
            pUseBrowser = " "
        End If

        CurrLoginProcess = New OAuthAppLib.OAuthToLoginProcess(1, 0, OSCommon.ProdPath, pUseBrowser)

        ' If the start fails, the reason is shown in lblMsgCurr and the delegate is never
        ' assigned.
        If Not CurrLoginProcess.Start(lReason) Then
            lReason = AccntAP & " Login failed " & lReason
            lblMsgCurr.Text = lReason
            fnDebug(lReason, flgIsError:=True, Verbose:=5)
            Exit Sub
        End If

        lblMsgCurr.Text = String.Empty
        ' The delegate is created only after a successful start, and the Complete handler invokes
        ' it once the returned URL is not empty.
        CurrOAuthDelegate = New OAuthToLoginDelegate(AddressOf LoginProcessCallBack)

    End Sub

    Public Sub LoginProcessCallBack(URL As String)
        Try
            fnDebug("Login Process Call Back Status for url=" & URL)
        Catch ex As Exception
            MsgBox("Login Process Call Back Err=" & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' The login process raises this event, so form work here goes through Invoke.
    ''' </summary>
    Private Sub CurrLoginProcess_Complete(sender As Object, e As OAuthAppLib.OAuthEventArgs) Handles CurrLoginProcess.Complete
        Dim lReason As String = ""

        url = e.URL

        fnDebug("CurrLoginProcess_Complete entered for url=" & url & " status=" & e.Status.ToString)

        Try

            ' Any status other than Complete leaves email unset, so UpdateMainForm finds a blank
            ' email and cancels.
            If e.Status <> OAuthLoginStatus.Complete Then
                lReason = "Auth Login failed status= " & e.Status.ToString & " " & e.OutReason.ToString
                fnDebug(lReason, flgIsError:=True, Verbose:=5)
                MessageBox.Show(lReason, "IIFImporter " & AccntAP & " Loggin error",
                    MessageBoxButtons.OK)
            Else
                '' get email
                Dim parts As String() = e.URL.Split(New Char() {"?"})
                ' For example, "x?e=abc&c=Foo{amp}Bar&r=123" gives an email of "abc", a company
                ' name of "Foo&Bar" and a realm ID of "123".
                Dim j = parts(1).Split(New Char() {"&"})
                Dim qboemail = j(0)
                ' Substring(2) drops the two-character key prefix, such as "e=", from each query
                ' parameter.
                email = qboemail.Substring(2)
                If j.Length > 1 Then
                    BrowserCompanyName = System.Web.HttpUtility.UrlDecode(j(1).Substring(2).Replace("{amp}", "&"))
                    If j.Length > 2 Then BrowserRealmID = j(2).Substring(2)
                End If

                BrowserEmail = email
            End If

        Catch ex As Exception
            ' Errors such as a URL with no "?" end up here, and the jump to ExitSub skips
            ' UpdateMainForm.
            lReason = "CurrLoginProcess_Complete err=" & ex.Message

            If ex.InnerException IsNot Nothing Then
                lReason &= " " & ex.InnerException.Message
            End If
            If MyTesting Then Stop
            DoErrorsNoReturn(lReason, "CRITICAL" & vbTab & vbTab & vbTab & lReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, True, False, True, True)
            GoTo ExitSub
        End Try

        ' Invoke runs this on the thread that owns the form, where DialogResult and Close are set;
        ' a fast sign-in can end before ShowDialog has made the form's window.
        Do Until IsHandleCreated : Threading.Thread.Sleep(50) : Loop
        Me.Invoke(Sub()
                      Dim lOutReason As String = ""
                      UpdateMainForm(lOutReason)
                  End Sub)

        If url <> "" Then CurrOAuthDelegate.Invoke(url)

ExitSub:
        fnDebug("CurrLoginProcess_Complete exit for url=" & url)
    End Sub

    Sub UpdateMainForm(Optional ByRef pOutReason As String = "")
        Dim subRtn As Boolean
        Dim lerror As String
        pOutReason = ""
        Try
            fnDebug("Update Main Form Entered ")

            If email = "" Then
                ' A cancelled or refused sign-in names no user, so an earlier one is not taken for it.
                pOutReason = "Blank email" : Oauth2user = ""
            Else
                ' The decrypted text becomes Oauth2user and Decrypt writes its reason into
                ' pOutReason; an empty result is handled the same way as a blank email.
                Oauth2user = StringCipher.Decrypt(email, "CIPHER_PASSPHRASE_PLACEHOLDER", True, pOutReason)
            End If

            If Oauth2user = "" Then
                pOutReason = "Oauth2user is nil"
                Me.DialogResult = Windows.Forms.DialogResult.Cancel

            Else
                ' The list is created on first use, and a user already in it is not added again.
                If Oauth2userLO Is Nothing Then Oauth2userLO = New List(Of String)

                If Not Oauth2userLO.Contains(Oauth2user) Then
                    Oauth2userLO.Add(Oauth2user)
                End If

                SaveUser(False, "")
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If

            Me.Close()

        Catch ex As Exception
            ' Any exception, including a decryption failure, cancels the dialog and is reported,
            ' but the form is not closed here.
            pOutReason = "Security problem - possible non-matching keys. Update Main Form Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            If MyTesting Then Stop
            Me.DialogResult = Windows.Forms.DialogResult.Cancel

            lerror = "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason
            DoErrorsNoReturn(pOutReason, lerror, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try

        fnDebug("Update Main Form Exit " & subRtn & ", Reason=" & pOutReason & " DiagResult=" & CInt(DialogResult))
    End Sub

    Private Sub OAuthPopupIE_Load(sender As Object, e As EventArgs) Handles Me.Load
        Sleep(2000)

        On Error Resume Next

    End Sub

End Class
