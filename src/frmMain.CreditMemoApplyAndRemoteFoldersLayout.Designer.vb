Partial Class frmMain
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart6()
        '
        'optCMApplyByAmt
        '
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
        '
        '_chkCMInvRefNoInMemo_0
        '
        Me._chkCMInvRefNoInMemo_0.AutoSize = True
        Me._chkCMInvRefNoInMemo_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkCMInvRefNoInMemo_0.Checked = True
        Me._chkCMInvRefNoInMemo_0.CheckState = System.Windows.Forms.CheckState.Checked
        Me._chkCMInvRefNoInMemo_0.Cursor = System.Windows.Forms.Cursors.Default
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
        '
        '_chkCMInvRefNoInMemo_1
        '
        Me._chkCMInvRefNoInMemo_1.AutoSize = True
        Me._chkCMInvRefNoInMemo_1.BackColor = System.Drawing.SystemColors.Control
        Me._chkCMInvRefNoInMemo_1.Cursor = System.Windows.Forms.Cursors.Default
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
        '
        'optCMApplyByTrans
        '
        Me.optCMApplyByTrans.AutoSize = True
        Me.optCMApplyByTrans.BackColor = System.Drawing.SystemColors.Control
        Me.optCMApplyByTrans.Cursor = System.Windows.Forms.Cursors.Default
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
        '
        'optCMApplyAuto
        '
        Me.optCMApplyAuto.AutoSize = True
        Me.optCMApplyAuto.BackColor = System.Drawing.SystemColors.Control
        Me.optCMApplyAuto.Cursor = System.Windows.Forms.Cursors.Default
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
        '
        'txtCMDaysBack
        '
        Me.txtCMDaysBack.AcceptsReturn = True
        Me.txtCMDaysBack.BackColor = System.Drawing.SystemColors.Window
        Me.txtCMDaysBack.Cursor = System.Windows.Forms.Cursors.IBeam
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
        '
        'Frame14
        '
        Me.Frame14.BackColor = System.Drawing.SystemColors.Control
        Me.Frame14.Controls.Add(Me.optItemsAll)
        Me.Frame14.Controls.Add(Me.optItemsInventoryOnly)
        Me.Frame14.Controls.Add(Me.optItemsNonInventoryOnly)
        Me.Frame14.Controls.Add(Me.optItemsServiceOnly)
        Me.Frame14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame14.Location = New System.Drawing.Point(516, 29)
        Me.Frame14.Name = "Frame14"
        Me.Frame14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame14.Size = New System.Drawing.Size(177, 89)
        Me.Frame14.TabIndex = 190
        Me.Frame14.TabStop = False
        Me.Frame14.Tag = ""
        Me.Frame14.Text = "Item Import ONLY"
        Me.ToolTip1.SetToolTip(Me.Frame14, "(Gold Edition or Better)")
        '
        'optItemsAll
        '
        Me.optItemsAll.AutoSize = True
        Me.optItemsAll.BackColor = System.Drawing.SystemColors.Control
        Me.optItemsAll.Checked = True
        Me.optItemsAll.Cursor = System.Windows.Forms.Cursors.Default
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
        '
        'optItemsInventoryOnly
        '
        Me.optItemsInventoryOnly.AutoSize = True
        Me.optItemsInventoryOnly.BackColor = System.Drawing.SystemColors.Control
        Me.optItemsInventoryOnly.Cursor = System.Windows.Forms.Cursors.Default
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
        '
        'optItemsNonInventoryOnly
        '
        Me.optItemsNonInventoryOnly.AutoSize = True
        Me.optItemsNonInventoryOnly.BackColor = System.Drawing.SystemColors.Control
        Me.optItemsNonInventoryOnly.Cursor = System.Windows.Forms.Cursors.Default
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
        '
        'optItemsServiceOnly
        '
        Me.optItemsServiceOnly.AutoSize = True
        Me.optItemsServiceOnly.BackColor = System.Drawing.SystemColors.Control
        Me.optItemsServiceOnly.Cursor = System.Windows.Forms.Cursors.Default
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
        '
        'grpCMApplyTo
        '
        Me.grpCMApplyTo.Controls.Add(Me.chkCMApplyJournals)
        Me.grpCMApplyTo.Controls.Add(Me.chkCMApplySalesReceipts)
        Me.grpCMApplyTo.Controls.Add(Me.chkCMApplyInvoices)
        Me.grpCMApplyTo.Location = New System.Drawing.Point(387, 305)
        Me.grpCMApplyTo.Name = "grpCMApplyTo"
        Me.grpCMApplyTo.Size = New System.Drawing.Size(330, 82)
        Me.grpCMApplyTo.TabIndex = 270
        Me.grpCMApplyTo.TabStop = False
        Me.grpCMApplyTo.Text = "Transactions to apply to - Gold Edition or Better"
        Me.ToolTip1.SetToolTip(Me.grpCMApplyTo, "What types of Transactions to apply to (Gold Edition or Better)")
        '
        'chkCMApplyJournals
        '
        Me.chkCMApplyJournals.AutoSize = True
        Me.chkCMApplyJournals.BackColor = System.Drawing.SystemColors.Control
        Me.chkCMApplyJournals.Cursor = System.Windows.Forms.Cursors.Default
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
        '
        'chkCMApplySalesReceipts
        '
        Me.chkCMApplySalesReceipts.AutoSize = True
        Me.chkCMApplySalesReceipts.BackColor = System.Drawing.SystemColors.Control
        Me.chkCMApplySalesReceipts.Cursor = System.Windows.Forms.Cursors.Default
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
        '
        'chkCMApplyInvoices
        '
        Me.chkCMApplyInvoices.AutoSize = True
        Me.chkCMApplyInvoices.BackColor = System.Drawing.SystemColors.Control
        Me.chkCMApplyInvoices.Checked = True
        Me.chkCMApplyInvoices.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCMApplyInvoices.Cursor = System.Windows.Forms.Cursors.Default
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
        '
        'optCMApplyDont
        '
        Me.optCMApplyDont.BackColor = System.Drawing.SystemColors.Control
        Me.optCMApplyDont.Checked = True
        Me.optCMApplyDont.Cursor = System.Windows.Forms.Cursors.Default
        Me.optCMApplyDont.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCMApplyDont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCMApplyDont.Location = New System.Drawing.Point(8, 17)
        Me.optCMApplyDont.Name = "optCMApplyDont"
        Me.optCMApplyDont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCMApplyDont.Size = New System.Drawing.Size(81, 17)
        Me.optCMApplyDont.TabIndex = 271
        Me.optCMApplyDont.TabStop = True
        Me.optCMApplyDont.Tag = "optCMApplyDont"
        Me.optCMApplyDont.Text = "Don't Apply"
        Me.ToolTip1.SetToolTip(Me.optCMApplyDont, "Auto Apply by Transaction")
        Me.optCMApplyDont.UseVisualStyleBackColor = False
        '
        'cmdCMScanInvoices
        '
        Me.cmdCMScanInvoices.AutoSize = True
        Me.cmdCMScanInvoices.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdCMScanInvoices.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCMScanInvoices.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCMScanInvoices.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCMScanInvoices.Location = New System.Drawing.Point(283, 233)
        Me.cmdCMScanInvoices.Name = "cmdCMScanInvoices"
        Me.cmdCMScanInvoices.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCMScanInvoices.Size = New System.Drawing.Size(141, 40)
        Me.cmdCMScanInvoices.TabIndex = 341
        Me.cmdCMScanInvoices.Text = "Scan/Apply Credit Memos"
        Me.ToolTip1.SetToolTip(Me.cmdCMScanInvoices, "(For Testing Only)")
        Me.cmdCMScanInvoices.UseVisualStyleBackColor = False
        '
        'chkCMMultiDoNewFirstThenOldest
        '
        Me.chkCMMultiDoNewFirstThenOldest.AutoSize = True
        Me.chkCMMultiDoNewFirstThenOldest.BackColor = System.Drawing.SystemColors.Control
        Me.chkCMMultiDoNewFirstThenOldest.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCMMultiDoNewFirstThenOldest.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCMMultiDoNewFirstThenOldest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCMMultiDoNewFirstThenOldest.Location = New System.Drawing.Point(10, 187)
        Me.chkCMMultiDoNewFirstThenOldest.Name = "chkCMMultiDoNewFirstThenOldest"
        Me.chkCMMultiDoNewFirstThenOldest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCMMultiDoNewFirstThenOldest.Size = New System.Drawing.Size(160, 18)
        Me.chkCMMultiDoNewFirstThenOldest.TabIndex = 272
        Me.chkCMMultiDoNewFirstThenOldest.Tag = "chkCMMultiDoNewFirstThenOldest"
        Me.chkCMMultiDoNewFirstThenOldest.Text = "Do Newest First then oldest"
        Me.ToolTip1.SetToolTip(Me.chkCMMultiDoNewFirstThenOldest, "When Applying try newest transaction first")
        Me.chkCMMultiDoNewFirstThenOldest.UseVisualStyleBackColor = False
        '
        'chkCMDoScanCMsAtClose
        '
        Me.chkCMDoScanCMsAtClose.BackColor = System.Drawing.SystemColors.Control
        Me.chkCMDoScanCMsAtClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCMDoScanCMsAtClose.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCMDoScanCMsAtClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCMDoScanCMsAtClose.Location = New System.Drawing.Point(286, 209)
        Me.chkCMDoScanCMsAtClose.Name = "chkCMDoScanCMsAtClose"
        Me.chkCMDoScanCMsAtClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCMDoScanCMsAtClose.Size = New System.Drawing.Size(105, 17)
        Me.chkCMDoScanCMsAtClose.TabIndex = 342
        Me.chkCMDoScanCMsAtClose.Tag = "chkCMDoScanCMsAtClose"
        Me.chkCMDoScanCMsAtClose.Text = "Scan at close"
        Me.ToolTip1.SetToolTip(Me.chkCMDoScanCMsAtClose, "Do the scan of Credit Memos when Close button is clicked (For Testing Only)")
        Me.chkCMDoScanCMsAtClose.UseVisualStyleBackColor = False
        '
        'chkCMMultiDoSameItems
        '
        Me.chkCMMultiDoSameItems.AutoSize = True
        Me.chkCMMultiDoSameItems.BackColor = System.Drawing.SystemColors.Control
        Me.chkCMMultiDoSameItems.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCMMultiDoSameItems.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCMMultiDoSameItems.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCMMultiDoSameItems.Location = New System.Drawing.Point(10, 211)
        Me.chkCMMultiDoSameItems.Name = "chkCMMultiDoSameItems"
        Me.chkCMMultiDoSameItems.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCMMultiDoSameItems.Size = New System.Drawing.Size(123, 18)
        Me.chkCMMultiDoSameItems.TabIndex = 343
        Me.chkCMMultiDoSameItems.Tag = "chkCMMultiDoSameItems"
        Me.chkCMMultiDoSameItems.Text = "Apply to same Items"
        Me.ToolTip1.SetToolTip(Me.chkCMMultiDoSameItems, "When Applying try invoices with same items (For Testing Only)")
        Me.chkCMMultiDoSameItems.UseVisualStyleBackColor = False
        '
        'chkCMAutoLUAlpha
        '
        Me.chkCMAutoLUAlpha.AutoSize = True
        Me.chkCMAutoLUAlpha.BackColor = System.Drawing.SystemColors.Control
        Me.chkCMAutoLUAlpha.Checked = True
        Me.chkCMAutoLUAlpha.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCMAutoLUAlpha.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCMAutoLUAlpha.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCMAutoLUAlpha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCMAutoLUAlpha.Location = New System.Drawing.Point(260, 72)
        Me.chkCMAutoLUAlpha.Name = "chkCMAutoLUAlpha"
        Me.chkCMAutoLUAlpha.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCMAutoLUAlpha.Size = New System.Drawing.Size(112, 18)
        Me.chkCMAutoLUAlpha.TabIndex = 349
        Me.chkCMAutoLUAlpha.Tag = "chkCMAutoLUAlpha"
        Me.chkCMAutoLUAlpha.Text = "CM Auto LU Alpha"
        Me.ToolTip1.SetToolTip(Me.chkCMAutoLUAlpha, "(For Testing Only)")
        Me.chkCMAutoLUAlpha.UseVisualStyleBackColor = False
        Me.chkCMAutoLUAlpha.Visible = False
        '
        'chkCMADontCreateIfErr
        '
        Me.chkCMADontCreateIfErr.AutoSize = True
        Me.chkCMADontCreateIfErr.BackColor = System.Drawing.SystemColors.Control
        Me.chkCMADontCreateIfErr.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCMADontCreateIfErr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCMADontCreateIfErr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCMADontCreateIfErr.Location = New System.Drawing.Point(260, 39)
        Me.chkCMADontCreateIfErr.Name = "chkCMADontCreateIfErr"
        Me.chkCMADontCreateIfErr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCMADontCreateIfErr.Size = New System.Drawing.Size(175, 18)
        Me.chkCMADontCreateIfErr.TabIndex = 348
        Me.chkCMADontCreateIfErr.Tag = "chkCMADontCreateIfErr"
        Me.chkCMADontCreateIfErr.Text = "Don't create if Error (no match)"
        Me.ToolTip1.SetToolTip(Me.chkCMADontCreateIfErr, "Don't Create the Credit even if no match")
        Me.chkCMADontCreateIfErr.UseVisualStyleBackColor = False
        '
        'chkCMScanCMs
        '
        Me.chkCMScanCMs.AutoSize = True
        Me.chkCMScanCMs.BackColor = System.Drawing.SystemColors.Control
        Me.chkCMScanCMs.Checked = True
        Me.chkCMScanCMs.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCMScanCMs.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCMScanCMs.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCMScanCMs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCMScanCMs.Location = New System.Drawing.Point(243, 185)
        Me.chkCMScanCMs.Name = "chkCMScanCMs"
        Me.chkCMScanCMs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCMScanCMs.Size = New System.Drawing.Size(181, 18)
        Me.chkCMScanCMs.TabIndex = 350
        Me.chkCMScanCMs.Tag = "chkCMScanCMs"
        Me.chkCMScanCMs.Text = "Scan Credit Memos Not Invoices"
        Me.ToolTip1.SetToolTip(Me.chkCMScanCMs, "Scan CMs not Invoices (For Testing Only)")
        Me.chkCMScanCMs.UseVisualStyleBackColor = False
        '
        'cmdFTPDownloadOnly
        '
        Me.cmdFTPDownloadOnly.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdFTPDownloadOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFTPDownloadOnly.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFTPDownloadOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFTPDownloadOnly.Location = New System.Drawing.Point(808, 220)
        Me.cmdFTPDownloadOnly.Name = "cmdFTPDownloadOnly"
        Me.cmdFTPDownloadOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFTPDownloadOnly.Size = New System.Drawing.Size(97, 41)
        Me.cmdFTPDownloadOnly.TabIndex = 532
        Me.cmdFTPDownloadOnly.Text = "FTP download only"
        Me.ToolTip1.SetToolTip(Me.cmdFTPDownloadOnly, "Download the files from the FTP screens.   (Platinum Edition or Better)")
        Me.cmdFTPDownloadOnly.UseVisualStyleBackColor = False
        '
        'cmdFTPDownloadAndImport
        '
        Me.cmdFTPDownloadAndImport.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmdFTPDownloadAndImport.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFTPDownloadAndImport.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFTPDownloadAndImport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFTPDownloadAndImport.Location = New System.Drawing.Point(808, 180)
        Me.cmdFTPDownloadAndImport.Name = "cmdFTPDownloadAndImport"
        Me.cmdFTPDownloadAndImport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFTPDownloadAndImport.Size = New System.Drawing.Size(97, 41)
        Me.cmdFTPDownloadAndImport.TabIndex = 531
        Me.cmdFTPDownloadAndImport.Text = "FTP download and Import"
        Me.ToolTip1.SetToolTip(Me.cmdFTPDownloadAndImport, "Download from FTP and Import (Platinum Edition or Better)")
        Me.cmdFTPDownloadAndImport.UseVisualStyleBackColor = False
        '
        'txtRowStart
        '
        Me.txtRowStart.AcceptsReturn = True
        Me.txtRowStart.BackColor = System.Drawing.SystemColors.Window
        Me.txtRowStart.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRowStart.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRowStart.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRowStart.Location = New System.Drawing.Point(88, 40)
        Me.txtRowStart.MaxLength = 0
        Me.txtRowStart.Name = "txtRowStart"
        Me.txtRowStart.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRowStart.Size = New System.Drawing.Size(79, 20)
        Me.txtRowStart.TabIndex = 543
        Me.txtRowStart.Tag = "txtRowStart"
        Me.txtRowStart.Text = "2"
        Me.ToolTip1.SetToolTip(Me.txtRowStart, "The row (relative to 1) where the data (not the header) is")
        '
        'txtRowHeader
        '
        Me.txtRowHeader.AcceptsReturn = True
        Me.txtRowHeader.BackColor = System.Drawing.SystemColors.Window
        Me.txtRowHeader.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRowHeader.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRowHeader.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRowHeader.Location = New System.Drawing.Point(88, 8)
        Me.txtRowHeader.MaxLength = 0
        Me.txtRowHeader.Name = "txtRowHeader"
        Me.txtRowHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRowHeader.Size = New System.Drawing.Size(79, 20)
        Me.txtRowHeader.TabIndex = 541
        Me.txtRowHeader.Tag = "txtRowHeader"
        Me.txtRowHeader.Text = "1"
        Me.ToolTip1.SetToolTip(Me.txtRowHeader, "The row (relative to 1) that has the header")
        '
        '_lbl_13
        '
        Me._lbl_13.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_13.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_13.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_13.Location = New System.Drawing.Point(173, 16)
        Me._lbl_13.Name = "_lbl_13"
        Me._lbl_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_13.Size = New System.Drawing.Size(71, 44)
        Me._lbl_13.TabIndex = 546
        Me._lbl_13.Text = "Blank Rows considered end"
        Me.ToolTip1.SetToolTip(Me._lbl_13, "If these number of consequtive blank rows consider end")
        '
        'chkShowProgressPopup
        '
        Me.chkShowProgressPopup.AutoSize = True
        Me.chkShowProgressPopup.BackColor = System.Drawing.SystemColors.Control
        Me.chkShowProgressPopup.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkShowProgressPopup.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowProgressPopup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShowProgressPopup.Location = New System.Drawing.Point(8, 180)
        Me.chkShowProgressPopup.Name = "chkShowProgressPopup"
        Me.chkShowProgressPopup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkShowProgressPopup.Size = New System.Drawing.Size(135, 18)
        Me.chkShowProgressPopup.TabIndex = 252
        Me.chkShowProgressPopup.Tag = "chkShowProgressPopup"
        Me.chkShowProgressPopup.Text = "Show Progress Popup"
        Me.ToolTip1.SetToolTip(Me.chkShowProgressPopup, "If checked a progress popup window is displayed. (Gold Edition or Better)")
        Me.chkShowProgressPopup.UseVisualStyleBackColor = False
        '
        'chkCompletionPopup
        '
        Me.chkCompletionPopup.AutoSize = True
        Me.chkCompletionPopup.BackColor = System.Drawing.SystemColors.Control
        Me.chkCompletionPopup.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCompletionPopup.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompletionPopup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCompletionPopup.Location = New System.Drawing.Point(8, 205)
        Me.chkCompletionPopup.Name = "chkCompletionPopup"
        Me.chkCompletionPopup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCompletionPopup.Size = New System.Drawing.Size(127, 32)
        Me.chkCompletionPopup.TabIndex = 253
        Me.chkCompletionPopup.Tag = "chkCompletionPopup"
        Me.chkCompletionPopup.Text = "Completion Popup" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " when import is done"
        Me.ToolTip1.SetToolTip(Me.chkCompletionPopup, "Popup a window saying the Import is complete")
        Me.chkCompletionPopup.UseVisualStyleBackColor = False
        '
        'chkSetToEmailAutoOff
        '
        Me.chkSetToEmailAutoOff.AutoSize = True
        Me.chkSetToEmailAutoOff.BackColor = System.Drawing.SystemColors.Control
        Me.chkSetToEmailAutoOff.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSetToEmailAutoOff.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSetToEmailAutoOff.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSetToEmailAutoOff.Location = New System.Drawing.Point(8, 66)
        Me.chkSetToEmailAutoOff.Name = "chkSetToEmailAutoOff"
        Me.chkSetToEmailAutoOff.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSetToEmailAutoOff.Size = New System.Drawing.Size(184, 18)
        Me.chkSetToEmailAutoOff.TabIndex = 200
        Me.chkSetToEmailAutoOff.Tag = "chkSetToEmailAutoOff"
        Me.chkSetToEmailAutoOff.Text = "Turn of SetToEmail if email invalid"
        Me.ToolTip1.SetToolTip(Me.chkSetToEmailAutoOff, "Turns of the ToBeEmailed flag for transactions that have invalid or missing email" & _
                " addresses (Gold Edition or Better)")
        Me.chkSetToEmailAutoOff.UseVisualStyleBackColor = False
        '
        'chkFoldersAreRemote
        '
        Me.chkFoldersAreRemote.AutoSize = True
        Me.chkFoldersAreRemote.BackColor = System.Drawing.SystemColors.Control
        Me.chkFoldersAreRemote.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkFoldersAreRemote.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFoldersAreRemote.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFoldersAreRemote.Location = New System.Drawing.Point(265, 16)
        Me.chkFoldersAreRemote.Name = "chkFoldersAreRemote"
        Me.chkFoldersAreRemote.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkFoldersAreRemote.Size = New System.Drawing.Size(252, 18)
        Me.chkFoldersAreRemote.TabIndex = 217
        Me.chkFoldersAreRemote.Tag = "chkFoldersAreRemote"
        Me.chkFoldersAreRemote.Text = "Folders Are Remote  - Platinum Edition or Better"
        Me.ToolTip1.SetToolTip(Me.chkFoldersAreRemote, "Folders are remote (not on this network- FTP, etc.)  (Platinum Edition or Better)")
        Me.chkFoldersAreRemote.UseVisualStyleBackColor = False
        '
        'chkRemoteFoldersHTTP
        '
        Me.chkRemoteFoldersHTTP.AutoSize = True
        Me.chkRemoteFoldersHTTP.Location = New System.Drawing.Point(17, 49)
        Me.chkRemoteFoldersHTTP.Name = "chkRemoteFoldersHTTP"
        Me.chkRemoteFoldersHTTP.Size = New System.Drawing.Size(84, 18)
        Me.chkRemoteFoldersHTTP.TabIndex = 1
        Me.chkRemoteFoldersHTTP.Tag = "chkRemoteFoldersHTTP"
        Me.chkRemoteFoldersHTTP.Text = "HTTP (Web)"
        Me.ToolTip1.SetToolTip(Me.chkRemoteFoldersHTTP, "Files are avialble via a web HTTP URL interface i.e. http://domain.com ...")
        Me.chkRemoteFoldersHTTP.UseVisualStyleBackColor = True
        '
        'grpRemoteFolders
        '
        Me.grpRemoteFolders.Controls.Add(Me.cmdRemoteConfig)
        Me.grpRemoteFolders.Controls.Add(Me.chkRemoteFoldersHTTP)
        Me.grpRemoteFolders.Controls.Add(Me.chkRemoteFoldersFTP)
        Me.grpRemoteFolders.Location = New System.Drawing.Point(266, 39)
        Me.grpRemoteFolders.Name = "grpRemoteFolders"
        Me.grpRemoteFolders.Size = New System.Drawing.Size(248, 113)
        Me.grpRemoteFolders.TabIndex = 218
        Me.grpRemoteFolders.TabStop = False
        Me.grpRemoteFolders.Text = "Remove Folders"
        Me.ToolTip1.SetToolTip(Me.grpRemoteFolders, " (Platinum Edition or Better)")
        Me.grpRemoteFolders.Visible = False
        '
        'cmdRemoteConfig
        '
        Me.cmdRemoteConfig.AutoSize = True
        Me.cmdRemoteConfig.Location = New System.Drawing.Point(120, 10)
        Me.cmdRemoteConfig.Name = "cmdRemoteConfig"
        Me.cmdRemoteConfig.Size = New System.Drawing.Size(122, 57)
        Me.cmdRemoteConfig.TabIndex = 2
        Me.cmdRemoteConfig.Text = "Remote " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Configuration " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Settings"
        Me.cmdRemoteConfig.UseVisualStyleBackColor = True
        '
        'chkRemoteFoldersFTP
        '
        Me.chkRemoteFoldersFTP.AutoSize = True
        Me.chkRemoteFoldersFTP.Location = New System.Drawing.Point(17, 23)
        Me.chkRemoteFoldersFTP.Name = "chkRemoteFoldersFTP"
        Me.chkRemoteFoldersFTP.Size = New System.Drawing.Size(44, 18)
        Me.chkRemoteFoldersFTP.TabIndex = 0
        Me.chkRemoteFoldersFTP.Tag = "chkRemoteFoldersFTP"
        Me.chkRemoteFoldersFTP.Text = "FTP"
        Me.chkRemoteFoldersFTP.UseVisualStyleBackColor = True
        '
        'chkQBOpenDont
        '
        Me.chkQBOpenDont.AutoSize = True
        Me.chkQBOpenDont.BackColor = System.Drawing.SystemColors.Control
        Me.chkQBOpenDont.Checked = True
        Me.chkQBOpenDont.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkQBOpenDont.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkQBOpenDont.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkQBOpenDont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkQBOpenDont.Location = New System.Drawing.Point(16, 143)
        Me.chkQBOpenDont.Name = "chkQBOpenDont"
        Me.chkQBOpenDont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkQBOpenDont.Size = New System.Drawing.Size(153, 32)
        Me.chkQBOpenDont.TabIndex = 255
        Me.chkQBOpenDont.Tag = "chkQBOpenDont"
        Me.chkQBOpenDont.Text = "Do not ask for Companies " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "at start up"
        Me.ToolTip1.SetToolTip(Me.chkQBOpenDont, "Do not ask for companies list at startup")
        Me.chkQBOpenDont.UseVisualStyleBackColor = False
        '
        '_lbl_8
        '
        Me._lbl_8.AutoSize = True
        Me._lbl_8.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_8.Location = New System.Drawing.Point(16, 32)
        Me._lbl_8.Name = "_lbl_8"
        Me._lbl_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_8.Size = New System.Drawing.Size(176, 28)
        Me._lbl_8.TabIndex = 209
        Me._lbl_8.Text = "Seconds between Monitor Cycles=" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Use 0 for Instant Monitoring"
        Me.ToolTip1.SetToolTip(Me._lbl_8, "When monitoring either use a time in secords for the program to check or 0 and it" & _
                " will automatically detect if a file meeting the criteria is crated in the speci" & _
                "fied folder.")
        '
        'chkAddressIsBlock
        '
        Me.chkAddressIsBlock.AutoSize = True
        Me.chkAddressIsBlock.BackColor = System.Drawing.SystemColors.Control
        Me.chkAddressIsBlock.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAddressIsBlock.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAddressIsBlock.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAddressIsBlock.Location = New System.Drawing.Point(259, 377)
        Me.chkAddressIsBlock.Name = "chkAddressIsBlock"
        Me.chkAddressIsBlock.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAddressIsBlock.Size = New System.Drawing.Size(163, 18)
        Me.chkAddressIsBlock.TabIndex = 259
        Me.chkAddressIsBlock.Tag = "chkAddressIsBlock"
        Me.chkAddressIsBlock.Text = "Process Address as BLOCK"
        Me.ToolTip1.SetToolTip(Me.chkAddressIsBlock, "Process Address as block - do not format City, State, Zip, Country")
        Me.chkAddressIsBlock.UseVisualStyleBackColor = False
        '
        'dtpTrnsDate
        '
        Me.dtpTrnsDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpTrnsDate.Location = New System.Drawing.Point(601, 12)
        Me.dtpTrnsDate.Name = "dtpTrnsDate"
        Me.dtpTrnsDate.Size = New System.Drawing.Size(97, 20)
        Me.dtpTrnsDate.TabIndex = 267
        Me.ToolTip1.SetToolTip(Me.dtpTrnsDate, "Forced Transactoin Date (Gold Edition or Better) (For Testing Only)")
        '
        'chkTransDate
        '
        Me.chkTransDate.AutoSize = True
        Me.chkTransDate.Location = New System.Drawing.Point(457, 16)
        Me.chkTransDate.Name = "chkTransDate"
        Me.chkTransDate.Size = New System.Drawing.Size(122, 18)
        Me.chkTransDate.TabIndex = 268
        Me.chkTransDate.Text = "Force Trans Date to"
        Me.ToolTip1.SetToolTip(Me.chkTransDate, "Force the transaction date to - or if not in file (Gold Edition or Better) (For T" & _
                "esting Only)")
        Me.chkTransDate.UseVisualStyleBackColor = True
        '
        'txtRPInvAfter
        '
        Me.txtRPInvAfter.AcceptsReturn = True
        Me.txtRPInvAfter.BackColor = System.Drawing.SystemColors.Window
        Me.txtRPInvAfter.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRPInvAfter.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRPInvAfter.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRPInvAfter.Location = New System.Drawing.Point(177, 252)
        Me.txtRPInvAfter.MaxLength = 0
        Me.txtRPInvAfter.Name = "txtRPInvAfter"
        Me.txtRPInvAfter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRPInvAfter.Size = New System.Drawing.Size(93, 20)
        Me.txtRPInvAfter.TabIndex = 268
        Me.txtRPInvAfter.Tag = "txtRPInvAfter"
        Me.ToolTip1.SetToolTip(Me.txtRPInvAfter, "Invoice # is after these characters (Silver Edition or Better)")
        '
        'chkRPInvNoAfter
        '
        Me.chkRPInvNoAfter.AutoSize = True
        Me.chkRPInvNoAfter.BackColor = System.Drawing.SystemColors.Control
        Me.chkRPInvNoAfter.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRPInvNoAfter.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRPInvNoAfter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRPInvNoAfter.Location = New System.Drawing.Point(13, 252)
        Me.chkRPInvNoAfter.Name = "chkRPInvNoAfter"
        Me.chkRPInvNoAfter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRPInvNoAfter.Size = New System.Drawing.Size(133, 32)
        Me.chkRPInvNoAfter.TabIndex = 269
        Me.chkRPInvNoAfter.Tag = "chkRPInvNoAfter"
        Me.chkRPInvNoAfter.Text = "Invoice # is after the " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "characters to the right"
        Me.ToolTip1.SetToolTip(Me.chkRPInvNoAfter, "Skip Characters to the right to get Invoice #.  (Silver Edition or Better)")
        Me.chkRPInvNoAfter.UseVisualStyleBackColor = False
        '
        'chkRefnumBlanksOK
        '
        Me.chkRefnumBlanksOK.AutoSize = True
        Me.chkRefnumBlanksOK.BackColor = System.Drawing.SystemColors.Control
        Me.chkRefnumBlanksOK.Checked = True
        Me.chkRefnumBlanksOK.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRefnumBlanksOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRefnumBlanksOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRefnumBlanksOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRefnumBlanksOK.Location = New System.Drawing.Point(8, 336)
        Me.chkRefnumBlanksOK.Name = "chkRefnumBlanksOK"
        Me.chkRefnumBlanksOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRefnumBlanksOK.Size = New System.Drawing.Size(175, 18)
        Me.chkRefnumBlanksOK.TabIndex = 236
        Me.chkRefnumBlanksOK.Tag = "chkRefnumBlanksOK"
        Me.chkRefnumBlanksOK.Text = "Put in Blanks if Refnum is blank"
        Me.ToolTip1.SetToolTip(Me.chkRefnumBlanksOK, "Put in Blanks if Refnum is blank (For Testing Only)")
        Me.chkRefnumBlanksOK.UseVisualStyleBackColor = False
        '
        'chkCommandLineNoMessages
        '
        Me.chkCommandLineNoMessages.AutoSize = True
        Me.chkCommandLineNoMessages.BackColor = System.Drawing.SystemColors.Control
        Me.chkCommandLineNoMessages.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCommandLineNoMessages.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCommandLineNoMessages.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCommandLineNoMessages.Location = New System.Drawing.Point(16, 391)
        Me.chkCommandLineNoMessages.Name = "chkCommandLineNoMessages"
        Me.chkCommandLineNoMessages.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCommandLineNoMessages.Size = New System.Drawing.Size(219, 18)
        Me.chkCommandLineNoMessages.TabIndex = 256
        Me.chkCommandLineNoMessages.Tag = "chkCommandLineNoMessages"
        Me.chkCommandLineNoMessages.Text = "Commands Line runs with no messages"
        Me.ToolTip1.SetToolTip(Me.chkCommandLineNoMessages, "Commands Line runs with no messages (Silver Edition or Better)")
        Me.chkCommandLineNoMessages.UseVisualStyleBackColor = False
        '
        'chkTransBalanceDontCheck
        '
        Me.chkTransBalanceDontCheck.AutoSize = True
        Me.chkTransBalanceDontCheck.BackColor = System.Drawing.SystemColors.Control
        Me.chkTransBalanceDontCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkTransBalanceDontCheck.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTransBalanceDontCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTransBalanceDontCheck.Location = New System.Drawing.Point(8, 269)
        Me.chkTransBalanceDontCheck.Name = "chkTransBalanceDontCheck"
        Me.chkTransBalanceDontCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkTransBalanceDontCheck.Size = New System.Drawing.Size(167, 18)
        Me.chkTransBalanceDontCheck.TabIndex = 255
        Me.chkTransBalanceDontCheck.Tag = "chkTransBalanceDontCheck"
        Me.chkTransBalanceDontCheck.Text = "Don't Check Trans in Balance"
        Me.ToolTip1.SetToolTip(Me.chkTransBalanceDontCheck, "The program will normally check that the transactions is in balance. This will ig" & _
                "nore that check.")
        Me.chkTransBalanceDontCheck.UseVisualStyleBackColor = False
        '
        'fraAddIfErr
        '
        Me.fraAddIfErr.BackColor = System.Drawing.SystemColors.Control
        Me.fraAddIfErr.Controls.Add(Me.optAddIfErrAsk)
        Me.fraAddIfErr.Controls.Add(Me.optAddIfErrNone)
        Me.fraAddIfErr.Controls.Add(Me.optAddIfErrOther)
        Me.fraAddIfErr.Controls.Add(Me.optAddIfErrVendor)
        Me.fraAddIfErr.Controls.Add(Me.optAddIfErrEmployee)
        Me.fraAddIfErr.Controls.Add(Me.optAddIfErrCustomer)
        Me.fraAddIfErr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAddIfErr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAddIfErr.Location = New System.Drawing.Point(15, 6)
        Me.fraAddIfErr.Name = "fraAddIfErr"
        Me.fraAddIfErr.Padding = New System.Windows.Forms.Padding(0)
        Me.fraAddIfErr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraAddIfErr.Size = New System.Drawing.Size(737, 210)
        Me.fraAddIfErr.TabIndex = 253
        Me.fraAddIfErr.TabStop = False
        Me.fraAddIfErr.Text = "For CHECKS - Add if Payee not found in QuickBooks as: - Silver Edition or Better f" & _
            "or most of these functions"
        Me.ToolTip1.SetToolTip(Me.fraAddIfErr, "(Silver Edition or Better)")
        '
        'optAddIfErrAsk
        '
        Me.optAddIfErrAsk.AutoSize = True
        Me.optAddIfErrAsk.BackColor = System.Drawing.SystemColors.Control
        Me.optAddIfErrAsk.Cursor = System.Windows.Forms.Cursors.Default
        Me.optAddIfErrAsk.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAddIfErrAsk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAddIfErrAsk.Location = New System.Drawing.Point(8, 112)
        Me.optAddIfErrAsk.Name = "optAddIfErrAsk"
        Me.optAddIfErrAsk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optAddIfErrAsk.Size = New System.Drawing.Size(197, 18)
        Me.optAddIfErrAsk.TabIndex = 163
        Me.optAddIfErrAsk.Tag = "optAddIfErrAsk"
        Me.optAddIfErrAsk.Text = "Ask for type (Gold Edition or Better)"
        Me.ToolTip1.SetToolTip(Me.optAddIfErrAsk, "Ask for type (Gold Edition or Better)")
        Me.optAddIfErrAsk.UseVisualStyleBackColor = False
        '
        'optAddIfErrNone
        '
        Me.optAddIfErrNone.AutoSize = True
        Me.optAddIfErrNone.BackColor = System.Drawing.SystemColors.Control
        Me.optAddIfErrNone.Cursor = System.Windows.Forms.Cursors.Default
        Me.optAddIfErrNone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAddIfErrNone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAddIfErrNone.Location = New System.Drawing.Point(8, 33)
        Me.optAddIfErrNone.Name = "optAddIfErrNone"
        Me.optAddIfErrNone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optAddIfErrNone.Size = New System.Drawing.Size(237, 18)
        Me.optAddIfErrNone.TabIndex = 162
        Me.optAddIfErrNone.Tag = "optAddIfErrNone"
        Me.optAddIfErrNone.Text = "Don't add it (causes error from QuickBooks)"
        Me.optAddIfErrNone.UseVisualStyleBackColor = False
        '
        'optAddIfErrOther
        '
        Me.optAddIfErrOther.AutoSize = True
        Me.optAddIfErrOther.BackColor = System.Drawing.SystemColors.Control
        Me.optAddIfErrOther.Checked = True
        Me.optAddIfErrOther.Cursor = System.Windows.Forms.Cursors.Default
        Me.optAddIfErrOther.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAddIfErrOther.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAddIfErrOther.Location = New System.Drawing.Point(9, 56)
        Me.optAddIfErrOther.Name = "optAddIfErrOther"
        Me.optAddIfErrOther.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optAddIfErrOther.Size = New System.Drawing.Size(196, 18)
        Me.optAddIfErrOther.TabIndex = 161
        Me.optAddIfErrOther.TabStop = True
        Me.optAddIfErrOther.Tag = "optAddIfErrOther"
        Me.optAddIfErrOther.Text = "Other Name (Not for QBO) - Default"
        Me.ToolTip1.SetToolTip(Me.optAddIfErrOther, "Add as Other Name")
        Me.optAddIfErrOther.UseVisualStyleBackColor = False
        '
        'optAddIfErrVendor
        '
        Me.optAddIfErrVendor.AutoSize = True
        Me.optAddIfErrVendor.BackColor = System.Drawing.SystemColors.Control
        Me.optAddIfErrVendor.Cursor = System.Windows.Forms.Cursors.Default
        Me.optAddIfErrVendor.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAddIfErrVendor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAddIfErrVendor.Location = New System.Drawing.Point(8, 82)
        Me.optAddIfErrVendor.Name = "optAddIfErrVendor"
        Me.optAddIfErrVendor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optAddIfErrVendor.Size = New System.Drawing.Size(60, 18)
        Me.optAddIfErrVendor.TabIndex = 160
        Me.optAddIfErrVendor.Tag = "optAddIfErrVendor"
        Me.optAddIfErrVendor.Text = "Vendor"
        Me.ToolTip1.SetToolTip(Me.optAddIfErrVendor, "Add as Vendor (Silver Edition or Better)")
        Me.optAddIfErrVendor.UseVisualStyleBackColor = False
        '
        'optAddIfErrEmployee
        '
        Me.optAddIfErrEmployee.AutoSize = True
        Me.optAddIfErrEmployee.BackColor = System.Drawing.SystemColors.Control
        Me.optAddIfErrEmployee.Cursor = System.Windows.Forms.Cursors.Default
        Me.optAddIfErrEmployee.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAddIfErrEmployee.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAddIfErrEmployee.Location = New System.Drawing.Point(74, 82)
        Me.optAddIfErrEmployee.Name = "optAddIfErrEmployee"
        Me.optAddIfErrEmployee.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optAddIfErrEmployee.Size = New System.Drawing.Size(71, 18)
        Me.optAddIfErrEmployee.TabIndex = 159
        Me.optAddIfErrEmployee.Tag = "optAddIfErrEmployee"
        Me.optAddIfErrEmployee.Text = "Employee"
        Me.ToolTip1.SetToolTip(Me.optAddIfErrEmployee, "Add as Employee (Silver Edition or Better)")
    End Sub
#End Region 
End Class
