<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReadMe
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lstReadMe = New System.Windows.Forms.ListBox()
        Me.cmdAccept = New System.Windows.Forms.Button()
        Me.cmdDecline = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lstReadMe
        '
        Me.lstReadMe.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstReadMe.FormattingEnabled = True
        Me.lstReadMe.HorizontalScrollbar = True
        Me.lstReadMe.Location = New System.Drawing.Point(12, 12)
        Me.lstReadMe.Name = "lstReadMe"
        Me.lstReadMe.Size = New System.Drawing.Size(600, 381)
        Me.lstReadMe.TabIndex = 0
        '
        'cmdAccept
        '
        Me.cmdAccept.BackColor = System.Drawing.Color.Lime
        Me.cmdAccept.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAccept.Location = New System.Drawing.Point(386, 404)
        Me.cmdAccept.Name = "cmdAccept"
        Me.cmdAccept.Size = New System.Drawing.Size(110, 36)
        Me.cmdAccept.TabIndex = 1
        Me.cmdAccept.Text = "I Accept"
        Me.cmdAccept.UseVisualStyleBackColor = False
        '
        'cmdDecline
        '
        Me.cmdDecline.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDecline.Location = New System.Drawing.Point(502, 404)
        Me.cmdDecline.Name = "cmdDecline"
        Me.cmdDecline.Size = New System.Drawing.Size(110, 36)
        Me.cmdDecline.TabIndex = 2
        Me.cmdDecline.Text = "I Decline"
        Me.cmdDecline.UseVisualStyleBackColor = True
        '
        'frmReadMe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(624, 452)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdDecline)
        Me.Controls.Add(Me.cmdAccept)
        Me.Controls.Add(Me.lstReadMe)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmReadMe"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "License Agreement"
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents lstReadMe As System.Windows.Forms.ListBox
    Friend WithEvents cmdAccept As System.Windows.Forms.Button
    Friend WithEvents cmdDecline As System.Windows.Forms.Button
End Class
