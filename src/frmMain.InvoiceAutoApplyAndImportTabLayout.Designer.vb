Partial Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set by Dispose once Form_Terminate_Renamed has run, so a second Dispose does not run it again.
    ''' </summary>
    Private Unloading As Boolean

#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' Places the controls whose blocks fall between Part6 and Part8: the main Import tab
    ''' (SSTab1, _SSTab1_TabPage0, _fraBase_0 with the file list, its buttons and the Stop On
    ''' frame), the navigation panel's buttons, the invoice auto-apply group and the remaining
    ''' options of the settings tabs. Setting controls carry their name in Tag, which is the INI key.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart7()
        Me.optAddIfErrEmployee.UseVisualStyleBackColor = False
        '
        'optAddIfErrCustomer
        '
        Me.optAddIfErrCustomer.AutoSize = True
        Me.optAddIfErrCustomer.Location = New System.Drawing.Point(151, 82)
        Me.optAddIfErrCustomer.Name = "optAddIfErrCustomer"
        Me.optAddIfErrCustomer.Size = New System.Drawing.Size(71, 18)
        Me.optAddIfErrCustomer.TabIndex = 158
        Me.optAddIfErrCustomer.Tag = "optAddIfErrCustomer"
        Me.optAddIfErrCustomer.Text = "Customer"
        Me.ToolTip1.SetToolTip(Me.optAddIfErrCustomer, "Add as Customer (Silver Edition or Better)")
        Me.optAddIfErrCustomer.UseVisualStyleBackColor = True
        '
        'chkStepThru
        '
        Me.chkStepThru.AutoSize = True
        Me.chkStepThru.Location = New System.Drawing.Point(200, 446)
        Me.chkStepThru.Name = "chkStepThru"
        Me.chkStepThru.Size = New System.Drawing.Size(74, 18)
        Me.chkStepThru.TabIndex = 30
        Me.chkStepThru.Text = "Step Thru"
        Me.ToolTip1.SetToolTip(Me.chkStepThru, "Ask after each record whether to go on (Cancel stops and keeps the record # to resume at)")
        Me.chkStepThru.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(8, 448)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(101, 14)
        Me.Label12.TabIndex = 28
        Me.Label12.Text = "Resume at Record #"
        '
        'txtResumeRecNo
        '
        Me.txtResumeRecNo.Location = New System.Drawing.Point(116, 445)
        Me.txtResumeRecNo.Name = "txtResumeRecNo"
        Me.txtResumeRecNo.Size = New System.Drawing.Size(65, 20)
        Me.txtResumeRecNo.TabIndex = 29
        Me.txtResumeRecNo.Tag = "txtResumeRecNo"
        Me.ToolTip1.SetToolTip(Me.txtResumeRecNo, "Skip the records before this number in the next import (blank = start at the first)")
        '
        'chkCloseQBEachCycle
        '
        Me.chkCloseQBEachCycle.AutoSize = True
        Me.chkCloseQBEachCycle.Location = New System.Drawing.Point(8, 116)
        Me.chkCloseQBEachCycle.Name = "chkCloseQBEachCycle"
        Me.chkCloseQBEachCycle.Size = New System.Drawing.Size(171, 18)
        Me.chkCloseQBEachCycle.TabIndex = 62
        Me.chkCloseQBEachCycle.Tag = "chkCloseQBEachCycle"
        Me.chkCloseQBEachCycle.Text = "Close QuickBooks Each Cycle"
        Me.ToolTip1.SetToolTip(Me.chkCloseQBEachCycle, "Close the QuickBooks connection after each import cycle")
        Me.chkCloseQBEachCycle.UseVisualStyleBackColor = True
        '
        'optRPApplyNot
        '
        Me.optRPApplyNot.AutoSize = True
        Me.optRPApplyNot.Location = New System.Drawing.Point(10, 53)
        Me.optRPApplyNot.Name = "optRPApplyNot"
        Me.optRPApplyNot.Size = New System.Drawing.Size(80, 18)
        Me.optRPApplyNot.TabIndex = 75
        Me.optRPApplyNot.Tag = "optRPApplyNot"
        Me.optRPApplyNot.Text = "Don't Apply"
        Me.optRPApplyNot.UseVisualStyleBackColor = True
        '
        'chkRPInvRefNoBlankDontApply
        '
        Me.chkRPInvRefNoBlankDontApply.AutoSize = True
        Me.chkRPInvRefNoBlankDontApply.Location = New System.Drawing.Point(13, 134)
        Me.chkRPInvRefNoBlankDontApply.Name = "chkRPInvRefNoBlankDontApply"
        Me.chkRPInvRefNoBlankDontApply.Size = New System.Drawing.Size(170, 18)
        Me.chkRPInvRefNoBlankDontApply.TabIndex = 190
        Me.chkRPInvRefNoBlankDontApply.Tag = "chkRPInvRefNoBlankDontApply"
        Me.chkRPInvRefNoBlankDontApply.Text = "Inv Ref No blank - Don't Apply"
        Me.chkRPInvRefNoBlankDontApply.UseVisualStyleBackColor = True
        '
        'chkRPInvRefNoNotFoundDontApply
        '
        Me.chkRPInvRefNoNotFoundDontApply.AutoSize = True
        Me.chkRPInvRefNoNotFoundDontApply.Location = New System.Drawing.Point(13, 152)
        Me.chkRPInvRefNoNotFoundDontApply.Name = "chkRPInvRefNoNotFoundDontApply"
        Me.chkRPInvRefNoNotFoundDontApply.Size = New System.Drawing.Size(193, 18)
        Me.chkRPInvRefNoNotFoundDontApply.TabIndex = 191
        Me.chkRPInvRefNoNotFoundDontApply.Tag = "chkRPInvRefNoNotFoundDontApply"
        Me.chkRPInvRefNoNotFoundDontApply.Text = "Inv Ref No not found - Don't Apply"
        Me.chkRPInvRefNoNotFoundDontApply.UseVisualStyleBackColor = True
        '
        'grpRPInvoices
        '
        Me.grpRPInvoices.Controls.Add(Me.Label14)
        Me.grpRPInvoices.Controls.Add(Me.chkInvoiceAutoApply)
        Me.grpRPInvoices.Controls.Add(Me.Label13)
        Me.grpRPInvoices.Controls.Add(Me.cboInvoiceAutoApply)
        Me.grpRPInvoices.Controls.Add(Me.Label16)
        Me.grpRPInvoices.Controls.Add(Me.txtInvoiceAutoDaysBack)
        Me.grpRPInvoices.Controls.Add(Me.chkInvoiceAutoRefNo)
        Me.grpRPInvoices.Controls.Add(Me.Label15)
        Me.grpRPInvoices.Controls.Add(Me.chkInvoiceAutoRefNotFndIsErr)
        Me.grpRPInvoices.Controls.Add(Me.chkInvoiceAutoRefNotFndLeave)
        Me.grpRPInvoices.Location = New System.Drawing.Point(343, 16)
        Me.grpRPInvoices.Name = "grpRPInvoices"
        Me.grpRPInvoices.Size = New System.Drawing.Size(368, 371)
        Me.grpRPInvoices.TabIndex = 430
        Me.grpRPInvoices.TabStop = False
        Me.grpRPInvoices.Text = "Invoices - Auto Apply Payments"
        '
        'txtInvoiceAutoDaysBack
        '
        Me.txtInvoiceAutoDaysBack.Location = New System.Drawing.Point(220, 107)
        Me.txtInvoiceAutoDaysBack.Name = "txtInvoiceAutoDaysBack"
        Me.txtInvoiceAutoDaysBack.Size = New System.Drawing.Size(41, 20)
        Me.txtInvoiceAutoDaysBack.TabIndex = 5
        Me.txtInvoiceAutoDaysBack.Tag = "txtInvoiceAutoDaysBack"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(10, 110)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(197, 14)
        Me.Label16.TabIndex = 4
        Me.Label16.Text = "Days back from Invoice Date (0 = all)"
        '
        'chkInvoiceAutoRefNotFndLeave
        '
        Me.chkInvoiceAutoRefNotFndLeave.AutoSize = True
        Me.chkInvoiceAutoRefNotFndLeave.Location = New System.Drawing.Point(24, 204)
        Me.chkInvoiceAutoRefNotFndLeave.Name = "chkInvoiceAutoRefNotFndLeave"
        Me.chkInvoiceAutoRefNotFndLeave.Size = New System.Drawing.Size(153, 18)
        Me.chkInvoiceAutoRefNotFndLeave.TabIndex = 9
        Me.chkInvoiceAutoRefNotFndLeave.Tag = "chkInvoiceAutoRefNotFndLeave"
        Me.chkInvoiceAutoRefNotFndLeave.Text = "Leave Invoice unapplied"
        Me.chkInvoiceAutoRefNotFndLeave.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(10, 168)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(163, 14)
        Me.Label15.TabIndex = 7
        Me.Label15.Text = "If the Payment # is not found:"
        '
        'chkInvoiceAutoRefNotFndIsErr
        '
        Me.chkInvoiceAutoRefNotFndIsErr.AutoSize = True
        Me.chkInvoiceAutoRefNotFndIsErr.Location = New System.Drawing.Point(24, 186)
        Me.chkInvoiceAutoRefNotFndIsErr.Name = "chkInvoiceAutoRefNotFndIsErr"
        Me.chkInvoiceAutoRefNotFndIsErr.Size = New System.Drawing.Size(104, 18)
        Me.chkInvoiceAutoRefNotFndIsErr.TabIndex = 8
        Me.chkInvoiceAutoRefNotFndIsErr.Tag = "chkInvoiceAutoRefNotFndIsErr"
        Me.chkInvoiceAutoRefNotFndIsErr.Text = "Report an Error"
        Me.chkInvoiceAutoRefNotFndIsErr.UseVisualStyleBackColor = True
        '
        'chkInvoiceAutoRefNo
        '
        Me.chkInvoiceAutoRefNo.AutoSize = True
        Me.chkInvoiceAutoRefNo.Location = New System.Drawing.Point(10, 140)
        Me.chkInvoiceAutoRefNo.Name = "chkInvoiceAutoRefNo"
        Me.chkInvoiceAutoRefNo.Size = New System.Drawing.Size(262, 18)
        Me.chkInvoiceAutoRefNo.TabIndex = 6
        Me.chkInvoiceAutoRefNo.Tag = "chkInvoiceAutoRefNo"
        Me.chkInvoiceAutoRefNo.Text = "Use the Invoice's Payment # to find the Payment"
        Me.chkInvoiceAutoRefNo.UseVisualStyleBackColor = True
        '
        'chkInvoiceAutoApply
        '
        Me.chkInvoiceAutoApply.AutoSize = True
        Me.chkInvoiceAutoApply.Location = New System.Drawing.Point(10, 52)
        Me.chkInvoiceAutoApply.Name = "chkInvoiceAutoApply"
        Me.chkInvoiceAutoApply.Size = New System.Drawing.Size(190, 18)
        Me.chkInvoiceAutoApply.TabIndex = 1
        Me.chkInvoiceAutoApply.Tag = "chkInvoiceAutoApply"
        Me.chkInvoiceAutoApply.Text = "Auto Apply Payments to Invoices"
        Me.ToolTip1.SetToolTip(Me.chkInvoiceAutoApply, "(Gold Edition or Better)")
        Me.chkInvoiceAutoApply.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(10, 18)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(350, 30)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Applies the customer's unused payments to each imported invoice."
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(10, 80)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(65, 14)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "Apply Order"
        '
        'cboInvoiceAutoApply
        '
        Me.cboInvoiceAutoApply.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInvoiceAutoApply.FormattingEnabled = True
        Me.cboInvoiceAutoApply.Items.AddRange(New Object() {"None", "Newest Payments first", "Oldest Payments first", "Newest first - Exact amount first", "Oldest first - Exact amount first", "Newest first - Exact amount ONLY", "Oldest first - Exact amount ONLY"})
        Me.cboInvoiceAutoApply.Location = New System.Drawing.Point(90, 77)
        Me.cboInvoiceAutoApply.Name = "cboInvoiceAutoApply"
        Me.cboInvoiceAutoApply.Size = New System.Drawing.Size(260, 22)
        Me.cboInvoiceAutoApply.TabIndex = 3
        Me.cboInvoiceAutoApply.Tag = "cboInvoiceAutoApply"
        '
        'chkRPInvNotMatchingDontApply
        '
        Me.chkRPInvNotMatchingDontApply.AutoSize = True
        Me.chkRPInvNotMatchingDontApply.Location = New System.Drawing.Point(13, 170)
        Me.chkRPInvNotMatchingDontApply.Name = "chkRPInvNotMatchingDontApply"
        Me.chkRPInvNotMatchingDontApply.Size = New System.Drawing.Size(206, 18)
        Me.chkRPInvNotMatchingDontApply.TabIndex = 192
        Me.chkRPInvNotMatchingDontApply.Tag = "chkRPInvNotMatchingDontApply"
        Me.chkRPInvNotMatchingDontApply.Text = "Inv Amount not matching - Don't Apply"
        Me.chkRPInvNotMatchingDontApply.UseVisualStyleBackColor = True
        '
        'chkDynaAddAccnts
        '
        Me.chkDynaAddAccnts.AutoSize = True
        Me.chkDynaAddAccnts.Location = New System.Drawing.Point(516, 341)
        Me.chkDynaAddAccnts.Name = "chkDynaAddAccnts"
        Me.chkDynaAddAccnts.Size = New System.Drawing.Size(162, 18)
        Me.chkDynaAddAccnts.TabIndex = 186
        Me.chkDynaAddAccnts.Tag = "chkDynaAddAccnts"
        Me.chkDynaAddAccnts.Text = "Dynamically Add Accounts"
        Me.ToolTip1.SetToolTip(Me.chkDynaAddAccnts, "Add an account that is not in QuickBooks")
        Me.chkDynaAddAccnts.UseVisualStyleBackColor = True
        '
        'chkDupOrdDontAllowDifferentBanks
        '
        Me.chkDupOrdDontAllowDifferentBanks.AutoSize = True
        Me.chkDupOrdDontAllowDifferentBanks.Location = New System.Drawing.Point(8, 98)
        Me.chkDupOrdDontAllowDifferentBanks.Name = "chkDupOrdDontAllowDifferentBanks"
        Me.chkDupOrdDontAllowDifferentBanks.Size = New System.Drawing.Size(213, 18)
        Me.chkDupOrdDontAllowDifferentBanks.TabIndex = 5
        Me.chkDupOrdDontAllowDifferentBanks.Tag = "chkDupOrdDontAllowDifferentBanks"
        Me.chkDupOrdDontAllowDifferentBanks.Text = "Don't allow a different Bank Account"
        Me.chkDupOrdDontAllowDifferentBanks.UseVisualStyleBackColor = True
        '
        '_chkDupOrdIgnoreIfSame_1
        '
        Me._chkDupOrdIgnoreIfSame_1.AutoSize = True
        Me._chkDupOrdIgnoreIfSame_1.Location = New System.Drawing.Point(8, 58)
        Me._chkDupOrdIgnoreIfSame_1.Name = "_chkDupOrdIgnoreIfSame_1"
        Me._chkDupOrdIgnoreIfSame_1.Size = New System.Drawing.Size(138, 18)
        Me._chkDupOrdIgnoreIfSame_1.TabIndex = 3
        Me._chkDupOrdIgnoreIfSame_1.Tag = "_chkDupOrdIgnoreIfSame_1"
        Me._chkDupOrdIgnoreIfSame_1.Text = "Ignore if same Amount"
        Me._chkDupOrdIgnoreIfSame_1.UseVisualStyleBackColor = True
        '
        '_chkDupOrdIgnoreIfSame_0
        '
        Me._chkDupOrdIgnoreIfSame_0.AutoSize = True
        Me._chkDupOrdIgnoreIfSame_0.Location = New System.Drawing.Point(8, 40)
        Me._chkDupOrdIgnoreIfSame_0.Name = "_chkDupOrdIgnoreIfSame_0"
        Me._chkDupOrdIgnoreIfSame_0.Size = New System.Drawing.Size(124, 18)
        Me._chkDupOrdIgnoreIfSame_0.TabIndex = 2
        Me._chkDupOrdIgnoreIfSame_0.Tag = "_chkDupOrdIgnoreIfSame_0"
        Me._chkDupOrdIgnoreIfSame_0.Text = "Ignore if same Date"
        Me._chkDupOrdIgnoreIfSame_0.UseVisualStyleBackColor = True
        '
        'chkDupsDoNotCreate
        '
        Me.chkDupsDoNotCreate.AutoSize = True
        Me.chkDupsDoNotCreate.Location = New System.Drawing.Point(8, 18)
        Me.chkDupsDoNotCreate.Name = "chkDupsDoNotCreate"
        Me.chkDupsDoNotCreate.Size = New System.Drawing.Size(196, 18)
        Me.chkDupsDoNotCreate.TabIndex = 1
        Me.chkDupsDoNotCreate.Tag = "chkDupsDoNotCreate"
        Me.chkDupsDoNotCreate.Text = "Do not create Duplicates (skip them)"
        Me.chkDupsDoNotCreate.UseVisualStyleBackColor = True
        '
        '_chkDupOrdIgnoreIfSame_2
        '
        Me._chkDupOrdIgnoreIfSame_2.AutoSize = True
        Me._chkDupOrdIgnoreIfSame_2.Location = New System.Drawing.Point(8, 76)
        Me._chkDupOrdIgnoreIfSame_2.Name = "_chkDupOrdIgnoreIfSame_2"
        Me._chkDupOrdIgnoreIfSame_2.Size = New System.Drawing.Size(128, 18)
        Me._chkDupOrdIgnoreIfSame_2.TabIndex = 4
        Me._chkDupOrdIgnoreIfSame_2.Tag = "_chkDupOrdIgnoreIfSame_2"
        Me._chkDupOrdIgnoreIfSame_2.Text = "Ignore if same Name"
        Me._chkDupOrdIgnoreIfSame_2.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkDupsDoNotCreate)
        Me.GroupBox3.Controls.Add(Me._chkDupOrdIgnoreIfSame_0)
        Me.GroupBox3.Controls.Add(Me._chkDupOrdIgnoreIfSame_1)
        Me.GroupBox3.Controls.Add(Me._chkDupOrdIgnoreIfSame_2)
        Me.GroupBox3.Controls.Add(Me.chkDupOrdDontAllowDifferentBanks)
        Me.GroupBox3.Location = New System.Drawing.Point(324, 19)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(260, 124)
        Me.GroupBox3.TabIndex = 157
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Duplicate Numbers - All Types"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(17, 450)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(315, 19)
        Me.Label18.TabIndex = 13
        Me.Label18.Text = "For all the tabs and settings use Expert Mode"
        '
        'cmdExpertMode
        '
        Me.cmdExpertMode.Location = New System.Drawing.Point(17, 478)
        Me.cmdExpertMode.Name = "cmdExpertMode"
        Me.cmdExpertMode.Size = New System.Drawing.Size(150, 50)
        Me.cmdExpertMode.TabIndex = 7
        Me.cmdExpertMode.Text = "Expert Mode"
        Me.cmdExpertMode.UseVisualStyleBackColor = True
        '
        'cmdNavigateGo
        '
        Me.cmdNavigateGo.BackColor = System.Drawing.Color.LimeGreen
        Me.cmdNavigateGo.Enabled = False
        Me.cmdNavigateGo.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNavigateGo.Location = New System.Drawing.Point(211, 105)
        Me.cmdNavigateGo.Name = "cmdNavigateGo"
        Me.cmdNavigateGo.Size = New System.Drawing.Size(150, 60)
        Me.cmdNavigateGo.TabIndex = 4
        Me.cmdNavigateGo.Text = "Import"
        Me.cmdNavigateGo.UseVisualStyleBackColor = False
        '
        'cmdNavigateBrowse
        '
        Me.cmdNavigateBrowse.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNavigateBrowse.Location = New System.Drawing.Point(27, 62)
        Me.cmdNavigateBrowse.Name = "cmdNavigateBrowse"
        Me.cmdNavigateBrowse.Size = New System.Drawing.Size(150, 50)
        Me.cmdNavigateBrowse.TabIndex = 3
        Me.cmdNavigateBrowse.Text = "Browse..."
        Me.ToolTip1.SetToolTip(Me.cmdNavigateBrowse, "Pick the file to import")
        Me.cmdNavigateBrowse.UseVisualStyleBackColor = True
        '
        'chkIgnoreBlankFldsWhenMod
        '
        Me.chkIgnoreBlankFldsWhenMod.AutoSize = True
        Me.chkIgnoreBlankFldsWhenMod.Location = New System.Drawing.Point(262, 16)
        Me.chkIgnoreBlankFldsWhenMod.Name = "chkIgnoreBlankFldsWhenMod"
        Me.chkIgnoreBlankFldsWhenMod.Size = New System.Drawing.Size(203, 18)
        Me.chkIgnoreBlankFldsWhenMod.TabIndex = 232
        Me.chkIgnoreBlankFldsWhenMod.Tag = "chkIgnoreBlankFldsWhenMod"
        Me.chkIgnoreBlankFldsWhenMod.Text = "Ignore Blank Fields when Modifying"
        Me.ToolTip1.SetToolTip(Me.chkIgnoreBlankFldsWhenMod, "A blank field leaves the QuickBooks value as it is when a record is changed")
        Me.chkIgnoreBlankFldsWhenMod.UseVisualStyleBackColor = True
        '
        'optDispRenameDTAndMove
        '
        Me.optDispRenameDTAndMove.AutoSize = True
        Me.optDispRenameDTAndMove.Location = New System.Drawing.Point(8, 90)
        Me.optDispRenameDTAndMove.Name = "optDispRenameDTAndMove"
        Me.optDispRenameDTAndMove.Size = New System.Drawing.Size(186, 18)
        Me.optDispRenameDTAndMove.TabIndex = 249
        Me.optDispRenameDTAndMove.Tag = "optDispRenameDTAndMove"
        Me.optDispRenameDTAndMove.Text = "Rename to name_date_time + Move"
        Me.ToolTip1.SetToolTip(Me.optDispRenameDTAndMove, "Rename to name_date_time and move to the folder below")
        Me.optDispRenameDTAndMove.UseVisualStyleBackColor = True
        '
        'chkCanUseOtherChargesForTaxItems
        '
        Me.chkCanUseOtherChargesForTaxItems.Location = New System.Drawing.Point(190, 64)
        Me.chkCanUseOtherChargesForTaxItems.Name = "chkCanUseOtherChargesForTaxItems"
        Me.chkCanUseOtherChargesForTaxItems.Size = New System.Drawing.Size(170, 32)
        Me.chkCanUseOtherChargesForTaxItems.TabIndex = 228
        Me.chkCanUseOtherChargesForTaxItems.Tag = "chkCanUseOtherChargesForTaxItems"
        Me.chkCanUseOtherChargesForTaxItems.Text = "Can use Other Charge Items" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "for Tax Items"
        Me.chkCanUseOtherChargesForTaxItems.UseVisualStyleBackColor = True
        '
        'cmdQB
        '
        Me.cmdQB.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdQB.Location = New System.Drawing.Point(610, 105)
        Me.cmdQB.Name = "cmdQB"
        Me.cmdQB.Size = New System.Drawing.Size(110, 95)
        Me.cmdQB.TabIndex = 6
        Me.cmdQB.Text = "See Results"
        Me.cmdQB.UseVisualStyleBackColor = True
        '
        'chkTypeUnknownRepDONT
        '
        Me.chkTypeUnknownRepDONT.AutoSize = True
        Me.chkTypeUnknownRepDONT.Location = New System.Drawing.Point(8, 343)
        Me.chkTypeUnknownRepDONT.Name = "chkTypeUnknownRepDONT"
        Me.chkTypeUnknownRepDONT.Size = New System.Drawing.Size(198, 18)
        Me.chkTypeUnknownRepDONT.TabIndex = 258
        Me.chkTypeUnknownRepDONT.Tag = "chkTypeUnknownRepDONT"
        Me.chkTypeUnknownRepDONT.Text = "Don't replace an unknown TRNSTYPE"
        Me.chkTypeUnknownRepDONT.UseVisualStyleBackColor = True
        '
        'chkDONTTrnsTypeCaps
        '
        Me.chkDONTTrnsTypeCaps.AutoSize = True
        Me.chkDONTTrnsTypeCaps.Location = New System.Drawing.Point(8, 318)
        Me.chkDONTTrnsTypeCaps.Name = "chkDONTTrnsTypeCaps"
        Me.chkDONTTrnsTypeCaps.Size = New System.Drawing.Size(174, 18)
        Me.chkDONTTrnsTypeCaps.TabIndex = 257
        Me.chkDONTTrnsTypeCaps.Tag = "chkDONTTrnsTypeCaps"
        Me.chkDONTTrnsTypeCaps.Text = "Don't capitalize the TRNSTYPE"
        Me.chkDONTTrnsTypeCaps.UseVisualStyleBackColor = True
        '
        'chkUseAmtIfDiff
        '
        Me.chkUseAmtIfDiff.AutoSize = True
        Me.chkUseAmtIfDiff.Location = New System.Drawing.Point(8, 293)
        Me.chkUseAmtIfDiff.Name = "chkUseAmtIfDiff"
        Me.chkUseAmtIfDiff.Size = New System.Drawing.Size(205, 18)
        Me.chkUseAmtIfDiff.TabIndex = 256
        Me.chkUseAmtIfDiff.Tag = "chkUseAmtIfDiff"
        Me.chkUseAmtIfDiff.Text = "Use Amount if Price x Qty is different"
        Me.chkUseAmtIfDiff.UseVisualStyleBackColor = True
        '
        'lblDragDrop1
        '
        Me.lblDragDrop1.AutoSize = True
        Me.lblDragDrop1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDragDrop1.Location = New System.Drawing.Point(8, 480)
        Me.lblDragDrop1.Name = "lblDragDrop1"
        Me.lblDragDrop1.Size = New System.Drawing.Size(328, 16)
        Me.lblDragDrop1.TabIndex = 31
        Me.lblDragDrop1.Text = "You may also Drag and Drop files onto this window"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(17, 360)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(363, 19)
        Me.Label29.TabIndex = 14
        Me.Label29.Text = "or Drag and Drop a file onto this window"
        '
        'chkMarkInvIfPaid
        '
        Me.chkMarkInvIfPaid.AutoSize = True
        Me.chkMarkInvIfPaid.Location = New System.Drawing.Point(262, 52)
        Me.chkMarkInvIfPaid.Name = "chkMarkInvIfPaid"
        Me.chkMarkInvIfPaid.Size = New System.Drawing.Size(190, 18)
        Me.chkMarkInvIfPaid.TabIndex = 234
        Me.chkMarkInvIfPaid.Tag = "chkMarkInvIfPaid"
        Me.chkMarkInvIfPaid.Text = "Mark Invoice Paid if Paid field = Y"
        Me.chkMarkInvIfPaid.UseVisualStyleBackColor = True
        '
        'txtBlankAddressLine
        '
        Me.txtBlankAddressLine.Location = New System.Drawing.Point(394, 296)
        Me.txtBlankAddressLine.Name = "txtBlankAddressLine"
        Me.txtBlankAddressLine.Size = New System.Drawing.Size(78, 20)
        Me.txtBlankAddressLine.TabIndex = 265
        Me.txtBlankAddressLine.Tag = "txtBlankAddressLine"
        Me.ToolTip1.SetToolTip(Me.txtBlankAddressLine, "Text put in a blank address line")
        '
        'lblBlankAddressLine
        '
        Me.lblBlankAddressLine.AutoSize = True
        Me.lblBlankAddressLine.Location = New System.Drawing.Point(262, 299)
        Me.lblBlankAddressLine.Name = "lblBlankAddressLine"
        Me.lblBlankAddressLine.Size = New System.Drawing.Size(126, 14)
        Me.lblBlankAddressLine.TabIndex = 264
        Me.lblBlankAddressLine.Text = "Blank Address Line Text"
        '
        'chkCorrectDates
        '
        Me.chkCorrectDates.AutoSize = True
        Me.chkCorrectDates.Location = New System.Drawing.Point(262, 34)
        Me.chkCorrectDates.Name = "chkCorrectDates"
        Me.chkCorrectDates.Size = New System.Drawing.Size(95, 18)
        Me.chkCorrectDates.TabIndex = 233
        Me.chkCorrectDates.Tag = "chkCorrectDates"
        Me.chkCorrectDates.Text = "Correct Dates"
        Me.chkCorrectDates.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'cmdStop
        '
        Me.cmdStop.BackColor = System.Drawing.Color.Red
        Me.cmdStop.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdStop.Location = New System.Drawing.Point(810, 460)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(97, 41)
        Me.cmdStop.TabIndex = 238
        Me.cmdStop.Text = "Stop"
        Me.ToolTip1.SetToolTip(Me.cmdStop, "Stop the running import")
        Me.cmdStop.UseVisualStyleBackColor = False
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
        Me.SSTab1.Location = New System.Drawing.Point(12, 27)
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.Size = New System.Drawing.Size(792, 575)
        Me.SSTab1.TabIndex = 6
        '
        '_SSTab1_TabPage0
        '
        Me._SSTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me._SSTab1_TabPage0.Controls.Add(Me._fraBase_0)
        Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
        Me._SSTab1_TabPage0.Size = New System.Drawing.Size(784, 549)
        Me._SSTab1_TabPage0.TabIndex = 0
        Me._SSTab1_TabPage0.Text = "Import"
        '
        '_fraBase_0
        '
        Me._fraBase_0.BackColor = System.Drawing.SystemColors.Control
        Me._fraBase_0.Controls.Add(Me._lbl_17)
        Me._fraBase_0.Controls.Add(Me.chkTransDate)
        Me._fraBase_0.Controls.Add(Me.dtpTrnsDate)
        Me._fraBase_0.Controls.Add(Me.filIIF)
        Me._fraBase_0.Controls.Add(Me.cmdBrowse)
        Me._fraBase_0.Controls.Add(Me.cmdRefresh)
        Me._fraBase_0.Controls.Add(Me.cmdSelectAll)
        Me._fraBase_0.Controls.Add(Me.cmdNormalMode)
        Me._fraBase_0.Controls.Add(Me._Frame6_1)
        Me._fraBase_0.Controls.Add(Me._lbl_0)
        Me._fraBase_0.Controls.Add(Me.labIIFFolder)
        Me._fraBase_0.Controls.Add(Me.txtPattern)
        Me._fraBase_0.Controls.Add(Me._lbl_7)
        Me._fraBase_0.Controls.Add(Me.cboInputType)
        Me._fraBase_0.Controls.Add(Me._lblInputType_1)
        Me._fraBase_0.Controls.Add(Me._Frame3_1)
        Me._fraBase_0.Controls.Add(Me._lbl_20)
        Me._fraBase_0.Controls.Add(Me.cboQBCountry)
        Me._fraBase_0.Controls.Add(Me.cmdDeleteCompany)
        Me._fraBase_0.Controls.Add(Me._lblCompanyCurrent_1)
        Me._fraBase_0.Controls.Add(Me.cboCompanyCurr)
        Me._fraBase_0.Controls.Add(Me.Label12)
        Me._fraBase_0.Controls.Add(Me.txtResumeRecNo)
        Me._fraBase_0.Controls.Add(Me.chkStepThru)
        Me._fraBase_0.Controls.Add(Me.lblDragDrop1)
        Me._fraBase_0.Controls.Add(Me.chkDoingConversion)
        Me._fraBase_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraBase_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraBase_0.Location = New System.Drawing.Point(3, 3)
        Me._fraBase_0.Name = "_fraBase_0"
        Me._fraBase_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraBase_0.Size = New System.Drawing.Size(778, 543)
        Me._fraBase_0.TabIndex = 0
        Me._fraBase_0.TabStop = False
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.Location = New System.Drawing.Point(312, 132)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(80, 41)
        Me.cmdSelectAll.TabIndex = 4
        Me.cmdSelectAll.Text = "Select All"
        Me.ToolTip1.SetToolTip(Me.cmdSelectAll, "Select all the files in the list")
        Me.cmdSelectAll.UseVisualStyleBackColor = True
        '
        'cmdNormalMode
        '
        Me.cmdNormalMode.Location = New System.Drawing.Point(312, 178)
        Me.cmdNormalMode.Name = "cmdNormalMode"
        Me.cmdNormalMode.Size = New System.Drawing.Size(80, 41)
        Me.cmdNormalMode.TabIndex = 5
        Me.cmdNormalMode.Text = "Normal (123) Mode"
        Me.ToolTip1.SetToolTip(Me.cmdNormalMode, "Back to the step by step screen")
        Me.cmdNormalMode.UseVisualStyleBackColor = True
        '
        'cmdRefresh
        '
        Me.cmdRefresh.Location = New System.Drawing.Point(312, 86)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(80, 41)
        Me.cmdRefresh.TabIndex = 3
        Me.cmdRefresh.Text = "Refresh"
        Me.ToolTip1.SetToolTip(Me.cmdRefresh, "Read the folder again")
        Me.cmdRefresh.UseVisualStyleBackColor = True
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Location = New System.Drawing.Point(312, 40)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(80, 41)
        Me.cmdBrowse.TabIndex = 2
        Me.cmdBrowse.Text = "Browse..."
        Me.ToolTip1.SetToolTip(Me.cmdBrowse, "Pick the folder and file to import")
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'filIIF
        '
        Me.filIIF.Location = New System.Drawing.Point(24, 40)
        Me.filIIF.Name = "filIIF"
        Me.filIIF.Pattern = "*.iif"
        Me.filIIF.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.filIIF.Size = New System.Drawing.Size(280, 186)
        Me.filIIF.TabIndex = 1
        Me.filIIF.Tag = "filIIF"
        Me.ToolTip1.SetToolTip(Me.filIIF, "Select the files to import (double click imports the file)")
        '
        '_Frame3_1
        '
        Me._Frame3_1.Controls.Add(Me.optStopOnNone)
        Me._Frame3_1.Controls.Add(Me.optStopOnError)
        Me._Frame3_1.Controls.Add(Me.optStopOnWarning)
        Me._Frame3_1.Controls.Add(Me.optStopOnInfo)
        Me._Frame3_1.Controls.Add(Me.optStopOnAll)
        Me._Frame3_1.Controls.Add(Me.chkIgnoreUnknownHeadingsMsg)
        Me._Frame3_1.Location = New System.Drawing.Point(600, 276)
        Me._Frame3_1.Name = "_Frame3_1"
        Me._Frame3_1.Size = New System.Drawing.Size(173, 134)
        Me._Frame3_1.TabIndex = 35
        Me._Frame3_1.TabStop = False
        Me._Frame3_1.Text = "Stop and Show Messages on"
        '
        'optStopOnInfo
        '
        Me.optStopOnInfo.AutoSize = True
        Me.optStopOnInfo.Location = New System.Drawing.Point(8, 64)
        Me.optStopOnInfo.Name = "optStopOnInfo"
        Me.optStopOnInfo.Size = New System.Drawing.Size(86, 18)
        Me.optStopOnInfo.TabIndex = 40
        Me.optStopOnInfo.TabStop = True
        Me.optStopOnInfo.Tag = "optStopOnInfo"
        Me.optStopOnInfo.Text = "Info + Higher"
        Me.optStopOnInfo.UseVisualStyleBackColor = True
        '
        'optStopOnNone
        '
        Me.optStopOnNone.AutoSize = True
        Me.optStopOnNone.BackColor = System.Drawing.SystemColors.Control
        Me.optStopOnNone.Cursor = System.Windows.Forms.Cursors.Default
        Me.optStopOnNone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStopOnNone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optStopOnNone.Location = New System.Drawing.Point(8, 16)
        Me.optStopOnNone.Name = "optStopOnNone"
        Me.optStopOnNone.RightToLeft = System.Windows.Forms.RightToLeft.No
    End Sub
#End Region
End Class
