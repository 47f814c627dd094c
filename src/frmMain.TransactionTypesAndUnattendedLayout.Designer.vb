Partial Class frmMain
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart4()
        Me.chkDoShipMethod.Size = New System.Drawing.Size(85, 18)
		Me.chkDoShipMethod.TabIndex = 104
        Me.chkDoShipMethod.Tag = "chkDoShipMethod"
        Me.chkDoShipMethod.Text = "Ship Method"
        Me.chkDoShipMethod.UseVisualStyleBackColor = False
		Me.chkDoOtherNames.AutoSize = True
		Me.chkDoOtherNames.BackColor = System.Drawing.SystemColors.Control
		Me.chkDoOtherNames.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDoOtherNames.Enabled = False
		Me.chkDoOtherNames.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDoOtherNames.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoOtherNames.Location = New System.Drawing.Point(8, 120)
        Me.chkDoOtherNames.Name = "chkDoOtherNames"
        Me.chkDoOtherNames.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoOtherNames.Size = New System.Drawing.Size(89, 18)
        Me.chkDoOtherNames.TabIndex = 103
        Me.chkDoOtherNames.Tag = "chkDoOtherNames"
        Me.chkDoOtherNames.Text = "Other Names"
        Me.chkDoOtherNames.UseVisualStyleBackColor = False
		Me.chkDoEmployees.AutoSize = True
		Me.chkDoEmployees.BackColor = System.Drawing.SystemColors.Control
		Me.chkDoEmployees.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDoEmployees.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDoEmployees.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoEmployees.Location = New System.Drawing.Point(8, 104)
        Me.chkDoEmployees.Name = "chkDoEmployees"
        Me.chkDoEmployees.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoEmployees.Size = New System.Drawing.Size(78, 18)
        Me.chkDoEmployees.TabIndex = 102
        Me.chkDoEmployees.Tag = "chkDoEmployees"
        Me.chkDoEmployees.Text = "Employees"
        Me.chkDoEmployees.UseVisualStyleBackColor = False
		Me.chkDoVends.AutoSize = True
		Me.chkDoVends.BackColor = System.Drawing.SystemColors.Control
		Me.chkDoVends.Checked = True
		Me.chkDoVends.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkDoVends.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDoVends.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDoVends.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoVends.Location = New System.Drawing.Point(8, 88)
        Me.chkDoVends.Name = "chkDoVends"
        Me.chkDoVends.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoVends.Size = New System.Drawing.Size(67, 18)
        Me.chkDoVends.TabIndex = 101
        Me.chkDoVends.Tag = "chkDoVends"
        Me.chkDoVends.Text = "Vendors"
        Me.chkDoVends.UseVisualStyleBackColor = False
		Me.chkDoCusts.AutoSize = True
		Me.chkDoCusts.BackColor = System.Drawing.SystemColors.Control
		Me.chkDoCusts.Checked = True
		Me.chkDoCusts.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkDoCusts.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDoCusts.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDoCusts.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoCusts.Location = New System.Drawing.Point(8, 32)
        Me.chkDoCusts.Name = "chkDoCusts"
        Me.chkDoCusts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoCusts.Size = New System.Drawing.Size(78, 18)
        Me.chkDoCusts.TabIndex = 100
        Me.chkDoCusts.Tag = "chkDoCusts"
        Me.chkDoCusts.Text = "Customers"
        Me.chkDoCusts.UseVisualStyleBackColor = False
		Me.chkDoInvItems.AutoSize = True
		Me.chkDoInvItems.BackColor = System.Drawing.SystemColors.Control
		Me.chkDoInvItems.Checked = True
		Me.chkDoInvItems.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkDoInvItems.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDoInvItems.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDoInvItems.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoInvItems.Location = New System.Drawing.Point(8, 56)
        Me.chkDoInvItems.Name = "chkDoInvItems"
        Me.chkDoInvItems.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoInvItems.Size = New System.Drawing.Size(51, 18)
        Me.chkDoInvItems.TabIndex = 99
        Me.chkDoInvItems.Tag = "chkDoInvItems"
        Me.chkDoInvItems.Text = "Items"
        Me.chkDoInvItems.UseVisualStyleBackColor = False
		Me.chkDoAccnts.AutoSize = True
		Me.chkDoAccnts.BackColor = System.Drawing.SystemColors.Control
		Me.chkDoAccnts.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDoAccnts.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDoAccnts.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoAccnts.Location = New System.Drawing.Point(8, 16)
        Me.chkDoAccnts.Name = "chkDoAccnts"
        Me.chkDoAccnts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoAccnts.Size = New System.Drawing.Size(79, 18)
        Me.chkDoAccnts.TabIndex = 98
        Me.chkDoAccnts.Tag = "chkDoAccnts"
        Me.chkDoAccnts.Text = "Acccounts"
        Me.chkDoAccnts.UseVisualStyleBackColor = False
		Me.chkDoAllLists.AutoSize = True
		Me.chkDoAllLists.BackColor = System.Drawing.SystemColors.Control
		Me.chkDoAllLists.Checked = True
		Me.chkDoAllLists.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkDoAllLists.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDoAllLists.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDoAllLists.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoAllLists.Location = New System.Drawing.Point(8, 320)
        Me.chkDoAllLists.Name = "chkDoAllLists"
        Me.chkDoAllLists.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoAllLists.Size = New System.Drawing.Size(120, 18)
        Me.chkDoAllLists.TabIndex = 97
        Me.chkDoAllLists.Tag = "chkDoAllLists"
        Me.chkDoAllLists.Text = "All Supported Lists "
        Me.chkDoAllLists.UseVisualStyleBackColor = False
		Me._Frame2_2.BackColor = System.Drawing.SystemColors.Control
		Me._Frame2_2.Controls.Add(chkDoTransfer)
		Me._Frame2_2.Controls.Add(chkDoCharges)
		Me._Frame2_2.Controls.Add(chkDoTimeAct)
		Me._Frame2_2.Controls.Add(chkDoCreditCardCharges)
		Me._Frame2_2.Controls.Add(chkDoDeposits)
		Me._Frame2_2.Controls.Add(chkDoBills)
		Me._Frame2_2.Controls.Add(chkDoVendorCredits)
		Me._Frame2_2.Controls.Add(chkDoEstimates)
		Me._Frame2_2.Controls.Add(chkDoPOs)
		Me._Frame2_2.Controls.Add(chkDoBILLPMTs)
		Me._Frame2_2.Controls.Add(chkDoSalesOrders)
		Me._Frame2_2.Controls.Add(chkDoChecks)
		Me._Frame2_2.Controls.Add(chkDoReceivePayments)
		Me._Frame2_2.Controls.Add(chkDoSalesReceipts)
		Me._Frame2_2.Controls.Add(chkDoCreditMemos)
		Me._Frame2_2.Controls.Add(chkDoInvoices)
		Me._Frame2_2.Controls.Add(chkDoJournals)
		Me._Frame2_2.Controls.Add(chkDoAllTrans)
		Me._Frame2_2.Controls.Add(chkDoCreditCardCredits)
		Me._Frame2_2.Controls.Add(chkItemReceipt)
		Me._Frame2_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._Frame2_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame2_2.Location = New System.Drawing.Point(208, 16)
        Me._Frame2_2.Name = "_Frame2_2"
        Me._Frame2_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame2_2.Size = New System.Drawing.Size(271, 399)
        Me._Frame2_2.TabIndex = 78
        Me._Frame2_2.TabStop = False
        Me._Frame2_2.Text = "Transactions to Import"
        Me.ToolTip1.SetToolTip(Me._Frame2_2, "Will only import what is checked")
        Me.chkDoTransfer.AutoSize = True
        Me.chkDoTransfer.BackColor = System.Drawing.SystemColors.Control
        Me.chkDoTransfer.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDoTransfer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoTransfer.Location = New System.Drawing.Point(119, 142)
        Me.chkDoTransfer.Name = "chkDoTransfer"
        Me.chkDoTransfer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoTransfer.Size = New System.Drawing.Size(68, 18)
        Me.chkDoTransfer.TabIndex = 235
        Me.chkDoTransfer.Tag = "chkDoTransfer"
        Me.chkDoTransfer.Text = "Transfer"
        Me.chkDoTransfer.UseVisualStyleBackColor = False
		Me.chkDoCharges.AutoSize = True
		Me.chkDoCharges.BackColor = System.Drawing.SystemColors.Control
		Me.chkDoCharges.Checked = True
		Me.chkDoCharges.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkDoCharges.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDoCharges.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDoCharges.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoCharges.Location = New System.Drawing.Point(8, 88)
        Me.chkDoCharges.Name = "chkDoCharges"
        Me.chkDoCharges.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoCharges.Size = New System.Drawing.Size(118, 18)
        Me.chkDoCharges.TabIndex = 233
        Me.chkDoCharges.Tag = "chkDoCharges"
        Me.chkDoCharges.Text = "Statement Charges"
        Me.chkDoCharges.UseVisualStyleBackColor = False
		Me.chkDoTimeAct.AutoSize = True
		Me.chkDoTimeAct.BackColor = System.Drawing.SystemColors.Control
		Me.chkDoTimeAct.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDoTimeAct.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDoTimeAct.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoTimeAct.Location = New System.Drawing.Point(9, 322)
        Me.chkDoTimeAct.Name = "chkDoTimeAct"
        Me.chkDoTimeAct.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoTimeAct.Size = New System.Drawing.Size(65, 18)
        Me.chkDoTimeAct.TabIndex = 232
        Me.chkDoTimeAct.Tag = "chkDoTimeAct"
        Me.chkDoTimeAct.Text = "TimeAct"
        Me.chkDoTimeAct.UseVisualStyleBackColor = False
		Me.chkDoCreditCardCharges.AutoSize = True
		Me.chkDoCreditCardCharges.BackColor = System.Drawing.SystemColors.Control
		Me.chkDoCreditCardCharges.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDoCreditCardCharges.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDoCreditCardCharges.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoCreditCardCharges.Location = New System.Drawing.Point(9, 232)
        Me.chkDoCreditCardCharges.Name = "chkDoCreditCardCharges"
        Me.chkDoCreditCardCharges.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoCreditCardCharges.Size = New System.Drawing.Size(124, 18)
        Me.chkDoCreditCardCharges.TabIndex = 95
        Me.chkDoCreditCardCharges.Tag = "chkDoCreditCardCharges"
        Me.chkDoCreditCardCharges.Text = "Credit Card Charges"
        Me.chkDoCreditCardCharges.UseVisualStyleBackColor = False
		Me.chkDoDeposits.AutoSize = True
		Me.chkDoDeposits.BackColor = System.Drawing.SystemColors.Control
		Me.chkDoDeposits.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDoDeposits.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDoDeposits.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoDeposits.Location = New System.Drawing.Point(9, 142)
        Me.chkDoDeposits.Name = "chkDoDeposits"
        Me.chkDoDeposits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoDeposits.Size = New System.Drawing.Size(68, 18)
        Me.chkDoDeposits.TabIndex = 94
        Me.chkDoDeposits.Tag = "chkDoDeposits"
        Me.chkDoDeposits.Text = "Deposits"
        Me.chkDoDeposits.UseVisualStyleBackColor = False
		Me.chkDoBills.AutoSize = True
		Me.chkDoBills.BackColor = System.Drawing.SystemColors.Control
		Me.chkDoBills.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDoBills.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDoBills.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoBills.Location = New System.Drawing.Point(9, 196)
        Me.chkDoBills.Name = "chkDoBills"
        Me.chkDoBills.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoBills.Size = New System.Drawing.Size(45, 18)
        Me.chkDoBills.TabIndex = 93
        Me.chkDoBills.Tag = "chkDoBills"
        Me.chkDoBills.Text = "Bills"
        Me.chkDoBills.UseVisualStyleBackColor = False
		Me.chkDoVendorCredits.AutoSize = True
		Me.chkDoVendorCredits.BackColor = System.Drawing.SystemColors.Control
		Me.chkDoVendorCredits.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDoVendorCredits.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDoVendorCredits.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoVendorCredits.Location = New System.Drawing.Point(9, 268)
        Me.chkDoVendorCredits.Name = "chkDoVendorCredits"
        Me.chkDoVendorCredits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoVendorCredits.Size = New System.Drawing.Size(114, 18)
        Me.chkDoVendorCredits.TabIndex = 92
        Me.chkDoVendorCredits.Tag = "chkDoVendorCredits"
        Me.chkDoVendorCredits.Text = "Bill Refund / Credit"
        Me.chkDoVendorCredits.UseVisualStyleBackColor = False
		Me.chkDoEstimates.AutoSize = True
		Me.chkDoEstimates.BackColor = System.Drawing.SystemColors.Control
		Me.chkDoEstimates.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDoEstimates.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDoEstimates.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoEstimates.Location = New System.Drawing.Point(8, 52)
        Me.chkDoEstimates.Name = "chkDoEstimates"
        Me.chkDoEstimates.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoEstimates.Size = New System.Drawing.Size(130, 18)
        Me.chkDoEstimates.TabIndex = 91
        Me.chkDoEstimates.Tag = "chkDoEstimates"
        Me.chkDoEstimates.Text = "Estimates (not QBOE)"
        Me.chkDoEstimates.UseVisualStyleBackColor = False
		Me.chkDoPOs.AutoSize = True
		Me.chkDoPOs.BackColor = System.Drawing.SystemColors.Control
		Me.chkDoPOs.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDoPOs.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDoPOs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoPOs.Location = New System.Drawing.Point(9, 286)
        Me.chkDoPOs.Name = "chkDoPOs"
        Me.chkDoPOs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoPOs.Size = New System.Drawing.Size(109, 18)
        Me.chkDoPOs.TabIndex = 90
        Me.chkDoPOs.Tag = "chkDoPOs"
        Me.chkDoPOs.Text = "Purchase Orders"
        Me.chkDoPOs.UseVisualStyleBackColor = False
		Me.chkDoBILLPMTs.AutoSize = True
		Me.chkDoBILLPMTs.BackColor = System.Drawing.SystemColors.Control
		Me.chkDoBILLPMTs.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDoBILLPMTs.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDoBILLPMTs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoBILLPMTs.Location = New System.Drawing.Point(9, 214)
        Me.chkDoBILLPMTs.Name = "chkDoBILLPMTs"
        Me.chkDoBILLPMTs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoBILLPMTs.Size = New System.Drawing.Size(89, 18)
        Me.chkDoBILLPMTs.TabIndex = 89
        Me.chkDoBILLPMTs.Tag = "chkDoBILLPMTs"
        Me.chkDoBILLPMTs.Text = "Bill Payments"
        Me.chkDoBILLPMTs.UseVisualStyleBackColor = False
		Me.chkDoSalesOrders.AutoSize = True
		Me.chkDoSalesOrders.BackColor = System.Drawing.SystemColors.Control
		Me.chkDoSalesOrders.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDoSalesOrders.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDoSalesOrders.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoSalesOrders.Location = New System.Drawing.Point(8, 70)
        Me.chkDoSalesOrders.Name = "chkDoSalesOrders"
        Me.chkDoSalesOrders.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoSalesOrders.Size = New System.Drawing.Size(90, 18)
        Me.chkDoSalesOrders.TabIndex = 88
        Me.chkDoSalesOrders.Tag = "chkDoSalesOrders"
        Me.chkDoSalesOrders.Text = "Sales Orders"
        Me.chkDoSalesOrders.UseVisualStyleBackColor = False
		Me.chkDoChecks.AutoSize = True
		Me.chkDoChecks.BackColor = System.Drawing.SystemColors.Control
		Me.chkDoChecks.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDoChecks.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDoChecks.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoChecks.Location = New System.Drawing.Point(9, 160)
        Me.chkDoChecks.Name = "chkDoChecks"
        Me.chkDoChecks.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoChecks.Size = New System.Drawing.Size(62, 18)
        Me.chkDoChecks.TabIndex = 87
        Me.chkDoChecks.Tag = "chkDoChecks"
        Me.chkDoChecks.Text = "Checks"
        Me.chkDoChecks.UseVisualStyleBackColor = False
		Me.chkDoReceivePayments.AutoSize = True
		Me.chkDoReceivePayments.BackColor = System.Drawing.SystemColors.Control
		Me.chkDoReceivePayments.Checked = True
		Me.chkDoReceivePayments.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkDoReceivePayments.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDoReceivePayments.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDoReceivePayments.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoReceivePayments.Location = New System.Drawing.Point(9, 124)
        Me.chkDoReceivePayments.Name = "chkDoReceivePayments"
        Me.chkDoReceivePayments.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoReceivePayments.Size = New System.Drawing.Size(122, 18)
        Me.chkDoReceivePayments.TabIndex = 86
        Me.chkDoReceivePayments.Tag = "chkDoReceivePayments"
        Me.chkDoReceivePayments.Text = "Customer Payments"
        Me.chkDoReceivePayments.UseVisualStyleBackColor = False
		Me.chkDoSalesReceipts.AutoSize = True
		Me.chkDoSalesReceipts.BackColor = System.Drawing.SystemColors.Control
		Me.chkDoSalesReceipts.Checked = True
		Me.chkDoSalesReceipts.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkDoSalesReceipts.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDoSalesReceipts.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDoSalesReceipts.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoSalesReceipts.Location = New System.Drawing.Point(8, 34)
        Me.chkDoSalesReceipts.Name = "chkDoSalesReceipts"
        Me.chkDoSalesReceipts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoSalesReceipts.Size = New System.Drawing.Size(134, 18)
        Me.chkDoSalesReceipts.TabIndex = 85
        Me.chkDoSalesReceipts.Tag = "chkDoSalesReceipts"
        Me.chkDoSalesReceipts.Text = "Sales (Cash) Receipts"
        Me.ToolTip1.SetToolTip(Me.chkDoSalesReceipts, "Sales Receipts also known as Cash Sales")
        Me.chkDoSalesReceipts.UseVisualStyleBackColor = False
		Me.chkDoCreditMemos.AutoSize = True
		Me.chkDoCreditMemos.BackColor = System.Drawing.SystemColors.Control
		Me.chkDoCreditMemos.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDoCreditMemos.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDoCreditMemos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoCreditMemos.Location = New System.Drawing.Point(9, 106)
        Me.chkDoCreditMemos.Name = "chkDoCreditMemos"
        Me.chkDoCreditMemos.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoCreditMemos.Size = New System.Drawing.Size(91, 18)
        Me.chkDoCreditMemos.TabIndex = 84
        Me.chkDoCreditMemos.Tag = "chkDoCreditMemos"
        Me.chkDoCreditMemos.Text = "Credit Memos"
        Me.chkDoCreditMemos.UseVisualStyleBackColor = False
		Me.chkDoInvoices.AutoSize = True
		Me.chkDoInvoices.BackColor = System.Drawing.SystemColors.Control
		Me.chkDoInvoices.Checked = True
		Me.chkDoInvoices.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkDoInvoices.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDoInvoices.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDoInvoices.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoInvoices.Location = New System.Drawing.Point(8, 16)
        Me.chkDoInvoices.Name = "chkDoInvoices"
        Me.chkDoInvoices.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoInvoices.Size = New System.Drawing.Size(66, 18)
        Me.chkDoInvoices.TabIndex = 83
        Me.chkDoInvoices.Tag = "chkDoInvoices"
        Me.chkDoInvoices.Text = "Invoices"
        Me.chkDoInvoices.UseVisualStyleBackColor = False
		Me.chkDoJournals.AutoSize = True
		Me.chkDoJournals.BackColor = System.Drawing.SystemColors.Control
		Me.chkDoJournals.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDoJournals.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDoJournals.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoJournals.Location = New System.Drawing.Point(9, 304)
        Me.chkDoJournals.Name = "chkDoJournals"
        Me.chkDoJournals.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoJournals.Size = New System.Drawing.Size(67, 18)
        Me.chkDoJournals.TabIndex = 82
        Me.chkDoJournals.Tag = "chkDoJournals"
        Me.chkDoJournals.Text = "Journals"
        Me.chkDoJournals.UseVisualStyleBackColor = False
		Me.chkDoAllTrans.AutoSize = True
		Me.chkDoAllTrans.BackColor = System.Drawing.SystemColors.Control
		Me.chkDoAllTrans.Checked = True
		Me.chkDoAllTrans.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkDoAllTrans.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDoAllTrans.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDoAllTrans.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoAllTrans.Location = New System.Drawing.Point(9, 366)
        Me.chkDoAllTrans.Name = "chkDoAllTrans"
        Me.chkDoAllTrans.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoAllTrans.Size = New System.Drawing.Size(163, 18)
        Me.chkDoAllTrans.TabIndex = 81
        Me.chkDoAllTrans.Tag = "chkDoAllTrans"
        Me.chkDoAllTrans.Text = "All Supported Trans (above)"
        Me.chkDoAllTrans.UseVisualStyleBackColor = False
		Me.chkDoCreditCardCredits.AutoSize = True
		Me.chkDoCreditCardCredits.BackColor = System.Drawing.SystemColors.Control
		Me.chkDoCreditCardCredits.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDoCreditCardCredits.Enabled = False
		Me.chkDoCreditCardCredits.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDoCreditCardCredits.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoCreditCardCredits.Location = New System.Drawing.Point(9, 250)
        Me.chkDoCreditCardCredits.Name = "chkDoCreditCardCredits"
        Me.chkDoCreditCardCredits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoCreditCardCredits.Size = New System.Drawing.Size(117, 18)
        Me.chkDoCreditCardCredits.TabIndex = 80
        Me.chkDoCreditCardCredits.Tag = "chkDoCreditCardCredits"
        Me.chkDoCreditCardCredits.Text = "Credit Card Credits"
        Me.chkDoCreditCardCredits.UseVisualStyleBackColor = False
		Me.chkItemReceipt.AutoSize = True
		Me.chkItemReceipt.BackColor = System.Drawing.SystemColors.Control
		Me.chkItemReceipt.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkItemReceipt.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkItemReceipt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkItemReceipt.Location = New System.Drawing.Point(9, 178)
        Me.chkItemReceipt.Name = "chkItemReceipt"
        Me.chkItemReceipt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkItemReceipt.Size = New System.Drawing.Size(81, 18)
        Me.chkItemReceipt.TabIndex = 79
        Me.chkItemReceipt.Tag = "chkItemReceipt"
        Me.chkItemReceipt.Text = "ItemReceipt"
        Me.chkItemReceipt.UseVisualStyleBackColor = False
		Me.fraUnattended.BackColor = System.Drawing.SystemColors.Control
		Me.fraUnattended.Controls.Add(cmdUserQBCurr)
		Me.fraUnattended.Controls.Add(chkFileMappingEnabled)
		Me.fraUnattended.Controls.Add(txtFileMappingFFn)
		Me.fraUnattended.Controls.Add(chkAllowUnattended)
		Me.fraUnattended.Controls.Add(cmdBrowseQB)
		Me.fraUnattended.Controls.Add(txtQBFn)
		Me.fraUnattended.Controls.Add(optCheckAccntUseAPI)
		Me.fraUnattended.Controls.Add(optCheckAccntUseExportFile)
		Me.fraUnattended.Controls.Add(txtQBPth)
		Me.fraUnattended.Controls.Add(_lbl_18)
		Me.fraUnattended.Controls.Add(_lbl_16)
		Me.fraUnattended.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraUnattended.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraUnattended.Location = New System.Drawing.Point(16, 16)
        Me.fraUnattended.Name = "fraUnattended"
        Me.fraUnattended.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraUnattended.Size = New System.Drawing.Size(601, 297)
        Me.fraUnattended.TabIndex = 8
        Me.fraUnattended.TabStop = False
        Me.fraUnattended.Text = "Unattended Mode - QuickBooks Location"
        Me.ToolTip1.SetToolTip(Me.fraUnattended, "Allow import while QuickBooks is down (Gold Edition)")
        Me.cmdUserQBCurr.AutoSize = True
        Me.cmdUserQBCurr.BackColor = System.Drawing.SystemColors.ControlDark
        Me.cmdUserQBCurr.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUserQBCurr.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUserQBCurr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUserQBCurr.Location = New System.Drawing.Point(381, 19)
        Me.cmdUserQBCurr.Name = "cmdUserQBCurr"
        Me.cmdUserQBCurr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUserQBCurr.Size = New System.Drawing.Size(156, 38)
        Me.cmdUserQBCurr.TabIndex = 231
        Me.cmdUserQBCurr.Text = "Use current opened" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "QuickBooks company file"
        Me.cmdUserQBCurr.UseVisualStyleBackColor = False
		Me.chkFileMappingEnabled.BackColor = System.Drawing.SystemColors.Control
		Me.chkFileMappingEnabled.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkFileMappingEnabled.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkFileMappingEnabled.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkFileMappingEnabled.Location = New System.Drawing.Point(16, 208)
		Me.chkFileMappingEnabled.Name = "chkFileMappingEnabled"
		Me.chkFileMappingEnabled.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkFileMappingEnabled.Size = New System.Drawing.Size(457, 17)
		Me.chkFileMappingEnabled.TabIndex = 227
        Me.chkFileMappingEnabled.Tag = "chkFileMappingEnabled"
        Me.chkFileMappingEnabled.Text = "Enable Diamond file Mapping for multiple Company folders using the File Map file " & _
            "below"
        Me.ToolTip1.SetToolTip(Me.chkFileMappingEnabled, "IIF File Names are mapped to QBW files (Diamond Edition or Better)")
		Me.chkFileMappingEnabled.UseVisualStyleBackColor = False
		Me.txtFileMappingFFn.AcceptsReturn = True
		Me.txtFileMappingFFn.BackColor = System.Drawing.SystemColors.Window
		Me.txtFileMappingFFn.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtFileMappingFFn.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtFileMappingFFn.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtFileMappingFFn.Location = New System.Drawing.Point(16, 224)
		Me.txtFileMappingFFn.MaxLength = 0
		Me.txtFileMappingFFn.Name = "txtFileMappingFFn"
		Me.txtFileMappingFFn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtFileMappingFFn.Size = New System.Drawing.Size(505, 20)
		Me.txtFileMappingFFn.TabIndex = 226
        Me.txtFileMappingFFn.Tag = "txtFileMappingFFn"
        Me.txtFileMappingFFn.Text = "Companies.tdt"
        Me.ToolTip1.SetToolTip(Me.txtFileMappingFFn, "(Diamond Edition or Better)")
		Me.chkAllowUnattended.BackColor = System.Drawing.SystemColors.Control
		Me.chkAllowUnattended.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkAllowUnattended.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkAllowUnattended.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkAllowUnattended.Location = New System.Drawing.Point(16, 136)
		Me.chkAllowUnattended.Name = "chkAllowUnattended"
		Me.chkAllowUnattended.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkAllowUnattended.Size = New System.Drawing.Size(225, 17)
		Me.chkAllowUnattended.TabIndex = 16
        Me.chkAllowUnattended.Tag = "chkAllowUnattended"
        Me.chkAllowUnattended.Text = "Allow Unattended Access to QuickBooks"
        Me.ToolTip1.SetToolTip(Me.chkAllowUnattended, "Allow Unattended Mode to QuickBooks (Gold Edition or better)")
		Me.chkAllowUnattended.UseVisualStyleBackColor = False
        Me.cmdBrowseQB.BackColor = System.Drawing.SystemColors.ControlDark
        Me.cmdBrowseQB.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBrowseQB.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseQB.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowseQB.Location = New System.Drawing.Point(266, 17)
        Me.cmdBrowseQB.Name = "cmdBrowseQB"
        Me.cmdBrowseQB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBrowseQB.Size = New System.Drawing.Size(95, 40)
        Me.cmdBrowseQB.TabIndex = 13
        Me.cmdBrowseQB.Text = "Browse..."
        Me.cmdBrowseQB.UseVisualStyleBackColor = False
		Me.txtQBFn.AcceptsReturn = True
		Me.txtQBFn.BackColor = System.Drawing.SystemColors.Window
		Me.txtQBFn.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtQBFn.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtQBFn.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtQBFn.Location = New System.Drawing.Point(16, 56)
        Me.txtQBFn.MaxLength = 0
        Me.txtQBFn.Name = "txtQBFn"
        Me.txtQBFn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtQBFn.Size = New System.Drawing.Size(513, 20)
        Me.txtQBFn.TabIndex = 12
        Me.txtQBFn.Tag = "txtQBFn"
        Me.ToolTip1.SetToolTip(Me.txtQBFn, "QuickBooks Company File Name")
		Me.optCheckAccntUseAPI.AutoSize = True
		Me.optCheckAccntUseAPI.BackColor = System.Drawing.SystemColors.Control
		Me.optCheckAccntUseAPI.Checked = True
		Me.optCheckAccntUseAPI.Cursor = System.Windows.Forms.Cursors.Default
		Me.optCheckAccntUseAPI.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optCheckAccntUseAPI.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optCheckAccntUseAPI.Location = New System.Drawing.Point(136, 16)
		Me.optCheckAccntUseAPI.Name = "optCheckAccntUseAPI"
		Me.optCheckAccntUseAPI.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optCheckAccntUseAPI.Size = New System.Drawing.Size(62, 18)
		Me.optCheckAccntUseAPI.TabIndex = 11
		Me.optCheckAccntUseAPI.TabStop = True
        Me.optCheckAccntUseAPI.Tag = "optCheckAccntUseAPI"
        Me.optCheckAccntUseAPI.Text = "Use API"
        Me.optCheckAccntUseAPI.UseVisualStyleBackColor = False
        Me.optCheckAccntUseAPI.Visible = False
		Me.optCheckAccntUseExportFile.AutoSize = True
		Me.optCheckAccntUseExportFile.BackColor = System.Drawing.SystemColors.Control
		Me.optCheckAccntUseExportFile.Cursor = System.Windows.Forms.Cursors.Default
		Me.optCheckAccntUseExportFile.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optCheckAccntUseExportFile.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optCheckAccntUseExportFile.Location = New System.Drawing.Point(8, 16)
		Me.optCheckAccntUseExportFile.Name = "optCheckAccntUseExportFile"
		Me.optCheckAccntUseExportFile.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optCheckAccntUseExportFile.Size = New System.Drawing.Size(97, 18)
		Me.optCheckAccntUseExportFile.TabIndex = 10
		Me.optCheckAccntUseExportFile.TabStop = True
        Me.optCheckAccntUseExportFile.Tag = "optCheckAccntUseExportFile"
        Me.optCheckAccntUseExportFile.Text = "Use Export File"
        Me.optCheckAccntUseExportFile.UseVisualStyleBackColor = False
        Me.optCheckAccntUseExportFile.Visible = False
		Me.txtQBPth.AcceptsReturn = True
		Me.txtQBPth.BackColor = System.Drawing.SystemColors.Window
		Me.txtQBPth.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtQBPth.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtQBPth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtQBPth.Location = New System.Drawing.Point(16, 96)
        Me.txtQBPth.MaxLength = 0
        Me.txtQBPth.Name = "txtQBPth"
        Me.txtQBPth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtQBPth.Size = New System.Drawing.Size(513, 20)
        Me.txtQBPth.TabIndex = 9
        Me.txtQBPth.Tag = "txtQBPth"
        Me.ToolTip1.SetToolTip(Me.txtQBPth, "Full file name (path and file name) (Gold Edition)")
		Me._lbl_18.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_18.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_18.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_18.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_18.Location = New System.Drawing.Point(16, 40)
        Me._lbl_18.Name = "_lbl_18"
        Me._lbl_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_18.Size = New System.Drawing.Size(201, 17)
        Me._lbl_18.TabIndex = 15
        Me._lbl_18.Text = "QuickBooks Company File Name"
		Me._lbl_16.BackColor = System.Drawing.SystemColors.Control
		Me._lbl_16.Cursor = System.Windows.Forms.Cursors.Default
		Me._lbl_16.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lbl_16.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_16.Location = New System.Drawing.Point(16, 80)
        Me._lbl_16.Name = "_lbl_16"
        Me._lbl_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_16.Size = New System.Drawing.Size(113, 17)
        Me._lbl_16.TabIndex = 14
        Me._lbl_16.Text = "QuickBooks Path"
		Me.chkClipboardDisabled.AutoSize = True
		Me.chkClipboardDisabled.BackColor = System.Drawing.SystemColors.Control
		Me.chkClipboardDisabled.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkClipboardDisabled.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkClipboardDisabled.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkClipboardDisabled.Location = New System.Drawing.Point(16, 88)
        Me.chkClipboardDisabled.Name = "chkClipboardDisabled"
        Me.chkClipboardDisabled.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkClipboardDisabled.Size = New System.Drawing.Size(115, 18)
        Me.chkClipboardDisabled.TabIndex = 254
        Me.chkClipboardDisabled.Tag = "chkClipboardDisabled"
        Me.chkClipboardDisabled.Text = "Clipboard Disabled"
        Me.ToolTip1.SetToolTip(Me.chkClipboardDisabled, "Turn off use of clipboard for saving names during import.  If you work while impor" & _
            "ting this can disrupt the copying / pasting that you might do.")
        Me.chkClipboardDisabled.UseVisualStyleBackColor = False
		Me.chkReverseDates.AutoSize = True
		Me.chkReverseDates.BackColor = System.Drawing.SystemColors.Control
		Me.chkReverseDates.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkReverseDates.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkReverseDates.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkReverseDates.Location = New System.Drawing.Point(16, 33)
        Me.chkReverseDates.Name = "chkReverseDates"
        Me.chkReverseDates.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkReverseDates.Size = New System.Drawing.Size(98, 18)
        Me.chkReverseDates.TabIndex = 253
        Me.chkReverseDates.Tag = "chkReverseDates"
        Me.chkReverseDates.Text = "Reverse Dates"
        Me.ToolTip1.SetToolTip(Me.chkReverseDates, "Switch MM and DD if correct dates are check.  Will also reverse dates based on th" & _
            "e Windows Date format.")
        Me.chkReverseDates.UseVisualStyleBackColor = False
		Me.optDispRenameFileDont.AutoSize = True
		Me.optDispRenameFileDont.BackColor = System.Drawing.SystemColors.Control
		Me.optDispRenameFileDont.Checked = True
		Me.optDispRenameFileDont.Cursor = System.Windows.Forms.Cursors.Default
		Me.optDispRenameFileDont.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDispRenameFileDont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDispRenameFileDont.Location = New System.Drawing.Point(8, 16)
        Me.optDispRenameFileDont.Name = "optDispRenameFileDont"
        Me.optDispRenameFileDont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDispRenameFileDont.Size = New System.Drawing.Size(110, 18)
        Me.optDispRenameFileDont.TabIndex = 245
        Me.optDispRenameFileDont.TabStop = True
        Me.optDispRenameFileDont.Tag = "optDispRenameFileDont"
        Me.optDispRenameFileDont.Text = "Don't Do Anything"
        Me.ToolTip1.SetToolTip(Me.optDispRenameFileDont, "After Import Don't Rename File")
        Me.optDispRenameFileDont.UseVisualStyleBackColor = False
		Me.optDispRenameFile.AutoSize = True
		Me.optDispRenameFile.BackColor = System.Drawing.SystemColors.Control
		Me.optDispRenameFile.Cursor = System.Windows.Forms.Cursors.Default
		Me.optDispRenameFile.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDispRenameFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDispRenameFile.Location = New System.Drawing.Point(8, 32)
        Me.optDispRenameFile.Name = "optDispRenameFile"
        Me.optDispRenameFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDispRenameFile.Size = New System.Drawing.Size(157, 18)
        Me.optDispRenameFile.TabIndex = 244
        Me.optDispRenameFile.TabStop = True
        Me.optDispRenameFile.Tag = "optDispRenameFile"
        Me.optDispRenameFile.Text = "Rename to name_date_time"
        Me.ToolTip1.SetToolTip(Me.optDispRenameFile, "To OldName_yyyymmdd_hhmmss")
        Me.optDispRenameFile.UseVisualStyleBackColor = False
		Me.chkLogChanges.AutoSize = True
		Me.chkLogChanges.BackColor = System.Drawing.SystemColors.Control
		Me.chkLogChanges.Checked = True
		Me.chkLogChanges.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkLogChanges.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkLogChanges.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkLogChanges.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLogChanges.Location = New System.Drawing.Point(16, 352)
        Me.chkLogChanges.Name = "chkLogChanges"
        Me.chkLogChanges.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLogChanges.Size = New System.Drawing.Size(90, 18)
        Me.chkLogChanges.TabIndex = 224
        Me.chkLogChanges.Tag = "chkLogChanges"
        Me.chkLogChanges.Text = "Log Changes"
        Me.ToolTip1.SetToolTip(Me.chkLogChanges, "Log additions or other list changes (Silver Edition or Better)")
        Me.chkLogChanges.UseVisualStyleBackColor = False
		Me.chkLogTransactions.AutoSize = True
		Me.chkLogTransactions.BackColor = System.Drawing.SystemColors.Control
		Me.chkLogTransactions.Checked = True
		Me.chkLogTransactions.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkLogTransactions.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkLogTransactions.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkLogTransactions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLogTransactions.Location = New System.Drawing.Point(16, 368)
        Me.chkLogTransactions.Name = "chkLogTransactions"
        Me.chkLogTransactions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLogTransactions.Size = New System.Drawing.Size(110, 18)
        Me.chkLogTransactions.TabIndex = 223
        Me.chkLogTransactions.Tag = "chkLogTransactions"
        Me.chkLogTransactions.Text = "Log Transactions"
        Me.ToolTip1.SetToolTip(Me.chkLogTransactions, "Log Transaction Details (Silver Edition or Better")
        Me.chkLogTransactions.UseVisualStyleBackColor = False
		Me.txtFolderMonitoringSecs.AcceptsReturn = True
		Me.txtFolderMonitoringSecs.BackColor = System.Drawing.SystemColors.Window
		Me.txtFolderMonitoringSecs.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtFolderMonitoringSecs.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtFolderMonitoringSecs.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtFolderMonitoringSecs.Location = New System.Drawing.Point(192, 32)
		Me.txtFolderMonitoringSecs.MaxLength = 0
		Me.txtFolderMonitoringSecs.Name = "txtFolderMonitoringSecs"
		Me.txtFolderMonitoringSecs.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtFolderMonitoringSecs.Size = New System.Drawing.Size(49, 20)
		Me.txtFolderMonitoringSecs.TabIndex = 208
        Me.txtFolderMonitoringSecs.Tag = "txtFolderMonitoringSecs"
        Me.txtFolderMonitoringSecs.Text = "600"
        Me.ToolTip1.SetToolTip(Me.txtFolderMonitoringSecs, "Seconds betwen monitor checks - Use 0 for Instant Montior - as soon as a file wit" & _
            "h the specified criteria is created.  (Gold Edition or Better) ")
		Me.chkFolderMonitoringActive.AutoSize = True
		Me.chkFolderMonitoringActive.BackColor = System.Drawing.SystemColors.Control
		Me.chkFolderMonitoringActive.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkFolderMonitoringActive.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkFolderMonitoringActive.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkFolderMonitoringActive.Location = New System.Drawing.Point(16, 16)
		Me.chkFolderMonitoringActive.Name = "chkFolderMonitoringActive"
		Me.chkFolderMonitoringActive.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkFolderMonitoringActive.Size = New System.Drawing.Size(57, 18)
		Me.chkFolderMonitoringActive.TabIndex = 207
        Me.chkFolderMonitoringActive.Tag = "chkFolderMonitoringActive"
        Me.chkFolderMonitoringActive.Text = "Active"
        Me.ToolTip1.SetToolTip(Me.chkFolderMonitoringActive, "Activate Folder Monitoring - Monitoring must be started from the File Menu (Gold " & _
            "Edition or Better)")
		Me.chkFolderMonitoringActive.UseVisualStyleBackColor = False
		Me.Frame13.BackColor = System.Drawing.SystemColors.Control
		Me.Frame13.Controls.Add(_cboRepaceColumn_7)
		Me.Frame13.Controls.Add(_cboRepaceColumn_6)
		Me.Frame13.Controls.Add(_cboRepaceColumn_5)
		Me.Frame13.Controls.Add(_cboRepaceColumn_4)
		Me.Frame13.Controls.Add(_cboRepaceColumn_3)
		Me.Frame13.Controls.Add(_cboRepaceColumn_2)
		Me.Frame13.Controls.Add(_cboRepaceColumn_1)
		Me.Frame13.Controls.Add(_cboRepaceColumn_0)
		Me.Frame13.Controls.Add(_cboIgnoreColumn_7)
		Me.Frame13.Controls.Add(_cboIgnoreColumnType_7)
		Me.Frame13.Controls.Add(_cboIgnoreColumn_6)
		Me.Frame13.Controls.Add(_cboIgnoreColumnType_6)
		Me.Frame13.Controls.Add(_cboIgnoreColumn_5)
		Me.Frame13.Controls.Add(_cboIgnoreColumnType_5)
		Me.Frame13.Controls.Add(_cboIgnoreColumn_4)
		Me.Frame13.Controls.Add(_cboIgnoreColumnType_4)
		Me.Frame13.Controls.Add(_cboIgnoreColumn_3)
		Me.Frame13.Controls.Add(_cboIgnoreColumnType_3)
		Me.Frame13.Controls.Add(_cboIgnoreColumn_2)
		Me.Frame13.Controls.Add(_cboIgnoreColumnType_2)
		Me.Frame13.Controls.Add(_cboIgnoreColumn_1)
		Me.Frame13.Controls.Add(_cboIgnoreColumnType_1)
		Me.Frame13.Controls.Add(_chkIgnoreColumn_7)
		Me.Frame13.Controls.Add(_chkIgnoreColumn_6)
		Me.Frame13.Controls.Add(_chkIgnoreColumn_5)
		Me.Frame13.Controls.Add(_chkIgnoreColumn_4)
		Me.Frame13.Controls.Add(_chkIgnoreColumn_3)
		Me.Frame13.Controls.Add(_chkIgnoreColumn_2)
		Me.Frame13.Controls.Add(_chkIgnoreColumn_1)
		Me.Frame13.Controls.Add(_chkIgnoreColumn_0)
		Me.Frame13.Controls.Add(_cboIgnoreColumnType_0)
		Me.Frame13.Controls.Add(_cboIgnoreColumn_0)
		Me.Frame13.Controls.Add(_lbl_23)
		Me.Frame13.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame13.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame13.Location = New System.Drawing.Point(16, 24)
		Me.Frame13.Name = "Frame13"
		Me.Frame13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame13.Size = New System.Drawing.Size(518, 241)
		Me.Frame13.TabIndex = 127
        Me.Frame13.TabStop = False
        Me.Frame13.Text = "Ignore these columns - Gold Edition or Better"
        Me.ToolTip1.SetToolTip(Me.Frame13, "Ignore these column headings - Gold Edition or Better")
		Me._cboRepaceColumn_7.BackColor = System.Drawing.SystemColors.Window
		Me._cboRepaceColumn_7.Cursor = System.Windows.Forms.Cursors.Default
		Me._cboRepaceColumn_7.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cboRepaceColumn_7.ForeColor = System.Drawing.SystemColors.WindowText
		Me._cboRepaceColumn_7.Location = New System.Drawing.Point(271, 200)
		Me._cboRepaceColumn_7.Name = "_cboRepaceColumn_7"
	End Sub
#End Region 
End Class
