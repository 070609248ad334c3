Partial Class frmMain
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart6()
		optCMApplyDont.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		optCMApplyDont.ForeColor = System.Drawing.SystemColors.ControlText
		optCMApplyDont.Location = New System.Drawing.Point(8, 17)
		optCMApplyDont.Name = "optCMApplyDont"
		optCMApplyDont.RightToLeft = System.Windows.Forms.RightToLeft.No
		optCMApplyDont.Size = New System.Drawing.Size(81, 17)
		optCMApplyDont.TabIndex = 271
		optCMApplyDont.TabStop = True
		optCMApplyDont.Tag = "optCMApplyDont"
		optCMApplyDont.Text = "Don't Apply"
		ToolTip1.SetToolTip(optCMApplyDont, "Auto Apply by Transaction")
		optCMApplyDont.UseVisualStyleBackColor = False
		cmdCMScanInvoices.AutoSize = True
		cmdCMScanInvoices.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		cmdCMScanInvoices.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		cmdCMScanInvoices.ForeColor = System.Drawing.SystemColors.ControlText
		cmdCMScanInvoices.Location = New System.Drawing.Point(283, 233)
		cmdCMScanInvoices.Name = "cmdCMScanInvoices"
		cmdCMScanInvoices.RightToLeft = System.Windows.Forms.RightToLeft.No
		cmdCMScanInvoices.Size = New System.Drawing.Size(141, 40)
		cmdCMScanInvoices.TabIndex = 341
		cmdCMScanInvoices.Text = "Scan/Apply Credit Memos"
		ToolTip1.SetToolTip(cmdCMScanInvoices, "(For Testing Only)")
		cmdCMScanInvoices.UseVisualStyleBackColor = False
		chkCMMultiDoNewFirstThenOldest.AutoSize = True
		chkCMMultiDoNewFirstThenOldest.BackColor = System.Drawing.SystemColors.Control
		chkCMMultiDoNewFirstThenOldest.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkCMMultiDoNewFirstThenOldest.ForeColor = System.Drawing.SystemColors.ControlText
		chkCMMultiDoNewFirstThenOldest.Location = New System.Drawing.Point(10, 187)
		chkCMMultiDoNewFirstThenOldest.Name = "chkCMMultiDoNewFirstThenOldest"
		chkCMMultiDoNewFirstThenOldest.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkCMMultiDoNewFirstThenOldest.Size = New System.Drawing.Size(160, 18)
		chkCMMultiDoNewFirstThenOldest.TabIndex = 272
		chkCMMultiDoNewFirstThenOldest.Tag = "chkCMMultiDoNewFirstThenOldest"
		chkCMMultiDoNewFirstThenOldest.Text = "Do Newest First then oldest"
		ToolTip1.SetToolTip(chkCMMultiDoNewFirstThenOldest, "When Applying try newest transaction first")
		chkCMMultiDoNewFirstThenOldest.UseVisualStyleBackColor = False
		chkCMDoScanCMsAtClose.BackColor = System.Drawing.SystemColors.Control
		chkCMDoScanCMsAtClose.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkCMDoScanCMsAtClose.ForeColor = System.Drawing.SystemColors.ControlText
		chkCMDoScanCMsAtClose.Location = New System.Drawing.Point(286, 209)
		chkCMDoScanCMsAtClose.Name = "chkCMDoScanCMsAtClose"
		chkCMDoScanCMsAtClose.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkCMDoScanCMsAtClose.Size = New System.Drawing.Size(105, 17)
		chkCMDoScanCMsAtClose.TabIndex = 342
		chkCMDoScanCMsAtClose.Tag = "chkCMDoScanCMsAtClose"
		chkCMDoScanCMsAtClose.Text = "Scan at close"
		ToolTip1.SetToolTip(chkCMDoScanCMsAtClose, "Do the scan of Credit Memos when Close button is clicked (For Testing Only)")
		chkCMDoScanCMsAtClose.UseVisualStyleBackColor = False
		chkCMMultiDoSameItems.AutoSize = True
		chkCMMultiDoSameItems.BackColor = System.Drawing.SystemColors.Control
		chkCMMultiDoSameItems.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkCMMultiDoSameItems.ForeColor = System.Drawing.SystemColors.ControlText
		chkCMMultiDoSameItems.Location = New System.Drawing.Point(10, 211)
		chkCMMultiDoSameItems.Name = "chkCMMultiDoSameItems"
		chkCMMultiDoSameItems.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkCMMultiDoSameItems.Size = New System.Drawing.Size(123, 18)
		chkCMMultiDoSameItems.TabIndex = 343
		chkCMMultiDoSameItems.Tag = "chkCMMultiDoSameItems"
		chkCMMultiDoSameItems.Text = "Apply to same Items"
		ToolTip1.SetToolTip(chkCMMultiDoSameItems, "When Applying try invoices with same items (For Testing Only)")
		chkCMMultiDoSameItems.UseVisualStyleBackColor = False
		chkCMAutoLUAlpha.AutoSize = True
		chkCMAutoLUAlpha.BackColor = System.Drawing.SystemColors.Control
		chkCMAutoLUAlpha.Checked = True
		chkCMAutoLUAlpha.CheckState = System.Windows.Forms.CheckState.Checked
		chkCMAutoLUAlpha.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkCMAutoLUAlpha.ForeColor = System.Drawing.SystemColors.ControlText
		chkCMAutoLUAlpha.Location = New System.Drawing.Point(260, 72)
		chkCMAutoLUAlpha.Name = "chkCMAutoLUAlpha"
		chkCMAutoLUAlpha.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkCMAutoLUAlpha.Size = New System.Drawing.Size(112, 18)
		chkCMAutoLUAlpha.TabIndex = 349
		chkCMAutoLUAlpha.Tag = "chkCMAutoLUAlpha"
		chkCMAutoLUAlpha.Text = "CM Auto LU Alpha"
		ToolTip1.SetToolTip(chkCMAutoLUAlpha, "(For Testing Only)")
		chkCMAutoLUAlpha.UseVisualStyleBackColor = False
		chkCMAutoLUAlpha.Visible = False
		chkCMADontCreateIfErr.AutoSize = True
		chkCMADontCreateIfErr.BackColor = System.Drawing.SystemColors.Control
		chkCMADontCreateIfErr.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkCMADontCreateIfErr.ForeColor = System.Drawing.SystemColors.ControlText
		chkCMADontCreateIfErr.Location = New System.Drawing.Point(260, 39)
		chkCMADontCreateIfErr.Name = "chkCMADontCreateIfErr"
		chkCMADontCreateIfErr.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkCMADontCreateIfErr.Size = New System.Drawing.Size(175, 18)
		chkCMADontCreateIfErr.TabIndex = 348
		chkCMADontCreateIfErr.Tag = "chkCMADontCreateIfErr"
		chkCMADontCreateIfErr.Text = "Don't create if Error (no match)"
		ToolTip1.SetToolTip(chkCMADontCreateIfErr, "Don't Create the Credit even if no match")
		chkCMADontCreateIfErr.UseVisualStyleBackColor = False
		chkCMScanCMs.AutoSize = True
		chkCMScanCMs.BackColor = System.Drawing.SystemColors.Control
		chkCMScanCMs.Checked = True
		chkCMScanCMs.CheckState = System.Windows.Forms.CheckState.Checked
		chkCMScanCMs.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkCMScanCMs.ForeColor = System.Drawing.SystemColors.ControlText
		chkCMScanCMs.Location = New System.Drawing.Point(243, 185)
		chkCMScanCMs.Name = "chkCMScanCMs"
		chkCMScanCMs.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkCMScanCMs.Size = New System.Drawing.Size(181, 18)
		chkCMScanCMs.TabIndex = 350
		chkCMScanCMs.Tag = "chkCMScanCMs"
		chkCMScanCMs.Text = "Scan Credit Memos Not Invoices"
		ToolTip1.SetToolTip(chkCMScanCMs, "Scan CMs not Invoices (For Testing Only)")
		chkCMScanCMs.UseVisualStyleBackColor = False
		cmdFTPDownloadOnly.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
		cmdFTPDownloadOnly.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		cmdFTPDownloadOnly.ForeColor = System.Drawing.SystemColors.ControlText
		cmdFTPDownloadOnly.Location = New System.Drawing.Point(657, 165)
		cmdFTPDownloadOnly.Name = "cmdFTPDownloadOnly"
		cmdFTPDownloadOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
		cmdFTPDownloadOnly.Size = New System.Drawing.Size(97, 41)
		cmdFTPDownloadOnly.TabIndex = 532
		cmdFTPDownloadOnly.Text = "FTP download only"
		ToolTip1.SetToolTip(cmdFTPDownloadOnly, "Download the files from the FTP screens.   (Platinum Edition or Better)")
		cmdFTPDownloadOnly.UseVisualStyleBackColor = False
		cmdFTPDownloadAndImport.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
		cmdFTPDownloadAndImport.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		cmdFTPDownloadAndImport.ForeColor = System.Drawing.SystemColors.ControlText
		cmdFTPDownloadAndImport.Location = New System.Drawing.Point(657, 118)
		cmdFTPDownloadAndImport.Name = "cmdFTPDownloadAndImport"
		cmdFTPDownloadAndImport.RightToLeft = System.Windows.Forms.RightToLeft.No
		cmdFTPDownloadAndImport.Size = New System.Drawing.Size(97, 41)
		cmdFTPDownloadAndImport.TabIndex = 531
		cmdFTPDownloadAndImport.Text = "FTP download and Import"
		ToolTip1.SetToolTip(cmdFTPDownloadAndImport, "Download from FTP and Import (Platinum Edition or Better)")
		cmdFTPDownloadAndImport.UseVisualStyleBackColor = False
		txtRowStart.AcceptsReturn = True
		txtRowStart.BackColor = System.Drawing.SystemColors.Window
		txtRowStart.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		txtRowStart.ForeColor = System.Drawing.SystemColors.WindowText
		txtRowStart.Location = New System.Drawing.Point(88, 40)
		txtRowStart.MaxLength = 0
		txtRowStart.Name = "txtRowStart"
		txtRowStart.RightToLeft = System.Windows.Forms.RightToLeft.No
		txtRowStart.Size = New System.Drawing.Size(79, 20)
		txtRowStart.TabIndex = 543
		txtRowStart.Tag = "txtRowStart"
		txtRowStart.Text = "2"
		ToolTip1.SetToolTip(txtRowStart, "The row (relative to 1) where the data (not the header) is")
		txtRowHeader.AcceptsReturn = True
		txtRowHeader.BackColor = System.Drawing.SystemColors.Window
		txtRowHeader.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		txtRowHeader.ForeColor = System.Drawing.SystemColors.WindowText
		txtRowHeader.Location = New System.Drawing.Point(88, 8)
		txtRowHeader.MaxLength = 0
		txtRowHeader.Name = "txtRowHeader"
		txtRowHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
		txtRowHeader.Size = New System.Drawing.Size(79, 20)
		txtRowHeader.TabIndex = 541
		txtRowHeader.Tag = "txtRowHeader"
		txtRowHeader.Text = "1"
		ToolTip1.SetToolTip(txtRowHeader, "The row (relative to 1) that has the header")
		_lbl_13.BackColor = System.Drawing.SystemColors.Control
		_lbl_13.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		_lbl_13.ForeColor = System.Drawing.SystemColors.ControlText
		_lbl_13.Location = New System.Drawing.Point(173, 16)
		_lbl_13.Name = "_lbl_13"
		_lbl_13.RightToLeft = System.Windows.Forms.RightToLeft.No
		_lbl_13.Size = New System.Drawing.Size(71, 44)
		_lbl_13.TabIndex = 546
		_lbl_13.Text = "Blank Rows considered end"
		ToolTip1.SetToolTip(_lbl_13, "If these number of consequtive blank rows consider end")
		chkShowProgressPopup.AutoSize = True
		chkShowProgressPopup.BackColor = System.Drawing.SystemColors.Control
		chkShowProgressPopup.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkShowProgressPopup.ForeColor = System.Drawing.SystemColors.ControlText
		chkShowProgressPopup.Location = New System.Drawing.Point(6, 220)
		chkShowProgressPopup.Name = "chkShowProgressPopup"
		chkShowProgressPopup.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkShowProgressPopup.Size = New System.Drawing.Size(135, 18)
		chkShowProgressPopup.TabIndex = 252
		chkShowProgressPopup.Tag = "chkShowProgressPopup"
		chkShowProgressPopup.Text = "Show Progress Popup"
		ToolTip1.SetToolTip(chkShowProgressPopup, "If checked a progress popup window is displayed. (Gold Edition or Better)")
		chkShowProgressPopup.UseVisualStyleBackColor = False
		chkCompletionPopup.AutoSize = True
		chkCompletionPopup.BackColor = System.Drawing.SystemColors.Control
		chkCompletionPopup.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkCompletionPopup.ForeColor = System.Drawing.SystemColors.ControlText
		chkCompletionPopup.Location = New System.Drawing.Point(6, 242)
		chkCompletionPopup.Name = "chkCompletionPopup"
		chkCompletionPopup.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkCompletionPopup.Size = New System.Drawing.Size(169, 18)
		chkCompletionPopup.TabIndex = 253
		chkCompletionPopup.Tag = "chkCompletionPopup"
		chkCompletionPopup.Text = "Completion Popup when done"
		ToolTip1.SetToolTip(chkCompletionPopup, "Popup a window saying the Import is complete")
		chkCompletionPopup.UseVisualStyleBackColor = False
		chkSetToEmailAutoOff.AutoSize = True
		chkSetToEmailAutoOff.BackColor = System.Drawing.SystemColors.Control
		chkSetToEmailAutoOff.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkSetToEmailAutoOff.ForeColor = System.Drawing.SystemColors.ControlText
		chkSetToEmailAutoOff.Location = New System.Drawing.Point(6, 62)
		chkSetToEmailAutoOff.Name = "chkSetToEmailAutoOff"
		chkSetToEmailAutoOff.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkSetToEmailAutoOff.Size = New System.Drawing.Size(191, 18)
		chkSetToEmailAutoOff.TabIndex = 200
		chkSetToEmailAutoOff.Tag = "chkSetToEmailAutoOff"
		chkSetToEmailAutoOff.Text = "Turn off SetToEmail if email invalid "
		ToolTip1.SetToolTip(chkSetToEmailAutoOff, "Turns off the ToBeEmailed flag for transactions that have invalid or missing email addresses (Gold Edition or Better)")
		chkSetToEmailAutoOff.UseVisualStyleBackColor = False
		chkFoldersAreRemote.AutoSize = True
		chkFoldersAreRemote.BackColor = System.Drawing.SystemColors.Control
		chkFoldersAreRemote.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkFoldersAreRemote.ForeColor = System.Drawing.SystemColors.ControlText
		chkFoldersAreRemote.Location = New System.Drawing.Point(265, 16)
		chkFoldersAreRemote.Name = "chkFoldersAreRemote"
		chkFoldersAreRemote.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkFoldersAreRemote.Size = New System.Drawing.Size(252, 18)
		chkFoldersAreRemote.TabIndex = 217
		chkFoldersAreRemote.Tag = "chkFoldersAreRemote"
		chkFoldersAreRemote.Text = "Folders Are Remote  - Platinum Edition or Better"
		ToolTip1.SetToolTip(chkFoldersAreRemote, "Folders are remote (not on this network- FTP, etc.)  (Platinum Edition or Better)")
		chkFoldersAreRemote.UseVisualStyleBackColor = False
		chkRemoteFoldersHTTP.AutoSize = True
		chkRemoteFoldersHTTP.Location = New System.Drawing.Point(17, 49)
		chkRemoteFoldersHTTP.Name = "chkRemoteFoldersHTTP"
		chkRemoteFoldersHTTP.Size = New System.Drawing.Size(84, 18)
		chkRemoteFoldersHTTP.TabIndex = 1
		chkRemoteFoldersHTTP.Tag = "chkRemoteFoldersHTTP"
		chkRemoteFoldersHTTP.Text = "HTTP (Web)"
		ToolTip1.SetToolTip(chkRemoteFoldersHTTP, "Files are avialble via a web HTTP URL interface i.e. http://domain.com ...")
		chkRemoteFoldersHTTP.UseVisualStyleBackColor = True
		grpRemoteFolders.Controls.Add(cmdRemoteConfig)
		grpRemoteFolders.Controls.Add(chkRemoteFoldersHTTP)
		grpRemoteFolders.Controls.Add(chkRemoteFoldersFTP)
		grpRemoteFolders.Location = New System.Drawing.Point(266, 39)
		grpRemoteFolders.Name = "grpRemoteFolders"
		grpRemoteFolders.Size = New System.Drawing.Size(248, 113)
		grpRemoteFolders.TabIndex = 218
		grpRemoteFolders.TabStop = False
		grpRemoteFolders.Text = "Remove Folders"
		ToolTip1.SetToolTip(grpRemoteFolders, " (Platinum Edition or Better)")
		grpRemoteFolders.Visible = False
		cmdRemoteConfig.AutoSize = True
		cmdRemoteConfig.Location = New System.Drawing.Point(120, 10)
		cmdRemoteConfig.Name = "cmdRemoteConfig"
		cmdRemoteConfig.Size = New System.Drawing.Size(122, 57)
		cmdRemoteConfig.TabIndex = 2
		cmdRemoteConfig.Text = "Remote " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Configuration " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Settings"
		cmdRemoteConfig.UseVisualStyleBackColor = True
		chkRemoteFoldersFTP.AutoSize = True
		chkRemoteFoldersFTP.Location = New System.Drawing.Point(17, 23)
		chkRemoteFoldersFTP.Name = "chkRemoteFoldersFTP"
		chkRemoteFoldersFTP.Size = New System.Drawing.Size(44, 18)
		chkRemoteFoldersFTP.TabIndex = 0
		chkRemoteFoldersFTP.Tag = "chkRemoteFoldersFTP"
		chkRemoteFoldersFTP.Text = "FTP"
		chkRemoteFoldersFTP.UseVisualStyleBackColor = True
		chkQBOpenDont.AutoSize = True
		chkQBOpenDont.BackColor = System.Drawing.SystemColors.Control
		chkQBOpenDont.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkQBOpenDont.ForeColor = System.Drawing.SystemColors.ControlText
		chkQBOpenDont.Location = New System.Drawing.Point(16, 143)
		chkQBOpenDont.Name = "chkQBOpenDont"
		chkQBOpenDont.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkQBOpenDont.Size = New System.Drawing.Size(153, 32)
		chkQBOpenDont.TabIndex = 255
		chkQBOpenDont.Tag = "chkQBOpenDont"
		chkQBOpenDont.Text = "Do not ask for Companies " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "at start up"
		ToolTip1.SetToolTip(chkQBOpenDont, "Do not ask for companies list at startup")
		chkQBOpenDont.UseVisualStyleBackColor = False
		_lbl_8.AutoSize = True
		_lbl_8.BackColor = System.Drawing.SystemColors.Control
		_lbl_8.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		_lbl_8.ForeColor = System.Drawing.SystemColors.ControlText
		_lbl_8.Location = New System.Drawing.Point(16, 32)
		_lbl_8.Name = "_lbl_8"
		_lbl_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		_lbl_8.Size = New System.Drawing.Size(176, 28)
		_lbl_8.TabIndex = 209
		_lbl_8.Text = "Seconds between Monitor Cycles=" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Use 0 for Instant Monitoring"
		ToolTip1.SetToolTip(_lbl_8, "When monitoring either use a time in secords for the program to check or 0 and it" &
        " will automatically detect if a file meeting the criteria is crated in the spec" &
        "ified folder.")
		chkAddressIsBlock.AutoSize = True
		chkAddressIsBlock.BackColor = System.Drawing.SystemColors.Control
		chkAddressIsBlock.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkAddressIsBlock.ForeColor = System.Drawing.SystemColors.ControlText
		chkAddressIsBlock.Location = New System.Drawing.Point(289, 200)
		chkAddressIsBlock.Name = "chkAddressIsBlock"
		chkAddressIsBlock.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkAddressIsBlock.Size = New System.Drawing.Size(163, 18)
		chkAddressIsBlock.TabIndex = 259
		chkAddressIsBlock.Tag = "chkAddressIsBlock"
		chkAddressIsBlock.Text = "Process Address as BLOCK"
		ToolTip1.SetToolTip(chkAddressIsBlock, "Process Address as block - do not format City, State, Zip, qbCountry ")
		chkAddressIsBlock.UseVisualStyleBackColor = False
		chkAddressIsBlock.Visible = False
		dtpTrnsDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
		dtpTrnsDate.Location = New System.Drawing.Point(647, 72)
		dtpTrnsDate.Name = "dtpTrnsDate"
		dtpTrnsDate.Size = New System.Drawing.Size(97, 20)
		dtpTrnsDate.TabIndex = 267
		ToolTip1.SetToolTip(dtpTrnsDate, "Forced Transactoin Date (Gold Edition or Better) (For Testing Only)")
		chkTransDate.AutoSize = True
		chkTransDate.Location = New System.Drawing.Point(647, 52)
		chkTransDate.Name = "chkTransDate"
		chkTransDate.Size = New System.Drawing.Size(122, 18)
		chkTransDate.TabIndex = 268
		chkTransDate.Text = "Force Trans Date to"
		ToolTip1.SetToolTip(chkTransDate, "Force the transaction date to - or if not in file (Gold Edition or Better) (For T" &
        "esting Only)")
		chkTransDate.UseVisualStyleBackColor = True
		txtRPInvAfter.AcceptsReturn = True
		txtRPInvAfter.BackColor = System.Drawing.SystemColors.Window
		txtRPInvAfter.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		txtRPInvAfter.ForeColor = System.Drawing.SystemColors.WindowText
		txtRPInvAfter.Location = New System.Drawing.Point(172, 215)
		txtRPInvAfter.MaxLength = 0
		txtRPInvAfter.Name = "txtRPInvAfter"
		txtRPInvAfter.RightToLeft = System.Windows.Forms.RightToLeft.No
		txtRPInvAfter.Size = New System.Drawing.Size(93, 20)
		txtRPInvAfter.TabIndex = 268
		txtRPInvAfter.Tag = "txtRPInvAfter"
		ToolTip1.SetToolTip(txtRPInvAfter, "Invoice # is after these characters")
		chkRPInvNoAfter.AutoSize = True
		chkRPInvNoAfter.BackColor = System.Drawing.SystemColors.Control
		chkRPInvNoAfter.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkRPInvNoAfter.ForeColor = System.Drawing.SystemColors.ControlText
		chkRPInvNoAfter.Location = New System.Drawing.Point(6, 215)
		chkRPInvNoAfter.Name = "chkRPInvNoAfter"
		chkRPInvNoAfter.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkRPInvNoAfter.Size = New System.Drawing.Size(133, 32)
		chkRPInvNoAfter.TabIndex = 269
		chkRPInvNoAfter.Tag = "chkRPInvNoAfter"
		chkRPInvNoAfter.Text = "Invoice # is after the " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "characters to the right"
		ToolTip1.SetToolTip(chkRPInvNoAfter, "Skip Characters to the right to get Invoice #. ")
		chkRPInvNoAfter.UseVisualStyleBackColor = False
		chkRefnumBlanksOK.AutoSize = True
		chkRefnumBlanksOK.BackColor = System.Drawing.SystemColors.Control
		chkRefnumBlanksOK.Checked = True
		chkRefnumBlanksOK.CheckState = System.Windows.Forms.CheckState.Checked
		chkRefnumBlanksOK.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkRefnumBlanksOK.ForeColor = System.Drawing.SystemColors.ControlText
		chkRefnumBlanksOK.Location = New System.Drawing.Point(4, 349)
		chkRefnumBlanksOK.Name = "chkRefnumBlanksOK"
		chkRefnumBlanksOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkRefnumBlanksOK.Size = New System.Drawing.Size(175, 18)
		chkRefnumBlanksOK.TabIndex = 236
		chkRefnumBlanksOK.Tag = "chkRefnumBlanksOK"
		chkRefnumBlanksOK.Text = "Put in Blanks if Refnum is blank"
		ToolTip1.SetToolTip(chkRefnumBlanksOK, "Put in Blanks if Refnum is blank (For Testing Only)")
		chkRefnumBlanksOK.UseVisualStyleBackColor = False
		chkCommandLineNoMessages.AutoSize = True
		chkCommandLineNoMessages.BackColor = System.Drawing.SystemColors.Control
		chkCommandLineNoMessages.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkCommandLineNoMessages.ForeColor = System.Drawing.SystemColors.ControlText
		chkCommandLineNoMessages.Location = New System.Drawing.Point(15, 248)
		chkCommandLineNoMessages.Name = "chkCommandLineNoMessages"
		chkCommandLineNoMessages.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkCommandLineNoMessages.Size = New System.Drawing.Size(219, 18)
		chkCommandLineNoMessages.TabIndex = 256
		chkCommandLineNoMessages.Tag = "chkCommandLineNoMessages"
		chkCommandLineNoMessages.Text = "Commands Line runs with no messages"
		ToolTip1.SetToolTip(chkCommandLineNoMessages, "Commands Line runs with no messages (Silver Edition or Better)")
		chkCommandLineNoMessages.UseVisualStyleBackColor = False
		chkTransBalanceDontCheck.AutoSize = True
		chkTransBalanceDontCheck.BackColor = System.Drawing.SystemColors.Control
		chkTransBalanceDontCheck.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkTransBalanceDontCheck.ForeColor = System.Drawing.SystemColors.ControlText
		chkTransBalanceDontCheck.Location = New System.Drawing.Point(6, 286)
		chkTransBalanceDontCheck.Name = "chkTransBalanceDontCheck"
		chkTransBalanceDontCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkTransBalanceDontCheck.Size = New System.Drawing.Size(167, 18)
		chkTransBalanceDontCheck.TabIndex = 255
		chkTransBalanceDontCheck.Tag = "chkTransBalanceDontCheck"
		chkTransBalanceDontCheck.Text = "Don't Check Trans in Balance"
		ToolTip1.SetToolTip(chkTransBalanceDontCheck, "The program will normally check that the transactions is in balance. This will igno" &
        "re that check.")
		chkTransBalanceDontCheck.UseVisualStyleBackColor = False
		fraAddIfErr.BackColor = System.Drawing.SystemColors.Control
		fraAddIfErr.Controls.Add(GroupBox5)
		fraAddIfErr.Controls.Add(grpARNames)
		fraAddIfErr.Controls.Add(GroupBox4)
		fraAddIfErr.Controls.Add(optAddIfErrOther)
		fraAddIfErr.Controls.Add(GroupBox3)
		fraAddIfErr.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		fraAddIfErr.ForeColor = System.Drawing.SystemColors.ControlText
		fraAddIfErr.Location = New System.Drawing.Point(6, 9)
		fraAddIfErr.Name = "fraAddIfErr"
		fraAddIfErr.Padding = New System.Windows.Forms.Padding(0)
		fraAddIfErr.Size = New System.Drawing.Size(754, 498)
		fraAddIfErr.TabIndex = 252
		fraAddIfErr.TabStop = False
		fraAddIfErr.Text = "Add if Payee or name not found in QuickBooks as: - Standard Edition or Better"
		ToolTip1.SetToolTip(fraAddIfErr, "(Standard Edition or Better)")
		GroupBox5.Controls.Add(chkDepsoitIgnoreNameNotFound)
		GroupBox5.Controls.Add(optDepositAddIfErrAsk)
		GroupBox5.Controls.Add(optDepositAddIfErrNone)
		GroupBox5.Controls.Add(optDepositAddIfErrVendor)
		GroupBox5.Controls.Add(optDepositAddIfErrEmployee)
		GroupBox5.Controls.Add(optDepositAddIfErrCustomer)
		GroupBox5.Location = New System.Drawing.Point(198, 22)
		GroupBox5.Name = "GroupBox5"
		GroupBox5.Size = New System.Drawing.Size(261, 189)
		GroupBox5.TabIndex = 168
		GroupBox5.TabStop = False
		GroupBox5.Text = "Deposit Names - Gold Edition or Better"
		ToolTip1.SetToolTip(GroupBox5, "How to handle names in DEPOSIT that are not defined in QuickBooks")
		chkDepsoitIgnoreNameNotFound.AutoSize = True
		chkDepsoitIgnoreNameNotFound.BackColor = System.Drawing.SystemColors.Control
		chkDepsoitIgnoreNameNotFound.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkDepsoitIgnoreNameNotFound.ForeColor = System.Drawing.SystemColors.ControlText
		chkDepsoitIgnoreNameNotFound.Location = New System.Drawing.Point(6, 153)
		chkDepsoitIgnoreNameNotFound.Name = "chkDepsoitIgnoreNameNotFound"
		chkDepsoitIgnoreNameNotFound.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkDepsoitIgnoreNameNotFound.Size = New System.Drawing.Size(138, 18)
		chkDepsoitIgnoreNameNotFound.TabIndex = 253
		chkDepsoitIgnoreNameNotFound.Tag = "chkDepsoitIgnoreNameNotFound"
		chkDepsoitIgnoreNameNotFound.Text = "Ignore Name Not Found"
		ToolTip1.SetToolTip(chkDepsoitIgnoreNameNotFound, "Ignore the name if not found (For Testing Only)")
		chkDepsoitIgnoreNameNotFound.UseVisualStyleBackColor = False
		optDepositAddIfErrAsk.AutoSize = True
		optDepositAddIfErrAsk.BackColor = System.Drawing.SystemColors.Control
		optDepositAddIfErrAsk.Checked = True
		optDepositAddIfErrAsk.Cursor = System.Windows.Forms.Cursors.Default
		optDepositAddIfErrAsk.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		optDepositAddIfErrAsk.ForeColor = System.Drawing.SystemColors.ControlText
		optDepositAddIfErrAsk.Location = New System.Drawing.Point(25, 126)
		optDepositAddIfErrAsk.Name = "optDepositAddIfErrAsk"
		optDepositAddIfErrAsk.RightToLeft = System.Windows.Forms.RightToLeft.No
		optDepositAddIfErrAsk.Size = New System.Drawing.Size(85, 18)
		optDepositAddIfErrAsk.TabIndex = 164
		optDepositAddIfErrAsk.TabStop = True
		optDepositAddIfErrAsk.Tag = "optDepositAddIfErrAsk"
		optDepositAddIfErrAsk.Text = "Ask for type"
		ToolTip1.SetToolTip(optDepositAddIfErrAsk, "Ask for type")
		optDepositAddIfErrAsk.UseVisualStyleBackColor = False
		optDepositAddIfErrNone.AutoSize = True
		optDepositAddIfErrNone.BackColor = System.Drawing.SystemColors.Control
		optDepositAddIfErrNone.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		optDepositAddIfErrNone.ForeColor = System.Drawing.SystemColors.ControlText
		optDepositAddIfErrNone.Location = New System.Drawing.Point(25, 19)
		optDepositAddIfErrNone.Name = "optDepositAddIfErrNone"
		optDepositAddIfErrNone.RightToLeft = System.Windows.Forms.RightToLeft.No
		optDepositAddIfErrNone.Size = New System.Drawing.Size(148, 32)
		optDepositAddIfErrNone.TabIndex = 162
		optDepositAddIfErrNone.Tag = "optDepositAddIfErrNone"
		optDepositAddIfErrNone.Text = "Don't add it (causes error" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "from QuickBooks)"
		optDepositAddIfErrNone.UseVisualStyleBackColor = False
		optDepositAddIfErrVendor.AutoSize = True
		optDepositAddIfErrVendor.BackColor = System.Drawing.SystemColors.Control
		optDepositAddIfErrVendor.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		optDepositAddIfErrVendor.ForeColor = System.Drawing.SystemColors.ControlText
		optDepositAddIfErrVendor.Location = New System.Drawing.Point(25, 55)
		optDepositAddIfErrVendor.Name = "optDepositAddIfErrVendor"
		optDepositAddIfErrVendor.RightToLeft = System.Windows.Forms.RightToLeft.No
		optDepositAddIfErrVendor.Size = New System.Drawing.Size(60, 18)
		optDepositAddIfErrVendor.TabIndex = 160
		optDepositAddIfErrVendor.Tag = "optDepositAddIfErrVendor"
		optDepositAddIfErrVendor.Text = "Vendor"
		ToolTip1.SetToolTip(optDepositAddIfErrVendor, "Add as Vendor (Gold Edition or Better)")
		optDepositAddIfErrVendor.UseVisualStyleBackColor = False
		optDepositAddIfErrEmployee.AutoSize = True
		optDepositAddIfErrEmployee.BackColor = System.Drawing.SystemColors.Control
		optDepositAddIfErrEmployee.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		optDepositAddIfErrEmployee.ForeColor = System.Drawing.SystemColors.ControlText
		optDepositAddIfErrEmployee.Location = New System.Drawing.Point(25, 103)
		optDepositAddIfErrEmployee.Name = "optDepositAddIfErrEmployee"
		optDepositAddIfErrEmployee.RightToLeft = System.Windows.Forms.RightToLeft.No
		optDepositAddIfErrEmployee.Size = New System.Drawing.Size(71, 18)
		optDepositAddIfErrEmployee.TabIndex = 159
		optDepositAddIfErrEmployee.Tag = "optDepositAddIfErrEmployee"
		optDepositAddIfErrEmployee.Text = "Employee"
		ToolTip1.SetToolTip(optDepositAddIfErrEmployee, "Add as Employee  (Gold Edition or Better)")
		optDepositAddIfErrEmployee.UseVisualStyleBackColor = False
		optDepositAddIfErrCustomer.AutoSize = True
		optDepositAddIfErrCustomer.BackColor = System.Drawing.SystemColors.Control
		optDepositAddIfErrCustomer.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		optDepositAddIfErrCustomer.ForeColor = System.Drawing.SystemColors.ControlText
		optDepositAddIfErrCustomer.Location = New System.Drawing.Point(25, 80)
		optDepositAddIfErrCustomer.Name = "optDepositAddIfErrCustomer"
		optDepositAddIfErrCustomer.RightToLeft = System.Windows.Forms.RightToLeft.No
		optDepositAddIfErrCustomer.Size = New System.Drawing.Size(71, 18)
		optDepositAddIfErrCustomer.TabIndex = 158
		optDepositAddIfErrCustomer.Tag = "optDepositAddIfErrCustomer"
		optDepositAddIfErrCustomer.Text = "Customer"
		ToolTip1.SetToolTip(optDepositAddIfErrCustomer, "Add as Customer  (Gold Edition or Better)")
		optDepositAddIfErrCustomer.UseVisualStyleBackColor = False
		grpARNames.Controls.Add(chkARSPLNamesAreVendors)
		grpARNames.Location = New System.Drawing.Point(3, 291)
		grpARNames.Name = "grpARNames"
		grpARNames.Size = New System.Drawing.Size(479, 147)
		grpARNames.TabIndex = 167
		grpARNames.TabStop = False
		grpARNames.Text = "Sales (AR) Names"
		chkARSPLNamesAreVendors.AutoSize = True
		chkARSPLNamesAreVendors.BackColor = System.Drawing.SystemColors.Control
		chkARSPLNamesAreVendors.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkARSPLNamesAreVendors.ForeColor = System.Drawing.SystemColors.ControlText
		chkARSPLNamesAreVendors.Location = New System.Drawing.Point(28, 64)
		chkARSPLNamesAreVendors.Name = "chkARSPLNamesAreVendors"
		chkARSPLNamesAreVendors.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkARSPLNamesAreVendors.Size = New System.Drawing.Size(226, 32)
		chkARSPLNamesAreVendors.TabIndex = 254
		chkARSPLNamesAreVendors.Tag = "chkARSPLNamesAreVendors"
		chkARSPLNamesAreVendors.Text = "Names on Sales SPL lines are VENDORS " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "if checked. Otherwise they" &
        " are ignored"
		ToolTip1.SetToolTip(chkARSPLNamesAreVendors, "If the SPL Name is different from the TRNS name they would normally be VENDORS if t" &
        "his is CHECKED. Otherwise the SPL name is ignored.")
		chkARSPLNamesAreVendors.UseVisualStyleBackColor = False
		GroupBox4.Controls.Add(chkJEIgnoreNameNotFound)
		GroupBox4.Controls.Add(optJEAddIfErrAsk)
		GroupBox4.Controls.Add(optJEAddIfErrNone)
		GroupBox4.Controls.Add(optJEAddIfErrVendor)
		GroupBox4.Controls.Add(optJEAddIfErrEmployee)
		GroupBox4.Controls.Add(optJEAddIfErrCustomer)
		GroupBox4.Location = New System.Drawing.Point(459, 22)
		GroupBox4.Name = "GroupBox4"
		GroupBox4.Size = New System.Drawing.Size(261, 189)
		GroupBox4.TabIndex = 166
		GroupBox4.TabStop = False
		GroupBox4.Text = "Journal Names"
		ToolTip1.SetToolTip(GroupBox4, "How to handle names in Journal Entries that are not defined in QuickBooks")
		chkJEIgnoreNameNotFound.AutoSize = True
		chkJEIgnoreNameNotFound.BackColor = System.Drawing.SystemColors.Control
		chkJEIgnoreNameNotFound.Checked = True
		chkJEIgnoreNameNotFound.CheckState = System.Windows.Forms.CheckState.Checked
		chkJEIgnoreNameNotFound.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkJEIgnoreNameNotFound.ForeColor = System.Drawing.SystemColors.ControlText
		chkJEIgnoreNameNotFound.Location = New System.Drawing.Point(6, 153)
		chkJEIgnoreNameNotFound.Name = "chkJEIgnoreNameNotFound"
		chkJEIgnoreNameNotFound.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkJEIgnoreNameNotFound.Size = New System.Drawing.Size(138, 18)
		chkJEIgnoreNameNotFound.TabIndex = 253
		chkJEIgnoreNameNotFound.Tag = "chkJEIgnoreNameNotFound"
		chkJEIgnoreNameNotFound.Text = "Ignore Name Not Found"
		chkJEIgnoreNameNotFound.UseVisualStyleBackColor = False
		optJEAddIfErrAsk.AutoSize = True
		optJEAddIfErrAsk.BackColor = System.Drawing.SystemColors.Control
		optJEAddIfErrAsk.Checked = True
		optJEAddIfErrAsk.Cursor = System.Windows.Forms.Cursors.Default
		optJEAddIfErrAsk.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		optJEAddIfErrAsk.ForeColor = System.Drawing.SystemColors.ControlText
		optJEAddIfErrAsk.Location = New System.Drawing.Point(25, 126)
		optJEAddIfErrAsk.Name = "optJEAddIfErrAsk"
		optJEAddIfErrAsk.RightToLeft = System.Windows.Forms.RightToLeft.No
		optJEAddIfErrAsk.Size = New System.Drawing.Size(85, 18)
		optJEAddIfErrAsk.TabIndex = 164
		optJEAddIfErrAsk.TabStop = True
		optJEAddIfErrAsk.Tag = "optJEAddIfErrAsk"
		optJEAddIfErrAsk.Text = "Ask for type"
		ToolTip1.SetToolTip(optJEAddIfErrAsk, "Ask for type")
		optJEAddIfErrAsk.UseVisualStyleBackColor = False
		optJEAddIfErrNone.AutoSize = True
		optJEAddIfErrNone.BackColor = System.Drawing.SystemColors.Control
		optJEAddIfErrNone.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		optJEAddIfErrNone.ForeColor = System.Drawing.SystemColors.ControlText
		optJEAddIfErrNone.Location = New System.Drawing.Point(25, 19)
		optJEAddIfErrNone.Name = "optJEAddIfErrNone"
		optJEAddIfErrNone.RightToLeft = System.Windows.Forms.RightToLeft.No
		optJEAddIfErrNone.Size = New System.Drawing.Size(148, 32)
		optJEAddIfErrNone.TabIndex = 162
		optJEAddIfErrNone.Tag = "optJEAddIfErrNone"
		optJEAddIfErrNone.Text = "Don't add it (causes error" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "from QuickBooks)"
		optJEAddIfErrNone.UseVisualStyleBackColor = False
		optJEAddIfErrVendor.AutoSize = True
		optJEAddIfErrVendor.BackColor = System.Drawing.SystemColors.Control
		optJEAddIfErrVendor.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		optJEAddIfErrVendor.ForeColor = System.Drawing.SystemColors.ControlText
		optJEAddIfErrVendor.Location = New System.Drawing.Point(25, 55)
		optJEAddIfErrVendor.Name = "optJEAddIfErrVendor"
		optJEAddIfErrVendor.RightToLeft = System.Windows.Forms.RightToLeft.No
		optJEAddIfErrVendor.Size = New System.Drawing.Size(60, 18)
		optJEAddIfErrVendor.TabIndex = 160
		optJEAddIfErrVendor.Tag = "optJEAddIfErrVendor"
		optJEAddIfErrVendor.Text = "Vendor"
		ToolTip1.SetToolTip(optJEAddIfErrVendor, "Add as Vendor (Standard Edition or Better)")
		optJEAddIfErrVendor.UseVisualStyleBackColor = False
		optJEAddIfErrEmployee.AutoSize = True
		optJEAddIfErrEmployee.BackColor = System.Drawing.SystemColors.Control
		optJEAddIfErrEmployee.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		optJEAddIfErrEmployee.ForeColor = System.Drawing.SystemColors.ControlText
		optJEAddIfErrEmployee.Location = New System.Drawing.Point(25, 103)
		optJEAddIfErrEmployee.Name = "optJEAddIfErrEmployee"
		optJEAddIfErrEmployee.RightToLeft = System.Windows.Forms.RightToLeft.No
		optJEAddIfErrEmployee.Size = New System.Drawing.Size(71, 18)
		optJEAddIfErrEmployee.TabIndex = 159
		optJEAddIfErrEmployee.Tag = "optJEAddIfErrEmployee"
		optJEAddIfErrEmployee.Text = "Employee"
		ToolTip1.SetToolTip(optJEAddIfErrEmployee, "Add as Employee  (Standard Edition or Better) (For Testing Only)")
		optJEAddIfErrEmployee.UseVisualStyleBackColor = False
		optJEAddIfErrCustomer.AutoSize = True
		optJEAddIfErrCustomer.BackColor = System.Drawing.SystemColors.Control
		optJEAddIfErrCustomer.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		optJEAddIfErrCustomer.ForeColor = System.Drawing.SystemColors.ControlText
		optJEAddIfErrCustomer.Location = New System.Drawing.Point(25, 80)
		optJEAddIfErrCustomer.Name = "optJEAddIfErrCustomer"
		optJEAddIfErrCustomer.RightToLeft = System.Windows.Forms.RightToLeft.No
		optJEAddIfErrCustomer.Size = New System.Drawing.Size(71, 18)
		optJEAddIfErrCustomer.TabIndex = 158
		optJEAddIfErrCustomer.Tag = "optJEAddIfErrCustomer"
		optJEAddIfErrCustomer.Text = "Customer"
		ToolTip1.SetToolTip(optJEAddIfErrCustomer, "Add as Customer  (Standard Edition or Better)")
		optJEAddIfErrCustomer.UseVisualStyleBackColor = False
		optAddIfErrOther.AutoSize = True
		optAddIfErrOther.BackColor = System.Drawing.SystemColors.Control
		optAddIfErrOther.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		optAddIfErrOther.ForeColor = System.Drawing.SystemColors.ControlText
		optAddIfErrOther.Location = New System.Drawing.Point(16, 242)
		optAddIfErrOther.Name = "optAddIfErrOther"
		optAddIfErrOther.RightToLeft = System.Windows.Forms.RightToLeft.No
		optAddIfErrOther.Size = New System.Drawing.Size(216, 18)
		optAddIfErrOther.TabIndex = 161
		optAddIfErrOther.Tag = "optAddIfErrOther"
		optAddIfErrOther.Text = "Other Name (Not for QuickBooksOnline)"
		ToolTip1.SetToolTip(optAddIfErrOther, "Add as Other Name (Standard Edition or Better) (For Testing Only)")
		optAddIfErrOther.UseVisualStyleBackColor = False
		optAddIfErrOther.Visible = False
		GroupBox3.Controls.Add(chkUseQBOCompany4EmpAddr)
		GroupBox3.Controls.Add(optAddIfErrAsk)
		GroupBox3.Controls.Add(optAddIfErrNone)
		GroupBox3.Controls.Add(optAddIfErrVendor)
		GroupBox3.Controls.Add(optAddIfErrEmployee)
		GroupBox3.Controls.Add(optAddIfErrCustomer)
		GroupBox3.Location = New System.Drawing.Point(3, 22)
		GroupBox3.Name = "GroupBox3"
		GroupBox3.Size = New System.Drawing.Size(187, 189)
		GroupBox3.TabIndex = 165
		GroupBox3.TabStop = False
		GroupBox3.Text = "Check Payees"
		ToolTip1.SetToolTip(GroupBox3, "What type of a name is the Payee to be added. This is NOT RECOMMENDED. Names shou" &
        "ld pre-exist in QuickBooks to prevent fraudulent transactions.")
		chkUseQBOCompany4EmpAddr.AutoSize = True
		chkUseQBOCompany4EmpAddr.Location = New System.Drawing.Point(36, 124)
		chkUseQBOCompany4EmpAddr.Name = "chkUseQBOCompany4EmpAddr"
		chkUseQBOCompany4EmpAddr.Size = New System.Drawing.Size(153, 32)
		chkUseQBOCompany4EmpAddr.TabIndex = 165
		chkUseQBOCompany4EmpAddr.Tag = "chkUseQBOCompany4EmpAddr"
		chkUseQBOCompany4EmpAddr.Text = "Use QuickBooks Company" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Addr if addr missing"
		ToolTip1.SetToolTip(chkUseQBOCompany4EmpAddr, "NOT RECOMMENDED - For Checks use the QuickBooks Company address if there is no addr" &
        "eess (required by QuickBooks Payroll) (Standard Edition or Better)")
		chkUseQBOCompany4EmpAddr.UseVisualStyleBackColor = True
		optAddIfErrAsk.AutoSize = True
		optAddIfErrAsk.BackColor = System.Drawing.SystemColors.Control
		optAddIfErrAsk.Checked = True
		optAddIfErrAsk.Cursor = System.Windows.Forms.Cursors.Default
		optAddIfErrAsk.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		optAddIfErrAsk.ForeColor = System.Drawing.SystemColors.ControlText
		optAddIfErrAsk.Location = New System.Drawing.Point(25, 162)
		optAddIfErrAsk.Name = "optAddIfErrAsk"
		optAddIfErrAsk.RightToLeft = System.Windows.Forms.RightToLeft.No
		optAddIfErrAsk.Size = New System.Drawing.Size(85, 18)
		optAddIfErrAsk.TabIndex = 164
		optAddIfErrAsk.TabStop = True
		optAddIfErrAsk.Tag = "optAddIfErrAsk"
		optAddIfErrAsk.Text = "Ask for type"
		ToolTip1.SetToolTip(optAddIfErrAsk, "Ask for type")
		optAddIfErrAsk.UseVisualStyleBackColor = False
		optAddIfErrAsk.Visible = False
		optAddIfErrNone.AutoSize = True
		optAddIfErrNone.BackColor = System.Drawing.SystemColors.Control
		optAddIfErrNone.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		optAddIfErrNone.ForeColor = System.Drawing.SystemColors.ControlText
		optAddIfErrNone.Location = New System.Drawing.Point(25, 19)
		optAddIfErrNone.Name = "optAddIfErrNone"
		optAddIfErrNone.RightToLeft = System.Windows.Forms.RightToLeft.No
		optAddIfErrNone.Size = New System.Drawing.Size(151, 32)
		optAddIfErrNone.TabIndex = 162
		optAddIfErrNone.Tag = "optAddIfErrNone"
		optAddIfErrNone.Text = "Don't add it (causes error " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "from QuickBooks)"
		optAddIfErrNone.UseVisualStyleBackColor = False
		optAddIfErrVendor.AutoSize = True
		optAddIfErrVendor.BackColor = System.Drawing.SystemColors.Control
		optAddIfErrVendor.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		optAddIfErrVendor.ForeColor = System.Drawing.SystemColors.ControlText
		optAddIfErrVendor.Location = New System.Drawing.Point(25, 55)
		optAddIfErrVendor.Name = "optAddIfErrVendor"
		optAddIfErrVendor.RightToLeft = System.Windows.Forms.RightToLeft.No
		optAddIfErrVendor.Size = New System.Drawing.Size(60, 18)
		optAddIfErrVendor.TabIndex = 160
		optAddIfErrVendor.Tag = "optAddIfErrVendor"
		optAddIfErrVendor.Text = "Vendor"
		ToolTip1.SetToolTip(optAddIfErrVendor, "Add as Vendor (Standard Edition or Better)")
		optAddIfErrVendor.UseVisualStyleBackColor = False
		optAddIfErrEmployee.AutoSize = True
		optAddIfErrEmployee.BackColor = System.Drawing.SystemColors.Control
		optAddIfErrEmployee.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		optAddIfErrEmployee.ForeColor = System.Drawing.SystemColors.ControlText
		optAddIfErrEmployee.Location = New System.Drawing.Point(25, 103)
		optAddIfErrEmployee.Name = "optAddIfErrEmployee"
		optAddIfErrEmployee.RightToLeft = System.Windows.Forms.RightToLeft.No
		optAddIfErrEmployee.Size = New System.Drawing.Size(71, 18)
		optAddIfErrEmployee.TabIndex = 159
		optAddIfErrEmployee.Tag = "optAddIfErrEmployee"
		optAddIfErrEmployee.Text = "Employee"
		ToolTip1.SetToolTip(optAddIfErrEmployee, "Add as Employee  - (Standard Edition or Better)")
		optAddIfErrEmployee.UseVisualStyleBackColor = False
		optAddIfErrCustomer.AutoSize = True
		optAddIfErrCustomer.BackColor = System.Drawing.SystemColors.Control
		optAddIfErrCustomer.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		optAddIfErrCustomer.ForeColor = System.Drawing.SystemColors.ControlText
		optAddIfErrCustomer.Location = New System.Drawing.Point(25, 80)
		optAddIfErrCustomer.Name = "optAddIfErrCustomer"
		optAddIfErrCustomer.RightToLeft = System.Windows.Forms.RightToLeft.No
		optAddIfErrCustomer.Size = New System.Drawing.Size(71, 18)
		optAddIfErrCustomer.TabIndex = 158
		optAddIfErrCustomer.Tag = "optAddIfErrCustomer"
		optAddIfErrCustomer.Text = "Customer"
		ToolTip1.SetToolTip(optAddIfErrCustomer, "Add as Customer  (Standard Edition or Better)")
		optAddIfErrCustomer.UseVisualStyleBackColor = False
		chkCloseQBEachCycle.AutoSize = True
		chkCloseQBEachCycle.BackColor = System.Drawing.SystemColors.Control
		chkCloseQBEachCycle.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkCloseQBEachCycle.ForeColor = System.Drawing.SystemColors.ControlText
		chkCloseQBEachCycle.Location = New System.Drawing.Point(6, 308)
		chkCloseQBEachCycle.Name = "chkCloseQBEachCycle"
		chkCloseQBEachCycle.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkCloseQBEachCycle.Size = New System.Drawing.Size(166, 32)
		chkCloseQBEachCycle.TabIndex = 256
		chkCloseQBEachCycle.Tag = "chkCloseQBEachCycle"
		chkCloseQBEachCycle.Text = "Close QuickBooks after each" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Import Cycle"
		ToolTip1.SetToolTip(chkCloseQBEachCycle, "Close the QuickBooks Connection after" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " each cycle (i.e. Cl" &
        "icking on Go Import)")
		chkCloseQBEachCycle.UseVisualStyleBackColor = False
		chkCloseQBEachCycle.Visible = False
		optRPApplyNot.AutoSize = True
		optRPApplyNot.BackColor = System.Drawing.SystemColors.Control
		optRPApplyNot.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		optRPApplyNot.ForeColor = System.Drawing.SystemColors.ControlText
		optRPApplyNot.Location = New System.Drawing.Point(8, 70)
		optRPApplyNot.Name = "optRPApplyNot"
		optRPApplyNot.RightToLeft = System.Windows.Forms.RightToLeft.No
		optRPApplyNot.Size = New System.Drawing.Size(206, 18)
		optRPApplyNot.TabIndex = 424
		optRPApplyNot.Tag = "optRPApplyNot"
		optRPApplyNot.Text = "Do Not Apply - leave as credit amount"
		ToolTip1.SetToolTip(optRPApplyNot, "Do not apply - leave as unapplied credit  (For Testing Only)")
		optRPApplyNot.UseVisualStyleBackColor = False
		chkRPInvRefNoBlankDontApply.AutoSize = True
		chkRPInvRefNoBlankDontApply.BackColor = System.Drawing.SystemColors.Control
		chkRPInvRefNoBlankDontApply.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkRPInvRefNoBlankDontApply.ForeColor = System.Drawing.SystemColors.ControlText
		chkRPInvRefNoBlankDontApply.Location = New System.Drawing.Point(6, 128)
		chkRPInvRefNoBlankDontApply.Name = "chkRPInvRefNoBlankDontApply"
		chkRPInvRefNoBlankDontApply.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkRPInvRefNoBlankDontApply.Size = New System.Drawing.Size(191, 18)
		chkRPInvRefNoBlankDontApply.TabIndex = 425
		chkRPInvRefNoBlankDontApply.Tag = "chkRPInvRefNoBlankDontApply"
		chkRPInvRefNoBlankDontApply.Text = "If RefNo is blank leave UNAPPLIED"
		ToolTip1.SetToolTip(chkRPInvRefNoBlankDontApply, "If the Referenece number (invoice number) is blank then leave unapplied. (For Testin" &
        "g Only)")
		chkRPInvRefNoBlankDontApply.UseVisualStyleBackColor = False
		Label12.AutoSize = True
		Label12.BackColor = System.Drawing.SystemColors.Control
		Label12.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Label12.ForeColor = System.Drawing.SystemColors.ControlText
		Label12.Location = New System.Drawing.Point(488, 14)
		Label12.Name = "Label12"
		Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Label12.Size = New System.Drawing.Size(203, 68)
		Label12.TabIndex = 253
		Label12.Text = "To allow duplicate numbers in " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "QuickBooks Online Custom " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Trans" &
        "action Number must be" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "OFF (unchecked)"
		ToolTip1.SetToolTip(Label12, "Use a ~ as a space")
		chkRPInvNotMatchingDontApply.AutoSize = True
		chkRPInvNotMatchingDontApply.BackColor = System.Drawing.SystemColors.Control
		chkRPInvNotMatchingDontApply.Checked = True
		chkRPInvNotMatchingDontApply.CheckState = System.Windows.Forms.CheckState.Checked
		chkRPInvNotMatchingDontApply.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		chkRPInvNotMatchingDontApply.ForeColor = System.Drawing.SystemColors.ControlText
		chkRPInvNotMatchingDontApply.Location = New System.Drawing.Point(6, 145)
		chkRPInvNotMatchingDontApply.Name = "chkRPInvNotMatchingDontApply"
		chkRPInvNotMatchingDontApply.RightToLeft = System.Windows.Forms.RightToLeft.No
		chkRPInvNotMatchingDontApply.Size = New System.Drawing.Size(282, 18)
		chkRPInvNotMatchingDontApply.TabIndex = 429
		chkRPInvNotMatchingDontApply.Tag = "chkRPInvNotMatchingDontApply"
		chkRPInvNotMatchingDontApply.Text = "If no matching invoices found blank leave UNAPPLIED"
	End Sub
#End Region 
End Class
