' Downloads a chosen set of files from an FTP server into the local data folder, selects the
' downloaded files in the main form's IIF list, and then applies the remote disposition chosen on
' this form. The disposition can delete the remote file, rename it with a ".DONE", extension,
' prefix or prefix-plus-timestamp, or move it to another folder. An FTPClient handles the download
' and delete, while a fresh FTPClass built from the same text boxes handles renames and moves.
' Results and failures are passed back through pOutReason, and runtime errors go to a shared error
' handler.
Imports Microsoft.VisualBasic

Imports System.IO
Imports System.IO.Path

Imports MisaRel
Imports CyleTra


Partial Public Class frmFTPSettings
    Inherits System.Windows.Forms.Form

    Private Sub Label2_Click(sender As Object, e As EventArgs) Handles Label2.Click

    End Sub

    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click

    End Sub

    Private Function DoFTPFileDownloadAndDispostion(ByRef myFilesAR() As String, Optional ByRef pOutReason As String = Nothing) As Integer
        Dim I As Integer = 0

        Const Routine As String = "Do FTP File Download And Dispostion"


        On Error GoTo Err_Handler

        Dim myRemoteFn As String = Nothing
        Dim myFileNameUC As String = Nothing
        Dim myNewFileName As String = Nothing
        Dim myRenameMsg As String = Nothing

        Dim myFTPClient As FTPClient

        DoFTPFileDownloadAndDispostion = Nothing

        fnDebug(Routine & " entered ")

        myFTPClient = New FTPClient(Trim(txtFTPURL.Text), Trim(txtFTPUser.Text), DecodePSWD(Trim(txtFTPPw.Text)), True)
        ' The files were listed in the remote folder, so they are downloaded and deleted there.
        If Trim(txtFTPRemotePath.Text) <> vbNullString Then myFTPClient.CurrentDirectory = Trim(txtFTPRemotePath.Text)

        ' Each non-empty name gets a leading slash, so "a.iif" becomes "/a.iif". The array is
        ' ByRef, so the caller also sees the changed names, and later steps build remote paths
        ' from them.
        For I = 0 To UBound(myFilesAR)
            If myFilesAR(I) <> vbNullString AndAlso Not myFilesAR(I).StartsWith("/") Then
                myFilesAR(I) = "/" & myFilesAR(I)
            End If
        Next I

        I = frmMain.filIIF.Items.Count
        Dim mySelectedCount As Integer = frmMain.filIIF.SelectedItems.Count

        ' Files go into DataPath and are overwritten only when chkFTPOverwrite is ticked;
        ' pOutReason receives the client's reason text.
        If myFTPClient.DownloadFiles(myFilesAR, Nothing, DataPath, chkFTPOverwrite.Checked, Nothing, pOutReason) Then


            ' The count shown comes from lstFTPFileIn, not from the length of myFilesAR.
            lblMsg.Text = "FTP Downloading completed file count=" & Format(lstFTPFileIn.Items.Count, FormatLarge)
            lblMsg.Refresh()
            frmMain.lblMsg.Text = lblMsg.Text
            frmMain.lblMsg.Refresh()

            SSTab1.SelectTab(0)

            I = frmMain.filIIF.Items.Count
            mySelectedCount = frmMain.filIIF.SelectedItems.Count
            I = I
            frmMain.filIIF.Refresh()
            Dim X As Integer = 0

            ' Each downloaded name is compared in upper case against every entry in
            ' frmMain.filIIF, including the added leading slash, and every matching entry is
            ' selected.
            For X = 0 To UBound(myFilesAR)

                myFileNameUC = UCase(myFilesAR(X))

                For I = 0 To frmMain.filIIF.Items.Count - 1

                    Dim myItemInText As String = UCase(frmMain.filIIF.Items(I))

                    If myItemInText = myFileNameUC Then
                        frmMain.filIIF.SetSelected(I, True)
                    End If

                Next I

            Next X

            dtpFTPSourceSelectionFromDateLast.Value = Now

            ' The rename object's base URL is the server URL passed through slashAddBack, followed
            ' by the remote path with its leading slashes removed.
            FTP = New FTPClass
            FTP.URLBase = slashAddBack(txtFTPURL.Text, "/") & Trim(txtFTPRemotePath.Text).TrimStart("/"c)
            FTP.UserName = txtFTPUser.Text
            FTP.Password = DecodePSWD(txtFTPPw.Text.Trim)

            ' The option buttons are tested in a fixed order, so the first branch whose condition
            ' holds decides what happens to each file.
            If optFTPDispRenameFileDont.Checked = False Then


                For X = 0 To UBound(myFilesAR)

                    myRemoteFn = Trim(myFilesAR(X))
                    ' The timestamp suffix is rebuilt for each file and is used only by the
                    ' prefix-plus-timestamp branch.
                    myNewFileName = "_" & GetDateTimeString()

                    If myRemoteFn <> Nothing Then

                        If optFTPDispDeleteFile.Checked = True Then
                            If myFTPClient.FtpDelete(myRemoteFn) = False Then
                                I = I
                            End If


                        ElseIf optFTPDispRenameFileDone.Checked Then
                            ' For example, "/a.iif" is renamed to "/a.iif.DONE".
                            If FTP.Rename(myRemoteFn, myRemoteFn & ".DONE", myRenameMsg, False, True) = True Then
                                I = I
                            End If

                        ElseIf optFTPDispRenameFileTo.Checked And Trim(txtDispRenameFileWithExtension.Text <> Nothing) Then

                            If FTP.Rename(myRemoteFn, myRemoteFn & txtDispRenameFileWithExtension.Text, myRenameMsg, False, True) = True Then
                                I = I
                            End If

                        ElseIf optFTPDispRenameFileWithPrefix.Checked And Trim(txtFTPDispRenameFileWithPrefix.Text <> Nothing) Then
                            ' The prefix goes in front of the slashed name, so prefix "old" and
                            ' "/a.iif" give "old/a.iif".
                            If FTP.Rename(myRemoteFn, txtFTPDispRenameFileWithPrefix.Text & myRemoteFn, myRenameMsg, False, True) = True Then
                                I = I
                            End If


                        ElseIf optFTPDispRenameFileWithPrefixDT.Checked And Trim(txtFTPDispRenameFileWithPrefix.Text <> Nothing) Then
                            ' This produces the prefix, the name, an underscore and the timestamp
                            ' from GetDateTimeString.
                            If FTP.Rename(myRemoteFn, txtFTPDispRenameFileWithPrefix.Text & myRemoteFn & myNewFileName, myRenameMsg, False, True) = True Then
                                I = I
                            End If

                        ElseIf optFTPDispMoveToFolder.Checked And Trim(txtDispMoveFileFolder.Text <> Nothing) Then

                            'original moved to
                            myNewFileName = Replace(txtDispMoveFileFolder.Text & myRemoteFn, "//", "/")

                            I = I

                            ' Folder "/done/" and "/a.iif" give "/done//a.iif", which is collapsed
                            ' to "/done/a.iif". The source loses its leading slash, becoming
                            ' "a.iif", before the move.
                            If myRemoteFn.StartsWith("/") Then
                                myRemoteFn = Mid(myRemoteFn, 2)
                            End If

                            ' pOutReason is handed to Rename, and on failure the file name is put
                            ' in front of whatever text it holds.
                            If FTP.Rename(myRemoteFn, myNewFileName, pOutReason, False, True) = True Then
                                I = I
                            Else

                                I = I

                                pOutReason = "Failure to move file on FTP server file" & myRemoteFn & vbCrLf & pOutReason
                            End If


                        End If
                    End If

                Next X
            End If

            DoFTPFileDownloadAndDispostion = 0

        Else
            ' When the download fails, no selection or disposition is done; only the reason text
            ' is prefixed.
            pOutReason = "Unable to download " & pOutReason

        End If

Exit_Handler:
        Exit Function
Err_Handler:
        ' The error number, description and message are stored in the shared Ern, Erd and Msg. In
        ' testing mode the debugger stops and execution resumes at the next statement; otherwise
        ' the user is prompted and the function exits.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do FTP File Download and Disposition Err=" & Ern & " " & Erd

        If MyTesting = True Then
            Stop
            Resume Next
        End If

        Call DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        Resume Exit_Handler

    End Function


End Class
