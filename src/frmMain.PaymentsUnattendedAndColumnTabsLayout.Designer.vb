Partial Class frmMain
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart9()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
		Me._lbl_10.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_10.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_10.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lbl_10.Location = New System.Drawing.Point(186, 91)
		Me._lbl_10.Name = "_lbl_10"
		Me._lbl_10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_10.Size = New System.Drawing.Size(89, 41)
		Me._lbl_10.TabIndex = 187
		Me._lbl_10.Text = "Check Days back from Payment Date"
		Me.TabCreditMemos.BackColor = System.Drawing.SystemColors.Control
		Me.TabCreditMemos.Controls.Add(Me.grpCreditMemo)
		Me.TabCreditMemos.Location = New System.Drawing.Point(4, 23)
		Me.TabCreditMemos.Name = "TabCreditMemos"
		Me.TabCreditMemos.Padding = New System.Windows.Forms.Padding(3)
		Me.TabCreditMemos.Size = New System.Drawing.Size(749, 416)
		Me.TabCreditMemos.TabIndex = 1
		Me.TabCreditMemos.Text = "Customer Credit Memos"
		Me.grpCreditMemo.BackColor = System.Drawing.SystemColors.Control
		Me.grpCreditMemo.Controls.Add(Me.chkCMScanCMs)
		Me.grpCreditMemo.Controls.Add(Me.chkCMAutoLUAlpha)
		Me.grpCreditMemo.Controls.Add(Me.chkCMADontCreateIfErr)
		Me.grpCreditMemo.Controls.Add(Me.Label8)
		Me.grpCreditMemo.Controls.Add(Me.dtpScanCM)
		Me.grpCreditMemo.Controls.Add(Me.chkCMUseUtemOnlyOn1st)
		Me.grpCreditMemo.Controls.Add(Me.Label6)
		Me.grpCreditMemo.Controls.Add(Me.cboItemsForCreditMemo)
		Me.grpCreditMemo.Controls.Add(Me.chkCMMultiDoSameItems)
		Me.grpCreditMemo.Controls.Add(Me.chkCMDoScanCMsAtClose)
		Me.grpCreditMemo.Controls.Add(Me.cmdCMScanInvoices)
		Me.grpCreditMemo.Controls.Add(Me.chkCMMultiDoNewFirstThenOldest)
		Me.grpCreditMemo.Controls.Add(Me.optCMApplyDont)
		Me.grpCreditMemo.Controls.Add(Me.grpCMApplyTo)
		Me.grpCreditMemo.Controls.Add(Me.txtCMDaysBack)
		Me.grpCreditMemo.Controls.Add(Me.Label7)
		Me.grpCreditMemo.Controls.Add(Me.chkCMDontUse1StSPLAccnt)
		Me.grpCreditMemo.Controls.Add(Me.ComboBox1)
		Me.grpCreditMemo.Controls.Add(Me.chkCMDontDoCredits)
		Me.grpCreditMemo.Controls.Add(Me.chkCMDontCMApply)
		Me.grpCreditMemo.Controls.Add(Me.chkCMDoPartialPayments)
		Me.grpCreditMemo.Controls.Add(Me.chkCMMultiDoMatchingAmtsFirst)
		Me.grpCreditMemo.Controls.Add(Me.chkCMMulti)
		Me.grpCreditMemo.Controls.Add(Me.optCMApplyByAmt)
		Me.grpCreditMemo.Controls.Add(Me._chkCMInvRefNoInMemo_0)
		Me.grpCreditMemo.Controls.Add(Me._chkCMInvRefNoInMemo_1)
		Me.grpCreditMemo.Controls.Add(Me.optCMApplyByTrans)
		Me.grpCreditMemo.Controls.Add(Me.optCMApplyAuto)
		Me.grpCreditMemo.Controls.Add(Me.optCMApplyAutoBySPL)
		Me.grpCreditMemo.Controls.Add(Me.Label5)
		Me.grpCreditMemo.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.grpCreditMemo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.grpCreditMemo.Location = New System.Drawing.Point(8, 6)
		Me.grpCreditMemo.Name = "grpCreditMemo"
		Me.grpCreditMemo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.grpCreditMemo.Size = New System.Drawing.Size(738, 397)
		Me.grpCreditMemo.TabIndex = 257
		Me.grpCreditMemo.TabStop = False
		Me.grpCreditMemo.Text = "Credit Memo Apply"
		Me.Label8.AutoSize = True
		Me.Label8.BackColor = System.Drawing.SystemColors.Control
		Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label8.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Location = New System.Drawing.Point(257, 279)
		Me.Label8.Name = "Label8"
		Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label8.Size = New System.Drawing.Size(29, 14)
		Me.Label8.TabIndex = 347
		Me.Label8.Text = "from"
		Me.dtpScanCM.CustomFormat = "MM/dd/yyyy HH:mm:ss"
		Me.dtpScanCM.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.dtpScanCM.Location = New System.Drawing.Point(286, 279)
		Me.dtpScanCM.Name = "dtpScanCM"
		Me.dtpScanCM.Size = New System.Drawing.Size(135, 20)
		Me.dtpScanCM.TabIndex = 275
		Me.dtpScanCM.Tag = "dtpScanCM"
		Me.dtpScanCM.Value = New Date(2011, 1, 1, 0, 0, 0, 0)
		Me.chkCMUseUtemOnlyOn1st.AutoSize = True
		Me.chkCMUseUtemOnlyOn1st.BackColor = System.Drawing.SystemColors.Control
		Me.chkCMUseUtemOnlyOn1st.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkCMUseUtemOnlyOn1st.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkCMUseUtemOnlyOn1st.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkCMUseUtemOnlyOn1st.Location = New System.Drawing.Point(6, 270)
		Me.chkCMUseUtemOnlyOn1st.Name = "chkCMUseUtemOnlyOn1st"
		Me.chkCMUseUtemOnlyOn1st.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkCMUseUtemOnlyOn1st.Size = New System.Drawing.Size(144, 18)
		Me.chkCMUseUtemOnlyOn1st.TabIndex = 346
		Me.chkCMUseUtemOnlyOn1st.Tag = "chkCMUseUtemOnlyOn1st"
		Me.chkCMUseUtemOnlyOn1st.Text = "Don't Use 1St SPL Accnt"
		Me.chkCMUseUtemOnlyOn1st.UseVisualStyleBackColor = False
		Me.Label6.AutoSize = True
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(7, 305)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(137, 14)
		Me.Label6.TabIndex = 345
		Me.Label6.Text = "Item to be used for Credits "
		Me.cboItemsForCreditMemo.BackColor = System.Drawing.SystemColors.Window
		Me.cboItemsForCreditMemo.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboItemsForCreditMemo.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboItemsForCreditMemo.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboItemsForCreditMemo.Location = New System.Drawing.Point(5, 325)
		Me.cboItemsForCreditMemo.Name = "cboItemsForCreditMemo"
		Me.cboItemsForCreditMemo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboItemsForCreditMemo.Size = New System.Drawing.Size(265, 22)
		Me.cboItemsForCreditMemo.TabIndex = 344
		Me.cboItemsForCreditMemo.Tag = "cboItemsForCreditMemo"
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label7.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Location = New System.Drawing.Point(143, 72)
		Me.Label7.Name = "Label7"
		Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label7.Size = New System.Drawing.Size(89, 41)
		Me.Label7.TabIndex = 269
		Me.Label7.Text = "Check Days back from Payment Date"
		Me.chkCMDontUse1StSPLAccnt.BackColor = System.Drawing.SystemColors.Control
		Me.chkCMDontUse1StSPLAccnt.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkCMDontUse1StSPLAccnt.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkCMDontUse1StSPLAccnt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkCMDontUse1StSPLAccnt.Location = New System.Drawing.Point(136, 128)
		Me.chkCMDontUse1StSPLAccnt.Name = "chkCMDontUse1StSPLAccnt"
		Me.chkCMDontUse1StSPLAccnt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkCMDontUse1StSPLAccnt.Size = New System.Drawing.Size(145, 25)
		Me.chkCMDontUse1StSPLAccnt.TabIndex = 267
		Me.chkCMDontUse1StSPLAccnt.Tag = "chkCMDontUse1StSPLAccnt"
		Me.chkCMDontUse1StSPLAccnt.Text = "Don't Use 1St SPL Accnt"
		Me.chkCMDontUse1StSPLAccnt.UseVisualStyleBackColor = False
		Me.ComboBox1.BackColor = System.Drawing.SystemColors.Window
		Me.ComboBox1.Cursor = System.Windows.Forms.Cursors.Default
		Me.ComboBox1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ComboBox1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ComboBox1.Location = New System.Drawing.Point(3, 249)
		Me.ComboBox1.Name = "ComboBox1"
		Me.ComboBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ComboBox1.Size = New System.Drawing.Size(265, 22)
		Me.ComboBox1.TabIndex = 228
		Me.ComboBox1.Tag = ""
		Me.optCMApplyAutoBySPL.AutoSize = True
		Me.optCMApplyAutoBySPL.BackColor = System.Drawing.SystemColors.Control
		Me.optCMApplyAutoBySPL.Cursor = System.Windows.Forms.Cursors.Default
		Me.optCMApplyAutoBySPL.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optCMApplyAutoBySPL.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optCMApplyAutoBySPL.Location = New System.Drawing.Point(95, 32)
		Me.optCMApplyAutoBySPL.Name = "optCMApplyAutoBySPL"
		Me.optCMApplyAutoBySPL.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optCMApplyAutoBySPL.Size = New System.Drawing.Size(86, 18)
		Me.optCMApplyAutoBySPL.TabIndex = 72
		Me.optCMApplyAutoBySPL.Tag = "optCMApplyAutoBySPL"
		Me.optCMApplyAutoBySPL.Text = "Auto By SPL"
		Me.optCMApplyAutoBySPL.UseVisualStyleBackColor = False
		Me.Label5.AutoSize = True
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(3, 233)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(123, 14)
		Me.Label5.TabIndex = 229
		Me.Label5.Text = "AR Accnt for AutoApply"
		Me.TabBillPayments.BackColor = System.Drawing.SystemColors.Control
		Me.TabBillPayments.Controls.Add(Me.fraBillPmt)
		Me.TabBillPayments.Location = New System.Drawing.Point(4, 23)
		Me.TabBillPayments.Name = "TabBillPayments"
		Me.TabBillPayments.Padding = New System.Windows.Forms.Padding(3)
		Me.TabBillPayments.Size = New System.Drawing.Size(749, 416)
		Me.TabBillPayments.TabIndex = 2
		Me.TabBillPayments.Text = "Vendor Bill Payments"
		Me.fraBillPmt.BackColor = System.Drawing.SystemColors.Control
		Me.fraBillPmt.Controls.Add(Me.chkDoPartialPayments)
		Me.fraBillPmt.Controls.Add(Me.optBPApplyByTrans)
		Me.fraBillPmt.Controls.Add(Me.optBPAutoApplyByAmt)
		Me.fraBillPmt.Controls.Add(Me._chkBillRefNoInMemo_0)
		Me.fraBillPmt.Controls.Add(Me._chkBillRefNoInMemo_1)
		Me.fraBillPmt.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraBillPmt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraBillPmt.Location = New System.Drawing.Point(6, 6)
		Me.fraBillPmt.Name = "fraBillPmt"
		Me.fraBillPmt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraBillPmt.Size = New System.Drawing.Size(737, 404)
		Me.fraBillPmt.TabIndex = 200
		Me.fraBillPmt.TabStop = False
		Me.fraBillPmt.Text = "Bill Payments"
		Me._SSTab1_TabPage4.BackColor = System.Drawing.SystemColors.Control
		Me._SSTab1_TabPage4.Controls.Add(Me._fraBase_4)
		Me._SSTab1_TabPage4.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage4.Name = "_SSTab1_TabPage4"
		Me._SSTab1_TabPage4.Size = New System.Drawing.Size(784, 549)
		Me._SSTab1_TabPage4.TabIndex = 4
		Me._SSTab1_TabPage4.Text = "Tab QuickBooks Online"
		Me._fraBase_4.BackColor = System.Drawing.SystemColors.Control
		Me._fraBase_4.Controls.Add(Me.grpQBOE)
		Me._fraBase_4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraBase_4.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraBase_4.Location = New System.Drawing.Point(3, 3)
		Me._fraBase_4.Name = "_fraBase_4"
		Me._fraBase_4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraBase_4.Size = New System.Drawing.Size(737, 417)
		Me._fraBase_4.TabIndex = 258
		Me._fraBase_4.TabStop = False
		Me._fraBase_4.Visible = False
		Me.grpQBOE.Controls.Add(Me.lstOptQBOE)
		Me.grpQBOE.Location = New System.Drawing.Point(17, 20)
		Me.grpQBOE.Name = "grpQBOE"
		Me.grpQBOE.Size = New System.Drawing.Size(380, 93)
		Me.grpQBOE.TabIndex = 0
		Me.grpQBOE.TabStop = False
		Me.grpQBOE.Text = "QuickBooks Online Settings"
		Me.lstOptQBOE.CheckOnClick = True
		Me.lstOptQBOE.FormattingEnabled = True
		Me.lstOptQBOE.Items.AddRange(New Object(){"Do NOT use Discount line for negative price/amount", "Do NOT use Sales Tax line for AUTOSTAX"})
		Me.lstOptQBOE.Location = New System.Drawing.Point(13, 19)
		Me.lstOptQBOE.Name = "lstOptQBOE"
		Me.lstOptQBOE.Size = New System.Drawing.Size(348, 49)
		Me.lstOptQBOE.TabIndex = 0
		Me.lstOptQBOE.Tag = "lstOptQBOE"
		Me._SSTab1_TabPage5.BackColor = System.Drawing.SystemColors.Control
		Me._SSTab1_TabPage5.Controls.Add(Me._fraBase_5)
		Me._SSTab1_TabPage5.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage5.Name = "_SSTab1_TabPage5"
		Me._SSTab1_TabPage5.Size = New System.Drawing.Size(784, 549)
		Me._SSTab1_TabPage5.TabIndex = 5
		Me._SSTab1_TabPage5.Text = "Unattended Mode"
		Me._fraBase_5.BackColor = System.Drawing.SystemColors.Control
		Me._fraBase_5.Controls.Add(Me.fraUnattended)
		Me._fraBase_5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraBase_5.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraBase_5.Location = New System.Drawing.Point(3, 3)
		Me._fraBase_5.Name = "_fraBase_5"
		Me._fraBase_5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraBase_5.Size = New System.Drawing.Size(737, 417)
		Me._fraBase_5.TabIndex = 7
		Me._fraBase_5.TabStop = False
		Me._SSTab1_TabPage6.BackColor = System.Drawing.SystemColors.Control
		Me._SSTab1_TabPage6.Controls.Add(Me._fraBase_7)
		Me._SSTab1_TabPage6.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage6.Name = "_SSTab1_TabPage6"
		Me._SSTab1_TabPage6.Size = New System.Drawing.Size(784, 549)
		Me._SSTab1_TabPage6.TabIndex = 6
		Me._SSTab1_TabPage6.Text = "Control"
		Me._fraBase_7.BackColor = System.Drawing.SystemColors.Control
		Me._fraBase_7.Controls.Add(Me.chkCommandLineNoMessages)
		Me._fraBase_7.Controls.Add(Me.chkQBOpenDont)
		Me._fraBase_7.Controls.Add(Me.chkClipboardDisabled)
		Me._fraBase_7.Controls.Add(Me.chkReverseDates)
		Me._fraBase_7.Controls.Add(Me.chkDontFixDates)
		Me._fraBase_7.Controls.Add(Me.fraInputFileDisposition)
		Me._fraBase_7.Controls.Add(Me.chkLogChanges)
		Me._fraBase_7.Controls.Add(Me.chkLogTransactions)
		Me._fraBase_7.Controls.Add(Me.fraFolderMonitoring)
		Me._fraBase_7.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraBase_7.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraBase_7.Location = New System.Drawing.Point(3, 3)
		Me._fraBase_7.Name = "_fraBase_7"
		Me._fraBase_7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraBase_7.Size = New System.Drawing.Size(779, 473)
		Me._fraBase_7.TabIndex = 17
		Me._fraBase_7.TabStop = False
		Me.chkDontFixDates.AutoSize = True
		Me.chkDontFixDates.BackColor = System.Drawing.SystemColors.Control
		Me.chkDontFixDates.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDontFixDates.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDontFixDates.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkDontFixDates.Location = New System.Drawing.Point(16, 64)
		Me.chkDontFixDates.Name = "chkDontFixDates"
		Me.chkDontFixDates.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkDontFixDates.Size = New System.Drawing.Size(130, 18)
		Me.chkDontFixDates.TabIndex = 252
		Me.chkDontFixDates.Tag = "chkDontFixDates"
		Me.chkDontFixDates.Text = "Do not try to fix dates"
		Me.chkDontFixDates.UseVisualStyleBackColor = False
		Me.fraInputFileDisposition.BackColor = System.Drawing.SystemColors.Control
		Me.fraInputFileDisposition.Controls.Add(Me.optDispRenameDTAndMove)
		Me.fraInputFileDisposition.Controls.Add(Me.optDispRenameFileWithPrefix)
		Me.fraInputFileDisposition.Controls.Add(Me.txtDispRenameFileWithPrefix)
		Me.fraInputFileDisposition.Controls.Add(Me.optDispRenameFileWithPrefixDT)
		Me.fraInputFileDisposition.Controls.Add(Me.optDispRenameFileDont)
		Me.fraInputFileDisposition.Controls.Add(Me.optDispRenameFile)
		Me.fraInputFileDisposition.Controls.Add(Me.optDispDeleteFile)
		Me.fraInputFileDisposition.Controls.Add(Me.optDispMoveFile)
		Me.fraInputFileDisposition.Controls.Add(Me.txtDispMoveToFolder)
		Me.fraInputFileDisposition.Controls.Add(Me.optDispRenameFileDone)
		Me.fraInputFileDisposition.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraInputFileDisposition.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraInputFileDisposition.Location = New System.Drawing.Point(320, 288)
		Me.fraInputFileDisposition.Name = "fraInputFileDisposition"
		Me.fraInputFileDisposition.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraInputFileDisposition.Size = New System.Drawing.Size(422, 141)
		Me.fraInputFileDisposition.TabIndex = 239
		Me.fraInputFileDisposition.TabStop = False
		Me.fraInputFileDisposition.Text = "Import File Disposition"
		Me.optDispRenameFileWithPrefix.AutoSize = True
		Me.optDispRenameFileWithPrefix.BackColor = System.Drawing.SystemColors.Control
		Me.optDispRenameFileWithPrefix.Cursor = System.Windows.Forms.Cursors.Default
		Me.optDispRenameFileWithPrefix.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDispRenameFileWithPrefix.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDispRenameFileWithPrefix.Location = New System.Drawing.Point(200, 16)
		Me.optDispRenameFileWithPrefix.Name = "optDispRenameFileWithPrefix"
		Me.optDispRenameFileWithPrefix.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optDispRenameFileWithPrefix.Size = New System.Drawing.Size(138, 18)
		Me.optDispRenameFileWithPrefix.TabIndex = 248
		Me.optDispRenameFileWithPrefix.TabStop = True
		Me.optDispRenameFileWithPrefix.Tag = "optDispRenameFileWithPrefix"
		Me.optDispRenameFileWithPrefix.Text = "Rename File With Prefix"
		Me.optDispRenameFileWithPrefix.UseVisualStyleBackColor = False
		Me.txtDispRenameFileWithPrefix.AcceptsReturn = True
		Me.txtDispRenameFileWithPrefix.BackColor = System.Drawing.SystemColors.Window
		Me.txtDispRenameFileWithPrefix.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDispRenameFileWithPrefix.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDispRenameFileWithPrefix.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDispRenameFileWithPrefix.Location = New System.Drawing.Point(344, 14)
		Me.txtDispRenameFileWithPrefix.MaxLength = 0
		Me.txtDispRenameFileWithPrefix.Name = "txtDispRenameFileWithPrefix"
		Me.txtDispRenameFileWithPrefix.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDispRenameFileWithPrefix.Size = New System.Drawing.Size(49, 20)
		Me.txtDispRenameFileWithPrefix.TabIndex = 247
		Me.txtDispRenameFileWithPrefix.Tag = "txtDispRenameFileWithPrefix"
		Me.txtDispRenameFileWithPrefix.Text = "~"
		Me.optDispRenameFileWithPrefixDT.AutoSize = True
		Me.optDispRenameFileWithPrefixDT.BackColor = System.Drawing.SystemColors.Control
		Me.optDispRenameFileWithPrefixDT.Cursor = System.Windows.Forms.Cursors.Default
		Me.optDispRenameFileWithPrefixDT.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDispRenameFileWithPrefixDT.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDispRenameFileWithPrefixDT.Location = New System.Drawing.Point(200, 32)
		Me.optDispRenameFileWithPrefixDT.Name = "optDispRenameFileWithPrefixDT"
		Me.optDispRenameFileWithPrefixDT.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optDispRenameFileWithPrefixDT.Size = New System.Drawing.Size(141, 32)
		Me.optDispRenameFileWithPrefixDT.TabIndex = 246
		Me.optDispRenameFileWithPrefixDT.TabStop = True
		Me.optDispRenameFileWithPrefixDT.Tag = "optDispRenameFileWithPrefixDT"
		Me.optDispRenameFileWithPrefixDT.Text = "Rename File With Prefix " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "and date_time"
		Me.optDispRenameFileWithPrefixDT.UseVisualStyleBackColor = False
		Me.optDispDeleteFile.AutoSize = True
		Me.optDispDeleteFile.BackColor = System.Drawing.SystemColors.Control
		Me.optDispDeleteFile.Cursor = System.Windows.Forms.Cursors.Default
		Me.optDispDeleteFile.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDispDeleteFile.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDispDeleteFile.Location = New System.Drawing.Point(8, 64)
		Me.optDispDeleteFile.Name = "optDispDeleteFile"
		Me.optDispDeleteFile.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optDispDeleteFile.Size = New System.Drawing.Size(74, 18)
		Me.optDispDeleteFile.TabIndex = 243
		Me.optDispDeleteFile.TabStop = True
		Me.optDispDeleteFile.Tag = "optDispDeleteFile"
		Me.optDispDeleteFile.Text = "Delete File"
		Me.optDispDeleteFile.UseVisualStyleBackColor = False
		Me.optDispMoveFile.AutoSize = True
		Me.optDispMoveFile.BackColor = System.Drawing.SystemColors.Control
		Me.optDispMoveFile.Cursor = System.Windows.Forms.Cursors.Default
		Me.optDispMoveFile.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDispMoveFile.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDispMoveFile.Location = New System.Drawing.Point(9, 115)
		Me.optDispMoveFile.Name = "optDispMoveFile"
		Me.optDispMoveFile.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optDispMoveFile.Size = New System.Drawing.Size(82, 18)
		Me.optDispMoveFile.TabIndex = 242
		Me.optDispMoveFile.TabStop = True
		Me.optDispMoveFile.Tag = "optDispMoveFile"
		Me.optDispMoveFile.Text = "Move File to"
		Me.optDispMoveFile.UseVisualStyleBackColor = False
		Me.txtDispMoveToFolder.AcceptsReturn = True
		Me.txtDispMoveToFolder.BackColor = System.Drawing.SystemColors.Window
		Me.txtDispMoveToFolder.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDispMoveToFolder.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDispMoveToFolder.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDispMoveToFolder.Location = New System.Drawing.Point(121, 115)
		Me.txtDispMoveToFolder.MaxLength = 0
		Me.txtDispMoveToFolder.Name = "txtDispMoveToFolder"
		Me.txtDispMoveToFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDispMoveToFolder.Size = New System.Drawing.Size(273, 20)
		Me.txtDispMoveToFolder.TabIndex = 241
		Me.txtDispMoveToFolder.Tag = "txtDispMoveToFolder"
		Me.optDispRenameFileDone.AutoSize = True
		Me.optDispRenameFileDone.BackColor = System.Drawing.SystemColors.Control
		Me.optDispRenameFileDone.Cursor = System.Windows.Forms.Cursors.Default
		Me.optDispRenameFileDone.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDispRenameFileDone.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDispRenameFileDone.Location = New System.Drawing.Point(8, 48)
		Me.optDispRenameFileDone.Name = "optDispRenameFileDone"
		Me.optDispRenameFileDone.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optDispRenameFileDone.Size = New System.Drawing.Size(157, 18)
		Me.optDispRenameFileDone.TabIndex = 240
		Me.optDispRenameFileDone.TabStop = True
		Me.optDispRenameFileDone.Tag = "optDispRenameFileDone"
		Me.optDispRenameFileDone.Text = "Rename to extension DONE"
		Me.optDispRenameFileDone.UseVisualStyleBackColor = False
		Me.fraFolderMonitoring.BackColor = System.Drawing.SystemColors.Control
		Me.fraFolderMonitoring.Controls.Add(Me.grpRemoteFolders)
		Me.fraFolderMonitoring.Controls.Add(Me.chkFoldersAreRemote)
		Me.fraFolderMonitoring.Controls.Add(Me._Frame3_2)
		Me.fraFolderMonitoring.Controls.Add(Me.txtFolderMonitoringSecs)
		Me.fraFolderMonitoring.Controls.Add(Me.chkFolderMonitoringActive)
		Me.fraFolderMonitoring.Controls.Add(Me._lbl_9)
		Me.fraFolderMonitoring.Controls.Add(Me._lbl_8)
		Me.fraFolderMonitoring.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraFolderMonitoring.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraFolderMonitoring.Location = New System.Drawing.Point(175, 17)
		Me.fraFolderMonitoring.Name = "fraFolderMonitoring"
		Me.fraFolderMonitoring.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraFolderMonitoring.Size = New System.Drawing.Size(567, 259)
		Me.fraFolderMonitoring.TabIndex = 206
		Me.fraFolderMonitoring.TabStop = False
		Me.fraFolderMonitoring.Text = "Folder Monitoring - Gold Edition or Better"
		Me._Frame3_2.BackColor = System.Drawing.SystemColors.Control
		Me._Frame3_2.Controls.Add(Me.optStopOnInfoMonitoring)
		Me._Frame3_2.Controls.Add(Me.optStopOnNoneMonitoring)
		Me._Frame3_2.Controls.Add(Me.optStopOnAlMonitoring)
		Me._Frame3_2.Controls.Add(Me.optStopOnWarningMonitoring)
		Me._Frame3_2.Controls.Add(Me.optStopOnErrorMonitoring)
		Me._Frame3_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Frame3_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Frame3_2.Location = New System.Drawing.Point(16, 88)
		Me._Frame3_2.Name = "_Frame3_2"
		Me._Frame3_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Frame3_2.Size = New System.Drawing.Size(121, 113)
		Me._Frame3_2.TabIndex = 210
		Me._Frame3_2.TabStop = False
		Me._Frame3_2.Text = "Stop On Error Level"
		Me.optStopOnInfoMonitoring.AutoSize = True
		Me.optStopOnInfoMonitoring.BackColor = System.Drawing.SystemColors.Control
		Me.optStopOnInfoMonitoring.Cursor = System.Windows.Forms.Cursors.Default
		Me.optStopOnInfoMonitoring.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optStopOnInfoMonitoring.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optStopOnInfoMonitoring.Location = New System.Drawing.Point(8, 64)
		Me.optStopOnInfoMonitoring.Name = "optStopOnInfoMonitoring"
		Me.optStopOnInfoMonitoring.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optStopOnInfoMonitoring.Size = New System.Drawing.Size(43, 18)
		Me.optStopOnInfoMonitoring.TabIndex = 215
		Me.optStopOnInfoMonitoring.TabStop = True
		Me.optStopOnInfoMonitoring.Tag = "optStopOnInfoMonitoring"
		Me.optStopOnInfoMonitoring.Text = "Info"
		Me.optStopOnInfoMonitoring.UseVisualStyleBackColor = False
		Me.optStopOnNoneMonitoring.AutoSize = True
		Me.optStopOnNoneMonitoring.BackColor = System.Drawing.SystemColors.Control
		Me.optStopOnNoneMonitoring.Checked = True
		Me.optStopOnNoneMonitoring.Cursor = System.Windows.Forms.Cursors.Default
		Me.optStopOnNoneMonitoring.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optStopOnNoneMonitoring.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optStopOnNoneMonitoring.Location = New System.Drawing.Point(8, 80)
		Me.optStopOnNoneMonitoring.Name = "optStopOnNoneMonitoring"
		Me.optStopOnNoneMonitoring.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optStopOnNoneMonitoring.Size = New System.Drawing.Size(50, 18)
		Me.optStopOnNoneMonitoring.TabIndex = 214
		Me.optStopOnNoneMonitoring.TabStop = True
		Me.optStopOnNoneMonitoring.Tag = "optStopOnNoneMonitoring"
		Me.optStopOnNoneMonitoring.Text = "None"
		Me.optStopOnNoneMonitoring.UseVisualStyleBackColor = False
		Me.optStopOnAlMonitoring.AutoSize = True
		Me.optStopOnAlMonitoring.BackColor = System.Drawing.SystemColors.Control
		Me.optStopOnAlMonitoring.Cursor = System.Windows.Forms.Cursors.Default
		Me.optStopOnAlMonitoring.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optStopOnAlMonitoring.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optStopOnAlMonitoring.Location = New System.Drawing.Point(8, 16)
		Me.optStopOnAlMonitoring.Name = "optStopOnAlMonitoring"
		Me.optStopOnAlMonitoring.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optStopOnAlMonitoring.Size = New System.Drawing.Size(37, 18)
		Me.optStopOnAlMonitoring.TabIndex = 213
		Me.optStopOnAlMonitoring.TabStop = True
		Me.optStopOnAlMonitoring.Tag = "optStopOnAlMonitoringl"
		Me.optStopOnAlMonitoring.Text = "All"
		Me.optStopOnAlMonitoring.UseVisualStyleBackColor = False
		Me.optStopOnWarningMonitoring.AutoSize = True
		Me.optStopOnWarningMonitoring.BackColor = System.Drawing.SystemColors.Control
		Me.optStopOnWarningMonitoring.Cursor = System.Windows.Forms.Cursors.Default
		Me.optStopOnWarningMonitoring.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optStopOnWarningMonitoring.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optStopOnWarningMonitoring.Location = New System.Drawing.Point(8, 48)
		Me.optStopOnWarningMonitoring.Name = "optStopOnWarningMonitoring"
		Me.optStopOnWarningMonitoring.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optStopOnWarningMonitoring.Size = New System.Drawing.Size(108, 18)
		Me.optStopOnWarningMonitoring.TabIndex = 212
		Me.optStopOnWarningMonitoring.TabStop = True
		Me.optStopOnWarningMonitoring.Tag = "optStopOnWarningMonitoring"
		Me.optStopOnWarningMonitoring.Text = "Warning + Higher"
		Me.optStopOnWarningMonitoring.UseVisualStyleBackColor = False
		Me.optStopOnErrorMonitoring.AutoSize = True
		Me.optStopOnErrorMonitoring.BackColor = System.Drawing.SystemColors.Control
		Me.optStopOnErrorMonitoring.Cursor = System.Windows.Forms.Cursors.Default
		Me.optStopOnErrorMonitoring.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optStopOnErrorMonitoring.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optStopOnErrorMonitoring.Location = New System.Drawing.Point(8, 32)
		Me.optStopOnErrorMonitoring.Name = "optStopOnErrorMonitoring"
		Me.optStopOnErrorMonitoring.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optStopOnErrorMonitoring.Size = New System.Drawing.Size(72, 18)
		Me.optStopOnErrorMonitoring.TabIndex = 211
		Me.optStopOnErrorMonitoring.TabStop = True
		Me.optStopOnErrorMonitoring.Tag = "optStopOnErrorMonitoring"
		Me.optStopOnErrorMonitoring.Text = "Error only"
		Me.optStopOnErrorMonitoring.UseVisualStyleBackColor = False
		Me._lbl_9.AutoSize = True
		Me._lbl_9.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_9.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_9.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_9.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lbl_9.Location = New System.Drawing.Point(24, 72)
		Me._lbl_9.Name = "_lbl_9"
		Me._lbl_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_9.Size = New System.Drawing.Size(206, 14)
		Me._lbl_9.TabIndex = 216
		Me._lbl_9.Text = "Use this Error Stop level when Monitoring"
		Me._SSTab1_TabPage7.BackColor = System.Drawing.SystemColors.Control
		Me._SSTab1_TabPage7.Controls.Add(Me._fraBase_8)
		Me._SSTab1_TabPage7.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage7.Name = "_SSTab1_TabPage7"
		Me._SSTab1_TabPage7.Size = New System.Drawing.Size(784, 549)
		Me._SSTab1_TabPage7.TabIndex = 7
		Me._SSTab1_TabPage7.Text = "Internal"
		Me._fraBase_8.BackColor = System.Drawing.SystemColors.Control
		Me._fraBase_8.Controls.Add(Me.chkNormalMode)
		Me._fraBase_8.Controls.Add(Me.fraMappingRows)
		Me._fraBase_8.Controls.Add(Me.cmdJumpToOverrides)
		Me._fraBase_8.Controls.Add(Me.chkSystemService)
		Me._fraBase_8.Controls.Add(Me.cmdJumpToReplacements)
		Me._fraBase_8.Controls.Add(Me.cboProfiles)
		Me._fraBase_8.Controls.Add(Me.cmdProfileDelete)
		Me._fraBase_8.Controls.Add(Me.filProfiles)
		Me._fraBase_8.Controls.Add(Me.cmdProfileAdd)
		Me._fraBase_8.Controls.Add(Me.chkCMLikeRP)
		Me._fraBase_8.Controls.Add(Me.chkWriteErrsToLog)
		Me._fraBase_8.Controls.Add(Me.chkUseOldTaxModule)
		Me._fraBase_8.Controls.Add(Me.chkCombineDataExts)
		Me._fraBase_8.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraBase_8.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraBase_8.Location = New System.Drawing.Point(3, 3)
		Me._fraBase_8.Name = "_fraBase_8"
		Me._fraBase_8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraBase_8.Size = New System.Drawing.Size(782, 462)
		Me._fraBase_8.TabIndex = 18
		Me._fraBase_8.TabStop = False
		Me.chkNormalMode.AutoSize = True
		Me.chkNormalMode.Checked = True
		Me.chkNormalMode.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkNormalMode.Location = New System.Drawing.Point(469, 102)
		Me.chkNormalMode.Name = "chkNormalMode"
		Me.chkNormalMode.Size = New System.Drawing.Size(88, 18)
		Me.chkNormalMode.TabIndex = 543
		Me.chkNormalMode.Tag = "chkNormalMode"
		Me.chkNormalMode.Text = "Normal Mode"
		Me.chkNormalMode.UseVisualStyleBackColor = True
		Me.fraMappingRows.BackColor = System.Drawing.SystemColors.Control
		Me.fraMappingRows.Controls.Add(Me.txtRowStart)
		Me.fraMappingRows.Controls.Add(Me.txtMaxBlankRows)
		Me.fraMappingRows.Controls.Add(Me.txtRowHeader)
		Me.fraMappingRows.Controls.Add(Me._lbl_13)
		Me.fraMappingRows.Controls.Add(Me._lbl_12)
		Me.fraMappingRows.Controls.Add(Me.Label9)
		Me.fraMappingRows.Cursor = System.Windows.Forms.Cursors.Default
		Me.fraMappingRows.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraMappingRows.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraMappingRows.Location = New System.Drawing.Point(344, 314)
		Me.fraMappingRows.Name = "fraMappingRows"
		Me.fraMappingRows.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraMappingRows.Size = New System.Drawing.Size(273, 73)
		Me.fraMappingRows.TabIndex = 541
		Me.txtMaxBlankRows.AcceptsReturn = True
		Me.txtMaxBlankRows.BackColor = System.Drawing.SystemColors.Window
		Me.txtMaxBlankRows.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtMaxBlankRows.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtMaxBlankRows.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtMaxBlankRows.Location = New System.Drawing.Point(248, 16)
		Me.txtMaxBlankRows.MaxLength = 0
		Me.txtMaxBlankRows.Name = "txtMaxBlankRows"
		Me.txtMaxBlankRows.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtMaxBlankRows.Size = New System.Drawing.Size(19, 20)
		Me.txtMaxBlankRows.TabIndex = 542
		Me.txtMaxBlankRows.Tag = "txtMaxBlankRows"
		Me.txtMaxBlankRows.Text = "5"
		Me._lbl_12.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_12.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_12.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_12.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lbl_12.Location = New System.Drawing.Point(8, 35)
		Me._lbl_12.Name = "_lbl_12"
		Me._lbl_12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lbl_12.Size = New System.Drawing.Size(60, 35)
		Me._lbl_12.TabIndex = 545
		Me._lbl_12.Text = "Data Row Start"
		Me.Label9.BackColor = System.Drawing.SystemColors.Control
		Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label9.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label9.Location = New System.Drawing.Point(3, 11)
		Me.Label9.Name = "Label9"
		Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label9.Size = New System.Drawing.Size(86, 17)
		Me.Label9.TabIndex = 544
		Me.Label9.Text = "Header Row"
		Me.cmdJumpToOverrides.BackColor = System.Drawing.SystemColors.Control
		Me.cmdJumpToOverrides.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdJumpToOverrides.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdJumpToOverrides.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdJumpToOverrides.Location = New System.Drawing.Point(6, 275)
		Me.cmdJumpToOverrides.Name = "cmdJumpToOverrides"
		Me.cmdJumpToOverrides.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdJumpToOverrides.Size = New System.Drawing.Size(638, 33)
		Me.cmdJumpToOverrides.TabIndex = 259
		Me.cmdJumpToOverrides.Text = "Overrides moved to Settings Page. Clear here to jump to it."
		Me.cmdJumpToOverrides.UseVisualStyleBackColor = False
		Me.cmdJumpToOverrides.Visible = False
		Me.chkSystemService.AutoSize = True
		Me.chkSystemService.Location = New System.Drawing.Point(252, 125)
		Me.chkSystemService.Name = "chkSystemService"
		Me.chkSystemService.Size = New System.Drawing.Size(116, 18)
		Me.chkSystemService.TabIndex = 274
		Me.chkSystemService.Text = "chkSystemService"
		Me.chkSystemService.UseVisualStyleBackColor = True
		Me.cmdJumpToReplacements.BackColor = System.Drawing.SystemColors.Control
		Me.cmdJumpToReplacements.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdJumpToReplacements.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdJumpToReplacements.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdJumpToReplacements.Location = New System.Drawing.Point(6, 234)
		Me.cmdJumpToReplacements.Name = "cmdJumpToReplacements"
		Me.cmdJumpToReplacements.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdJumpToReplacements.Size = New System.Drawing.Size(678, 35)
		Me.cmdJumpToReplacements.TabIndex = 256
		Me.cmdJumpToReplacements.Text = "Replacements moved to Settings Page. Clear here to jump to it."
		Me.cmdJumpToReplacements.UseVisualStyleBackColor = False
		Me.cmdJumpToReplacements.Visible = False
		Me.cboProfiles.BackColor = System.Drawing.SystemColors.Window
		Me.cboProfiles.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboProfiles.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboProfiles.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboProfiles.Location = New System.Drawing.Point(33, 77)
		Me.cboProfiles.Name = "cboProfiles"
		Me.cboProfiles.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboProfiles.Size = New System.Drawing.Size(257, 24)
		Me.cboProfiles.Sorted = True
		Me.cboProfiles.TabIndex = 273
		Me.chkWriteErrsToLog.AutoSize = True
		Me.chkWriteErrsToLog.BackColor = System.Drawing.SystemColors.Control
		Me.chkWriteErrsToLog.Checked = True
		Me.chkWriteErrsToLog.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkWriteErrsToLog.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkWriteErrsToLog.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkWriteErrsToLog.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkWriteErrsToLog.Location = New System.Drawing.Point(469, 61)
		Me.chkWriteErrsToLog.Name = "chkWriteErrsToLog"
		Me.chkWriteErrsToLog.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkWriteErrsToLog.Size = New System.Drawing.Size(119, 18)
		Me.chkWriteErrsToLog.TabIndex = 44
		Me.chkWriteErrsToLog.Tag = "chkWriteErrsToLog"
		Me.chkWriteErrsToLog.Text = "Write Errors To Log"
		Me.chkWriteErrsToLog.UseVisualStyleBackColor = False
		Me.chkWriteErrsToLog.Visible = False
		Me.chkCombineDataExts.BackColor = System.Drawing.SystemColors.Control
		Me.chkCombineDataExts.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkCombineDataExts.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkCombineDataExts.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkCombineDataExts.Location = New System.Drawing.Point(62, 365)
		Me.chkCombineDataExts.Name = "chkCombineDataExts"
		Me.chkCombineDataExts.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkCombineDataExts.Size = New System.Drawing.Size(145, 17)
		Me.chkCombineDataExts.TabIndex = 65
		Me.chkCombineDataExts.Tag = "chkCombineDataExts"
		Me.chkCombineDataExts.Text = "Combine Data Exts"
		Me.chkCombineDataExts.UseVisualStyleBackColor = False
		Me.chkCombineDataExts.Visible = False
		Me._SSTab1_TabPage8.AllowDrop = True
		Me._SSTab1_TabPage8.BackColor = System.Drawing.SystemColors.Control
		Me._SSTab1_TabPage8.Controls.Add(Me._fraBase_6)
		Me._SSTab1_TabPage8.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage8.Name = "_SSTab1_TabPage8"
		Me._SSTab1_TabPage8.Size = New System.Drawing.Size(784, 549)
		Me._SSTab1_TabPage8.TabIndex = 8
		Me._SSTab1_TabPage8.Text = "Column Headings "
		Me._fraBase_6.BackColor = System.Drawing.SystemColors.Control
		Me._fraBase_6.Controls.Add(Me.Frame13)
		Me._fraBase_6.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraBase_6.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraBase_6.Location = New System.Drawing.Point(3, 3)
		Me._fraBase_6.Name = "_fraBase_6"
		Me._fraBase_6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraBase_6.Size = New System.Drawing.Size(779, 473)
		Me._fraBase_6.TabIndex = 126
		Me._fraBase_6.TabStop = False
		Me._SSTab1_TabPage9.BackColor = System.Drawing.Color.Transparent
		Me._SSTab1_TabPage9.Controls.Add(Me._fraBase_9)
		Me._SSTab1_TabPage9.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage9.Name = "_SSTab1_TabPage9"
		Me._SSTab1_TabPage9.Size = New System.Drawing.Size(784, 549)
		Me._SSTab1_TabPage9.TabIndex = 9
		Me._SSTab1_TabPage9.Text = "Custom Fields"
		Me._SSTab1_TabPage9.UseVisualStyleBackColor = True
		Me._fraBase_9.BackColor = System.Drawing.SystemColors.Control
		Me._fraBase_9.Controls.Add(Me.fraCFDict)
		Me._fraBase_9.Controls.Add(Me.lblCF)
		Me._fraBase_9.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraBase_9.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraBase_9.Location = New System.Drawing.Point(3, 6)
		Me._fraBase_9.Name = "_fraBase_9"
		Me._fraBase_9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraBase_9.Size = New System.Drawing.Size(779, 462)
		Me._fraBase_9.TabIndex = 176
		Me._fraBase_9.TabStop = False
		Me._fraBase_9.Text = "Custom FIelds not supported on QBOE"
		Me.lblCF.BackColor = System.Drawing.SystemColors.Control
		Me.lblCF.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCF.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCF.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCF.Location = New System.Drawing.Point(8, 312)
		Me.lblCF.Name = "lblCF"
		Me.lblCF.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCF.Size = New System.Drawing.Size(689, 81)
		Me.lblCF.TabIndex = 180
		Me.lblCF.Text = resources.GetString("lblCF.Text")
		Me._SSTab1_TabPage10.BackColor = System.Drawing.SystemColors.Control
	End Sub
#End Region 
End Class
