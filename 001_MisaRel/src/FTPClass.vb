Imports System.Text.RegularExpressions

''' <summary>
''' FTP work on one server folder, URLBase, through the framework's FtpWebRequest. Every remote
''' name is taken under URLBase: "a.iif" and "/a.iif" both name URLBase &amp; "a.iif", and
''' "/done/a.iif" names the file a.iif in the folder done under URLBase. Each call logs in anew
''' with UserName and Password, returns True when it worked, and otherwise returns False with
''' the cause in pOutReason.
''' </summary>
Public Class FTPClass

    ''' <summary>
    ''' The server folder worked on, e.g. "ftp://ftp.example.com/in/". "ftp://" is added when
    ''' missing, and a missing closing "/" is added.
    ''' </summary>
    Public Property URLBase As String
    Public Property UserName As String
    Public Property Password As String
    ''' <summary>
    ''' True for a server whose listing reads like Unix "ls -l" (type letter first, name after
    ''' eight fields); False for a Windows server's listing ("01-31-22  09:15AM  &lt;DIR&gt; name").
    ''' </summary>
    Public Property DoingWindowsNot As Boolean

    ''' <summary>
    ''' Downloads pRemoteFile to pLocalFile, or, when pRemoteFiles is given, each pRemoteFiles(i)
    ''' to pLocalFiles(i), skipping the entries that are Nothing in either array. All files are
    ''' tried; the result is False when any failed, and pOutReason names each failure.
    ''' </summary>
    Public Function Download(ByVal pRemoteFile As String, ByVal pLocalFile As String,
                             Optional ByVal pRemoteFiles() As String = Nothing, Optional ByVal pLocalFiles() As String = Nothing,
                             Optional ByRef pOutReason As String = Nothing) As Boolean
        Dim i As Integer
        Dim Reason As String = Nothing
        pOutReason = Nothing
        If pRemoteFiles Is Nothing Then
            pRemoteFiles = New String() {pRemoteFile}
            pLocalFiles = New String() {pLocalFile}
        End If
        Download = True
        For i = 0 To UBound(pRemoteFiles)
            If String.IsNullOrEmpty(pRemoteFiles(i)) OrElse pLocalFiles Is Nothing OrElse i > UBound(pLocalFiles) _
                    OrElse String.IsNullOrEmpty(pLocalFiles(i)) Then Continue For
            If Not DownloadOne(pRemoteFiles(i), pLocalFiles(i), Reason) Then
                pOutReason = pOutReason & Reason & vbCrLf
                Download = False
            End If
        Next i
    End Function   'Download

    Private Function DownloadOne(ByVal pRemoteFile As String, ByVal pLocalFile As String, ByRef pOutReason As String) As Boolean
        Try
            Using Resp As FtpWebResponse = GetRequest(pRemoteFile, WebRequestMethods.Ftp.DownloadFile).GetResponse(),
                    InStream As Stream = Resp.GetResponseStream(),
                    OutStream As New FileStream(pLocalFile, FileMode.Create)
                InStream.CopyTo(OutStream)
            End Using
            Return True
        Catch ex As Exception
            pOutReason = "Download " & pRemoteFile & " failed " & ReasonOf(ex)
            Return False
        End Try
    End Function   'DownloadOne

    ''' <summary>
    ''' Uploads the local file into URLBase under its own file name, replacing a file of that name.
    ''' </summary>
    Public Function Upload(ByRef pOutReason As String, ByVal pInLclPathFileName As String) As Boolean
        pOutReason = Nothing
        Try
            If String.IsNullOrEmpty(pInLclPathFileName) OrElse Not File.Exists(pInLclPathFileName) Then
                pOutReason = "Upload local file not found " & pInLclPathFileName
                Return False
            End If
            Dim Req As FtpWebRequest = GetRequest(Path.GetFileName(pInLclPathFileName), WebRequestMethods.Ftp.UploadFile)
            Using InStream As New FileStream(pInLclPathFileName, FileMode.Open, FileAccess.Read),
                    OutStream As Stream = Req.GetRequestStream()
                InStream.CopyTo(OutStream)
            End Using
            Req.GetResponse().Close()
            Return True
        Catch ex As Exception
            pOutReason = "Upload " & pInLclPathFileName & " failed " & ReasonOf(ex)
            Return False
        End Try
    End Function   'Upload

    ''' <summary>
    ''' Deletes a remote file, or with pIsFolder an empty remote folder.
    ''' </summary>
    Public Function Delete(ByVal pRemoteFile As String, Optional ByVal pIsFolder As Boolean = False,
                           Optional ByRef pOutReason As String = Nothing) As Boolean
        pOutReason = Nothing
        Try
            GetRequest(pRemoteFile, If(pIsFolder, WebRequestMethods.Ftp.RemoveDirectory, WebRequestMethods.Ftp.DeleteFile)).GetResponse().Close()
            Return True
        Catch ex As Exception
            pOutReason = "Delete " & pRemoteFile & " failed " & ReasonOf(ex)
            Return False
        End Try
    End Function   'Delete

    ''' <summary>
    ''' Renames, or moves, pOldName to pNewName. A file already standing under the new name is
    ''' replaced only with pOverwrite; otherwise the rename is refused. With pMakeFolder, a rename
    ''' that fails is tried once more after the folders of pNewName are made.
    ''' </summary>
    Public Function Rename(ByVal pOldName As String, ByVal pNewName As String, Optional ByRef pOutReason As String = Nothing,
                           Optional ByVal pOverwrite As Boolean = False, Optional ByVal pMakeFolder As Boolean = True) As Boolean
        Dim NewName As String = If(pNewName, "").TrimStart("/"c)
        Dim i As Integer
        pOutReason = Nothing
        Try
            If FileExists(NewName) Then
                If Not pOverwrite Then
                    pOutReason = "Rename " & pOldName & " refused, " & pNewName & " exists"
                    Return False
                End If
                GetRequest(NewName, WebRequestMethods.Ftp.DeleteFile).GetResponse().Close()
            End If
            Try
                RenameOne(pOldName, NewName)
            Catch When pMakeFolder
                ' Each folder on the way is made; the ones that exist already answer an error.
                i = NewName.IndexOf("/")
                Do While i > 0
                    Try
                        GetRequest(NewName.Substring(0, i), WebRequestMethods.Ftp.MakeDirectory).GetResponse().Close()
                    Catch
                    End Try
                    i = NewName.IndexOf("/", i + 1)
                Loop
                RenameOne(pOldName, NewName)
            End Try
            Return True
        Catch ex As Exception
            pOutReason = "Rename " & pOldName & " to " & pNewName & " failed " & ReasonOf(ex)
            Return False
        End Try
    End Function   'Rename

    Private Sub RenameOne(ByVal pOldName As String, ByVal pNewName As String)
        Dim Req As FtpWebRequest = GetRequest(pOldName, WebRequestMethods.Ftp.Rename)
        Req.RenameTo = Uri.UnescapeDataString(New Uri(FullURL(pNewName)).AbsolutePath)
        Req.GetResponse().Close()
    End Sub   'RenameOne

    Private Function FileExists(ByVal pRemoteFile As String) As Boolean
        Try
            GetRequest(pRemoteFile, WebRequestMethods.Ftp.GetDateTimestamp).GetResponse().Close()
            Return True
        Catch ex As WebException When TypeOf ex.Response Is FtpWebResponse AndAlso
                CType(ex.Response, FtpWebResponse).StatusCode = FtpStatusCode.ActionNotTakenFileUnavailable
            Return False
        End Try
    End Function   'FileExists

    ''' <summary>
    ''' Lists the folders in pFolder under URLBase (Nothing for URLBase itself): their names, or
    ''' with pNamesOnly False their full URLs. A failure gives a list holding one Nothing, with the
    ''' cause in pOutReason; a folder with no folders in it gives an empty list.
    ''' </summary>
    Public Function GetDirectories(Optional ByRef pFolder As String = Nothing, Optional ByRef pOutReason As String = Nothing,
                                   Optional ByVal pNamesOnly As Boolean = True) As List(Of String)
        Dim Dirs As New List(Of String)
        pOutReason = Nothing
        If Not ListFolder(pFolder, Dirs, True, False, Nothing, pNamesOnly, pOutReason) Then
            Return New List(Of String) From {Nothing}
        End If
        Return Dirs
    End Function   'GetDirectories

    ''' <summary>
    ''' Fills pFiles with the files in pFolder under URLBase (Nothing for URLBase itself) whose name
    ''' is Like pPattern (Nothing for all, the case ignored): their names, or with pNamesOnly False
    ''' their full URLs. pWithDirectories adds the folders too.
    ''' </summary>
    Public Function GetFiles(ByRef pFiles As List(Of String), Optional ByVal pFolder As String = Nothing,
                             Optional ByRef pOutReason As String = Nothing, Optional ByVal pNamesOnly As Boolean = True,
                             Optional ByVal pWithDirectories As Boolean = False, Optional ByVal pPattern As String = Nothing) As Boolean
        pOutReason = Nothing
        If pFiles Is Nothing Then pFiles = New List(Of String)
        Return ListFolder(pFolder, pFiles, pWithDirectories, True, pPattern, pNamesOnly, pOutReason)
    End Function   'GetFiles

    Private Function ListFolder(ByVal pFolder As String, ByVal pOut As List(Of String), ByVal pDirs As Boolean, ByVal pFiles As Boolean,
                                ByVal pPattern As String, ByVal pNamesOnly As Boolean, ByRef pOutReason As String) As Boolean
        Dim Lin As String
        Dim Flds() As String
        Dim IsDir As Boolean
        Dim FolderURL As String = FullURL(pFolder & "/")
        ' A Unix line holds eight fields before the name, a Windows line three (date, time, size or <DIR>).
        Dim Splitter As New Regex("\s+")
        Try
            Using Resp As FtpWebResponse = GetRequest(FolderURL, WebRequestMethods.Ftp.ListDirectoryDetails).GetResponse(),
                    Rdr As New StreamReader(Resp.GetResponseStream())
                Lin = Rdr.ReadLine()
                Do While Lin IsNot Nothing
                    Flds = Splitter.Split(Lin.Trim(), If(DoingWindowsNot, 9, 4))
                    If Flds.Length = If(DoingWindowsNot, 9, 4) Then
                        IsDir = If(DoingWindowsNot, Lin.StartsWith("d"), Flds(2) = "<DIR>")
                        If DoingWindowsNot And Lin.StartsWith("l") Then Flds(8) = Split(Flds(8), " -> ")(0)
                        Lin = Flds(Flds.Length - 1)
                        If ((IsDir And pDirs) Or (Not IsDir And pFiles)) And Lin <> "." And Lin <> ".." _
                                And (String.IsNullOrEmpty(pPattern) OrElse UCase(Lin) Like UCase(pPattern)) Then
                            pOut.Add(If(pNamesOnly, Lin, FolderURL & Lin))
                        End If
                    End If
                    Lin = Rdr.ReadLine()
                Loop
            End Using
            Return True
        Catch ex As Exception
            pOutReason = "List " & FolderURL & " failed " & ReasonOf(ex)
            Return False
        End Try
    End Function   'ListFolder

    ''' <summary>
    ''' The URL of a remote name under URLBase; a name that is already a full URL stays as it is.
    ''' </summary>
    Private Function FullURL(ByVal pName As String) As String
        Dim Base As String = Trim(URLBase)
        If pName IsNot Nothing AndAlso pName.StartsWith("ftp://", StringComparison.OrdinalIgnoreCase) Then Return pName
        If Not Base.StartsWith("ftp://", StringComparison.OrdinalIgnoreCase) Then Base = "ftp://" & Base
        Return slashAddBack(Base) & If(pName, "").TrimStart("/"c)
    End Function   'FullURL

    Private Function GetRequest(ByVal pName As String, ByVal pMethod As String) As FtpWebRequest
        Dim Req As FtpWebRequest = WebRequest.Create(FullURL(pName))
        Req.Method = pMethod
        Req.Credentials = New NetworkCredential(UserName, Password)
        Req.UseBinary = True
        Req.KeepAlive = False
        Return Req
    End Function   'GetRequest

    ''' <summary>
    ''' The exception's message, with the server's own answer when it gave one (e.g. "530 Login
    ''' incorrect.").
    ''' </summary>
    Private Function ReasonOf(ByVal ex As Exception) As String
        Dim Resp As FtpWebResponse = TryCast(TryCast(ex, WebException)?.Response, FtpWebResponse)
        If Resp IsNot Nothing AndAlso Not String.IsNullOrEmpty(Resp.StatusDescription) AndAlso Not ex.Message.Contains(Trim(Resp.StatusDescription)) Then
            Return ex.Message & " " & Trim(Resp.StatusDescription)
        End If
        Return ex.Message
    End Function   'ReasonOf

End Class
