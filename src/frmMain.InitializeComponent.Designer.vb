Partial Class frmMain
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.cmdTest = New System.Windows.Forms.Button
        Me.cmdDetails = New System.Windows.Forms.Button
        Me.cmdProcessFoldersFile = New System.Windows.Forms.Button
        Me.cmdSpecial = New System.Windows.Forms.Button
        Me.cboCompanyCurr = New System.Windows.Forms.ComboBox
        Me.cmdDeleteCompany = New System.Windows.Forms.Button
        Me.cboInputType = New System.Windows.Forms.ComboBox
        Me.chkDoingConversion = New System.Windows.Forms.CheckBox
        Me.chkClassForced = New System.Windows.Forms.CheckBox
        Me.chkWriteBadTrans = New System.Windows.Forms.CheckBox
        Me.chkIgnoreUnknownHeadingsMsg = New System.Windows.Forms.CheckBox
        Me._Frame6_1 = New System.Windows.Forms.GroupBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.txtAutoIncFileSplitChar = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.cboAutoIncPattern = New System.Windows.Forms.ComboBox
        Me.chkAutoIncResetOnFile = New System.Windows.Forms.CheckBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.cboAutoIncRules = New System.Windows.Forms.ComboBox
        Me.chkAutoIncJournal = New System.Windows.Forms.CheckBox
        Me.txtAutoIncJournal = New System.Windows.Forms.TextBox
        Me.chkAutoIncInvoices = New System.Windows.Forms.CheckBox
        Me.txtAutoIncInvoices = New System.Windows.Forms.TextBox
        Me.chkAutoIncSalesOrders = New System.Windows.Forms.CheckBox
        Me.txtAutoIncSalesOrders = New System.Windows.Forms.TextBox
        Me.chkAutoIncSalesReceipts = New System.Windows.Forms.CheckBox
        Me.txtAutoIncSalesReceipts = New System.Windows.Forms.TextBox
        Me.chkAutoIncEstimates = New System.Windows.Forms.CheckBox
        Me.txtAutoIncEstimates = New System.Windows.Forms.TextBox
        Me._lbl_6 = New System.Windows.Forms.Label
        Me.cboClassTrns = New System.Windows.Forms.ComboBox
        Me.chkOnlineEdition = New System.Windows.Forms.CheckBox
        Me._lblCompanyCurrent_1 = New System.Windows.Forms.Label
        Me._lblInputType_1 = New System.Windows.Forms.Label
        Me.chkAccntLookup = New System.Windows.Forms.CheckBox
        Me.chkAddVendorIfError = New System.Windows.Forms.CheckBox
        Me.chkQBCalcsTaxUse = New System.Windows.Forms.CheckBox
        Me.chkQBCalcsTax = New System.Windows.Forms.CheckBox
        Me.chkCMLikeRP = New System.Windows.Forms.CheckBox
        Me.chkDoPartialPayments = New System.Windows.Forms.CheckBox
        Me.optBPApplyByTrans = New System.Windows.Forms.RadioButton
        Me.optBPAutoApplyByAmt = New System.Windows.Forms.RadioButton
        Me._chkBillRefNoInMemo_0 = New System.Windows.Forms.CheckBox
        Me._chkBillRefNoInMemo_1 = New System.Windows.Forms.CheckBox
        Me._Frame4_3 = New System.Windows.Forms.GroupBox
        Me.chkDuPOsSameName = New System.Windows.Forms.CheckBox
        Me.optDupPOsInfo = New System.Windows.Forms.RadioButton
        Me.optDupPOsWarn = New System.Windows.Forms.RadioButton
        Me.optDupPOsErr = New System.Windows.Forms.RadioButton
        Me.optDupPOsNone = New System.Windows.Forms.RadioButton
        Me._Frame4_2 = New System.Windows.Forms.GroupBox
        Me.chkDupChecksSameName = New System.Windows.Forms.CheckBox
        Me.optDupChecksNone = New System.Windows.Forms.RadioButton
        Me.optDupChecksErr = New System.Windows.Forms.RadioButton
        Me.optDupChecksWarn = New System.Windows.Forms.RadioButton
        Me.optDupChecksInfo = New System.Windows.Forms.RadioButton
        Me._Frame4_1 = New System.Windows.Forms.GroupBox
        Me.chkDupBillsSameName = New System.Windows.Forms.CheckBox
        Me.optDupBillsInfo = New System.Windows.Forms.RadioButton
        Me.optDupBillsWarn = New System.Windows.Forms.RadioButton
        Me.optDupBillsErr = New System.Windows.Forms.RadioButton
        Me.optDupBillsNone = New System.Windows.Forms.RadioButton
        Me._Frame4_0 = New System.Windows.Forms.GroupBox
        Me.chkDupReceivablesSameName = New System.Windows.Forms.CheckBox
        Me.optDupReceivablesNone = New System.Windows.Forms.RadioButton
        Me.optDupReceivablesErr = New System.Windows.Forms.RadioButton
        Me.optDupReceivablesWarn = New System.Windows.Forms.RadioButton
        Me.optDupReceivablesInfo = New System.Windows.Forms.RadioButton
        Me.chkRPDontDoCredits = New System.Windows.Forms.CheckBox
        Me.chkRPDontCMApply = New System.Windows.Forms.CheckBox
        Me.chkRPDoPartialPayments = New System.Windows.Forms.CheckBox
        Me.chkRPMultiDoMatchingAmtsFirst = New System.Windows.Forms.CheckBox
        Me.chkRPMulti = New System.Windows.Forms.CheckBox
        Me.txtRPDaysBack = New System.Windows.Forms.TextBox
        Me.optRPApplyByAmt = New System.Windows.Forms.RadioButton
        Me._chkRPInvRefNoInMemo_0 = New System.Windows.Forms.CheckBox
        Me._chkRPInvRefNoInMemo_1 = New System.Windows.Forms.CheckBox
        Me.optRPApplyByTrans = New System.Windows.Forms.RadioButton
        Me.optRPApplyAuto = New System.Windows.Forms.RadioButton
        Me.fraAddCustomers = New System.Windows.Forms.GroupBox
        Me.OptAddCustomersIfError = New System.Windows.Forms.RadioButton
        Me.optAddCustomersDont = New System.Windows.Forms.RadioButton
        Me.optAddEachCustomer = New System.Windows.Forms.RadioButton
        Me.chkRemoveComma = New System.Windows.Forms.CheckBox
        Me.chkUseOldTaxModule = New System.Windows.Forms.CheckBox
        Me.cboZeroTaxItem = New System.Windows.Forms.ComboBox
        Me.chkDontDoAddressFormatting = New System.Windows.Forms.CheckBox
        Me.chkAddAndReplaceLists = New System.Windows.Forms.CheckBox
        Me.chkCheckOrderTotal = New System.Windows.Forms.CheckBox
        Me._lbl_24 = New System.Windows.Forms.Label
        Me.txtInventoryAdjAccnt = New System.Windows.Forms.TextBox
        Me.cboPaymentMethod = New System.Windows.Forms.ComboBox
        Me.chkQBIIFSimulation = New System.Windows.Forms.CheckBox
        Me.chkAddItem = New System.Windows.Forms.CheckBox
        Me.chkDynaAddPaymentMethod = New System.Windows.Forms.CheckBox
        Me.chkDynaAddShipMethod = New System.Windows.Forms.CheckBox
        Me.chkVerifyAll = New System.Windows.Forms.CheckBox
        Me.chkAddParents = New System.Windows.Forms.CheckBox
        Me.chkItemsFirst = New System.Windows.Forms.CheckBox
        Me.chkUseSubItems = New System.Windows.Forms.CheckBox
        Me.chkMakeInactiveIfCantDelete = New System.Windows.Forms.CheckBox
        Me.cboDefaultItem = New System.Windows.Forms.ComboBox
        Me.chkUpdateQty = New System.Windows.Forms.CheckBox
        Me.chkExceedsMaxLenIsErr = New System.Windows.Forms.CheckBox
        Me.chkRemoveExtraWhiteSpaces = New System.Windows.Forms.CheckBox
        Me.chkRemoveExtraWhiteSpacesIfErr = New System.Windows.Forms.CheckBox
        Me.chkDontRepConvert = New System.Windows.Forms.CheckBox
        Me.cboItemTaxSub = New System.Windows.Forms.ComboBox
        Me._Frame3_0 = New System.Windows.Forms.GroupBox
        Me.chkDoClass = New System.Windows.Forms.CheckBox
        Me.chkDoPriceLevels = New System.Windows.Forms.CheckBox
        Me.chkDoReps = New System.Windows.Forms.CheckBox
        Me.chkDoTerms = New System.Windows.Forms.CheckBox
        Me.chkDoPaymentMethod = New System.Windows.Forms.CheckBox
        Me.chkDoShipMethod = New System.Windows.Forms.CheckBox
        Me.chkDoOtherNames = New System.Windows.Forms.CheckBox
        Me.chkDoEmployees = New System.Windows.Forms.CheckBox
        Me.chkDoVends = New System.Windows.Forms.CheckBox
        Me.chkDoCusts = New System.Windows.Forms.CheckBox
        Me.chkDoInvItems = New System.Windows.Forms.CheckBox
        Me.chkDoAccnts = New System.Windows.Forms.CheckBox
        Me.chkDoAllLists = New System.Windows.Forms.CheckBox
        Me._Frame2_2 = New System.Windows.Forms.GroupBox
        Me.chkDoTransfer = New System.Windows.Forms.CheckBox
        Me.chkDoCharges = New System.Windows.Forms.CheckBox
        Me.chkDoTimeAct = New System.Windows.Forms.CheckBox
        Me.chkDoCreditCardCharges = New System.Windows.Forms.CheckBox
        Me.chkDoDeposits = New System.Windows.Forms.CheckBox
        Me.chkDoBills = New System.Windows.Forms.CheckBox
        Me.chkDoVendorCredits = New System.Windows.Forms.CheckBox
        Me.chkDoEstimates = New System.Windows.Forms.CheckBox
        Me.chkDoPOs = New System.Windows.Forms.CheckBox
        Me.chkDoBILLPMTs = New System.Windows.Forms.CheckBox
        Me.chkDoSalesOrders = New System.Windows.Forms.CheckBox
        Me.chkDoChecks = New System.Windows.Forms.CheckBox
        Me.chkDoReceivePayments = New System.Windows.Forms.CheckBox
        Me.chkDoSalesReceipts = New System.Windows.Forms.CheckBox
        Me.chkDoCreditMemos = New System.Windows.Forms.CheckBox
        Me.chkDoInvoices = New System.Windows.Forms.CheckBox
        Me.chkDoJournals = New System.Windows.Forms.CheckBox
        Me.chkDoAllTrans = New System.Windows.Forms.CheckBox
        Me.chkDoCreditCardCredits = New System.Windows.Forms.CheckBox
        Me.chkItemReceipt = New System.Windows.Forms.CheckBox
        Me.fraUnattended = New System.Windows.Forms.GroupBox
        Me.cmdUserQBCurr = New System.Windows.Forms.Button
        Me.chkFileMappingEnabled = New System.Windows.Forms.CheckBox
        Me.txtFileMappingFFn = New System.Windows.Forms.TextBox
        Me.chkAllowUnattended = New System.Windows.Forms.CheckBox
        Me.cmdBrowseQB = New System.Windows.Forms.Button
        Me.txtQBFn = New System.Windows.Forms.TextBox
        Me.optCheckAccntUseAPI = New System.Windows.Forms.RadioButton
        Me.optCheckAccntUseExportFile = New System.Windows.Forms.RadioButton
        Me.txtQBPth = New System.Windows.Forms.TextBox
        Me._lbl_18 = New System.Windows.Forms.Label
        Me._lbl_16 = New System.Windows.Forms.Label
        Me.chkClipboardDisabled = New System.Windows.Forms.CheckBox
        Me.chkReverseDates = New System.Windows.Forms.CheckBox
        Me.optDispRenameFileDont = New System.Windows.Forms.RadioButton
        Me.optDispRenameFile = New System.Windows.Forms.RadioButton
        Me.chkLogChanges = New System.Windows.Forms.CheckBox
        Me.chkLogTransactions = New System.Windows.Forms.CheckBox
        Me.txtFolderMonitoringSecs = New System.Windows.Forms.TextBox
        Me.chkFolderMonitoringActive = New System.Windows.Forms.CheckBox
        Me.Frame13 = New System.Windows.Forms.GroupBox
        Me._cboRepaceColumn_7 = New System.Windows.Forms.ComboBox
        Me._cboRepaceColumn_6 = New System.Windows.Forms.ComboBox
        Me._cboRepaceColumn_5 = New System.Windows.Forms.ComboBox
        Me._cboRepaceColumn_4 = New System.Windows.Forms.ComboBox
        Me._cboRepaceColumn_3 = New System.Windows.Forms.ComboBox
        Me._cboRepaceColumn_2 = New System.Windows.Forms.ComboBox
        Me._cboRepaceColumn_1 = New System.Windows.Forms.ComboBox
        Me._cboRepaceColumn_0 = New System.Windows.Forms.ComboBox
        Me._cboIgnoreColumn_7 = New System.Windows.Forms.ComboBox
        Me._cboIgnoreColumnType_7 = New System.Windows.Forms.ComboBox
        Me._cboIgnoreColumn_6 = New System.Windows.Forms.ComboBox
        Me._cboIgnoreColumnType_6 = New System.Windows.Forms.ComboBox
        Me._cboIgnoreColumn_5 = New System.Windows.Forms.ComboBox
        Me._cboIgnoreColumnType_5 = New System.Windows.Forms.ComboBox
        Me._cboIgnoreColumn_4 = New System.Windows.Forms.ComboBox
        Me._cboIgnoreColumnType_4 = New System.Windows.Forms.ComboBox
        Me._cboIgnoreColumn_3 = New System.Windows.Forms.ComboBox
        Me._cboIgnoreColumnType_3 = New System.Windows.Forms.ComboBox
        Me._cboIgnoreColumn_2 = New System.Windows.Forms.ComboBox
        Me._cboIgnoreColumnType_2 = New System.Windows.Forms.ComboBox
        Me._cboIgnoreColumn_1 = New System.Windows.Forms.ComboBox
        Me._cboIgnoreColumnType_1 = New System.Windows.Forms.ComboBox
        Me._chkIgnoreColumn_7 = New System.Windows.Forms.CheckBox
        Me._chkIgnoreColumn_6 = New System.Windows.Forms.CheckBox
        Me._chkIgnoreColumn_5 = New System.Windows.Forms.CheckBox
        Me._chkIgnoreColumn_4 = New System.Windows.Forms.CheckBox
        Me._chkIgnoreColumn_3 = New System.Windows.Forms.CheckBox
        Me._chkIgnoreColumn_2 = New System.Windows.Forms.CheckBox
        Me._chkIgnoreColumn_1 = New System.Windows.Forms.CheckBox
        Me._chkIgnoreColumn_0 = New System.Windows.Forms.CheckBox
        Me._cboIgnoreColumnType_0 = New System.Windows.Forms.ComboBox
        Me._cboIgnoreColumn_0 = New System.Windows.Forms.ComboBox
        Me._lbl_23 = New System.Windows.Forms.Label
        Me.fraCFDict = New System.Windows.Forms.GroupBox
        Me.txtCFDictFile = New System.Windows.Forms.TextBox
        Me.chkCFUseDictionaryFile = New System.Windows.Forms.CheckBox
        Me.lstOptSettingsPro = New System.Windows.Forms.CheckedListBox
        Me.lstOptSettingsPremier = New System.Windows.Forms.CheckedListBox
        Me.chkConsolidatedInputNO = New System.Windows.Forms.CheckBox
        Me._chks_18 = New System.Windows.Forms.CheckBox
        Me._chks_2 = New System.Windows.Forms.CheckBox
        Me.cboShipMethod = New System.Windows.Forms.ComboBox
        Me.chkAddMethods = New System.Windows.Forms.CheckBox
        Me.chkAddTerms = New System.Windows.Forms.CheckBox
        Me.cmdProfileDelete = New System.Windows.Forms.Button
        Me.filProfiles = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox
        Me.cmdProfileAdd = New System.Windows.Forms.Button
        Me.chkCMDontDoCredits = New System.Windows.Forms.CheckBox
        Me.chkCMDontCMApply = New System.Windows.Forms.CheckBox
        Me.chkCMDoPartialPayments = New System.Windows.Forms.CheckBox
        Me.chkCMMultiDoMatchingAmtsFirst = New System.Windows.Forms.CheckBox
        Me.chkCMMulti = New System.Windows.Forms.CheckBox
        Me.optCMApplyByAmt = New System.Windows.Forms.RadioButton
        Me._chkCMInvRefNoInMemo_0 = New System.Windows.Forms.CheckBox
        Me._chkCMInvRefNoInMemo_1 = New System.Windows.Forms.CheckBox
        Me.optCMApplyByTrans = New System.Windows.Forms.RadioButton
        Me.optCMApplyAuto = New System.Windows.Forms.RadioButton
        Me.txtCMDaysBack = New System.Windows.Forms.TextBox
        Me.Frame14 = New System.Windows.Forms.GroupBox
        Me.optItemsAll = New System.Windows.Forms.RadioButton
        Me.optItemsInventoryOnly = New System.Windows.Forms.RadioButton
        Me.optItemsNonInventoryOnly = New System.Windows.Forms.RadioButton
        Me.optItemsServiceOnly = New System.Windows.Forms.RadioButton
        Me.grpCMApplyTo = New System.Windows.Forms.GroupBox
        Me.chkCMApplyJournals = New System.Windows.Forms.CheckBox
        Me.chkCMApplySalesReceipts = New System.Windows.Forms.CheckBox
        Me.chkCMApplyInvoices = New System.Windows.Forms.CheckBox
        Me.optCMApplyDont = New System.Windows.Forms.RadioButton
        Me.cmdCMScanInvoices = New System.Windows.Forms.Button
        Me.chkCMMultiDoNewFirstThenOldest = New System.Windows.Forms.CheckBox
        Me.chkCMDoScanCMsAtClose = New System.Windows.Forms.CheckBox
        Me.chkCMMultiDoSameItems = New System.Windows.Forms.CheckBox
        Me.chkCMAutoLUAlpha = New System.Windows.Forms.CheckBox
        Me.chkCMADontCreateIfErr = New System.Windows.Forms.CheckBox
        Me.chkCMScanCMs = New System.Windows.Forms.CheckBox
        Me.cmdFTPDownloadOnly = New System.Windows.Forms.Button
        Me.cmdFTPDownloadAndImport = New System.Windows.Forms.Button
        Me.txtRowStart = New System.Windows.Forms.TextBox
        Me.txtRowHeader = New System.Windows.Forms.TextBox
        Me._lbl_13 = New System.Windows.Forms.Label
        Me.chkShowProgressPopup = New System.Windows.Forms.CheckBox
        Me.chkCompletionPopup = New System.Windows.Forms.CheckBox
        Me.chkSetToEmailAutoOff = New System.Windows.Forms.CheckBox
        Me.chkFoldersAreRemote = New System.Windows.Forms.CheckBox
        Me.chkRemoteFoldersHTTP = New System.Windows.Forms.CheckBox
        Me.grpRemoteFolders = New System.Windows.Forms.GroupBox
        Me.cmdRemoteConfig = New System.Windows.Forms.Button
        Me.chkRemoteFoldersFTP = New System.Windows.Forms.CheckBox
        Me.chkQBOpenDont = New System.Windows.Forms.CheckBox
        Me._lbl_8 = New System.Windows.Forms.Label
        Me.chkAddressIsBlock = New System.Windows.Forms.CheckBox
        Me.dtpTrnsDate = New System.Windows.Forms.DateTimePicker
        Me.chkTransDate = New System.Windows.Forms.CheckBox
        Me.txtRPInvAfter = New System.Windows.Forms.TextBox
        Me.chkRPInvNoAfter = New System.Windows.Forms.CheckBox
        Me.chkRefnumBlanksOK = New System.Windows.Forms.CheckBox
        Me.chkCommandLineNoMessages = New System.Windows.Forms.CheckBox
        Me.chkTransBalanceDontCheck = New System.Windows.Forms.CheckBox
        Me.fraAddIfErr = New System.Windows.Forms.GroupBox
        Me.optAddIfErrAsk = New System.Windows.Forms.RadioButton
        Me.optAddIfErrNone = New System.Windows.Forms.RadioButton
        Me.optAddIfErrOther = New System.Windows.Forms.RadioButton
        Me.optAddIfErrVendor = New System.Windows.Forms.RadioButton
        Me.optAddIfErrEmployee = New System.Windows.Forms.RadioButton
        Me.optAddIfErrCustomer = New System.Windows.Forms.RadioButton
        Me.chkStepThru = New System.Windows.Forms.CheckBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtResumeRecNo = New System.Windows.Forms.TextBox
        Me.chkCloseQBEachCycle = New System.Windows.Forms.CheckBox
        Me.optRPApplyNot = New System.Windows.Forms.RadioButton
        Me.chkRPInvRefNoBlankDontApply = New System.Windows.Forms.CheckBox
        Me.chkRPInvRefNoNotFoundDontApply = New System.Windows.Forms.CheckBox
        Me.grpRPInvoices = New System.Windows.Forms.GroupBox
        Me.txtInvoiceAutoDaysBack = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.chkInvoiceAutoRefNotFndLeave = New System.Windows.Forms.CheckBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.chkInvoiceAutoRefNotFndIsErr = New System.Windows.Forms.CheckBox
        Me.chkInvoiceAutoRefNo = New System.Windows.Forms.CheckBox
        Me.chkInvoiceAutoApply = New System.Windows.Forms.CheckBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.cboInvoiceAutoApply = New System.Windows.Forms.ComboBox
        Me.chkRPInvNotMatchingDontApply = New System.Windows.Forms.CheckBox
        Me.chkDynaAddAccnts = New System.Windows.Forms.CheckBox
        Me.chkDupOrdDontAllowDifferentBanks = New System.Windows.Forms.CheckBox
        Me._chkDupOrdIgnoreIfSame_1 = New System.Windows.Forms.CheckBox
        Me._chkDupOrdIgnoreIfSame_0 = New System.Windows.Forms.CheckBox
        Me.chkDupsDoNotCreate = New System.Windows.Forms.CheckBox
        Me._chkDupOrdIgnoreIfSame_2 = New System.Windows.Forms.CheckBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.cmdExpertMode = New System.Windows.Forms.Button
        Me.cmdNavigateGo = New System.Windows.Forms.Button
        Me.cmdNavigateBrowse = New System.Windows.Forms.Button
        Me.chkIgnoreBlankFldsWhenMod = New System.Windows.Forms.CheckBox
        Me.optDispRenameDTAndMove = New System.Windows.Forms.RadioButton
        Me.chkCanUseOtherChargesForTaxItems = New System.Windows.Forms.CheckBox
        Me.cmdQB = New System.Windows.Forms.Button
        Me.chkTypeUnknownRepDONT = New System.Windows.Forms.CheckBox
        Me.chkDONTTrnsTypeCaps = New System.Windows.Forms.CheckBox
        Me.chkUseAmtIfDiff = New System.Windows.Forms.CheckBox
        Me.lblDragDrop1 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.chkMarkInvIfPaid = New System.Windows.Forms.CheckBox
        Me.txtBlankAddressLine = New System.Windows.Forms.TextBox
        Me.lblBlankAddressLine = New System.Windows.Forms.Label
        Me.chkCorrectDates = New System.Windows.Forms.CheckBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.cmdStop = New System.Windows.Forms.Button
        Me.SSTab1 = New System.Windows.Forms.TabControl
        Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage
        Me._fraBase_0 = New System.Windows.Forms.GroupBox
        Me.cmdSelectAll = New System.Windows.Forms.Button
        Me.cmdNormalMode = New System.Windows.Forms.Button
        Me.cmdRefresh = New System.Windows.Forms.Button
        Me.cmdBrowse = New System.Windows.Forms.Button
        Me.filIIF = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox
        Me._Frame3_1 = New System.Windows.Forms.GroupBox
        Me.optStopOnInfo = New System.Windows.Forms.RadioButton
        Me.optStopOnNone = New System.Windows.Forms.RadioButton
        Me.optStopOnAll = New System.Windows.Forms.RadioButton
        Me.optStopOnWarning = New System.Windows.Forms.RadioButton
        Me.optStopOnError = New System.Windows.Forms.RadioButton
        Me.cboQBCountry = New System.Windows.Forms.ComboBox
        Me.txtPattern = New System.Windows.Forms.TextBox
        Me._lbl_0 = New System.Windows.Forms.Label
        Me.labIIFFolder = New System.Windows.Forms.Label
        Me._lbl_17 = New System.Windows.Forms.Label
        Me._lbl_20 = New System.Windows.Forms.Label
        Me._lbl_7 = New System.Windows.Forms.Label
        Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage
        Me._fraBase_1 = New System.Windows.Forms.GroupBox
        Me.tabSettings = New System.Windows.Forms.TabControl
        Me.tabSettingDups = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.tabSettingCheckPayees = New System.Windows.Forms.TabPage
        Me.tabSettingTypes = New System.Windows.Forms.TabPage
        Me.Panel1 = New System.Windows.Forms.Panel
        Me._Frame2_0 = New System.Windows.Forms.GroupBox
        Me.tabSettingsTaxes = New System.Windows.Forms.TabPage
        Me.grpTaxSettings = New System.Windows.Forms.GroupBox
        Me.chkItemTaxCodeIsCust = New System.Windows.Forms.CheckBox
        Me.grpTaxSettingsNonUS = New System.Windows.Forms.GroupBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.cboTaxCodeZero = New System.Windows.Forms.ComboBox
        Me.cboTaxCodeNotZero = New System.Windows.Forms.ComboBox
        Me._lbl_15 = New System.Windows.Forms.Label
        Me.chkIgnoreTaxWarnings = New System.Windows.Forms.CheckBox
        Me.TabSettingsMisc = New System.Windows.Forms.TabPage
        Me.Frame5 = New System.Windows.Forms.GroupBox
        Me.chkDONTCheckSPLCrossFoot = New System.Windows.Forms.CheckBox
        Me.txtRoundingErrAccept = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.txtQBAccntSep = New System.Windows.Forms.TextBox
        Me.chkRemoveAccntDash = New System.Windows.Forms.CheckBox
        Me.chkForceQuantityPositive = New System.Windows.Forms.CheckBox
        Me.chkCheckAccnts = New System.Windows.Forms.CheckBox
        Me._lbl_21 = New System.Windows.Forms.Label
        Me._Frame7_1 = New System.Windows.Forms.GroupBox
        Me.chkIgnoreJETrnsZero = New System.Windows.Forms.CheckBox
        Me.chkClearedForced = New System.Windows.Forms.CheckBox
        Me.chkSetToEmail = New System.Windows.Forms.CheckBox
        Me.chkSetToPrint = New System.Windows.Forms.CheckBox
        Me.chkMarkPending = New System.Windows.Forms.CheckBox
        Me._lbl_22 = New System.Windows.Forms.Label
        Me._lbl_14 = New System.Windows.Forms.Label
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.chkReformatAddress = New System.Windows.Forms.CheckBox
        Me._SSTab1_TabPage2 = New System.Windows.Forms.TabPage
        Me._fraBase_2 = New System.Windows.Forms.GroupBox
        Me.Label24 = New System.Windows.Forms.Label
        Me._SSTab1_TabPage3 = New System.Windows.Forms.TabPage
        Me._fraBase_3 = New System.Windows.Forms.GroupBox
        Me.TabCtlPaymentsCredits = New System.Windows.Forms.TabControl
        Me.TabReceivePayments = New System.Windows.Forms.TabPage
        Me.fraRPApply = New System.Windows.Forms.GroupBox
        Me.grpRPApply = New System.Windows.Forms.GroupBox
        Me.cboRPAccntAR = New System.Windows.Forms.ComboBox
        Me._lbl_11 = New System.Windows.Forms.Label
        Me.chkRPDontUse1StSPLAccnt = New System.Windows.Forms.CheckBox
        Me.optRPApplyAutoBySPL = New System.Windows.Forms.RadioButton
        Me._lbl_10 = New System.Windows.Forms.Label
        Me.TabCreditMemos = New System.Windows.Forms.TabPage
        Me.grpCreditMemo = New System.Windows.Forms.GroupBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.dtpScanCM = New System.Windows.Forms.DateTimePicker
        Me.chkCMUseUtemOnlyOn1st = New System.Windows.Forms.CheckBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cboItemsForCreditMemo = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.chkCMDontUse1StSPLAccnt = New System.Windows.Forms.CheckBox
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.optCMApplyAutoBySPL = New System.Windows.Forms.RadioButton
        Me.Label5 = New System.Windows.Forms.Label
        Me.TabBillPayments = New System.Windows.Forms.TabPage
        Me.fraBillPmt = New System.Windows.Forms.GroupBox
        Me._SSTab1_TabPage4 = New System.Windows.Forms.TabPage
        Me._fraBase_4 = New System.Windows.Forms.GroupBox
        Me.grpQBOE = New System.Windows.Forms.GroupBox
        Me.lstOptQBOE = New System.Windows.Forms.CheckedListBox
        Me._SSTab1_TabPage5 = New System.Windows.Forms.TabPage
        Me._fraBase_5 = New System.Windows.Forms.GroupBox
        Me._SSTab1_TabPage6 = New System.Windows.Forms.TabPage
        Me._fraBase_7 = New System.Windows.Forms.GroupBox
        Me.chkDontFixDates = New System.Windows.Forms.CheckBox
        Me.fraInputFileDisposition = New System.Windows.Forms.GroupBox
        Me.optDispRenameFileWithPrefix = New System.Windows.Forms.RadioButton
        Me.txtDispRenameFileWithPrefix = New System.Windows.Forms.TextBox
        Me.optDispRenameFileWithPrefixDT = New System.Windows.Forms.RadioButton
        Me.optDispDeleteFile = New System.Windows.Forms.RadioButton
        Me.optDispMoveFile = New System.Windows.Forms.RadioButton
        Me.txtDispMoveToFolder = New System.Windows.Forms.TextBox
        Me.optDispRenameFileDone = New System.Windows.Forms.RadioButton
        Me.fraFolderMonitoring = New System.Windows.Forms.GroupBox
        Me._Frame3_2 = New System.Windows.Forms.GroupBox
        Me.optStopOnInfoMonitoring = New System.Windows.Forms.RadioButton
        Me.optStopOnNoneMonitoring = New System.Windows.Forms.RadioButton
        Me.optStopOnAlMonitoring = New System.Windows.Forms.RadioButton
        Me.optStopOnWarningMonitoring = New System.Windows.Forms.RadioButton
        Me.optStopOnErrorMonitoring = New System.Windows.Forms.RadioButton
        Me._lbl_9 = New System.Windows.Forms.Label
        Me._SSTab1_TabPage7 = New System.Windows.Forms.TabPage
        Me._fraBase_8 = New System.Windows.Forms.GroupBox
        Me.chkNormalMode = New System.Windows.Forms.CheckBox
        Me.fraMappingRows = New System.Windows.Forms.Panel
        Me.txtMaxBlankRows = New System.Windows.Forms.TextBox
        Me._lbl_12 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.cmdJumpToOverrides = New System.Windows.Forms.Button
        Me.chkSystemService = New System.Windows.Forms.CheckBox
        Me.cmdJumpToReplacements = New System.Windows.Forms.Button
        Me.cboProfiles = New System.Windows.Forms.ComboBox
        Me.chkWriteErrsToLog = New System.Windows.Forms.CheckBox
        Me.chkCombineDataExts = New System.Windows.Forms.CheckBox
        Me._SSTab1_TabPage8 = New System.Windows.Forms.TabPage
        Me._fraBase_6 = New System.Windows.Forms.GroupBox
        Me._SSTab1_TabPage9 = New System.Windows.Forms.TabPage
        Me._fraBase_9 = New System.Windows.Forms.GroupBox
        Me.lblCF = New System.Windows.Forms.Label
        Me._SSTab1_TabPage10 = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me._fraSettings_2 = New System.Windows.Forms.GroupBox
        Me.cboUOMSetNames = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Check1 = New System.Windows.Forms.CheckBox
        Me._lbl_36 = New System.Windows.Forms.Label
        Me.lstOptSettings = New System.Windows.Forms.CheckedListBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdSaveSettings = New System.Windows.Forms.Button
        Me.CDOpen = New System.Windows.Forms.OpenFileDialog
        Me.cmdQuit = New System.Windows.Forms.Button
        Me.cmdGO = New System.Windows.Forms.Button
        Me.lblWorkingFolder = New System.Windows.Forms.Label
        Me.lblCopyRight = New System.Windows.Forms.Label
        Me.lblMsg = New System.Windows.Forms.Label
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuCacheControl = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuGo = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuDeleteTrns = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.SaveSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ReturnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuCloseQB = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOpenQB = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAny = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAddQBCompany = New System.Windows.Forms.ToolStripMenuItem
        Me.AddQBOERegistryEntriesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuQBOERegDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuQBOEExportReg = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuQBOEImportReg = New System.Windows.Forms.ToolStripMenuItem
        Me.mNux = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFolderMonitorStart = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFolderMonitorStop = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.FTPDownloadAndImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FTPDownloadONLYToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ProcessCompaniesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HTTPDownloadAndImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HTTPDownloadONLYToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCompanyFiles = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInternalSettings = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuListMappings = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewSettings = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettingsBasic = New System.Windows.Forms.ToolStripMenuItem
        Me.FTPSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HTTPSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ExpertModeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NormalModeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NvigationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.IncreaseFontToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DecreaseFontToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCheckForUpdate = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRegister = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSeeDoc = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSeeReadMe = New System.Windows.Forms.ToolStripMenuItem
        Me.GoToSupportWebSiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GtoToContactUsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpSeeLog = New System.Windows.Forms.ToolStripMenuItem
        Me.SeeReleaseNotesFromOurWebSiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSeeReleaseNotes = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.PayForRenewalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BuyMeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TroubleShootingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.filFind = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox
        Me.PB = New System.Windows.Forms.ProgressBar
        Me.FSW = New System.IO.FileSystemWatcher
        Me.cboSort = New System.Windows.Forms.ComboBox
        Me.pnlNavigate = New System.Windows.Forms.Panel
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.lblNavigateFolderName = New System.Windows.Forms.Label
        Me.lblNavigateFileName = New System.Windows.Forms.Label
        Me.cmdImportAll = New System.Windows.Forms.Button
        Me._Frame6_1.SuspendLayout()
        Me._Frame4_3.SuspendLayout()
        Me._Frame4_2.SuspendLayout()
        Me._Frame4_1.SuspendLayout()
        Me._Frame4_0.SuspendLayout()
        Me.fraAddCustomers.SuspendLayout()
        Me._Frame3_0.SuspendLayout()
        Me._Frame2_2.SuspendLayout()
        Me.fraUnattended.SuspendLayout()
        Me.Frame13.SuspendLayout()
        Me.fraCFDict.SuspendLayout()
        Me.Frame14.SuspendLayout()
        Me.grpCMApplyTo.SuspendLayout()
        Me.grpRemoteFolders.SuspendLayout()
        Me.fraAddIfErr.SuspendLayout()
        Me.grpRPInvoices.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SSTab1.SuspendLayout()
        Me._SSTab1_TabPage0.SuspendLayout()
        Me._fraBase_0.SuspendLayout()
        Me._Frame3_1.SuspendLayout()
        Me._SSTab1_TabPage1.SuspendLayout()
        Me._fraBase_1.SuspendLayout()
        Me.tabSettings.SuspendLayout()
        Me.tabSettingDups.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.tabSettingCheckPayees.SuspendLayout()
        Me.tabSettingTypes.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me._Frame2_0.SuspendLayout()
        Me.tabSettingsTaxes.SuspendLayout()
        Me.grpTaxSettings.SuspendLayout()
        Me.grpTaxSettingsNonUS.SuspendLayout()
        Me.TabSettingsMisc.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me._Frame7_1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me._SSTab1_TabPage2.SuspendLayout()
        Me._fraBase_2.SuspendLayout()
        Me._SSTab1_TabPage3.SuspendLayout()
        Me._fraBase_3.SuspendLayout()
        Me.TabCtlPaymentsCredits.SuspendLayout()
        Me.TabReceivePayments.SuspendLayout()
        Me.fraRPApply.SuspendLayout()
        Me.grpRPApply.SuspendLayout()
        Me.TabCreditMemos.SuspendLayout()
        Me.grpCreditMemo.SuspendLayout()
        Me.TabBillPayments.SuspendLayout()
        Me.fraBillPmt.SuspendLayout()
        Me._SSTab1_TabPage4.SuspendLayout()
        Me._fraBase_4.SuspendLayout()
        Me.grpQBOE.SuspendLayout()
        Me._SSTab1_TabPage5.SuspendLayout()
        Me._fraBase_5.SuspendLayout()
        Me._SSTab1_TabPage6.SuspendLayout()
        Me._fraBase_7.SuspendLayout()
        Me.fraInputFileDisposition.SuspendLayout()
        Me.fraFolderMonitoring.SuspendLayout()
        Me._Frame3_2.SuspendLayout()
        Me._SSTab1_TabPage7.SuspendLayout()
        Me._fraBase_8.SuspendLayout()
        Me.fraMappingRows.SuspendLayout()
        Me._SSTab1_TabPage8.SuspendLayout()
        Me._fraBase_6.SuspendLayout()
        Me._SSTab1_TabPage9.SuspendLayout()
        Me._fraBase_9.SuspendLayout()
        Me._SSTab1_TabPage10.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me._fraSettings_2.SuspendLayout()
        Me.MainMenu1.SuspendLayout()
        CType(Me.FSW, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNavigate.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdTest
        '
        Me.cmdTest.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTest.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTest.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTest.Location = New System.Drawing.Point(806, 563)
        Me.cmdTest.Name = "cmdTest"
        Me.cmdTest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTest.Size = New System.Drawing.Size(68, 39)
        Me.cmdTest.TabIndex = 266
        Me.cmdTest.Text = "test"
        Me.ToolTip1.SetToolTip(Me.cmdTest, "(For Testing Only)")
        Me.cmdTest.UseVisualStyleBackColor = False
        '
        'cmdDetails
        '
        Me.cmdDetails.BackColor = System.Drawing.Color.PaleGreen
        Me.cmdDetails.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDetails.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDetails.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDetails.Location = New System.Drawing.Point(809, 317)
        Me.cmdDetails.Name = "cmdDetails"
        Me.cmdDetails.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDetails.Size = New System.Drawing.Size(97, 41)
        Me.cmdDetails.TabIndex = 237
        Me.cmdDetails.Text = "See Import Results"
        Me.ToolTip1.SetToolTip(Me.cmdDetails, "See the results of the import")
        Me.cmdDetails.UseVisualStyleBackColor = False
        '
        'cmdProcessFoldersFile
        '
        Me.cmdProcessFoldersFile.BackColor = System.Drawing.Color.LimeGreen
        Me.cmdProcessFoldersFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdProcessFoldersFile.Enabled = False
        Me.cmdProcessFoldersFile.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProcessFoldersFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdProcessFoldersFile.Location = New System.Drawing.Point(809, 262)
        Me.cmdProcessFoldersFile.Name = "cmdProcessFoldersFile"
        Me.cmdProcessFoldersFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdProcessFoldersFile.Size = New System.Drawing.Size(97, 58)
        Me.cmdProcessFoldersFile.TabIndex = 230
        Me.cmdProcessFoldersFile.Text = "Process Companies"
        Me.ToolTip1.SetToolTip(Me.cmdProcessFoldersFile, "Processes a file of folders with IIF files in them - Diamond Edition or Better")
        Me.cmdProcessFoldersFile.UseVisualStyleBackColor = False
        '
        'cmdSpecial
        '
        Me.cmdSpecial.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSpecial.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSpecial.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSpecial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSpecial.Location = New System.Drawing.Point(810, 505)
        Me.cmdSpecial.Name = "cmdSpecial"
        Me.cmdSpecial.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSpecial.Size = New System.Drawing.Size(33, 33)
        Me.cmdSpecial.TabIndex = 219
        Me.cmdSpecial.Text = "Special"
        Me.ToolTip1.SetToolTip(Me.cmdSpecial, "(For Testing Only)")
        Me.cmdSpecial.UseVisualStyleBackColor = False
        '
        'cboCompanyCurr
        '
        Me.cboCompanyCurr.BackColor = System.Drawing.SystemColors.Window
        Me.cboCompanyCurr.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboCompanyCurr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCompanyCurr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCompanyCurr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboCompanyCurr.Location = New System.Drawing.Point(4, 408)
        Me.cboCompanyCurr.Name = "cboCompanyCurr"
        Me.cboCompanyCurr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboCompanyCurr.Size = New System.Drawing.Size(580, 22)
        Me.cboCompanyCurr.TabIndex = 264
        Me.cboCompanyCurr.Tag = ""
        Me.ToolTip1.SetToolTip(Me.cboCompanyCurr, "Current Company File /all/ (Diamond Edition or Better)")
        '
        'cmdDeleteCompany
        '
        Me.cmdDeleteCompany.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.cmdDeleteCompany.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDeleteCompany.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDeleteCompany.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDeleteCompany.Location = New System.Drawing.Point(376, 380)
        Me.cmdDeleteCompany.Name = "cmdDeleteCompany"
        Me.cmdDeleteCompany.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDeleteCompany.Size = New System.Drawing.Size(193, 25)
        Me.cmdDeleteCompany.TabIndex = 263
        Me.cmdDeleteCompany.Text = "Delete Current Company from List"
        Me.ToolTip1.SetToolTip(Me.cmdDeleteCompany, "Delete the compan from the list (Diamond Edition or Better)")
        Me.cmdDeleteCompany.UseVisualStyleBackColor = False
        '
        'cboInputType
        '
        Me.cboInputType.BackColor = System.Drawing.SystemColors.Window
        Me.cboInputType.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboInputType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInputType.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInputType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboInputType.Items.AddRange(New Object() {"IIF", "Accounts", "Vendors"})
        Me.cboInputType.Location = New System.Drawing.Point(288, 249)
        Me.cboInputType.Name = "cboInputType"
        Me.cboInputType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboInputType.Size = New System.Drawing.Size(137, 22)
        Me.cboInputType.TabIndex = 260
        Me.cboInputType.Tag = "cboInputType"
        Me.ToolTip1.SetToolTip(Me.cboInputType, "Input Type, IIF, Accounts, Vendors (Gold Edition or Better)")
        '
        'chkDoingConversion
        '
        Me.chkDoingConversion.AutoSize = True
        Me.chkDoingConversion.BackColor = System.Drawing.SystemColors.Control
        Me.chkDoingConversion.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDoingConversion.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDoingConversion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDoingConversion.Location = New System.Drawing.Point(616, 496)
        Me.chkDoingConversion.Name = "chkDoingConversion"
        Me.chkDoingConversion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDoingConversion.Size = New System.Drawing.Size(108, 18)
        Me.chkDoingConversion.TabIndex = 221
        Me.chkDoingConversion.Tag = "chkDoingConversion"
        Me.chkDoingConversion.Text = "DoingConversion"
        Me.ToolTip1.SetToolTip(Me.chkDoingConversion, "(For Testing Only)")
        Me.chkDoingConversion.UseVisualStyleBackColor = False
        '
        'chkClassForced
        '
        Me.chkClassForced.AutoSize = True
        Me.chkClassForced.BackColor = System.Drawing.SystemColors.Control
        Me.chkClassForced.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkClassForced.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkClassForced.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkClassForced.Location = New System.Drawing.Point(15, 396)
        Me.chkClassForced.Name = "chkClassForced"
        Me.chkClassForced.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkClassForced.Size = New System.Drawing.Size(90, 18)
        Me.chkClassForced.TabIndex = 52
        Me.chkClassForced.Tag = "chkClassForced"
        Me.chkClassForced.Text = "Class Forced"
        Me.ToolTip1.SetToolTip(Me.chkClassForced, "Force this class to be used (Gold Edition or Better)")
        Me.chkClassForced.UseVisualStyleBackColor = False
        '
        'chkWriteBadTrans
        '
        Me.chkWriteBadTrans.AutoSize = True
        Me.chkWriteBadTrans.BackColor = System.Drawing.SystemColors.Control
        Me.chkWriteBadTrans.Checked = True
        Me.chkWriteBadTrans.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkWriteBadTrans.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkWriteBadTrans.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWriteBadTrans.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkWriteBadTrans.Location = New System.Drawing.Point(15, 372)
        Me.chkWriteBadTrans.Name = "chkWriteBadTrans"
        Me.chkWriteBadTrans.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkWriteBadTrans.Size = New System.Drawing.Size(139, 18)
        Me.chkWriteBadTrans.TabIndex = 42
        Me.chkWriteBadTrans.Tag = "chkWriteBadTrans"
        Me.chkWriteBadTrans.Text = "Write Bad Trans To Log"
        Me.ToolTip1.SetToolTip(Me.chkWriteBadTrans, "Transactions with errors will be written to the error file and can be re-imported (Silver Edition or Better)")
        Me.chkWriteBadTrans.UseVisualStyleBackColor = False
        '
        'chkIgnoreUnknownHeadingsMsg
        '
        Me.chkIgnoreUnknownHeadingsMsg.AutoSize = True
        Me.chkIgnoreUnknownHeadingsMsg.BackColor = System.Drawing.SystemColors.Control
        Me.chkIgnoreUnknownHeadingsMsg.Checked = True
        Me.chkIgnoreUnknownHeadingsMsg.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIgnoreUnknownHeadingsMsg.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkIgnoreUnknownHeadingsMsg.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIgnoreUnknownHeadingsMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIgnoreUnknownHeadingsMsg.Location = New System.Drawing.Point(8, 96)
        Me.chkIgnoreUnknownHeadingsMsg.Name = "chkIgnoreUnknownHeadingsMsg"
        Me.chkIgnoreUnknownHeadingsMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkIgnoreUnknownHeadingsMsg.Size = New System.Drawing.Size(133, 32)
        Me.chkIgnoreUnknownHeadingsMsg.TabIndex = 53
        Me.chkIgnoreUnknownHeadingsMsg.Tag = "chkIgnoreUnknownHeadingsMsg"
        Me.chkIgnoreUnknownHeadingsMsg.Text = "Ignore Unknown Field " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Headings error msg"
        Me.ToolTip1.SetToolTip(Me.chkIgnoreUnknownHeadingsMsg, "Ignore field headings (in ! records) that are unknown. Do not create an error mes" & _
                "sage.")
        Me.chkIgnoreUnknownHeadingsMsg.UseVisualStyleBackColor = False
        '
        '_Frame6_1
        '
        Me._Frame6_1.BackColor = System.Drawing.SystemColors.Control
        Me._Frame6_1.Controls.Add(Me.Label28)
        Me._Frame6_1.Controls.Add(Me.txtAutoIncFileSplitChar)
        Me._Frame6_1.Controls.Add(Me.Label27)
        Me._Frame6_1.Controls.Add(Me.cboAutoIncPattern)
        Me._Frame6_1.Controls.Add(Me.chkAutoIncResetOnFile)
        Me._Frame6_1.Controls.Add(Me.Label26)
        Me._Frame6_1.Controls.Add(Me.cboAutoIncRules)
        Me._Frame6_1.Controls.Add(Me.chkAutoIncJournal)
        Me._Frame6_1.Controls.Add(Me.txtAutoIncJournal)
        Me._Frame6_1.Controls.Add(Me.chkAutoIncInvoices)
        Me._Frame6_1.Controls.Add(Me.txtAutoIncInvoices)
        Me._Frame6_1.Controls.Add(Me.chkAutoIncSalesOrders)
        Me._Frame6_1.Controls.Add(Me.txtAutoIncSalesOrders)
        Me._Frame6_1.Controls.Add(Me.chkAutoIncSalesReceipts)
        Me._Frame6_1.Controls.Add(Me.txtAutoIncSalesReceipts)
        Me._Frame6_1.Controls.Add(Me.chkAutoIncEstimates)
        Me._Frame6_1.Controls.Add(Me.txtAutoIncEstimates)
        Me._Frame6_1.Controls.Add(Me._lbl_6)
        Me._Frame6_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._Frame6_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Frame6_1.Location = New System.Drawing.Point(397, 40)
        Me._Frame6_1.Name = "_Frame6_1"
        Me._Frame6_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Frame6_1.Size = New System.Drawing.Size(376, 186)
        Me._Frame6_1.TabIndex = 25
        Me._Frame6_1.TabStop = False
        Me._Frame6_1.Text = "Auto Increment Trns #s (Gold Edition or Better)"
        Me.ToolTip1.SetToolTip(Me._Frame6_1, "Automatically increases the Trns# by one" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Gold Edition or Better")
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(302, 67)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(42, 14)
        Me.Label28.TabIndex = 43
        Me.Label28.Text = "Split by"
        '
        'txtAutoIncFileSplitChar
        '
        Me.txtAutoIncFileSplitChar.AcceptsReturn = True
        Me.txtAutoIncFileSplitChar.BackColor = System.Drawing.SystemColors.Window
        Me.txtAutoIncFileSplitChar.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAutoIncFileSplitChar.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAutoIncFileSplitChar.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAutoIncFileSplitChar.Location = New System.Drawing.Point(307, 84)
        Me.txtAutoIncFileSplitChar.MaxLength = 0
        Me.txtAutoIncFileSplitChar.Name = "txtAutoIncFileSplitChar"
        Me.txtAutoIncFileSplitChar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAutoIncFileSplitChar.Size = New System.Drawing.Size(37, 29)
        Me.txtAutoIncFileSplitChar.TabIndex = 42
        Me.txtAutoIncFileSplitChar.Tag = "txtAutoIncFileSplitChar"
        Me.txtAutoIncFileSplitChar.Text = "_"
        Me.ToolTip1.SetToolTip(Me.txtAutoIncFileSplitChar, "Split name by")
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(182, 132)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(119, 14)
        Me.Label27.TabIndex = 41
        Me.Label27.Text = "Pattern for sub-number"
        '
        'cboAutoIncPattern
        '
        Me.cboAutoIncPattern.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        Me.cboAutoIncPattern.FormattingEnabled = True
        Me.cboAutoIncPattern.Items.AddRange(New Object() {"", "##0", "0", "-##0", "-000"})
        Me.cboAutoIncPattern.Location = New System.Drawing.Point(185, 155)
        Me.cboAutoIncPattern.Name = "cboAutoIncPattern"
        Me.cboAutoIncPattern.Size = New System.Drawing.Size(88, 22)
        Me.cboAutoIncPattern.TabIndex = 40
        Me.cboAutoIncPattern.Tag = "cboAutoIncPattern"
        Me.ToolTip1.SetToolTip(Me.cboAutoIncPattern, "(Platinum Edition or Better)")
        '
        'chkAutoIncResetOnFile
        '
        Me.chkAutoIncResetOnFile.AutoSize = True
        Me.chkAutoIncResetOnFile.BackColor = System.Drawing.SystemColors.Control
        Me.chkAutoIncResetOnFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAutoIncResetOnFile.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAutoIncResetOnFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAutoIncResetOnFile.Location = New System.Drawing.Point(185, 66)
        Me.chkAutoIncResetOnFile.Name = "chkAutoIncResetOnFile"
        Me.chkAutoIncResetOnFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAutoIncResetOnFile.Size = New System.Drawing.Size(111, 18)
        Me.chkAutoIncResetOnFile.TabIndex = 39
        Me.chkAutoIncResetOnFile.Tag = "chkAutoIncResetOnFile"
        Me.chkAutoIncResetOnFile.Text = "Reset to 1 per file"
        Me.ToolTip1.SetToolTip(Me.chkAutoIncResetOnFile, "Resets the sub-number back to 1 for each IIF file.")
        Me.chkAutoIncResetOnFile.UseVisualStyleBackColor = False
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(183, 23)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(122, 14)
        Me.Label26.TabIndex = 38
        Me.Label26.Text = "Rules used to generate "
        '
        'cboAutoIncRules
        '
        Me.cboAutoIncRules.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAutoIncRules.FormattingEnabled = True
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
        InitializeComponentPart6()
        InitializeComponentPart7()
        InitializeComponentPart8()
        InitializeComponentPart9()
        InitializeComponentPart10()
    End Sub
#End Region
End Class
