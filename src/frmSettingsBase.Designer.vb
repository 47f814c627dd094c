Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class frmSettingsBase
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
    Public WithEvents fraCache As System.Windows.Forms.GroupBox
    Public WithEvents chkCacheEnabled As System.Windows.Forms.CheckBox
    Public WithEvents chkCacheCustomers As System.Windows.Forms.CheckBox
    Public WithEvents chkCacheVendors As System.Windows.Forms.CheckBox
    Public WithEvents chkCacheItems As System.Windows.Forms.CheckBox
    Public WithEvents chkCacheDeltaQuery As System.Windows.Forms.CheckBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents dtpCacheLastQDateNew As System.Windows.Forms.DateTimePicker
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents txtCacheFN As System.Windows.Forms.TextBox
    Public WithEvents chkCacheTransReportEnabled As System.Windows.Forms.CheckBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents chkBypassCustomerQuery As System.Windows.Forms.CheckBox
    Public WithEvents chkBypassVendorQuery As System.Windows.Forms.CheckBox
    Public WithEvents chkBypassItemQuery As System.Windows.Forms.CheckBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents txtIterationMax As System.Windows.Forms.TextBox
    Public WithEvents fraLogs As System.Windows.Forms.GroupBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents txtDebugLevel As System.Windows.Forms.TextBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents txtDeleteDaysDebugErr As System.Windows.Forms.TextBox
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents txtDeleteDaysErrLog As System.Windows.Forms.TextBox
    Public WithEvents chkErrLogNoDateTime As System.Windows.Forms.CheckBox
    Public WithEvents chkPutErrorFileInProgramFolder As System.Windows.Forms.CheckBox
    Public WithEvents optErrLogPrefixSuffixNone As System.Windows.Forms.RadioButton
    Public WithEvents optErrLogPrefixWithIIFName As System.Windows.Forms.RadioButton
    Public WithEvents optErrLogSuffixWithIIFName As System.Windows.Forms.RadioButton
    Public WithEvents fraImport As System.Windows.Forms.GroupBox
    Public WithEvents chkDoRounding As System.Windows.Forms.CheckBox
    Public WithEvents txtFormatCost As System.Windows.Forms.TextBox
    Public WithEvents chkTruncLeft As System.Windows.Forms.CheckBox
    Public WithEvents chkFixEmbeddedNL As System.Windows.Forms.CheckBox
    Public WithEvents chkDontReadAll As System.Windows.Forms.CheckBox
    Public WithEvents chkDontConvertPgmChars As System.Windows.Forms.CheckBox
    Public WithEvents chkClipboardDisabled As System.Windows.Forms.CheckBox
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents lstOptMisc As System.Windows.Forms.CheckedListBox
    Public WithEvents fraQBOE As System.Windows.Forms.GroupBox
    Public WithEvents chkQBOEUseOldAppID As System.Windows.Forms.CheckBox
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents txtQBOETimeTrackHasBeenBilled As System.Windows.Forms.TextBox
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents cmdSaveSettings As System.Windows.Forms.Button
    Public WithEvents cmdReturn As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.fraCache = New System.Windows.Forms.GroupBox()
        Me.chkCacheEnabled = New System.Windows.Forms.CheckBox()
        Me.chkCacheCustomers = New System.Windows.Forms.CheckBox()
        Me.chkCacheVendors = New System.Windows.Forms.CheckBox()
        Me.chkCacheItems = New System.Windows.Forms.CheckBox()
        Me.chkCacheDeltaQuery = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dtpCacheLastQDateNew = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtCacheFN = New System.Windows.Forms.TextBox()
        Me.chkCacheTransReportEnabled = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkBypassCustomerQuery = New System.Windows.Forms.CheckBox()
        Me.chkBypassVendorQuery = New System.Windows.Forms.CheckBox()
        Me.chkBypassItemQuery = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtIterationMax = New System.Windows.Forms.TextBox()
        Me.fraLogs = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtDebugLevel = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtDeleteDaysDebugErr = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtDeleteDaysErrLog = New System.Windows.Forms.TextBox()
        Me.chkErrLogNoDateTime = New System.Windows.Forms.CheckBox()
        Me.chkPutErrorFileInProgramFolder = New System.Windows.Forms.CheckBox()
        Me.optErrLogPrefixSuffixNone = New System.Windows.Forms.RadioButton()
        Me.optErrLogPrefixWithIIFName = New System.Windows.Forms.RadioButton()
        Me.optErrLogSuffixWithIIFName = New System.Windows.Forms.RadioButton()
        Me.fraImport = New System.Windows.Forms.GroupBox()
        Me.chkDoRounding = New System.Windows.Forms.CheckBox()
        Me.txtFormatCost = New System.Windows.Forms.TextBox()
        Me.chkTruncLeft = New System.Windows.Forms.CheckBox()
        Me.chkFixEmbeddedNL = New System.Windows.Forms.CheckBox()
        Me.chkDontReadAll = New System.Windows.Forms.CheckBox()
        Me.chkDontConvertPgmChars = New System.Windows.Forms.CheckBox()
        Me.chkClipboardDisabled = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lstOptMisc = New System.Windows.Forms.CheckedListBox()
        Me.fraQBOE = New System.Windows.Forms.GroupBox()
        Me.chkQBOEUseOldAppID = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtQBOETimeTrackHasBeenBilled = New System.Windows.Forms.TextBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdSaveSettings = New System.Windows.Forms.Button()
        Me.cmdReturn = New System.Windows.Forms.Button()
        Me.fraCache.SuspendLayout()
        Me.fraLogs.SuspendLayout()
        Me.fraImport.SuspendLayout()
        Me.fraQBOE.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraCache
        '
        Me.fraCache.Location = New System.Drawing.Point(8, 8)
        Me.fraCache.Name = "fraCache"
        Me.fraCache.Size = New System.Drawing.Size(380, 251)
        Me.fraCache.TabIndex = 0
        Me.fraCache.Text = "QuickBooks list cache"
        '
        'chkCacheEnabled
        '
        Me.chkCacheEnabled.Location = New System.Drawing.Point(10, 20)
        Me.chkCacheEnabled.Name = "chkCacheEnabled"
        Me.chkCacheEnabled.Size = New System.Drawing.Size(350, 21)
        Me.chkCacheEnabled.TabIndex = 1
        Me.chkCacheEnabled.Tag = "chkCacheEnabled"
        Me.chkCacheEnabled.Text = "Keep a cache of the QuickBooks lists"
        '
        'chkCacheCustomers
        '
        Me.chkCacheCustomers.Location = New System.Drawing.Point(10, 45)
        Me.chkCacheCustomers.Name = "chkCacheCustomers"
        Me.chkCacheCustomers.Size = New System.Drawing.Size(100, 21)
        Me.chkCacheCustomers.TabIndex = 2
        Me.chkCacheCustomers.Tag = "chkCacheCustomers"
        Me.chkCacheCustomers.Text = "Customers"
        '
        'chkCacheVendors
        '
        Me.chkCacheVendors.Location = New System.Drawing.Point(116, 45)
        Me.chkCacheVendors.Name = "chkCacheVendors"
        Me.chkCacheVendors.Size = New System.Drawing.Size(90, 21)
        Me.chkCacheVendors.TabIndex = 3
        Me.chkCacheVendors.Tag = "chkCacheVendors"
        Me.chkCacheVendors.Text = "Vendors"
        '
        'chkCacheItems
        '
        Me.chkCacheItems.Location = New System.Drawing.Point(212, 45)
        Me.chkCacheItems.Name = "chkCacheItems"
        Me.chkCacheItems.Size = New System.Drawing.Size(80, 21)
        Me.chkCacheItems.TabIndex = 4
        Me.chkCacheItems.Tag = "chkCacheItems"
        Me.chkCacheItems.Text = "Items"
        '
        'chkCacheDeltaQuery
        '
        Me.chkCacheDeltaQuery.Location = New System.Drawing.Point(10, 70)
        Me.chkCacheDeltaQuery.Name = "chkCacheDeltaQuery"
        Me.chkCacheDeltaQuery.Size = New System.Drawing.Size(350, 21)
        Me.chkCacheDeltaQuery.TabIndex = 5
        Me.chkCacheDeltaQuery.Tag = "chkCacheDeltaQuery"
        Me.chkCacheDeltaQuery.Text = "Ask QuickBooks only for changes since the last query"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 95)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 21)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Last query:"
        '
        'dtpCacheLastQDateNew
        '
        Me.dtpCacheLastQDateNew.Location = New System.Drawing.Point(126, 95)
        Me.dtpCacheLastQDateNew.Name = "dtpCacheLastQDateNew"
        Me.dtpCacheLastQDateNew.Size = New System.Drawing.Size(160, 21)
        Me.dtpCacheLastQDateNew.TabIndex = 7
        Me.dtpCacheLastQDateNew.Tag = "dtpCacheLastQDateNew"
        Me.dtpCacheLastQDateNew.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpCacheLastQDateNew.CustomFormat = "MM/dd/yyyy HH:mm:ss"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(10, 120)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(110, 21)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Cache file name:"
        '
        'txtCacheFN
        '
        Me.txtCacheFN.Location = New System.Drawing.Point(126, 120)
        Me.txtCacheFN.Name = "txtCacheFN"
        Me.txtCacheFN.Size = New System.Drawing.Size(160, 21)
        Me.txtCacheFN.TabIndex = 9
        Me.txtCacheFN.Tag = "txtCacheFN"
        Me.txtCacheFN.Text = "QBCache.txt"
        '
        'chkCacheTransReportEnabled
        '
        Me.chkCacheTransReportEnabled.Location = New System.Drawing.Point(10, 145)
        Me.chkCacheTransReportEnabled.Name = "chkCacheTransReportEnabled"
        Me.chkCacheTransReportEnabled.Size = New System.Drawing.Size(350, 21)
        Me.chkCacheTransReportEnabled.TabIndex = 10
        Me.chkCacheTransReportEnabled.Tag = "chkCacheTransReportEnabled"
        Me.chkCacheTransReportEnabled.Text = "Cache the transactions report"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(10, 170)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(350, 21)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Use the cache, skip the query of:"
        '
        'chkBypassCustomerQuery
        '
        Me.chkBypassCustomerQuery.Location = New System.Drawing.Point(10, 195)
        Me.chkBypassCustomerQuery.Name = "chkBypassCustomerQuery"
        Me.chkBypassCustomerQuery.Size = New System.Drawing.Size(100, 21)
        Me.chkBypassCustomerQuery.TabIndex = 12
        Me.chkBypassCustomerQuery.Tag = "chkBypassCustomerQuery"
        Me.chkBypassCustomerQuery.Text = "Customers"
        '
        'chkBypassVendorQuery
        '
        Me.chkBypassVendorQuery.Location = New System.Drawing.Point(116, 195)
        Me.chkBypassVendorQuery.Name = "chkBypassVendorQuery"
        Me.chkBypassVendorQuery.Size = New System.Drawing.Size(90, 21)
        Me.chkBypassVendorQuery.TabIndex = 13
        Me.chkBypassVendorQuery.Tag = "chkBypassVendorQuery"
        Me.chkBypassVendorQuery.Text = "Vendors"
        '
        'chkBypassItemQuery
        '
        Me.chkBypassItemQuery.Location = New System.Drawing.Point(212, 195)
        Me.chkBypassItemQuery.Name = "chkBypassItemQuery"
        Me.chkBypassItemQuery.Size = New System.Drawing.Size(80, 21)
        Me.chkBypassItemQuery.TabIndex = 14
        Me.chkBypassItemQuery.Tag = "chkBypassItemQuery"
        Me.chkBypassItemQuery.Text = "Items"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(10, 220)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(200, 21)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Query page size (0 = all at once):"
        '
        'txtIterationMax
        '
        Me.txtIterationMax.Location = New System.Drawing.Point(216, 220)
        Me.txtIterationMax.Name = "txtIterationMax"
        Me.txtIterationMax.Size = New System.Drawing.Size(60, 21)
        Me.txtIterationMax.TabIndex = 16
        Me.txtIterationMax.Tag = "txtIterationMax"
        Me.txtIterationMax.Text = "500"
        '
        'fraLogs
        '
        Me.fraLogs.Location = New System.Drawing.Point(8, 265)
        Me.fraLogs.Name = "fraLogs"
        Me.fraLogs.Size = New System.Drawing.Size(380, 226)
        Me.fraLogs.TabIndex = 17
        Me.fraLogs.Text = "Logs"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(10, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(200, 21)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "Debug level (0 to 9):"
        '
        'txtDebugLevel
        '
        Me.txtDebugLevel.Location = New System.Drawing.Point(216, 20)
        Me.txtDebugLevel.Name = "txtDebugLevel"
        Me.txtDebugLevel.Size = New System.Drawing.Size(60, 21)
        Me.txtDebugLevel.TabIndex = 19
        Me.txtDebugLevel.Tag = "txtDebugLevel"
        Me.txtDebugLevel.Text = "5"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(10, 45)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(200, 21)
        Me.Label6.TabIndex = 20
        Me.Label6.Text = "Delete debug logs older than (days):"
        '
        'txtDeleteDaysDebugErr
        '
        Me.txtDeleteDaysDebugErr.Location = New System.Drawing.Point(216, 45)
        Me.txtDeleteDaysDebugErr.Name = "txtDeleteDaysDebugErr"
        Me.txtDeleteDaysDebugErr.Size = New System.Drawing.Size(60, 21)
        Me.txtDeleteDaysDebugErr.TabIndex = 21
        Me.txtDeleteDaysDebugErr.Tag = "txtDeleteDaysDebugErr"
        Me.txtDeleteDaysDebugErr.Text = "30"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(10, 70)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(200, 21)
        Me.Label7.TabIndex = 22
        Me.Label7.Text = "Delete error logs older than (days):"
        '
        'txtDeleteDaysErrLog
        '
        Me.txtDeleteDaysErrLog.Location = New System.Drawing.Point(216, 70)
        Me.txtDeleteDaysErrLog.Name = "txtDeleteDaysErrLog"
        Me.txtDeleteDaysErrLog.Size = New System.Drawing.Size(60, 21)
        Me.txtDeleteDaysErrLog.TabIndex = 23
        Me.txtDeleteDaysErrLog.Tag = "txtDeleteDaysErrLog"
        Me.txtDeleteDaysErrLog.Text = "30"
        '
        'chkErrLogNoDateTime
        '
        Me.chkErrLogNoDateTime.Location = New System.Drawing.Point(10, 95)
        Me.chkErrLogNoDateTime.Name = "chkErrLogNoDateTime"
        Me.chkErrLogNoDateTime.Size = New System.Drawing.Size(350, 21)
        Me.chkErrLogNoDateTime.TabIndex = 24
        Me.chkErrLogNoDateTime.Tag = "chkErrLogNoDateTime"
        Me.chkErrLogNoDateTime.Text = "No date and time in the error log name"
        '
        'chkPutErrorFileInProgramFolder
        '
        Me.chkPutErrorFileInProgramFolder.Location = New System.Drawing.Point(10, 120)
        Me.chkPutErrorFileInProgramFolder.Name = "chkPutErrorFileInProgramFolder"
        Me.chkPutErrorFileInProgramFolder.Size = New System.Drawing.Size(350, 21)
        Me.chkPutErrorFileInProgramFolder.TabIndex = 25
        Me.chkPutErrorFileInProgramFolder.Tag = "chkPutErrorFileInProgramFolder"
        Me.chkPutErrorFileInProgramFolder.Text = "Put the error log in the program folder"
        '
        'optErrLogPrefixSuffixNone
        '
        Me.optErrLogPrefixSuffixNone.Location = New System.Drawing.Point(10, 145)
        Me.optErrLogPrefixSuffixNone.Name = "optErrLogPrefixSuffixNone"
        Me.optErrLogPrefixSuffixNone.Size = New System.Drawing.Size(350, 21)
        Me.optErrLogPrefixSuffixNone.TabIndex = 26
        Me.optErrLogPrefixSuffixNone.Tag = "optErrLogPrefixSuffixNone"
        Me.optErrLogPrefixSuffixNone.Checked = True
        Me.optErrLogPrefixSuffixNone.Text = "Error log name without the import file name"
        '
        'optErrLogPrefixWithIIFName
        '
        Me.optErrLogPrefixWithIIFName.Location = New System.Drawing.Point(10, 170)
        Me.optErrLogPrefixWithIIFName.Name = "optErrLogPrefixWithIIFName"
        Me.optErrLogPrefixWithIIFName.Size = New System.Drawing.Size(350, 21)
        Me.optErrLogPrefixWithIIFName.TabIndex = 27
        Me.optErrLogPrefixWithIIFName.Tag = "optErrLogPrefixWithIIFName"
        Me.optErrLogPrefixWithIIFName.Text = "Import file name before the error log name"
        '
        'optErrLogSuffixWithIIFName
        '
        Me.optErrLogSuffixWithIIFName.Location = New System.Drawing.Point(10, 195)
        Me.optErrLogSuffixWithIIFName.Name = "optErrLogSuffixWithIIFName"
        Me.optErrLogSuffixWithIIFName.Size = New System.Drawing.Size(350, 21)
        Me.optErrLogSuffixWithIIFName.TabIndex = 28
        Me.optErrLogSuffixWithIIFName.Tag = "optErrLogSuffixWithIIFName"
        Me.optErrLogSuffixWithIIFName.Text = "Import file name after the error log name"
        '
        'fraImport
        '
        Me.fraImport.Location = New System.Drawing.Point(396, 8)
        Me.fraImport.Name = "fraImport"
        Me.fraImport.Size = New System.Drawing.Size(380, 245)
        Me.fraImport.TabIndex = 29
        Me.fraImport.Text = "Import"
        '
        'chkDoRounding
        '
        Me.chkDoRounding.Location = New System.Drawing.Point(10, 20)
        Me.chkDoRounding.Name = "chkDoRounding"
        Me.chkDoRounding.Size = New System.Drawing.Size(200, 21)
        Me.chkDoRounding.TabIndex = 30
        Me.chkDoRounding.Tag = "chkDoRounding"
        Me.chkDoRounding.Text = "Round costs to the format:"
        '
        'txtFormatCost
        '
        Me.txtFormatCost.Location = New System.Drawing.Point(216, 20)
        Me.txtFormatCost.Name = "txtFormatCost"
        Me.txtFormatCost.Size = New System.Drawing.Size(80, 21)
        Me.txtFormatCost.TabIndex = 31
        Me.txtFormatCost.Tag = "txtFormatCost"
        Me.txtFormatCost.Text = "0.00"
        '
        'chkTruncLeft
        '
        Me.chkTruncLeft.Location = New System.Drawing.Point(10, 45)
        Me.chkTruncLeft.Name = "chkTruncLeft"
        Me.chkTruncLeft.Size = New System.Drawing.Size(350, 21)
        Me.chkTruncLeft.TabIndex = 32
        Me.chkTruncLeft.Tag = "chkTruncLeft"
        Me.chkTruncLeft.Text = "Cut values that are too long from the left"
        '
        'chkFixEmbeddedNL
        '
        Me.chkFixEmbeddedNL.Location = New System.Drawing.Point(10, 70)
        Me.chkFixEmbeddedNL.Name = "chkFixEmbeddedNL"
        Me.chkFixEmbeddedNL.Size = New System.Drawing.Size(350, 21)
        Me.chkFixEmbeddedNL.TabIndex = 33
        Me.chkFixEmbeddedNL.Tag = "chkFixEmbeddedNL"
        Me.chkFixEmbeddedNL.Text = "Mend line breaks inside fields"
        '
        'chkDontReadAll
        '
        Me.chkDontReadAll.Location = New System.Drawing.Point(10, 95)
        Me.chkDontReadAll.Name = "chkDontReadAll"
        Me.chkDontReadAll.Size = New System.Drawing.Size(350, 21)
        Me.chkDontReadAll.TabIndex = 34
        Me.chkDontReadAll.Tag = "chkDontReadAll"
        Me.chkDontReadAll.Text = "Do not read the whole file at once"
        '
        'chkDontConvertPgmChars
        '
        Me.chkDontConvertPgmChars.Location = New System.Drawing.Point(10, 120)
        Me.chkDontConvertPgmChars.Name = "chkDontConvertPgmChars"
        Me.chkDontConvertPgmChars.Size = New System.Drawing.Size(350, 21)
        Me.chkDontConvertPgmChars.TabIndex = 35
        Me.chkDontConvertPgmChars.Tag = "chkDontConvertPgmChars"
        Me.chkDontConvertPgmChars.Text = "Keep program characters in memos"
        '
        'chkClipboardDisabled
        '
        Me.chkClipboardDisabled.Location = New System.Drawing.Point(10, 145)
        Me.chkClipboardDisabled.Name = "chkClipboardDisabled"
        Me.chkClipboardDisabled.Size = New System.Drawing.Size(350, 21)
        Me.chkClipboardDisabled.TabIndex = 36
        Me.chkClipboardDisabled.Tag = "chkClipboardDisabled"
        Me.chkClipboardDisabled.Text = "Do not use the clipboard"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(10, 170)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(350, 21)
        Me.Label8.TabIndex = 37
        Me.Label8.Text = "Credit memos:"
        '
        'lstOptMisc
        '
        Me.lstOptMisc.Location = New System.Drawing.Point(10, 195)
        Me.lstOptMisc.Name = "lstOptMisc"
        Me.lstOptMisc.Size = New System.Drawing.Size(350, 40)
        Me.lstOptMisc.TabIndex = 38
        Me.lstOptMisc.Tag = "lstOptMisc"
        Me.lstOptMisc.Items.AddRange(New Object() {"Post each credit to its invoice at once", "Apply credits by changing the invoice"})
        Me.lstOptMisc.CheckOnClick = True
        '
        'fraQBOE
        '
        Me.fraQBOE.Location = New System.Drawing.Point(396, 259)
        Me.fraQBOE.Name = "fraQBOE"
        Me.fraQBOE.Size = New System.Drawing.Size(380, 76)
        Me.fraQBOE.TabIndex = 39
        Me.fraQBOE.Text = "QuickBooks Online"
        '
        'chkQBOEUseOldAppID
        '
        Me.chkQBOEUseOldAppID.Location = New System.Drawing.Point(10, 20)
        Me.chkQBOEUseOldAppID.Name = "chkQBOEUseOldAppID"
        Me.chkQBOEUseOldAppID.Size = New System.Drawing.Size(350, 21)
        Me.chkQBOEUseOldAppID.TabIndex = 40
        Me.chkQBOEUseOldAppID.Tag = "chkQBOEUseOldAppID"
        Me.chkQBOEUseOldAppID.Text = "Use the old application ID"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(10, 45)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(200, 21)
        Me.Label9.TabIndex = 41
        Me.Label9.Text = "Billable status of time records:"
        '
        'txtQBOETimeTrackHasBeenBilled
        '
        Me.txtQBOETimeTrackHasBeenBilled.Location = New System.Drawing.Point(216, 45)
        Me.txtQBOETimeTrackHasBeenBilled.Name = "txtQBOETimeTrackHasBeenBilled"
        Me.txtQBOETimeTrackHasBeenBilled.Size = New System.Drawing.Size(140, 21)
        Me.txtQBOETimeTrackHasBeenBilled.TabIndex = 42
        Me.txtQBOETimeTrackHasBeenBilled.Tag = "txtQBOETimeTrackHasBeenBilled"
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(8, 501)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(110, 28)
        Me.cmdClose.TabIndex = 43
        Me.cmdClose.Text = "Save and Close"
        '
        'cmdSaveSettings
        '
        Me.cmdSaveSettings.Location = New System.Drawing.Point(126, 501)
        Me.cmdSaveSettings.Name = "cmdSaveSettings"
        Me.cmdSaveSettings.Size = New System.Drawing.Size(110, 28)
        Me.cmdSaveSettings.TabIndex = 44
        Me.cmdSaveSettings.Text = "Save Settings"
        '
        'cmdReturn
        '
        Me.cmdReturn.Location = New System.Drawing.Point(244, 501)
        Me.cmdReturn.Name = "cmdReturn"
        Me.cmdReturn.Size = New System.Drawing.Size(110, 28)
        Me.cmdReturn.TabIndex = 45
        Me.cmdReturn.Text = "Return"
        Me.fraCache.Controls.Add(Me.chkCacheEnabled)
        Me.fraCache.Controls.Add(Me.chkCacheCustomers)
        Me.fraCache.Controls.Add(Me.chkCacheVendors)
        Me.fraCache.Controls.Add(Me.chkCacheItems)
        Me.fraCache.Controls.Add(Me.chkCacheDeltaQuery)
        Me.fraCache.Controls.Add(Me.Label1)
        Me.fraCache.Controls.Add(Me.dtpCacheLastQDateNew)
        Me.fraCache.Controls.Add(Me.Label2)
        Me.fraCache.Controls.Add(Me.txtCacheFN)
        Me.fraCache.Controls.Add(Me.chkCacheTransReportEnabled)
        Me.fraCache.Controls.Add(Me.Label3)
        Me.fraCache.Controls.Add(Me.chkBypassCustomerQuery)
        Me.fraCache.Controls.Add(Me.chkBypassVendorQuery)
        Me.fraCache.Controls.Add(Me.chkBypassItemQuery)
        Me.fraCache.Controls.Add(Me.Label4)
        Me.fraCache.Controls.Add(Me.txtIterationMax)
        Me.fraLogs.Controls.Add(Me.Label5)
        Me.fraLogs.Controls.Add(Me.txtDebugLevel)
        Me.fraLogs.Controls.Add(Me.Label6)
        Me.fraLogs.Controls.Add(Me.txtDeleteDaysDebugErr)
        Me.fraLogs.Controls.Add(Me.Label7)
        Me.fraLogs.Controls.Add(Me.txtDeleteDaysErrLog)
        Me.fraLogs.Controls.Add(Me.chkErrLogNoDateTime)
        Me.fraLogs.Controls.Add(Me.chkPutErrorFileInProgramFolder)
        Me.fraLogs.Controls.Add(Me.optErrLogPrefixSuffixNone)
        Me.fraLogs.Controls.Add(Me.optErrLogPrefixWithIIFName)
        Me.fraLogs.Controls.Add(Me.optErrLogSuffixWithIIFName)
        Me.fraImport.Controls.Add(Me.chkDoRounding)
        Me.fraImport.Controls.Add(Me.txtFormatCost)
        Me.fraImport.Controls.Add(Me.chkTruncLeft)
        Me.fraImport.Controls.Add(Me.chkFixEmbeddedNL)
        Me.fraImport.Controls.Add(Me.chkDontReadAll)
        Me.fraImport.Controls.Add(Me.chkDontConvertPgmChars)
        Me.fraImport.Controls.Add(Me.chkClipboardDisabled)
        Me.fraImport.Controls.Add(Me.Label8)
        Me.fraImport.Controls.Add(Me.lstOptMisc)
        Me.fraQBOE.Controls.Add(Me.chkQBOEUseOldAppID)
        Me.fraQBOE.Controls.Add(Me.Label9)
        Me.fraQBOE.Controls.Add(Me.txtQBOETimeTrackHasBeenBilled)
        '
        'frmSettingsBase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96!, 96!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(784, 537)
        Me.Controls.Add(Me.fraCache)
        Me.Controls.Add(Me.fraLogs)
        Me.Controls.Add(Me.fraImport)
        Me.Controls.Add(Me.fraQBOE)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdSaveSettings)
        Me.Controls.Add(Me.cmdReturn)
        Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettingsBase"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "IIFImporter2 - Basic Settings"
        Me.fraCache.ResumeLayout(False)
        Me.fraLogs.ResumeLayout(False)
        Me.fraImport.ResumeLayout(False)
        Me.fraQBOE.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub
#End Region
End Class
