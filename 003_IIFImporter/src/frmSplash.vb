Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Friend Class frmSplash

    Private Sub frmSplash_KeyPress(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Round-trips the character through its code, so a zero code marks the key as handled and
        ' suppresses it.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub frmSplash_Load(eventSender As System.Object, eventArgs As System.EventArgs) Handles MyBase.Load

        lblVersion.Text = "Build " & AppVer ' full version
        lblQBCompany.Text = QBCompanyName

        Text = My.Application.Info.ProductName

        ' Names longer than 30 characters get a 16-point label font.
        If Len(My.Application.Info.ProductName) > 30 Then
            lblProductName.Font = VB6.FontChangeSize(lblProductName.Font, 16)
        End If

        lblCopyright.Text = My.Application.Info.Copyright
        lblLicenseTo.Text = ""

        ' Title becomes the product name followed by " Bld", the version, " for " and the company
        ' name.
        Text = Text & " Bld" & AppVer & " for " & QBCompanyName

        lblWorkingFolder.Text = ProdPath


    End Sub


    Private Sub Form_Terminate_Renamed()
        fnDebug("frm Spash Terminating",
                5,
                False,
                True,
                True,
                False,
                "")

    End Sub

    Private Sub frmSplash_FormClosed(eventSender As Object, eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        fnDebug("frm Spash Unloading",
                5,
                False,
                True,
                True,
                False,
                "")
    End Sub

    Private Sub Frame1_Click() Handles Frame1.Click
        ' ShellExecute opens the address with its default handler, and the result is kept in retB.
        retB = ShellExecute(0, vbNullString, "http://www.lorvetor.com/QuickBooks_Products.htm", vbNullString,
                            "", SW_SHOWNORMAL)
    End Sub


    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

    End Sub
End Class
