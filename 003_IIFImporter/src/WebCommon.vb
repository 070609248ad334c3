' Downloads a URL to a local file through WebClient, either blocking or in the background, and
' reports progress and outcome on FormMain's status label. GetWebFile checks the URL, moves any
' existing target aside to a .BAK copy, then starts the download. In background mode the progress
' and completion handlers take over, and the completion handler checks the file with
' GoodFileDownload and disposes the client. The module-level fields are shared with those
' handlers, which read the file path and URL from them rather than from their arguments. Failures
' go to DoErrorsNoReturn or fnDebug depending on pReportErr.
Imports System.Security.Policy
Imports System.Web
Imports System.Net
Imports System.IO
Imports QBOAuth
Imports Newtonsoft.Json

Module WebCommon

    ''' <summary>
    ''' Path the background completion handler checks once the download finishes, so it must name
    ''' the target file before that handler runs.
    ''' </summary>
    Public FileBegingDownloaded As String
    ''' <summary>
    ''' URL shown in the progress bar tooltip while a background download runs.
    ''' </summary>
    Public HTTPURLRinUse As String

    ''' <summary>
    ''' Returns True only when control reaches the end of the outer Try; each GoTo ExitHere skips
    ''' that assignment and leaves the default False. In background mode True means only that the
    ''' download started, not that it finished.
    ''' </summary>
    Function GetWebFile(pURL As String, pFFn As String, Optional pUser As String = "", Optional pPW As String = "", Optional pAsync As Boolean = False, Optional pReportErr As Boolean = True,
                        Optional ByRef pGetDownloadedData As Boolean = False, Optional ByRef pOutDownloadedData As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim uriOutResult As Uri
        Dim errCnt As Integer
        Dim backupFFn As String
        Dim client As WebClient = Nothing
        errCnt = 0
        backupFFn = ""
        pOutDownloadedData = ""
        Try
            pOutReason = ""
            retB = 0
            FormMain.lblMsg.Text = "Downloading " & pURL
            FormMain.lblMsg.Refresh()

            ' Only absolute URLs pass; a relative one such as files/a.iif is rejected before any
            ' client is created.
            If System.Uri.TryCreate(pURL, UriKind.Absolute, uriOutResult) _
                Then
            Else
                pOutReason = "Bad URL " & pURL

                If pReportErr = True Then
                    DoErrorsNoReturn(pOutReason, "INFO" & vbTab & vbTab & vbTab & pOutReason)
                Else
                    fnDebug(pOutReason)
                End If

                GoTo ExitHere
            End If


            client = New WebClient
            client.Credentials = New NetworkCredential(pUser, pPW)

            ' An existing target is copied to a .BAK beside it (C:\data\a.iif becomes
            ' C:\data\a.iif.BAK), replacing an older backup, and then deleted so the existence
            ' check after a blocking download reflects only the new data.
            If My.Computer.FileSystem.FileExists(pFFn) Then
                sAR = Split(pFFn, ".")
                If sAR.Length > 0 Then
                    Dim sExt As String
                    sExt = sAR(sAR.Length - 1)

                    Dim sFn As String
                    sFn = Join(sAR, ".")
                End If
                backupFFn = pFFn & ".BAK"
                If My.Computer.FileSystem.FileExists(backupFFn) Then
                    Kill(backupFFn)
                End If
                My.Computer.FileSystem.CopyFile(pFFn, backupFFn)
                Kill(pFFn)
            End If

            ' Background mode returns as soon as the transfer starts; the two handlers below
            ' report progress and completion.
            If pAsync Then
                AddHandler client.DownloadProgressChanged, AddressOf client_DownloadProgressChanged
                AddHandler client.DownloadFileCompleted, AddressOf client_DownloadFileCompleted
                Try
                    client.DownloadFileAsync(New Uri(pURL), pFFn)
                Catch ex As Exception
                    pOutReason = ex.Message
                    If pReportErr = True Then
                        DoErrorsNoReturn(pOutReason, "INFO" & vbTab & vbTab & vbTab & pOutReason)
                    Else
                        fnDebug(pOutReason)
                    End If
                    GoTo ExitHere
                End Try
            Else
                Try
                    client.DownloadFile(New Uri(pURL), pFFn)
                Catch ex As WebException
                    backupFFn = ex.Status
                    pOutReason = ex.Message
                    If pReportErr = True Then
                        DoErrorsNoReturn(pOutReason, "INFO" & vbTab & vbTab & vbTab & pOutReason)
                    Else
                        fnDebug(pOutReason)
                    End If
                    GoTo ExitHere
                Catch ex As Exception
                    errCnt = errCnt
                    pOutReason = "Unknown Error "
                    If pReportErr = True Then
                        DoErrorsNoReturn(pOutReason, "INFO" & vbTab & vbTab & vbTab & pOutReason)
                    Else
                        fnDebug(pOutReason)
                    End If
                    GoTo ExitHere
                End Try

                ' A blocking download that threw nothing but left no file only updates the label;
                ' the function still goes on to return True.
                If My.Computer.FileSystem.FileExists(pFFn) Then
                    FormMain.lblMsg.Text = "Downloading " & pURL & " complete"
                    FormMain.lblMsg.Refresh()
                    ' Reads the file back as text only when the caller asked for the content.
                    If pGetDownloadedData Then
                        pOutDownloadedData = My.Computer.FileSystem.ReadAllText(pFFn)
                    End If
                Else
                    FormMain.lblMsg.Text = "Downloading " & pURL & " failed "
                    FormMain.lblMsg.Refresh()
                End If
                fnDebug(FormMain.lblMsg.Text)
            End If

        Catch ex As Exception
            ' Builds one message from the error number, message, inner message and stack trace.
            pOutReason = "Get Web File Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            If ex.StackTrace IsNot Nothing Then
                pOutReason &= " " & ex.StackTrace.ToString
            End If
            ' With MyTesting set, execution breaks into the debugger before the error is reported.
            If MyTesting Then Stop
            If pReportErr = True Then
                DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason)
            Else
                fnDebug(pOutReason)
            End If
            GoTo ExitHere
        End Try
        GetWebFile = True
ExitHere:
        ' A blocking client is always disposed here; a background client only when starting it
        ' failed, because on success the completion handler disposes it.
        If client IsNot Nothing AndAlso (Not pAsync OrElse Not GetWebFile) Then
            client.Dispose()
        End If
        fnDebug("Get Web File Exit " & GetWebFile & " " & pOutReason & " Report Err=" & pReportErr)
    End Function

    ''' <summary>
    ''' Returns True only when the file exists and its text is non-empty and holds no &lt;!DOCTYPE
    ''' in any letter case, which marks an HTML page served instead of the expected data.
    ''' </summary>
    Private Function GoodFileDownload(pFFn As String, Optional pURL As String = "",
                                      Optional pRenameBadFile As Boolean = True,
                                      Optional ByRef pOutReason As String = "") As Boolean
        Dim errCnt As Integer
        Dim readAllT As String
        Dim htmlName As String
        Dim htmlFFn As String
        errCnt = 0
        readAllT = ""
        htmlName = ""
        htmlFFn = ""

        On Error GoTo ErrHandler
        If My.Computer.FileSystem.FileExists(pFFn) Then
            readAllT = My.Computer.FileSystem.ReadAllText(pFFn)
            If readAllT = "" OrElse readAllT.ToUpper.Contains("<!DOCTYPE") Then
                ' bad download
                pOutReason = " failed - incorrect data received - web page "
                If pRenameBadFile Then
                    If readAllT <> "" Then
                        htmlName = "DownloadResults.htm"
                        ' Blanking the last path element keeps the trailing backslash, so
                        ' C:\data\a.iif gives C:\data\ and then C:\data\DownloadResults.htm; a
                        ' path with no backslash falls back to DataPath.
                        sAR2 = Split(pFFn, "\")
                        sar2Cnt = UBound(sAR2)
                        If sar2Cnt > 0 Then
                            sAR2(sar2Cnt) = ""
                            htmlFFn = Join(sAR2, "\")
                            errCnt = errCnt
                        Else
                            htmlFFn = DataPath
                        End If
                        htmlFFn &= htmlName

                        ' Any earlier results page is deleted first so the copy does not fail on
                        ' an existing file.
                        If My.Computer.FileSystem.FileExists(htmlFFn) Then
                            Kill(htmlFFn)
                        End If
                        My.Computer.FileSystem.CopyFile(pFFn, htmlFFn)

                        pOutReason &= " see " & htmlFFn
                    End If
                End If
            Else
                GoodFileDownload = True
            End If
        Else
            pOutReason = "Failed target file not found " & pFFn
        End If
ExitHere:
        fnDebug("Good FIle Download Exit " & GoodFileDownload & " " & pOutReason)
        Exit Function
ErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Good FIle Download Err=" & Ern & " " & Erd
        ' In testing, Stop breaks in and Resume retries the failing statement; otherwise the error
        ' is reported and the function returns False.
        If MyTesting Then
            Stop
            Resume
        End If
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg)
        Resume ExitHere
    End Function

    Private Sub client_DownloadProgressChanged(ByVal eventSender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)
        L = L
        D = CDbl(e.BytesReceived) / CDbl(e.TotalBytesToReceive)
        D2 = e.ProgressPercentage
        ' ProgressPercentage is a whole percent, so 45 becomes 0.45 and displays as 45.00%.
        FormMain.lblMsg.Text = "Downloading Progress " & Format(e.ProgressPercentage / 100, "00.00%")
        FormMain.lblMsg.Refresh()
        With frmHTTPSettings
            .ToolTip1.SetToolTip(.PB, Format(e.ProgressPercentage / 100, "00.00%") & " complete url=" & HTTPURLRinUse)
            ' The bar is scaled to bytes only when the total size is positive.
            If e.TotalBytesToReceive > 0 Then
                .PB.Maximum = e.TotalBytesToReceive
                .PB.Value = e.BytesReceived
            End If
            .PB.Refresh()
        End With
    End Sub

    ''' <summary>
    ''' e is typed Object, so e.Error and eventSender.BaseAddress are resolved late-bound at run
    ''' time.
    ''' </summary>
    Private Sub client_DownloadFileCompleted(ByVal eventSender As Object, ByVal e As Object)
        Dim outReason As String

        L = L

        outReason = ""
        On Error GoTo ErrHandler
        If (e IsNot Nothing) Then
            L = L
            If (e.error IsNot Nothing) Then
                FormMain.lblMsg.Text = e.Error.Message
                L = L
            Else
                MsgBox("Downloaded Complete " & eventSender.baseaddress)
            End If
        End If
        L = L
        ' The sender is the WebClient started by GetWebFile, which left it undisposed after a
        ' successful background start.
        If TypeOf eventSender Is IDisposable Then
            DirectCast(eventSender, IDisposable).Dispose()
        End If
        ' Checks the file named by FileBegingDownloaded, copying an HTML page to
        ' DownloadResults.htm; both outcomes end the handler.
        If Not GoodFileDownload(FileBegingDownloaded, , True, outReason) Then
            Exit Sub
        End If

ExitHere:
        Exit Sub
ErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "client_DownloadFileCompleted Err=" & Ern & " " & Erd
        ' Same testing break-and-retry as GoodFileDownload; otherwise the error is reported and
        ' the handler exits.
        If MyTesting Then
            Stop
            Resume
        End If
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg)
        Resume ExitHere
    End Sub

End Module
