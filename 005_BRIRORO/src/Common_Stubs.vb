' Builds and sends signed GET requests to the QuickBooks Online V3 REST API, returns the raw
' response body, and holds the realm credentials those calls use. ExecuteV3RestQuery builds the
' URI from the realm and the URL-encoded query, gets an HMAC-SHA1 OAuth 1.0 Authorization header
' from GetDevDefinedOAuthHeader, then reads the whole response. That header is signed with the
' shared QBAPIV3Cl credentials; the key and secret passed in are only checked for being blank.
' Failures are not thrown: the result stays Nothing, pOutReason gets the text, and both methods
' log it. Option Compare Text makes the Select Case on pType case-insensitive.
Option Compare Text

Imports System.Net

Public Class IPPRestCalls
    Private FormatDate As String = "MM/dd/yyyy"

    Private aQB As QBAPIV3Cl = New QBAPIV3Cl

    Function ExecuteV3RestQuery(consumerKey As String, consumerSecret As String, accessToken As String, accessTokenSecret As String, realmId As String, query As String, Optional ByVal pURL As String = "https://quickbooks.api.intuit.com/v3/company/{0}/", Optional pType As String = "Query", Optional pSubType As String = "AgedPayables", Optional pReportDateStr As String = "", Optional ByRef pOutFFN As String = "", Optional pTestUseTotalURL As Boolean = False, Optional ByRef pOutReason As String = "") As String


        Dim str As String
        Dim aExchangeURIExample As String = "exchangerate?sourcecurrencycode=%27USD%27&asofdate=%27yyyy-mm-dd%27"
        Dim i As Integer
        Dim ctl As String = ""

        pOutReason = ""
        ' UrlEncode writes spaces as "+", which the query endpoint would not read as spaces, so
        ' they become %20; for example "select Id" gives "select%20Id".
        Dim encodedQuery As String = Replace(System.Web.HttpUtility.UrlEncode(query), "+", "%20")
        Dim ReportDateStr As String = Format(Today(), FormatDate)

        Dim uri As String = "" ' This is the URI - aka the static Url of the QuickBooks service with the resource path tacked ON
        ' Only the parameters are checked here, and a blank one skips the request entirely,
        ' leaving the result as Nothing.
        If consumerKey = "" OrElse consumerSecret = "" Then
            pOutReason = "Consumer Key or secredt is blank"
            GoTo L0
        End If
        Select Case pType
            ' The format string is pURL & "reports/{1}" & pSubType, so the encoded query goes in
            ' front of the subtype; with an empty query and the default subtype the path ends in
            ' "reports/AgedPayables".
            Case "reports"
                uri = pURL & pType & "/{1}" & pSubType
                uri = String.Format(uri, realmId, encodedQuery)
            Case Else
                ' The test path ignores the query and pURL and requests the fixed exchange-rate
                ' resource, with its literal date placeholder left in.
                If pTestUseTotalURL Then
                    uri = QBOURL & String.Format("company/{0}/" & aExchangeURIExample, realmId)
                Else
                    ' Outside the reports case pURL is ignored and the base comes from QBOURL.
                    uri = QBOURL & String.Format("company/{0}/query?query={1}", realmId, encodedQuery)
                End If
        End Select
        ' Query URIs already hold "?query=", so they get "&minorversion=…"; a reports URI without
        ' a "?" gets "?minorversion=…".
        If QBAPIV3Cl.MinorVersion <> "" Then uri = uri & If(uri.Contains("?"), "&", "?") & "minorversion=" & QBAPIV3Cl.MinorVersion

        str = "Execute V3 Rest Query URI=" & uri
        Call fnDebug(str, 5, False, True, True) ' DebugWin Msg #1
        ' Here is where we call the QuickBooks service.  We create an Web Request and Response object that will execute this query inside of QBO and return the result.
        Dim request As HttpWebRequest = TryCast(WebRequest.Create(uri), HttpWebRequest)
        request.Method = "GET"

        request.Accept = "application/xml"
        ' A header failure fills pOutReason but does not stop the request; the reason is logged at
        ' L0 even if the call then succeeds.
        request.Headers.Add("Authorization", GetDevDefinedOAuthHeader(QBAPIV3Cl.TheConsumerKey, QBAPIV3Cl.TheConsumerSecret, QBAPIV3Cl.accessToken, QBAPIV3Cl.accessTokenSecret, request, Nothing, pOutReason))
        Dim response As HttpWebResponse = Nothing
        Try
            ' Any failure, including an HTTP error status raised by GetResponse, ends up here and
            ' leaves the function result unset.
            response = TryCast(request.GetResponse, HttpWebResponse)
        Catch ex As Exception
            V = ex ' This is debug info, not crucial to the process.
            pOutReason = "Execute V3 Query Failed " & ex.ToString
            If Not ex.InnerException Is Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            GoTo L0
        End Try
        ' the response stream will contain the response of this GET call.  We can read the output as XML.
        Using stream As IO.Stream = response.GetResponseStream()
            Dim reader As IO.StreamReader = New IO.StreamReader(stream)
            Dim result As String = reader.ReadToEnd()
            ' The whole body is returned as one string; Accept asks for XML, so callers get XML
            ' text.
            ExecuteV3RestQuery = result
        End Using
' L0 is reached on success and on every failure; it logs only when a reason was set, and a Nothing
' result adds nothing to the message.
L0:     If pOutReason <> "" Then
            str = "Execute V3 Rest Query Exit " & pOutReason & " uri=" & uri & vbCrLf & ExecuteV3RestQuery
            Call fnDebug(str, 5, False, True, True) ' DebugWin Msg #2
        End If
    End Function

    Private Function GetDevDefinedOAuthHeader(ByVal consumerKey As String, consumerSecret As String,
        accessToken As String, accessTokenSecret As String,
        webRequest As HttpWebRequest, ByVal requestBody As String,
        Optional ByRef pOutReason As String = "") As String
        Dim ctl As String = ""
        ' Any error from the OAuth library jumps to L1, so this function never throws to
        ' ExecuteV3RestQuery.
        On Error GoTo L1

        Dim ppoAuthHeader As String

        ' OAuth requires the ability to add a header with the signature of the oAuth connection. https://en.wikipedia.org/wiki/OAuth
        Dim consumerContext As New DevDefined.OAuth.Consumer.OAuthConsumerContext() With {
                                                                            .ConsumerKey = consumerKey,
                                                                            .SignatureMethod = "HMAC-SHA1",
                                                                            .ConsumerSecret = consumerSecret,
                                                                            .UseHeaderForOAuthParameters = True
                                                                            }

        Dim session As New DevDefined.OAuth.Consumer.OAuthSession(consumerContext, "https://www.example.com", "https://www.example.com", "https://www.example.com")
        session.AccessToken = New DevDefined.OAuth.Framework.TokenBase() With {.Token = accessToken,
        .ConsumerKey = consumerKey,
        .TokenSecret = accessTokenSecret
        }
        Dim consumerRequest As DevDefined.OAuth.Consumer.IConsumerRequest =
            session.Request().ForMethod(webRequest.Method)
        ' ExecuteV3RestQuery passes Nothing, so its GET is signed as-is; a non-null body switches
        ' the request to POST and its ASCII bytes are added to the signed content.
        If Not requestBody Is Nothing Then consumerRequest = consumerRequest.Post().WithRawContentType(webRequest.ContentType).WithRawContent(System.Text.ASCIIEncoding.ASCII.GetBytes(requestBody))
        ' The full URI, query string included, goes into the signature, so the URI must not change
        ' after this header is made.
        consumerRequest = consumerRequest.ForUri(webRequest.RequestUri)
        consumerRequest = consumerRequest.SignWithToken()
        ppoAuthHeader = consumerRequest.Context.GenerateOAuthParametersForHeader
' Every exit passes through here, so the exit message is logged on success too, with an empty
' reason.
L0:     ctl = "Get Dev Defined OAuth Header Exit " & pOutReason
        Call fnDebug(ctl, 5, False, True, True) ' DebugWin Msg #3
        Return ppoAuthHeader
' Ern and Erd are written before Err is cleared by the Resume below.
L1:     Ern = Err.Number : Erd = Err.Description
        pOutReason = "Get Dev Defined OAuth Header Err=" & Ern & " " & Erd
        ' With MyTesting set, Stop breaks into the debugger and L can be changed there: 0 retries
        ' the failing line, 1 returns at once, 2 skips it.
        If QBAPIV3Cl.MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Return ppoAuthHeader
            If L = 2 Then Resume Next
        End If
        Resume L0
    End Function

End Class

''' <summary>
''' Plain fields only, so the whole profile can be serialized and restored as it is.
''' </summary>
<Serializable()> Public Class IppRealmOAuthProfile
    Private m_accessToken As String
    Private m_accessSecret As String
    Private m_realmId As String
    Private m_dataSource As String
    Private m_expirationDateTime As Date

    Public Property accessToken As String
        Get
            Return m_accessToken
        End Get
        Set(value As String)
            m_accessToken = value
        End Set
    End Property

    Public Property accessSecret As String
        Get
            Return m_accessSecret
        End Get
        Set(value As String)
            m_accessSecret = value
        End Set
    End Property

    Public Property realmId As String
        Get
            Return m_realmId
        End Get
        Set(value As String)
            m_realmId = value
        End Set
    End Property

    Public Property dataSource As String
        Get
            Return m_dataSource
        End Get
        Set(value As String)
            m_dataSource = value
        End Set
    End Property

    Public Property expirationDateTime As Date
        Get
            Return m_expirationDateTime
        End Get
        Set(value As Date)
            m_expirationDateTime = value
        End Set
    End Property

    ' The same token under the names QBAPIHouseKeeper reads; read-only, so the saved profile
    ' keeps one copy of each.
    Public ReadOnly Property OAuthAccessToken As String
        Get
            Return m_accessToken
        End Get
    End Property

    Public ReadOnly Property OAuthAccessTokenSecret As String
        Get
            Return m_accessSecret
        End Get
    End Property

    ''' <summary>
    ''' The profile the shared QBAPIV3Cl calls sign in with (set by QBOpen or LoadIppOauthCopyFromDisk).
    ''' </summary>
    Public Shared Function GetRestProfile() As IppRealmOAuthProfile
        ' Returns the shared instance itself, so changes made through it are seen by every
        ' QBAPIV3Cl call.
        Return QBAPIV3Cl._ippRealmOAuthProfile
    End Function
End Class
