Public Class frmPartnerInstructions
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Null verb opens the page in the default browser, shown normally.
        retB = ShellExecute(0, vbNullString, "https://fenbetix.com/qbinfo.php#QBO", vbNullString, LorveTorPath, SW_SHOWNORMAL)

    End Sub
End Class
