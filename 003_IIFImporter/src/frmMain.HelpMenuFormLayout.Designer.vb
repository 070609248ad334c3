Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart11()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.LinkToIntuitsIIFFormatsToolStripMenuItem.Text = "Link to Intuit's IIF formats"
        Me.LinkToIntuitsIIFFormatsToolStripMenuItem.Visible = False
        '
        'mnuSeeDoc
        '
        Me.mnuSeeDoc.Name = "mnuSeeDoc"
        Me.mnuSeeDoc.Size = New System.Drawing.Size(299, 22)
        Me.mnuSeeDoc.Text = "See Doc (Operations.pdf)"
        '
        'mnuSeeReadMe
        '
        Me.mnuSeeReadMe.Name = "mnuSeeReadMe"
        Me.mnuSeeReadMe.Size = New System.Drawing.Size(299, 22)
        Me.mnuSeeReadMe.Text = "See Doc (ReadMe.pdf)"
        '
        'mnuFAQ
        '
        Me.mnuFAQ.Name = "mnuFAQ"
        Me.mnuFAQ.Size = New System.Drawing.Size(299, 22)
        Me.mnuFAQ.Text = "FAQ - Frequently Asked Questions"
        '
        'GoToSupportWebSiteToolStripMenuItem
        '
        Me.GoToSupportWebSiteToolStripMenuItem.Name = "GoToSupportWebSiteToolStripMenuItem"
        Me.GoToSupportWebSiteToolStripMenuItem.Size = New System.Drawing.Size(299, 22)
        Me.GoToSupportWebSiteToolStripMenuItem.Text = "Go to Support Web Site"
        '
        'GtoToContactUsToolStripMenuItem
        '
        Me.GtoToContactUsToolStripMenuItem.Name = "GtoToContactUsToolStripMenuItem"
        Me.GtoToContactUsToolStripMenuItem.Size = New System.Drawing.Size(299, 22)
        Me.GtoToContactUsToolStripMenuItem.Text = "Go to Contact Us "
        '
        'mnuHelpSeeLog
        '
        Me.mnuHelpSeeLog.Name = "mnuHelpSeeLog"
        Me.mnuHelpSeeLog.Size = New System.Drawing.Size(299, 22)
        Me.mnuHelpSeeLog.Text = "See Log of Errs, Transactions, etc"
        '
        'SeeReleaseNotesFromOurWebSiteToolStripMenuItem
        '
        Me.SeeReleaseNotesFromOurWebSiteToolStripMenuItem.Name = "SeeReleaseNotesFromOurWebSiteToolStripMenuItem"
        Me.SeeReleaseNotesFromOurWebSiteToolStripMenuItem.Size = New System.Drawing.Size(299, 22)
        Me.SeeReleaseNotesFromOurWebSiteToolStripMenuItem.Text = "See Release Notes from our Web Site"
        '
        'mnuSeeReleaseNotes
        '
        Me.mnuSeeReleaseNotes.Name = "mnuSeeReleaseNotes"
        Me.mnuSeeReleaseNotes.Size = New System.Drawing.Size(299, 22)
        Me.mnuSeeReleaseNotes.Text = "See Release Notes on your Computer"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(296, 6)
        '
        'PayForRenewalToolStripMenuItem
        '
        Me.PayForRenewalToolStripMenuItem.Name = "PayForRenewalToolStripMenuItem"
        Me.PayForRenewalToolStripMenuItem.Size = New System.Drawing.Size(299, 22)
        Me.PayForRenewalToolStripMenuItem.Text = "Pay for Renewal"
        '
        'BuyMeToolStripMenuItem
        '
        Me.BuyMeToolStripMenuItem.Name = "BuyMeToolStripMenuItem"
        Me.BuyMeToolStripMenuItem.Size = New System.Drawing.Size(299, 22)
        Me.BuyMeToolStripMenuItem.Text = "Buy/Subscribe  Me"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(296, 6)
        '
        'mnuConsignPro
        '
        Me.mnuConsignPro.Name = "mnuConsignPro"
        Me.mnuConsignPro.Size = New System.Drawing.Size(299, 22)
        Me.mnuConsignPro.Text = "ConsignPro Instructions"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(296, 6)
        '
        'mnuWriteReview
        '
        Me.mnuWriteReview.Name = "mnuWriteReview"
        Me.mnuWriteReview.Size = New System.Drawing.Size(299, 22)
        Me.mnuWriteReview.Text = "Write a Good Review on Intuit's AppCenter"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(296, 6)
        '
        'mnuTroubleShooting
        '
        Me.mnuTroubleShooting.Name = "mnuTroubleShooting"
        Me.mnuTroubleShooting.Size = New System.Drawing.Size(299, 22)
        Me.mnuTroubleShooting.Text = "TroubleShooting"
        '
        'filFind
        '
        Me.filFind.BackColor = System.Drawing.SystemColors.Window
        Me.filFind.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.filFind.ForeColor = System.Drawing.SystemColors.WindowText
        Me.filFind.FormattingEnabled = True
        Me.filFind.Location = New System.Drawing.Point(879, 527)
        Me.filFind.Name = "filFind"
        Me.filFind.Pattern = "*.*"
        Me.filFind.Size = New System.Drawing.Size(25, 18)
        Me.filFind.TabIndex = 340
        Me.filFind.Visible = False
        '
        'PB
        '
        Me.PB.Location = New System.Drawing.Point(12, 598)
        Me.PB.Name = "PB"
        Me.PB.Size = New System.Drawing.Size(788, 10)
        Me.PB.TabIndex = 533
        '
        'FSW
        '
        Me.FSW.EnableRaisingEvents = True
        Me.FSW.Filter = "*.IIF"
        Me.FSW.SynchronizingObject = Me
        '
        'lblPleaseWait
        '
        Me.lblPleaseWait.AutoSize = True
        Me.lblPleaseWait.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPleaseWait.ForeColor = System.Drawing.Color.Red
        Me.lblPleaseWait.Location = New System.Drawing.Point(210, 645)
        Me.lblPleaseWait.Name = "lblPleaseWait"
        Me.lblPleaseWait.Size = New System.Drawing.Size(543, 16)
        Me.lblPleaseWait.TabIndex = 534
        Me.lblPleaseWait.Text = "Please wait for the program to complete initialization. 'Ready' should appear abov" &
    "e."
        '
        'tmrLogoff
        '
        Me.tmrLogoff.Interval = 60000
        '
        'tmrKeepQBOAlive
        '
        Me.tmrKeepQBOAlive.Interval = 120000
        '
        'cmdManageConnection
        '
        Me.cmdManageConnection.BackColor = System.Drawing.Color.Transparent
        Me.cmdManageConnection.Image = CType(resources.GetObject("cmdManageConnection.Image"), System.Drawing.Image)
        Me.cmdManageConnection.Location = New System.Drawing.Point(807, 261)
        Me.cmdManageConnection.Name = "cmdManageConnection"
        Me.cmdManageConnection.Size = New System.Drawing.Size(149, 31)
        Me.cmdManageConnection.TabIndex = 579
        Me.cmdManageConnection.UseVisualStyleBackColor = False
        Me.cmdManageConnection.Visible = False
        '
        'DirectorySearcher1
        '
        Me.DirectorySearcher1.ClientTimeout = System.TimeSpan.Parse("-00:00:01")
        Me.DirectorySearcher1.ServerPageTimeLimit = System.TimeSpan.Parse("-00:00:01")
        Me.DirectorySearcher1.ServerTimeLimit = System.TimeSpan.Parse("-00:00:01")
        '
        'chkIgnoreAUTOSTAXInTrns
        '
        Me.chkIgnoreAUTOSTAXInTrns.AutoSize = True
        Me.chkIgnoreAUTOSTAXInTrns.BackColor = System.Drawing.SystemColors.Control
        Me.chkIgnoreAUTOSTAXInTrns.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIgnoreAUTOSTAXInTrns.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIgnoreAUTOSTAXInTrns.Location = New System.Drawing.Point(9, 427)
        Me.chkIgnoreAUTOSTAXInTrns.Name = "chkIgnoreAUTOSTAXInTrns"
        Me.chkIgnoreAUTOSTAXInTrns.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkIgnoreAUTOSTAXInTrns.Size = New System.Drawing.Size(155, 18)
        Me.chkIgnoreAUTOSTAXInTrns.TabIndex = 550
        Me.chkIgnoreAUTOSTAXInTrns.Tag = "chkIgnoreAUTOSTAXInTrns"
        Me.chkIgnoreAUTOSTAXInTrns.Text = "Ignore AUTOSTAX in TRNS"
        Me.chkIgnoreAUTOSTAXInTrns.UseVisualStyleBackColor = False
        '
        'frmMain
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(984, 706)
        Me.Controls.Add(Me.cmdQueryTest)
        Me.Controls.Add(Me.cmdManageConnection)
        Me.Controls.Add(Me.cmdTest)
        Me.Controls.Add(Me.lblPleaseWait)
        Me.Controls.Add(Me.pnlNavigate)
        Me.Controls.Add(Me.PB)
        Me.Controls.Add(Me.filFind)
        Me.Controls.Add(Me.cmdDeletes)
        Me.Controls.Add(Me.cmdDetails)
        Me.Controls.Add(Me.cmdSpecial)
        Me.Controls.Add(Me.cmdStop)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdSaveSettings)
        Me.Controls.Add(Me.cmdQuit)
        Me.Controls.Add(Me.cmdGO)
        Me.Controls.Add(Me.lblWorkingFolder)
        Me.Controls.Add(Me.lblCopyRight)
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.MainMenu1)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(15, 57)
        Me.Name = "frmMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "IIF Importer for QuickBooks Online"
        Me._Frame6_1.ResumeLayout(false)
        Me._Frame6_1.PerformLayout
        Me._Frame4_3.ResumeLayout(false)
        Me._Frame4_3.PerformLayout
        Me._Frame4_2.ResumeLayout(false)
        Me._Frame4_2.PerformLayout
        Me._Frame4_1.ResumeLayout(false)
        Me._Frame4_1.PerformLayout
        Me._Frame4_0.ResumeLayout(false)
        Me._Frame4_0.PerformLayout
        Me.fraAddCustomers.ResumeLayout(false)
        Me._Frame3_0.ResumeLayout(false)
        Me._Frame3_0.PerformLayout
        Me._Frame2_2.ResumeLayout(false)
        Me._Frame2_2.PerformLayout
        Me.fraUnattended.ResumeLayout(false)
        Me.fraUnattended.PerformLayout
        Me.Frame13.ResumeLayout(false)
        Me.Frame13.PerformLayout
        Me.grpCustVendConflict.ResumeLayout(false)
        Me.grpCustVendConflict.PerformLayout
        Me.fraCFDict.ResumeLayout(false)
        Me.fraCFDict.PerformLayout
        Me.Frame14.ResumeLayout(false)
        Me.Frame14.PerformLayout
        Me.grpCMApplyTo.ResumeLayout(false)
        Me.grpCMApplyTo.PerformLayout
        Me.grpRemoteFolders.ResumeLayout(false)
        Me.grpRemoteFolders.PerformLayout
        Me.fraAddIfErr.ResumeLayout(false)
        Me.fraAddIfErr.PerformLayout
        Me.GroupBox5.ResumeLayout(false)
        Me.GroupBox5.PerformLayout
        Me.grpARNames.ResumeLayout(false)
        Me.grpARNames.PerformLayout
        Me.GroupBox4.ResumeLayout(false)
        Me.GroupBox4.PerformLayout
        Me.GroupBox3.ResumeLayout(false)
        Me.GroupBox3.PerformLayout
        Me.fraRPApply.ResumeLayout(false)
        Me.fraRPApply.PerformLayout
        CType(Me.nupFolderMonStaleSecs,System.ComponentModel.ISupportInitialize).EndInit
        Me.grpUndepositedFunds.ResumeLayout(false)
        Me.grpUndepositedFunds.PerformLayout
        Me.grpFileCharacterControl.ResumeLayout(false)
        Me.grpFileCharacterControl.PerformLayout
        Me.grpReplaceData.ResumeLayout(false)
        Me.grpReplaceData.PerformLayout
        Me.grpACCNTParsing.ResumeLayout(false)
        Me.grpACCNTParsing.PerformLayout
        CType(Me.nudParseCLASSPos,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.nudParseACCNTPos,System.ComponentModel.ISupportInitialize).EndInit
        Me._fraBase_2.ResumeLayout(false)
        Me._fraBase_2.PerformLayout
        Me._Frame7_1.ResumeLayout(false)
        Me._Frame7_1.PerformLayout
        Me.Frame5.ResumeLayout(false)
        Me.Frame5.PerformLayout
        Me.grpThrottle.ResumeLayout(false)
        Me.grpThrottle.PerformLayout
        CType(Me.nudThrottleRetrySecs,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.nudThrottleRetries,System.ComponentModel.ISupportInitialize).EndInit
        Me.SSTab1.ResumeLayout(false)
        Me._SSTab1_TabPage0.ResumeLayout(false)
        Me._SSTab1_TabPage0.PerformLayout
        Me._fraBase_0.ResumeLayout(false)
        Me._fraBase_0.PerformLayout
        Me._Frame3_1.ResumeLayout(false)
        Me._Frame3_1.PerformLayout
        Me._SSTab1_TabPage1.ResumeLayout(false)
        Me.TabCSettings.ResumeLayout(false)
        Me.TabPage1.ResumeLayout(false)
        Me._fraBase_1.ResumeLayout(false)
        Me._fraBase_1.PerformLayout
        Me.grpQBOE.ResumeLayout(false)
        Me.TabPage2.ResumeLayout(false)
        Me.TabPage4.ResumeLayout(false)
        Me.TabPage4.PerformLayout
        Me._Frame2_0.ResumeLayout(false)
        Me._Frame2_0.PerformLayout
        Me.TabPage5.ResumeLayout(false)
        Me.grpTaxSettings.ResumeLayout(false)
        Me.grpTaxSettings.PerformLayout
        Me.grpTaxSettingsNonUS.ResumeLayout(false)
        Me.grpTaxSettingsNonUS.PerformLayout
        Me.TabPage6.ResumeLayout(false)
        Me.TabPage7.ResumeLayout(false)
        Me._fraBase_3.ResumeLayout(false)
        Me.grpCreditMemo.ResumeLayout(false)
        Me.grpCreditMemo.PerformLayout
        Me.fraBillPmt.ResumeLayout(false)
        Me.fraBillPmt.PerformLayout
        Me.TabPage3.ResumeLayout(false)
        Me.GroupBox6.ResumeLayout(false)
        Me.GroupBox6.PerformLayout
        Me.TabPage8.ResumeLayout(false)
        Me._fraBase_7.ResumeLayout(false)
        Me._fraBase_7.PerformLayout
        Me.fraInputFileDisposition.ResumeLayout(false)
        Me.fraInputFileDisposition.PerformLayout
        Me.fraFolderMonitoring.ResumeLayout(false)
        Me.fraFolderMonitoring.PerformLayout
        Me._Frame3_2.ResumeLayout(false)
        Me._Frame3_2.PerformLayout
        Me.TabPage9.ResumeLayout(false)
        Me._fraBase_6.ResumeLayout(false)
        Me._fraBase_6.PerformLayout
        Me.TabPage10.ResumeLayout(false)
        Me._fraBase_5.ResumeLayout(false)
        Me._fraBase_5.PerformLayout
        Me._SSTab1_TabPage2.ResumeLayout(false)
        Me._SSTab1_TabPage2.PerformLayout
        Me._SSTab1_TabPage4.ResumeLayout(false)
        Me._SSTab1_TabPage7.ResumeLayout(false)
        Me._fraBase_8.ResumeLayout(false)
        Me._fraBase_8.PerformLayout
        Me.fraMappingRows.ResumeLayout(false)
        Me.fraMappingRows.PerformLayout
        Me._SSTab1_TabPage8.ResumeLayout(false)
        Me._SSTab1_TabPage9.ResumeLayout(false)
        Me._fraBase_9.ResumeLayout(false)
        Me._SSTab1_TabPage10.ResumeLayout(false)
        Me.GroupBox1.ResumeLayout(false)
        Me.GroupBox1.PerformLayout
        Me._fraSettings_2.ResumeLayout(false)
        Me.pnlNavigate.ResumeLayout(false)
        Me.pnlNavigate.PerformLayout
        Me.MainMenu1.ResumeLayout(false)
        Me.MainMenu1.PerformLayout
        CType(Me.FSW,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub

End Class
