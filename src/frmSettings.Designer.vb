Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class frmSettings
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public WithEvents fraNames As System.Windows.Forms.GroupBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents txtCustomerIfNeeded As System.Windows.Forms.TextBox
    Public WithEvents chkForceCustomer As System.Windows.Forms.CheckBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents txtVendorIfNeeded As System.Windows.Forms.TextBox
    Public WithEvents chkForceVendor As System.Windows.Forms.CheckBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents cboOverrideCustomerType As System.Windows.Forms.ComboBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents _optOverrideHidden_0 As System.Windows.Forms.RadioButton
    Public WithEvents _optOverrideHidden_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optOverrideHidden_2 As System.Windows.Forms.RadioButton
    Public WithEvents fraBlanks As System.Windows.Forms.GroupBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents cboCurrency As System.Windows.Forms.ComboBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents cboDLM As System.Windows.Forms.ComboBox
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents cboItemBlank As System.Windows.Forms.ComboBox
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents cboItemTypeBlank As System.Windows.Forms.ComboBox
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents cboTaxVendorBlank As System.Windows.Forms.ComboBox
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents _cboAccntIfBlank_0 As System.Windows.Forms.ComboBox
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents _cboAccntIfBlank_1 As System.Windows.Forms.ComboBox
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents _cboAccntIfBlank_2 As System.Windows.Forms.ComboBox
    Public WithEvents fraOther As System.Windows.Forms.GroupBox
    Public WithEvents chkDontCheckUpdates As System.Windows.Forms.CheckBox
    Public WithEvents fraTrnsType As System.Windows.Forms.GroupBox
    Public WithEvents chkReplaceTransTypes As System.Windows.Forms.CheckBox
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents _cboTrnsTypeWas_0 As System.Windows.Forms.ComboBox
    Public WithEvents _cboTrnsTypeTo_0 As System.Windows.Forms.ComboBox
    Public WithEvents _cboTrnsTypeWas_1 As System.Windows.Forms.ComboBox
    Public WithEvents _cboTrnsTypeTo_1 As System.Windows.Forms.ComboBox
    Public WithEvents _cboTrnsTypeWas_2 As System.Windows.Forms.ComboBox
    Public WithEvents _cboTrnsTypeTo_2 As System.Windows.Forms.ComboBox
    Public WithEvents _cboTrnsTypeWas_3 As System.Windows.Forms.ComboBox
    Public WithEvents _cboTrnsTypeTo_3 As System.Windows.Forms.ComboBox
    Public WithEvents chkReplaceTransTypesMakeSPLTrns As System.Windows.Forms.CheckBox
    Public WithEvents chkCreditIfTransAmtReversed As System.Windows.Forms.CheckBox
    Public WithEvents chkCreditIfTransAmtReversedSign As System.Windows.Forms.CheckBox
    Public WithEvents fraAccntOverride As System.Windows.Forms.GroupBox
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents Label18 As System.Windows.Forms.Label
    Public WithEvents Label19 As System.Windows.Forms.Label
    Public WithEvents _chkAccntOverrideActive_0 As System.Windows.Forms.CheckBox
    Public WithEvents _chkAccntOverrideInSPL_0 As System.Windows.Forms.CheckBox
    Public WithEvents _cboAccntOverride_0 As System.Windows.Forms.ComboBox
    Public WithEvents _cboAccntOverrideIfItIs_0 As System.Windows.Forms.ComboBox
    Public WithEvents _cboAccntOverrideTransType_0 As System.Windows.Forms.ComboBox
    Public WithEvents _chkAccntOverrideActive_1 As System.Windows.Forms.CheckBox
    Public WithEvents _chkAccntOverrideInSPL_1 As System.Windows.Forms.CheckBox
    Public WithEvents _cboAccntOverride_1 As System.Windows.Forms.ComboBox
    Public WithEvents _cboAccntOverrideIfItIs_1 As System.Windows.Forms.ComboBox
    Public WithEvents _cboAccntOverrideTransType_1 As System.Windows.Forms.ComboBox
    Public WithEvents _chkAccntOverrideActive_2 As System.Windows.Forms.CheckBox
    Public WithEvents _chkAccntOverrideInSPL_2 As System.Windows.Forms.CheckBox
    Public WithEvents _cboAccntOverride_2 As System.Windows.Forms.ComboBox
    Public WithEvents _cboAccntOverrideIfItIs_2 As System.Windows.Forms.ComboBox
    Public WithEvents _cboAccntOverrideTransType_2 As System.Windows.Forms.ComboBox
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents cmdSaveSettings As System.Windows.Forms.Button
    Public WithEvents cmdReturn As System.Windows.Forms.Button
    'Control arrays, in index order: the code reads them as X(i), X.Count and X.Item(i).
    Public optOverrideHidden As List(Of System.Windows.Forms.RadioButton)
    Public cboAccntIfBlank As List(Of System.Windows.Forms.ComboBox)
    Public cboTrnsTypeWas As List(Of System.Windows.Forms.ComboBox)
    Public cboTrnsTypeTo As List(Of System.Windows.Forms.ComboBox)
    Public chkAccntOverrideActive As List(Of System.Windows.Forms.CheckBox)
    Public chkAccntOverrideInSPL As List(Of System.Windows.Forms.CheckBox)
    Public cboAccntOverride As List(Of System.Windows.Forms.ComboBox)
    Public cboAccntOverrideIfItIs As List(Of System.Windows.Forms.ComboBox)
    Public cboAccntOverrideTransType As List(Of System.Windows.Forms.ComboBox)
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.fraNames = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtCustomerIfNeeded = New System.Windows.Forms.TextBox()
        Me.chkForceCustomer = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtVendorIfNeeded = New System.Windows.Forms.TextBox()
        Me.chkForceVendor = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboOverrideCustomerType = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me._optOverrideHidden_0 = New System.Windows.Forms.RadioButton()
        Me._optOverrideHidden_1 = New System.Windows.Forms.RadioButton()
        Me._optOverrideHidden_2 = New System.Windows.Forms.RadioButton()
        Me.fraBlanks = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboCurrency = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboDLM = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboItemBlank = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cboItemTypeBlank = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cboTaxVendorBlank = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me._cboAccntIfBlank_0 = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me._cboAccntIfBlank_1 = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me._cboAccntIfBlank_2 = New System.Windows.Forms.ComboBox()
        Me.fraOther = New System.Windows.Forms.GroupBox()
        Me.chkDontCheckUpdates = New System.Windows.Forms.CheckBox()
        Me.fraTrnsType = New System.Windows.Forms.GroupBox()
        Me.chkReplaceTransTypes = New System.Windows.Forms.CheckBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me._cboTrnsTypeWas_0 = New System.Windows.Forms.ComboBox()
        Me._cboTrnsTypeTo_0 = New System.Windows.Forms.ComboBox()
        Me._cboTrnsTypeWas_1 = New System.Windows.Forms.ComboBox()
        Me._cboTrnsTypeTo_1 = New System.Windows.Forms.ComboBox()
        Me._cboTrnsTypeWas_2 = New System.Windows.Forms.ComboBox()
        Me._cboTrnsTypeTo_2 = New System.Windows.Forms.ComboBox()
        Me._cboTrnsTypeWas_3 = New System.Windows.Forms.ComboBox()
        Me._cboTrnsTypeTo_3 = New System.Windows.Forms.ComboBox()
        Me.chkReplaceTransTypesMakeSPLTrns = New System.Windows.Forms.CheckBox()
        Me.chkCreditIfTransAmtReversed = New System.Windows.Forms.CheckBox()
        Me.chkCreditIfTransAmtReversedSign = New System.Windows.Forms.CheckBox()
        Me.fraAccntOverride = New System.Windows.Forms.GroupBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me._chkAccntOverrideActive_0 = New System.Windows.Forms.CheckBox()
        Me._chkAccntOverrideInSPL_0 = New System.Windows.Forms.CheckBox()
        Me._cboAccntOverride_0 = New System.Windows.Forms.ComboBox()
        Me._cboAccntOverrideIfItIs_0 = New System.Windows.Forms.ComboBox()
        Me._cboAccntOverrideTransType_0 = New System.Windows.Forms.ComboBox()
        Me._chkAccntOverrideActive_1 = New System.Windows.Forms.CheckBox()
        Me._chkAccntOverrideInSPL_1 = New System.Windows.Forms.CheckBox()
        Me._cboAccntOverride_1 = New System.Windows.Forms.ComboBox()
        Me._cboAccntOverrideIfItIs_1 = New System.Windows.Forms.ComboBox()
        Me._cboAccntOverrideTransType_1 = New System.Windows.Forms.ComboBox()
        Me._chkAccntOverrideActive_2 = New System.Windows.Forms.CheckBox()
        Me._chkAccntOverrideInSPL_2 = New System.Windows.Forms.CheckBox()
        Me._cboAccntOverride_2 = New System.Windows.Forms.ComboBox()
        Me._cboAccntOverrideIfItIs_2 = New System.Windows.Forms.ComboBox()
        Me._cboAccntOverrideTransType_2 = New System.Windows.Forms.ComboBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdSaveSettings = New System.Windows.Forms.Button()
        Me.cmdReturn = New System.Windows.Forms.Button()
        Me.fraNames.SuspendLayout()
        Me.fraBlanks.SuspendLayout()
        Me.fraOther.SuspendLayout()
        Me.fraTrnsType.SuspendLayout()
        Me.fraAccntOverride.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraNames
        '
        Me.fraNames.Location = New System.Drawing.Point(8, 8)
        Me.fraNames.Name = "fraNames"
        Me.fraNames.Size = New System.Drawing.Size(380, 226)
        Me.fraNames.TabIndex = 0
        Me.fraNames.Text = "Customer and vendor"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(140, 21)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Customer if none given:"
        '
        'txtCustomerIfNeeded
        '
        Me.txtCustomerIfNeeded.Location = New System.Drawing.Point(156, 20)
        Me.txtCustomerIfNeeded.Name = "txtCustomerIfNeeded"
        Me.txtCustomerIfNeeded.Size = New System.Drawing.Size(200, 21)
        Me.txtCustomerIfNeeded.TabIndex = 2
        Me.txtCustomerIfNeeded.Tag = "txtCustomerIfNeeded"
        '
        'chkForceCustomer
        '
        Me.chkForceCustomer.Location = New System.Drawing.Point(10, 45)
        Me.chkForceCustomer.Name = "chkForceCustomer"
        Me.chkForceCustomer.Size = New System.Drawing.Size(350, 21)
        Me.chkForceCustomer.TabIndex = 3
        Me.chkForceCustomer.Tag = "chkForceCustomer"
        Me.chkForceCustomer.Text = "Use this customer for every transaction"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(10, 70)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(140, 21)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Vendor if none given:"
        '
        'txtVendorIfNeeded
        '
        Me.txtVendorIfNeeded.Location = New System.Drawing.Point(156, 70)
        Me.txtVendorIfNeeded.Name = "txtVendorIfNeeded"
        Me.txtVendorIfNeeded.Size = New System.Drawing.Size(200, 21)
        Me.txtVendorIfNeeded.TabIndex = 5
        Me.txtVendorIfNeeded.Tag = "txtVendorIfNeeded"
        '
        'chkForceVendor
        '
        Me.chkForceVendor.Location = New System.Drawing.Point(10, 95)
        Me.chkForceVendor.Name = "chkForceVendor"
        Me.chkForceVendor.Size = New System.Drawing.Size(350, 21)
        Me.chkForceVendor.TabIndex = 6
        Me.chkForceVendor.Tag = "chkForceVendor"
        Me.chkForceVendor.Text = "Use this vendor for every transaction"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(10, 120)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(140, 21)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Customer type for all:"
        '
        'cboOverrideCustomerType
        '
        Me.cboOverrideCustomerType.Location = New System.Drawing.Point(156, 120)
        Me.cboOverrideCustomerType.Name = "cboOverrideCustomerType"
        Me.cboOverrideCustomerType.Size = New System.Drawing.Size(200, 21)
        Me.cboOverrideCustomerType.TabIndex = 8
        Me.cboOverrideCustomerType.Tag = "cboOverrideCustomerType"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(10, 145)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(350, 21)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Customers added or changed are:"
        '
        '_optOverrideHidden_0
        '
        Me._optOverrideHidden_0.Location = New System.Drawing.Point(10, 170)
        Me._optOverrideHidden_0.Name = "_optOverrideHidden_0"
        Me._optOverrideHidden_0.Size = New System.Drawing.Size(350, 21)
        Me._optOverrideHidden_0.TabIndex = 10
        Me._optOverrideHidden_0.Tag = "optOverrideHidden"
        Me._optOverrideHidden_0.Checked = True
        Me._optOverrideHidden_0.Text = "Active or inactive as the HIDDEN field says"
        '
        '_optOverrideHidden_1
        '
        Me._optOverrideHidden_1.Location = New System.Drawing.Point(10, 195)
        Me._optOverrideHidden_1.Name = "_optOverrideHidden_1"
        Me._optOverrideHidden_1.Size = New System.Drawing.Size(170, 21)
        Me._optOverrideHidden_1.TabIndex = 11
        Me._optOverrideHidden_1.Tag = "optOverrideHidden"
        Me._optOverrideHidden_1.Text = "All inactive"
        '
        '_optOverrideHidden_2
        '
        Me._optOverrideHidden_2.Location = New System.Drawing.Point(186, 195)
        Me._optOverrideHidden_2.Name = "_optOverrideHidden_2"
        Me._optOverrideHidden_2.Size = New System.Drawing.Size(170, 21)
        Me._optOverrideHidden_2.TabIndex = 12
        Me._optOverrideHidden_2.Tag = "optOverrideHidden"
        Me._optOverrideHidden_2.Text = "All active"
        '
        'fraBlanks
        '
        Me.fraBlanks.Location = New System.Drawing.Point(8, 240)
        Me.fraBlanks.Name = "fraBlanks"
        Me.fraBlanks.Size = New System.Drawing.Size(380, 226)
        Me.fraBlanks.TabIndex = 13
        Me.fraBlanks.Text = "When a field is blank, use"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(10, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(140, 21)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Currency:"
        '
        'cboCurrency
        '
        Me.cboCurrency.Location = New System.Drawing.Point(156, 20)
        Me.cboCurrency.Name = "cboCurrency"
        Me.cboCurrency.Size = New System.Drawing.Size(200, 21)
        Me.cboCurrency.TabIndex = 15
        Me.cboCurrency.Tag = "cboCurrency"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(10, 45)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(140, 21)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "Delimiter of CSV files:"
        '
        'cboDLM
        '
        Me.cboDLM.Location = New System.Drawing.Point(156, 45)
        Me.cboDLM.Name = "cboDLM"
        Me.cboDLM.Size = New System.Drawing.Size(200, 21)
        Me.cboDLM.TabIndex = 17
        Me.cboDLM.Tag = "cboDLM"
        Me.cboDLM.Items.AddRange(New Object() {"", ",", "[TAB]", ";", "|"})
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(10, 70)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(140, 21)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Item:"
        '
        'cboItemBlank
        '
        Me.cboItemBlank.Location = New System.Drawing.Point(156, 70)
        Me.cboItemBlank.Name = "cboItemBlank"
        Me.cboItemBlank.Size = New System.Drawing.Size(200, 21)
        Me.cboItemBlank.TabIndex = 19
        Me.cboItemBlank.Tag = "cboItemBlank"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(10, 95)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(140, 21)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "Item type:"
        '
        'cboItemTypeBlank
        '
        Me.cboItemTypeBlank.Location = New System.Drawing.Point(156, 95)
        Me.cboItemTypeBlank.Name = "cboItemTypeBlank"
        Me.cboItemTypeBlank.Size = New System.Drawing.Size(200, 21)
        Me.cboItemTypeBlank.TabIndex = 21
        Me.cboItemTypeBlank.Tag = "cboItemTypeBlank"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(10, 120)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(140, 21)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "Sales tax vendor:"
        '
        'cboTaxVendorBlank
        '
        Me.cboTaxVendorBlank.Location = New System.Drawing.Point(156, 120)
        Me.cboTaxVendorBlank.Name = "cboTaxVendorBlank"
        Me.cboTaxVendorBlank.Size = New System.Drawing.Size(200, 21)
        Me.cboTaxVendorBlank.TabIndex = 23
        Me.cboTaxVendorBlank.Tag = "cboTaxVendorBlank"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(10, 145)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(140, 21)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "Account:"
        '
        '_cboAccntIfBlank_0
        '
        Me._cboAccntIfBlank_0.Location = New System.Drawing.Point(156, 145)
        Me._cboAccntIfBlank_0.Name = "_cboAccntIfBlank_0"
        Me._cboAccntIfBlank_0.Size = New System.Drawing.Size(200, 21)
        Me._cboAccntIfBlank_0.TabIndex = 25
        Me._cboAccntIfBlank_0.Tag = "cboAccntIfBlank"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(10, 170)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(140, 21)
        Me.Label11.TabIndex = 26
        Me.Label11.Text = "Expense account:"
        '
        '_cboAccntIfBlank_1
        '
        Me._cboAccntIfBlank_1.Location = New System.Drawing.Point(156, 170)
        Me._cboAccntIfBlank_1.Name = "_cboAccntIfBlank_1"
        Me._cboAccntIfBlank_1.Size = New System.Drawing.Size(200, 21)
        Me._cboAccntIfBlank_1.TabIndex = 27
        Me._cboAccntIfBlank_1.Tag = "cboAccntIfBlank"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(10, 195)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(140, 21)
        Me.Label12.TabIndex = 28
        Me.Label12.Text = "Fixed asset account:"
        '
        '_cboAccntIfBlank_2
        '
        Me._cboAccntIfBlank_2.Location = New System.Drawing.Point(156, 195)
        Me._cboAccntIfBlank_2.Name = "_cboAccntIfBlank_2"
        Me._cboAccntIfBlank_2.Size = New System.Drawing.Size(200, 21)
        Me._cboAccntIfBlank_2.TabIndex = 29
        Me._cboAccntIfBlank_2.Tag = "cboAccntIfBlank"
        '
        'fraOther
        '
        Me.fraOther.Location = New System.Drawing.Point(8, 472)
        Me.fraOther.Name = "fraOther"
        Me.fraOther.Size = New System.Drawing.Size(380, 51)
        Me.fraOther.TabIndex = 30
        Me.fraOther.Text = "Other"
        '
        'chkDontCheckUpdates
        '
        Me.chkDontCheckUpdates.Location = New System.Drawing.Point(10, 20)
        Me.chkDontCheckUpdates.Name = "chkDontCheckUpdates"
        Me.chkDontCheckUpdates.Size = New System.Drawing.Size(350, 21)
        Me.chkDontCheckUpdates.TabIndex = 31
        Me.chkDontCheckUpdates.Tag = "chkDontCheckUpdates"
        Me.chkDontCheckUpdates.Text = "Do not check for updates"
        '
        'fraTrnsType
        '
        Me.fraTrnsType.Location = New System.Drawing.Point(396, 8)
        Me.fraTrnsType.Name = "fraTrnsType"
        Me.fraTrnsType.Size = New System.Drawing.Size(560, 251)
        Me.fraTrnsType.TabIndex = 32
        Me.fraTrnsType.Text = "Transaction types"
        '
        'chkReplaceTransTypes
        '
        Me.chkReplaceTransTypes.Location = New System.Drawing.Point(10, 20)
        Me.chkReplaceTransTypes.Name = "chkReplaceTransTypes"
        Me.chkReplaceTransTypes.Size = New System.Drawing.Size(350, 21)
        Me.chkReplaceTransTypes.TabIndex = 33
        Me.chkReplaceTransTypes.Tag = "chkReplaceTransTypes"
        Me.chkReplaceTransTypes.Text = "Replace transaction types"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(10, 45)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(160, 21)
        Me.Label13.TabIndex = 34
        Me.Label13.Text = "Type in the file"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(176, 45)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(160, 21)
        Me.Label14.TabIndex = 35
        Me.Label14.Text = "Import it as"
        '
        '_cboTrnsTypeWas_0
        '
        Me._cboTrnsTypeWas_0.Location = New System.Drawing.Point(10, 70)
        Me._cboTrnsTypeWas_0.Name = "_cboTrnsTypeWas_0"
        Me._cboTrnsTypeWas_0.Size = New System.Drawing.Size(160, 21)
        Me._cboTrnsTypeWas_0.TabIndex = 36
        Me._cboTrnsTypeWas_0.Tag = "cboTrnsTypeWas"
        Me._cboTrnsTypeWas_0.Items.AddRange(New Object() {"", "INVOICE", "CREDIT MEMO", "CASH SALE", "STMT CHG", "ESTIMATE", "SALESORD", "BILL", "BILL REFUND", "CHECK", "DEPOSIT", "GENERAL JOURNAL", "PURCHORD"})
        '
        '_cboTrnsTypeTo_0
        '
        Me._cboTrnsTypeTo_0.Location = New System.Drawing.Point(176, 70)
        Me._cboTrnsTypeTo_0.Name = "_cboTrnsTypeTo_0"
        Me._cboTrnsTypeTo_0.Size = New System.Drawing.Size(160, 21)
        Me._cboTrnsTypeTo_0.TabIndex = 37
        Me._cboTrnsTypeTo_0.Tag = "cboTrnsTypeTo"
        Me._cboTrnsTypeTo_0.Items.AddRange(New Object() {"", "INVOICE", "CREDIT MEMO", "CASH SALE", "STMT CHG", "ESTIMATE", "SALESORD", "BILL", "BILL REFUND", "CHECK", "DEPOSIT", "GENERAL JOURNAL", "PURCHORD"})
        '
        '_cboTrnsTypeWas_1
        '
        Me._cboTrnsTypeWas_1.Location = New System.Drawing.Point(10, 95)
        Me._cboTrnsTypeWas_1.Name = "_cboTrnsTypeWas_1"
        Me._cboTrnsTypeWas_1.Size = New System.Drawing.Size(160, 21)
        Me._cboTrnsTypeWas_1.TabIndex = 38
        Me._cboTrnsTypeWas_1.Tag = "cboTrnsTypeWas"
        Me._cboTrnsTypeWas_1.Items.AddRange(New Object() {"", "INVOICE", "CREDIT MEMO", "CASH SALE", "STMT CHG", "ESTIMATE", "SALESORD", "BILL", "BILL REFUND", "CHECK", "DEPOSIT", "GENERAL JOURNAL", "PURCHORD"})
        '
        '_cboTrnsTypeTo_1
        '
        Me._cboTrnsTypeTo_1.Location = New System.Drawing.Point(176, 95)
        Me._cboTrnsTypeTo_1.Name = "_cboTrnsTypeTo_1"
        Me._cboTrnsTypeTo_1.Size = New System.Drawing.Size(160, 21)
        Me._cboTrnsTypeTo_1.TabIndex = 39
        Me._cboTrnsTypeTo_1.Tag = "cboTrnsTypeTo"
        Me._cboTrnsTypeTo_1.Items.AddRange(New Object() {"", "INVOICE", "CREDIT MEMO", "CASH SALE", "STMT CHG", "ESTIMATE", "SALESORD", "BILL", "BILL REFUND", "CHECK", "DEPOSIT", "GENERAL JOURNAL", "PURCHORD"})
        '
        '_cboTrnsTypeWas_2
        '
        Me._cboTrnsTypeWas_2.Location = New System.Drawing.Point(10, 120)
        Me._cboTrnsTypeWas_2.Name = "_cboTrnsTypeWas_2"
        Me._cboTrnsTypeWas_2.Size = New System.Drawing.Size(160, 21)
        Me._cboTrnsTypeWas_2.TabIndex = 40
        Me._cboTrnsTypeWas_2.Tag = "cboTrnsTypeWas"
        Me._cboTrnsTypeWas_2.Items.AddRange(New Object() {"", "INVOICE", "CREDIT MEMO", "CASH SALE", "STMT CHG", "ESTIMATE", "SALESORD", "BILL", "BILL REFUND", "CHECK", "DEPOSIT", "GENERAL JOURNAL", "PURCHORD"})
        '
        '_cboTrnsTypeTo_2
        '
        Me._cboTrnsTypeTo_2.Location = New System.Drawing.Point(176, 120)
        Me._cboTrnsTypeTo_2.Name = "_cboTrnsTypeTo_2"
        Me._cboTrnsTypeTo_2.Size = New System.Drawing.Size(160, 21)
        Me._cboTrnsTypeTo_2.TabIndex = 41
        Me._cboTrnsTypeTo_2.Tag = "cboTrnsTypeTo"
        Me._cboTrnsTypeTo_2.Items.AddRange(New Object() {"", "INVOICE", "CREDIT MEMO", "CASH SALE", "STMT CHG", "ESTIMATE", "SALESORD", "BILL", "BILL REFUND", "CHECK", "DEPOSIT", "GENERAL JOURNAL", "PURCHORD"})
        '
        '_cboTrnsTypeWas_3
        '
        Me._cboTrnsTypeWas_3.Location = New System.Drawing.Point(10, 145)
        Me._cboTrnsTypeWas_3.Name = "_cboTrnsTypeWas_3"
        Me._cboTrnsTypeWas_3.Size = New System.Drawing.Size(160, 21)
        Me._cboTrnsTypeWas_3.TabIndex = 42
        Me._cboTrnsTypeWas_3.Tag = "cboTrnsTypeWas"
        Me._cboTrnsTypeWas_3.Items.AddRange(New Object() {"", "INVOICE", "CREDIT MEMO", "CASH SALE", "STMT CHG", "ESTIMATE", "SALESORD", "BILL", "BILL REFUND", "CHECK", "DEPOSIT", "GENERAL JOURNAL", "PURCHORD"})
        '
        '_cboTrnsTypeTo_3
        '
        Me._cboTrnsTypeTo_3.Location = New System.Drawing.Point(176, 145)
        Me._cboTrnsTypeTo_3.Name = "_cboTrnsTypeTo_3"
        Me._cboTrnsTypeTo_3.Size = New System.Drawing.Size(160, 21)
        Me._cboTrnsTypeTo_3.TabIndex = 43
        Me._cboTrnsTypeTo_3.Tag = "cboTrnsTypeTo"
        Me._cboTrnsTypeTo_3.Items.AddRange(New Object() {"", "INVOICE", "CREDIT MEMO", "CASH SALE", "STMT CHG", "ESTIMATE", "SALESORD", "BILL", "BILL REFUND", "CHECK", "DEPOSIT", "GENERAL JOURNAL", "PURCHORD"})
        '
        'chkReplaceTransTypesMakeSPLTrns
        '
        Me.chkReplaceTransTypesMakeSPLTrns.Location = New System.Drawing.Point(10, 170)
        Me.chkReplaceTransTypesMakeSPLTrns.Name = "chkReplaceTransTypesMakeSPLTrns"
        Me.chkReplaceTransTypesMakeSPLTrns.Size = New System.Drawing.Size(500, 21)
        Me.chkReplaceTransTypesMakeSPLTrns.TabIndex = 44
        Me.chkReplaceTransTypesMakeSPLTrns.Tag = "chkReplaceTransTypesMakeSPLTrns"
        Me.chkReplaceTransTypesMakeSPLTrns.Text = "Split lines take the transaction's type"
        '
        'chkCreditIfTransAmtReversed
        '
        Me.chkCreditIfTransAmtReversed.Location = New System.Drawing.Point(10, 195)
        Me.chkCreditIfTransAmtReversed.Name = "chkCreditIfTransAmtReversed"
        Me.chkCreditIfTransAmtReversed.Size = New System.Drawing.Size(530, 21)
        Me.chkCreditIfTransAmtReversed.TabIndex = 45
        Me.chkCreditIfTransAmtReversed.Tag = "chkCreditIfTransAmtReversed"
        Me.chkCreditIfTransAmtReversed.Text = "Amount of the other sign: invoice becomes credit memo, bill becomes bill refund"
        '
        'chkCreditIfTransAmtReversedSign
        '
        Me.chkCreditIfTransAmtReversedSign.Location = New System.Drawing.Point(30, 220)
        Me.chkCreditIfTransAmtReversedSign.Name = "chkCreditIfTransAmtReversedSign"
        Me.chkCreditIfTransAmtReversedSign.Size = New System.Drawing.Size(500, 21)
        Me.chkCreditIfTransAmtReversedSign.TabIndex = 46
        Me.chkCreditIfTransAmtReversedSign.Tag = "chkCreditIfTransAmtReversedSign"
        Me.chkCreditIfTransAmtReversedSign.Text = "and turn the sign of quantity and price"
        '
        'fraAccntOverride
        '
        Me.fraAccntOverride.Location = New System.Drawing.Point(396, 265)
        Me.fraAccntOverride.Name = "fraAccntOverride"
        Me.fraAccntOverride.Size = New System.Drawing.Size(560, 126)
        Me.fraAccntOverride.TabIndex = 47
        Me.fraAccntOverride.Text = "Account overrides"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(10, 20)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(45, 21)
        Me.Label15.TabIndex = 48
        Me.Label15.Text = "Active"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(61, 20)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(60, 21)
        Me.Label16.TabIndex = 49
        Me.Label16.Text = "Split lines"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(127, 20)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(130, 21)
        Me.Label17.TabIndex = 50
        Me.Label17.Text = "Use account"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(263, 20)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(130, 21)
        Me.Label18.TabIndex = 51
        Me.Label18.Text = "If the account is (a,b)"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(399, 20)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(130, 21)
        Me.Label19.TabIndex = 52
        Me.Label19.Text = "For types (a,b)"
        '
        '_chkAccntOverrideActive_0
        '
        Me._chkAccntOverrideActive_0.Location = New System.Drawing.Point(10, 45)
        Me._chkAccntOverrideActive_0.Name = "_chkAccntOverrideActive_0"
        Me._chkAccntOverrideActive_0.Size = New System.Drawing.Size(45, 21)
        Me._chkAccntOverrideActive_0.TabIndex = 53
        Me._chkAccntOverrideActive_0.Tag = "chkAccntOverrideActive"
        '
        '_chkAccntOverrideInSPL_0
        '
        Me._chkAccntOverrideInSPL_0.Location = New System.Drawing.Point(61, 45)
        Me._chkAccntOverrideInSPL_0.Name = "_chkAccntOverrideInSPL_0"
        Me._chkAccntOverrideInSPL_0.Size = New System.Drawing.Size(60, 21)
        Me._chkAccntOverrideInSPL_0.TabIndex = 54
        Me._chkAccntOverrideInSPL_0.Tag = "chkAccntOverrideInSPL"
        '
        '_cboAccntOverride_0
        '
        Me._cboAccntOverride_0.Location = New System.Drawing.Point(127, 45)
        Me._cboAccntOverride_0.Name = "_cboAccntOverride_0"
        Me._cboAccntOverride_0.Size = New System.Drawing.Size(130, 21)
        Me._cboAccntOverride_0.TabIndex = 55
        Me._cboAccntOverride_0.Tag = "cboAccntOverride"
        '
        '_cboAccntOverrideIfItIs_0
        '
        Me._cboAccntOverrideIfItIs_0.Location = New System.Drawing.Point(263, 45)
        Me._cboAccntOverrideIfItIs_0.Name = "_cboAccntOverrideIfItIs_0"
        Me._cboAccntOverrideIfItIs_0.Size = New System.Drawing.Size(130, 21)
        Me._cboAccntOverrideIfItIs_0.TabIndex = 56
        Me._cboAccntOverrideIfItIs_0.Tag = "cboAccntOverrideIfItIs"
        '
        '_cboAccntOverrideTransType_0
        '
        Me._cboAccntOverrideTransType_0.Location = New System.Drawing.Point(399, 45)
        Me._cboAccntOverrideTransType_0.Name = "_cboAccntOverrideTransType_0"
        Me._cboAccntOverrideTransType_0.Size = New System.Drawing.Size(130, 21)
        Me._cboAccntOverrideTransType_0.TabIndex = 57
        Me._cboAccntOverrideTransType_0.Tag = "cboAccntOverrideTransType"
        '
        '_chkAccntOverrideActive_1
        '
        Me._chkAccntOverrideActive_1.Location = New System.Drawing.Point(10, 70)
        Me._chkAccntOverrideActive_1.Name = "_chkAccntOverrideActive_1"
        Me._chkAccntOverrideActive_1.Size = New System.Drawing.Size(45, 21)
        Me._chkAccntOverrideActive_1.TabIndex = 58
        Me._chkAccntOverrideActive_1.Tag = "chkAccntOverrideActive"
        '
        '_chkAccntOverrideInSPL_1
        '
        Me._chkAccntOverrideInSPL_1.Location = New System.Drawing.Point(61, 70)
        Me._chkAccntOverrideInSPL_1.Name = "_chkAccntOverrideInSPL_1"
        Me._chkAccntOverrideInSPL_1.Size = New System.Drawing.Size(60, 21)
        Me._chkAccntOverrideInSPL_1.TabIndex = 59
        Me._chkAccntOverrideInSPL_1.Tag = "chkAccntOverrideInSPL"
        '
        '_cboAccntOverride_1
        '
        Me._cboAccntOverride_1.Location = New System.Drawing.Point(127, 70)
        Me._cboAccntOverride_1.Name = "_cboAccntOverride_1"
        Me._cboAccntOverride_1.Size = New System.Drawing.Size(130, 21)
        Me._cboAccntOverride_1.TabIndex = 60
        Me._cboAccntOverride_1.Tag = "cboAccntOverride"
        '
        '_cboAccntOverrideIfItIs_1
        '
        Me._cboAccntOverrideIfItIs_1.Location = New System.Drawing.Point(263, 70)
        Me._cboAccntOverrideIfItIs_1.Name = "_cboAccntOverrideIfItIs_1"
        Me._cboAccntOverrideIfItIs_1.Size = New System.Drawing.Size(130, 21)
        Me._cboAccntOverrideIfItIs_1.TabIndex = 61
        Me._cboAccntOverrideIfItIs_1.Tag = "cboAccntOverrideIfItIs"
        '
        '_cboAccntOverrideTransType_1
        '
        Me._cboAccntOverrideTransType_1.Location = New System.Drawing.Point(399, 70)
        Me._cboAccntOverrideTransType_1.Name = "_cboAccntOverrideTransType_1"
        Me._cboAccntOverrideTransType_1.Size = New System.Drawing.Size(130, 21)
        Me._cboAccntOverrideTransType_1.TabIndex = 62
        Me._cboAccntOverrideTransType_1.Tag = "cboAccntOverrideTransType"
        '
        '_chkAccntOverrideActive_2
        '
        Me._chkAccntOverrideActive_2.Location = New System.Drawing.Point(10, 95)
        Me._chkAccntOverrideActive_2.Name = "_chkAccntOverrideActive_2"
        Me._chkAccntOverrideActive_2.Size = New System.Drawing.Size(45, 21)
        Me._chkAccntOverrideActive_2.TabIndex = 63
        Me._chkAccntOverrideActive_2.Tag = "chkAccntOverrideActive"
        '
        '_chkAccntOverrideInSPL_2
        '
        Me._chkAccntOverrideInSPL_2.Location = New System.Drawing.Point(61, 95)
        Me._chkAccntOverrideInSPL_2.Name = "_chkAccntOverrideInSPL_2"
        Me._chkAccntOverrideInSPL_2.Size = New System.Drawing.Size(60, 21)
        Me._chkAccntOverrideInSPL_2.TabIndex = 64
        Me._chkAccntOverrideInSPL_2.Tag = "chkAccntOverrideInSPL"
        '
        '_cboAccntOverride_2
        '
        Me._cboAccntOverride_2.Location = New System.Drawing.Point(127, 95)
        Me._cboAccntOverride_2.Name = "_cboAccntOverride_2"
        Me._cboAccntOverride_2.Size = New System.Drawing.Size(130, 21)
        Me._cboAccntOverride_2.TabIndex = 65
        Me._cboAccntOverride_2.Tag = "cboAccntOverride"
        '
        '_cboAccntOverrideIfItIs_2
        '
        Me._cboAccntOverrideIfItIs_2.Location = New System.Drawing.Point(263, 95)
        Me._cboAccntOverrideIfItIs_2.Name = "_cboAccntOverrideIfItIs_2"
        Me._cboAccntOverrideIfItIs_2.Size = New System.Drawing.Size(130, 21)
        Me._cboAccntOverrideIfItIs_2.TabIndex = 66
        Me._cboAccntOverrideIfItIs_2.Tag = "cboAccntOverrideIfItIs"
        '
        '_cboAccntOverrideTransType_2
        '
        Me._cboAccntOverrideTransType_2.Location = New System.Drawing.Point(399, 95)
        Me._cboAccntOverrideTransType_2.Name = "_cboAccntOverrideTransType_2"
        Me._cboAccntOverrideTransType_2.Size = New System.Drawing.Size(130, 21)
        Me._cboAccntOverrideTransType_2.TabIndex = 67
        Me._cboAccntOverrideTransType_2.Tag = "cboAccntOverrideTransType"
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(8, 533)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(110, 28)
        Me.cmdClose.TabIndex = 68
        Me.cmdClose.Text = "Save and Close"
        '
        'cmdSaveSettings
        '
        Me.cmdSaveSettings.Location = New System.Drawing.Point(126, 533)
        Me.cmdSaveSettings.Name = "cmdSaveSettings"
        Me.cmdSaveSettings.Size = New System.Drawing.Size(110, 28)
        Me.cmdSaveSettings.TabIndex = 69
        Me.cmdSaveSettings.Text = "Save Settings"
        '
        'cmdReturn
        '
        Me.cmdReturn.Location = New System.Drawing.Point(244, 533)
        Me.cmdReturn.Name = "cmdReturn"
        Me.cmdReturn.Size = New System.Drawing.Size(110, 28)
        Me.cmdReturn.TabIndex = 70
        Me.cmdReturn.Text = "Return"
        Me.fraNames.Controls.Add(Me.Label1)
        Me.fraNames.Controls.Add(Me.txtCustomerIfNeeded)
        Me.fraNames.Controls.Add(Me.chkForceCustomer)
        Me.fraNames.Controls.Add(Me.Label2)
        Me.fraNames.Controls.Add(Me.txtVendorIfNeeded)
        Me.fraNames.Controls.Add(Me.chkForceVendor)
        Me.fraNames.Controls.Add(Me.Label3)
        Me.fraNames.Controls.Add(Me.cboOverrideCustomerType)
        Me.fraNames.Controls.Add(Me.Label4)
        Me.fraNames.Controls.Add(Me._optOverrideHidden_0)
        Me.fraNames.Controls.Add(Me._optOverrideHidden_1)
        Me.fraNames.Controls.Add(Me._optOverrideHidden_2)
        Me.fraBlanks.Controls.Add(Me.Label5)
        Me.fraBlanks.Controls.Add(Me.cboCurrency)
        Me.fraBlanks.Controls.Add(Me.Label6)
        Me.fraBlanks.Controls.Add(Me.cboDLM)
        Me.fraBlanks.Controls.Add(Me.Label7)
        Me.fraBlanks.Controls.Add(Me.cboItemBlank)
        Me.fraBlanks.Controls.Add(Me.Label8)
        Me.fraBlanks.Controls.Add(Me.cboItemTypeBlank)
        Me.fraBlanks.Controls.Add(Me.Label9)
        Me.fraBlanks.Controls.Add(Me.cboTaxVendorBlank)
        Me.fraBlanks.Controls.Add(Me.Label10)
        Me.fraBlanks.Controls.Add(Me._cboAccntIfBlank_0)
        Me.fraBlanks.Controls.Add(Me.Label11)
        Me.fraBlanks.Controls.Add(Me._cboAccntIfBlank_1)
        Me.fraBlanks.Controls.Add(Me.Label12)
        Me.fraBlanks.Controls.Add(Me._cboAccntIfBlank_2)
        Me.fraOther.Controls.Add(Me.chkDontCheckUpdates)
        Me.fraTrnsType.Controls.Add(Me.chkReplaceTransTypes)
        Me.fraTrnsType.Controls.Add(Me.Label13)
        Me.fraTrnsType.Controls.Add(Me.Label14)
        Me.fraTrnsType.Controls.Add(Me._cboTrnsTypeWas_0)
        Me.fraTrnsType.Controls.Add(Me._cboTrnsTypeTo_0)
        Me.fraTrnsType.Controls.Add(Me._cboTrnsTypeWas_1)
        Me.fraTrnsType.Controls.Add(Me._cboTrnsTypeTo_1)
        Me.fraTrnsType.Controls.Add(Me._cboTrnsTypeWas_2)
        Me.fraTrnsType.Controls.Add(Me._cboTrnsTypeTo_2)
        Me.fraTrnsType.Controls.Add(Me._cboTrnsTypeWas_3)
        Me.fraTrnsType.Controls.Add(Me._cboTrnsTypeTo_3)
        Me.fraTrnsType.Controls.Add(Me.chkReplaceTransTypesMakeSPLTrns)
        Me.fraTrnsType.Controls.Add(Me.chkCreditIfTransAmtReversed)
        Me.fraTrnsType.Controls.Add(Me.chkCreditIfTransAmtReversedSign)
        Me.fraAccntOverride.Controls.Add(Me.Label15)
        Me.fraAccntOverride.Controls.Add(Me.Label16)
        Me.fraAccntOverride.Controls.Add(Me.Label17)
        Me.fraAccntOverride.Controls.Add(Me.Label18)
        Me.fraAccntOverride.Controls.Add(Me.Label19)
        Me.fraAccntOverride.Controls.Add(Me._chkAccntOverrideActive_0)
        Me.fraAccntOverride.Controls.Add(Me._chkAccntOverrideInSPL_0)
        Me.fraAccntOverride.Controls.Add(Me._cboAccntOverride_0)
        Me.fraAccntOverride.Controls.Add(Me._cboAccntOverrideIfItIs_0)
        Me.fraAccntOverride.Controls.Add(Me._cboAccntOverrideTransType_0)
        Me.fraAccntOverride.Controls.Add(Me._chkAccntOverrideActive_1)
        Me.fraAccntOverride.Controls.Add(Me._chkAccntOverrideInSPL_1)
        Me.fraAccntOverride.Controls.Add(Me._cboAccntOverride_1)
        Me.fraAccntOverride.Controls.Add(Me._cboAccntOverrideIfItIs_1)
        Me.fraAccntOverride.Controls.Add(Me._cboAccntOverrideTransType_1)
        Me.fraAccntOverride.Controls.Add(Me._chkAccntOverrideActive_2)
        Me.fraAccntOverride.Controls.Add(Me._chkAccntOverrideInSPL_2)
        Me.fraAccntOverride.Controls.Add(Me._cboAccntOverride_2)
        Me.fraAccntOverride.Controls.Add(Me._cboAccntOverrideIfItIs_2)
        Me.fraAccntOverride.Controls.Add(Me._cboAccntOverrideTransType_2)
        '
        'frmSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96!, 96!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(964, 569)
        Me.Controls.Add(Me.fraNames)
        Me.Controls.Add(Me.fraBlanks)
        Me.Controls.Add(Me.fraOther)
        Me.Controls.Add(Me.fraTrnsType)
        Me.Controls.Add(Me.fraAccntOverride)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdSaveSettings)
        Me.Controls.Add(Me.cmdReturn)
        Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "IIFImporter2 - Settings"
        Me.optOverrideHidden = New List(Of System.Windows.Forms.RadioButton)(New System.Windows.Forms.RadioButton() {Me._optOverrideHidden_0, Me._optOverrideHidden_1, Me._optOverrideHidden_2})
        Me.cboAccntIfBlank = New List(Of System.Windows.Forms.ComboBox)(New System.Windows.Forms.ComboBox() {Me._cboAccntIfBlank_0, Me._cboAccntIfBlank_1, Me._cboAccntIfBlank_2})
        Me.cboTrnsTypeWas = New List(Of System.Windows.Forms.ComboBox)(New System.Windows.Forms.ComboBox() {Me._cboTrnsTypeWas_0, Me._cboTrnsTypeWas_1, Me._cboTrnsTypeWas_2, Me._cboTrnsTypeWas_3})
        Me.cboTrnsTypeTo = New List(Of System.Windows.Forms.ComboBox)(New System.Windows.Forms.ComboBox() {Me._cboTrnsTypeTo_0, Me._cboTrnsTypeTo_1, Me._cboTrnsTypeTo_2, Me._cboTrnsTypeTo_3})
        Me.chkAccntOverrideActive = New List(Of System.Windows.Forms.CheckBox)(New System.Windows.Forms.CheckBox() {Me._chkAccntOverrideActive_0, Me._chkAccntOverrideActive_1, Me._chkAccntOverrideActive_2})
        Me.chkAccntOverrideInSPL = New List(Of System.Windows.Forms.CheckBox)(New System.Windows.Forms.CheckBox() {Me._chkAccntOverrideInSPL_0, Me._chkAccntOverrideInSPL_1, Me._chkAccntOverrideInSPL_2})
        Me.cboAccntOverride = New List(Of System.Windows.Forms.ComboBox)(New System.Windows.Forms.ComboBox() {Me._cboAccntOverride_0, Me._cboAccntOverride_1, Me._cboAccntOverride_2})
        Me.cboAccntOverrideIfItIs = New List(Of System.Windows.Forms.ComboBox)(New System.Windows.Forms.ComboBox() {Me._cboAccntOverrideIfItIs_0, Me._cboAccntOverrideIfItIs_1, Me._cboAccntOverrideIfItIs_2})
        Me.cboAccntOverrideTransType = New List(Of System.Windows.Forms.ComboBox)(New System.Windows.Forms.ComboBox() {Me._cboAccntOverrideTransType_0, Me._cboAccntOverrideTransType_1, Me._cboAccntOverrideTransType_2})
        Me.fraNames.ResumeLayout(False)
        Me.fraBlanks.ResumeLayout(False)
        Me.fraOther.ResumeLayout(False)
        Me.fraTrnsType.ResumeLayout(False)
        Me.fraAccntOverride.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub
#End Region
End Class
