Imports System.Diagnostics
Imports System.Net
Imports System.Windows.Forms
Imports BRIRORO
Imports IIFImporter
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter

''' <summary>
''' The sign-in service stand-in (stubs/SignInService) on a free port, and a scripted browser: an
''' xdg-open first on PATH that ends the sign-in page with curl, the demo user and the password kept in
''' {Dir}/password.
''' </summary>
Public Class ConnectSession
    Implements IDisposable

    Public ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "connect" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Stub As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "SignInService", "bin", "Release"))
    Public ReadOnly Url As String
    Private ReadOnly Server As Process

    Public Sub New()
        Directory.CreateDirectory(Dir)
        Dim L As New Sockets.TcpListener(IPAddress.Loopback, 0)
        L.Start() : Url = "http://127.0.0.1:" & CType(L.LocalEndpoint, IPEndPoint).Port & "/" : L.Stop()
        File.Copy(Path.Combine(Stub, "SignInUsers.json"), Path.Combine(Dir, "users.json"))
        Server = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(Stub, "SignInService.exe") & """ " & New Uri(Url).Port & " """ & Path.Combine(Dir, "users.json") & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Server.StandardOutput.ReadLine()
        File.WriteAllText(Path.Combine(Dir, "xdg-open"), "#!/bin/sh" & vbLf & "curl -s -L ""$1&email=demo@example.com&password=$(cat '" & Dir & "/password')"" >/dev/null &" & vbLf)
        Process.Start("chmod", "+x """ & Path.Combine(Dir, "xdg-open") & """").WaitForExit()
        Environment.SetEnvironmentVariable("PATH", Dir & ":" & Environment.GetEnvironmentVariable("PATH"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Server.HasExited Then Server.Kill()
        Server.WaitForExit()
        Directory.Delete(Dir, True)
    End Sub
End Class

''' <summary>
''' Connecting as the program does it: the sign-in through OAuthPopupIENew and OAuthAppLib's login
''' process, the company chosen in frmQBCompanyWhich (QBOpenIt, manageProfile), the switch
''' (DoChangeCompany), the company's preferences the connect reads, and the disconnect
''' (frmQBConnectDist). Each test starts unconnected, with the demo user's two companies and a new
''' SDK stand-in store.
''' </summary>
Public Class ConnectTests
    Implements IClassFixture(Of ProgramFixture), IClassFixture(Of ConnectSession)

    Private Const RealmOne As String = "9130350000000001", RealmTwo As String = "9130350000000002"
    Private ReadOnly S As ConnectSession
    Private ReadOnly Store As String

    Public Sub New(pP As ProgramFixture, pS As ConnectSession)
        S = pS
        Store = Path.Combine(S.Dir, "store" & Guid.NewGuid().ToString("N"))
        Environment.SetEnvironmentVariable("IPP_STANDIN_STORE", Store)
        File.Copy(Path.Combine(S.Stub, "SignInUsers.json"), Path.Combine(S.Dir, "users.json"), True)
        ' The sign-in host as the program keeps it, and OAuth2URL as MainMod sets it from there.
        File.WriteAllText(ProdPath & "OAuth2log.txt", S.Url)
        OAuth2URL = S.Url
        QBClose(False, "False", "")
        Oauth2Profiles = Nothing
    End Sub

    ' The popup's sign-in, its window made but not shown (as ShowDialog would make it).
    Private Function SignIn(pPassword As String) As DialogResult
        File.WriteAllText(Path.Combine(S.Dir, "password"), pPassword)
        Using Popup As New OAuthPopupIENew(Nothing)
            Dim H As IntPtr = Popup.Handle
            Dim Limit As DateTime = Now.AddSeconds(30)
            Do While Popup.DialogResult = DialogResult.None AndAlso Now < Limit
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
            Return Popup.DialogResult
        End Using
    End Function

    ' A customer added through the library lands in the store of the realm it points at.
    Private Sub AssertCustomerLandsIn(pRealm As String, pName As String)
        Dim Reason As String = ""
        Assert.True(aQBCom.CustomerAddSub(pName, pOutReason:=Reason), Reason)
        Assert.Contains(Directory.GetFiles(Path.Combine(Store, pRealm), "*", SearchOption.AllDirectories), Function(F) File.ReadAllText(F).Contains(pName))
    End Sub

    ' The user picks the second company of frmQBCompanyWhich's list.
    Private Sub PickSecond(sender As Object, e As EventArgs)
        If FormQBCompanyWhich.Visible Then FormQBCompanyWhich.BeginInvoke(New Action(Sub()
                                                                                         FormQBCompanyWhich.lstQBCompanies.SelectedIndex = 1
                                                                                         FormQBCompanyWhich.cmdClose.PerformClick()
                                                                                     End Sub))
    End Sub

    <Fact>
    Public Sub SigningInAndChoosingTheSecondCompanyPointsTheLibraryAtItsRealm()
        Assert.Equal(DialogResult.OK, SignIn("demo"))
        Assert.Equal("demo@example.com", Oauth2user)
        Dim Reason As String = ""
        AddHandler FormQBCompanyWhich.VisibleChanged, AddressOf PickSecond
        Try
            Assert.True(QBOpenIt(False, True, True, False, Reason), Reason)
        Finally
            RemoveHandler FormQBCompanyWhich.VisibleChanged, AddressOf PickSecond
        End Try
        Assert.Equal("Demo Company Two", QBCompanyName)
        Assert.Equal(RealmTwo, QBAPIV3Cl._ippRealmOAuthProfile.realmId)
        AssertCustomerLandsIn(RealmTwo, "Second Realm Customer")
    End Sub

    <Fact>
    Public Sub SwitchingCompanyMovesTheLibraryToTheOtherRealm()
        Assert.Equal(DialogResult.OK, SignIn("demo"))
        Dim Reason As String = ""
        Assert.True(DoChangeCompany(False, "", True, False, "Demo Company Two", "", Reason), Reason)
        Assert.True(DoChangeCompany(False, "", True, False, "Demo Company One", "", Reason), Reason)
        Assert.Equal("Demo Company One", FormMain.cboCompanyCurr.Text)
        Assert.Equal(RealmOne, QBAPIV3Cl._ippRealmOAuthProfile.realmId)
        AssertCustomerLandsIn(RealmOne, "First Realm Customer")
    End Sub

    ' A wrong password: the service sends the browser back with error=access_denied.
    <Fact>
    Public Sub RefusedSignInLeavesTheProgramUnconnected()
        Assert.Equal(DialogResult.OK, SignIn("demo"))
        ProgramFixture.Dialogs.Clear()
        Assert.Equal(DialogResult.Cancel, SignIn("wrong"))
        Assert.Equal("", Oauth2user)
        Assert.Contains(ProgramFixture.Dialogs, Function(D) D.Contains("Auth Login failed status= Cancelled access_denied"))
        Dim Reason As String = ""
        Assert.False(QBOpenIt(False, False, False, False, Reason))
        Assert.False(QBOpened)
    End Sub

    <Fact>
    Public Sub DisconnectTakesTheCompanyOffTheList()
        Assert.Equal(DialogResult.OK, SignIn("demo"))
        Dim Reason As String = ""
        Assert.True(DoChangeCompany(False, "", True, False, "Demo Company One", "", Reason), Reason)
        Assert.True(FormQBConnectDist.Logical_Form_Load(False, False, True, True, "", Reason), Reason)
        Assert.Null(_ippRealmOAuthProfile)
        Assert.True(CallService(False, "", Reason), Reason)
        Assert.Equal({"Demo Company Two"}, Oauth2Profiles.Select(Function(P) P.CompanyName).ToArray())
    End Sub

    ' Create Tax Code as the first job after a connect to a company with automated sales tax and a
    ' tax agency: the connect has read the company's preferences, so the code and its rate are made.
    <Fact>
    Public Sub CreateTaxCodeFirstAfterAConnectMakesTheCodeAndItsRate()
        Assert.Equal(DialogResult.OK, SignIn("demo"))
        Dim Reason As String = "", Agency As String = ""
        Assert.True(DoChangeCompany(False, "", True, False, "Demo Company One", "", Reason), Reason)
        ' Sales tax set up in the company online, then a new connect.
        Dim Prefs As Preferences = New QueryService(Of Preferences)(QBAPIV3Cl.theContext).ExecuteIdsQuery("Select * From Preferences").Single()
        Prefs.TaxPrefs.PartnerTaxEnabled = True
        Dim Service As New DataService(QBAPIV3Cl.theContext)
        Service.Update(Prefs)
        Service.Add(New TaxAgency With {.DisplayName = "State Board"})
        QBClose(False, "False", "")
        Assert.True(DoChangeCompany(False, "", True, False, "Demo Company One", "", Reason), Reason)
        ' The lists (the tax agencies among them), as the start loads them after its connect.
        FormMain.GetLists(Reason)
        Assert.True(TaxCodeAddSub("State Tax", "5", Agency, "", "", "", False, False, True, Reason), Reason)
        Assert.Equal("State Board", Agency)
        Assert.Equal("State Tax", New QueryService(Of TaxCode)(QBAPIV3Cl.theContext).ExecuteIdsQuery("Select * From TaxCode").Single().Name)
        Assert.Equal(5D, New QueryService(Of TaxRate)(QBAPIV3Cl.theContext).ExecuteIdsQuery("Select * From TaxRate Where Name = 'State Tax'").Single().RateValue)
    End Sub
End Class
