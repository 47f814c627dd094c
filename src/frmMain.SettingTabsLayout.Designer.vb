Partial Class frmMain
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart8()
        Me.optStopOnNone.Size = New System.Drawing.Size(50, 18)
        Me.optStopOnNone.TabIndex = 39
        Me.optStopOnNone.TabStop = True
        Me.optStopOnNone.Tag = "optStopOnNone"
        Me.optStopOnNone.Text = "None"
        Me.optStopOnNone.UseVisualStyleBackColor = False
        Me.optStopOnAll.AutoSize = True
        Me.optStopOnAll.BackColor = System.Drawing.SystemColors.Control
        Me.optStopOnAll.Checked = True
        Me.optStopOnAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.optStopOnAll.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStopOnAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optStopOnAll.Location = New System.Drawing.Point(8, 80)
        Me.optStopOnAll.Name = "optStopOnAll"
        Me.optStopOnAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optStopOnAll.Size = New System.Drawing.Size(37, 18)
        Me.optStopOnAll.TabIndex = 38
        Me.optStopOnAll.TabStop = True
        Me.optStopOnAll.Tag = "optStopOnAll"
        Me.optStopOnAll.Text = "All"
        Me.optStopOnAll.UseVisualStyleBackColor = False
        Me.optStopOnWarning.AutoSize = True
        Me.optStopOnWarning.BackColor = System.Drawing.SystemColors.Control
        Me.optStopOnWarning.Cursor = System.Windows.Forms.Cursors.Default
        Me.optStopOnWarning.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStopOnWarning.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optStopOnWarning.Location = New System.Drawing.Point(8, 48)
        Me.optStopOnWarning.Name = "optStopOnWarning"
        Me.optStopOnWarning.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optStopOnWarning.Size = New System.Drawing.Size(108, 18)
        Me.optStopOnWarning.TabIndex = 37
        Me.optStopOnWarning.TabStop = True
        Me.optStopOnWarning.Tag = "optStopOnWarning"
        Me.optStopOnWarning.Text = "Warning + Higher"
        Me.optStopOnWarning.UseVisualStyleBackColor = False
        Me.optStopOnError.AutoSize = True
        Me.optStopOnError.BackColor = System.Drawing.SystemColors.Control
        Me.optStopOnError.Cursor = System.Windows.Forms.Cursors.Default
        Me.optStopOnError.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStopOnError.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optStopOnError.Location = New System.Drawing.Point(8, 32)
        Me.optStopOnError.Name = "optStopOnError"
        Me.optStopOnError.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optStopOnError.Size = New System.Drawing.Size(72, 18)
        Me.optStopOnError.TabIndex = 36
        Me.optStopOnError.TabStop = True
        Me.optStopOnError.Tag = "optStopOnError"
        Me.optStopOnError.Text = "Error only"
        Me.optStopOnError.UseVisualStyleBackColor = False
        Me.cboQBCountry.BackColor = System.Drawing.SystemColors.Window
        Me.cboQBCountry.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboQBCountry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboQBCountry.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboQBCountry.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboQBCountry.Items.AddRange(New Object() {"US", "CA", "AU", "NZ", "SN"})
        Me.cboQBCountry.Location = New System.Drawing.Point(9, 355)
        Me.cboQBCountry.Name = "cboQBCountry"
        Me.cboQBCountry.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboQBCountry.Size = New System.Drawing.Size(178, 22)
        Me.cboQBCountry.TabIndex = 23
        Me.cboQBCountry.Tag = "cboCountry"
        Me.txtPattern.AcceptsReturn = True
        Me.txtPattern.BackColor = System.Drawing.SystemColors.Window
        Me.txtPattern.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPattern.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPattern.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPattern.Location = New System.Drawing.Point(24, 248)
        Me.txtPattern.MaxLength = 0
        Me.txtPattern.Name = "txtPattern"
        Me.txtPattern.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPattern.Size = New System.Drawing.Size(178, 20)
        Me.txtPattern.TabIndex = 20
        Me.txtPattern.Tag = "txtPattern"
        Me.txtPattern.Text = "*.iif"
        Me._lbl_0.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_0.Location = New System.Drawing.Point(663, 85)
        Me._lbl_0.Name = "_lbl_0"
        Me._lbl_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_0.Size = New System.Drawing.Size(41, 17)
        Me._lbl_0.TabIndex = 261
        Me.labIIFFolder.BackColor = System.Drawing.SystemColors.Control
        Me.labIIFFolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.labIIFFolder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labIIFFolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labIIFFolder.Location = New System.Drawing.Point(24, 232)
        Me.labIIFFolder.Name = "labIIFFolder"
        Me.labIIFFolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.labIIFFolder.Size = New System.Drawing.Size(697, 17)
        Me.labIIFFolder.TabIndex = 51
        Me.labIIFFolder.Tag = "labIIFFolder"
        Me.labIIFFolder.Text = "labIIFFolder"
        Me._lbl_17.AutoSize = True
        Me._lbl_17.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_17.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_17.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_17.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_17.Location = New System.Drawing.Point(24, 24)
        Me._lbl_17.Name = "_lbl_17"
        Me._lbl_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_17.Size = New System.Drawing.Size(84, 14)
        Me._lbl_17.TabIndex = 50
        Me._lbl_17.Text = "Pick an Input file"
        Me._lbl_20.AutoSize = True
        Me._lbl_20.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_20.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_20.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_20.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_20.Location = New System.Drawing.Point(13, 331)
        Me._lbl_20.Name = "_lbl_20"
        Me._lbl_20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_20.Size = New System.Drawing.Size(45, 14)
        Me._lbl_20.TabIndex = 49
        Me._lbl_20.Text = "Country"
        Me._lbl_7.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_7.Location = New System.Drawing.Point(208, 248)
        Me._lbl_7.Name = "_lbl_7"
        Me._lbl_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_7.Size = New System.Drawing.Size(41, 17)
        Me._lbl_7.TabIndex = 47
        Me._lbl_7.Text = "Pattern"
        Me._SSTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me._SSTab1_TabPage1.Controls.Add(Me._fraBase_1)
        Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
        Me._SSTab1_TabPage1.Size = New System.Drawing.Size(784, 549)
        Me._SSTab1_TabPage1.TabIndex = 1
        Me._SSTab1_TabPage1.Text = "Setting"
        Me._fraBase_1.BackColor = System.Drawing.SystemColors.Control
        Me._fraBase_1.Controls.Add(Me.tabSettings)
        Me._fraBase_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraBase_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraBase_1.Location = New System.Drawing.Point(3, 3)
        Me._fraBase_1.Name = "_fraBase_1"
        Me._fraBase_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraBase_1.Size = New System.Drawing.Size(766, 473)
        Me._fraBase_1.TabIndex = 54
        Me._fraBase_1.TabStop = False
        Me.tabSettings.Controls.Add(Me.tabSettingDups)
        Me.tabSettings.Controls.Add(Me.tabSettingCheckPayees)
        Me.tabSettings.Controls.Add(Me.tabSettingTypes)
        Me.tabSettings.Controls.Add(Me.tabSettingsTaxes)
        Me.tabSettings.Controls.Add(Me.TabSettingsMisc)
        Me.tabSettings.Controls.Add(Me.TabPage1)
        Me.tabSettings.Location = New System.Drawing.Point(4, 5)
        Me.tabSettings.Name = "tabSettings"
        Me.tabSettings.SelectedIndex = 0
        Me.tabSettings.Size = New System.Drawing.Size(774, 538)
        Me.tabSettings.TabIndex = 536
        Me.tabSettingDups.BackColor = System.Drawing.SystemColors.Control
        Me.tabSettingDups.Controls.Add(Me.GroupBox2)
        Me.tabSettingDups.Location = New System.Drawing.Point(4, 23)
        Me.tabSettingDups.Name = "tabSettingDups"
        Me.tabSettingDups.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSettingDups.Size = New System.Drawing.Size(766, 511)
        Me.tabSettingDups.TabIndex = 0
        Me.tabSettingDups.Text = "Duplicate Number Control"
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Controls.Add(Me._Frame4_3)
        Me.GroupBox2.Controls.Add(Me._Frame4_2)
        Me.GroupBox2.Controls.Add(Me._Frame4_1)
        Me.GroupBox2.Controls.Add(Me._Frame4_0)
        Me.GroupBox2.Location = New System.Drawing.Point(10, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(754, 428)
        Me.GroupBox2.TabIndex = 618
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Dupliate Number Handling"
        Me.tabSettingCheckPayees.BackColor = System.Drawing.SystemColors.Control
        Me.tabSettingCheckPayees.Controls.Add(Me.fraAddIfErr)
        Me.tabSettingCheckPayees.Location = New System.Drawing.Point(4, 23)
        Me.tabSettingCheckPayees.Name = "tabSettingCheckPayees"
        Me.tabSettingCheckPayees.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSettingCheckPayees.Size = New System.Drawing.Size(766, 511)
        Me.tabSettingCheckPayees.TabIndex = 1
        Me.tabSettingCheckPayees.Text = "Check Payees"
        Me.tabSettingTypes.BackColor = System.Drawing.SystemColors.Control
        Me.tabSettingTypes.Controls.Add(Me.Panel1)
        Me.tabSettingTypes.Location = New System.Drawing.Point(4, 23)
        Me.tabSettingTypes.Name = "tabSettingTypes"
        Me.tabSettingTypes.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSettingTypes.Size = New System.Drawing.Size(766, 511)
        Me.tabSettingTypes.TabIndex = 2
        Me.tabSettingTypes.Text = "Types to Import or Ignore"
        Me.Panel1.Controls.Add(Me._Frame2_0)
        Me.Panel1.Controls.Add(Me.Frame14)
        Me.Panel1.Controls.Add(Me.fraAddCustomers)
        Me.Panel1.Controls.Add(Me.chkAddVendorIfError)
        Me.Panel1.Controls.Add(Me.chkDynaAddShipMethod)
        Me.Panel1.Controls.Add(Me.chkDynaAddPaymentMethod)
        Me.Panel1.Controls.Add(Me.chkDynaAddAccnts)
        Me.Panel1.Location = New System.Drawing.Point(3, 6)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(766, 475)
        Me.Panel1.TabIndex = 55
        Me._Frame2_0.BackColor = System.Drawing.SystemColors.Control
        Me._Frame2_0.Controls.Add(Me._Frame3_0)
        Me._Frame2_0.Controls.Add(Me.cboPaymentMethod)
        Me._Frame2_0.Controls.Add(Me._Frame2_2)
        Me._Frame2_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Frame2_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame2_0.Location = New System.Drawing.Point(10, 13)
        Me._Frame2_0.Name = "_Frame2_0"
        Me._Frame2_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame2_0.Size = New System.Drawing.Size(474, 449)
        Me._Frame2_0.TabIndex = 77
        Me._Frame2_0.TabStop = False
        Me._Frame2_0.Text = "What Types to Import (Select What is Needed others will be ignored)"
        Me.tabSettingsTaxes.BackColor = System.Drawing.SystemColors.Control
        Me.tabSettingsTaxes.Controls.Add(Me.grpTaxSettings)
        Me.tabSettingsTaxes.Location = New System.Drawing.Point(4, 23)
        Me.tabSettingsTaxes.Name = "tabSettingsTaxes"
        Me.tabSettingsTaxes.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSettingsTaxes.Size = New System.Drawing.Size(766, 511)
        Me.tabSettingsTaxes.TabIndex = 3
        Me.tabSettingsTaxes.Text = "Taxes and other"
        Me.grpTaxSettings.Controls.Add(Me.chkCanUseOtherChargesForTaxItems)
        Me.grpTaxSettings.Controls.Add(Me.chkItemTaxCodeIsCust)
        Me.grpTaxSettings.Controls.Add(Me.grpTaxSettingsNonUS)
        Me.grpTaxSettings.Controls.Add(Me._lbl_15)
        Me.grpTaxSettings.Controls.Add(Me.chkIgnoreTaxWarnings)
        Me.grpTaxSettings.Controls.Add(Me.cboZeroTaxItem)
        Me.grpTaxSettings.Controls.Add(Me.chkQBCalcsTax)
        Me.grpTaxSettings.Controls.Add(Me.chkQBCalcsTaxUse)
        Me.grpTaxSettings.Location = New System.Drawing.Point(6, 6)
        Me.grpTaxSettings.Name = "grpTaxSettings"
        Me.grpTaxSettings.Size = New System.Drawing.Size(369, 276)
        Me.grpTaxSettings.TabIndex = 258
        Me.grpTaxSettings.TabStop = False
        Me.grpTaxSettings.Text = "Tax Settings"
        Me.chkItemTaxCodeIsCust.AutoSize = True
        Me.chkItemTaxCodeIsCust.BackColor = System.Drawing.SystemColors.Control
        Me.chkItemTaxCodeIsCust.Checked = True
        Me.chkItemTaxCodeIsCust.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkItemTaxCodeIsCust.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkItemTaxCodeIsCust.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkItemTaxCodeIsCust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkItemTaxCodeIsCust.Location = New System.Drawing.Point(6, 150)
        Me.chkItemTaxCodeIsCust.Name = "chkItemTaxCodeIsCust"
        Me.chkItemTaxCodeIsCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkItemTaxCodeIsCust.Size = New System.Drawing.Size(107, 32)
        Me.chkItemTaxCodeIsCust.TabIndex = 227
        Me.chkItemTaxCodeIsCust.Tag = "chkItemTaxCodeIsCust"
        Me.chkItemTaxCodeIsCust.Text = "Item Tax Code is " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Customer's"
        Me.chkItemTaxCodeIsCust.UseVisualStyleBackColor = False
        Me.grpTaxSettingsNonUS.Controls.Add(Me.Label11)
        Me.grpTaxSettingsNonUS.Controls.Add(Me.Label10)
        Me.grpTaxSettingsNonUS.Controls.Add(Me.cboTaxCodeZero)
        Me.grpTaxSettingsNonUS.Controls.Add(Me.cboTaxCodeNotZero)
        Me.grpTaxSettingsNonUS.Location = New System.Drawing.Point(8, 192)
        Me.grpTaxSettingsNonUS.Name = "grpTaxSettingsNonUS"
        Me.grpTaxSettingsNonUS.Size = New System.Drawing.Size(153, 69)
        Me.grpTaxSettingsNonUS.TabIndex = 226
        Me.grpTaxSettingsNonUS.TabStop = False
        Me.grpTaxSettingsNonUS.Text = "Non US Tax Codes"
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(84, 26)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(53, 14)
        Me.Label11.TabIndex = 545
        Me.Label11.Text = "Non-Zero"
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(15, 23)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(30, 14)
        Me.Label10.TabIndex = 544
        Me.Label10.Text = "Zero"
        Me.cboTaxCodeZero.FormattingEnabled = True
        Me.cboTaxCodeZero.Location = New System.Drawing.Point(15, 40)
        Me.cboTaxCodeZero.Name = "cboTaxCodeZero"
        Me.cboTaxCodeZero.Size = New System.Drawing.Size(53, 22)
        Me.cboTaxCodeZero.TabIndex = 542
        Me.cboTaxCodeZero.Tag = "cboTaxCodeZero"
        Me.cboTaxCodeZero.Text = "E"
        Me.cboTaxCodeNotZero.FormattingEnabled = True
        Me.cboTaxCodeNotZero.Location = New System.Drawing.Point(87, 43)
        Me.cboTaxCodeNotZero.Name = "cboTaxCodeNotZero"
        Me.cboTaxCodeNotZero.Size = New System.Drawing.Size(53, 22)
        Me.cboTaxCodeNotZero.TabIndex = 543
        Me.cboTaxCodeNotZero.Tag = "cboTaxCodeNotZero"
        Me.cboTaxCodeNotZero.Text = "S"
        Me._lbl_15.AutoSize = True
        Me._lbl_15.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_15.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_15.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_15.Location = New System.Drawing.Point(6, 24)
        Me._lbl_15.Name = "_lbl_15"
        Me._lbl_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_15.Size = New System.Drawing.Size(68, 14)
        Me._lbl_15.TabIndex = 75
        Me._lbl_15.Text = "0 % Tax Item"
        Me.chkIgnoreTaxWarnings.AutoSize = True
        Me.chkIgnoreTaxWarnings.BackColor = System.Drawing.SystemColors.Control
        Me.chkIgnoreTaxWarnings.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkIgnoreTaxWarnings.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIgnoreTaxWarnings.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIgnoreTaxWarnings.Location = New System.Drawing.Point(6, 64)
        Me.chkIgnoreTaxWarnings.Name = "chkIgnoreTaxWarnings"
        Me.chkIgnoreTaxWarnings.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkIgnoreTaxWarnings.Size = New System.Drawing.Size(142, 18)
        Me.chkIgnoreTaxWarnings.TabIndex = 55
        Me.chkIgnoreTaxWarnings.Tag = "chkIgnoreTaxWarnings"
        Me.chkIgnoreTaxWarnings.Text = "Ignore Tax Warning Msg"
        Me.chkIgnoreTaxWarnings.UseVisualStyleBackColor = False
        Me.TabSettingsMisc.BackColor = System.Drawing.SystemColors.Control
        Me.TabSettingsMisc.Controls.Add(Me.chkAddressIsBlock)
        Me.TabSettingsMisc.Controls.Add(Me.Frame5)
        Me.TabSettingsMisc.Controls.Add(Me._Frame7_1)
        Me.TabSettingsMisc.Controls.Add(Me._lbl_22)
        Me.TabSettingsMisc.Controls.Add(Me.chkWriteBadTrans)
        Me.TabSettingsMisc.Controls.Add(Me.cboClassTrns)
        Me.TabSettingsMisc.Controls.Add(Me.cboItemTaxSub)
        Me.TabSettingsMisc.Controls.Add(Me.chkClassForced)
        Me.TabSettingsMisc.Controls.Add(Me._lbl_14)
        Me.TabSettingsMisc.Location = New System.Drawing.Point(4, 23)
        Me.TabSettingsMisc.Name = "TabSettingsMisc"
        Me.TabSettingsMisc.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSettingsMisc.Size = New System.Drawing.Size(766, 511)
        Me.TabSettingsMisc.TabIndex = 4
        Me.TabSettingsMisc.Text = "Misc"
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.lblBlankAddressLine)
        Me.Frame5.Controls.Add(Me.txtBlankAddressLine)
        Me.Frame5.Controls.Add(Me.chkMarkInvIfPaid)
        Me.Frame5.Controls.Add(Me.chkDONTCheckSPLCrossFoot)
        Me.Frame5.Controls.Add(Me.txtRoundingErrAccept)
        Me.Frame5.Controls.Add(Me.Label25)
        Me.Frame5.Controls.Add(Me.txtQBAccntSep)
        Me.Frame5.Controls.Add(Me.chkIgnoreBlankFldsWhenMod)
        Me.Frame5.Controls.Add(Me.txtInventoryAdjAccnt)
        Me.Frame5.Controls.Add(Me.chkRefnumBlanksOK)
        Me.Frame5.Controls.Add(Me.chkRemoveAccntDash)
        Me.Frame5.Controls.Add(Me.chkRemoveComma)
        Me.Frame5.Controls.Add(Me.chkQBIIFSimulation)
        Me.Frame5.Controls.Add(Me.chkAccntLookup)
        Me.Frame5.Controls.Add(Me.chkAddItem)
        Me.Frame5.Controls.Add(Me.chkForceQuantityPositive)
        Me.Frame5.Controls.Add(Me.chkCheckAccnts)
        Me.Frame5.Controls.Add(Me._lbl_24)
        Me.Frame5.Controls.Add(Me.chkVerifyAll)
        Me.Frame5.Controls.Add(Me.chkAddParents)
        Me.Frame5.Controls.Add(Me.chkItemsFirst)
        Me.Frame5.Controls.Add(Me.chkUseSubItems)
        Me.Frame5.Controls.Add(Me.chkMakeInactiveIfCantDelete)
        Me.Frame5.Controls.Add(Me.cboDefaultItem)
        Me.Frame5.Controls.Add(Me.chkUpdateQty)
        Me.Frame5.Controls.Add(Me.chkExceedsMaxLenIsErr)
        Me.Frame5.Controls.Add(Me.chkRemoveExtraWhiteSpaces)
        Me.Frame5.Controls.Add(Me.chkRemoveExtraWhiteSpacesIfErr)
        Me.Frame5.Controls.Add(Me.chkCorrectDates)
        Me.Frame5.Controls.Add(Me.chkDontRepConvert)
        Me.Frame5.Controls.Add(Me._lbl_21)
        Me.Frame5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(6, 6)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(510, 354)
        Me.Frame5.TabIndex = 110
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Other Options"
        Me.chkDONTCheckSPLCrossFoot.AutoSize = True
        Me.chkDONTCheckSPLCrossFoot.BackColor = System.Drawing.SystemColors.Control
        Me.chkDONTCheckSPLCrossFoot.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDONTCheckSPLCrossFoot.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDONTCheckSPLCrossFoot.Location = New System.Drawing.Point(261, 275)
        Me.chkDONTCheckSPLCrossFoot.Name = "chkDONTCheckSPLCrossFoot"
        Me.chkDONTCheckSPLCrossFoot.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDONTCheckSPLCrossFoot.Size = New System.Drawing.Size(208, 18)
        Me.chkDONTCheckSPLCrossFoot.TabIndex = 263
        Me.chkDONTCheckSPLCrossFoot.Tag = "chkDONTCheckSPLCrossFoot"
        Me.chkDONTCheckSPLCrossFoot.Text = "Don't check SPL Price x Qty = Amount"
        Me.chkDONTCheckSPLCrossFoot.UseVisualStyleBackColor = False
        Me.txtRoundingErrAccept.Location = New System.Drawing.Point(397, 230)
        Me.txtRoundingErrAccept.Name = "txtRoundingErrAccept"
        Me.txtRoundingErrAccept.Size = New System.Drawing.Size(57, 20)
        Me.txtRoundingErrAccept.TabIndex = 261
        Me.txtRoundingErrAccept.Tag = "txtRoundingErrAccept"
        Me.txtRoundingErrAccept.Text = ".03"
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(259, 219)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(132, 42)
        Me.Label25.TabIndex = 262
        Me.Label25.Text = "Accepts Rounding Errors " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "in the AMOUNT field if " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "equal to or less than"
        Me.txtQBAccntSep.AcceptsReturn = True
        Me.txtQBAccntSep.BackColor = System.Drawing.SystemColors.Window
        Me.txtQBAccntSep.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtQBAccntSep.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQBAccntSep.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtQBAccntSep.Location = New System.Drawing.Point(394, 166)
        Me.txtQBAccntSep.MaxLength = 0
        Me.txtQBAccntSep.Name = "txtQBAccntSep"
        Me.txtQBAccntSep.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtQBAccntSep.Size = New System.Drawing.Size(78, 35)
        Me.txtQBAccntSep.TabIndex = 250
        Me.txtQBAccntSep.Tag = "txtQBAccntSep"
        Me.chkRemoveAccntDash.AutoSize = True
        Me.chkRemoveAccntDash.BackColor = System.Drawing.SystemColors.Control
        Me.chkRemoveAccntDash.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRemoveAccntDash.Enabled = False
        Me.chkRemoveAccntDash.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemoveAccntDash.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRemoveAccntDash.Location = New System.Drawing.Point(262, 107)
        Me.chkRemoveAccntDash.Name = "chkRemoveAccntDash"
        Me.chkRemoveAccntDash.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRemoveAccntDash.Size = New System.Drawing.Size(138, 18)
        Me.chkRemoveAccntDash.TabIndex = 41
        Me.chkRemoveAccntDash.Tag = "chkRemoveAccntDash"
        Me.chkRemoveAccntDash.Text = "Remove Accnt - (dash)"
        Me.chkRemoveAccntDash.UseVisualStyleBackColor = False
        Me.chkRemoveAccntDash.Visible = False
        Me.chkForceQuantityPositive.BackColor = System.Drawing.SystemColors.Control
        Me.chkForceQuantityPositive.Checked = True
        Me.chkForceQuantityPositive.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkForceQuantityPositive.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkForceQuantityPositive.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkForceQuantityPositive.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkForceQuantityPositive.Location = New System.Drawing.Point(262, 91)
        Me.chkForceQuantityPositive.Name = "chkForceQuantityPositive"
        Me.chkForceQuantityPositive.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkForceQuantityPositive.Size = New System.Drawing.Size(137, 17)
        Me.chkForceQuantityPositive.TabIndex = 64
        Me.chkForceQuantityPositive.Tag = "chkForceQuantityPositive"
        Me.chkForceQuantityPositive.Text = "Force Quantity Positive"
        Me.chkForceQuantityPositive.UseVisualStyleBackColor = False
        Me.chkForceQuantityPositive.Visible = False
        Me.chkCheckAccnts.AutoSize = True
        Me.chkCheckAccnts.BackColor = System.Drawing.SystemColors.Control
        Me.chkCheckAccnts.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCheckAccnts.Enabled = False
        Me.chkCheckAccnts.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCheckAccnts.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCheckAccnts.Location = New System.Drawing.Point(262, 124)
        Me.chkCheckAccnts.Name = "chkCheckAccnts"
        Me.chkCheckAccnts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCheckAccnts.Size = New System.Drawing.Size(93, 18)
        Me.chkCheckAccnts.TabIndex = 43
        Me.chkCheckAccnts.Tag = "chkCheckAccnts"
        Me.chkCheckAccnts.Text = "Check Accnts"
        Me.chkCheckAccnts.UseVisualStyleBackColor = False
        Me.chkCheckAccnts.Visible = False
        Me._lbl_21.AutoSize = True
        Me._lbl_21.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_21.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_21.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_21.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_21.Location = New System.Drawing.Point(9, 262)
        Me._lbl_21.Name = "_lbl_21"
        Me._lbl_21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_21.Size = New System.Drawing.Size(141, 14)
        Me._lbl_21.TabIndex = 124
        Me._lbl_21.Text = "Use This Item if item is blank"
        Me._Frame7_1.BackColor = System.Drawing.SystemColors.Control
        Me._Frame7_1.Controls.Add(Me.chkIgnoreJETrnsZero)
        Me._Frame7_1.Controls.Add(Me.chkUseAmtIfDiff)
        Me._Frame7_1.Controls.Add(Me.chkDONTTrnsTypeCaps)
        Me._Frame7_1.Controls.Add(Me.chkTypeUnknownRepDONT)
        Me._Frame7_1.Controls.Add(Me.chkCloseQBEachCycle)
        Me._Frame7_1.Controls.Add(Me.chkTransBalanceDontCheck)
        Me._Frame7_1.Controls.Add(Me.chkClearedForced)
        Me._Frame7_1.Controls.Add(Me.chkCompletionPopup)
        Me._Frame7_1.Controls.Add(Me.chkSetToEmailAutoOff)
        Me._Frame7_1.Controls.Add(Me.chkShowProgressPopup)
        Me._Frame7_1.Controls.Add(Me.chkSetToEmail)
        Me._Frame7_1.Controls.Add(Me.chkDontDoAddressFormatting)
        Me._Frame7_1.Controls.Add(Me.chkSetToPrint)
        Me._Frame7_1.Controls.Add(Me.chkMarkPending)
        Me._Frame7_1.Controls.Add(Me.chkCheckOrderTotal)
        Me._Frame7_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Frame7_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame7_1.Location = New System.Drawing.Point(530, 12)
        Me._Frame7_1.Name = "_Frame7_1"
        Me._Frame7_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame7_1.Size = New System.Drawing.Size(233, 499)
        Me._Frame7_1.TabIndex = 56
        Me._Frame7_1.TabStop = False
        Me._Frame7_1.Text = "Miscellaneous Settings"
        Me.chkIgnoreJETrnsZero.AutoSize = True
        Me.chkIgnoreJETrnsZero.BackColor = System.Drawing.SystemColors.Control
        Me.chkIgnoreJETrnsZero.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIgnoreJETrnsZero.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIgnoreJETrnsZero.Location = New System.Drawing.Point(8, 397)
        Me.chkIgnoreJETrnsZero.Name = "chkIgnoreJETrnsZero"
        Me.chkIgnoreJETrnsZero.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkIgnoreJETrnsZero.Size = New System.Drawing.Size(218, 18)
        Me.chkIgnoreJETrnsZero.TabIndex = 264
        Me.chkIgnoreJETrnsZero.Tag = "chkIgnoreJETrnsZero"
        Me.chkIgnoreJETrnsZero.Text = "Ignore Journal Entry TRNS 0 amount line"
        Me.chkIgnoreJETrnsZero.UseVisualStyleBackColor = False
        Me.chkClearedForced.AutoSize = True
        Me.chkClearedForced.BackColor = System.Drawing.SystemColors.Control
        Me.chkClearedForced.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkClearedForced.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkClearedForced.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkClearedForced.Location = New System.Drawing.Point(8, 244)
        Me.chkClearedForced.Name = "chkClearedForced"
        Me.chkClearedForced.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkClearedForced.Size = New System.Drawing.Size(145, 18)
        Me.chkClearedForced.TabIndex = 254
        Me.chkClearedForced.Tag = "chkClearedForced"
        Me.chkClearedForced.Text = "Force Checks to Cleared"
        Me.chkClearedForced.UseVisualStyleBackColor = False
        Me.chkSetToEmail.AutoSize = True
        Me.chkSetToEmail.BackColor = System.Drawing.SystemColors.Control
        Me.chkSetToEmail.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSetToEmail.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSetToEmail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSetToEmail.Location = New System.Drawing.Point(111, 16)
        Me.chkSetToEmail.Name = "chkSetToEmail"
        Me.chkSetToEmail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSetToEmail.Size = New System.Drawing.Size(81, 18)
        Me.chkSetToEmail.TabIndex = 199
        Me.chkSetToEmail.Tag = "chkSetToEmail"
        Me.chkSetToEmail.Text = "Set to Email"
        Me.chkSetToEmail.UseVisualStyleBackColor = False
        Me.chkSetToPrint.AutoSize = True
        Me.chkSetToPrint.BackColor = System.Drawing.SystemColors.Control
        Me.chkSetToPrint.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSetToPrint.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSetToPrint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSetToPrint.Location = New System.Drawing.Point(8, 16)
        Me.chkSetToPrint.Name = "chkSetToPrint"
        Me.chkSetToPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSetToPrint.Size = New System.Drawing.Size(78, 18)
        Me.chkSetToPrint.TabIndex = 59
        Me.chkSetToPrint.Tag = "chkSetToPrint"
        Me.chkSetToPrint.Text = "Set to Print"
        Me.chkSetToPrint.UseVisualStyleBackColor = False
        Me.chkMarkPending.AutoSize = True
        Me.chkMarkPending.BackColor = System.Drawing.SystemColors.Control
        Me.chkMarkPending.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkMarkPending.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMarkPending.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMarkPending.Location = New System.Drawing.Point(8, 41)
        Me.chkMarkPending.Name = "chkMarkPending"
        Me.chkMarkPending.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkMarkPending.Size = New System.Drawing.Size(106, 18)
        Me.chkMarkPending.TabIndex = 58
        Me.chkMarkPending.Tag = "chkMarkPending"
        Me.chkMarkPending.Text = "Set Pending Flag"
        Me.chkMarkPending.UseVisualStyleBackColor = False
        Me._lbl_22.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_22.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_22.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_22.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_22.Location = New System.Drawing.Point(29, 412)
        Me._lbl_22.Name = "_lbl_22"
        Me._lbl_22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_22.Size = New System.Drawing.Size(65, 17)
        Me._lbl_22.TabIndex = 48
        Me._lbl_22.Text = "Class "
        Me._lbl_14.AutoSize = True
        Me._lbl_14.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_14.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_14.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_14.Location = New System.Drawing.Point(267, 409)
        Me._lbl_14.Name = "_lbl_14"
        Me._lbl_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_14.Size = New System.Drawing.Size(97, 14)
        Me._lbl_14.TabIndex = 125
        Me._lbl_14.Text = "Substitute Tax Item"
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(766, 511)
        Me.TabPage1.TabIndex = 5
        Me.TabPage1.Text = "TabPage1"
        Me.GroupBox4.Controls.Add(Me.chkReformatAddress)
        Me.GroupBox4.Location = New System.Drawing.Point(14, 6)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(738, 490)
        Me.GroupBox4.TabIndex = 55
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "GroupBox4"
        Me.chkReformatAddress.AutoSize = True
        Me.chkReformatAddress.Location = New System.Drawing.Point(312, 38)
        Me.chkReformatAddress.Name = "chkReformatAddress"
        Me.chkReformatAddress.Size = New System.Drawing.Size(114, 18)
        Me.chkReformatAddress.TabIndex = 0
        Me.chkReformatAddress.Tag = "chkReformatAddress"
        Me.chkReformatAddress.Text = "Reformat Address"
        Me.chkReformatAddress.UseVisualStyleBackColor = True
        Me._SSTab1_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me._SSTab1_TabPage2.Controls.Add(Me._fraBase_2)
        Me._SSTab1_TabPage2.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage2.Name = "_SSTab1_TabPage2"
        Me._SSTab1_TabPage2.Size = New System.Drawing.Size(784, 549)
        Me._SSTab1_TabPage2.TabIndex = 2
        Me._SSTab1_TabPage2.Text = "Advanced Settings Moved"
        Me._fraBase_2.BackColor = System.Drawing.SystemColors.Control
        Me._fraBase_2.Controls.Add(Me.Label24)
        Me._fraBase_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraBase_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraBase_2.Location = New System.Drawing.Point(3, 3)
        Me._fraBase_2.Name = "_fraBase_2"
        Me._fraBase_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraBase_2.Size = New System.Drawing.Size(779, 473)
        Me._fraBase_2.TabIndex = 76
        Me._fraBase_2.TabStop = False
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(26, 42)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(632, 24)
        Me.Label24.TabIndex = 0
        Me.Label24.Text = "Advanced Settings has moved to the preceding tab - Settings"
        Me._SSTab1_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me._SSTab1_TabPage3.Controls.Add(Me._fraBase_3)
        Me._SSTab1_TabPage3.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage3.Name = "_SSTab1_TabPage3"
        Me._SSTab1_TabPage3.Size = New System.Drawing.Size(784, 549)
        Me._SSTab1_TabPage3.TabIndex = 3
        Me._SSTab1_TabPage3.Text = "Payments and Credits"
        Me._fraBase_3.BackColor = System.Drawing.SystemColors.Control
        Me._fraBase_3.Controls.Add(Me.TabCtlPaymentsCredits)
        Me._fraBase_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraBase_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraBase_3.Location = New System.Drawing.Point(3, 3)
        Me._fraBase_3.Name = "_fraBase_3"
        Me._fraBase_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraBase_3.Size = New System.Drawing.Size(769, 465)
        Me._fraBase_3.TabIndex = 255
        Me._fraBase_3.TabStop = False
        Me.TabCtlPaymentsCredits.Controls.Add(Me.TabReceivePayments)
        Me.TabCtlPaymentsCredits.Controls.Add(Me.TabCreditMemos)
        Me.TabCtlPaymentsCredits.Controls.Add(Me.TabBillPayments)
        Me.TabCtlPaymentsCredits.Location = New System.Drawing.Point(6, 5)
        Me.TabCtlPaymentsCredits.Name = "TabCtlPaymentsCredits"
        Me.TabCtlPaymentsCredits.SelectedIndex = 0
        Me.TabCtlPaymentsCredits.Size = New System.Drawing.Size(757, 443)
        Me.TabCtlPaymentsCredits.TabIndex = 258
        Me.TabReceivePayments.BackColor = System.Drawing.SystemColors.Control
        Me.TabReceivePayments.Controls.Add(Me.fraRPApply)
        Me.TabReceivePayments.Location = New System.Drawing.Point(4, 23)
        Me.TabReceivePayments.Name = "TabReceivePayments"
        Me.TabReceivePayments.Padding = New System.Windows.Forms.Padding(3)
        Me.TabReceivePayments.Size = New System.Drawing.Size(749, 416)
        Me.TabReceivePayments.TabIndex = 0
        Me.TabReceivePayments.Text = "Customer Receive Payments / Invoices"
        Me.fraRPApply.BackColor = System.Drawing.SystemColors.Control
        Me.fraRPApply.Controls.Add(Me.grpRPApply)
        Me.fraRPApply.Controls.Add(Me.grpRPInvoices)
        Me.fraRPApply.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraRPApply.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraRPApply.Location = New System.Drawing.Point(16, 10)
        Me.fraRPApply.Name = "fraRPApply"
        Me.fraRPApply.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraRPApply.Size = New System.Drawing.Size(717, 393)
        Me.fraRPApply.TabIndex = 71
        Me.fraRPApply.TabStop = False
        Me.fraRPApply.Text = "Customer Payment / Invoice Apply Rules"
        Me.grpRPApply.Controls.Add(Me.chkRPInvNotMatchingDontApply)
        Me.grpRPApply.Controls.Add(Me.chkRPInvRefNoNotFoundDontApply)
        Me.grpRPApply.Controls.Add(Me.optRPApplyNot)
        Me.grpRPApply.Controls.Add(Me.cboRPAccntAR)
        Me.grpRPApply.Controls.Add(Me.chkRPInvRefNoBlankDontApply)
        Me.grpRPApply.Controls.Add(Me.chkRPDontCMApply)
        Me.grpRPApply.Controls.Add(Me._lbl_11)
        Me.grpRPApply.Controls.Add(Me.chkRPInvNoAfter)
        Me.grpRPApply.Controls.Add(Me.txtRPInvAfter)
        Me.grpRPApply.Controls.Add(Me.chkRPDontUse1StSPLAccnt)
        Me.grpRPApply.Controls.Add(Me._chkRPInvRefNoInMemo_0)
        Me.grpRPApply.Controls.Add(Me._chkRPInvRefNoInMemo_1)
        Me.grpRPApply.Controls.Add(Me.chkRPDontDoCredits)
        Me.grpRPApply.Controls.Add(Me.chkRPDoPartialPayments)
        Me.grpRPApply.Controls.Add(Me.optRPApplyByTrans)
        Me.grpRPApply.Controls.Add(Me.chkRPMultiDoMatchingAmtsFirst)
        Me.grpRPApply.Controls.Add(Me.optRPApplyAuto)
        Me.grpRPApply.Controls.Add(Me.chkRPMulti)
        Me.grpRPApply.Controls.Add(Me.txtRPDaysBack)
        Me.grpRPApply.Controls.Add(Me.optRPApplyByAmt)
        Me.grpRPApply.Controls.Add(Me.optRPApplyAutoBySPL)
        Me.grpRPApply.Controls.Add(Me._lbl_10)
        Me.grpRPApply.Location = New System.Drawing.Point(6, 16)
        Me.grpRPApply.Name = "grpRPApply"
        Me.grpRPApply.Size = New System.Drawing.Size(331, 371)
        Me.grpRPApply.TabIndex = 429
        Me.grpRPApply.TabStop = False
        Me.grpRPApply.Text = "Receive Payments Apply"
        Me.cboRPAccntAR.BackColor = System.Drawing.SystemColors.Window
        Me.cboRPAccntAR.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboRPAccntAR.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboRPAccntAR.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboRPAccntAR.Location = New System.Drawing.Point(14, 329)
        Me.cboRPAccntAR.Name = "cboRPAccntAR"
        Me.cboRPAccntAR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboRPAccntAR.Size = New System.Drawing.Size(298, 22)
        Me.cboRPAccntAR.TabIndex = 228
        Me.cboRPAccntAR.Tag = "cboRPAccntAR"
        Me._lbl_11.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_11.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lbl_11.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_11.Location = New System.Drawing.Point(11, 309)
        Me._lbl_11.Name = "_lbl_11"
        Me._lbl_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_11.Size = New System.Drawing.Size(121, 17)
        Me._lbl_11.TabIndex = 229
        Me._lbl_11.Text = "AR Accnt for AutoApply"
        Me.chkRPDontUse1StSPLAccnt.BackColor = System.Drawing.SystemColors.Control
        Me.chkRPDontUse1StSPLAccnt.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRPDontUse1StSPLAccnt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRPDontUse1StSPLAccnt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRPDontUse1StSPLAccnt.Location = New System.Drawing.Point(141, 221)
        Me.chkRPDontUse1StSPLAccnt.Name = "chkRPDontUse1StSPLAccnt"
        Me.chkRPDontUse1StSPLAccnt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRPDontUse1StSPLAccnt.Size = New System.Drawing.Size(145, 25)
        Me.chkRPDontUse1StSPLAccnt.TabIndex = 267
        Me.chkRPDontUse1StSPLAccnt.Tag = "chkRPDontUse1StSPLAccnt"
        Me.chkRPDontUse1StSPLAccnt.Text = "Don't Use 1St SPL Accnt"
        Me.chkRPDontUse1StSPLAccnt.UseVisualStyleBackColor = False
        Me.optRPApplyAutoBySPL.AutoSize = True
        Me.optRPApplyAutoBySPL.BackColor = System.Drawing.SystemColors.Control
        Me.optRPApplyAutoBySPL.Cursor = System.Windows.Forms.Cursors.Default
        Me.optRPApplyAutoBySPL.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRPApplyAutoBySPL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRPApplyAutoBySPL.Location = New System.Drawing.Point(106, 18)
        Me.optRPApplyAutoBySPL.Name = "optRPApplyAutoBySPL"
        Me.optRPApplyAutoBySPL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optRPApplyAutoBySPL.Size = New System.Drawing.Size(86, 18)
        Me.optRPApplyAutoBySPL.TabIndex = 72
        Me.optRPApplyAutoBySPL.TabStop = True
        Me.optRPApplyAutoBySPL.Tag = "optRPApplyAutoBySPL"
        Me.optRPApplyAutoBySPL.Text = "Auto By SPL"
        Me.optRPApplyAutoBySPL.UseVisualStyleBackColor = False
        Me._lbl_10.BackColor = System.Drawing.SystemColors.Control
    End Sub
#End Region
End Class
