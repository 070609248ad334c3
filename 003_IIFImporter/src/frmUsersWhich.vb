''' <summary>
''' Lets the user pick one QuickBooks OAuth2 user from the shared Oauth2userLO list and hands the
''' choice back through the shared Oauth2user. Load fills the list and starts a timer that keeps
''' pulling the window to the front, and choosing, double-clicking or deleting stops it.
''' Double-click or Close returns OK, Cancel returns Cancel, and Delete removes the user from the
''' list and passes it to Deleteuser. The closing handler normalizes Oauth2user whichever way the
''' form closes.
''' </summary>
Public Class frmUsersWhich
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        ' Close stays enabled after a delete clears the list, so a click here may have no
        ' selection; the closing handler then leaves the choice empty.
        Oauth2user = lstUsers.SelectedItem
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub lstUsers_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstUsers.DoubleClick

        retB = 0
        ' Stopping the timer here ends the focus grabbing before the dialog closes.
        Timer1.Enabled = False
        Oauth2user = lstUsers.SelectedItem
        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    Private Sub cmdQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdQuit.Click

        retB = MsgBox("Are your sure you want to Terminate the program?", MsgBoxStyle.YesNo)
        ' Any other answer leaves the program running.
        If retB = MsgBoxResult.Yes Then
            CloseEnd("")
        End If

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Cancel leaves Oauth2user as it was; only the closing handler may blank it.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub frmUsersWhich_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblCopyRight.Text = My.Application.Info.Copyright

        CreateCtlCollection(Me, -3)
        SetPVEnables(Me, ToolTip1, "for testing", True, False, False, "internal use")
        lstUsers.Items.Clear()
        ' Items keep the order of Oauth2userLO, so a list index is also an index into
        ' Oauth2userLO, which delete relies on.
        For Each str As String In Oauth2userLO
            lstUsers.Items.Add(str)
        Next str
        Timer1.Enabled = True

    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click


        Dim TheUser As String = lstUsers.SelectedItem
        Dim MsgStr As String = ""
        retB = 0
        Timer1.Enabled = False
        Dim dGood As Boolean
        ' With no selection TheUser is Nothing, which VB compares equal to an empty string, so
        ' nothing is deleted.
        If TheUser <> "" Then
            retB = MsgBox("Are you sure you want to delete QuickBooks User (" & TheUser & ") from the list", MsgBoxStyle.YesNo)

            If retB = MsgBoxResult.Yes Then

                Oauth2userLO.RemoveAt(lstUsers.SelectedIndex)
                ' Clearing the choice keeps the deleted user from being returned by Close.
                Oauth2user = ""
                dGood = Deleteuser(TheUser, "")
                lstUsers.Items.Clear()
                For Each str As String In Oauth2userLO
                    lstUsers.Items.Add(str)
                Next str

            End If
        End If
        ' Logs on every click; dGood stays False when nothing was deleted.
        fnDebug("frm User Which Delete Click Exit " & dGood & " " & MsgStr & " user=" & TheUser & " Resp=" & retB, 5, False, True, True, False, "")


    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            ' Reactivates the window by its title on each tick, and any failure is ignored.
            AppActivate(Me.Text)
        Catch ex As Exception
            iNop = iNop
        End Try

    End Sub

    Private Sub frmUsersWhich_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' No selection, or a value holding three consecutive tabs, is never returned as a user.
        ' This check runs on every close path.
        If Oauth2user Is Nothing OrElse Oauth2user.Contains(vbTab & vbTab & vbTab) Then Oauth2user = ""

    End Sub

    Private Sub lstUsers_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstUsers.SelectedIndexChanged
        cmdClose.BackColor = Color.Lime
        cmdClose.Enabled = True
        Timer1.Enabled = False
    End Sub
End Class
