Imports System.Globalization
Imports System.Text.RegularExpressions

''' <summary>
''' An FTP server reached through the framework's FtpWebRequest. Every remote path is taken under
''' the server URL and CurrentDirectory: with CurrentDirectory "in", "/" lists the folder in and
''' "/a.iif" names in/a.iif. Each call logs in anew.
''' </summary>
Public Class FTPClient

    Private dURL As String
    Private dUser As String
    Private dPassword As String
    Private dUsePassive As Boolean
    Private dCurrentDirectory As String = "/"

    ''' <summary>
    ''' pURL is the server, e.g. "ftp://ftp.example.com" ("ftp://" is added when missing);
    ''' pUsePassive has the server open the data connections (passive mode).
    ''' </summary>
    Public Sub New(ByVal pURL As String, ByVal pUser As String, ByVal pPassword As String, Optional ByVal pUsePassive As Boolean = True)
        dURL = Trim(pURL)
        If Not dURL.StartsWith("ftp://", StringComparison.OrdinalIgnoreCase) Then dURL = "ftp://" & dURL
        dURL = dURL.TrimEnd("/"c)
        dUser = pUser
        dPassword = pPassword
        dUsePassive = pUsePassive
    End Sub

    ''' <summary>
    ''' The folder under the server URL that paths are taken in; always starts and ends with "/".
    ''' </summary>
    Public Property CurrentDirectory As String
        Get
            Return dCurrentDirectory
        End Get
        Set(ByVal value As String)
            dCurrentDirectory = ("/" & Trim(value).Trim("/"c) & "/").Replace("//", "/")
        End Set
    End Property

    ''' <summary>
    ''' Lists the folder pPath: its files and folders with their dates. Nothing when the listing
    ''' failed, with the cause in pOutReason.
    ''' </summary>
    Public Function ListDirectoryDetail(Optional ByVal pPath As String = "/", Optional ByRef pOutReason As String = Nothing) As FTPdirectory
        Dim Lin As String
        Dim Item As FTPfileInfo
        Dim Dir As New FTPdirectory
        pOutReason = Nothing
        Try
            Using Resp As FtpWebResponse = GetRequest(slashAddBack(If(pPath, "")), WebRequestMethods.Ftp.ListDirectoryDetails).GetResponse(),
                    Rdr As New StreamReader(Resp.GetResponseStream())
                Lin = Rdr.ReadLine()
                Do While Lin IsNot Nothing
                    Item = FTPfileInfo.FromListLine(Lin)
                    If Item IsNot Nothing AndAlso Item.Filename <> "." AndAlso Item.Filename <> ".." Then Dir.Add(Item)
                    Lin = Rdr.ReadLine()
                Loop
            End Using
            Return Dir
        Catch ex As Exception
            pOutReason = "List " & pPath & " failed " & ReasonOf(ex)
            Return Nothing
        End Try
    End Function   'ListDirectoryDetail

    ''' <summary>
    ''' Downloads each remote file named in pRemoteFiles (blank entries skipped) into pLocalFolder
    ''' under its own file name. Relative names are taken in pRemoteFolder when given. A local file
    ''' of that name is replaced only with pOverwrite. All files are tried; the result is False
    ''' when any was not downloaded, and pOutReason names each. pOutLocalFiles, when given, gets
    ''' the local paths written.
    ''' </summary>
    Public Function DownloadFiles(ByRef pRemoteFiles() As String, Optional ByVal pRemoteFolder As String = Nothing,
                                  Optional ByVal pLocalFolder As String = Nothing, Optional ByVal pOverwrite As Boolean = False,
                                  Optional ByVal pOutLocalFiles As List(Of String) = Nothing,
                                  Optional ByRef pOutReason As String = Nothing) As Boolean
        Dim LocalFile As String
        Dim RemotePath As String
        DownloadFiles = True
        pOutReason = Nothing
        For Each RemoteFile As String In pRemoteFiles
            If Trim(RemoteFile) = vbNullString Then Continue For
            LocalFile = Path.Combine(If(pLocalFolder, ""), Path.GetFileName(RemoteFile))
            RemotePath = RemoteFile
            If Not RemoteFile.StartsWith("/") And pRemoteFolder <> vbNullString Then RemotePath = slashAddBack(pRemoteFolder) & RemoteFile
            Try
                If File.Exists(LocalFile) And Not pOverwrite Then
                    pOutReason = pOutReason & "Download " & RemotePath & " refused, " & LocalFile & " exists" & vbCrLf
                    DownloadFiles = False
                    Continue For
                End If
                Using Resp As FtpWebResponse = GetRequest(RemotePath, WebRequestMethods.Ftp.DownloadFile).GetResponse(),
                        InStream As Stream = Resp.GetResponseStream(),
                        OutStream As New FileStream(LocalFile, FileMode.Create)
                    InStream.CopyTo(OutStream)
                End Using
                If pOutLocalFiles IsNot Nothing Then pOutLocalFiles.Add(LocalFile)
            Catch ex As Exception
                pOutReason = pOutReason & "Download " & RemotePath & " failed " & ReasonOf(ex) & vbCrLf
                DownloadFiles = False
            End Try
        Next
    End Function   'DownloadFiles

    ''' <summary>
    ''' Deletes the remote file; False when the server refused.
    ''' </summary>
    Public Function FtpDelete(ByVal pRemotePath As String) As Boolean
        Try
            GetRequest(pRemotePath, WebRequestMethods.Ftp.DeleteFile).GetResponse().Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function   'FtpDelete

    Private Function GetRequest(ByVal pPath As String, ByVal pMethod As String) As FtpWebRequest
        Dim Req As FtpWebRequest = WebRequest.Create(dURL & dCurrentDirectory & If(pPath, "").TrimStart("/"c))
        Req.Method = pMethod
        Req.Credentials = New NetworkCredential(dUser, dPassword)
        Req.UsePassive = dUsePassive
        Req.UseBinary = True
        Req.KeepAlive = False
        Return Req
    End Function   'GetRequest

    ''' <summary>
    ''' The exception's message, with the server's own answer when it gave one.
    ''' </summary>
    Private Function ReasonOf(ByVal ex As Exception) As String
        Dim Resp As FtpWebResponse = TryCast(TryCast(ex, WebException)?.Response, FtpWebResponse)
        If Resp IsNot Nothing AndAlso Not String.IsNullOrEmpty(Resp.StatusDescription) AndAlso Not ex.Message.Contains(Trim(Resp.StatusDescription)) Then
            Return ex.Message & " " & Trim(Resp.StatusDescription)
        End If
        Return ex.Message
    End Function   'ReasonOf

End Class

''' <summary>
''' A folder's listing from FTPClient.ListDirectoryDetail: its files and folders.
''' </summary>
Public Class FTPdirectory
    Inherits List(Of FTPfileInfo)

    ''' <summary>
    ''' The files (no folders) whose name ends in the extension pExt ("iif", ".iif" or "*.iif";
    ''' blank, "*" or "*.*" for all), dated after pFromDate (a date text; blank for any date) and
    ''' starting with pNameStart (blank for any), the case ignored. Nothing when pFromDate is not
    ''' a date.
    ''' </summary>
    Public Function GetFiles(Optional ByVal pExt As String = Nothing, Optional ByVal pFromDate As String = Nothing,
                             Optional ByVal pNameStart As String = Nothing) As FTPdirectory
        Dim FromDate As Date = Date.MinValue
        Dim Files As New FTPdirectory
        Dim Ext As String = UCase(Trim(pExt)).TrimStart("*"c).TrimStart("."c)
        If Ext = "*" Then Ext = vbNullString
        If Trim(pFromDate) <> vbNullString Then
            If Not IsDate(pFromDate) Then Return Nothing
            FromDate = CDate(pFromDate)
        End If
        For Each Item As FTPfileInfo In Me
            If Not Item.IsDirectory _
                    AndAlso (Ext = vbNullString OrElse UCase(Item.Filename).EndsWith("." & Ext)) _
                    AndAlso Item.FileDateTime > FromDate _
                    AndAlso UCase(Item.Filename).StartsWith(UCase(Trim(pNameStart))) Then
                Files.Add(Item)
            End If
        Next
        Return Files
    End Function   'GetFiles

End Class

''' <summary>
''' One line of an FTP folder listing: a file or a folder, its name and its date as the server
''' gives it.
''' </summary>
Public Class FTPfileInfo

    Public Property Filename As String
    Public Property FileDateTime As Date
    Public Property IsDirectory As Boolean

    Private Shared ReadOnly Splitter As New Regex("\s+")

    ''' <summary>
    ''' Reads a Unix "ls -l" line ("-rw-r--r-- 1 user group 120 Mar 04 09:15 a.iif"; a date within
    ''' the half year shows no year) or a Windows one ("03-04-22  09:15AM  120 a.iif", "&lt;DIR&gt;"
    ''' for a folder). Nothing for a line that is neither (e.g. "total 8").
    ''' </summary>
    Public Shared Function FromListLine(ByVal pLine As String) As FTPfileInfo
        Dim Flds() As String
        Dim Info As New FTPfileInfo
        If pLine.Length > 0 AndAlso Char.IsDigit(pLine(0)) Then
            Flds = Splitter.Split(pLine.Trim(), 4)
            If Flds.Length < 4 OrElse Not Date.TryParseExact(Flds(0) & " " & Flds(1), {"MM-dd-yy hh:mmtt", "MM-dd-yyyy hh:mmtt"},
                    CultureInfo.InvariantCulture, DateTimeStyles.None, Info.FileDateTime) Then Return Nothing
            Info.IsDirectory = Flds(2) = "<DIR>"
            Info.Filename = Flds(3)
        Else
            Flds = Splitter.Split(pLine.Trim(), 9)
            If Flds.Length < 9 OrElse Not Date.TryParseExact(Flds(5) & " " & Flds(6) & " " & Flds(7), {"MMM d HH:mm", "MMM d yyyy"},
                    CultureInfo.InvariantCulture, DateTimeStyles.None, Info.FileDateTime) Then Return Nothing
            ' A date with no year is in the current year, or the one before when that would be ahead of today.
            If Info.FileDateTime > Now.AddDays(1) Then Info.FileDateTime = Info.FileDateTime.AddYears(-1)
            Info.IsDirectory = pLine.StartsWith("d")
            Info.Filename = Split(Flds(8), " -> ")(0)
        End If
        Return Info
    End Function   'FromListLine

End Class
