Imports System.Diagnostics
Imports System.Net.Sockets
Imports MisaRel
Imports CyleTra

''' <summary>
''' A real FTP server (Debian's python3-pyftpdlib) on a free port of 127.0.0.1, serving a temp
''' folder to user "u" with password "p", writable; killed and its folder removed on Dispose.
''' </summary>
Public Class FtpServerFixture
    Implements IDisposable

    ''' <summary>
    ''' A GUID in the folder name gives each fixture instance its own served root, so separate runs
    ''' never share files.
    ''' </summary>
    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "ftptest" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Port As Integer
    Private ReadOnly Server As Process

    ''' <summary>
    ''' Finds a free port, starts the server on it, then polls until the port accepts connections,
    ''' so no test starts before the server is listening.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Root)
        ' Binding to port 0 lets the operating system pick a free port; the probe is stopped right
        ' after so the server can bind that same number.
        Dim Probe As New TcpListener(Net.IPAddress.Loopback, 0)
        Probe.Start()
        Port = CType(Probe.LocalEndpoint, Net.IPEndPoint).Port
        Probe.Stop()
        ' For pyftpdlib, -i and -p set the address and port, -u and -P set the single login, -w
        ' allows writes, and -d sets the served folder, quoted because temp paths may contain
        ' spaces.
        Dim Info As New ProcessStartInfo("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p " & Port & " -u u -P p -w -d """ & Root & """")
        Info.UseShellExecute = False
        Info.RedirectStandardError = True
        Info.RedirectStandardOutput = True
        Server = Process.Start(Info)
        ' Both redirected streams are drained asynchronously, so the server never stalls on a full
        ' output pipe while tests run.
        Server.BeginErrorReadLine()
        Server.BeginOutputReadLine()
        ' The server gets up to 100 tries, 100 ms apart, which is about ten seconds, to start
        ' listening.
        For i As Integer = 1 To 100
            Try
                ' Opening a connection and closing it at once only proves the port is listening;
                ' any SocketException means a retry.
                Using C As New TcpClient("127.0.0.1", Port)
                End Using
                Exit Sub
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        ' This line runs only after all 100 connection attempts have failed.
        Throw New Exception("FTP server did not start on port " & Port)
    End Sub

    Public ReadOnly Property URL As String
        Get
            ' The URL has no closing "/", so callers add "/" and a folder name, as in NewFTPClass.
            Return "ftp://127.0.0.1:" & Port
        End Get
    End Property

    ''' <summary>Writes a file into the served folder (pName relative to it), returns its path.</summary>
    Public Function PutFile(ByVal pName As String, ByVal pText As String) As String
        ' pName may hold subfolders, as in "c1/sub/x.iif"; the missing folders are created before
        ' the file is written.
        Dim FFN As String = Path.Combine(Root, pName)
        Directory.CreateDirectory(Path.GetDirectoryName(FFN))
        File.WriteAllText(FFN, pText)
        Return FFN
    End Function

    ''' <summary>
    ''' Kill throws if the process has already exited; the exception is swallowed so the served
    ''' folder is still deleted.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Server.Kill()
            Server.WaitForExit(5000)
        Catch
        End Try
        Directory.Delete(Root, True)
    End Sub
End Class

''' <summary>
''' Drives FTPClass, FTPClient and FTPfileInfo against the shared fixture server; each test works in
''' its own remote folder (c1 to c4), so tests sharing one server do not see each other's files.
''' </summary>
Public Class FtpTests
    Implements IClassFixture(Of FtpServerFixture), IDisposable

    Private ReadOnly Srv As FtpServerFixture
    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets a fresh local folder, and
    ''' Dispose removes it.
    ''' </summary>
    Private ReadOnly Lcl As String = Path.Combine(Path.GetTempPath(), "ftplocal" & Guid.NewGuid().ToString("N"))

    Public Sub New(ByVal pSrv As FtpServerFixture)
        Srv = pSrv
        Directory.CreateDirectory(Lcl)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Lcl, True)
    End Sub

    ''' <summary>
    ''' URLBase points at the test's folder, so remote names in the tests are relative to it;
    ''' DoingWindowsNot is set because pyftpdlib sends Unix-style listings.
    ''' </summary>
    Private Function NewFTPClass(ByVal pFolder As String, Optional ByVal pPassword As String = "p") As FTPClass
        Dim FTP As New FTPClass
        FTP.URLBase = Srv.URL & "/" & pFolder
        FTP.UserName = "u"
        FTP.Password = pPassword
        FTP.DoingWindowsNot = True
        Return FTP
    End Function

    <Fact>
    Public Sub FTPClass_UploadsListsAndDownloads()
        Dim Reason As String = Nothing
        Dim FTP As FTPClass = NewFTPClass("c1")
        Srv.PutFile("c1/b.csv", "b")
        Srv.PutFile("c1/sub/x.iif", "x")

        ' Uploading a local file that does not exist must fail, and Reason must name that file.
        Assert.True(FTP.Upload(Reason, Path.Combine(Lcl, "none.iif")) = False AndAlso Reason.Contains("none.iif"))
        File.WriteAllText(Path.Combine(Lcl, "a.iif"), "up")
        Assert.True(FTP.Upload(Reason, Path.Combine(Lcl, "a.iif")), Reason)
        Assert.Equal("up", File.ReadAllText(Path.Combine(Srv.Root, "c1", "a.iif")))

        ' Files and folders are told apart from the Unix listing; the pattern ignores case.
        Dim Files As New List(Of String)
        ' The listing must return only the two files, because the subfolder "sub" is left out.
        Assert.True(FTP.GetFiles(Files, Nothing, Reason, True, False, Nothing), Reason)
        Assert.Equal({"a.iif", "b.csv"}, Files.OrderBy(Function(f) f))
        Files.Clear()
        Assert.True(FTP.GetFiles(Files, Nothing, Reason, True, False, "*.IIF"))
        Assert.Equal({"a.iif"}, Files)
        Assert.Equal({"sub"}, FTP.GetDirectories(Nothing, Reason, True))
        Assert.Empty(FTP.GetDirectories("sub", Reason, True))
        ' A failed listing gives one Nothing entry, which the form reads as the failure.
        Assert.Equal({CStr(Nothing)}, FTP.GetDirectories("nosuch", Reason, True))
        Assert.Contains("nosuch", Reason)

        ' A leading "/" on the remote name still resolves inside URLBase's folder.
        Assert.True(FTP.Download("/b.csv", Path.Combine(Lcl, "one.csv"), Nothing, Nothing, Reason), Reason)
        Assert.Equal("b", File.ReadAllText(Path.Combine(Lcl, "one.csv")))
        ' Several by arrays: the Nothing entry is skipped, a missing file fails alone.
        Dim Remote() As String = {"a.iif", Nothing, "b.csv", "gone.iif"}
        Dim Local() As String = {Path.Combine(Lcl, "m1"), Nothing, Path.Combine(Lcl, "m2"), Path.Combine(Lcl, "m3")}
        ' The overall result is False because "gone.iif" fails, yet the entries before it must
        ' still be downloaded.
        Assert.False(FTP.Download(Nothing, Nothing, Remote, Local, Reason))
        Assert.Contains("gone.iif", Reason)
        Assert.Equal("up", File.ReadAllText(Local(0)))
        Assert.Equal("b", File.ReadAllText(Local(2)))
    End Sub

    <Fact>
    Public Sub FTPClass_RenamesMovesAndDeletes()
        Dim Reason As String = Nothing
        ' A closing "/" on the folder, together with a leading "/" on the names, must still reach
        ' c2 without a doubled separator.
        Dim FTP As FTPClass = NewFTPClass("c2/")
        Dim A As String = Srv.PutFile("c2/a.iif", "a")
        Srv.PutFile("c2/b.iif", "b")

        Assert.True(FTP.Rename("/a.iif", "/a.iif.DONE", Reason, False, True), Reason)
        Assert.Equal("a", File.ReadAllText(A & ".DONE"))
        ' A name already taken is not overwritten.
        Assert.False(FTP.Rename("b.iif", "/a.iif.DONE", Reason, False, True))
        Assert.Contains("exists", Reason)
        Assert.Equal("a", File.ReadAllText(A & ".DONE"))
        ' A move into a folder not yet there makes the folder.
        Assert.True(FTP.Rename("b.iif", "/done/old/b.iif", Reason, False, True), Reason)
        Assert.Equal("b", File.ReadAllText(Path.Combine(Srv.Root, "c2", "done", "old", "b.iif")))

        Assert.True(FTP.Delete("/a.iif.DONE", False, Reason), Reason)
        Assert.False(File.Exists(A & ".DONE"))
        Assert.False(FTP.Delete("/a.iif.DONE", False, Reason))
        Assert.Contains("a.iif.DONE", Reason)
    End Sub

    <Fact>
    Public Sub FTPClient_ListsFiltersDownloadsAndDeletes()
        Dim Reason As String = Nothing
        ' old.iif gets a write time earlier than the cutoff used below, so only new.iif passes the
        ' date filter.
        File.SetLastWriteTime(Srv.PutFile("c3/in/old.iif", "o"), New Date(2020, 6, 1))
        Srv.PutFile("c3/in/new.iif", "n")
        Srv.PutFile("c3/in/new.csv", "c")
        ' A folder whose name ends in ".iif" checks that the extension filter skips directories.
        Directory.CreateDirectory(Path.Combine(Srv.Root, "c3", "in", "sub.iif"))

        ' The base URL ends in "/" and CurrentDirectory selects c3/in, so listing "/" lists that
        ' folder; its count of 4 includes the sub.iif folder.
        Dim Client As New FTPClient(Srv.URL & "/", "u", "p", True)
        Client.CurrentDirectory = "c3/in"
        Dim Fld As FTPdirectory = Client.ListDirectoryDetail("/", Reason)
        Assert.NotNull(Fld)
        Assert.Equal(4, Fld.Count)
        ' By extension and by date; the folder is no file.
        Assert.Equal({"new.iif", "old.iif"}, Fld.GetFiles("*.iif", "", "").Select(Function(f) f.Filename).OrderBy(Function(f) f))
        ' The bare extension "IIF" matches ".iif" names regardless of case; the second argument is
        ' the earliest file time to accept.
        Dim Fls As FTPdirectory = Fld.GetFiles("IIF", "2021-01-01 00:00:00", "")
        Assert.Equal(1, Fls.Count)
        Assert.Equal("new.iif", Fls(0).Filename)
        ' A date string that cannot be parsed makes GetFiles return Nothing rather than an empty
        ' list.
        Assert.Null(Fld.GetFiles("iif", "not a date", ""))

        ' The names mix a leading "/", a bare name and a Nothing entry, which must be skipped.
        Dim Names() As String = {"/old.iif", "new.iif", Nothing}
        Assert.True(Client.DownloadFiles(Names, Nothing, Lcl, False, Nothing, Reason), Reason)
        Assert.Equal("o", File.ReadAllText(Path.Combine(Lcl, "old.iif")))
        Assert.Equal("n", File.ReadAllText(Path.Combine(Lcl, "new.iif")))
        ' Without overwrite a local file of that name stays, and the call says so.
        File.WriteAllText(Path.Combine(Lcl, "new.iif"), "mine")
        Assert.False(Client.DownloadFiles(Names, Nothing, Lcl, False, Nothing, Reason))
        Assert.Contains("exists", Reason)
        Assert.Equal("mine", File.ReadAllText(Path.Combine(Lcl, "new.iif")))
        Assert.True(Client.DownloadFiles(Names, Nothing, Lcl, True, Nothing, Reason), Reason)
        Assert.Equal("n", File.ReadAllText(Path.Combine(Lcl, "new.iif")))

        ' The second delete fails because the file is already gone.
        Assert.True(Client.FtpDelete("/old.iif"))
        Assert.False(File.Exists(Path.Combine(Srv.Root, "c3", "in", "old.iif")))
        Assert.False(Client.FtpDelete("/old.iif"))
    End Sub

    <Fact>
    Public Sub FTPfileInfo_ReadsWindowsAndUnixLines()
        ' This is a Windows-style line: month-day-year, 12-hour time and size, with the spaces
        ' inside the file name kept.
        Dim F As FTPfileInfo = FTPfileInfo.FromListLine("03-04-22  09:15PM                  120 my file.iif")
        Assert.Equal("my file.iif", F.Filename)
        Assert.Equal(New Date(2022, 3, 4, 21, 15, 0), F.FileDateTime)
        Assert.False(F.IsDirectory)
        Assert.True(FTPfileInfo.FromListLine("03-04-2022  09:15AM       <DIR>          done").IsDirectory)
        ' In a Unix symlink line, the part after " -> " is dropped; a year in place of a time
        ' gives a date at midnight.
        F = FTPfileInfo.FromListLine("lrwxrwxrwx   1 u g  5 Mar 04  2019 last.iif -> a.iif")
        Assert.Equal("last.iif", F.Filename)
        Assert.Equal(New Date(2019, 3, 4), F.FileDateTime)
        ' A listing's "total" header is not a file entry, so FromListLine returns Nothing.
        Assert.Null(FTPfileInfo.FromListLine("total 8"))
    End Sub

    <Fact>
    Public Sub WrongPassword_FailsWithReason()
        Dim Reason As String = Nothing
        Srv.PutFile("c4/a.iif", "a")
        ' 530 is the FTP reply for a refused login, and no local file may be left behind.
        Assert.False(NewFTPClass("c4", "bad").Download("a.iif", Path.Combine(Lcl, "a.iif"), Nothing, Nothing, Reason))
        Assert.Contains("530", Reason)
        Assert.False(File.Exists(Path.Combine(Lcl, "a.iif")))

        Reason = Nothing
        ' Here the base URL has no closing "/", and the path carries the folder instead.
        Assert.Null(New FTPClient(Srv.URL, "u", "bad", True).ListDirectoryDetail("/c4", Reason))
        Assert.Contains("530", Reason)
    End Sub
End Class
