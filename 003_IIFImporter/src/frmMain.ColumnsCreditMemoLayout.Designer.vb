Partial Class frmMain
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me._cboIgnoreColumn_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboIgnoreColumn_4.Size = New System.Drawing.Size(129, 22)
        Me._cboIgnoreColumn_4.Sorted = True
        Me._cboIgnoreColumn_4.TabIndex = 168
        Me._cboIgnoreColumn_4.Tag = "cboIgnoreColumn"
        Me.ToolTip1.SetToolTip(Me._cboIgnoreColumn_4, "Ignore the column with this heading. The type is to the right.  (Gold Edition or B" &
        "etter)")
        Me._cboRepaceColumn_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboRepaceColumn_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboRepaceColumn_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboRepaceColumn_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboRepaceColumn_0.Location = New System.Drawing.Point(271, 29)
        Me._cboRepaceColumn_0.Name = "_cboRepaceColumn_0"
        Me._cboRepaceColumn_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboRepaceColumn_0.Size = New System.Drawing.Size(129, 22)
        Me._cboRepaceColumn_0.TabIndex = 175
        Me._cboRepaceColumn_0.Tag = "cboRepaceColumn"
        Me.ToolTip1.SetToolTip(Me._cboRepaceColumn_0, "Replace the column with this heading. The type is to the left.  (Gold Edition or B" &
        "etter)")
        Me._cboIgnoreColumnType_4.BackColor = System.Drawing.SystemColors.Window
        Me._cboIgnoreColumnType_4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboIgnoreColumnType_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboIgnoreColumnType_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboIgnoreColumnType_4.Location = New System.Drawing.Point(152, 128)
        Me._cboIgnoreColumnType_4.Name = "_cboIgnoreColumnType_4"
        Me._cboIgnoreColumnType_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboIgnoreColumnType_4.Size = New System.Drawing.Size(81, 22)
        Me._cboIgnoreColumnType_4.TabIndex = 167
        Me._cboIgnoreColumnType_4.Tag = "cboIgnoreColumnType"
        Me.ToolTip1.SetToolTip(Me._cboIgnoreColumnType_4, "Ignore the column to the left. (Gold Edition or Better)")
        Me._cboIgnoreColumn_3.BackColor = System.Drawing.SystemColors.Window
        Me._cboIgnoreColumn_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboIgnoreColumn_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboIgnoreColumn_3.Location = New System.Drawing.Point(16, 104)
        Me._cboIgnoreColumn_3.Name = "_cboIgnoreColumn_3"
        Me._cboIgnoreColumn_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboIgnoreColumn_3.Size = New System.Drawing.Size(129, 22)
        Me._cboIgnoreColumn_3.Sorted = True
        Me._cboIgnoreColumn_3.TabIndex = 166
        Me._cboIgnoreColumn_3.Tag = "cboIgnoreColumn"
        Me.ToolTip1.SetToolTip(Me._cboIgnoreColumn_3, "Ignore the column with this heading. The type is to the right.  (Gold Edition or B" &
        "etter)")
        Me._cboIgnoreColumnType_3.BackColor = System.Drawing.SystemColors.Window
        Me._cboIgnoreColumnType_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboIgnoreColumnType_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboIgnoreColumnType_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboIgnoreColumnType_3.Location = New System.Drawing.Point(152, 104)
        Me._cboIgnoreColumnType_3.Name = "_cboIgnoreColumnType_3"
        Me._cboIgnoreColumnType_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboIgnoreColumnType_3.Size = New System.Drawing.Size(81, 22)
        Me._cboIgnoreColumnType_3.TabIndex = 165
        Me._cboIgnoreColumnType_3.Tag = "cboIgnoreColumnType"
        Me.ToolTip1.SetToolTip(Me._cboIgnoreColumnType_3, "Ignore the column to the left. (Gold Edition or Better)")
        Me._cboIgnoreColumn_2.BackColor = System.Drawing.SystemColors.Window
        Me._cboIgnoreColumn_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboIgnoreColumn_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboIgnoreColumn_2.Location = New System.Drawing.Point(16, 80)
        Me._cboIgnoreColumn_2.Name = "_cboIgnoreColumn_2"
        Me._cboIgnoreColumn_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboIgnoreColumn_2.Size = New System.Drawing.Size(129, 22)
        Me._cboIgnoreColumn_2.Sorted = True
        Me._cboIgnoreColumn_2.TabIndex = 164
        Me._cboIgnoreColumn_2.Tag = "cboIgnoreColumn"
        Me.ToolTip1.SetToolTip(Me._cboIgnoreColumn_2, "Ignore the column with this heading. The type is to the right.  (Gold Edition or B" &
        "etter)")
        Me._cboIgnoreColumnType_2.BackColor = System.Drawing.SystemColors.Window
        Me._cboIgnoreColumnType_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboIgnoreColumnType_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboIgnoreColumnType_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboIgnoreColumnType_2.Location = New System.Drawing.Point(152, 80)
        Me._cboIgnoreColumnType_2.Name = "_cboIgnoreColumnType_2"
        Me._cboIgnoreColumnType_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboIgnoreColumnType_2.Size = New System.Drawing.Size(81, 22)
        Me._cboIgnoreColumnType_2.TabIndex = 163
        Me._cboIgnoreColumnType_2.Tag = "cboIgnoreColumnType"
        Me.ToolTip1.SetToolTip(Me._cboIgnoreColumnType_2, "Ignore the column to the left. (Gold Edition or Better)")
        Me._cboIgnoreColumn_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboIgnoreColumn_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboIgnoreColumn_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboIgnoreColumn_1.Location = New System.Drawing.Point(16, 56)
        Me._cboIgnoreColumn_1.Name = "_cboIgnoreColumn_1"
        Me._cboIgnoreColumn_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboIgnoreColumn_1.Size = New System.Drawing.Size(129, 22)
        Me._cboIgnoreColumn_1.Sorted = True
        Me._cboIgnoreColumn_1.TabIndex = 162
        Me._cboIgnoreColumn_1.Tag = "cboIgnoreColumn"
        Me.ToolTip1.SetToolTip(Me._cboIgnoreColumn_1, "Ignore the column with this heading. The type is to the right.  (Gold Edition or B" &
        "etter)")
        Me._cboIgnoreColumnType_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboIgnoreColumnType_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboIgnoreColumnType_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboIgnoreColumnType_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboIgnoreColumnType_1.Location = New System.Drawing.Point(152, 56)
        Me._cboIgnoreColumnType_1.Name = "_cboIgnoreColumnType_1"
        Me._cboIgnoreColumnType_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboIgnoreColumnType_1.Size = New System.Drawing.Size(81, 22)
        Me._cboIgnoreColumnType_1.TabIndex = 161
        Me._cboIgnoreColumnType_1.Tag = "cboIgnoreColumnType"
        Me.ToolTip1.SetToolTip(Me._cboIgnoreColumnType_1, "Ignore the column to the left. (Gold Edition or Better)")
        Me._chkIgnoreColumn_7.BackColor = System.Drawing.SystemColors.Control
        Me._chkIgnoreColumn_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkIgnoreColumn_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkIgnoreColumn_7.Location = New System.Drawing.Point(240, 200)
        Me._chkIgnoreColumn_7.Name = "_chkIgnoreColumn_7"
        Me._chkIgnoreColumn_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkIgnoreColumn_7.Size = New System.Drawing.Size(17, 17)
        Me._chkIgnoreColumn_7.TabIndex = 138
        Me._chkIgnoreColumn_7.Tag = "chkIgnoreColumn"
        Me._chkIgnoreColumn_7.Text = "Check1"
        Me.ToolTip1.SetToolTip(Me._chkIgnoreColumn_7, "Activates Column Ignore (Gold Edition or Better)")
        Me._chkIgnoreColumn_7.UseVisualStyleBackColor = False
        Me._chkIgnoreColumn_6.BackColor = System.Drawing.SystemColors.Control
        Me._chkIgnoreColumn_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkIgnoreColumn_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkIgnoreColumn_6.Location = New System.Drawing.Point(240, 176)
        Me._chkIgnoreColumn_6.Name = "_chkIgnoreColumn_6"
        Me._chkIgnoreColumn_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkIgnoreColumn_6.Size = New System.Drawing.Size(17, 17)
        Me._chkIgnoreColumn_6.TabIndex = 137
        Me._chkIgnoreColumn_6.Tag = "chkIgnoreColumn"
        Me._chkIgnoreColumn_6.Text = "Check1"
        Me.ToolTip1.SetToolTip(Me._chkIgnoreColumn_6, "Activates Column Ignore (Gold Edition or Better)")
        Me._chkIgnoreColumn_6.UseVisualStyleBackColor = False
        Me._chkIgnoreColumn_5.BackColor = System.Drawing.SystemColors.Control
        Me._chkIgnoreColumn_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkIgnoreColumn_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkIgnoreColumn_5.Location = New System.Drawing.Point(240, 152)
        Me._chkIgnoreColumn_5.Name = "_chkIgnoreColumn_5"
        Me._chkIgnoreColumn_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkIgnoreColumn_5.Size = New System.Drawing.Size(17, 17)
        Me._chkIgnoreColumn_5.TabIndex = 136
        Me._chkIgnoreColumn_5.Tag = "chkIgnoreColumn"
        Me._chkIgnoreColumn_5.Text = "Check1"
        Me.ToolTip1.SetToolTip(Me._chkIgnoreColumn_5, "Activates Column Ignore (Gold Edition or Better)")
        Me._chkIgnoreColumn_5.UseVisualStyleBackColor = False
        Me._chkIgnoreColumn_4.BackColor = System.Drawing.SystemColors.Control
        Me._chkIgnoreColumn_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkIgnoreColumn_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkIgnoreColumn_4.Location = New System.Drawing.Point(240, 128)
        Me._chkIgnoreColumn_4.Name = "_chkIgnoreColumn_4"
        Me._chkIgnoreColumn_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkIgnoreColumn_4.Size = New System.Drawing.Size(17, 17)
        Me._chkIgnoreColumn_4.TabIndex = 135
        Me._chkIgnoreColumn_4.Tag = "chkIgnoreColumn"
        Me._chkIgnoreColumn_4.Text = "Check1"
        Me.ToolTip1.SetToolTip(Me._chkIgnoreColumn_4, "Activates Column Ignore (Gold Edition or Better)")
        Me._chkIgnoreColumn_4.UseVisualStyleBackColor = False
        Me._chkIgnoreColumn_3.BackColor = System.Drawing.SystemColors.Control
        Me._chkIgnoreColumn_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkIgnoreColumn_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkIgnoreColumn_3.Location = New System.Drawing.Point(240, 104)
        Me._chkIgnoreColumn_3.Name = "_chkIgnoreColumn_3"
        Me._chkIgnoreColumn_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkIgnoreColumn_3.Size = New System.Drawing.Size(17, 17)
        Me._chkIgnoreColumn_3.TabIndex = 134
        Me._chkIgnoreColumn_3.Tag = "chkIgnoreColumn"
        Me._chkIgnoreColumn_3.Text = "Check1"
        Me.ToolTip1.SetToolTip(Me._chkIgnoreColumn_3, "Activates Column Ignore (Gold Edition or Better)")
        Me._chkIgnoreColumn_3.UseVisualStyleBackColor = False
        Me._chkIgnoreColumn_2.BackColor = System.Drawing.SystemColors.Control
        Me._chkIgnoreColumn_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkIgnoreColumn_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkIgnoreColumn_2.Location = New System.Drawing.Point(240, 80)
        Me._chkIgnoreColumn_2.Name = "_chkIgnoreColumn_2"
        Me._chkIgnoreColumn_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkIgnoreColumn_2.Size = New System.Drawing.Size(17, 17)
        Me._chkIgnoreColumn_2.TabIndex = 133
        Me._chkIgnoreColumn_2.Tag = "chkIgnoreColumn"
        Me._chkIgnoreColumn_2.Text = "Check1"
        Me.ToolTip1.SetToolTip(Me._chkIgnoreColumn_2, "Activates Column Ignore (Gold Edition or Better)")
        Me._chkIgnoreColumn_2.UseVisualStyleBackColor = False
        Me._chkIgnoreColumn_1.BackColor = System.Drawing.SystemColors.Control
        Me._chkIgnoreColumn_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkIgnoreColumn_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkIgnoreColumn_1.Location = New System.Drawing.Point(240, 56)
        Me._chkIgnoreColumn_1.Name = "_chkIgnoreColumn_1"
        Me._chkIgnoreColumn_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkIgnoreColumn_1.Size = New System.Drawing.Size(17, 17)
        Me._chkIgnoreColumn_1.TabIndex = 132
        Me._chkIgnoreColumn_1.Tag = "chkIgnoreColumn"
        Me._chkIgnoreColumn_1.Text = "Check1"
        Me.ToolTip1.SetToolTip(Me._chkIgnoreColumn_1, "Activates Column Ignore (Gold Edition or Better)")
        Me._chkIgnoreColumn_1.UseVisualStyleBackColor = False
        Me._chkIgnoreColumn_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkIgnoreColumn_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkIgnoreColumn_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkIgnoreColumn_0.Location = New System.Drawing.Point(240, 32)
        Me._chkIgnoreColumn_0.Name = "_chkIgnoreColumn_0"
        Me._chkIgnoreColumn_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkIgnoreColumn_0.Size = New System.Drawing.Size(17, 17)
        Me._chkIgnoreColumn_0.TabIndex = 131
        Me._chkIgnoreColumn_0.Tag = "chkIgnoreColumn"
        Me._chkIgnoreColumn_0.Text = "Check1"
        Me.ToolTip1.SetToolTip(Me._chkIgnoreColumn_0, "Activates Column Ignore (Gold Edition or Better)")
        Me._chkIgnoreColumn_0.UseVisualStyleBackColor = False
        Me._cboIgnoreColumnType_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboIgnoreColumnType_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboIgnoreColumnType_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboIgnoreColumnType_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboIgnoreColumnType_0.Location = New System.Drawing.Point(152, 32)
        Me._cboIgnoreColumnType_0.Name = "_cboIgnoreColumnType_0"
        Me._cboIgnoreColumnType_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboIgnoreColumnType_0.Size = New System.Drawing.Size(81, 22)
        Me._cboIgnoreColumnType_0.TabIndex = 129
        Me._cboIgnoreColumnType_0.Tag = "cboIgnoreColumnType"
        Me.ToolTip1.SetToolTip(Me._cboIgnoreColumnType_0, "Ignore the column to the left. (Gold Edition or Better)")
        Me._cboIgnoreColumn_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboIgnoreColumn_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboIgnoreColumn_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboIgnoreColumn_0.Location = New System.Drawing.Point(16, 32)
        Me._cboIgnoreColumn_0.Name = "_cboIgnoreColumn_0"
        Me._cboIgnoreColumn_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboIgnoreColumn_0.Size = New System.Drawing.Size(129, 22)
        Me._cboIgnoreColumn_0.Sorted = True
        Me._cboIgnoreColumn_0.TabIndex = 128
        Me._cboIgnoreColumn_0.Tag = "cboIgnoreColumn"
        Me.ToolTip1.SetToolTip(Me._cboIgnoreColumn_0, "Ignore the column with this heading. The type is to the right.  (Gold Edition or B" &
        "etter)")
        Me._lbl_23.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_23.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_23.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_23.Location = New System.Drawing.Point(16, 16)
        Me._lbl_23.Name = "_lbl_23"
        Me._lbl_23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_23.Size = New System.Drawing.Size(249, 17)
        Me._lbl_23.TabIndex = 130
        Me._lbl_23.Text = "Heading                                   Type              Active"
        Me.ToolTip1.SetToolTip(Me._lbl_23, "Heading in the ! IIF record.    Type of IIF records.")
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(126, 15)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(49, 14)
        Me.Label35.TabIndex = 200
        Me.Label35.Text = "Parse To"
        Me.ToolTip1.SetToolTip(Me.Label35, "Parse start to these characters (For Testing Only)")
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(15, 15)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(62, 14)
        Me.Label34.TabIndex = 199
        Me.Label34.Text = "Parse From"
        Me.ToolTip1.SetToolTip(Me.Label34, "Parse start from these characters (For Testing Only)")
        Me._chkReplaceIncludeTo_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkReplaceIncludeTo_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkReplaceIncludeTo_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkReplaceIncludeTo_0.Location = New System.Drawing.Point(186, 30)
        Me._chkReplaceIncludeTo_0.Name = "_chkReplaceIncludeTo_0"
        Me._chkReplaceIncludeTo_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkReplaceIncludeTo_0.Size = New System.Drawing.Size(17, 17)
        Me._chkReplaceIncludeTo_0.TabIndex = 198
        Me._chkReplaceIncludeTo_0.Tag = "chkReplaceIncludeTo"
        Me._chkReplaceIncludeTo_0.Text = "Include to characters"
        Me.ToolTip1.SetToolTip(Me._chkReplaceIncludeTo_0, "Include these characters (For Testing Only)")
        Me._chkReplaceIncludeTo_0.UseVisualStyleBackColor = False
        Me._chkReplaceIncludeFrom_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkReplaceIncludeFrom_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkReplaceIncludeFrom_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkReplaceIncludeFrom_0.Location = New System.Drawing.Point(81, 32)
        Me._chkReplaceIncludeFrom_0.Name = "_chkReplaceIncludeFrom_0"
        Me._chkReplaceIncludeFrom_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkReplaceIncludeFrom_0.Size = New System.Drawing.Size(17, 17)
        Me._chkReplaceIncludeFrom_0.TabIndex = 197
        Me._chkReplaceIncludeFrom_0.Tag = "chkReplaceIncludeFrom"
        Me._chkReplaceIncludeFrom_0.Text = "Include from characters"
        Me.ToolTip1.SetToolTip(Me._chkReplaceIncludeFrom_0, "Include these characters (For Testing Only)")
        Me._chkReplaceIncludeFrom_0.UseVisualStyleBackColor = False
        Me._txtReplaceParseTo_0.Location = New System.Drawing.Point(132, 30)
        Me._txtReplaceParseTo_0.Name = "_txtReplaceParseTo_0"
        Me._txtReplaceParseTo_0.Size = New System.Drawing.Size(37, 20)
        Me._txtReplaceParseTo_0.TabIndex = 196
        Me._txtReplaceParseTo_0.Tag = "txtReplaceParseTo"
        Me.ToolTip1.SetToolTip(Me._txtReplaceParseTo_0, "Parse start to these characters (For Testing Only)")
        Me._txtReplaceParseFrom_0.Location = New System.Drawing.Point(28, 30)
        Me._txtReplaceParseFrom_0.Name = "_txtReplaceParseFrom_0"
        Me._txtReplaceParseFrom_0.Size = New System.Drawing.Size(37, 20)
        Me._txtReplaceParseFrom_0.TabIndex = 195
        Me._txtReplaceParseFrom_0.Tag = "txtReplaceParseFrom"
        Me.ToolTip1.SetToolTip(Me._txtReplaceParseFrom_0, "Parse start from these characters (For Testing Only)")
        Me.grpCustVendConflict.Controls.Add(Me.Label33)
        Me.grpCustVendConflict.Controls.Add(Me.txtVendorSuffix)
        Me.grpCustVendConflict.Controls.Add(Me.txtCustomerSuffix)
        Me.grpCustVendConflict.Controls.Add(Me.Label32)
        Me.grpCustVendConflict.Controls.Add(Me.Label31)
        Me.grpCustVendConflict.Location = New System.Drawing.Point(527, 346)
        Me.grpCustVendConflict.Name = "grpCustVendConflict"
        Me.grpCustVendConflict.Size = New System.Drawing.Size(224, 121)
        Me.grpCustVendConflict.TabIndex = 195
        Me.grpCustVendConflict.TabStop = False
        Me.grpCustVendConflict.Text = "Customer Vendor Name Conflicts"
        Me.ToolTip1.SetToolTip(Me.grpCustVendConflict, "Customer and Vendor names cannot be the same but they may in the IIF file. This i" &
        "s to help resolve (Platinum Edition or Better) (For Testing Only)")
        Me.grpCustVendConflict.Visible = False
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(7, 19)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(192, 42)
        Me.Label33.TabIndex = 4
        Me.Label33.Text = "Names must be unique even between " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "customers and vendors. If the name " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "already exists add the below suffix."
        Me.txtVendorSuffix.Location = New System.Drawing.Point(115, 90)
        Me.txtVendorSuffix.Name = "txtVendorSuffix"
        Me.txtVendorSuffix.Size = New System.Drawing.Size(70, 20)
        Me.txtVendorSuffix.TabIndex = 3
        Me.txtVendorSuffix.Tag = "txtVendorSuffix"
        Me.txtVendorSuffix.Text = "-V"
        Me.ToolTip1.SetToolTip(Me.txtVendorSuffix, "Add this to vendor name if name same as customer")
        Me.txtCustomerSuffix.Location = New System.Drawing.Point(24, 89)
        Me.txtCustomerSuffix.Name = "txtCustomerSuffix"
        Me.txtCustomerSuffix.Size = New System.Drawing.Size(70, 20)
        Me.txtCustomerSuffix.TabIndex = 2
        Me.txtCustomerSuffix.Tag = "txtCustomerSuffix"
        Me.txtCustomerSuffix.Text = "-C"
        Me.ToolTip1.SetToolTip(Me.txtCustomerSuffix, "Add this to customer name if name same as vendor")
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(111, 71)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(74, 14)
        Me.Label32.TabIndex = 1
        Me.Label32.Text = "Vendor Suffix"
        Me.ToolTip1.SetToolTip(Me.Label32, "Add this to vendor name if name same as customer")
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(21, 71)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(85, 14)
        Me.Label31.TabIndex = 0
        Me.Label31.Text = "Customer Suffix"
        Me.ToolTip1.SetToolTip(Me.Label31, "Add this to customer name if name same as vendor")
        Me.chkUseAccntForInvItem.AutoSize = True
        Me.chkUseAccntForInvItem.Location = New System.Drawing.Point(16, 298)
        Me.chkUseAccntForInvItem.Name = "chkUseAccntForInvItem"
        Me.chkUseAccntForInvItem.Size = New System.Drawing.Size(282, 18)
        Me.chkUseAccntForInvItem.TabIndex = 185
        Me.chkUseAccntForInvItem.Tag = "chkUseAccntForInvItem"
        Me.chkUseAccntForInvItem.Text = "Use ACCNT for the INVITEM for SALES Transactions "
        Me.ToolTip1.SetToolTip(Me.chkUseAccntForInvItem, resources.GetString("chkUseAccntForInvItem.ToolTip"))
        Me.chkUseAccntForInvItem.UseVisualStyleBackColor = True
        Me.fraCFDict.BackColor = System.Drawing.SystemColors.Control
        Me.fraCFDict.Controls.Add(Me.txtCFDictFile)
        Me.fraCFDict.Controls.Add(Me.chkCFUseDictionaryFile)
        Me.fraCFDict.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCFDict.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCFDict.Location = New System.Drawing.Point(24, 240)
        Me.fraCFDict.Name = "fraCFDict"
        Me.fraCFDict.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraCFDict.Size = New System.Drawing.Size(665, 49)
        Me.fraCFDict.TabIndex = 177
        Me.fraCFDict.TabStop = False
        Me.fraCFDict.Text = "Custom Field Dictionary"
        Me.ToolTip1.SetToolTip(Me.fraCFDict, "A custom field dictionary as a tab delimted text file can be used to define the c" &
        "ustom fields for the heaings ie CUSTFLDx ")
        Me.txtCFDictFile.AcceptsReturn = True
        Me.txtCFDictFile.BackColor = System.Drawing.SystemColors.Window
        Me.txtCFDictFile.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCFDictFile.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCFDictFile.Location = New System.Drawing.Point(216, 16)
        Me.txtCFDictFile.MaxLength = 0
        Me.txtCFDictFile.Name = "txtCFDictFile"
        Me.txtCFDictFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCFDictFile.Size = New System.Drawing.Size(425, 20)
        Me.txtCFDictFile.TabIndex = 179
        Me.txtCFDictFile.Tag = "txtCFDictFile"
        Me.txtCFDictFile.Text = "CustomFieldDictionary.iif"
        Me.ToolTip1.SetToolTip(Me.txtCFDictFile, "Name of the file that has the IIF Custom Field Definitions - IIF Export of Items " &
        "and Customers")
        Me.chkCFUseDictionaryFile.AutoSize = True
        Me.chkCFUseDictionaryFile.BackColor = System.Drawing.SystemColors.Control
        Me.chkCFUseDictionaryFile.CausesValidation = False
        Me.chkCFUseDictionaryFile.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCFUseDictionaryFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCFUseDictionaryFile.Location = New System.Drawing.Point(8, 16)
        Me.chkCFUseDictionaryFile.Name = "chkCFUseDictionaryFile"
        Me.chkCFUseDictionaryFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCFUseDictionaryFile.Size = New System.Drawing.Size(115, 18)
        Me.chkCFUseDictionaryFile.TabIndex = 178
        Me.chkCFUseDictionaryFile.Tag = "chkCFUseDictionaryFile"
        Me.chkCFUseDictionaryFile.Text = "Use Dictionary File"
        Me.ToolTip1.SetToolTip(Me.chkCFUseDictionaryFile, "Use an external Custom Field Dictionary (Silver Edition or Better)")
        Me.chkCFUseDictionaryFile.UseVisualStyleBackColor = False
        Me.lstOptSettingsPro.BackColor = System.Drawing.SystemColors.Window
        Me.lstOptSettingsPro.CheckOnClick = True
        Me.lstOptSettingsPro.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstOptSettingsPro.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstOptSettingsPro.Items.AddRange(New Object() {"Update Customer Credit Card Info", "Lookup Cust invoice for Payment", "Use Account No if name not there (Either Cust or Vend)", "Use Account No ALWAYS (Either Cust or Vend)", "Use Account No if name not there (Cust only)", "Use Account No ALWAYS (Cust only)", "Use Account No if name not there (Vendor only)", "Use Account No ALWAYS (Vendor only)", "Update Vendor Record"})
        Me.lstOptSettingsPro.Location = New System.Drawing.Point(377, 37)
        Me.lstOptSettingsPro.Name = "lstOptSettingsPro"
        Me.lstOptSettingsPro.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstOptSettingsPro.Size = New System.Drawing.Size(296, 139)
        Me.lstOptSettingsPro.TabIndex = 615
        Me.ToolTip1.SetToolTip(Me.lstOptSettingsPro, "(Silver Edition or Better)")
        Me.lstOptSettingsPremier.BackColor = System.Drawing.SystemColors.Window
        Me.lstOptSettingsPremier.CheckOnClick = True
        Me.lstOptSettingsPremier.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstOptSettingsPremier.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstOptSettingsPremier.Items.AddRange(New Object() {"Lookup Job if No Name", "Lookup Item by Manuf Part No."})
        Me.lstOptSettingsPremier.Location = New System.Drawing.Point(377, 204)
        Me.lstOptSettingsPremier.Name = "lstOptSettingsPremier"
        Me.lstOptSettingsPremier.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstOptSettingsPremier.Size = New System.Drawing.Size(296, 79)
        Me.lstOptSettingsPremier.TabIndex = 599
        Me.ToolTip1.SetToolTip(Me.lstOptSettingsPremier, "(Gold Edition or Better)")
        Me.chkConsolidatedInputNO.BackColor = System.Drawing.SystemColors.Control
        Me.chkConsolidatedInputNO.Checked = True
        Me.chkConsolidatedInputNO.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkConsolidatedInputNO.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConsolidatedInputNO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConsolidatedInputNO.Location = New System.Drawing.Point(11, 209)
        Me.chkConsolidatedInputNO.Name = "chkConsolidatedInputNO"
        Me.chkConsolidatedInputNO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkConsolidatedInputNO.Size = New System.Drawing.Size(185, 17)
        Me.chkConsolidatedInputNO.TabIndex = 613
        Me.chkConsolidatedInputNO.Text = "Do NOT use Consolidated Input"
        Me.ToolTip1.SetToolTip(Me.chkConsolidatedInputNO, "(Standard Edition or Better)")
        Me.chkConsolidatedInputNO.UseVisualStyleBackColor = False
        Me._chks_18.BackColor = System.Drawing.SystemColors.Control
        Me._chks_18.Enabled = False
        Me._chks_18.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chks_18.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chks_18.Location = New System.Drawing.Point(11, 233)
        Me._chks_18.Name = "_chks_18"
        Me._chks_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chks_18.Size = New System.Drawing.Size(121, 17)
        Me._chks_18.TabIndex = 612
        Me._chks_18.Text = "From QuickBooks Report"
        Me.ToolTip1.SetToolTip(Me._chks_18, "Supports Multiple Expense Lines (For Silver Edition or Better) (For Testing Only)" &
        "")
        Me._chks_18.UseVisualStyleBackColor = False
        Me._chks_2.BackColor = System.Drawing.SystemColors.Control
        Me._chks_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chks_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chks_2.Location = New System.Drawing.Point(8, 16)
        Me._chks_2.Name = "_chks_2"
        Me._chks_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chks_2.Size = New System.Drawing.Size(210, 17)
        Me._chks_2.TabIndex = 570
        Me._chks_2.Tag = "chks"
        Me._chks_2.Text = "Check Inventory and warn if not enough"
        Me.ToolTip1.SetToolTip(Me._chks_2, "Generates a warning if not enough and skips item (Silver Edition or better)")
        Me._chks_2.UseVisualStyleBackColor = False
        Me.cboShipMethod.BackColor = System.Drawing.SystemColors.Window
        Me.cboShipMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboShipMethod.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboShipMethod.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboShipMethod.Location = New System.Drawing.Point(8, 64)
        Me.cboShipMethod.Name = "cboShipMethod"
        Me.cboShipMethod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboShipMethod.Size = New System.Drawing.Size(193, 22)
        Me.cboShipMethod.TabIndex = 569
        Me.cboShipMethod.Tag = "cboShipMethod"
        Me.ToolTip1.SetToolTip(Me.cboShipMethod, "(Silver Edition)")
        Me.chkAddMethods.BackColor = System.Drawing.SystemColors.Control
        Me.chkAddMethods.Checked = True
        Me.chkAddMethods.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAddMethods.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAddMethods.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAddMethods.Location = New System.Drawing.Point(8, 88)
        Me.chkAddMethods.Name = "chkAddMethods"
        Me.chkAddMethods.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAddMethods.Size = New System.Drawing.Size(201, 17)
        Me.chkAddMethods.TabIndex = 568
        Me.chkAddMethods.Text = "Add Payment and Ship Methods"
        Me.ToolTip1.SetToolTip(Me.chkAddMethods, "Add Ship and Payment Methods in not in QuickBooks (For Testing Only)")
        Me.chkAddMethods.UseVisualStyleBackColor = False
        Me.chkAddTerms.BackColor = System.Drawing.SystemColors.Control
        Me.chkAddTerms.Checked = True
        Me.chkAddTerms.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAddTerms.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAddTerms.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAddTerms.Location = New System.Drawing.Point(8, 104)
        Me.chkAddTerms.Name = "chkAddTerms"
        Me.chkAddTerms.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAddTerms.Size = New System.Drawing.Size(201, 17)
        Me.chkAddTerms.TabIndex = 567
        Me.chkAddTerms.Text = "Add Terms Name"
        Me.ToolTip1.SetToolTip(Me.chkAddTerms, "Add Terms Name Only  (For Testing Only)")
        Me.chkAddTerms.UseVisualStyleBackColor = False
        Me.cmdProfileDelete.BackColor = System.Drawing.SystemColors.Control
        Me.cmdProfileDelete.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProfileDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdProfileDelete.Location = New System.Drawing.Point(201, 45)
        Me.cmdProfileDelete.Name = "cmdProfileDelete"
        Me.cmdProfileDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdProfileDelete.Size = New System.Drawing.Size(89, 25)
        Me.cmdProfileDelete.TabIndex = 272
        Me.cmdProfileDelete.Text = "Profile Delete"
        Me.ToolTip1.SetToolTip(Me.cmdProfileDelete, "Delete the profile above")
        Me.cmdProfileDelete.UseVisualStyleBackColor = False
        Me.filProfiles.BackColor = System.Drawing.SystemColors.Window
        Me.filProfiles.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.filProfiles.ForeColor = System.Drawing.SystemColors.WindowText
        Me.filProfiles.FormattingEnabled = True
        Me.filProfiles.Location = New System.Drawing.Point(289, 77)
        Me.filProfiles.Name = "filProfiles"
        Me.filProfiles.Pattern = "*.Apf"
        Me.filProfiles.Size = New System.Drawing.Size(145, 20)
        Me.filProfiles.TabIndex = 271
        Me.ToolTip1.SetToolTip(Me.filProfiles, "(Internal)")
        Me.filProfiles.Visible = False
        Me.cmdProfileAdd.BackColor = System.Drawing.SystemColors.Control
        Me.cmdProfileAdd.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProfileAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdProfileAdd.Location = New System.Drawing.Point(33, 45)
        Me.cmdProfileAdd.Name = "cmdProfileAdd"
        Me.cmdProfileAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdProfileAdd.Size = New System.Drawing.Size(89, 25)
        Me.cmdProfileAdd.TabIndex = 270
        Me.cmdProfileAdd.Text = "Profile Add"
        Me.ToolTip1.SetToolTip(Me.cmdProfileAdd, "Add a new profile")
        Me.cmdProfileAdd.UseVisualStyleBackColor = False
        Me.chkCMDontDoCredits.BackColor = System.Drawing.SystemColors.Control
        Me.chkCMDontDoCredits.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCMDontDoCredits.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCMDontDoCredits.Location = New System.Drawing.Point(136, 116)
        Me.chkCMDontDoCredits.Name = "chkCMDontDoCredits"
        Me.chkCMDontDoCredits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCMDontDoCredits.Size = New System.Drawing.Size(137, 17)
        Me.chkCMDontDoCredits.TabIndex = 218
        Me.chkCMDontDoCredits.Tag = "chkCMDontDoCredits"
        Me.chkCMDontDoCredits.Text = "Don't do Credit"
        Me.ToolTip1.SetToolTip(Me.chkCMDontDoCredits, "(For Testing Only)")
        Me.chkCMDontDoCredits.UseVisualStyleBackColor = False
        Me.chkCMDontCMApply.AutoSize = True
        Me.chkCMDontCMApply.BackColor = System.Drawing.SystemColors.Control
        Me.chkCMDontCMApply.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCMDontCMApply.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCMDontCMApply.Location = New System.Drawing.Point(8, 120)
        Me.chkCMDontCMApply.Name = "chkCMDontCMApply"
        Me.chkCMDontCMApply.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCMDontCMApply.Size = New System.Drawing.Size(98, 18)
        Me.chkCMDontCMApply.TabIndex = 217
        Me.chkCMDontCMApply.Tag = "chkCMDontCMApply"
        Me.chkCMDontCMApply.Text = "Don't CM Apply"
        Me.ToolTip1.SetToolTip(Me.chkCMDontCMApply, "(For Testing Only)")
        Me.chkCMDontCMApply.UseVisualStyleBackColor = False
        Me.chkCMDoPartialPayments.AutoSize = True
        Me.chkCMDoPartialPayments.BackColor = System.Drawing.SystemColors.Control
        Me.chkCMDoPartialPayments.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCMDoPartialPayments.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCMDoPartialPayments.Location = New System.Drawing.Point(8, 104)
        Me.chkCMDoPartialPayments.Name = "chkCMDoPartialPayments"
        Me.chkCMDoPartialPayments.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCMDoPartialPayments.Size = New System.Drawing.Size(121, 18)
        Me.chkCMDoPartialPayments.TabIndex = 195
        Me.chkCMDoPartialPayments.Tag = "chkCMDoPartialPayments"
        Me.chkCMDoPartialPayments.Text = "Do Partial Payments"
        Me.ToolTip1.SetToolTip(Me.chkCMDoPartialPayments, "(For Testing Only)")
        Me.chkCMDoPartialPayments.UseVisualStyleBackColor = False
        Me.chkCMMultiDoMatchingAmtsFirst.AutoSize = True
        Me.chkCMMultiDoMatchingAmtsFirst.BackColor = System.Drawing.SystemColors.Control
        Me.chkCMMultiDoMatchingAmtsFirst.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCMMultiDoMatchingAmtsFirst.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCMMultiDoMatchingAmtsFirst.Location = New System.Drawing.Point(10, 167)
        Me.chkCMMultiDoMatchingAmtsFirst.Name = "chkCMMultiDoMatchingAmtsFirst"
        Me.chkCMMultiDoMatchingAmtsFirst.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCMMultiDoMatchingAmtsFirst.Size = New System.Drawing.Size(203, 18)
        Me.chkCMMultiDoMatchingAmtsFirst.TabIndex = 189
        Me.chkCMMultiDoMatchingAmtsFirst.Tag = "chkCMMultiDoMatchingAmtsFirst"
        Me.chkCMMultiDoMatchingAmtsFirst.Text = "Do ALL Matching Amts first else date"
        Me.ToolTip1.SetToolTip(Me.chkCMMultiDoMatchingAmtsFirst, "When doing Amount Matching Do ALL equal amounts first  (Gold Edition or Better)")
        Me.chkCMMultiDoMatchingAmtsFirst.UseVisualStyleBackColor = False
        Me.chkCMMulti.AutoSize = True
        Me.chkCMMulti.BackColor = System.Drawing.SystemColors.Control
        Me.chkCMMulti.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCMMulti.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCMMulti.Location = New System.Drawing.Point(10, 147)
        Me.chkCMMulti.Name = "chkCMMulti"
        Me.chkCMMulti.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCMMulti.Size = New System.Drawing.Size(77, 18)
        Me.chkCMMulti.TabIndex = 188
        Me.chkCMMulti.Tag = "chkCMMulti"
        Me.chkCMMulti.Text = "Multi Apply"
        Me.ToolTip1.SetToolTip(Me.chkCMMulti, "Apply to Multiple invoices by Amount (Gold Edition or Better)")
        Me.chkCMMulti.UseVisualStyleBackColor = False
        Me.optCMApplyByAmt.AutoSize = True
        Me.optCMApplyByAmt.BackColor = System.Drawing.SystemColors.Control
        Me.optCMApplyByAmt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCMApplyByAmt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCMApplyByAmt.Location = New System.Drawing.Point(95, 50)
        Me.optCMApplyByAmt.Name = "optCMApplyByAmt"
        Me.optCMApplyByAmt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCMApplyByAmt.Size = New System.Drawing.Size(77, 18)
        Me.optCMApplyByAmt.TabIndex = 183
        Me.optCMApplyByAmt.Tag = "optCMApplyByAmt"
        Me.optCMApplyByAmt.Text = "By Amount"
        Me.ToolTip1.SetToolTip(Me.optCMApplyByAmt, "(Silver Edition or Better)")
        Me.optCMApplyByAmt.UseVisualStyleBackColor = False
        Me._chkCMInvRefNoInMemo_0.AutoSize = True
        Me._chkCMInvRefNoInMemo_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkCMInvRefNoInMemo_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkCMInvRefNoInMemo_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkCMInvRefNoInMemo_0.Location = New System.Drawing.Point(8, 72)
        Me._chkCMInvRefNoInMemo_0.Name = "_chkCMInvRefNoInMemo_0"
        Me._chkCMInvRefNoInMemo_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkCMInvRefNoInMemo_0.Size = New System.Drawing.Size(118, 18)
        Me._chkCMInvRefNoInMemo_0.TabIndex = 182
        Me._chkCMInvRefNoInMemo_0.Tag = "chkCMInvRefNoInMemo"
        Me._chkCMInvRefNoInMemo_0.Text = "Inv Ref No In Memo"
        Me.ToolTip1.SetToolTip(Me._chkCMInvRefNoInMemo_0, "Invoice # (refnum) is in Memo field - Nothing checked = DocNum field")
        Me._chkCMInvRefNoInMemo_0.UseVisualStyleBackColor = False
        Me._chkCMInvRefNoInMemo_1.AutoSize = True
        Me._chkCMInvRefNoInMemo_1.BackColor = System.Drawing.SystemColors.Control
        Me._chkCMInvRefNoInMemo_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkCMInvRefNoInMemo_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkCMInvRefNoInMemo_1.Location = New System.Drawing.Point(8, 88)
        Me._chkCMInvRefNoInMemo_1.Name = "_chkCMInvRefNoInMemo_1"
        Me._chkCMInvRefNoInMemo_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkCMInvRefNoInMemo_1.Size = New System.Drawing.Size(128, 18)
        Me._chkCMInvRefNoInMemo_1.TabIndex = 181
        Me._chkCMInvRefNoInMemo_1.Tag = "chkCMInvRefNoInMemo"
        Me._chkCMInvRefNoInMemo_1.Text = "Inv Ref No In RefNum"
        Me.ToolTip1.SetToolTip(Me._chkCMInvRefNoInMemo_1, "Invoice # (refnum) is in Memo field  - Nothing checked = DocNum field")
        Me._chkCMInvRefNoInMemo_1.UseVisualStyleBackColor = False
        Me.optCMApplyByTrans.AutoSize = True
        Me.optCMApplyByTrans.BackColor = System.Drawing.SystemColors.Control
        Me.optCMApplyByTrans.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCMApplyByTrans.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCMApplyByTrans.Location = New System.Drawing.Point(8, 49)
        Me.optCMApplyByTrans.Name = "optCMApplyByTrans"
        Me.optCMApplyByTrans.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCMApplyByTrans.Size = New System.Drawing.Size(79, 18)
        Me.optCMApplyByTrans.TabIndex = 74
        Me.optCMApplyByTrans.Tag = "optCMApplyByTrans"
        Me.optCMApplyByTrans.Text = "Trans Ref#"
        Me.ToolTip1.SetToolTip(Me.optCMApplyByTrans, "Apply by Trans Ref Num. If missing by Amount  (Gold Edition or Better)")
        Me.optCMApplyByTrans.UseVisualStyleBackColor = False
        Me.optCMApplyAuto.AutoSize = True
        Me.optCMApplyAuto.BackColor = System.Drawing.SystemColors.Control
        Me.optCMApplyAuto.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCMApplyAuto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCMApplyAuto.Location = New System.Drawing.Point(8, 34)
        Me.optCMApplyAuto.Name = "optCMApplyAuto"
        Me.optCMApplyAuto.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCMApplyAuto.Size = New System.Drawing.Size(48, 18)
        Me.optCMApplyAuto.TabIndex = 73
        Me.optCMApplyAuto.Tag = "optCMApplyAuto"
        Me.optCMApplyAuto.Text = "Auto"
        Me.ToolTip1.SetToolTip(Me.optCMApplyAuto, "Auto Apply (Gold Edition or Better)")
        Me.optCMApplyAuto.UseVisualStyleBackColor = False
        Me.txtCMDaysBack.AcceptsReturn = True
        Me.txtCMDaysBack.BackColor = System.Drawing.SystemColors.Window
        Me.txtCMDaysBack.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCMDaysBack.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCMDaysBack.Location = New System.Drawing.Point(199, 96)
        Me.txtCMDaysBack.MaxLength = 0
        Me.txtCMDaysBack.Name = "txtCMDaysBack"
        Me.txtCMDaysBack.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCMDaysBack.Size = New System.Drawing.Size(41, 20)
        Me.txtCMDaysBack.TabIndex = 268
        Me.txtCMDaysBack.Tag = "txtCMDaysBack"
        Me.ToolTip1.SetToolTip(Me.txtCMDaysBack, "Limits the search back for perfomance (Silver Edition or Better)")
        Me.Frame14.BackColor = System.Drawing.SystemColors.Control
        Me.Frame14.Controls.Add(Me.optItemsAll)
        Me.Frame14.Controls.Add(Me.optItemsInventoryOnly)
        Me.Frame14.Controls.Add(Me.optItemsNonInventoryOnly)
        Me.Frame14.Controls.Add(Me.optItemsServiceOnly)
        Me.Frame14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame14.Location = New System.Drawing.Point(530, 24)
        Me.Frame14.Name = "Frame14"
        Me.Frame14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame14.Size = New System.Drawing.Size(137, 89)
        Me.Frame14.TabIndex = 190
        Me.Frame14.TabStop = False
        Me.Frame14.Text = "Item Import ONLY"
        Me.ToolTip1.SetToolTip(Me.Frame14, "(Gold Edition or Better)")
        Me.Frame14.Visible = False
        Me.optItemsAll.AutoSize = True
        Me.optItemsAll.BackColor = System.Drawing.SystemColors.Control
        Me.optItemsAll.Checked = True
        Me.optItemsAll.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optItemsAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optItemsAll.Location = New System.Drawing.Point(8, 24)
        Me.optItemsAll.Name = "optItemsAll"
        Me.optItemsAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optItemsAll.Size = New System.Drawing.Size(37, 18)
        Me.optItemsAll.TabIndex = 194
        Me.optItemsAll.TabStop = True
        Me.optItemsAll.Tag = "optItemsAll"
        Me.optItemsAll.Text = "All"
        Me.optItemsAll.UseVisualStyleBackColor = False
        Me.optItemsInventoryOnly.AutoSize = True
        Me.optItemsInventoryOnly.BackColor = System.Drawing.SystemColors.Control
        Me.optItemsInventoryOnly.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optItemsInventoryOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optItemsInventoryOnly.Location = New System.Drawing.Point(8, 40)
        Me.optItemsInventoryOnly.Name = "optItemsInventoryOnly"
        Me.optItemsInventoryOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optItemsInventoryOnly.Size = New System.Drawing.Size(95, 18)
        Me.optItemsInventoryOnly.TabIndex = 193
        Me.optItemsInventoryOnly.TabStop = True
        Me.optItemsInventoryOnly.Tag = "optItemsInventoryOnly"
        Me.optItemsInventoryOnly.Text = "Inventory Only"
        Me.optItemsInventoryOnly.UseVisualStyleBackColor = False
        Me.optItemsNonInventoryOnly.AutoSize = True
        Me.optItemsNonInventoryOnly.BackColor = System.Drawing.SystemColors.Control
        Me.optItemsNonInventoryOnly.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optItemsNonInventoryOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optItemsNonInventoryOnly.Location = New System.Drawing.Point(8, 56)
        Me.optItemsNonInventoryOnly.Name = "optItemsNonInventoryOnly"
        Me.optItemsNonInventoryOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optItemsNonInventoryOnly.Size = New System.Drawing.Size(117, 18)
        Me.optItemsNonInventoryOnly.TabIndex = 192
        Me.optItemsNonInventoryOnly.TabStop = True
        Me.optItemsNonInventoryOnly.Tag = "optItemsNonInventoryOnly"
        Me.optItemsNonInventoryOnly.Text = "Non Inventory Only"
        Me.optItemsNonInventoryOnly.UseVisualStyleBackColor = False
        Me.optItemsServiceOnly.AutoSize = True
        Me.optItemsServiceOnly.BackColor = System.Drawing.SystemColors.Control
        Me.optItemsServiceOnly.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optItemsServiceOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optItemsServiceOnly.Location = New System.Drawing.Point(8, 72)
        Me.optItemsServiceOnly.Name = "optItemsServiceOnly"
        Me.optItemsServiceOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optItemsServiceOnly.Size = New System.Drawing.Size(87, 18)
        Me.optItemsServiceOnly.TabIndex = 191
        Me.optItemsServiceOnly.TabStop = True
        Me.optItemsServiceOnly.Tag = "optItemsServiceOnly"
        Me.optItemsServiceOnly.Text = "Service Only"
        Me.optItemsServiceOnly.UseVisualStyleBackColor = False
        Me.grpCMApplyTo.Controls.Add(Me.chkCMApplyJournals)
        Me.grpCMApplyTo.Controls.Add(Me.chkCMApplySalesReceipts)
        Me.grpCMApplyTo.Controls.Add(Me.chkCMApplyInvoices)
        Me.grpCMApplyTo.Location = New System.Drawing.Point(331, 426)
        Me.grpCMApplyTo.Name = "grpCMApplyTo"
        Me.grpCMApplyTo.Size = New System.Drawing.Size(413, 46)
        Me.grpCMApplyTo.TabIndex = 270
        Me.grpCMApplyTo.TabStop = False
        Me.grpCMApplyTo.Text = "Transactions to apply to - Gold Edition or Better"
        Me.ToolTip1.SetToolTip(Me.grpCMApplyTo, "What types of Transactions to apply to (Gold Edition or Better)")
        Me.chkCMApplyJournals.AutoSize = True
        Me.chkCMApplyJournals.BackColor = System.Drawing.SystemColors.Control
        Me.chkCMApplyJournals.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCMApplyJournals.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCMApplyJournals.Location = New System.Drawing.Point(181, 18)
        Me.chkCMApplyJournals.Name = "chkCMApplyJournals"
        Me.chkCMApplyJournals.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCMApplyJournals.Size = New System.Drawing.Size(97, 18)
        Me.chkCMApplyJournals.TabIndex = 220
        Me.chkCMApplyJournals.Tag = "chkCMApplyJournals"
        Me.chkCMApplyJournals.Text = "Journal Entries"
        Me.ToolTip1.SetToolTip(Me.chkCMApplyJournals, "Apply to Journals (For Testing Only)")
        Me.chkCMApplyJournals.UseVisualStyleBackColor = False
        Me.chkCMApplySalesReceipts.AutoSize = True
        Me.chkCMApplySalesReceipts.BackColor = System.Drawing.SystemColors.Control
        Me.chkCMApplySalesReceipts.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCMApplySalesReceipts.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCMApplySalesReceipts.Location = New System.Drawing.Point(78, 19)
        Me.chkCMApplySalesReceipts.Name = "chkCMApplySalesReceipts"
        Me.chkCMApplySalesReceipts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCMApplySalesReceipts.Size = New System.Drawing.Size(98, 18)
        Me.chkCMApplySalesReceipts.TabIndex = 219
        Me.chkCMApplySalesReceipts.Tag = "chkCMApplySalesReceipts"
        Me.chkCMApplySalesReceipts.Text = "Sales Receipts"
        Me.ToolTip1.SetToolTip(Me.chkCMApplySalesReceipts, "Apply to Sales Receipts/Cash Sales (For Testing Only)")
        Me.chkCMApplySalesReceipts.UseVisualStyleBackColor = False
        Me.chkCMApplyInvoices.AutoSize = True
        Me.chkCMApplyInvoices.BackColor = System.Drawing.SystemColors.Control
        Me.chkCMApplyInvoices.Checked = True
        Me.chkCMApplyInvoices.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCMApplyInvoices.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCMApplyInvoices.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCMApplyInvoices.Location = New System.Drawing.Point(6, 19)
        Me.chkCMApplyInvoices.Name = "chkCMApplyInvoices"
        Me.chkCMApplyInvoices.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCMApplyInvoices.Size = New System.Drawing.Size(66, 18)
        Me.chkCMApplyInvoices.TabIndex = 218
        Me.chkCMApplyInvoices.Tag = "chkCMApplyInvoices"
        Me.chkCMApplyInvoices.Text = "Invoices"
        Me.ToolTip1.SetToolTip(Me.chkCMApplyInvoices, "Apply to Invoices ")
        Me.chkCMApplyInvoices.UseVisualStyleBackColor = False
        Me.optCMApplyDont.BackColor = System.Drawing.SystemColors.Control
        Me.optCMApplyDont.Checked = True
    End Sub
#End Region
End Class
