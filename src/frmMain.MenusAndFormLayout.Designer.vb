Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart10()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me._SSTab1_TabPage10.Controls.Add(GroupBox1)
        Me._SSTab1_TabPage10.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage10.Name = "_SSTab1_TabPage10"
        Me._SSTab1_TabPage10.Padding = New System.Windows.Forms.Padding(3)
        Me._SSTab1_TabPage10.Size = New System.Drawing.Size(784, 549)
        Me._SSTab1_TabPage10.TabIndex = 10
        Me._SSTab1_TabPage10.Text = "Tab Settings"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.lstOptSettingsPro)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.lstOptSettingsPremier)
        Me.GroupBox1.Controls.Add(Me._fraSettings_2)
        Me.GroupBox1.Controls.Add(Me.lstOptSettings)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.chkOnlineEdition)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GroupBox1.Size = New System.Drawing.Size(941, 497)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(377, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(110, 14)
        Me.Label3.TabIndex = 616
        Me.Label3.Text = "Silver Edition Settings"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(377, 187)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(105, 14)
        Me.Label1.TabIndex = 614
        Me.Label1.Text = "Gold Edition Settings"
        '
        '_fraSettings_2
        '
        Me._fraSettings_2.BackColor = System.Drawing.SystemColors.Control
        Me._fraSettings_2.Controls.Add(Me.cboUOMSetNames)
        Me._fraSettings_2.Controls.Add(Me.Label2)
        Me._fraSettings_2.Controls.Add(Me.chkConsolidatedInputNO)
        Me._fraSettings_2.Controls.Add(Me._chks_18)
        Me._fraSettings_2.Controls.Add(Me.Check1)
        Me._fraSettings_2.Controls.Add(Me._chks_2)
        Me._fraSettings_2.Controls.Add(Me.cboShipMethod)
        Me._fraSettings_2.Controls.Add(Me.chkAddMethods)
        Me._fraSettings_2.Controls.Add(Me.chkAddTerms)
        Me._fraSettings_2.Controls.Add(Me._lbl_36)
        Me._fraSettings_2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraSettings_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraSettings_2.Location = New System.Drawing.Point(380, 289)
        Me._fraSettings_2.Name = "_fraSettings_2"
        Me._fraSettings_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraSettings_2.Size = New System.Drawing.Size(233, 257)
        Me._fraSettings_2.TabIndex = 566
        Me._fraSettings_2.TabStop = False
        Me._fraSettings_2.Text = "Special Settings"
        '
        'cboUOMSetNames
        '
        Me.cboUOMSetNames.BackColor = System.Drawing.SystemColors.Window
        Me.cboUOMSetNames.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboUOMSetNames.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboUOMSetNames.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboUOMSetNames.Location = New System.Drawing.Point(7, 181)
        Me.cboUOMSetNames.Name = "cboUOMSetNames"
        Me.cboUOMSetNames.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboUOMSetNames.Size = New System.Drawing.Size(209, 22)
        Me.cboUOMSetNames.TabIndex = 580
        Me.cboUOMSetNames.Text = "Combo1"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(7, 165)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(177, 17)
        Me.Label2.TabIndex = 581
        Me.Label2.Text = "UOM Set Names"
        '
        'Check1
        '
        Me.Check1.BackColor = System.Drawing.SystemColors.Control
        Me.Check1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Check1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Check1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Check1.Location = New System.Drawing.Point(8, 127)
        Me.Check1.Name = "Check1"
        Me.Check1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check1.Size = New System.Drawing.Size(177, 25)
        Me.Check1.TabIndex = 579
        Me.Check1.Text = "Amount Includes Tax"
        Me.Check1.UseVisualStyleBackColor = False
        '
        '_lbl_36
        '
        Me._lbl_36.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_36.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_36.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_36.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_36.Location = New System.Drawing.Point(8, 48)
        Me._lbl_36.Name = "_lbl_36"
        Me._lbl_36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_36.Size = New System.Drawing.Size(193, 17)
        Me._lbl_36.TabIndex = 571
        Me._lbl_36.Text = "Use Below Ship Method if not supplied"
        '
        'lstOptSettings
        '
        Me.lstOptSettings.BackColor = System.Drawing.SystemColors.Window
        Me.lstOptSettings.CheckOnClick = True
        Me.lstOptSettings.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstOptSettings.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstOptSettings.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstOptSettings.Items.AddRange(New Object() {"Reverse Signs on Amts", "Reserse Signs on Qty", "Reserved for future use", "Skip Blank/Zero Quantities", "Skip Blank/Zero Quantities AND Amounts", "Do NOT check QuickBooks Item", "Skip TAX Items", "Use Zero Tax Item if tax item included", "Create Redo File", "Use Estimate Markup X Qty", "Skip Hidden Rows", "Takes Commas out of Ref NOs", "Allow JE's with Zero Amounts", "Use Desc if Item is blank", "Item Price/Amt includes Taxes (non US)", "Match SubItems to Items", "Set To Print", "Set To Email", "Mark Pending", "DON'T Add Customer if not in QuickBooks", "DON'T Add Customer job if not in QuickBooks", "Update Customer Always", "Update Customer ONLY if the phones, fax, terms, rep changes", "Update Customer ONLY if the above or Shipping Address changes", "DON'T Add Vendor if not in QuickBooks (not checks)", "Display Results message after import"})
        Me.lstOptSettings.Location = New System.Drawing.Point(8, 32)
        Me.lstOptSettings.Name = "lstOptSettings"
        Me.lstOptSettings.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstOptSettings.Size = New System.Drawing.Size(363, 499)
        Me.lstOptSettings.TabIndex = 553
        Me.lstOptSettings.Tag = ""
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(8, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(665, 17)
        Me.Label4.TabIndex = 554
        Me.Label4.Text = "General Settings"
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(809, 134)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(97, 49)
        Me.cmdClose.TabIndex = 4
        Me.cmdClose.Text = "Close " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Save Setting)"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'cmdSaveSettings
        '
        Me.cmdSaveSettings.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdSaveSettings.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSaveSettings.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveSettings.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSaveSettings.Location = New System.Drawing.Point(810, 416)
        Me.cmdSaveSettings.Name = "cmdSaveSettings"
        Me.cmdSaveSettings.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSaveSettings.Size = New System.Drawing.Size(97, 41)
        Me.cmdSaveSettings.TabIndex = 3
        Me.cmdSaveSettings.Text = "&Save Settings"
        Me.cmdSaveSettings.UseVisualStyleBackColor = False
        '
        'cmdQuit
        '
        Me.cmdQuit.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdQuit.CausesValidation = False
        Me.cmdQuit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdQuit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdQuit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQuit.Location = New System.Drawing.Point(810, 361)
        Me.cmdQuit.Name = "cmdQuit"
        Me.cmdQuit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQuit.Size = New System.Drawing.Size(97, 49)
        Me.cmdQuit.TabIndex = 2
        Me.cmdQuit.Text = "Quit, Do NOT Save Setting"
        Me.cmdQuit.UseVisualStyleBackColor = False
        '
        'cmdGO
        '
        Me.cmdGO.BackColor = System.Drawing.Color.PaleGreen
        Me.cmdGO.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdGO.Enabled = False
        Me.cmdGO.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGO.Location = New System.Drawing.Point(810, 27)
        Me.cmdGO.Name = "cmdGO"
        Me.cmdGO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdGO.Size = New System.Drawing.Size(97, 49)
        Me.cmdGO.TabIndex = 1
        Me.cmdGO.Text = "&Go (Import)"
        Me.cmdGO.UseVisualStyleBackColor = False
        '
        'lblWorkingFolder
        '
        Me.lblWorkingFolder.AutoSize = True
        Me.lblWorkingFolder.BackColor = System.Drawing.SystemColors.Control
        Me.lblWorkingFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWorkingFolder.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWorkingFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWorkingFolder.Location = New System.Drawing.Point(16, 651)
        Me.lblWorkingFolder.Name = "lblWorkingFolder"
        Me.lblWorkingFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWorkingFolder.Size = New System.Drawing.Size(106, 16)
        Me.lblWorkingFolder.TabIndex = 236
        Me.lblWorkingFolder.Text = "Working Folder"
        '
        'lblCopyRight
        '
        Me.lblCopyRight.AutoSize = True
        Me.lblCopyRight.BackColor = System.Drawing.SystemColors.Control
        Me.lblCopyRight.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCopyRight.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyRight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCopyRight.Location = New System.Drawing.Point(20, 677)
        Me.lblCopyRight.Name = "lblCopyRight"
        Me.lblCopyRight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCopyRight.Size = New System.Drawing.Size(66, 14)
        Me.lblCopyRight.TabIndex = 5
        Me.lblCopyRight.Text = "lblCopyRight"
        '
        'lblMsg
        '
        Me.lblMsg.BackColor = System.Drawing.SystemColors.Control
        Me.lblMsg.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMsg.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMsg.Location = New System.Drawing.Point(16, 617)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMsg.Size = New System.Drawing.Size(887, 34)
        Me.lblMsg.TabIndex = 0
        Me.lblMsg.Text = "Initializing"
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.ToolStripMenuItem1, Me.ViewToolStripMenuItem, Me.mnuHelp})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(1706, 24)
        Me.MainMenu1.TabIndex = 267
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator7, Me.mnuCacheControl, Me.ToolStripSeparator8, Me.mnuGo, Me.ToolStripMenuDeleteTrns, Me.ToolStripMenuItem2, Me.ToolStripSeparator6, Me.SaveSettingsToolStripMenuItem, Me.CloseToolStripMenuItem, Me.ReturnToolStripMenuItem, Me.ToolStripSeparator2, Me.mnuCloseQB, Me.mnuOpenQB, Me.mnuAny, Me.mnuAddQBCompany, Me.AddQBOERegistryEntriesToolStripMenuItem, Me.mnuQBOERegDelete, Me.mnuQBOEExportReg, Me.mnuQBOEImportReg, Me.mNux, Me.mnuFolderMonitorStart, Me.mnuFolderMonitorStop, Me.ToolStripSeparator1, Me.FTPDownloadAndImportToolStripMenuItem, Me.FTPDownloadONLYToolStripMenuItem, Me.ToolStripSeparator3, Me.ProcessCompaniesToolStripMenuItem, Me.HTTPDownloadAndImportToolStripMenuItem, Me.HTTPDownloadONLYToolStripMenuItem})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "&File"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(372, 6)
        '
        'mnuCacheControl
        '
        Me.mnuCacheControl.Name = "mnuCacheControl"
        Me.mnuCacheControl.Size = New System.Drawing.Size(375, 22)
        Me.mnuCacheControl.Text = "Cache Control"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(372, 6)
        '
        'mnuGo
        '
        Me.mnuGo.Name = "mnuGo"
        Me.mnuGo.Size = New System.Drawing.Size(375, 22)
        Me.mnuGo.Text = "Go Import"
        '
        'ToolStripMenuDeleteTrns
        '
        Me.ToolStripMenuDeleteTrns.CheckOnClick = True
        Me.ToolStripMenuDeleteTrns.Name = "ToolStripMenuDeleteTrns"
        Me.ToolStripMenuDeleteTrns.Size = New System.Drawing.Size(375, 22)
        Me.ToolStripMenuDeleteTrns.Text = "Delete from TRNS records"
        Me.ToolStripMenuDeleteTrns.ToolTipText = "Delete all transactions in a IIF file using the TRNS record (Gold Edition or Be" &
    "tter)"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(375, 22)
        Me.ToolStripMenuItem2.Text = "Delete from Log"
        Me.ToolStripMenuItem2.ToolTipText = "Delete transactions added from our logs (Gold Edition or Better)"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(372, 6)
        '
        'SaveSettingsToolStripMenuItem
        '
        Me.SaveSettingsToolStripMenuItem.Name = "SaveSettingsToolStripMenuItem"
        Me.SaveSettingsToolStripMenuItem.Size = New System.Drawing.Size(375, 22)
        Me.SaveSettingsToolStripMenuItem.Text = "Save Settings"
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(375, 22)
        Me.CloseToolStripMenuItem.Text = "Close (Save Setings)"
        '
        'ReturnToolStripMenuItem
        '
        Me.ReturnToolStripMenuItem.Name = "ReturnToolStripMenuItem"
        Me.ReturnToolStripMenuItem.Size = New System.Drawing.Size(375, 22)
        Me.ReturnToolStripMenuItem.Text = "Close (Don't Save)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(372, 6)
        '
        'mnuCloseQB
        '
        Me.mnuCloseQB.Name = "mnuCloseQB"
        Me.mnuCloseQB.Size = New System.Drawing.Size(375, 22)
        Me.mnuCloseQB.Text = "Close QuickBooks Connection"
        '
        'mnuOpenQB
        '
        Me.mnuOpenQB.Name = "mnuOpenQB"
        Me.mnuOpenQB.Size = New System.Drawing.Size(375, 22)
        Me.mnuOpenQB.Text = "Open QuickBooks Connection"
        '
        'mnuAny
        '
        Me.mnuAny.Name = "mnuAny"
        Me.mnuAny.Size = New System.Drawing.Size(375, 22)
        Me.mnuAny.Text = "-----------------------------------------"
        '
        'mnuAddQBCompany
        '
        Me.mnuAddQBCompany.Name = "mnuAddQBCompany"
        Me.mnuAddQBCompany.Size = New System.Drawing.Size(375, 22)
        Me.mnuAddQBCompany.Text = "Add QuickBooks Company (Diamond Edition or Better)"
        '
        'AddQBOERegistryEntriesToolStripMenuItem
        '
        Me.AddQBOERegistryEntriesToolStripMenuItem.Name = "AddQBOERegistryEntriesToolStripMenuItem"
        Me.AddQBOERegistryEntriesToolStripMenuItem.Size = New System.Drawing.Size(375, 22)
        Me.AddQBOERegistryEntriesToolStripMenuItem.Text = "Add QBOE Registry Entries"
        Me.AddQBOERegistryEntriesToolStripMenuItem.Visible = False
        '
        'mnuQBOERegDelete
        '
        Me.mnuQBOERegDelete.Name = "mnuQBOERegDelete"
        Me.mnuQBOERegDelete.Size = New System.Drawing.Size(375, 22)
        Me.mnuQBOERegDelete.Text = "Delete QBOE Restistry Entries"
        '
        'mnuQBOEExportReg
        '
        Me.mnuQBOEExportReg.Name = "mnuQBOEExportReg"
        Me.mnuQBOEExportReg.Size = New System.Drawing.Size(375, 22)
        Me.mnuQBOEExportReg.Text = "Export QBOE Registry Entries (Diamond Edition or Better)"
        Me.mnuQBOEExportReg.Visible = False
        '
        'mnuQBOEImportReg
        '
        Me.mnuQBOEImportReg.Name = "mnuQBOEImportReg"
        Me.mnuQBOEImportReg.Size = New System.Drawing.Size(375, 22)
        Me.mnuQBOEImportReg.Text = "Import QBOE Registry Entries (Diamond Edition or Better)"
        Me.mnuQBOEImportReg.Visible = False
        '
        'mNux
        '
        Me.mNux.Name = "mNux"
        Me.mNux.Size = New System.Drawing.Size(375, 22)
        Me.mNux.Text = "------------------------------------------"
        '
        'mnuFolderMonitorStart
        '
        Me.mnuFolderMonitorStart.Name = "mnuFolderMonitorStart"
        Me.mnuFolderMonitorStart.Size = New System.Drawing.Size(375, 22)
        Me.mnuFolderMonitorStart.Text = "Start Folder Monitoring"
        '
        'mnuFolderMonitorStop
        '
        Me.mnuFolderMonitorStop.Enabled = False
        Me.mnuFolderMonitorStop.Name = "mnuFolderMonitorStop"
        Me.mnuFolderMonitorStop.Size = New System.Drawing.Size(375, 22)
        Me.mnuFolderMonitorStop.Text = "Stop Folder Monitoring"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(372, 6)
        '
        'FTPDownloadAndImportToolStripMenuItem
        '
        Me.FTPDownloadAndImportToolStripMenuItem.Name = "FTPDownloadAndImportToolStripMenuItem"
        Me.FTPDownloadAndImportToolStripMenuItem.Size = New System.Drawing.Size(375, 22)
        Me.FTPDownloadAndImportToolStripMenuItem.Text = "FTP Download and Import"
        Me.FTPDownloadAndImportToolStripMenuItem.ToolTipText = " (Platinum Edition or Better)"
        '
        'FTPDownloadONLYToolStripMenuItem
        '
        Me.FTPDownloadONLYToolStripMenuItem.Name = "FTPDownloadONLYToolStripMenuItem"
        Me.FTPDownloadONLYToolStripMenuItem.Size = New System.Drawing.Size(375, 22)
        Me.FTPDownloadONLYToolStripMenuItem.Text = "FTP Download ONLY"
        Me.FTPDownloadONLYToolStripMenuItem.ToolTipText = " (Platinum Edition or Better)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(372, 6)
        '
        'ProcessCompaniesToolStripMenuItem
        '
        Me.ProcessCompaniesToolStripMenuItem.Name = "ProcessCompaniesToolStripMenuItem"
        Me.ProcessCompaniesToolStripMenuItem.Size = New System.Drawing.Size(375, 22)
        Me.ProcessCompaniesToolStripMenuItem.Text = "Process Companies"
        '
        'HTTPDownloadAndImportToolStripMenuItem
        '
        Me.HTTPDownloadAndImportToolStripMenuItem.Name = "HTTPDownloadAndImportToolStripMenuItem"
        Me.HTTPDownloadAndImportToolStripMenuItem.Size = New System.Drawing.Size(375, 22)
        Me.HTTPDownloadAndImportToolStripMenuItem.Text = "HTTP Download and Import"
        Me.HTTPDownloadAndImportToolStripMenuItem.ToolTipText = " (Platinum Edition or Better)"
        '
        'HTTPDownloadONLYToolStripMenuItem
        '
        Me.HTTPDownloadONLYToolStripMenuItem.Name = "HTTPDownloadONLYToolStripMenuItem"
        Me.HTTPDownloadONLYToolStripMenuItem.Size = New System.Drawing.Size(375, 22)
        Me.HTTPDownloadONLYToolStripMenuItem.Text = "HTTP Download ONLY"
        Me.HTTPDownloadONLYToolStripMenuItem.ToolTipText = " (Platinum Edition or Better)"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCompanyFiles, Me.mnuInternalSettings, Me.mnuListMappings, Me.mnuViewSettings, Me.mnuSettingsBasic, Me.FTPSettingToolStripMenuItem, Me.HTTPSettingsToolStripMenuItem})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(39, 20)
        Me.mnuEdit.Text = "Edit"
        '
        'mnuCompanyFiles
        '
        Me.mnuCompanyFiles.Name = "mnuCompanyFiles"
        Me.mnuCompanyFiles.Size = New System.Drawing.Size(247, 22)
        Me.mnuCompanyFiles.Text = "Company Files"
        '
        'mnuInternalSettings
        '
        Me.mnuInternalSettings.Name = "mnuInternalSettings"
        Me.mnuInternalSettings.Size = New System.Drawing.Size(247, 22)
        Me.mnuInternalSettings.Text = "Internal Settings"
        Me.mnuInternalSettings.ToolTipText = "(For Testing Only)"
        '
        'mnuListMappings
        '
        Me.mnuListMappings.Name = "mnuListMappings"
        Me.mnuListMappings.Size = New System.Drawing.Size(247, 22)
        Me.mnuListMappings.Text = "List Mappings"
        Me.mnuListMappings.ToolTipText = "(For Testing Only)"
        '
        'mnuViewSettings
        '
        Me.mnuViewSettings.Name = "mnuViewSettings"
        Me.mnuViewSettings.Size = New System.Drawing.Size(247, 22)
        Me.mnuViewSettings.Text = "Settings"
        '
        'mnuSettingsBasic
        '
        Me.mnuSettingsBasic.Name = "mnuSettingsBasic"
        Me.mnuSettingsBasic.Size = New System.Drawing.Size(247, 22)
        Me.mnuSettingsBasic.Text = "Settings Base (Performance, etc.)"
        '
        'FTPSettingToolStripMenuItem
        '
        Me.FTPSettingToolStripMenuItem.Name = "FTPSettingToolStripMenuItem"
        Me.FTPSettingToolStripMenuItem.Size = New System.Drawing.Size(247, 22)
        Me.FTPSettingToolStripMenuItem.Text = "FTP Setting"
        '
        'HTTPSettingsToolStripMenuItem
        '
        Me.HTTPSettingsToolStripMenuItem.Name = "HTTPSettingsToolStripMenuItem"
        Me.HTTPSettingsToolStripMenuItem.Size = New System.Drawing.Size(247, 22)
        Me.HTTPSettingsToolStripMenuItem.Text = "HTTP Settings"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExpertModeToolStripMenuItem, Me.NormalModeToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(44, 20)
        Me.ToolStripMenuItem1.Text = "View"
        '
        'ExpertModeToolStripMenuItem
        '
        Me.ExpertModeToolStripMenuItem.Name = "ExpertModeToolStripMenuItem"
        Me.ExpertModeToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.ExpertModeToolStripMenuItem.Text = "Expert Mode"
        '
        'NormalModeToolStripMenuItem
        '
        Me.NormalModeToolStripMenuItem.Name = "NormalModeToolStripMenuItem"
        Me.NormalModeToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.NormalModeToolStripMenuItem.Text = "Normal (123) Mode"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NvigationToolStripMenuItem, Me.IncreaseFontToolStripMenuItem, Me.DecreaseFontToolStripMenuItem})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(63, 20)
        Me.ViewToolStripMenuItem.Text = "ViewOld"
        Me.ViewToolStripMenuItem.Visible = False
        '
        'NvigationToolStripMenuItem
        '
        Me.NvigationToolStripMenuItem.Name = "NvigationToolStripMenuItem"
        Me.NvigationToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.NvigationToolStripMenuItem.Tag = ""
        Me.NvigationToolStripMenuItem.Text = "Navigator"
        Me.NvigationToolStripMenuItem.ToolTipText = "(For Testing Only)"
        '
        'IncreaseFontToolStripMenuItem
        '
        Me.IncreaseFontToolStripMenuItem.Name = "IncreaseFontToolStripMenuItem"
        Me.IncreaseFontToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.IncreaseFontToolStripMenuItem.Text = "Increase Font"
        '
        'DecreaseFontToolStripMenuItem
        '
        Me.DecreaseFontToolStripMenuItem.Name = "DecreaseFontToolStripMenuItem"
        Me.DecreaseFontToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.DecreaseFontToolStripMenuItem.Text = "Decrease Font"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAbout, Me.mnuCheckForUpdate, Me.mnuRegister, Me.ToolStripSeparator5, Me.mnuSeeDoc, Me.mnuSeeReadMe, Me.GoToSupportWebSiteToolStripMenuItem, Me.GtoToContactUsToolStripMenuItem, Me.mnuHelpSeeLog, Me.SeeReleaseNotesFromOurWebSiteToolStripMenuItem, Me.mnuSeeReleaseNotes, Me.ToolStripSeparator4, Me.PayForRenewalToolStripMenuItem, Me.BuyMeToolStripMenuItem, Me.TroubleShootingToolStripMenuItem})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuHelp.Text = "Help"
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(269, 22)
        Me.mnuAbout.Text = "About"
        '
        'mnuCheckForUpdate
        '
        Me.mnuCheckForUpdate.Name = "mnuCheckForUpdate"
        Me.mnuCheckForUpdate.Size = New System.Drawing.Size(269, 22)
        Me.mnuCheckForUpdate.Text = "Check for Update"
        '
        'mnuRegister
        '
        Me.mnuRegister.Name = "mnuRegister"
        Me.mnuRegister.Size = New System.Drawing.Size(269, 22)
        Me.mnuRegister.Text = "Activation/Register"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(266, 6)
        '
        'mnuSeeDoc
        '
        Me.mnuSeeDoc.Name = "mnuSeeDoc"
        Me.mnuSeeDoc.Size = New System.Drawing.Size(269, 22)
        Me.mnuSeeDoc.Text = "See Doc (Operations.pdf)"
        '
        'mnuSeeReadMe
        '
        Me.mnuSeeReadMe.Name = "mnuSeeReadMe"
        Me.mnuSeeReadMe.Size = New System.Drawing.Size(269, 22)
        Me.mnuSeeReadMe.Text = "See Doc (ReadMe.pdf)"
        '
        'GoToSupportWebSiteToolStripMenuItem
        '
        Me.GoToSupportWebSiteToolStripMenuItem.Name = "GoToSupportWebSiteToolStripMenuItem"
        Me.GoToSupportWebSiteToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.GoToSupportWebSiteToolStripMenuItem.Text = "Go to Support Web Site"
        '
        'GtoToContactUsToolStripMenuItem
        '
        Me.GtoToContactUsToolStripMenuItem.Name = "GtoToContactUsToolStripMenuItem"
        Me.GtoToContactUsToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.GtoToContactUsToolStripMenuItem.Text = "Goto to Contact Us "
        '
        'mnuHelpSeeLog
        '
        Me.mnuHelpSeeLog.Name = "mnuHelpSeeLog"
        Me.mnuHelpSeeLog.Size = New System.Drawing.Size(269, 22)
        Me.mnuHelpSeeLog.Text = "See Log of Errs, Transactions, etc"
        '
        'SeeReleaseNotesFromOurWebSiteToolStripMenuItem
        '
        Me.SeeReleaseNotesFromOurWebSiteToolStripMenuItem.Name = "SeeReleaseNotesFromOurWebSiteToolStripMenuItem"
        Me.SeeReleaseNotesFromOurWebSiteToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.SeeReleaseNotesFromOurWebSiteToolStripMenuItem.Text = "See Release Notes from our Web Site"
        '
        'mnuSeeReleaseNotes
        '
        Me.mnuSeeReleaseNotes.Name = "mnuSeeReleaseNotes"
        Me.mnuSeeReleaseNotes.Size = New System.Drawing.Size(269, 22)
        Me.mnuSeeReleaseNotes.Text = "See Release Notes on your Computer"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(266, 6)
        '
        'PayForRenewalToolStripMenuItem
        '
        Me.PayForRenewalToolStripMenuItem.Name = "PayForRenewalToolStripMenuItem"
        Me.PayForRenewalToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.PayForRenewalToolStripMenuItem.Text = "Pay for Renewal"
        '
        'BuyMeToolStripMenuItem
        '
        Me.BuyMeToolStripMenuItem.Name = "BuyMeToolStripMenuItem"
        Me.BuyMeToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.BuyMeToolStripMenuItem.Text = "Buy Me"
        '
        'TroubleShootingToolStripMenuItem
        '
        Me.TroubleShootingToolStripMenuItem.Name = "TroubleShootingToolStripMenuItem"
        Me.TroubleShootingToolStripMenuItem.Size = New System.Drawing.Size(269, 22)
        Me.TroubleShootingToolStripMenuItem.Text = "TroubleShooting"
        '
        'filFind
        '
        Me.filFind.BackColor = System.Drawing.SystemColors.Window
        Me.filFind.Cursor = System.Windows.Forms.Cursors.Default
        Me.filFind.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.filFind.ForeColor = System.Drawing.SystemColors.WindowText
        Me.filFind.FormattingEnabled = True
        Me.filFind.Location = New System.Drawing.Point(889, 505)
        Me.filFind.Name = "filFind"
        Me.filFind.Pattern = "*.*"
        Me.filFind.Size = New System.Drawing.Size(25, 18)
        Me.filFind.TabIndex = 340
        Me.filFind.Visible = False
        '
        'PB
        '
        Me.PB.Location = New System.Drawing.Point(12, 604)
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
        'cboSort
        '
        Me.cboSort.BackColor = System.Drawing.SystemColors.Window
        Me.cboSort.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboSort.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSort.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboSort.Location = New System.Drawing.Point(834, 517)
        Me.cboSort.Name = "cboSort"
        Me.cboSort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboSort.Size = New System.Drawing.Size(49, 22)
        Me.cboSort.Sorted = True
        Me.cboSort.TabIndex = 534
        Me.cboSort.Text = "Combo1"
        Me.cboSort.Visible = False
        '
        'pnlNavigate
        '
        Me.pnlNavigate.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.pnlNavigate.Controls.Add(Me.Label29)
        Me.pnlNavigate.Controls.Add(Me.Label19)
        Me.pnlNavigate.Controls.Add(Me.Label18)
        Me.pnlNavigate.Controls.Add(Me.Label17)
        Me.pnlNavigate.Controls.Add(Me.Label20)
        Me.pnlNavigate.Controls.Add(Me.Label21)
        Me.pnlNavigate.Controls.Add(Me.Label22)
        Me.pnlNavigate.Controls.Add(Me.Label23)
        Me.pnlNavigate.Controls.Add(Me.cmdExpertMode)
        Me.pnlNavigate.Controls.Add(Me.cmdQB)
        Me.pnlNavigate.Controls.Add(Me.cmdNavigateGo)
        Me.pnlNavigate.Controls.Add(Me.lblNavigateFolderName)
        Me.pnlNavigate.Controls.Add(Me.lblNavigateFileName)
        Me.pnlNavigate.Controls.Add(Me.cmdNavigateBrowse)
        Me.pnlNavigate.Location = New System.Drawing.Point(912, 27)
        Me.pnlNavigate.Name = "pnlNavigate"
        Me.pnlNavigate.Size = New System.Drawing.Size(794, 575)
        Me.pnlNavigate.TabIndex = 535
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.ForeColor = System.Drawing.Color.Red
        Me.Label19.Location = New System.Drawing.Point(659, 206)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(13, 126)
        Me.Label19.TabIndex = 15
        Me.Label19.Text = "/\" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "/\" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "/\" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "/\" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "/\" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "/\" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "/\" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "/\" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "/\"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Red
        Me.Label17.Location = New System.Drawing.Point(482, 327)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(256, 88)
        Me.Label17.TabIndex = 12
        Me.Label17.Text = "3 - See Results ========> " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "You may also go into your " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "QuickBooks and vie" &
    "w " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the transactions yourself." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Red
        Me.Label20.Location = New System.Drawing.Point(211, 55)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(296, 44)
        Me.Label20.TabIndex = 11
        Me.Label20.Text = "2 - Click on Import below or the" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Go Import button"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Red
        Me.Label21.Location = New System.Drawing.Point(27, 30)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(148, 22)
        Me.Label21.TabIndex = 10
        Me.Label21.Text = "1 - Select a File"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(17, 282)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(82, 19)
        Me.Label22.TabIndex = 9
        Me.Label22.Text = "In Folder:"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(17, 224)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(154, 19)
        Me.Label23.TabIndex = 8
        Me.Label23.Text = "Selected File Name"
        '
        'lblNavigateFolderName
        '
        Me.lblNavigateFolderName.AutoSize = True
        Me.lblNavigateFolderName.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNavigateFolderName.Location = New System.Drawing.Point(17, 304)
        Me.lblNavigateFolderName.Name = "lblNavigateFolderName"
        Me.lblNavigateFolderName.Size = New System.Drawing.Size(105, 18)
        Me.lblNavigateFolderName.TabIndex = 2
        Me.lblNavigateFolderName.Text = "none selected"
        '
        'lblNavigateFileName
        '
        Me.lblNavigateFileName.AutoSize = True
        Me.lblNavigateFileName.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNavigateFileName.Location = New System.Drawing.Point(17, 246)
        Me.lblNavigateFileName.Name = "lblNavigateFileName"
        Me.lblNavigateFileName.Size = New System.Drawing.Size(105, 18)
        Me.lblNavigateFileName.TabIndex = 1
        Me.lblNavigateFileName.Text = "none selected"
        '
        'cmdImportAll
        '
        Me.cmdImportAll.BackColor = System.Drawing.Color.PaleGreen
        Me.cmdImportAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdImportAll.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdImportAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdImportAll.Location = New System.Drawing.Point(810, 79)
        Me.cmdImportAll.Name = "cmdImportAll"
        Me.cmdImportAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdImportAll.Size = New System.Drawing.Size(97, 50)
        Me.cmdImportAll.TabIndex = 536
        Me.cmdImportAll.Text = "Import all files meeting the pattern"
        Me.cmdImportAll.UseVisualStyleBackColor = False
        '
        'frmMain
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(912, 713)
        Me.Controls.Add(Me.cmdImportAll)
        Me.Controls.Add(Me.pnlNavigate)
        Me.Controls.Add(Me.cboSort)
        Me.Controls.Add(Me.PB)
        Me.Controls.Add(Me.cmdFTPDownloadOnly)
        Me.Controls.Add(Me.cmdFTPDownloadAndImport)
        Me.Controls.Add(Me.filFind)
        Me.Controls.Add(Me.cmdTest)
        Me.Controls.Add(Me.cmdDetails)
        Me.Controls.Add(Me.cmdProcessFoldersFile)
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
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(15, 57)
        Me.Name = "frmMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "IIF Importer 2"
        Me._Frame6_1.ResumeLayout(False)
        Me._Frame6_1.PerformLayout()
        Me._Frame4_3.ResumeLayout(False)
        Me._Frame4_3.PerformLayout()
        Me._Frame4_2.ResumeLayout(False)
        Me._Frame4_2.PerformLayout()
        Me._Frame4_1.ResumeLayout(False)
        Me._Frame4_1.PerformLayout()
        Me._Frame4_0.ResumeLayout(False)
        Me._Frame4_0.PerformLayout()
        Me.fraAddCustomers.ResumeLayout(False)
        Me._Frame3_0.ResumeLayout(False)
        Me._Frame3_0.PerformLayout()
        Me._Frame2_2.ResumeLayout(False)
        Me._Frame2_2.PerformLayout()
        Me.fraUnattended.ResumeLayout(False)
        Me.fraUnattended.PerformLayout()
        Me.Frame13.ResumeLayout(False)
        Me.fraCFDict.ResumeLayout(False)
        Me.fraCFDict.PerformLayout()
        Me.Frame14.ResumeLayout(False)
        Me.Frame14.PerformLayout()
        Me.grpCMApplyTo.ResumeLayout(False)
        Me.grpCMApplyTo.PerformLayout()
        Me.grpRemoteFolders.ResumeLayout(False)
        Me.grpRemoteFolders.PerformLayout()
        Me.fraAddIfErr.ResumeLayout(False)
        Me.fraAddIfErr.PerformLayout()
        Me.grpRPInvoices.ResumeLayout(False)
        Me.grpRPInvoices.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.SSTab1.ResumeLayout(False)
        Me._SSTab1_TabPage0.ResumeLayout(False)
        Me._SSTab1_TabPage0.PerformLayout()
        Me._fraBase_0.ResumeLayout(False)
        Me._fraBase_0.PerformLayout()
        Me._Frame3_1.ResumeLayout(False)
        Me._Frame3_1.PerformLayout()
        Me._SSTab1_TabPage1.ResumeLayout(False)
        Me._fraBase_1.ResumeLayout(False)
        Me.tabSettings.ResumeLayout(False)
        Me.tabSettingDups.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.tabSettingCheckPayees.ResumeLayout(False)
        Me.tabSettingTypes.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me._Frame2_0.ResumeLayout(False)
        Me.tabSettingsTaxes.ResumeLayout(False)
        Me.grpTaxSettings.ResumeLayout(False)
        Me.grpTaxSettings.PerformLayout()
        Me.grpTaxSettingsNonUS.ResumeLayout(False)
        Me.grpTaxSettingsNonUS.PerformLayout()
        Me.TabSettingsMisc.ResumeLayout(False)
        Me.TabSettingsMisc.PerformLayout()
        Me.Frame5.ResumeLayout(False)
        Me.Frame5.PerformLayout()
        Me._Frame7_1.ResumeLayout(False)
        Me._Frame7_1.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me._SSTab1_TabPage2.ResumeLayout(False)
        Me._fraBase_2.ResumeLayout(False)
        Me._fraBase_2.PerformLayout()
        Me._SSTab1_TabPage3.ResumeLayout(False)
        Me._fraBase_3.ResumeLayout(False)
        Me.TabCtlPaymentsCredits.ResumeLayout(False)
        Me.TabReceivePayments.ResumeLayout(False)
        Me.fraRPApply.ResumeLayout(False)
        Me.grpRPApply.ResumeLayout(False)
        Me.grpRPApply.PerformLayout()
        Me.TabCreditMemos.ResumeLayout(False)
        Me.grpCreditMemo.ResumeLayout(False)
        Me.grpCreditMemo.PerformLayout()
        Me.TabBillPayments.ResumeLayout(False)
        Me.fraBillPmt.ResumeLayout(False)
        Me.fraBillPmt.PerformLayout()
        Me._SSTab1_TabPage4.ResumeLayout(False)
        Me._fraBase_4.ResumeLayout(False)
        Me.grpQBOE.ResumeLayout(False)
        Me._SSTab1_TabPage5.ResumeLayout(False)
        Me._fraBase_5.ResumeLayout(False)
        Me._SSTab1_TabPage6.ResumeLayout(False)
        Me._fraBase_7.ResumeLayout(False)
        Me._fraBase_7.PerformLayout()
        Me.fraInputFileDisposition.ResumeLayout(False)
        Me.fraInputFileDisposition.PerformLayout()
        Me.fraFolderMonitoring.ResumeLayout(False)
        Me.fraFolderMonitoring.PerformLayout()
        Me._Frame3_2.ResumeLayout(False)
        Me._Frame3_2.PerformLayout()
        Me._SSTab1_TabPage7.ResumeLayout(False)
        Me._fraBase_8.ResumeLayout(False)
        Me._fraBase_8.PerformLayout()
        Me.fraMappingRows.ResumeLayout(False)
        Me.fraMappingRows.PerformLayout()
        Me._SSTab1_TabPage8.ResumeLayout(False)
        Me._fraBase_6.ResumeLayout(False)
        Me._SSTab1_TabPage9.ResumeLayout(False)
        Me._fraBase_9.ResumeLayout(False)
        Me._SSTab1_TabPage10.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me._fraSettings_2.ResumeLayout(False)
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        CType(Me.FSW, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNavigate.ResumeLayout(False)
        Me.pnlNavigate.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
