Partial Class frmMain
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.cboAutoIncRules.Items.AddRange(New Object() {"", "--NONE--", "Use First Part of File Name", "Use Second Part of File Name", "Use Third Part of File Name"})
        Me.cboAutoIncRules.Location = New System.Drawing.Point(186, 38)
        Me.cboAutoIncRules.Name = "cboAutoIncRules"
        Me.cboAutoIncRules.Size = New System.Drawing.Size(184, 22)
        Me.cboAutoIncRules.TabIndex = 37
        Me.cboAutoIncRules.Tag = "cboAutoIncRules"
        Me.ToolTip1.SetToolTip(Me.cboAutoIncRules, "(Platinum Edition or Better)")
        Me.chkAutoIncJournal.AutoSize = True
        Me.chkAutoIncJournal.BackColor = System.Drawing.SystemColors.Control
        Me.chkAutoIncJournal.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAutoIncJournal.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAutoIncJournal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAutoIncJournal.Location = New System.Drawing.Point(8, 152)
        Me.chkAutoIncJournal.Name = "chkAutoIncJournal"
        Me.chkAutoIncJournal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAutoIncJournal.Size = New System.Drawing.Size(97, 18)
        Me.chkAutoIncJournal.TabIndex = 36
        Me.chkAutoIncJournal.Tag = "chkAutoIncJournal"
        Me.chkAutoIncJournal.Text = "Journal Entries"
        Me.ToolTip1.SetToolTip(Me.chkAutoIncJournal, "Automatically increases the Trns# by one  (Gold Edition or Better)")
        Me.chkAutoIncJournal.UseVisualStyleBackColor = False
        Me.txtAutoIncJournal.AcceptsReturn = True
        Me.txtAutoIncJournal.BackColor = System.Drawing.SystemColors.Window
        Me.txtAutoIncJournal.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAutoIncJournal.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAutoIncJournal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAutoIncJournal.Location = New System.Drawing.Point(111, 152)
        Me.txtAutoIncJournal.MaxLength = 0
        Me.txtAutoIncJournal.Name = "txtAutoIncJournal"
        Me.txtAutoIncJournal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAutoIncJournal.Size = New System.Drawing.Size(57, 20)
        Me.txtAutoIncJournal.TabIndex = 35
        Me.txtAutoIncJournal.Tag = "txtAutoIncJournal"
        Me.ToolTip1.SetToolTip(Me.txtAutoIncJournal, "Automatically increases the Trns# by one  (Gold Edition or Better)")
        Me.chkAutoIncInvoices.AutoSize = True
        Me.chkAutoIncInvoices.BackColor = System.Drawing.SystemColors.Control
        Me.chkAutoIncInvoices.CausesValidation = False
        Me.chkAutoIncInvoices.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAutoIncInvoices.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAutoIncInvoices.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAutoIncInvoices.Location = New System.Drawing.Point(8, 40)
        Me.chkAutoIncInvoices.Name = "chkAutoIncInvoices"
        Me.chkAutoIncInvoices.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAutoIncInvoices.Size = New System.Drawing.Size(66, 18)
        Me.chkAutoIncInvoices.TabIndex = 33
        Me.chkAutoIncInvoices.Tag = "chkAutoIncInvoices"
        Me.chkAutoIncInvoices.Text = "Invoices"
        Me.ToolTip1.SetToolTip(Me.chkAutoIncInvoices, "Automatically increases the Trns# by one  (Gold Edition or Better)")
        Me.chkAutoIncInvoices.UseVisualStyleBackColor = False
        Me.txtAutoIncInvoices.AcceptsReturn = True
        Me.txtAutoIncInvoices.BackColor = System.Drawing.SystemColors.Window
        Me.txtAutoIncInvoices.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAutoIncInvoices.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAutoIncInvoices.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAutoIncInvoices.Location = New System.Drawing.Point(111, 40)
        Me.txtAutoIncInvoices.MaxLength = 0
        Me.txtAutoIncInvoices.Name = "txtAutoIncInvoices"
        Me.txtAutoIncInvoices.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAutoIncInvoices.Size = New System.Drawing.Size(57, 20)
        Me.txtAutoIncInvoices.TabIndex = 32
        Me.txtAutoIncInvoices.Tag = "txtAutoIncInvoices"
        Me.ToolTip1.SetToolTip(Me.txtAutoIncInvoices, "Automatically increases the Trns# by one  (Gold Edition or Better)")
        Me.chkAutoIncSalesOrders.AutoSize = True
        Me.chkAutoIncSalesOrders.BackColor = System.Drawing.SystemColors.Control
        Me.chkAutoIncSalesOrders.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAutoIncSalesOrders.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAutoIncSalesOrders.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAutoIncSalesOrders.Location = New System.Drawing.Point(8, 64)
        Me.chkAutoIncSalesOrders.Name = "chkAutoIncSalesOrders"
        Me.chkAutoIncSalesOrders.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAutoIncSalesOrders.Size = New System.Drawing.Size(90, 18)
        Me.chkAutoIncSalesOrders.TabIndex = 31
        Me.chkAutoIncSalesOrders.Tag = "chkAutoIncSalesOrders"
        Me.chkAutoIncSalesOrders.Text = "Sales Orders"
        Me.ToolTip1.SetToolTip(Me.chkAutoIncSalesOrders, "Automatically increases the Trns# by one for the NEXT transaction  (Gold Edition " & _
        "or Better)")
        Me.chkAutoIncSalesOrders.UseVisualStyleBackColor = False
        Me.txtAutoIncSalesOrders.AcceptsReturn = True
        Me.txtAutoIncSalesOrders.BackColor = System.Drawing.SystemColors.Window
        Me.txtAutoIncSalesOrders.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAutoIncSalesOrders.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAutoIncSalesOrders.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAutoIncSalesOrders.Location = New System.Drawing.Point(111, 64)
        Me.txtAutoIncSalesOrders.MaxLength = 0
        Me.txtAutoIncSalesOrders.Name = "txtAutoIncSalesOrders"
        Me.txtAutoIncSalesOrders.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAutoIncSalesOrders.Size = New System.Drawing.Size(57, 20)
        Me.txtAutoIncSalesOrders.TabIndex = 30
        Me.txtAutoIncSalesOrders.Tag = "txtAutoIncSalesOrders"
        Me.ToolTip1.SetToolTip(Me.txtAutoIncSalesOrders, "Automatically increases the Trns# by one  (Gold Edition or Better)")
        Me.chkAutoIncSalesReceipts.AutoSize = True
        Me.chkAutoIncSalesReceipts.BackColor = System.Drawing.SystemColors.Control
        Me.chkAutoIncSalesReceipts.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAutoIncSalesReceipts.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAutoIncSalesReceipts.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAutoIncSalesReceipts.Location = New System.Drawing.Point(8, 88)
        Me.chkAutoIncSalesReceipts.Name = "chkAutoIncSalesReceipts"
        Me.chkAutoIncSalesReceipts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAutoIncSalesReceipts.Size = New System.Drawing.Size(101, 32)
        Me.chkAutoIncSalesReceipts.TabIndex = 29
        Me.chkAutoIncSalesReceipts.Tag = "chkAutoIncSalesReceipts"
        Me.chkAutoIncSalesReceipts.Text = "Sales Receipts " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Cash Sale)"
        Me.ToolTip1.SetToolTip(Me.chkAutoIncSalesReceipts, "Automatically increases the Trns# by one  (Gold Edition or Better)")
        Me.chkAutoIncSalesReceipts.UseVisualStyleBackColor = False
        Me.txtAutoIncSalesReceipts.AcceptsReturn = True
        Me.txtAutoIncSalesReceipts.BackColor = System.Drawing.SystemColors.Window
        Me.txtAutoIncSalesReceipts.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAutoIncSalesReceipts.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAutoIncSalesReceipts.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAutoIncSalesReceipts.Location = New System.Drawing.Point(111, 88)
        Me.txtAutoIncSalesReceipts.MaxLength = 0
        Me.txtAutoIncSalesReceipts.Name = "txtAutoIncSalesReceipts"
        Me.txtAutoIncSalesReceipts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAutoIncSalesReceipts.Size = New System.Drawing.Size(57, 20)
        Me.txtAutoIncSalesReceipts.TabIndex = 28
        Me.txtAutoIncSalesReceipts.Tag = "txtAutoIncSalesReceipts"
        Me.ToolTip1.SetToolTip(Me.txtAutoIncSalesReceipts, "Automatically increases the Trns# by one  (Gold Edition or Better)")
        Me.chkAutoIncEstimates.AutoSize = True
        Me.chkAutoIncEstimates.BackColor = System.Drawing.SystemColors.Control
        Me.chkAutoIncEstimates.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAutoIncEstimates.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAutoIncEstimates.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAutoIncEstimates.Location = New System.Drawing.Point(8, 128)
        Me.chkAutoIncEstimates.Name = "chkAutoIncEstimates"
        Me.chkAutoIncEstimates.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAutoIncEstimates.Size = New System.Drawing.Size(72, 18)
        Me.chkAutoIncEstimates.TabIndex = 27
        Me.chkAutoIncEstimates.Tag = "chkAutoIncEstimates"
        Me.chkAutoIncEstimates.Text = "Estimates"
        Me.ToolTip1.SetToolTip(Me.chkAutoIncEstimates, "Automatically increases the Trns# by one  (Gold Edition or Better)")
        Me.chkAutoIncEstimates.UseVisualStyleBackColor = False
        Me.txtAutoIncEstimates.AcceptsReturn = True
        Me.txtAutoIncEstimates.BackColor = System.Drawing.SystemColors.Window
        Me.txtAutoIncEstimates.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAutoIncEstimates.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAutoIncEstimates.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAutoIncEstimates.Location = New System.Drawing.Point(111, 128)
        Me.txtAutoIncEstimates.MaxLength = 0
        Me.txtAutoIncEstimates.Name = "txtAutoIncEstimates"
        Me.txtAutoIncEstimates.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAutoIncEstimates.Size = New System.Drawing.Size(57, 20)
        Me.txtAutoIncEstimates.TabIndex = 26
        Me.txtAutoIncEstimates.Tag = "txtAutoIncEstimates"
        Me.ToolTip1.SetToolTip(Me.txtAutoIncEstimates, "Automatically increases the Trns# by one  (Gold Edition or Better)")
        Me._lbl_6.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_6.Location = New System.Drawing.Point(104, 20)
        Me._lbl_6.Name = "_lbl_6"
        Me._lbl_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_6.Size = New System.Drawing.Size(49, 17)
        Me._lbl_6.TabIndex = 34
        Me._lbl_6.Text = "Next No."
        Me.ToolTip1.SetToolTip(Me._lbl_6, "The program will ADD 1 to the next number")
        Me.cboClassTrns.BackColor = System.Drawing.SystemColors.Window
        Me.cboClassTrns.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboClassTrns.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboClassTrns.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassTrns.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboClassTrns.Location = New System.Drawing.Point(15, 426)
        Me.cboClassTrns.Name = "cboClassTrns"
        Me.cboClassTrns.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboClassTrns.Size = New System.Drawing.Size(185, 22)
        Me.cboClassTrns.TabIndex = 22
        Me.cboClassTrns.Tag = "cboClassTrns"
        Me.ToolTip1.SetToolTip(Me.cboClassTrns, "Default Class (Gold Edition or Better)")
        Me.chkOnlineEdition.BackColor = System.Drawing.SystemColors.Control
        Me.chkOnlineEdition.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkOnlineEdition.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOnlineEdition.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOnlineEdition.Location = New System.Drawing.Point(682, 358)
        Me.chkOnlineEdition.Name = "chkOnlineEdition"
        Me.chkOnlineEdition.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkOnlineEdition.Size = New System.Drawing.Size(97, 17)
        Me.chkOnlineEdition.TabIndex = 21
        Me.chkOnlineEdition.Tag = "chkOnlineEdition"
        Me.chkOnlineEdition.Text = "Online Edition"
        Me.ToolTip1.SetToolTip(Me.chkOnlineEdition, "Is this for the Online Edition? (Gold Edition or Better)")
        Me.chkOnlineEdition.UseVisualStyleBackColor = False
        Me.chkOnlineEdition.Visible = False
        Me._lblCompanyCurrent_1.AutoSize = True
        Me._lblCompanyCurrent_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblCompanyCurrent_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblCompanyCurrent_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblCompanyCurrent_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblCompanyCurrent_1.Location = New System.Drawing.Point(6, 391)
        Me._lblCompanyCurrent_1.Name = "_lblCompanyCurrent_1"
        Me._lblCompanyCurrent_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblCompanyCurrent_1.Size = New System.Drawing.Size(91, 14)
        Me._lblCompanyCurrent_1.TabIndex = 265
        Me._lblCompanyCurrent_1.Text = "Current Company"
        Me.ToolTip1.SetToolTip(Me._lblCompanyCurrent_1, "Current Company (Diamond Edition or Better)")
        Me._lblInputType_1.AutoSize = True
        Me._lblInputType_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblInputType_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblInputType_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblInputType_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblInputType_1.Location = New System.Drawing.Point(431, 251)
        Me._lblInputType_1.Name = "_lblInputType_1"
        Me._lblInputType_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblInputType_1.Size = New System.Drawing.Size(56, 14)
        Me._lblInputType_1.TabIndex = 262
        Me._lblInputType_1.Text = "Input Type"
        Me.ToolTip1.SetToolTip(Me._lblInputType_1, "Input Type, IIF, Accounts, Vendors")
        Me.chkAccntLookup.BackColor = System.Drawing.SystemColors.Control
        Me.chkAccntLookup.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAccntLookup.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAccntLookup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAccntLookup.Location = New System.Drawing.Point(261, 137)
        Me.chkAccntLookup.Name = "chkAccntLookup"
        Me.chkAccntLookup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAccntLookup.Size = New System.Drawing.Size(177, 17)
        Me.chkAccntLookup.TabIndex = 249
        Me.chkAccntLookup.Tag = "chkAccntLookup"
        Me.chkAccntLookup.Text = "Lookup Sub Account Name"
        Me.ToolTip1.SetToolTip(Me.chkAccntLookup, "Lookup Accounts name and replace with full name")
        Me.chkAccntLookup.UseVisualStyleBackColor = False
        Me.chkAddVendorIfError.AutoSize = True
        Me.chkAddVendorIfError.BackColor = System.Drawing.SystemColors.Control
        Me.chkAddVendorIfError.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAddVendorIfError.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAddVendorIfError.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAddVendorIfError.Location = New System.Drawing.Point(516, 236)
        Me.chkAddVendorIfError.Name = "chkAddVendorIfError"
        Me.chkAddVendorIfError.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAddVendorIfError.Size = New System.Drawing.Size(123, 32)
        Me.chkAddVendorIfError.TabIndex = 238
        Me.chkAddVendorIfError.Tag = "chkAddVendorIfError"
        Me.chkAddVendorIfError.Text = "Add Vendor if Error " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(not in QuickBooks)"
        Me.ToolTip1.SetToolTip(Me.chkAddVendorIfError, "If an error occurs due to Vendor not defined add it")
        Me.chkAddVendorIfError.UseVisualStyleBackColor = False
        Me.chkQBCalcsTaxUse.AutoSize = True
        Me.chkQBCalcsTaxUse.BackColor = System.Drawing.SystemColors.Control
        Me.chkQBCalcsTaxUse.Checked = True
        Me.chkQBCalcsTaxUse.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkQBCalcsTaxUse.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkQBCalcsTaxUse.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkQBCalcsTaxUse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkQBCalcsTaxUse.Location = New System.Drawing.Point(6, 112)
        Me.chkQBCalcsTaxUse.Name = "chkQBCalcsTaxUse"
        Me.chkQBCalcsTaxUse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkQBCalcsTaxUse.Size = New System.Drawing.Size(171, 32)
        Me.chkQBCalcsTaxUse.TabIndex = 225
        Me.chkQBCalcsTaxUse.Tag = "chkQBCalcsTaxUse"
        Me.chkQBCalcsTaxUse.Text = "Let QuickBooks Calculate Tax " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(use File Info)"
        Me.ToolTip1.SetToolTip(Me.chkQBCalcsTaxUse, resources.GetString("chkQBCalcsTaxUse.ToolTip"))
        Me.chkQBCalcsTaxUse.UseVisualStyleBackColor = False
        Me.chkQBCalcsTax.AutoSize = True
        Me.chkQBCalcsTax.BackColor = System.Drawing.SystemColors.Control
        Me.chkQBCalcsTax.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkQBCalcsTax.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkQBCalcsTax.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkQBCalcsTax.Location = New System.Drawing.Point(6, 82)
        Me.chkQBCalcsTax.Name = "chkQBCalcsTax"
        Me.chkQBCalcsTax.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkQBCalcsTax.Size = New System.Drawing.Size(171, 32)
        Me.chkQBCalcsTax.TabIndex = 222
        Me.chkQBCalcsTax.Tag = "chkQBCalcsTax"
        Me.chkQBCalcsTax.Text = "Let QuickBooks Calculate Tax " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(ignore file info)"
        Me.ToolTip1.SetToolTip(Me.chkQBCalcsTax, "This will ignore all tax info in file and let QuickBooks calculate the tax")
        Me.chkQBCalcsTax.UseVisualStyleBackColor = False
        Me.chkCMLikeRP.AutoSize = True
        Me.chkCMLikeRP.BackColor = System.Drawing.SystemColors.Control
        Me.chkCMLikeRP.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCMLikeRP.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCMLikeRP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCMLikeRP.Location = New System.Drawing.Point(62, 179)
        Me.chkCMLikeRP.Name = "chkCMLikeRP"
        Me.chkCMLikeRP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCMLikeRP.Size = New System.Drawing.Size(255, 18)
        Me.chkCMLikeRP.TabIndex = 220
        Me.chkCMLikeRP.Tag = "chkCMLikeRP"
        Me.chkCMLikeRP.Text = "Credit Memo Advanced (like Receive Payments)"
        Me.ToolTip1.SetToolTip(Me.chkCMLikeRP, "Use Receive Payments Model (Silver Edition or Better) (For Testing Only)")
        Me.chkCMLikeRP.UseVisualStyleBackColor = False
        Me.chkDoPartialPayments.AutoSize = True
        Me.chkDoPartialPayments.BackColor = System.Drawing.SystemColors.Control
        Me.chkDoPartialPayments.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDoPartialPayments.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDoPartialPayments.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoPartialPayments.Location = New System.Drawing.Point(8, 55)
        Me.chkDoPartialPayments.Name = "chkDoPartialPayments"
        Me.chkDoPartialPayments.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoPartialPayments.Size = New System.Drawing.Size(178, 18)
        Me.chkDoPartialPayments.TabIndex = 205
        Me.chkDoPartialPayments.Tag = "chkDoPartialPayments"
        Me.chkDoPartialPayments.Text = "Do Bill Partial/Mutlitple Payments"
        Me.ToolTip1.SetToolTip(Me.chkDoPartialPayments, "Auto will allow paying of multiple bills or just partials (Silver Edition or Bett" & _
        "er)")
        Me.chkDoPartialPayments.UseVisualStyleBackColor = False
        Me.optBPApplyByTrans.BackColor = System.Drawing.SystemColors.Control
        Me.optBPApplyByTrans.Checked = True
        Me.optBPApplyByTrans.Cursor = System.Windows.Forms.Cursors.Default
        Me.optBPApplyByTrans.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBPApplyByTrans.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBPApplyByTrans.Location = New System.Drawing.Point(144, 16)
        Me.optBPApplyByTrans.Name = "optBPApplyByTrans"
        Me.optBPApplyByTrans.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optBPApplyByTrans.Size = New System.Drawing.Size(73, 17)
        Me.optBPApplyByTrans.TabIndex = 204
        Me.optBPApplyByTrans.TabStop = True
        Me.optBPApplyByTrans.Tag = "optBPApplyByTrans"
        Me.optBPApplyByTrans.Text = "By Trans"
        Me.ToolTip1.SetToolTip(Me.optBPApplyByTrans, "Applies to Bill with same ref no.(Silver Edition or Better)")
        Me.optBPApplyByTrans.UseVisualStyleBackColor = False
        Me.optBPAutoApplyByAmt.AutoSize = True
        Me.optBPAutoApplyByAmt.BackColor = System.Drawing.SystemColors.Control
        Me.optBPAutoApplyByAmt.Cursor = System.Windows.Forms.Cursors.Default
        Me.optBPAutoApplyByAmt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBPAutoApplyByAmt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBPAutoApplyByAmt.Location = New System.Drawing.Point(144, 32)
        Me.optBPAutoApplyByAmt.Name = "optBPAutoApplyByAmt"
        Me.optBPAutoApplyByAmt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optBPAutoApplyByAmt.Size = New System.Drawing.Size(48, 18)
        Me.optBPAutoApplyByAmt.TabIndex = 203
        Me.optBPAutoApplyByAmt.TabStop = True
        Me.optBPAutoApplyByAmt.Tag = "optBPAutoApplyByAmt"
        Me.optBPAutoApplyByAmt.Text = "Auto"
        Me.ToolTip1.SetToolTip(Me.optBPAutoApplyByAmt, "Applies to bill with the same amount (Silver Edition or Better)")
        Me.optBPAutoApplyByAmt.UseVisualStyleBackColor = False
        Me._chkBillRefNoInMemo_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkBillRefNoInMemo_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkBillRefNoInMemo_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkBillRefNoInMemo_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkBillRefNoInMemo_0.Location = New System.Drawing.Point(8, 16)
        Me._chkBillRefNoInMemo_0.Name = "_chkBillRefNoInMemo_0"
        Me._chkBillRefNoInMemo_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkBillRefNoInMemo_0.Size = New System.Drawing.Size(121, 17)
        Me._chkBillRefNoInMemo_0.TabIndex = 202
        Me._chkBillRefNoInMemo_0.Tag = "chkBillRefNoInMemo"
        Me._chkBillRefNoInMemo_0.Text = "Bill Ref No In Memo"
        Me.ToolTip1.SetToolTip(Me._chkBillRefNoInMemo_0, "Bill # (refno) is in Memo field otherwise must be in DocNum (Silver Edition or Bet" & _
        "ter)")
        Me._chkBillRefNoInMemo_0.UseVisualStyleBackColor = False
        Me._chkBillRefNoInMemo_1.BackColor = System.Drawing.SystemColors.Control
        Me._chkBillRefNoInMemo_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkBillRefNoInMemo_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkBillRefNoInMemo_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkBillRefNoInMemo_1.Location = New System.Drawing.Point(8, 32)
        Me._chkBillRefNoInMemo_1.Name = "_chkBillRefNoInMemo_1"
        Me._chkBillRefNoInMemo_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkBillRefNoInMemo_1.Size = New System.Drawing.Size(129, 17)
        Me._chkBillRefNoInMemo_1.TabIndex = 201
        Me._chkBillRefNoInMemo_1.Tag = "chkBillRefNoInRefNo"
        Me._chkBillRefNoInMemo_1.Text = "Bill Ref No In RefNum"
        Me.ToolTip1.SetToolTip(Me._chkBillRefNoInMemo_1, "Bill # (refno) is in Memo field otherwise must be in DocNum (Silver Edition or Bet" & _
        "ter)")
        Me._chkBillRefNoInMemo_1.UseVisualStyleBackColor = False
        Me._Frame4_3.BackColor = System.Drawing.SystemColors.Control
        Me._Frame4_3.Controls.Add(Me.chkDuPOsSameName)
        Me._Frame4_3.Controls.Add(Me.optDupPOsInfo)
        Me._Frame4_3.Controls.Add(Me.optDupPOsWarn)
        Me._Frame4_3.Controls.Add(Me.optDupPOsErr)
        Me._Frame4_3.Controls.Add(Me.optDupPOsNone)
        Me._Frame4_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Frame4_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame4_3.Location = New System.Drawing.Point(146, 122)
        Me._Frame4_3.Name = "_Frame4_3"
        Me._Frame4_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame4_3.Size = New System.Drawing.Size(172, 105)
        Me._Frame4_3.TabIndex = 156
        Me._Frame4_3.TabStop = False
        Me._Frame4_3.Text = "Duplicate Numbers POs"
        Me.ToolTip1.SetToolTip(Me._Frame4_3, "Check for duplicate numbers (Silver Edition or Better)")
        Me.chkDuPOsSameName.AutoSize = True
        Me.chkDuPOsSameName.BackColor = System.Drawing.SystemColors.Control
        Me.chkDuPOsSameName.Checked = True
        Me.chkDuPOsSameName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDuPOsSameName.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDuPOsSameName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDuPOsSameName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDuPOsSameName.Location = New System.Drawing.Point(8, 80)
        Me.chkDuPOsSameName.Name = "chkDuPOsSameName"
        Me.chkDuPOsSameName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDuPOsSameName.Size = New System.Drawing.Size(132, 18)
        Me.chkDuPOsSameName.TabIndex = 233
        Me.chkDuPOsSameName.Tag = "chkDuPOsSameName"
        Me.chkDuPOsSameName.Text = "Only for same Vendor"
        Me.ToolTip1.SetToolTip(Me.chkDuPOsSameName, "Only applies if it for same name")
        Me.chkDuPOsSameName.UseVisualStyleBackColor = False
        Me.optDupPOsInfo.AutoSize = True
        Me.optDupPOsInfo.BackColor = System.Drawing.SystemColors.Control
        Me.optDupPOsInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDupPOsInfo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDupPOsInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDupPOsInfo.Location = New System.Drawing.Point(8, 64)
        Me.optDupPOsInfo.Name = "optDupPOsInfo"
        Me.optDupPOsInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDupPOsInfo.Size = New System.Drawing.Size(43, 18)
        Me.optDupPOsInfo.TabIndex = 160
        Me.optDupPOsInfo.TabStop = True
        Me.optDupPOsInfo.Tag = "optDupPOsInfo"
        Me.optDupPOsInfo.Text = "Info"
        Me.ToolTip1.SetToolTip(Me.optDupPOsInfo, "Info Message - Order IS IMPOTERED")
        Me.optDupPOsInfo.UseVisualStyleBackColor = False
        Me.optDupPOsWarn.AutoSize = True
        Me.optDupPOsWarn.BackColor = System.Drawing.SystemColors.Control
        Me.optDupPOsWarn.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDupPOsWarn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDupPOsWarn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDupPOsWarn.Location = New System.Drawing.Point(8, 48)
        Me.optDupPOsWarn.Name = "optDupPOsWarn"
        Me.optDupPOsWarn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDupPOsWarn.Size = New System.Drawing.Size(65, 18)
        Me.optDupPOsWarn.TabIndex = 159
        Me.optDupPOsWarn.TabStop = True
        Me.optDupPOsWarn.Tag = "optDupPOsWarn"
        Me.optDupPOsWarn.Text = "Warning"
        Me.ToolTip1.SetToolTip(Me.optDupPOsWarn, "Warning Messages - Order IS IMPOTERED")
        Me.optDupPOsWarn.UseVisualStyleBackColor = False
        Me.optDupPOsErr.AutoSize = True
        Me.optDupPOsErr.BackColor = System.Drawing.SystemColors.Control
        Me.optDupPOsErr.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDupPOsErr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDupPOsErr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDupPOsErr.Location = New System.Drawing.Point(8, 32)
        Me.optDupPOsErr.Name = "optDupPOsErr"
        Me.optDupPOsErr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDupPOsErr.Size = New System.Drawing.Size(126, 18)
        Me.optDupPOsErr.TabIndex = 158
        Me.optDupPOsErr.TabStop = True
        Me.optDupPOsErr.Tag = "optDupPOsErr"
        Me.optDupPOsErr.Text = "Error (will not import)"
        Me.ToolTip1.SetToolTip(Me.optDupPOsErr, "Error Message - Order is NOT imported ")
        Me.optDupPOsErr.UseVisualStyleBackColor = False
        Me.optDupPOsNone.AutoSize = True
        Me.optDupPOsNone.BackColor = System.Drawing.SystemColors.Control
        Me.optDupPOsNone.Checked = True
        Me.optDupPOsNone.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDupPOsNone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDupPOsNone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDupPOsNone.Location = New System.Drawing.Point(8, 16)
        Me.optDupPOsNone.Name = "optDupPOsNone"
        Me.optDupPOsNone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDupPOsNone.Size = New System.Drawing.Size(50, 18)
        Me.optDupPOsNone.TabIndex = 157
        Me.optDupPOsNone.TabStop = True
        Me.optDupPOsNone.Tag = "optDupPOsNone"
        Me.optDupPOsNone.Text = "None"
        Me.ToolTip1.SetToolTip(Me.optDupPOsNone, "Do not check for duplicate numbers")
        Me.optDupPOsNone.UseVisualStyleBackColor = False
        Me._Frame4_2.BackColor = System.Drawing.SystemColors.Control
        Me._Frame4_2.Controls.Add(Me.chkDupChecksSameName)
        Me._Frame4_2.Controls.Add(Me.optDupChecksNone)
        Me._Frame4_2.Controls.Add(Me.optDupChecksErr)
        Me._Frame4_2.Controls.Add(Me.optDupChecksWarn)
        Me._Frame4_2.Controls.Add(Me.optDupChecksInfo)
        Me._Frame4_2.Enabled = False
        Me._Frame4_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Frame4_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame4_2.Location = New System.Drawing.Point(146, 19)
        Me._Frame4_2.Name = "_Frame4_2"
        Me._Frame4_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame4_2.Size = New System.Drawing.Size(170, 105)
        Me._Frame4_2.TabIndex = 149
        Me._Frame4_2.TabStop = False
        Me._Frame4_2.Text = "Duplicate Numbers Checks"
        Me.ToolTip1.SetToolTip(Me._Frame4_2, "Check for duplicate numbers (Silver Edition or Better)")
        Me.chkDupChecksSameName.AutoSize = True
        Me.chkDupChecksSameName.BackColor = System.Drawing.SystemColors.Control
        Me.chkDupChecksSameName.Checked = True
        Me.chkDupChecksSameName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDupChecksSameName.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDupChecksSameName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDupChecksSameName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDupChecksSameName.Location = New System.Drawing.Point(8, 80)
        Me.chkDupChecksSameName.Name = "chkDupChecksSameName"
        Me.chkDupChecksSameName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDupChecksSameName.Size = New System.Drawing.Size(121, 18)
        Me.chkDupChecksSameName.TabIndex = 155
        Me.chkDupChecksSameName.Tag = "chkDupChecksSameName"
        Me.chkDupChecksSameName.Text = "Only for same Bank"
        Me.ToolTip1.SetToolTip(Me.chkDupChecksSameName, "Only applies if it for same Bank")
        Me.chkDupChecksSameName.UseVisualStyleBackColor = False
        Me.optDupChecksNone.AutoSize = True
        Me.optDupChecksNone.BackColor = System.Drawing.SystemColors.Control
        Me.optDupChecksNone.Checked = True
        Me.optDupChecksNone.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDupChecksNone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDupChecksNone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDupChecksNone.Location = New System.Drawing.Point(8, 16)
        Me.optDupChecksNone.Name = "optDupChecksNone"
        Me.optDupChecksNone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDupChecksNone.Size = New System.Drawing.Size(50, 18)
        Me.optDupChecksNone.TabIndex = 153
        Me.optDupChecksNone.TabStop = True
        Me.optDupChecksNone.Tag = "optDupChecksNone"
        Me.optDupChecksNone.Text = "None"
        Me.ToolTip1.SetToolTip(Me.optDupChecksNone, "Do not check for duplicate numbers")
        Me.optDupChecksNone.UseVisualStyleBackColor = False
        Me.optDupChecksErr.AutoSize = True
        Me.optDupChecksErr.BackColor = System.Drawing.SystemColors.Control
        Me.optDupChecksErr.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDupChecksErr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDupChecksErr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDupChecksErr.Location = New System.Drawing.Point(8, 32)
        Me.optDupChecksErr.Name = "optDupChecksErr"
        Me.optDupChecksErr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDupChecksErr.Size = New System.Drawing.Size(126, 18)
        Me.optDupChecksErr.TabIndex = 152
        Me.optDupChecksErr.TabStop = True
        Me.optDupChecksErr.Tag = "optDupChecksErr"
        Me.optDupChecksErr.Text = "Error (will not import)"
        Me.ToolTip1.SetToolTip(Me.optDupChecksErr, "Error Message - Trans is NOT imported")
        Me.optDupChecksErr.UseVisualStyleBackColor = False
        Me.optDupChecksWarn.AutoSize = True
        Me.optDupChecksWarn.BackColor = System.Drawing.SystemColors.Control
        Me.optDupChecksWarn.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDupChecksWarn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDupChecksWarn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDupChecksWarn.Location = New System.Drawing.Point(8, 48)
        Me.optDupChecksWarn.Name = "optDupChecksWarn"
        Me.optDupChecksWarn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDupChecksWarn.Size = New System.Drawing.Size(65, 18)
        Me.optDupChecksWarn.TabIndex = 151
        Me.optDupChecksWarn.TabStop = True
        Me.optDupChecksWarn.Tag = "optDupChecksWarn"
        Me.optDupChecksWarn.Text = "Warning"
        Me.ToolTip1.SetToolTip(Me.optDupChecksWarn, "Warning Messages - Order IS IMPOTERED")
        Me.optDupChecksWarn.UseVisualStyleBackColor = False
        Me.optDupChecksInfo.AutoSize = True
        Me.optDupChecksInfo.BackColor = System.Drawing.SystemColors.Control
        Me.optDupChecksInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDupChecksInfo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDupChecksInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDupChecksInfo.Location = New System.Drawing.Point(8, 64)
        Me.optDupChecksInfo.Name = "optDupChecksInfo"
        Me.optDupChecksInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDupChecksInfo.Size = New System.Drawing.Size(43, 18)
        Me.optDupChecksInfo.TabIndex = 150
        Me.optDupChecksInfo.TabStop = True
        Me.optDupChecksInfo.Tag = "optDupChecksInfo"
        Me.optDupChecksInfo.Text = "Info"
        Me.ToolTip1.SetToolTip(Me.optDupChecksInfo, "Info Message - Order IS IMPOTERED")
        Me.optDupChecksInfo.UseVisualStyleBackColor = False
        Me._Frame4_1.BackColor = System.Drawing.SystemColors.Control
        Me._Frame4_1.Controls.Add(Me.chkDupBillsSameName)
        Me._Frame4_1.Controls.Add(Me.optDupBillsInfo)
        Me._Frame4_1.Controls.Add(Me.optDupBillsWarn)
        Me._Frame4_1.Controls.Add(Me.optDupBillsErr)
        Me._Frame4_1.Controls.Add(Me.optDupBillsNone)
        Me._Frame4_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Frame4_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame4_1.Location = New System.Drawing.Point(0, 122)
        Me._Frame4_1.Name = "_Frame4_1"
        Me._Frame4_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame4_1.Size = New System.Drawing.Size(145, 105)
        Me._Frame4_1.TabIndex = 144
        Me._Frame4_1.TabStop = False
        Me._Frame4_1.Text = "Duplicate Numbers Bills"
        Me.ToolTip1.SetToolTip(Me._Frame4_1, "Check for duplicate numbers (Silver Edition or Better)")
        Me.chkDupBillsSameName.AutoSize = True
        Me.chkDupBillsSameName.BackColor = System.Drawing.SystemColors.Control
        Me.chkDupBillsSameName.Checked = True
        Me.chkDupBillsSameName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDupBillsSameName.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDupBillsSameName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDupBillsSameName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDupBillsSameName.Location = New System.Drawing.Point(8, 80)
        Me.chkDupBillsSameName.Name = "chkDupBillsSameName"
        Me.chkDupBillsSameName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDupBillsSameName.Size = New System.Drawing.Size(132, 18)
        Me.chkDupBillsSameName.TabIndex = 154
        Me.chkDupBillsSameName.Tag = "chkDupBillsSameName"
        Me.chkDupBillsSameName.Text = "Only for same Vendor"
        Me.ToolTip1.SetToolTip(Me.chkDupBillsSameName, "Only applies if it for same name")
        Me.chkDupBillsSameName.UseVisualStyleBackColor = False
        Me.optDupBillsInfo.AutoSize = True
        Me.optDupBillsInfo.BackColor = System.Drawing.SystemColors.Control
        Me.optDupBillsInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDupBillsInfo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDupBillsInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDupBillsInfo.Location = New System.Drawing.Point(8, 64)
        Me.optDupBillsInfo.Name = "optDupBillsInfo"
        Me.optDupBillsInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDupBillsInfo.Size = New System.Drawing.Size(43, 18)
        Me.optDupBillsInfo.TabIndex = 148
        Me.optDupBillsInfo.TabStop = True
        Me.optDupBillsInfo.Tag = "optDupBillsInfo"
        Me.optDupBillsInfo.Text = "Info"
        Me.ToolTip1.SetToolTip(Me.optDupBillsInfo, "Info Message - Order IS IMPOTERED")
        Me.optDupBillsInfo.UseVisualStyleBackColor = False
        Me.optDupBillsWarn.AutoSize = True
        Me.optDupBillsWarn.BackColor = System.Drawing.SystemColors.Control
        Me.optDupBillsWarn.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDupBillsWarn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDupBillsWarn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDupBillsWarn.Location = New System.Drawing.Point(8, 48)
        Me.optDupBillsWarn.Name = "optDupBillsWarn"
        Me.optDupBillsWarn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDupBillsWarn.Size = New System.Drawing.Size(65, 18)
        Me.optDupBillsWarn.TabIndex = 147
        Me.optDupBillsWarn.TabStop = True
        Me.optDupBillsWarn.Tag = "optDupBillsWarn"
        Me.optDupBillsWarn.Text = "Warning"
        Me.ToolTip1.SetToolTip(Me.optDupBillsWarn, "Warning Messages - Order IS IMPOTERED")
        Me.optDupBillsWarn.UseVisualStyleBackColor = False
        Me.optDupBillsErr.AutoSize = True
        Me.optDupBillsErr.BackColor = System.Drawing.SystemColors.Control
        Me.optDupBillsErr.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDupBillsErr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDupBillsErr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDupBillsErr.Location = New System.Drawing.Point(8, 32)
        Me.optDupBillsErr.Name = "optDupBillsErr"
        Me.optDupBillsErr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDupBillsErr.Size = New System.Drawing.Size(126, 18)
        Me.optDupBillsErr.TabIndex = 146
        Me.optDupBillsErr.TabStop = True
        Me.optDupBillsErr.Tag = "optDupBillsErr"
        Me.optDupBillsErr.Text = "Error (will not import)"
        Me.ToolTip1.SetToolTip(Me.optDupBillsErr, "Error Message - Trans is NOT imported")
        Me.optDupBillsErr.UseVisualStyleBackColor = False
        Me.optDupBillsNone.AutoSize = True
        Me.optDupBillsNone.BackColor = System.Drawing.SystemColors.Control
        Me.optDupBillsNone.Checked = True
        Me.optDupBillsNone.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDupBillsNone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDupBillsNone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDupBillsNone.Location = New System.Drawing.Point(8, 16)
        Me.optDupBillsNone.Name = "optDupBillsNone"
        Me.optDupBillsNone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDupBillsNone.Size = New System.Drawing.Size(50, 18)
        Me.optDupBillsNone.TabIndex = 145
        Me.optDupBillsNone.TabStop = True
        Me.optDupBillsNone.Tag = "optDupBillsNone"
        Me.optDupBillsNone.Text = "None"
        Me.ToolTip1.SetToolTip(Me.optDupBillsNone, "Do not check for duplicate numbers")
        Me.optDupBillsNone.UseVisualStyleBackColor = False
        Me._Frame4_0.BackColor = System.Drawing.SystemColors.Control
        Me._Frame4_0.Controls.Add(Me.chkDupReceivablesSameName)
        Me._Frame4_0.Controls.Add(Me.optDupReceivablesNone)
        Me._Frame4_0.Controls.Add(Me.optDupReceivablesErr)
        Me._Frame4_0.Controls.Add(Me.optDupReceivablesWarn)
        Me._Frame4_0.Controls.Add(Me.optDupReceivablesInfo)
        Me._Frame4_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Frame4_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame4_0.Location = New System.Drawing.Point(0, 19)
        Me._Frame4_0.Name = "_Frame4_0"
        Me._Frame4_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame4_0.Size = New System.Drawing.Size(145, 98)
        Me._Frame4_0.TabIndex = 139
        Me._Frame4_0.TabStop = False
        Me._Frame4_0.Text = "Duplicate Numbers AR"
        Me.ToolTip1.SetToolTip(Me._Frame4_0, "Check for duplicate numbers for AR transactions (Silver Edition or Better)")
        Me.chkDupReceivablesSameName.AutoSize = True
        Me.chkDupReceivablesSameName.BackColor = System.Drawing.SystemColors.Control
        Me.chkDupReceivablesSameName.Checked = True
        Me.chkDupReceivablesSameName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDupReceivablesSameName.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDupReceivablesSameName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDupReceivablesSameName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDupReceivablesSameName.Location = New System.Drawing.Point(6, 84)
        Me.chkDupReceivablesSameName.Name = "chkDupReceivablesSameName"
        Me.chkDupReceivablesSameName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDupReceivablesSameName.Size = New System.Drawing.Size(143, 18)
        Me.chkDupReceivablesSameName.TabIndex = 155
        Me.chkDupReceivablesSameName.Tag = "chkDupReceivablesSameName"
        Me.chkDupReceivablesSameName.Text = "Only for same Customer"
        Me.ToolTip1.SetToolTip(Me.chkDupReceivablesSameName, "Only applies if it for same name (For Testing Only)")
        Me.chkDupReceivablesSameName.UseVisualStyleBackColor = False
        Me.optDupReceivablesNone.BackColor = System.Drawing.SystemColors.Control
        Me.optDupReceivablesNone.Checked = True
        Me.optDupReceivablesNone.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDupReceivablesNone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDupReceivablesNone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDupReceivablesNone.Location = New System.Drawing.Point(8, 16)
        Me.optDupReceivablesNone.Name = "optDupReceivablesNone"
        Me.optDupReceivablesNone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDupReceivablesNone.Size = New System.Drawing.Size(65, 17)
        Me.optDupReceivablesNone.TabIndex = 143
        Me.optDupReceivablesNone.TabStop = True
        Me.optDupReceivablesNone.Tag = "optDupReceivablesNone"
        Me.optDupReceivablesNone.Text = "None"
        Me.ToolTip1.SetToolTip(Me.optDupReceivablesNone, "Do not check for duplicate numbers")
        Me.optDupReceivablesNone.UseVisualStyleBackColor = False
        Me.optDupReceivablesErr.AutoSize = True
        Me.optDupReceivablesErr.BackColor = System.Drawing.SystemColors.Control
        Me.optDupReceivablesErr.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDupReceivablesErr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDupReceivablesErr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDupReceivablesErr.Location = New System.Drawing.Point(8, 32)
        Me.optDupReceivablesErr.Name = "optDupReceivablesErr"
        Me.optDupReceivablesErr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDupReceivablesErr.Size = New System.Drawing.Size(126, 18)
        Me.optDupReceivablesErr.TabIndex = 142
        Me.optDupReceivablesErr.TabStop = True
        Me.optDupReceivablesErr.Tag = "optDupReceivablesErr"
        Me.optDupReceivablesErr.Text = "Error (will not import)"
        Me.ToolTip1.SetToolTip(Me.optDupReceivablesErr, "Error Message - Order is NOT imported ")
        Me.optDupReceivablesErr.UseVisualStyleBackColor = False
        Me.optDupReceivablesWarn.AutoSize = True
        Me.optDupReceivablesWarn.BackColor = System.Drawing.SystemColors.Control
        Me.optDupReceivablesWarn.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDupReceivablesWarn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDupReceivablesWarn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDupReceivablesWarn.Location = New System.Drawing.Point(8, 48)
        Me.optDupReceivablesWarn.Name = "optDupReceivablesWarn"
        Me.optDupReceivablesWarn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDupReceivablesWarn.Size = New System.Drawing.Size(65, 18)
        Me.optDupReceivablesWarn.TabIndex = 141
        Me.optDupReceivablesWarn.TabStop = True
        Me.optDupReceivablesWarn.Tag = "optDupReceivablesWarn"
        Me.optDupReceivablesWarn.Text = "Warning"
    End Sub
#End Region
End Class
