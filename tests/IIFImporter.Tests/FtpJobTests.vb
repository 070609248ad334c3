Imports System.Reflection
Imports System.Windows.Forms
Imports IIFImporter

''' <summary>
''' frmMain's "FTP download only" button with the settings of the program's own frmFTPSettings,
''' against the local FTP server: the files of the remote folder go into the data folder, and the
''' remote disposition (here: move to a folder) follows.
''' </summary>
Public Class FtpJobTests
    Implements IClassFixture(Of ProgramFixture), IClassFixture(Of FtpServerFixture), IDisposable

    Private ReadOnly Srv As FtpServerFixture
    Private ReadOnly Lcl As String = Path.Combine(Path.GetTempPath(), "ftpjob" & Guid.NewGuid().ToString("N")) & "/"
    Private ReadOnly Settings As frmFTPSettings
    Private ReadOnly SavedPaths() As String = {OSCommon.DataPath, OSCommon.CTLPath}

    Public Sub New(ByVal pSrv As FtpServerFixture)
        Srv = pSrv
        ' The started program, with its data folder (the one downloads go to) in a folder of the test.
        Directory.CreateDirectory(Lcl)
        OSCommon.DataPath = Lcl
        OSCommon.CTLPath = Lcl
        ' The default instance, the one frmMain's FTP buttons work with.
        Settings = IIFImporter.My.MyProject.Forms.frmFTPSettings
        Settings.txtFTPUser.Text = "u"
        Settings.txtFTPPw.Text = "p"
        Settings.txtFTPRemotePath.Text = "in"
        Settings.optFTPDispMoveToFolder.Checked = True
        Settings.txtDispMoveFileFolder.Text = "/done/"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        OSCommon.DataPath = SavedPaths(0)
        OSCommon.CTLPath = SavedPaths(1)
        Directory.Delete(Lcl, True)
    End Sub

    Private Sub ClickDownloadOnly(ByVal pFolder As String)
        Settings.txtFTPURL.Text = Srv.URL & "/" & pFolder
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic) _
            .Invoke(aIIFImporterM.FormMain.cmdFTPDownloadOnly, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub FTPDownloadOnly_DownloadsFromTheRemoteFolderAndMovesTheFiles()
        Srv.PutFile("j1/in/a.iif", "a")
        Srv.PutFile("j1/in/b.IIF", "b")
        Srv.PutFile("j1/in/c.csv", "c")
        Srv.PutFile("j1/a.iif", "not in the remote folder")

        ClickDownloadOnly("j1")

        Assert.Equal("a", File.ReadAllText(Lcl & "a.iif"))
        Assert.Equal("b", File.ReadAllText(Lcl & "b.IIF"))
        Assert.False(File.Exists(Lcl & "c.csv"))
        Dim InFolder As String = Path.Combine(Srv.Root, "j1", "in")
        Assert.Equal({"a.iif", "b.IIF"}, Directory.GetFiles(Path.Combine(InFolder, "done")).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
        Assert.Equal({"c.csv"}, Directory.GetFiles(InFolder).Select(Function(f) Path.GetFileName(f)))
        Assert.True(File.Exists(Path.Combine(Srv.Root, "j1", "a.iif")))
    End Sub

    <Fact>
    Public Sub FTPDownloadOnly_RefusedDownloadLeavesTheRemoteFiles()
        Srv.PutFile("j2/in/a.iif", "a")
        Srv.PutFile("j2/in/b.iif", "b")
        File.WriteAllText(Lcl & "a.iif", "mine")
        Settings.chkFTPOverwrite.Checked = False

        ClickDownloadOnly("j2")

        ' The local file is kept, and no file is moved on the server since not all came down.
        Assert.Equal("mine", File.ReadAllText(Lcl & "a.iif"))
        Assert.True(File.Exists(Path.Combine(Srv.Root, "j2", "in", "a.iif")))
        Assert.True(File.Exists(Path.Combine(Srv.Root, "j2", "in", "b.iif")))
        Assert.False(Directory.Exists(Path.Combine(Srv.Root, "j2", "in", "done")))
    End Sub

    ' frmFTPSettings' "Get Files ... by Pattern" on the (not Windows) server: the URL, with no
    ' closing "/", and the remote folder make one address; the files there whose names end in the
    ' extension (txt) are listed.
    <Fact>
    Public Sub GetFilesByPattern_ListsTheMatchingFilesOfTheRemoteFolder()
        Srv.PutFile("j3/in/a.txt", "a")
        Srv.PutFile("j3/in/c.iif", "c")
        Settings.txtFTPURL.Text = Srv.URL & "/j3"
        Dim WindowsNot As Boolean = Settings.chkFTPWindowsNot.Checked
        Settings.chkFTPWindowsNot.Checked = True
        Try
            GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic) _
                .Invoke(Settings.cmdGetFilesInFolderByPattern, {EventArgs.Empty})
        Finally
            Settings.chkFTPWindowsNot.Checked = WindowsNot
        End Try
        Assert.Equal({"a.txt"}, Settings.lstFTPFileIn.Items.Cast(Of String)())
    End Sub
End Class
