Imports System.Diagnostics
Imports System.Net
Imports IIFImporter
Imports Intuit.Ipp.Data

''' <summary>
''' The sign-in service stand-in (stubs/SignInService) on a free port with one user and one company
''' of the SDK stand-in in a temp folder (IPP_STANDIN_STORE), and the program started as MainMod
''' starts it; each test connects the way the program does after a sign-in (QBOpenIt).
''' </summary>
Public Class ImportSession
    Implements IDisposable

    Public ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "import" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Realm As String = CStr(DateTime.Now.Ticks)
    Private ReadOnly Server As Process

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(Dir, "Documents", "LorveTor", "IIFImporter"))
        Environment.SetEnvironmentVariable("Public", Dir)
        Environment.SetEnvironmentVariable("ALLUSERSPROFILE", Dir)
        Dim Port As Integer
        Dim L As New Sockets.TcpListener(IPAddress.Loopback, 0)
        L.Start() : Port = CType(L.LocalEndpoint, IPEndPoint).Port : L.Stop()
        File.WriteAllText(Path.Combine(Dir, "users.json"), "{""Users"":[{""Email"":""t@example.com"",""Password"":""t"",""Companies"":[{""Name"":""Test Co"",""RealmId"":""" & Realm & """,""AccessToken"":""tok"",""AccessSecret"":""sec""}]}]}")
        Dim Exe As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "SignInService", "bin", "Release", "SignInService.exe"))
        Server = Process.Start(New ProcessStartInfo("mono", """" & Exe & """ " & Port & " """ & Path.Combine(Dir, "users.json") & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Server.StandardOutput.ReadLine()
        MainMod()
        MyCommand = ""
        ' What frmMain_Load sets up before an import: the settings forms and the control lists.
        FormSettingsBase.Logical_Form_Load()
        FormSettings.Logical_Form_Load()
        FormMain.PopulateListOFs()
        OAuth2URL = "http://127.0.0.1:" & Port & "/"
        Oauth2user = "t@example.com"
        FormMain.optStopOnNone.Checked = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Server.HasExited Then Server.Kill()
    End Sub
End Class

Public Class ImportTests
    Implements IClassFixture(Of ImportSession), IDisposable

    Private ReadOnly S As ImportSession
    Private ReadOnly Store As String

    Public Sub New(pS As ImportSession)
        S = pS
        Store = Path.Combine(S.Dir, "store" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Store)
        Environment.SetEnvironmentVariable("IPP_STANDIN_STORE", Store)
        Dim Reason As String = ""
        Assert.True(QBOpenIt(False, False, True, False, Reason), Reason)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        QBClose(False, "", "")
    End Sub

    ' Imports the lines as a file of the given extension through PreDoIt; returns the log.
    Private Function Import(pExt As String, ParamArray pLines() As String) As String
        Dim FFn As String = Path.Combine(S.Dir, "in" & Guid.NewGuid().ToString("N") & "." & pExt)
        File.WriteAllLines(FFn, pLines)
        FileToImport = FFn
        Dim Reason As String = ""
        FormMain.PreDoIt(Reason)
        Return Reason
    End Function

    ' What the company holds of one kind, asked through the service as the program asks it.
    Private Function Query(Of T)(pKind As String) As List(Of T)
        Return New Intuit.Ipp.QueryFilter.QueryService(Of T)(BRIRORO.QBAPIV3Cl.theContext).ExecuteIdsQuery("Select * From " & pKind).ToList()
    End Function

    ' The run's log so far (the program keeps it open).
    Private Function LogText() As String
        CloseErrLog()
        Using F As New FileStream(TheErrFFN, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), Rd As New StreamReader(F)
            Return Rd.ReadToEnd()
        End Using
    End Function

    <Fact>
    Public Sub IifListsAndTransactionsReachTheCompany()
        Dim T As String = vbTab
        Dim R As String = Import("iif",
            "!ACCNT" & T & "NAME" & T & "ACCNTTYPE",
            "ACCNT" & T & "Accounts Receivable" & T & "AR",
            "ACCNT" & T & "Accounts Payable" & T & "AP",
            "ACCNT" & T & "Sales" & T & "INC",
            "ACCNT" & T & "Supplies" & T & "EXP",
            "ACCNT" & T & "Checking" & T & "BANK",
            "!CUST" & T & "NAME" & T & "BADDR1",
            "CUST" & T & "Acme Stores" & T & "1 Main St",
            "!VEND" & T & "NAME",
            "VEND" & T & "Paper Mill",
            "!INVITEM" & T & "NAME" & T & "INVITEMTYPE" & T & "ACCNT" & T & "PRICE",
            "INVITEM" & T & "Widget" & T & "SERV" & T & "Sales" & T & "25",
            "!TRNS" & T & "TRNSTYPE" & T & "DATE" & T & "ACCNT" & T & "NAME" & T & "AMOUNT" & T & "DOCNUM" & T & "MEMO",
            "!SPL" & T & "TRNSTYPE" & T & "DATE" & T & "ACCNT" & T & "NAME" & T & "AMOUNT" & T & "DOCNUM" & T & "MEMO" & T & "INVITEM" & T & "QNTY" & T & "PRICE",
            "!ENDTRNS",
            "TRNS" & T & "INVOICE" & T & "03/01/2024" & T & "Accounts Receivable" & T & "Acme Stores" & T & "50" & T & "1001" & T & "",
            "SPL" & T & "INVOICE" & T & "03/01/2024" & T & "Sales" & T & "" & T & "-50" & T & "1001" & T & "" & T & "Widget" & T & "-2" & T & "25",
            "ENDTRNS",
            "TRNS" & T & "BILL" & T & "03/02/2024" & T & "Accounts Payable" & T & "Paper Mill" & T & "-40" & T & "B-1" & T & "",
            "SPL" & T & "BILL" & T & "03/02/2024" & T & "Supplies" & T & "" & T & "40" & T & "B-1" & T & "",
            "ENDTRNS",
            "TRNS" & T & "GENERAL JOURNAL" & T & "03/03/2024" & T & "Checking" & T & "" & T & "100" & T & "JE-1" & T & "",
            "SPL" & T & "GENERAL JOURNAL" & T & "03/03/2024" & T & "Sales" & T & "" & T & "-100" & T & "JE-1" & T & "",
            "ENDTRNS")
        Dim Log As String = LogText()
        Assert.True(R = "" AndAlso Not Log.Contains("ERROR") AndAlso Not Log.Contains("CRITICAL"), R & Log)
        Assert.Equal(50D, Query(Of Invoice)("Invoice").Single().TotalAmt)
        Assert.Equal("Paper Mill", Query(Of Bill)("Bill").Single().VendorRef.name)
        Assert.Equal(2, Query(Of JournalEntry)("JournalEntry").Single().Line.Length)
    End Sub
End Class
