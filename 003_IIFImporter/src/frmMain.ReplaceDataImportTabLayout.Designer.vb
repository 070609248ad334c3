Partial Class frmMain
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart8()
        Me.grpReplaceData.Controls.Add(Me.TextBox2)
        Me.grpReplaceData.Controls.Add(Me._chkReplaceIncludeFrom_7)
        Me.grpReplaceData.Controls.Add(Me._chkReplaceIncludeFrom_6)
        Me.grpReplaceData.Controls.Add(Me._chkReplaceIncludeFrom_5)
        Me.grpReplaceData.Controls.Add(Me._chkReplaceIncludeFrom_4)
        Me.grpReplaceData.Controls.Add(Me._chkReplaceIncludeFrom_3)
        Me.grpReplaceData.Controls.Add(Me._chkReplaceIncludeFrom_2)
        Me.grpReplaceData.Controls.Add(Me._txtReplaceParseFrom_7)
        Me.grpReplaceData.Controls.Add(Me._txtReplaceParseFrom_6)
        Me.grpReplaceData.Controls.Add(Me._txtReplaceParseFrom_5)
        Me.grpReplaceData.Controls.Add(Me._txtReplaceParseFrom_4)
        Me.grpReplaceData.Controls.Add(Me._txtReplaceParseFrom_3)
        Me.grpReplaceData.Controls.Add(Me._txtReplaceParseFrom_2)
        Me.grpReplaceData.Controls.Add(Me._chkReplaceIncludeTo_1)
        Me.grpReplaceData.Controls.Add(Me.CheckBox2)
        Me.grpReplaceData.Controls.Add(Me._txtReplaceParseTo_1)
        Me.grpReplaceData.Controls.Add(Me._txtReplaceParseFrom_1)
        Me.grpReplaceData.Controls.Add(Me._chkReplaceIncludeTo_0)
        Me.grpReplaceData.Controls.Add(Me._chkReplaceIncludeFrom_0)
        Me.grpReplaceData.Controls.Add(Me._txtReplaceParseTo_0)
        Me.grpReplaceData.Controls.Add(Me._txtReplaceParseFrom_0)
        Me.grpReplaceData.Controls.Add(Me.Label37)
        Me.grpReplaceData.Controls.Add(Me.Label36)
        Me.grpReplaceData.Controls.Add(Me.Label35)
        Me.grpReplaceData.Controls.Add(Me.Label34)
        Me.grpReplaceData.BackColor = System.Drawing.SystemColors.Control
        Me.grpReplaceData.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpReplaceData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpReplaceData.Location = New System.Drawing.Point(470, 6)
        Me.grpReplaceData.Name = "grpReplaceData"
        Me.grpReplaceData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.grpReplaceData.Size = New System.Drawing.Size(235, 230)
        Me.grpReplaceData.TabIndex = 194
        Me.grpReplaceData.TabStop = False
        Me.grpReplaceData.Text = "Replace Data (Parse From / To)"
        '
        '_chkReplaceIncludeTo_2
        '
        Me._chkReplaceIncludeTo_2.BackColor = System.Drawing.SystemColors.Control
        Me._chkReplaceIncludeTo_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkReplaceIncludeTo_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkReplaceIncludeTo_2.Location = New System.Drawing.Point(186, 80)
        Me._chkReplaceIncludeTo_2.Name = "_chkReplaceIncludeTo_2"
        Me._chkReplaceIncludeTo_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkReplaceIncludeTo_2.Size = New System.Drawing.Size(17, 17)
        Me._chkReplaceIncludeTo_2.TabIndex = 210
        Me._chkReplaceIncludeTo_2.Tag = "chkReplaceIncludeTo"
        Me._chkReplaceIncludeTo_2.Text = "Include to characters"
        Me.ToolTip1.SetToolTip(Me._chkReplaceIncludeTo_2, "Include these characters (For Testing Only)")
        Me._chkReplaceIncludeTo_2.UseVisualStyleBackColor = False
        '
        '_chkReplaceIncludeTo_3
        '
        Me._chkReplaceIncludeTo_3.BackColor = System.Drawing.SystemColors.Control
        Me._chkReplaceIncludeTo_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkReplaceIncludeTo_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkReplaceIncludeTo_3.Location = New System.Drawing.Point(186, 104)
        Me._chkReplaceIncludeTo_3.Name = "_chkReplaceIncludeTo_3"
        Me._chkReplaceIncludeTo_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkReplaceIncludeTo_3.Size = New System.Drawing.Size(17, 17)
        Me._chkReplaceIncludeTo_3.TabIndex = 214
        Me._chkReplaceIncludeTo_3.Tag = "chkReplaceIncludeTo"
        Me._chkReplaceIncludeTo_3.Text = "Include to characters"
        Me.ToolTip1.SetToolTip(Me._chkReplaceIncludeTo_3, "Include these characters (For Testing Only)")
        Me._chkReplaceIncludeTo_3.UseVisualStyleBackColor = False
        '
        '_chkReplaceIncludeTo_4
        '
        Me._chkReplaceIncludeTo_4.BackColor = System.Drawing.SystemColors.Control
        Me._chkReplaceIncludeTo_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkReplaceIncludeTo_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkReplaceIncludeTo_4.Location = New System.Drawing.Point(186, 128)
        Me._chkReplaceIncludeTo_4.Name = "_chkReplaceIncludeTo_4"
        Me._chkReplaceIncludeTo_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkReplaceIncludeTo_4.Size = New System.Drawing.Size(17, 17)
        Me._chkReplaceIncludeTo_4.TabIndex = 218
        Me._chkReplaceIncludeTo_4.Tag = "chkReplaceIncludeTo"
        Me._chkReplaceIncludeTo_4.Text = "Include to characters"
        Me.ToolTip1.SetToolTip(Me._chkReplaceIncludeTo_4, "Include these characters (For Testing Only)")
        Me._chkReplaceIncludeTo_4.UseVisualStyleBackColor = False
        '
        '_chkReplaceIncludeTo_5
        '
        Me._chkReplaceIncludeTo_5.BackColor = System.Drawing.SystemColors.Control
        Me._chkReplaceIncludeTo_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkReplaceIncludeTo_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkReplaceIncludeTo_5.Location = New System.Drawing.Point(186, 152)
        Me._chkReplaceIncludeTo_5.Name = "_chkReplaceIncludeTo_5"
        Me._chkReplaceIncludeTo_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkReplaceIncludeTo_5.Size = New System.Drawing.Size(17, 17)
        Me._chkReplaceIncludeTo_5.TabIndex = 222
        Me._chkReplaceIncludeTo_5.Tag = "chkReplaceIncludeTo"
        Me._chkReplaceIncludeTo_5.Text = "Include to characters"
        Me.ToolTip1.SetToolTip(Me._chkReplaceIncludeTo_5, "Include these characters (For Testing Only)")
        Me._chkReplaceIncludeTo_5.UseVisualStyleBackColor = False
        '
        '_chkReplaceIncludeTo_6
        '
        Me._chkReplaceIncludeTo_6.BackColor = System.Drawing.SystemColors.Control
        Me._chkReplaceIncludeTo_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkReplaceIncludeTo_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkReplaceIncludeTo_6.Location = New System.Drawing.Point(186, 176)
        Me._chkReplaceIncludeTo_6.Name = "_chkReplaceIncludeTo_6"
        Me._chkReplaceIncludeTo_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkReplaceIncludeTo_6.Size = New System.Drawing.Size(17, 17)
        Me._chkReplaceIncludeTo_6.TabIndex = 226
        Me._chkReplaceIncludeTo_6.Tag = "chkReplaceIncludeTo"
        Me._chkReplaceIncludeTo_6.Text = "Include to characters"
        Me.ToolTip1.SetToolTip(Me._chkReplaceIncludeTo_6, "Include these characters (For Testing Only)")
        Me._chkReplaceIncludeTo_6.UseVisualStyleBackColor = False
        '
        '_chkReplaceIncludeTo_7
        '
        Me._chkReplaceIncludeTo_7.BackColor = System.Drawing.SystemColors.Control
        Me._chkReplaceIncludeTo_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkReplaceIncludeTo_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkReplaceIncludeTo_7.Location = New System.Drawing.Point(186, 200)
        Me._chkReplaceIncludeTo_7.Name = "_chkReplaceIncludeTo_7"
        Me._chkReplaceIncludeTo_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkReplaceIncludeTo_7.Size = New System.Drawing.Size(17, 17)
        Me._chkReplaceIncludeTo_7.TabIndex = 230
        Me._chkReplaceIncludeTo_7.Tag = "chkReplaceIncludeTo"
        Me._chkReplaceIncludeTo_7.Text = "Include to characters"
        Me.ToolTip1.SetToolTip(Me._chkReplaceIncludeTo_7, "Include these characters (For Testing Only)")
        Me._chkReplaceIncludeTo_7.UseVisualStyleBackColor = False
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox1.Location = New System.Drawing.Point(132, 78)
        Me.TextBox1.MaxLength = 0
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox1.Size = New System.Drawing.Size(37, 20)
        Me.TextBox1.TabIndex = 209
        Me.ToolTip1.SetToolTip(Me.TextBox1, "Parse start to these characters (For Testing Only)")
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox2.Location = New System.Drawing.Point(132, 102)
        Me.TextBox2.MaxLength = 0
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBox2.Size = New System.Drawing.Size(37, 20)
        Me.TextBox2.TabIndex = 213
        Me.ToolTip1.SetToolTip(Me.TextBox2, "Parse start to these characters (For Testing Only)")
        '
        '_chkReplaceIncludeFrom_7
        '
        Me._chkReplaceIncludeFrom_7.BackColor = System.Drawing.SystemColors.Control
        Me._chkReplaceIncludeFrom_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkReplaceIncludeFrom_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkReplaceIncludeFrom_7.Location = New System.Drawing.Point(81, 200)
        Me._chkReplaceIncludeFrom_7.Name = "_chkReplaceIncludeFrom_7"
        Me._chkReplaceIncludeFrom_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkReplaceIncludeFrom_7.Size = New System.Drawing.Size(17, 17)
        Me._chkReplaceIncludeFrom_7.TabIndex = 228
        Me._chkReplaceIncludeFrom_7.Tag = "chkReplaceIncludeFrom"
        Me._chkReplaceIncludeFrom_7.Text = "Include from characters"
        Me.ToolTip1.SetToolTip(Me._chkReplaceIncludeFrom_7, "Include these characters (For Testing Only)")
        Me._chkReplaceIncludeFrom_7.UseVisualStyleBackColor = False
        '
        '_chkReplaceIncludeFrom_6
        '
        Me._chkReplaceIncludeFrom_6.BackColor = System.Drawing.SystemColors.Control
        Me._chkReplaceIncludeFrom_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkReplaceIncludeFrom_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkReplaceIncludeFrom_6.Location = New System.Drawing.Point(81, 176)
        Me._chkReplaceIncludeFrom_6.Name = "_chkReplaceIncludeFrom_6"
        Me._chkReplaceIncludeFrom_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkReplaceIncludeFrom_6.Size = New System.Drawing.Size(17, 17)
        Me._chkReplaceIncludeFrom_6.TabIndex = 224
        Me._chkReplaceIncludeFrom_6.Tag = "chkReplaceIncludeFrom"
        Me._chkReplaceIncludeFrom_6.Text = "Include from characters"
        Me.ToolTip1.SetToolTip(Me._chkReplaceIncludeFrom_6, "Include these characters (For Testing Only)")
        Me._chkReplaceIncludeFrom_6.UseVisualStyleBackColor = False
        '
        '_chkReplaceIncludeFrom_5
        '
        Me._chkReplaceIncludeFrom_5.BackColor = System.Drawing.SystemColors.Control
        Me._chkReplaceIncludeFrom_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkReplaceIncludeFrom_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkReplaceIncludeFrom_5.Location = New System.Drawing.Point(81, 152)
        Me._chkReplaceIncludeFrom_5.Name = "_chkReplaceIncludeFrom_5"
        Me._chkReplaceIncludeFrom_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkReplaceIncludeFrom_5.Size = New System.Drawing.Size(17, 17)
        Me._chkReplaceIncludeFrom_5.TabIndex = 220
        Me._chkReplaceIncludeFrom_5.Tag = "chkReplaceIncludeFrom"
        Me._chkReplaceIncludeFrom_5.Text = "Include from characters"
        Me.ToolTip1.SetToolTip(Me._chkReplaceIncludeFrom_5, "Include these characters (For Testing Only)")
        Me._chkReplaceIncludeFrom_5.UseVisualStyleBackColor = False
        '
        '_chkReplaceIncludeFrom_4
        '
        Me._chkReplaceIncludeFrom_4.BackColor = System.Drawing.SystemColors.Control
        Me._chkReplaceIncludeFrom_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkReplaceIncludeFrom_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkReplaceIncludeFrom_4.Location = New System.Drawing.Point(81, 128)
        Me._chkReplaceIncludeFrom_4.Name = "_chkReplaceIncludeFrom_4"
        Me._chkReplaceIncludeFrom_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkReplaceIncludeFrom_4.Size = New System.Drawing.Size(17, 17)
        Me._chkReplaceIncludeFrom_4.TabIndex = 216
        Me._chkReplaceIncludeFrom_4.Tag = "chkReplaceIncludeFrom"
        Me._chkReplaceIncludeFrom_4.Text = "Include from characters"
        Me.ToolTip1.SetToolTip(Me._chkReplaceIncludeFrom_4, "Include these characters (For Testing Only)")
        Me._chkReplaceIncludeFrom_4.UseVisualStyleBackColor = False
        '
        '_chkReplaceIncludeFrom_3
        '
        Me._chkReplaceIncludeFrom_3.BackColor = System.Drawing.SystemColors.Control
        Me._chkReplaceIncludeFrom_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkReplaceIncludeFrom_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkReplaceIncludeFrom_3.Location = New System.Drawing.Point(81, 104)
        Me._chkReplaceIncludeFrom_3.Name = "_chkReplaceIncludeFrom_3"
        Me._chkReplaceIncludeFrom_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkReplaceIncludeFrom_3.Size = New System.Drawing.Size(17, 17)
        Me._chkReplaceIncludeFrom_3.TabIndex = 212
        Me._chkReplaceIncludeFrom_3.Tag = "chkReplaceIncludeFrom"
        Me._chkReplaceIncludeFrom_3.Text = "Include from characters"
        Me.ToolTip1.SetToolTip(Me._chkReplaceIncludeFrom_3, "Include these characters (For Testing Only)")
        Me._chkReplaceIncludeFrom_3.UseVisualStyleBackColor = False
        '
        '_chkReplaceIncludeFrom_2
        '
        Me._chkReplaceIncludeFrom_2.BackColor = System.Drawing.SystemColors.Control
        Me._chkReplaceIncludeFrom_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkReplaceIncludeFrom_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkReplaceIncludeFrom_2.Location = New System.Drawing.Point(81, 80)
        Me._chkReplaceIncludeFrom_2.Name = "_chkReplaceIncludeFrom_2"
        Me._chkReplaceIncludeFrom_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkReplaceIncludeFrom_2.Size = New System.Drawing.Size(17, 17)
        Me._chkReplaceIncludeFrom_2.TabIndex = 208
        Me._chkReplaceIncludeFrom_2.Tag = "chkReplaceIncludeFrom"
        Me._chkReplaceIncludeFrom_2.Text = "Include from characters"
        Me.ToolTip1.SetToolTip(Me._chkReplaceIncludeFrom_2, "Include these characters (For Testing Only)")
        Me._chkReplaceIncludeFrom_2.UseVisualStyleBackColor = False
        '
        '_txtReplaceParseFrom_7
        '
        Me._txtReplaceParseFrom_7.BackColor = System.Drawing.SystemColors.Window
        Me._txtReplaceParseFrom_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtReplaceParseFrom_7.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtReplaceParseFrom_7.Location = New System.Drawing.Point(28, 198)
        Me._txtReplaceParseFrom_7.MaxLength = 0
        Me._txtReplaceParseFrom_7.Name = "_txtReplaceParseFrom_7"
        Me._txtReplaceParseFrom_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtReplaceParseFrom_7.Size = New System.Drawing.Size(37, 20)
        Me._txtReplaceParseFrom_7.TabIndex = 227
        Me._txtReplaceParseFrom_7.Tag = "txtReplaceParseFrom"
        Me.ToolTip1.SetToolTip(Me._txtReplaceParseFrom_7, "Parse start from these characters (For Testing Only)")
        '
        '_txtReplaceParseFrom_6
        '
        Me._txtReplaceParseFrom_6.BackColor = System.Drawing.SystemColors.Window
        Me._txtReplaceParseFrom_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtReplaceParseFrom_6.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtReplaceParseFrom_6.Location = New System.Drawing.Point(28, 174)
        Me._txtReplaceParseFrom_6.MaxLength = 0
        Me._txtReplaceParseFrom_6.Name = "_txtReplaceParseFrom_6"
        Me._txtReplaceParseFrom_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtReplaceParseFrom_6.Size = New System.Drawing.Size(37, 20)
        Me._txtReplaceParseFrom_6.TabIndex = 223
        Me._txtReplaceParseFrom_6.Tag = "txtReplaceParseFrom"
        Me.ToolTip1.SetToolTip(Me._txtReplaceParseFrom_6, "Parse start from these characters (For Testing Only)")
        '
        '_txtReplaceParseFrom_5
        '
        Me._txtReplaceParseFrom_5.BackColor = System.Drawing.SystemColors.Window
        Me._txtReplaceParseFrom_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtReplaceParseFrom_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtReplaceParseFrom_5.Location = New System.Drawing.Point(28, 150)
        Me._txtReplaceParseFrom_5.MaxLength = 0
        Me._txtReplaceParseFrom_5.Name = "_txtReplaceParseFrom_5"
        Me._txtReplaceParseFrom_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtReplaceParseFrom_5.Size = New System.Drawing.Size(37, 20)
        Me._txtReplaceParseFrom_5.TabIndex = 219
        Me._txtReplaceParseFrom_5.Tag = "txtReplaceParseFrom"
        Me.ToolTip1.SetToolTip(Me._txtReplaceParseFrom_5, "Parse start from these characters (For Testing Only)")
        '
        '_txtReplaceParseFrom_4
        '
        Me._txtReplaceParseFrom_4.BackColor = System.Drawing.SystemColors.Window
        Me._txtReplaceParseFrom_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtReplaceParseFrom_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtReplaceParseFrom_4.Location = New System.Drawing.Point(28, 126)
        Me._txtReplaceParseFrom_4.MaxLength = 0
        Me._txtReplaceParseFrom_4.Name = "_txtReplaceParseFrom_4"
        Me._txtReplaceParseFrom_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtReplaceParseFrom_4.Size = New System.Drawing.Size(37, 20)
        Me._txtReplaceParseFrom_4.TabIndex = 215
        Me._txtReplaceParseFrom_4.Tag = "txtReplaceParseFrom"
        Me.ToolTip1.SetToolTip(Me._txtReplaceParseFrom_4, "Parse start from these characters (For Testing Only)")
        '
        '_txtReplaceParseFrom_3
        '
        Me._txtReplaceParseFrom_3.BackColor = System.Drawing.SystemColors.Window
        Me._txtReplaceParseFrom_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtReplaceParseFrom_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtReplaceParseFrom_3.Location = New System.Drawing.Point(28, 102)
        Me._txtReplaceParseFrom_3.MaxLength = 0
        Me._txtReplaceParseFrom_3.Name = "_txtReplaceParseFrom_3"
        Me._txtReplaceParseFrom_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtReplaceParseFrom_3.Size = New System.Drawing.Size(37, 20)
        Me._txtReplaceParseFrom_3.TabIndex = 211
        Me._txtReplaceParseFrom_3.Tag = "txtReplaceParseFrom"
        Me.ToolTip1.SetToolTip(Me._txtReplaceParseFrom_3, "Parse start from these characters (For Testing Only)")
        '
        '_txtReplaceParseFrom_2
        '
        Me._txtReplaceParseFrom_2.BackColor = System.Drawing.SystemColors.Window
        Me._txtReplaceParseFrom_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._txtReplaceParseFrom_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtReplaceParseFrom_2.Location = New System.Drawing.Point(28, 78)
        Me._txtReplaceParseFrom_2.MaxLength = 0
        Me._txtReplaceParseFrom_2.Name = "_txtReplaceParseFrom_2"
        Me._txtReplaceParseFrom_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtReplaceParseFrom_2.Size = New System.Drawing.Size(37, 20)
        Me._txtReplaceParseFrom_2.TabIndex = 207
        Me._txtReplaceParseFrom_2.Tag = "txtReplaceParseFrom"
        Me.ToolTip1.SetToolTip(Me._txtReplaceParseFrom_2, "Parse start from these characters (For Testing Only)")
        '
        'chkTruncateCFs
        '
        Me.chkTruncateCFs.AutoSize = True
        Me.chkTruncateCFs.BackColor = System.Drawing.SystemColors.Control
        Me.chkTruncateCFs.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTruncateCFs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTruncateCFs.Location = New System.Drawing.Point(24, 210)
        Me.chkTruncateCFs.Name = "chkTruncateCFs"
        Me.chkTruncateCFs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkTruncateCFs.Size = New System.Drawing.Size(157, 18)
        Me.chkTruncateCFs.TabIndex = 231
        Me.chkTruncateCFs.Tag = "chkTruncateCFs"
        Me.chkTruncateCFs.Text = "Truncate Custom Fields"
        Me.ToolTip1.SetToolTip(Me.chkTruncateCFs, "Cut custom field values to the length the company allows (Premier Edition or Better)")
        Me.chkTruncateCFs.UseVisualStyleBackColor = False
        '
        'grpACCNTParsing
        '
        Me.grpACCNTParsing.Controls.Add(Me.txtParseACCNTChr)
        Me.grpACCNTParsing.Controls.Add(Me.Label38)
        Me.grpACCNTParsing.Controls.Add(Me.Label39)
        Me.grpACCNTParsing.Controls.Add(Me.nudParseACCNTPos)
        Me.grpACCNTParsing.Controls.Add(Me.Label40)
        Me.grpACCNTParsing.Controls.Add(Me.nudParseCLASSPos)
        Me.grpACCNTParsing.BackColor = System.Drawing.SystemColors.Control
        Me.grpACCNTParsing.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpACCNTParsing.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpACCNTParsing.Location = New System.Drawing.Point(470, 242)
        Me.grpACCNTParsing.Name = "grpACCNTParsing"
        Me.grpACCNTParsing.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.grpACCNTParsing.Size = New System.Drawing.Size(280, 96)
        Me.grpACCNTParsing.TabIndex = 232
        Me.grpACCNTParsing.TabStop = False
        Me.grpACCNTParsing.Text = "ACCNT Parsing"
        '
        'nudParseCLASSPos
        '
        Me.nudParseCLASSPos.Location = New System.Drawing.Point(180, 66)
        Me.nudParseCLASSPos.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.nudParseCLASSPos.Name = "nudParseCLASSPos"
        Me.nudParseCLASSPos.Size = New System.Drawing.Size(44, 20)
        Me.nudParseCLASSPos.TabIndex = 238
        Me.nudParseCLASSPos.Tag = "nudParseCLASSPos"
        Me.ToolTip1.SetToolTip(Me.nudParseCLASSPos, "Part of the ACCNT field (split at the character) that holds the CLASS - 0 = none")
        Me.nudParseCLASSPos.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.BackColor = System.Drawing.SystemColors.Control
        Me.Label40.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label40.Location = New System.Drawing.Point(8, 68)
        Me.Label40.Name = "Label40"
        Me.Label40.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label40.Size = New System.Drawing.Size(150, 14)
        Me.Label40.TabIndex = 237
        Me.Label40.Text = "CLASS is part # (0 = none)"
        '
        'nudParseACCNTPos
        '
        Me.nudParseACCNTPos.Location = New System.Drawing.Point(180, 42)
        Me.nudParseACCNTPos.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.nudParseACCNTPos.Name = "nudParseACCNTPos"
        Me.nudParseACCNTPos.Size = New System.Drawing.Size(44, 20)
        Me.nudParseACCNTPos.TabIndex = 236
        Me.nudParseACCNTPos.Tag = "nudParseACCNTPos"
        Me.ToolTip1.SetToolTip(Me.nudParseACCNTPos, "Part of the ACCNT field (split at the character) that holds the account - 0 = whole field")
        Me.nudParseACCNTPos.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.BackColor = System.Drawing.SystemColors.Control
        Me.Label39.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label39.Location = New System.Drawing.Point(8, 44)
        Me.Label39.Name = "Label39"
        Me.Label39.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label39.Size = New System.Drawing.Size(160, 14)
        Me.Label39.TabIndex = 235
        Me.Label39.Text = "Account is part # (0 = whole)"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.BackColor = System.Drawing.SystemColors.Control
        Me.Label38.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label38.Location = New System.Drawing.Point(8, 20)
        Me.Label38.Name = "Label38"
        Me.Label38.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label38.Size = New System.Drawing.Size(150, 14)
        Me.Label38.TabIndex = 233
        Me.Label38.Text = "Split the ACCNT field at"
        '
        'txtParseACCNTChr
        '
        Me.txtParseACCNTChr.AcceptsReturn = True
        Me.txtParseACCNTChr.BackColor = System.Drawing.SystemColors.Window
        Me.txtParseACCNTChr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtParseACCNTChr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtParseACCNTChr.Location = New System.Drawing.Point(180, 17)
        Me.txtParseACCNTChr.MaxLength = 0
        Me.txtParseACCNTChr.Name = "txtParseACCNTChr"
        Me.txtParseACCNTChr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtParseACCNTChr.Size = New System.Drawing.Size(30, 20)
        Me.txtParseACCNTChr.TabIndex = 234
        Me.txtParseACCNTChr.Tag = "txtParseACCNTChr"
        Me.ToolTip1.SetToolTip(Me.txtParseACCNTChr, "Character that splits the ACCNT field into its parts")
        '
        'cboCurrency
        '
        Me.cboCurrency.BackColor = System.Drawing.SystemColors.Window
        Me.cboCurrency.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCurrency.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboCurrency.Location = New System.Drawing.Point(216, 348)
        Me.cboCurrency.Name = "cboCurrency"
        Me.cboCurrency.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboCurrency.Size = New System.Drawing.Size(178, 22)
        Me.cboCurrency.TabIndex = 24
        Me.cboCurrency.Tag = "cboCurrency"
        Me.ToolTip1.SetToolTip(Me.cboCurrency, "Currency (multi-currency companies)")
        '
        'chkProjectsEnabled
        '
        Me.chkProjectsEnabled.AutoSize = True
        Me.chkProjectsEnabled.BackColor = System.Drawing.SystemColors.Control
        Me.chkProjectsEnabled.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkProjectsEnabled.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkProjectsEnabled.Location = New System.Drawing.Point(8, 20)
        Me.chkProjectsEnabled.Name = "chkProjectsEnabled"
        Me.chkProjectsEnabled.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkProjectsEnabled.Size = New System.Drawing.Size(103, 18)
        Me.chkProjectsEnabled.TabIndex = 1
        Me.chkProjectsEnabled.Tag = "chkProjectsEnabled"
        Me.chkProjectsEnabled.Text = "Projects Enabled"
        Me.ToolTip1.SetToolTip(Me.chkProjectsEnabled, "Customers:Jobs that are projects are used as projects (Platinum Edition or Better)")
        Me.chkProjectsEnabled.UseVisualStyleBackColor = False
        '
        'lblProjectsWarning
        '
        Me.lblProjectsWarning.AutoSize = True
        Me.lblProjectsWarning.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProjectsWarning.ForeColor = System.Drawing.Color.Red
        Me.lblProjectsWarning.Location = New System.Drawing.Point(193, 160)
        Me.lblProjectsWarning.Name = "lblProjectsWarning"
        Me.lblProjectsWarning.Size = New System.Drawing.Size(0, 16)
        Me.lblProjectsWarning.TabIndex = 20
        '
        '_fraBase_2
        '
        Me._fraBase_2.Controls.Add(Me.chkProjectsEnabled)
        Me._fraBase_2.Controls.Add(Me.chkTimeActDoNotFormatName)
        Me._fraBase_2.Controls.Add(Me.chkDONTUseBillSPLDept)
        Me._fraBase_2.Controls.Add(Me.chkIgnoreUnknownHeadingsMsg)
        Me._fraBase_2.Controls.Add(Me.chkAddAndReplaceLists)
        Me._fraBase_2.Controls.Add(Me.chkCheckOrderTotal)
        Me._fraBase_2.Controls.Add(Me._Frame7_1)
        Me._fraBase_2.Controls.Add(Me.chkInventoryStartDate)
        Me._fraBase_2.Controls.Add(Me.dtpInventoryStart)
        Me._fraBase_2.Controls.Add(Me.chkRemoveComma)
        Me._fraBase_2.Controls.Add(Me.Frame5)
        Me._fraBase_2.BackColor = System.Drawing.SystemColors.Control
        Me._fraBase_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraBase_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraBase_2.Location = New System.Drawing.Point(3, 6)
        Me._fraBase_2.Name = "_fraBase_2"
        Me._fraBase_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraBase_2.Size = New System.Drawing.Size(763, 506)
        Me._fraBase_2.TabIndex = 124
        Me._fraBase_2.TabStop = False
        Me._fraBase_2.Text = ""
        '
        'chkCategorySubItemEnabled
        '
        Me.chkCategorySubItemEnabled.AutoSize = True
        Me.chkCategorySubItemEnabled.BackColor = System.Drawing.SystemColors.Control
        Me.chkCategorySubItemEnabled.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCategorySubItemEnabled.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCategorySubItemEnabled.Location = New System.Drawing.Point(6, 410)
        Me.chkCategorySubItemEnabled.Name = "chkCategorySubItemEnabled"
        Me.chkCategorySubItemEnabled.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCategorySubItemEnabled.Size = New System.Drawing.Size(190, 18)
        Me.chkCategorySubItemEnabled.TabIndex = 20
        Me.chkCategorySubItemEnabled.Tag = "chkCategorySubItemEnabled"
        Me.chkCategorySubItemEnabled.Text = "Category Sub Items Enabled"
        Me.ToolTip1.SetToolTip(Me.chkCategorySubItemEnabled, "Items under a category use the default item below as their parent (Premier Edition or Better)")
        Me.chkCategorySubItemEnabled.UseVisualStyleBackColor = False
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.BackColor = System.Drawing.SystemColors.Control
        Me.Label41.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label41.Location = New System.Drawing.Point(6, 434)
        Me.Label41.Name = "Label41"
        Me.Label41.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label41.Size = New System.Drawing.Size(120, 14)
        Me.Label41.TabIndex = 21
        Me.Label41.Text = "Category Default Item"
        '
        'txtCatDefaultItem
        '
        Me.txtCatDefaultItem.AcceptsReturn = True
        Me.txtCatDefaultItem.BackColor = System.Drawing.SystemColors.Window
        Me.txtCatDefaultItem.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCatDefaultItem.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCatDefaultItem.Location = New System.Drawing.Point(6, 450)
        Me.txtCatDefaultItem.MaxLength = 0
        Me.txtCatDefaultItem.Name = "txtCatDefaultItem"
        Me.txtCatDefaultItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCatDefaultItem.Size = New System.Drawing.Size(169, 20)
        Me.txtCatDefaultItem.TabIndex = 22
        Me.txtCatDefaultItem.Tag = "txtCatDefaultItem"
        Me.ToolTip1.SetToolTip(Me.txtCatDefaultItem, "Parent item used for category sub items")
        '
        'chkDONTUseBillSPLDept
        '
        Me.chkDONTUseBillSPLDept.AutoSize = True
        Me.chkDONTUseBillSPLDept.BackColor = System.Drawing.SystemColors.Control
        Me.chkDONTUseBillSPLDept.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDONTUseBillSPLDept.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDONTUseBillSPLDept.Location = New System.Drawing.Point(8, 68)
        Me.chkDONTUseBillSPLDept.Name = "chkDONTUseBillSPLDept"
        Me.chkDONTUseBillSPLDept.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDONTUseBillSPLDept.Size = New System.Drawing.Size(176, 18)
        Me.chkDONTUseBillSPLDept.TabIndex = 3
        Me.chkDONTUseBillSPLDept.Tag = "chkDONTUseBillSPLDept"
        Me.chkDONTUseBillSPLDept.Text = "DON'T use Bill SPL Department"
        Me.ToolTip1.SetToolTip(Me.chkDONTUseBillSPLDept, "The department of the bill lines (SPL) is not used")
        Me.chkDONTUseBillSPLDept.UseVisualStyleBackColor = False
        '
        'chkTimeActDoNotFormatName
        '
        Me.chkTimeActDoNotFormatName.AutoSize = True
        Me.chkTimeActDoNotFormatName.BackColor = System.Drawing.SystemColors.Control
        Me.chkTimeActDoNotFormatName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTimeActDoNotFormatName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTimeActDoNotFormatName.Location = New System.Drawing.Point(8, 44)
        Me.chkTimeActDoNotFormatName.Name = "chkTimeActDoNotFormatName"
        Me.chkTimeActDoNotFormatName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkTimeActDoNotFormatName.Size = New System.Drawing.Size(231, 18)
        Me.chkTimeActDoNotFormatName.TabIndex = 2
        Me.chkTimeActDoNotFormatName.Tag = "chkTimeActDoNotFormatName"
        Me.chkTimeActDoNotFormatName.Text = "Time Activity - do not format name (Last, First)"
        Me.ToolTip1.SetToolTip(Me.chkTimeActDoNotFormatName, "Names with a comma are kept as they are in Time Activities")
        Me.chkTimeActDoNotFormatName.UseVisualStyleBackColor = False
        '
        '_Frame7_1
        '
        Me._Frame7_1.Controls.Add(Me.chkMarkPending)
        Me._Frame7_1.Controls.Add(Me.chkSetToPrint)
        Me._Frame7_1.Controls.Add(Me.chkSetToEmail)
        Me._Frame7_1.Controls.Add(Me.chkClearedForced)
        Me._Frame7_1.Controls.Add(Me.chkAllowZeroJELines)
        Me._Frame7_1.Controls.Add(Me.chkIgnoreJETrnsZero)
        Me._Frame7_1.BackColor = System.Drawing.SystemColors.Control
        Me._Frame7_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Frame7_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame7_1.Location = New System.Drawing.Point(6, 190)
        Me._Frame7_1.Name = "_Frame7_1"
        Me._Frame7_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame7_1.Size = New System.Drawing.Size(250, 170)
        Me._Frame7_1.TabIndex = 8
        Me._Frame7_1.TabStop = False
        Me._Frame7_1.Text = "Transactions"
        '
        'chkIgnoreJETrnsZero
        '
        Me.chkIgnoreJETrnsZero.AutoSize = True
        Me.chkIgnoreJETrnsZero.BackColor = System.Drawing.SystemColors.Control
        Me.chkIgnoreJETrnsZero.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIgnoreJETrnsZero.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIgnoreJETrnsZero.Location = New System.Drawing.Point(8, 20)
        Me.chkIgnoreJETrnsZero.Name = "chkIgnoreJETrnsZero"
        Me.chkIgnoreJETrnsZero.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkIgnoreJETrnsZero.Size = New System.Drawing.Size(160, 18)
        Me.chkIgnoreJETrnsZero.TabIndex = 0
        Me.chkIgnoreJETrnsZero.Tag = "chkIgnoreJETrnsZero"
        Me.chkIgnoreJETrnsZero.Text = "Ignore JE TRNS line if zero"
        Me.ToolTip1.SetToolTip(Me.chkIgnoreJETrnsZero, "A Journal Entry TRNS line with a zero amount is skipped")
        Me.chkIgnoreJETrnsZero.UseVisualStyleBackColor = False
        '
        'chkAllowZeroJELines
        '
        Me.chkAllowZeroJELines.AutoSize = True
        Me.chkAllowZeroJELines.BackColor = System.Drawing.SystemColors.Control
        Me.chkAllowZeroJELines.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAllowZeroJELines.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAllowZeroJELines.Location = New System.Drawing.Point(8, 44)
        Me.chkAllowZeroJELines.Name = "chkAllowZeroJELines"
        Me.chkAllowZeroJELines.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAllowZeroJELines.Size = New System.Drawing.Size(131, 18)
        Me.chkAllowZeroJELines.TabIndex = 1
        Me.chkAllowZeroJELines.Tag = "chkAllowZeroJELines"
        Me.chkAllowZeroJELines.Text = "Allow zero JE lines"
        Me.ToolTip1.SetToolTip(Me.chkAllowZeroJELines, "Journal Entry lines with a zero amount are kept")
        Me.chkAllowZeroJELines.UseVisualStyleBackColor = False
        '
        'chkClearedForced
        '
        Me.chkClearedForced.AutoSize = True
        Me.chkClearedForced.BackColor = System.Drawing.SystemColors.Control
        Me.chkClearedForced.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkClearedForced.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkClearedForced.Location = New System.Drawing.Point(8, 68)
        Me.chkClearedForced.Name = "chkClearedForced"
        Me.chkClearedForced.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkClearedForced.Size = New System.Drawing.Size(100, 18)
        Me.chkClearedForced.TabIndex = 2
        Me.chkClearedForced.Tag = "chkClearedForced"
        Me.chkClearedForced.Text = "Cleared Forced"
        Me.ToolTip1.SetToolTip(Me.chkClearedForced, "Transactions are marked cleared")
        Me.chkClearedForced.UseVisualStyleBackColor = False
        '
        'chkSetToEmail
        '
        Me.chkSetToEmail.AutoSize = True
        Me.chkSetToEmail.BackColor = System.Drawing.SystemColors.Control
        Me.chkSetToEmail.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSetToEmail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSetToEmail.Location = New System.Drawing.Point(8, 92)
        Me.chkSetToEmail.Name = "chkSetToEmail"
        Me.chkSetToEmail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSetToEmail.Size = New System.Drawing.Size(120, 18)
        Me.chkSetToEmail.TabIndex = 3
        Me.chkSetToEmail.Tag = "chkSetToEmail"
        Me.chkSetToEmail.Text = "Set To Be E-mailed"
        Me.ToolTip1.SetToolTip(Me.chkSetToEmail, "Transactions are marked to be e-mailed")
        Me.chkSetToEmail.UseVisualStyleBackColor = False
        '
        'chkSetToPrint
        '
        Me.chkSetToPrint.AutoSize = True
        Me.chkSetToPrint.BackColor = System.Drawing.SystemColors.Control
        Me.chkSetToPrint.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSetToPrint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSetToPrint.Location = New System.Drawing.Point(8, 116)
        Me.chkSetToPrint.Name = "chkSetToPrint"
        Me.chkSetToPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSetToPrint.Size = New System.Drawing.Size(112, 18)
        Me.chkSetToPrint.TabIndex = 4
        Me.chkSetToPrint.Tag = "chkSetToPrint"
        Me.chkSetToPrint.Text = "Set To Be Printed"
        Me.ToolTip1.SetToolTip(Me.chkSetToPrint, "Transactions are marked to be printed")
        Me.chkSetToPrint.UseVisualStyleBackColor = False
        '
        'chkMarkPending
        '
        Me.chkMarkPending.AutoSize = True
        Me.chkMarkPending.BackColor = System.Drawing.SystemColors.Control
        Me.chkMarkPending.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMarkPending.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMarkPending.Location = New System.Drawing.Point(8, 140)
        Me.chkMarkPending.Name = "chkMarkPending"
        Me.chkMarkPending.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkMarkPending.Size = New System.Drawing.Size(93, 18)
        Me.chkMarkPending.TabIndex = 5
        Me.chkMarkPending.Tag = "chkMarkPending"
        Me.chkMarkPending.Text = "Mark Pending"
        Me.ToolTip1.SetToolTip(Me.chkMarkPending, "Transactions are marked pending")
        Me.chkMarkPending.UseVisualStyleBackColor = False
        '
        'Frame5
        '
        Me.Frame5.Controls.Add(Me.chkCheckAccnts)
        Me.Frame5.Controls.Add(Me.chkUseSubItems)
        Me.Frame5.Controls.Add(Me.chkItemsFirst)
        Me.Frame5.Controls.Add(Me.chkAddParents)
        Me.Frame5.Controls.Add(Me.chkRemoveExtraWhiteSpaces)
        Me.Frame5.Controls.Add(Me.chkRemoveExtraWhiteSpacesIfErr)
        Me.Frame5.Controls.Add(Me.chkDontRepConvert)
        Me.Frame5.Controls.Add(Me.chkAcceptOnlyBeforeSpecChar)
        Me.Frame5.Controls.Add(Me.chkVerifyAll)
        Me.Frame5.Controls.Add(Me.chkMakeInactiveIfCantDelete)
        Me.Frame5.Controls.Add(Me.chkExceedsMaxLenIsErr)
        Me.Frame5.Controls.Add(Me._lbl_21)
        Me.Frame5.Controls.Add(Me.cboDefaultItem)
        Me.Frame5.Controls.Add(Me.chkUpdateQty)
        Me.Frame5.Controls.Add(Me.chkCombineDataExts)
        Me.Frame5.Controls.Add(Me.chkForceQuantityPositive)
        Me.Frame5.Controls.Add(Me.chkCategorySubItemEnabled)
        Me.Frame5.Controls.Add(Me.Label41)
        Me.Frame5.Controls.Add(Me.txtCatDefaultItem)
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(270, 6)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(260, 490)
        Me.Frame5.TabIndex = 10
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Lists"
        '
        'chkAcceptOnlyBeforeSpecChar
        '
        Me.chkAcceptOnlyBeforeSpecChar.AutoSize = True
        Me.chkAcceptOnlyBeforeSpecChar.BackColor = System.Drawing.SystemColors.Control
        Me.chkAcceptOnlyBeforeSpecChar.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAcceptOnlyBeforeSpecChar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAcceptOnlyBeforeSpecChar.Location = New System.Drawing.Point(6, 172)
        Me.chkAcceptOnlyBeforeSpecChar.Name = "chkAcceptOnlyBeforeSpecChar"
        Me.chkAcceptOnlyBeforeSpecChar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAcceptOnlyBeforeSpecChar.Size = New System.Drawing.Size(201, 18)
        Me.chkAcceptOnlyBeforeSpecChar.TabIndex = 112
        Me.chkAcceptOnlyBeforeSpecChar.Tag = "chkAcceptOnlyBeforeSpecChar"
        Me.chkAcceptOnlyBeforeSpecChar.Text = "Accept only before special character"
        Me.ToolTip1.SetToolTip(Me.chkAcceptOnlyBeforeSpecChar, "Names are cut at the first special character")
        Me.chkAcceptOnlyBeforeSpecChar.UseVisualStyleBackColor = False
        '
        'chkCombineDataExts
        '
        Me.chkCombineDataExts.AutoSize = True
        Me.chkCombineDataExts.BackColor = System.Drawing.SystemColors.Control
        Me.chkCombineDataExts.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCombineDataExts.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCombineDataExts.Location = New System.Drawing.Point(6, 355)
        Me.chkCombineDataExts.Name = "chkCombineDataExts"
        Me.chkCombineDataExts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCombineDataExts.Size = New System.Drawing.Size(133, 18)
        Me.chkCombineDataExts.TabIndex = 123
        Me.chkCombineDataExts.Tag = "chkCombineDataExts"
        Me.chkCombineDataExts.Text = "Combine Data Extensions"
        Me.ToolTip1.SetToolTip(Me.chkCombineDataExts, "Data extension fields of one record are combined")
        Me.chkCombineDataExts.UseVisualStyleBackColor = False
        '
        '_lbl_21
        '
        Me._lbl_21.AutoSize = True
        Me._lbl_21.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_21.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_21.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_21.Location = New System.Drawing.Point(6, 275)
        Me._lbl_21.Name = "_lbl_21"
        Me._lbl_21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_21.Size = New System.Drawing.Size(113, 14)
        Me._lbl_21.TabIndex = 124
        Me._lbl_21.Text = "Default Item (if blank)"
        '
        'chkCheckAccnts
        '
        Me.chkCheckAccnts.AutoSize = True
        Me.chkCheckAccnts.BackColor = System.Drawing.SystemColors.Control
        Me.chkCheckAccnts.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCheckAccnts.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCheckAccnts.Location = New System.Drawing.Point(6, 20)
        Me.chkCheckAccnts.Name = "chkCheckAccnts"
        Me.chkCheckAccnts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCheckAccnts.Size = New System.Drawing.Size(102, 18)
        Me.chkCheckAccnts.TabIndex = 110
        Me.chkCheckAccnts.Tag = "chkCheckAccnts"
        Me.chkCheckAccnts.Text = "Check Accounts"
        Me.ToolTip1.SetToolTip(Me.chkCheckAccnts, "Check the accounts before doing the import")
        Me.chkCheckAccnts.UseVisualStyleBackColor = False
        '
        'txtQBAccntSep
        '
        Me.txtQBAccntSep.AcceptsReturn = True
        Me.txtQBAccntSep.BackColor = System.Drawing.SystemColors.Window
        Me.txtQBAccntSep.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQBAccntSep.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtQBAccntSep.Location = New System.Drawing.Point(410, 140)
        Me.txtQBAccntSep.MaxLength = 0
        Me.txtQBAccntSep.Name = "txtQBAccntSep"
        Me.txtQBAccntSep.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtQBAccntSep.Size = New System.Drawing.Size(30, 20)
        Me.txtQBAccntSep.TabIndex = 252
        Me.txtQBAccntSep.Tag = "txtQBAccntSep"
        Me.ToolTip1.SetToolTip(Me.txtQBAccntSep, "Use a ~ as a space")
        '
        'chkForceQuantityPositive
        '
        Me.chkForceQuantityPositive.AutoSize = True
        Me.chkForceQuantityPositive.BackColor = System.Drawing.SystemColors.Control
        Me.chkForceQuantityPositive.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkForceQuantityPositive.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkForceQuantityPositive.Location = New System.Drawing.Point(6, 379)
        Me.chkForceQuantityPositive.Name = "chkForceQuantityPositive"
        Me.chkForceQuantityPositive.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkForceQuantityPositive.Size = New System.Drawing.Size(143, 18)
        Me.chkForceQuantityPositive.TabIndex = 125
        Me.chkForceQuantityPositive.Tag = "chkForceQuantityPositive"
        Me.chkForceQuantityPositive.Text = "Force Quantity Positive"
        Me.ToolTip1.SetToolTip(Me.chkForceQuantityPositive, "Negative quantities are made positive")
        Me.chkForceQuantityPositive.UseVisualStyleBackColor = False
        '
        'grpThrottle
        '
        Me.grpThrottle.Controls.Add(Me.Label126)
        Me.grpThrottle.Controls.Add(Me.nudThrottleRetries)
        Me.grpThrottle.Controls.Add(Me.Label125)
        Me.grpThrottle.Controls.Add(Me.nudThrottleRetrySecs)
        Me.grpThrottle.BackColor = System.Drawing.SystemColors.Control
        Me.grpThrottle.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpThrottle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpThrottle.Location = New System.Drawing.Point(6, 400)
        Me.grpThrottle.Name = "grpThrottle"
        Me.grpThrottle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.grpThrottle.Size = New System.Drawing.Size(300, 80)
        Me.grpThrottle.TabIndex = 540
        Me.grpThrottle.TabStop = False
        Me.grpThrottle.Text = "Throttle (too many requests)"
        '
        'nudThrottleRetrySecs
        '
        Me.nudThrottleRetrySecs.Location = New System.Drawing.Point(230, 46)
        Me.nudThrottleRetrySecs.Maximum = New Decimal(New Integer() {600, 0, 0, 0})
        Me.nudThrottleRetrySecs.Name = "nudThrottleRetrySecs"
        Me.nudThrottleRetrySecs.Size = New System.Drawing.Size(44, 20)
        Me.nudThrottleRetrySecs.TabIndex = 3
        Me.nudThrottleRetrySecs.Tag = "nudThrottleRetrySecs"
        Me.ToolTip1.SetToolTip(Me.nudThrottleRetrySecs, "Seconds to wait before retrying a throttled request")
        Me.nudThrottleRetrySecs.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'Label125
        '
        Me.Label125.AutoSize = True
        Me.Label125.BackColor = System.Drawing.SystemColors.Control
        Me.Label125.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label125.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label125.Location = New System.Drawing.Point(8, 48)
        Me.Label125.Name = "Label125"
        Me.Label125.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label125.Size = New System.Drawing.Size(160, 14)
        Me.Label125.TabIndex = 2
        Me.Label125.Text = "Seconds between retries"
        '
        'nudThrottleRetries
        '
        Me.nudThrottleRetries.Location = New System.Drawing.Point(230, 20)
        Me.nudThrottleRetries.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.nudThrottleRetries.Name = "nudThrottleRetries"
        Me.nudThrottleRetries.Size = New System.Drawing.Size(44, 20)
        Me.nudThrottleRetries.TabIndex = 1
        Me.nudThrottleRetries.Tag = "nudThrottleRetries"
        Me.ToolTip1.SetToolTip(Me.nudThrottleRetries, "Times a throttled request is retried")
        Me.nudThrottleRetries.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'Label126
        '
        Me.Label126.AutoSize = True
        Me.Label126.BackColor = System.Drawing.SystemColors.Control
        Me.Label126.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label126.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label126.Location = New System.Drawing.Point(8, 22)
        Me.Label126.Name = "Label126"
        Me.Label126.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label126.Size = New System.Drawing.Size(80, 14)
        Me.Label126.TabIndex = 0
        Me.Label126.Text = "Retries"
        '
        'cmdQueryTest
        '
        Me.cmdQueryTest.BackColor = System.Drawing.SystemColors.Control
        Me.cmdQueryTest.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdQueryTest.Location = New System.Drawing.Point(807, 439)
        Me.cmdQueryTest.Name = "cmdQueryTest"
        Me.cmdQueryTest.Size = New System.Drawing.Size(149, 27)
        Me.cmdQueryTest.TabIndex = 580
        Me.cmdQueryTest.Text = "Query Test"
        Me.ToolTip1.SetToolTip(Me.cmdQueryTest, "(For Testing Only)")
        Me.cmdQueryTest.UseVisualStyleBackColor = False
        Me.cmdQueryTest.Visible = False
        '
        'cmdStop
        '
        Me.cmdStop.BackColor = System.Drawing.Color.MistyRose
        Me.cmdStop.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdStop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdStop.Location = New System.Drawing.Point(807, 392)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdStop.Size = New System.Drawing.Size(149, 41)
        Me.cmdStop.TabIndex = 536
        Me.cmdStop.Text = "Stop"
        Me.ToolTip1.SetToolTip(Me.cmdStop, "Stop the import after the current record")
        Me.cmdStop.UseVisualStyleBackColor = False
        '
        '_SSTab1_TabPage2
        '
        Me._SSTab1_TabPage2.Controls.Add(Me.chkQBIIFSimulation)
        Me._SSTab1_TabPage2.Controls.Add(Me.chkSetToEmailAutoOff)
        Me._SSTab1_TabPage2.Controls.Add(Me.chkAddItem)
        Me._SSTab1_TabPage2.Controls.Add(Me.chkEmailIgnoreIfInvalid)
        Me._SSTab1_TabPage2.Controls.Add(Me.chkUseAccntIfNoItemInSales)
        Me._SSTab1_TabPage2.Controls.Add(Me.chkShowProgressPopup)
        Me._SSTab1_TabPage2.Controls.Add(Me.chkCompletionPopup)
        Me._SSTab1_TabPage2.Controls.Add(Me.chkTransBalanceDontCheck)
        Me._SSTab1_TabPage2.Controls.Add(Me.chkCloseQBEachCycle)
        Me._SSTab1_TabPage2.Controls.Add(Me.chkRefnumBlanksOK)
        Me._SSTab1_TabPage2.Controls.Add(Me.chkDONTModListIfThere)
        Me._SSTab1_TabPage2.Controls.Add(Me.chkFixItemAccntNameBug)
        Me._SSTab1_TabPage2.Controls.Add(Me.chkTypeUnknownRepDONT)
        Me._SSTab1_TabPage2.Controls.Add(Me.chkDONTTrnsTypeCaps)
        Me._SSTab1_TabPage2.Controls.Add(Me.chkDontJEIncomeAccnt)
        Me._SSTab1_TabPage2.Controls.Add(Me.chkAccntLookup)
        Me._SSTab1_TabPage2.Controls.Add(Me.chkMarkInvIfPaid)
        Me._SSTab1_TabPage2.Controls.Add(Me._lbl_24)
        Me._SSTab1_TabPage2.Controls.Add(Me.txtQBAccntSep)
        Me._SSTab1_TabPage2.Controls.Add(Me.chkDontDoAddressFormatting)
        Me._SSTab1_TabPage2.Controls.Add(Me.chkAddressIsBlock)
        Me._SSTab1_TabPage2.Controls.Add(Me.chkUseOldTaxModule)
        Me._SSTab1_TabPage2.Controls.Add(Me.chkStartsWith4Cust)
        Me._SSTab1_TabPage2.Controls.Add(Me.Label25)
        Me._SSTab1_TabPage2.Controls.Add(Me.txtNameWildCards)
        Me._SSTab1_TabPage2.Controls.Add(Me.chkUseInvoiceWildCardLookup)
        Me._SSTab1_TabPage2.Controls.Add(Me.chkUnaccentChars)
        Me._SSTab1_TabPage2.Controls.Add(Me.txtInventoryAdjAccnt)
        '
        '_fraBase_9
        '
        Me._fraBase_9.Controls.Add(Me.chkTruncateCFs)
        '
        'SSTab1
        '
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage2)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage3)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage4)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage5)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage6)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage7)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage8)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage9)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage10)
        Me.SSTab1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(42, 18)
        Me.SSTab1.Location = New System.Drawing.Point(9, 27)
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.Size = New System.Drawing.Size(794, 569)
        Me.SSTab1.TabIndex = 0
        '
        '_SSTab1_TabPage0
        '
        Me._SSTab1_TabPage0.Controls.Add(Me._fraBase_0)
        Me._SSTab1_TabPage0.Controls.Add(Me.lblDragDrop1)
        Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
        Me._SSTab1_TabPage0.Size = New System.Drawing.Size(786, 543)
        Me._SSTab1_TabPage0.TabIndex = 0
        Me._SSTab1_TabPage0.Text = "Import"
        Me._SSTab1_TabPage0.UseVisualStyleBackColor = True
        '
        '_fraBase_0
        '
        Me._fraBase_0.Controls.Add(Me.cmdBrowse)
        Me._fraBase_0.Controls.Add(Me.cmdRefresh)
        Me._fraBase_0.Controls.Add(Me.filIIF)
        Me._fraBase_0.Controls.Add(Me._Frame6_1)
        Me._fraBase_0.Controls.Add(Me.chkDoingConversion)
        Me._fraBase_0.Controls.Add(Me.chkTransDate)
        Me._fraBase_0.Controls.Add(Me.dtpTrnsDate)
        Me._fraBase_0.Controls.Add(Me._lbl_0)
        Me._fraBase_0.Controls.Add(Me.cmdFTPDownloadAndImport)
        Me._fraBase_0.Controls.Add(Me.cmdFTPDownloadOnly)
        Me._fraBase_0.Controls.Add(Me.cmdProcessFoldersFile)
        Me._fraBase_0.Controls.Add(Me.labIIFFolder)
        Me._fraBase_0.Controls.Add(Me.txtPattern)
        Me._fraBase_0.Controls.Add(Me._lbl_7)
        Me._fraBase_0.Controls.Add(Me.cboInputType)
        Me._fraBase_0.Controls.Add(Me._lblInputType_1)
        Me._fraBase_0.Controls.Add(Me.Label24)
        Me._fraBase_0.Controls.Add(Me.txtResumeRecNo)
        Me._fraBase_0.Controls.Add(Me.chkStepThru)
        Me._fraBase_0.Controls.Add(Me._lbl_20)
        Me._fraBase_0.Controls.Add(Me.cboQBCountry)
        Me._fraBase_0.Controls.Add(Me.cboCurrency)
        Me._fraBase_0.Controls.Add(Me._lblCompanyCurrent_1)
        Me._fraBase_0.Controls.Add(Me.cboCompanyCurr)
        Me._fraBase_0.Controls.Add(Me.cmdDeleteCompany)
        Me._fraBase_0.Controls.Add(Me._Frame3_1)
        Me._fraBase_0.Controls.Add(Me.cmdNormalMode)
        Me._fraBase_0.Controls.Add(Me._lbl_17)
        Me._fraBase_0.BackColor = System.Drawing.SystemColors.Control
        Me._fraBase_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraBase_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraBase_0.Location = New System.Drawing.Point(3, 3)
        Me._fraBase_0.Name = "_fraBase_0"
        Me._fraBase_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraBase_0.Size = New System.Drawing.Size(770, 506)
        Me._fraBase_0.TabIndex = 0
        Me._fraBase_0.TabStop = False
        Me._fraBase_0.Text = ""
        '
        'cmdRefresh
        '
        Me.cmdRefresh.AutoSize = True
        Me.cmdRefresh.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRefresh.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRefresh.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRefresh.Location = New System.Drawing.Point(240, 18)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRefresh.Size = New System.Drawing.Size(73, 24)
        Me.cmdRefresh.TabIndex = 19
        Me.cmdRefresh.Text = "Refresh"
        Me.ToolTip1.SetToolTip(Me.cmdRefresh, "Refresh the list of files in the folder")
        Me.cmdRefresh.UseVisualStyleBackColor = False
        '
        'cmdBrowse
        '
        Me.cmdBrowse.AutoSize = True
        Me.cmdBrowse.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowse.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowse.Location = New System.Drawing.Point(160, 18)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBrowse.Size = New System.Drawing.Size(73, 24)
        Me.cmdBrowse.TabIndex = 18
        Me.cmdBrowse.Text = "Browse"
        Me.ToolTip1.SetToolTip(Me.cmdBrowse, "Pick the folder or file to import")
        Me.cmdBrowse.UseVisualStyleBackColor = False
        '
        'filIIF
        '
        Me.filIIF.BackColor = System.Drawing.SystemColors.Window
        Me.filIIF.Cursor = System.Windows.Forms.Cursors.Default
        Me.filIIF.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.filIIF.ForeColor = System.Drawing.SystemColors.WindowText
        Me.filIIF.FormattingEnabled = True
        Me.filIIF.Location = New System.Drawing.Point(24, 44)
        Me.filIIF.Name = "filIIF"
        Me.filIIF.Pattern = "*.iif"
        Me.filIIF.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.filIIF.Size = New System.Drawing.Size(425, 186)
        Me.filIIF.TabIndex = 17
        Me.filIIF.Tag = "filIIF"
        Me.ToolTip1.SetToolTip(Me.filIIF, "Select one or more files to import")
        '
        '_Frame3_1
        '
        Me._Frame3_1.Controls.Add(Me.optStopOnInfo)
        Me._Frame3_1.Controls.Add(Me.optStopOnNone)
        Me._Frame3_1.Controls.Add(Me.optStopOnAll)
        Me._Frame3_1.Controls.Add(Me.optStopOnWarning)
        Me._Frame3_1.Controls.Add(Me.optStopOnError)
        Me._Frame3_1.BackColor = System.Drawing.SystemColors.Control
    End Sub
#End Region
End Class
