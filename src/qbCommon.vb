Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports Interop.QBFC13
Imports System.Runtime.InteropServices
Partial Module qbCommon
    ''' <summary>
    ''' Keeps the importer's shared state as Public module members, so every form and routine reads
    ''' and writes the same values without passing them along. It holds fixed transaction-type names
    ''' and error codes, cached lookup lists read from the company file (customers, vendors, items,
    ''' accounts, tax codes, units, terms, currencies) and reusable SDK request, query and response
    ''' objects. Most lists are declared twice: once as an SDK Ret or RetList object with a
    ''' Collection, and once as sets of arrays with an Ndx counter. No field here has an initial
    ''' value, so every array, collection and SDK object is Nothing until some routine fills it, and
    ''' it must be filled before it is looked up.
    ''' </summary>
    Public Const TheRealmID As String = "0000000"
    Public Const qbVerMyMajor As Short = 13 'the minor is in qbNumbers
    Public Const qbVerMyMinor As Short = 0
    'ver 13.0.0
    Public IsDeliveryMethodNOTSupported As Boolean
    ''' <summary>
    ''' The two version ceilings are both 13.0, once in qbVerMyMajor/qbVerMyMinor and once here.
    ''' Changing one pair without the other leaves two different limits.
    ''' </summary>
    Public Const ThisQBMaxMaj As Short = 13
    Public Const ThisQBMaxVerMin As Short = 0
    ''' <summary>
    ''' These hold version parts as Short, while QBHostMajor, QBHostMinor, QBVerMaj and QBVerMin
    ''' hold them as String. Convert before comparing, because as strings "9" sorts after "13".
    ''' </summary>
    Public qbMaj As Short
    Public qbMin As Short
    'ver 13.0.0
    Public QBHostMajor As String
    Public QBHostMinor As String
    ''' <summary>
    ''' This is a comma-separated list of account-type codes with no spaces. Split on "," it gives
    ''' 13 entries, from INC at index 0 to EQUITY at index 12.
    ''' </summary>
    Public Const AccntTypeStrCon As String = "INC,BANK,EXP,AR,AP,OCASSET,OASSET,CCARD,OCLIAB,LTLIAB,COGS,NONPOSTING,EQUITY"
    ''' <summary>
    ''' Quantity is held in several forms in this module: Qty and QtyStr as String, QtyDbl as Double
    ''' and Quantity as an untyped Object. Keep them in step when one is set from another.
    ''' </summary>
    Public Qty As String
    Public Const QBOE As String = "QuickBooks Online Edition"
    ''' <summary>
    ''' These two Short fields keep the highest qbXML version in numeric form, next to the string
    ''' version fields further down.
    ''' </summary>
    Public QBXMLMaxVerMajor As Short 'ver 13.0.0
    Public QBXMLMaxVerMinor As Short 'ver 13.0.0
    ''' <summary>
    ''' Each SDK object field holds one request or result at a time. Assigning a new one replaces
    ''' the reference that every other routine sees.
    ''' </summary>
    Public ReceivePaymentToDepositQuery As IReceivePaymentToDepositQuery
    Public EmployeeAdd As IEmployeeAdd
    Public EmployeeMod As IEmployeeMod
    Public EmployeeQuery As IEmployeeQuery
    Public EmployeeRet As IEmployeeRet
    Public EmployeeRetList As IEmployeeRetList
    ''' <summary>
    ''' This is one of several "not supported" flags in the module. Each is False until set, so a
    ''' feature counts as available until something records otherwise.
    ''' </summary>
    Public bIterationNotSupported As Boolean
    ''' <summary>
    ''' Split on "," this gives 28 transaction names. Some contain spaces (e.g. "CASH SALE", "ITEM
    ''' RECEIPT"), so split on commas only, never on whitespace. The list has both spellings for
    ''' several types, such as CHECK/CHEQUE and STMT CHG/STATEMENT CHARGE.
    ''' </summary>
    Public Const IIFTrnsTypes As String = "INVOICE,CASH SALE,BILL,BILLPMT,BILL CREDIT,BILL REFUND,PAYMENT,GENERAL JOURNAL,CHECK,CHEQUE,ESTIMATE,ITEM RECEIPT,DEPOSIT,PURCHORD,SALESORD,TRANSFER,TIMEACT,TIMETRACKING,CREDIT MEMO,STMT CHG,STATEMENT CHARGE,CCARD REFUND,CCARD CREDIT,CREDIT CARD,CREDITCARDCHARGE,CREDITCARDCREDIT,EXPENSE,TAX INVOICE"
    Public Const Payment As String = "PAYMENT"
    ''' <summary>
    ''' CashSale and SalesReceipt both hold "CASH SALE". A Select Case that lists both only ever
    ''' reaches the first one.
    ''' </summary>
    Public Const CashSale As String = "CASH SALE"
    ''' <summary>
    ''' "CASH REFUND" is not an entry in IIFTrnsTypes, so a test against that list never matches
    ''' this value.
    ''' </summary>
    Public Const CashRefund As String = "CASH REFUND"
    Public Const CreditMemo As String = "CREDIT MEMO"
    Public Const GeneralJournal As String = "GENERAL JOURNAL"
    Public Const SalesReceipt As String = "CASH SALE"
    ''' <summary>
    ''' StatementCharges and STMTCHG are two spellings of one type, and both appear as separate
    ''' entries in IIFTrnsTypes. A check for this type must accept both.
    ''' </summary>
    Public Const StatementCharges As String = "STATEMENT CHARGE"
    Public Const STMTCHG As String = "STMT CHG"
    Public Const Estimate As String = "ESTIMATE"
    ''' <summary>
    ''' These use the short forms found in IIFTrnsTypes (PURCHORD, SALESORD). SalesOrderFullNoSp is
    ''' the spelled-out form and is not in that list.
    ''' </summary>
    Public Const PurchaseOrder As String = "PURCHORD"
    ''' <summary>
    ''' The credit-card names come in spaced forms (CREDIT CARD, CCARD REFUND, CCARD CREDIT) and
    ''' joined forms (CREDITCARDCHARGE, CREDITCARDCREDIT). IIFTrnsTypes contains all five.
    ''' </summary>
    Public Const CreditCard As String = "CREDIT CARD"
    Public Const CreditCardRefund As String = "CCARD REFUND"
    Public Const CCCredit As String = "CCARD CREDIT"
    Public Const BillPMT As String = "BILLPMT"
    Public Const SalesOrder As String = "SALESORD"
    Public Const SalesOrderFullNoSp As String = "SALESORDER"
    ''' <summary>
    ''' Both spellings, CHECK and CHEQUE, are entries in IIFTrnsTypes.
    ''' </summary>
    Public Const Check As String = "CHECK"
    Public Const Cheque As String = "CHEQUE"
    Public Const Deposit As String = "DEPOSIT"
    Public Const Transfer As String = "TRANSFER"
    ''' <summary>
    ''' BILLPAYMENTCHECK and BILLPAYMENT are not entries in IIFTrnsTypes; only BILLPMT (BillPMT) is.
    ''' </summary>
    Public Const BillPaymentCheck As String = "BILLPAYMENTCHECK"
    Public Const BillPayment As String = "BILLPAYMENT"
    ''' <summary>
    ''' This constant is mixed case, unlike the upper-case names around it and the TIMETRACKING
    ''' entry in IIFTrnsTypes.
    ''' </summary>
    Public Const TimeTracking As String = "TimeTracking"
    Public Const Bill As String = "BILL"
    Public Const CreditCardCharge As String = "CREDITCARDCHARGE"
    Public Const CreditCardCredit As String = "CREDITCARDCREDIT"
    ''' <summary>
    ''' This is written without a space, while IIFTrnsTypes spells the type "ITEM RECEIPT".
    ''' </summary>
    Public Const ItemReceipt As String = "ITEMRECEIPT"
    Public Const Expense As String = "EXPENSE"
    Public Const BillRefund As String = "BILL REFUND"
    ''' <summary>
    ''' "CREDIT" is a prefix of CREDIT MEMO, CREDIT CARD, CREDITCARDCHARGE and CREDITCARDCREDIT. A
    ''' prefix or InStr test with it therefore matches all four, but an equality test matches none
    ''' of them.
    ''' </summary>
    Public Const CreditEither As String = "CREDIT"
    ''' <summary>
    ''' The currency names are only meaningful when IsMultiCurrencyOn is True. All three default to
    ''' Nothing/False.
    ''' </summary>
    Public HomeCurrency As String
    Public ForeignCurrency As String
    Public IsMultiCurrencyOn As Boolean
    Public bAllowCustomerTaxCodes As Boolean
    ''' <summary>
    ''' The two charge-tax flags pair with sTax1Number and sTax2Number, and with the Tax1/Tax2
    ''' amounts further down, to handle up to two separate taxes.
    ''' </summary>
    Public bChargeTax1 As Boolean
    Public bChargeTax2 As Boolean
    Public sTax1Number As String  '"Tax1Detail> "
    Public sTax2Number As String  'for MN
    Public ReceivePaymentToDepositRetList As IReceivePaymentToDepositRetList
    Public ReceivePaymentToDepositRet As IReceivePaymentToDepositRet
    Public ReceivePaymentMod As IReceivePaymentMod
    ''' <summary>
    ''' Fields declared As Collection use the VB Collection, whose items are numbered from 1 and
    ''' whose keys must be unique. Adding a duplicate key throws.
    ''' </summary>
    Public OrLineCollection As Collection
    ''' <summary>
    ''' The price-level name, list and EditSequence arrays share PriceLevelNdx as their index.
    ''' ThisPriceLevelNdx is a separate position that picks one entry.
    ''' </summary>
    Public ThisPriceLevelNdx As Integer
    Public PriceLevelNameAR() As String
    Public PriceLevelListAR() As String
    ''' <summary>
    ''' SDK Mod requests need the record's current EditSequence. A value cached here goes stale once
    ''' the record changes in the company file, and a Mod sent with it is rejected.
    ''' </summary>
    Public PriceLevelEditSequenceAR() As String
    Public PriceLevelNdx As Integer
    Public PriceLevelAdd As IPriceLevelAdd
    Public PriceLevelAdjustment As IPriceLevelAdjustment
    Public PriceLevelFilter As IPriceLevelFilter
    Public PriceLevelMod As IPriceLevelMod
    Public PriceLevelPerItemList As IPriceLevelPerItemList
    Public PriceLevelPerItemRet As IPriceLevelPerItemRet
    Public PriceLevels As IPriceLevels
    Public PriceLevelQuery As IPriceLevelQuery
    Public PriceLevelPerItem As IPriceLevelPerItem
    Public PriceLevelRet As IPriceLevelRet
    Public PriceLevelRetList As IPriceLevelRetList
    ''' <summary>
    ''' Two separate collections: one for price levels themselves and one for their per-item
    ''' entries.
    ''' </summary>
    Public PriceLevelCollection As Collection
    Public PriceLevelItemCollection As Collection
    Public TransactionCollection As Collection
    ''' <summary>
    ''' The Transaction* filters are parts of one transaction query. Each field points at one
    ''' sub-filter object and has no effect until it is attached to the request.
    ''' </summary>
    Public TransactionQuery As ITransactionQuery
    Public TransactionRet As ITransactionRet
    Public TransactionRetList As ITransactionRetList
    Public TransactionTypeFilter As ITransactionTypeFilter
    Public TransactionModifiedDateRangeFilter As ITransactionModifiedDateRangeFilter
    Public TransactionItemFilter As ITransactionItemFilter
    Public TransactionFilter As ITransactionFilter
    Public TransactionEntityFilter As ITransactionEntityFilter
    Public TransactionDateRangeFilter As ITransactionDateRangeFilter
    Public TransactionClassFilter As ITransactionClassFilter
    Public TransactionAccountFilter As ITransactionAccountFilter
    Public ShipMethodQuery As IShipMethodQuery
    Public ShipMethodRetList As IShipMethodRetList
    Public ShipMethodRet As IShipMethodRet
    Public ShipMethodCollection As Collection
    ''' <summary>
    ''' ShipMethodNdx is the fill count or position for ShipMethodNamesAR.
    ''' </summary>
    Public ShipMethodNdx As Integer
    Public ShipMethodNamesAR() As String
    Public ShipMethodAdd As IShipMethodAdd
    Public InventorySiteCol As Collection
    Public InventorySiteRet As IInventorySiteRet
    Public InventorySiteRetList As IInventorySiteRetList
    Public InventorySiteAdd As IInventorySiteAdd
    Public InventorySiteFilter As IInventorySiteFilter
    Public InventorySiteQuery As IInventorySiteQuery
    Public InventorySiteMod As IInventorySiteMod
    ''' <summary>
    ''' IsInventorySitesSupported is a Boolean, while UseInventorySite is a String naming the site
    ''' to use.
    ''' </summary>
    Public IsInventorySitesSupported As Boolean
    Public UseInventorySite As String
    Public TransferInventoryAdd As ITransferInventoryAdd
    Public TransferInventoryLineAdd As ITransferInventoryLineAdd
    Public TransferInventoryLineMod As ITransferInventoryLineMod
    Public TransferInventoryLineModList As ITransferInventoryLineModList
    Public TransferInventoryQuery As ITransferInventoryQuery
    Public TransferInventoryRet As ITransferInventoryRet
    Public TransferInventoryRetList As ITransferInventoryRetList
    ''' <summary>
    ''' The currency arrays share CurNdx as their index. They mix String, Short (decimal places,
    ''' symbol position) and Double (exchange rate), so each array must be resized on its own
    ''' whenever one grows.
    ''' </summary>
    Public CurrencyNameAR() As String
    Public CurrencyCodeAR() As String
    Public CurNdx As Integer
    Public CurrencyFNAR() As String
    Public CurrencyCoutryAR() As String
    Public CurrencyiDecAR() As Short
    Public CurrencySymbolAR() As String
    Public CurrencyThousandSepAR() As String
    Public CurrencySysmbolPosAR() As Short
    ''' <summary>
    ''' Exchange rates are Double. In binary floating point 100 * 1.1 gives 110.00000000000001, so
    ''' round a converted amount to the currency's decimal count before using it.
    ''' </summary>
    Public CurrencyXRateAR() As Double
    Public CurrencyDecSepAR() As String
    ''' <summary>
    ''' ThisCurrencyNdx is Short while CurNdx is Integer, so it can address entries only up to
    ''' 32767.
    ''' </summary>
    Public ThisCurrencyNdx As Short
    Public CurrencyCollection As Collection
    ''' <summary>
    ''' LineObj and TrnsObj are typed Object and bound late under Option Strict Off. A misspelled
    ''' member on them only fails at run time.
    ''' </summary>
    Public LineObj As Object
    Public TrnsObj As Object
    Public CustomerTypeAdd As ICustomerTypeAdd
    Public CustomerTypeQuery As ICustomerTypeQuery
    Public CustomerTypeRet As ICustomerTypeRet
    Public CustomerTypeCollection As Collection
    Public CustomerTypeRetList As ICustomerTypeRetList
    Public ThisCustomerType As String
    ''' <summary>
    ''' Customer types have a name array and a full-name array. Several separate index fields point
    ''' into these lists.
    ''' </summary>
    Public ThisCustomerTypeDiscNdx As Integer
    Public CustomerType As String
    Public TheCustomerType As String
    Public CustomerTypeNdx As Integer
    Public ThisCustomerTypeNdx As Integer
    Public CustomerTypeNameAR() As String
    Public CustomerTypeFullNameAR() As String
    Public RPQCollection As Collection
    ''' <summary>
    ''' All three custom-field limits are 30.
    ''' </summary>
    Public Const CFMaxEn As Short = 30
    Public Const CFItemsMaxEn As Short = 30
    Public Const CFCustomersMax As Short = 30
    Public ReturnedFullName As String
    Public EntityQuery As IEntityQuery
    Public EntityFilter As IEntityFilter
    Public OREntityFilter As IOREntityFilter
    Public OREntityRet As IOREntityRet
    Public OREntityRetList As IOREntityRetList
    Public QBCompanySelectedFromForm As String
    Public QBCompanySelectedFromFormAR() As String
    ''' <summary>
    ''' UnitOfMeasureQuery is typed as a unit-of-measure set query, not a single-unit query.
    ''' </summary>
    Public UnitOfMeasureQuery As IUnitOfMeasureSetQuery
    Public UnitOfMeasureSetAdd As IUnitOfMeasureSetAdd
    Public UnitOfMeasureSetRetList As IUnitOfMeasureSetRetList
    Public UnitOfMeasureSetRet As IUnitOfMeasureSetRet
    Public RelatedUnit As IRelatedUnit
    Public IRelatedUnitList As IRelatedUnitList
    Public DefaultUnitList As IDefaultUnitList
    ''' <summary>
    ''' DefaultUnitRet is typed IDefaultUnit, not a Ret interface.
    ''' </summary>
    Public DefaultUnitRet As IDefaultUnit
    Public UnitOfMeasureType As ENUnitOfMeasureType
    Public UnitOfMeasureSetCollection As Collection
    Public UnitOfMeasureCollection As Collection
    Public UOMIsUsingItemSets As Boolean
    ''' <summary>
    ''' The UOM arrays are read by index (UOMNdx or UOMSetNameUniqueNdx). UOMSetNamesUniqueAR has
    ''' its own index, separate from UOMSetNameAR.
    ''' </summary>
    Public UOMNdx As Integer
    Public UOMSetNameAR() As String
    Public UOMBaseNameAR() As String
    Public UOMBaseAbvAR() As String
    Public UOMListIDAR() As String
    Public UOMSetNamesUniqueAR() As String
    Public UOMRelNameAR() As String
    Public UOMRelAbvAR() As String
    Public UOMUsedForStrAR() As String
    Public UOMDefaultStrAR() As String
    Public UOMTypeStrAR() As String
    ''' <summary>
    ''' This is a two-dimensional ratio table. ReDim Preserve can only change its last dimension, so
    ''' the first dimension must be sized before any data is kept.
    ''' </summary>
    Public UOMConversionRatioAR(,) As Double
    Public UOMTypeCodeAR() As ENUnitOfMeasureType
    Public UOMSetNameUniqueNdx As Integer
    ''' <summary>
    ''' This dictionary stores ratios as Decimal, while UOMConversionRatioAR stores them as Double.
    ''' Moving a ratio between them converts it and can change the last digits.
    ''' </summary>
    Public UOMConversionDict As Generic.Dictionary(Of String, Decimal)
    ''' <summary>
    ''' These dictionaries store String() arrays by reference, so changing an array after Add also
    ''' changes what the dictionary returns. Both are Nothing until created with New, and the
    ''' default key comparison is case-sensitive.
    ''' </summary>
    Public UOMNameDict As Generic.Dictionary(Of String, String())
    Public UOMAbvDict As Generic.Dictionary(Of String, String())
    ''' <summary>
    ''' These are per-set two-dimensional name and abbreviation tables. UOMPerSetNdxAR keeps a
    ''' separate fill count for each set (each row).
    ''' </summary>
    Public UOMNamePerSetAR(,) As String
    Public UOMAbvPerSetAR(,) As String
    Public UOMPerSetNdxAR() As Integer
    Public ItemInventoryMod As IItemInventoryMod
    Public ItemInventoryAdd As IItemInventoryAdd
    Public QBEditionStr As String
    Public TimeTrackingRet As ITimeTrackingRet
    ''' <summary>
    ''' bTaxIsGroup tells a single tax item apart from a tax group. The two kinds come back as
    ''' different SDK types (ItemSalesTaxRet and ItemSalesTaxGroupRet).
    ''' </summary>
    Public bTaxIsGroup As Boolean
    Public QBCountry As String
    ''' <summary>
    ''' Each returned total is kept twice, as a Double and as a String (the *Str fields and
    ''' sQBRetTxnTaxTotal). The two copies must be set together or they disagree.
    ''' </summary>
    Public Tax2RetFromQBDbl As Double
    Public TaxTotRetFromQBDbl As Double
    Public AmtRetFromQBDbl As Double
    Public Tax1RetFromQBDbl As Double
    Public SubTotRetFromQBDbl As Double
    Public Tax2RetFromQBStr As String
    Public sQBRetTxnTaxTotal As String
    Public AmtRetFromQBStr As String
    Public Tax1RetFromQBStr As String
    Public SubTotRetFromQBStr As String
    ''' <summary>
    ''' ItemLogicalType holds one of the ItemLogicalType*Con codes below.
    ''' </summary>
    Public ItemLogicalType As String
    Public Const ItemLogicalTypeNormCon As String = ""
    ''' <summary>
    ''' Shipping is "S" and SubTotal is "ST", so a test on only the first character would treat a
    ''' subtotal as shipping. Compare the whole code.
    ''' </summary>
    Public Const ItemLogicalTypeShippingCon As String = "S"
    Public Const ItemLogicalTypeOtherCon As String = "O"
    Public Const ItemLogicalTypeTaxCon As String = "T"
    Public Const ItemLogicalTypeFeesCon As String = "F"
    Public Const ItemLogicalTypeDiscCon As String = "D"
    Public Const ItemLogicalTypeSubTotalCon As String = "ST"
    ''' <summary>
    ''' Cost is held as a Double and as a String (CostStr). sMarkUP is a String as well.
    ''' </summary>
    Public CostDbl As Double
    Public CostAmtDbl As Double
    Public CostAmtStr As String
    ''' <summary>
    ''' The Deposit* objects form one add request with its line list, plus one query with its result
    ''' list.
    ''' </summary>
    Public DepositAdd As IDepositAdd
    Public DepositFilter As IDepositFilter
    Public DepositInfo As IDepositInfo
    Public DepositLineAdd As IDepositLineAdd
    Public DepositLineAddList As IDepositLineAddList
    Public DepositLineRet As IDepositLineRet
    Public DepositLineRetList As IDepositLineRetList
    Public DepositQuery As IDepositQuery
    Public DepositRet As IDepositRet
    Public DepositRetList As IDepositRetList
    Public TransferAdd As ITransferAdd
    Public TransferRet As ITransferRet
    Public OtherNameAdd As IOtherNameAdd
    Public OtherNameRet As IOtherNameRet
    ''' <summary>
    ''' The bill-payment cache arrays share BillPaymentCachePtr as their index. Amounts and dates
    ''' are kept as String, so sorting or comparing them compares text, not numbers or dates.
    ''' </summary>
    Public BillPaymentCachePtr As Integer
    Public BillPaymentCacheRefNoAR() As String
    Public BillPaymentCacheDateAR() As String
    Public BillPaymentCacheTxnNOAR() As String
    Public BillPaymentCacheNameAR() As String
    Public BillPaymentCacheListIDAR() As String
    Public BillPaymentCacheAmtAR() As String
    ''' <summary>
    ''' BillPaymentAnsPtrsAR holds Integer positions that point into the cache arrays above.
    ''' BillPaymentAnsPtr counts those positions.
    ''' </summary>
    Public BillPaymentAnsPtrsAR() As Integer
    Public BillPaymentAnsPtr As Integer
    ''' <summary>
    ''' The bill cache uses the same layout as the bill-payment cache above, with its own Ptr,
    ''' arrays and answer pointers.
    ''' </summary>
    Public BillCachePtr As Integer
    Public BillCacheRefNoAR() As String
    Public BillCacheDateAR() As String
    Public BillCacheTxnNOAR() As String
    Public BillCacheNameAR() As String
    Public BillCacheListIDAR() As String
    Public BillCacheAmtAR() As String
    Public BillAnsPtrsAR() As Integer
    Public BillAnsPtr As Integer
    ''' <summary>
    ''' The vendor-credit cache uses the same layout again, indexed by VendorCreditCachePtr.
    ''' </summary>
    Public VendorCreditCachePtr As Integer
    Public VendorCreditCacheRefNoAR() As String
    Public VendorCreditCacheDateAR() As String
    Public VendorCreditCacheTxnNOAR() As String
    Public VendorCreditCacheNameAR() As String
    Public VendorCreditCacheListIDAR() As String
    Public VendorCreditCacheAmtAR() As String
    Public VendorCreditAnsPtrsAR() As Integer
    Public VendorCreditAnsPtr As Integer
    Public AppliedToTxnAdd As IAppliedToTxnAdd
    Public TxnLineDetail As ITxnLineDetail
    ''' <summary>
    ''' The account separator is a middle-dot character, not a period, so splitting an account name
    ''' on "." will not find it.
    ''' </summary>
    Public Const QBAccntSepChr As String = "·"
    Public CFTrnsAR() As String
    Public TaxVendorDefault As String
    Public DataExt As IDataExt
    ''' <summary>
    ''' These flags default to False, which means line-level data extensions and "others" count as
    ''' supported until code sets a flag.
    ''' </summary>
    Public bQBLineDEsNotSupported As Boolean
    Public bQBOthersNotSupported As Boolean
    Public bCanDoCC As Boolean

    ''' <summary>
    ''' SW_SHOWNORMAL is the Win32 show-window value for a normal window. It is the only Private
    ''' constant in the module.
    ''' </summary>
    Private Const SW_SHOWNORMAL As Short = 1
    'these are allowed sales tax items (those from QB)
    Public ItemDiscountRet As IItemDiscountRet
    Public ItemSalesTaxRet As IItemSalesTaxRet
    Public ItemSalesTaxGroupRet As IItemSalesTaxGroupRet
    Public ItemGroupRet As IItemGroupRet
    Public ItemPaymentRet As IItemPaymentRet
    ''' <summary>
    ''' The sales tax caches hold items, groups and all tax entries. SalesTaxNdx, SalesTaxGrpNdx and
    ''' SalesTaxAllNdx track the matching arrays separately.
    ''' </summary>
    Public ItemGroupCollection As Collection
    Public ItemSalesTaxCollection As Collection
    Public ItemSalesTaxAllCollection As Collection
    Public ItemSalesTaxGroupCollection As Collection
    Public ItemDiscountCollection As Collection
    Public SalesTaxCodesAR() As String  '305
    Public ItemsTaxNamesAllAR() As String
    Public SalesTaxItemsAR() As String
    Public SalesTaxItemGrpsAR() As String
    Public SalesTaxItemAllAR() As String
    ''' <summary>
    ''' The rates are Double and are read by position, so this array must stay in the same order as
    ''' the tax item names it belongs to.
    ''' </summary>
    Public dSalesTaxItemsRateAR() As Double
    ''' <summary>
    ''' The shipping item fields are typed Object, so any SDK item type can be stored in them.
    ''' </summary>
    Public ShippingItemOrType As Object
    Public ShippingItemOrObj As Object
    Public ShippingItemObj As Object
    Public ShippingItemListID As String
    Public ShippingItemDesc As String
    Public ItemSalesTaxQuery As IItemSalesTaxQuery
    Public ItemSalesTaxGroupRetList As IItemSalesTaxGroupRetList
    Public ItemOtherChargeRet As IItemOtherChargeRet
    Public ItemSalesTaxRetList As IItemSalesTaxRetList
    Public ItemPaymentCollection As Collection
    Public ItemDiscountQuery As IItemDiscountQuery
    Public ItemDiscountRetList As IItemDiscountRetList
    ''' <summary>
    ''' Report data is a two-dimensional text table. ReportColDescAR holds the column descriptions
    ''' for its second dimension.
    ''' </summary>
    Public ReportDataAR(,) As String
    Public ReportColDescAR() As String
    Public CompanyRet As ICompanyRet
    Public IncludeRetElNOTSupported As Boolean
    Public ShipMethod As String
    ''' <summary>
    ''' The release level is kept twice: as a Short (RelLev) and as the SDK enum (ReV).
    ''' </summary>
    Public RelLev As Short
    Public ReV As ENReleaseLevel
    Public QBCompanyFileNameCurr As String
    Public QBCompanyFileNameCurrTLG As String
    Public PreferencesRet As IPreferencesRet
    Public bEstimatesSupported As Boolean
    Public AdvancedInventorySupported As Boolean
    ''' <summary>
    ''' TrnsAdd is an untyped Object, so it can hold any SDK add request and is called late-bound.
    ''' </summary>
    Public TrnsAdd As Object
    ''' <summary>
    ''' DebEdit and DebListID are compile-time constants set to False. Code guarded by them stays
    ''' off until they are changed here.
    ''' </summary>
    Public Const DebEdit As Boolean = False
    Public Const DebListID As Boolean = False
    ''' <summary>
    ''' iDebNdx indexes DebESAr and DebListIDAr. It is a Short, so it tops out at 32767.
    ''' </summary>
    Public iDebNdx As Short
    Public DebESAr() As String
    Public DebListIDAr() As String
    ''' <summary>
    ''' The bUseXMLRP1, bUseXMLRP2, bUseXMLRP2Conn2 and bUseQBFC flags are all False until set.
    ''' Nothing here stops more than one of them being True at once.
    ''' </summary>
    Public bUseXMLRP2 As Boolean
    Public bUseQBFC As Boolean
    Public bUseXMLRP1 As Boolean
    Public bUseXMLRP2Conn2 As Boolean
    ''' <summary>
    ''' These registry values are Strings and are Nothing until read.
    ''' </summary>
    Public RegistryConnTkt As String
    Public RegistryAppLogin As String
    Public RegistryAppID As String
    Public RegistryInstallationID As String
    Public ItIsQBOE As Boolean
    ''' <summary>
    ''' ENConnection holds the SDK connection-type enum that a connection is opened with.
    ''' </summary>
    Public ENConnection As ENConnectionType
    Public QBCompFile As String
    Public Doing As String
    Public cAppName As String 'app Name used in Connections
    ''' <summary>
    ''' MinReqSize is a Short.
    ''' </summary>
    Public MinReqSize As Short
    ''' <summary>
    ''' InstallQBFC is a constant True.
    ''' </summary>
    Public Const InstallQBFC As Boolean = True
    Public sTAXABLE As String
    ''' <summary>
    ''' Amount and price values are held as text (AmtStr, PriceStr, LineAmtStr) and as Double
    ''' (PriceDbl, Amt, LineAmountDbl). Each pair must be converted explicitly to stay in step.
    ''' </summary>
    Public AmtStr As String
    Public PriceStr As String
    Public LineAmtStr As String
    Public PriceDbl As Double
    Public CostStr As String
    Public sMarkUP As String 'PriceDbl - CostDbl
    Public PaymentRefNo As String
    Public SetCredit As ISetCredit
    ''' <summary>
    ''' One journal entry add request with its OR-line list. Credit and debit lines are built as
    ''' separate objects before they are added.
    ''' </summary>
    Public JournalEntryAdd As IJournalEntryAdd
    Public ORJournalLine As IORJournalLine
    Public ORJournalLineList As IORJournalLineList
    Public JournalEntryCollection As Collection
    Public JournalEntryLinesCollection As Collection
    Public JournalEntryQuery As IJournalEntryQuery
    Public JournalEntryRet As IJournalEntryRet
    Public JournalEntryRetList As IJournalEntryRetList
    Public JournalCreditLine As IJournalCreditLine
    Public JournalDebitLine As IJournalDebitLine
    Public InventoryAdjustmentAdd As IInventoryAdjustmentAdd
    Public InventoryAdjustmentLineAdd As IInventoryAdjustmentLineAdd
    ''' <summary>
    ''' Payment methods have two sets of arrays, each with its own Short counter: PayMethAR/PayMNdx
    ''' and PaymentMethodNamesAR/PaymentMethodNdx.
    ''' </summary>
    Public PaymentMethodCollection As Collection
    Public PayMethAR() As String
    Public PayMethListIDAR() As String
    Public PayMNdx As Short
    Public PayMethEditSequenceAR() As String
    Public PaymentMethodNdx As Short
    Public PaymentMethodNamesAR() As String
    Public PaymentMethodQuery As IPaymentMethodQuery
    Public PaymentMethodAdd As IPaymentMethodAdd
    Public PaymentMethodRetList As IPaymentMethodRetList
    Public PaymentMethodRet As IPaymentMethodRet
    Public PaymentLine As IPaymentLine
    Public PaymentMethodAR() As String
    ''' <summary>
    ''' Credit card charges and credit card credits each have an add, a query, a result and a result
    ''' list.
    ''' </summary>
    Public CreditCardChargeAdd As ICreditCardChargeAdd
    Public CreditCardChargeQuery As ICreditCardChargeQuery
    Public CreditCardChargeRet As ICreditCardChargeRet
    Public CreditCardChargeRetList As ICreditCardChargeRetList
    Public CreditCardCreditAdd As ICreditCardCreditAdd
    Public CreditCardCreditQuery As ICreditCardCreditQuery
    Public CreditCardCreditRet As ICreditCardCreditRet
    Public CreditCardCreditRetList As ICreditCardCreditRetList
    Public CreditCardInfo As ICreditCardInfo
    ''' <summary>
    ''' These OR item-line wrappers each hold either an item line or a group line. ORItemLineAdd
    ''' belongs to ORItemLineAddList.
    ''' </summary>
    Public ORItemLineRetList As IORItemLineRetList
    Public ORItemLineRet As IORItemLineRet
    Public ORItemLineAdd As IORItemLineAdd
    Public ORItemLineAddList As IORItemLineAddList
    Public orItemLineMod As IORItemLineMod
    Public ORItemLineModList As IORItemLineModList
    Public ItemLineAdd As IItemLineAdd
    ''' <summary>
    ''' Terms come back as an OR result that is either standard terms or date-driven terms, hence
    ''' the two separate Ret fields.
    ''' </summary>
    Public TermsAR() As String
    Public TermsCollection As Collection
    Public StandardTermsAdd As IStandardTermsAdd
    Public TermsNamesAR() As String
    Public TermsNdx As Short
    Public TermsQuery As ITermsQuery
    Public ORTermsRet As IORTermsRet
    Public ORTermsRetList As IORTermsRetList
    Public StandardTermsRet As IStandardTermsRet
    Public DateDrivenTermsRet As IDateDrivenTermsRet
    ''' <summary>
    ''' 429 and 438 are small positive VB Err.Number values. The negative constants below are signed
    ''' 32-bit COM error codes.
    ''' </summary>
    Public Const ErrActiveXNotInstalled As Integer = 429
    Public Const ErrFunctionNotSupported438 As Integer = 438
    Public Const qbErrNotInVer As Integer = -2147220725
    Public Const qbErrCommErr As Integer = -2147220477
    Public Const QBErrQBOENotInVer As Integer = -2147220734
    Public Const qbErrTimeOut As Integer = -2146697205
    Public Const qbErrConnectLost As Integer = -2147220735
    Public Const qbErrOENoConn As Integer = -2147220448
    ''' <summary>
    ''' Several constants share a value: 530 (qbErrIgnore, qbErrFieldNoSupported), 1030 (three
    ''' names) and 438 (ErrFunctionNotSupported438, qbErrFldNotSupported). In a Select Case only the
    ''' first matching Case runs, so names with the same value cannot be handled differently.
    ''' </summary>
    Public Const qbErrIgnore As Integer = 530
    Public Const qbErrNotsupported As Integer = 1030
    Public Const qbErrMsgNotsupported As Integer = 1030
    ''' <summary>
    ''' -2147467261 is the signed form of the hex value in the trailing comment. 0x80004003 minus
    ''' 2^32 gives this number.
    ''' </summary>
    Public Const qbErrItOE As Integer = -2147467261 '80004003
    Public Const qbErrXML As Integer = -2147220480
    Public Const qbErrWrongCountry As Integer = -2147220445
    Public Const QBErrWrongCompany As Integer = -2147220470
    Public Const qbErrCountryNotKnown As Integer = -2147220718
    Public Const qbErrNotAuth As Integer = -2147220460
    Public Const qbErrNotAuth2 As Integer = -2147220454
    Public Const qbErrNotOpen As Integer = -2147220457
    Public Const qbErrNotUp As Integer = -2147220458
    Public Const qbErrNotUp2 As Integer = -2147220472
    Public Const qbErrAlreadyInList As Integer = 3100
    Public Const qbErrFieldNoSupported As Integer = 530
    Public Const qbErrMessageNotSupported As Integer = 1030
    Public Const qbErrFldNotSupported As Integer = 438
    ''' <summary>
    ''' qbErrOELoginFailed has the same value as qbErrConnectLost, so a check for one also matches
    ''' the other.
    ''' </summary>
    Public Const qbErrOELoginFailed As Integer = -2147220735
    Public Const QBErrOETooMany As Integer = 540
    Public Const qbErrStringTooLong As Integer = -2147220732
    Public Const qbErrNeedAdminToAuth As Integer = -2147220456
    Public Const qbErrNeedsConnector As Integer = -2147220433
    Public Const qbErrQBOEConnNotInstalled As Integer = -2147220728
    ''' <summary>
    ''' Both counters are Short, so they top out at 32767.
    ''' </summary>
    Public TrnsCnt As Short
    Public ReceivePaymentCnt As Short
    ''' <summary>
    ''' Three address sets are kept in parallel: unprefixed (City, State, PostalCode), B-prefixed
    ''' and s-prefixed. Each has its own city, state and postal code fields.
    ''' </summary>
    Public DescPurchase As String
    Public Desc As String
    Public TrnsID As String
    Public BPostalCode As String
    Public BCity As String
    Public Baddr3 As String
    Public Baddr1 As String
    Public Baddr2 As String
    Public Baddr4 As String
    Public BState As String
    Public BCountry As String
    Public sPostalCode As String
    Public sCity As String
    Public sAddr3 As String
    Public sAddr1 As String
    Public sAddr2 As String
    Public sAddr4 As String
    Public sState As String
    Public sCountry As String
    Public ItemReceiptAdd As IItemReceiptAdd
    Public ItemReceiptMod As IItemReceiptMod
    Public ItemReceiptQuery As IItemReceiptQuery
    Public ItemReceiptRet As IItemReceiptRet
    Public ItemReceiptRetList As IItemReceiptRetList
    Public ItemReceiptCollection As Collection
    ''' <summary>
    ''' Sales rep names and initials are parallel arrays indexed by the Short SalesRepNdx.
    ''' </summary>
    Public SalesRepNamesAR() As String
    Public SalesRepInitialsAR() As String
    Public SalesRepNdx As Short
    Public SalesRepCollection As Collection
    Public SalesRepQuery As ISalesRepQuery
    Public SalesRepMod As ISalesRepMod
    Public SalesRepRetList As ISalesRepRetList
    Public SalesRepRet As ISalesRepRet
    Public SalesRepAdd As ISalesRepAdd
    Public Rep As String
    Public RepAR() As String
    ''' <summary>
    ''' The default tax code and item names are Strings and are Nothing until loaded.
    ''' </summary>
    Public DefaultItemSalesTax As String
    Public DefaultNonTaxableSalesTaxCode As String
    Public DefaultTaxableSalesTaxCode As String
    Public DefaultCustomerTaxCodeRef As String
    ''' <summary>
    ''' These are three distinct negative Short values (-33, -22, -11) stored in PaySalesTax.
    ''' </summary>
    Public Const PaySalesTaxDontKnowCon As Short = -33
    Public Const PaySalesTaxDontKnow2Con As Short = -22
    Public Const PaySalesTaxNone As Short = -11
    Public SalesTaxCodeQuery As ISalesTaxCodeQuery
    Public SalesTaxCodeRet As ISalesTaxCodeRet
    Public SalesTaxCodeRetList As ISalesTaxCodeRetList
    Public SalesTaxCodeCollection As Collection
    ''' <summary>
    ''' The taxable flags are read by index, so they must stay aligned with the sales tax code array
    ''' they describe.
    ''' </summary>
    Public SalesTaxCodeIsTaxableAR() As Boolean
    Public SalesTaxCodeName As String
    Public upItemTaxCode As String
    Public sTaxNdx As Short
    ''' <summary>
    ''' Tax rates are kept in a two-dimensional Double table, one row per tax code index.
    ''' </summary>
    Public SalesTaxCodesRateDblAR(,) As Double
    Public CustomerMod As ICustomerMod
    ''' <summary>
    ''' Company address fields come in a plain set and a Legal set, each with its own province and
    ''' country fields.
    ''' </summary>
    Public CompanyPostalCode As String
    Public CompanyCity As String
    Public CompanyAddr3 As String
    Public CompanyAddr1 As String
    Public QBCompanyName As String
    Public CompanyLegalName As String
    Public CompanyAddr2 As String
    Public CompanyAddr4 As String
    Public CompanyState As String
    Public CompanyCountry As String
    Public ucQBCompanyName As String
    Public CompanyLegalState As String
    Public CompanyLegalAddr4 As String
    Public CompanyLegalAddr2 As String
    Public CompanyLegalAddr1 As String
    Public CompanyLegalAddr3 As String
    Public CompanyLegalCity As String
    Public CompanyLegalPostalCode As String
    ''' <summary>
    ''' CompanyLegalCountry has no type, so under Option Strict Off it is an Object, unlike its
    ''' String neighbours.
    ''' </summary>
    Public CompanyLegalCountry
    Public CompanyLegalProvince As String
    Public CompanyProvince As String
    Public CompanyWebSite As String
    Public CompanyEmail As String
    Public CompanyPhone As String
    Public CompanyFax As String
    Public CompanyQuery As ICompanyQuery
    Public iListDel As IListDel
    ''' <summary>
    ''' QBFileMode is an untyped Object. QBFileModeStr keeps the same information as text.
    ''' </summary>
    Public QBFileMode
    Public QBFileModeStr As String
    Public ClearMsgLen As Integer
    Public DataExtAdd As IDataExtAdd
    Public DataExtMod As IDataExtMod
    Public DataExtRet As IDataExtRet
    Public ItemName As String
    Public Refnum As String
    Public LineAmountStr As String
    Public LineAmountDbl As Double
    Public AppliedToTxnRet As IAppliedToTxnRet
    Public AppliedToTxnRetList As IAppliedToTxnRetList
    ''' <summary>
    ''' Credit memos have query and result fields plus add-side line and group objects. Results are
    ''' held in three Collections: memos, lines and applied items.
    ''' </summary>
    Public CreditMemoQuery As ICreditMemoQuery
    Public CreditMemoRetList As ICreditMemoRetList
    Public CreditMemoRet As ICreditMemoRet
    Public CreditMemoLineRet As ICreditMemoLineRet
    Public CreditMemoLineRetList As ICreditMemoLineRetList
    Public CreditMemoLineCollection As Collection
    Public CreditMemoCollection As Collection
    Public CreditMemoAppliedCollection As Collection
    Public CreditMemoAdd As ICreditMemoAdd
    Public orCreditMemoLineAdd As IORCreditMemoLineAdd
    Public CreditMemoLineAdd As ICreditMemoLineAdd
    Public CreditMemoLineGroupAdd As ICreditMemoLineGroupAdd
    ''' <summary>
    ''' Purchase orders follow the same query/result/add layout. ExpenseLineRet is declared with
    ''' them.
    ''' </summary>
    Public PurchaseOrderLineCollection As Collection
    Public PurchaseOrderCollection As Collection
    Public ORPurchaseOrderLineRetList As IORPurchaseOrderLineRetList
    Public ORPurchaseOrderLineRet As IORPurchaseOrderLineRet
    Public PurchaseOrderLineRet As IPurchaseOrderLineRet
    Public PurchaseOrderQuery As IPurchaseOrderQuery
    Public ExpenseLineRetList As IExpenseLineRetList
    Public ExpenseLineRet As IExpenseLineRet
    Public PurchaseOrderRetList As IPurchaseOrderRetList
    Public PurchaseOrderRet As IPurchaseOrderRet
    Public PurchaseOrderMod As IPurchaseOrderMod
    Public PurchaseOrderAdd As IPurchaseOrderAdd
    Public PurchaseOrderLineAdd As IPurchaseOrderLineAdd
    Public orPurchaseOrderLineAdd As IORPurchaseOrderLineAdd
    ''' <summary>
    ''' Account number and account name are held as two separate Strings.
    ''' </summary>
    Public AccntNumberSplit As String
    Public AccntNameSplit As String
    Public AccountQuery As IAccountQuery
    Public AccountFilter As IAccountFilter
    Public AccountRet As IAccountRet
    Public AccountRetList As IAccountRetList
    Public AccountCollection As Collection
    Public AccountAdd As IAccountAdd
    ''' <summary>
    ''' The account name arrays share AccountNdx. AR, AP, bank and credit-card accounts each have
    ''' their own index field.
    ''' </summary>
    Public AccountNamesAR() As String
    Public AccountFNAR() As String
    Public AccountNdx As Integer
    Public AccountARAR() As String
    Public AccountAPAR() As String
    Public AccountARNdx As Integer
    Public AccountAPNdx As Integer
    Public AccountBanksAR() As String
    ''' <summary>
    ''' Account types are stored as the SDK enum, one per account index.
    ''' </summary>
    Public AccountTypeAR() As ENAccountType
    Public AccountBankNdx As Integer
    Public AccountCreditCardNdx As Integer
    Public AccountNm As String
    Public AccntAR() As String
    Public AccntNumAR() As String
    Public AccountFullNamesAR() As String
    ''' <summary>
    ''' The first income account is kept three ways: as the SDK result object, its ID and its name.
    ''' </summary>
    Public AccountIncomeFirstRet As IAccountRet
    Public ClassName As String
    Public ClassFNAR() As String
    Public ClassNameAR() As String
    Public ClassQuery As IClassQuery
    Public ClassRetList As IClassRetList
    Public InvoiceLineGroupAdd As IInvoiceLineGroupAdd
    Public ItemGroupLineRet As IItemGroupLineRet
    Public InvoiceRetList As IInvoiceRetList
    Public orInvoiceLineMod As IORInvoiceLineMod
    Public InvoiceAdd As IInvoiceAdd
    Public InvoiceQuery As IInvoiceQuery
    Public ORInvoiceLineRetList As IORInvoiceLineRetList
    Public InvoiceFilter As IInvoiceFilter
    Public InvoiceRet As IInvoiceRet
    Public InvoiceLineAdd As IInvoiceLineAdd
    Public orInvoiceLineAdd As IORInvoiceLineAdd
    Public InvoiceCollection As Collection
    Public InvoiceLineCollection As Collection
    Public ORInvoiceLineCollection As Collection
    ''' <summary>
    ''' invoiceList has the same type as InvoiceRetList. They are two separate fields, so setting
    ''' one leaves the other unchanged.
    ''' </summary>
    Public invoiceList As IInvoiceRetList
    Public InvoiceLineRet As IInvoiceLineRet
    Public orInvoiceLineRet As IORInvoiceLineRet
    Public InvoiceMod As IInvoiceMod
    Public orSalesOrderLineAdd As IORSalesOrderLineAdd
    Public ChargeAdd As IChargeAdd
    Public ChargeQuery As IChargeQuery
    Public ChargeFilter As IChargeFilter
    Public ChargeRet As IChargeRet
    Public ChargeCollection As Collection
    Public ChargeLineCollection As Collection
    Public ChargeList As IChargeRetList
    Public ChargeMod As IChargeMod
    ''' <summary>
    ''' These three charge-line fields are untyped Objects, while the other charge fields use SDK
    ''' interfaces.
    ''' </summary>
    Public orChargeLineAdd
    Public ChargeLineAdd
    Public IChargeLineGroupAdd
    Public CheckQuery As ICheckQuery
    Public CheckRet As ICheckRet
    Public CheckRetList As ICheckRetList
    Public CheckAdd As ICheckAdd
    Public CheckCollection As Collection
    Public EstimateAdd As IEstimateAdd
    Public EstimateLineAdd As IEstimateLineAdd
    Public EstimateLineRetList As IEstimateLineRetList
    Public EstimateLineRet As IEstimateLineRet
    Public orEstimateLineAdd As IOREstimateLineAdd
    Public EstimateCollection As Collection
    Public EstimateLineGroupAdd As IEstimateLineGroupAdd
    Public EstimateQuery As IEstimateQuery
    Public EstimateRetList As IEstimateRetList
    Public EstimateRet As IEstimateRet
    Public SalesOrderAdd As ISalesOrderAdd
    Public SalesOrderLineAdd As ISalesOrderLineAdd
    Public SalesOrderLineRet As ISalesOrderLineRet
    Public SalesOrderRet As ISalesOrderRet
    Public SalesOrderRetList As ISalesOrderRetList
    Public SalesOrderMod As ISalesOrderMod
    Public orSalesOrderLineMod As IORSalesOrderLineMod
    Public SalesOrderLineGroupAdd As ISalesOrderLineGroupAdd
    Public SalesOrderCollection As Collection
    Public SalesOrderQuery As ISalesOrderQuery
    ''' <summary>
    ''' SrRetCon is the constant "SalesReceiptRet".
    ''' </summary>
    Public Const SrRetCon As String = "SalesReceiptRet"
    Public SalesReceiptRetList As ISalesReceiptRetList
    Public SalesReceiptLineGroupAdd As ISalesReceiptLineGroupAdd
    Public SalesReceiptLineAdd As ISalesReceiptLineAdd
    Public SalesReceiptLineRet As ISalesReceiptLineRet
    Public SalesReceiptRet As ISalesReceiptRet
    Public orSalesReceiptLineAdd As IORSalesReceiptLineAdd
    Public OrSalesReceiptLineRet As IORSalesReceiptLineRet
    Public SalesReceiptLineCollection As Collection
    Public SalesReceiptQuery As ISalesReceiptQuery
    Public SalesReceiptAdd As ISalesReceiptAdd
    Public SalesReceiptCollection As Collection
    Public CustomerQuery As ICustomerQuery
    Public CustomerRet As ICustomerRet
    Public CustomerRetList As ICustomerRetList
    ''' <summary>
    ''' CustomerRet2 has the same type as CustomerRet, so a second customer result can be held
    ''' without replacing the first.
    ''' </summary>
    Public CustomerRet2 As ICustomerRet
    Public CustomerCollection As Collection
    Public CustomerEditSequence As String
    Public CustomerListID As String
    Public CustomerNm As String
    Public CustomerMsgRet As ICustomerMsgRet
    Public CustomerMsgCollection As Collection
    Public CustomerMsgAR() As String
    Public CustomerSalesTaxItem As String
    Public CustomerSalesTaxCode As String
    Public CustomerAdd As ICustomerAdd
    ''' <summary>
    ''' The customer arrays are read by index (CustNdx). Arrays of different types (String and
    ''' Boolean) must be resized together to keep one index valid across all of them.
    ''' </summary>
    Public CustomerAccntNoAR() As String
    Public CustomerTypeAR() As String
    Public CustomerNameAR() As String
    Public CustomerFNAR() As String
    Public CustomerListIDAR() As String
    Public CustomerEditSequenceAR() As String
    Public CustomerTaxCodeAR() As String
    Public CustomerTaxItemAR() As String
    Public CustomerConfirmedAR() As Boolean
    Public CustomerTermsAR() As String
    ''' <summary>
    ''' Customer custom-field names and values are two-dimensional tables. ReDim Preserve can only
    ''' grow their last dimension.
    ''' </summary>
    Public CustomerCustomFldValuesAR(,) As String
    Public CustomerCustomFldNamesAR(,) As String
    Public CustomerColPtrRel1AR() As String
    ''' <summary>
    ''' The Cbo name and value arrays for customers and for items come in pairs and are read by the
    ''' same index.
    ''' </summary>
    Public CustomFldNames4CustomersCboAR() As String
    Public CustomFldValues4CustomersCboAR() As String
    Public CustomFldNames4ItemsCboAR() As String
    Public CustomFldValues4ItemsCboAR() As String
    Public CustomerEmailAR() As String
    Public CustType As String
    Public CustNdx As Integer
    Public ThisCustomerNdx As Integer
    Public ReceivePaymentRet As IReceivePaymentRet
    Public ReceivePaymentRetList As IReceivePaymentRetList
    Public ReceivePaymentQuery As IReceivePaymentQuery
    Public ReceivePaymentAdd As IReceivePaymentAdd
    Public ReceivePaymentCollection As Collection
    Public ReceivePaymentLineCollection As Collection
    ''' <summary>
    ''' The vendor arrays share VendorNdx. ThisVendorNdx selects one vendor among them.
    ''' </summary>
    Public VendorName As String
    Public VendorCollection As Collection
    Public VendorNameAR() As String
    Public VendorListIDAR() As String
    Public VendorConfirmedAR() As Boolean
    Public VendorAccntNOAR() As String
    Public VendorCurrencyNameAR() As String
    Public ThisVendorNdx As Integer
    Public VendorNdx As Integer
    Public VendorAdd As IVendorAdd
    Public VendorListFilter As IVendorListFilter
    Public VendorMod As IVendorMod
    Public VendorQuery As IVendorQuery
    Public VendorRet As IVendorRet
    Public VendorRetList As IVendorRetList
    Public VendorTypeAdd As IVendorTypeAdd
    Public VendorTypeQuery As IVendorTypeQuery
    Public VendorCreditAdd As IVendorCreditAdd
    Public VendorTypeRetList As IVendorTypeRetList
    Public VendorTypeRet As IVendorTypeRet
    Public VendorTypeCollection As Collection
    Public VendorCreditQuery As IVendorCreditQuery
    Public VendorCreditRet As IVendorCreditRet
    Public VendorCreditRetList As IVendorCreditRetList
    Public VendorCreditCollection As Collection
    ''' <summary>
    ''' ItemObj and ItemObjRet can hold any item type. Item text fields (ItemFN, UseItem, Item,
    ''' ItemNo) are Strings.
    ''' </summary>
    Public ItemObj As Object
    Public ItemType As String
    Public ItemInventoryAssemblyRet As IItemInventoryAssemblyRet
    Public ItemCollection As Collection
    Public ItemNonInventoryCollection As Collection
    Public ItemInventoryCollection As Collection
    Public ItemServiceCollection As Collection
    Public itemServiceMod As IItemServiceMod
    Public ItemOtherChargeMod As IItemOtherChargeMod
    Public ItemOtherChargesCollection As Collection
    Public ItemOtherChargeAdd As IItemOtherChargeAdd
    Public ItemOtherChargeRetList As IItemOtherChargeRetList
    Public ItemOtherChargeCollection As Collection
    Public ItemFN As String
    Public UseItem As String
    Public ItemDesc As String  'not sure why
    Public ItemNo As String
    Public InvNo As String
    Public CustNm As String
    Public pEnding As String
    Public EMPNm As String
    Public ItemObjRet
    Public ORItemRetList As IORItemRetList
    Public ORItemRet As IORItemRet
    Public ItemQuery As IItemQuery
    Public ItemServiceRet As IItemServiceRet
    Public ItemServiceAdd As IItemServiceAdd
    Public ItemInventoryRet As IItemInventoryRet
    Public ItemNonInventoryRet As IItemNonInventoryRet
    Public ItemParentName As String
    ''' <summary>
    ''' Items have three separate index fields: ThisItemNdx, ItemXndx and rItemNdx.
    ''' </summary>
    Public ThisItemNdx As Integer
    Public ItemXndx As Integer
    Public rItemNdx As Integer
    ''' <summary>
    ''' The ItemX arrays are read by one index and mix String, Short, Boolean and enum types. Every
    ''' one must be resized whenever a new item is added.
    ''' </summary>
    Public ItemXNameAR() As String
    Public ItemXFNAR() As String
    Public ItemXListIDAR() As String
    ''' <summary>
    ''' Item type is held three ways: as a Short code (ItemXITypeAR), as text (ItemXTypeStrAR) and
    ''' as the SDK enum (ItemXTypeOrirAR).
    ''' </summary>
    Public ItemXITypeAR() As Short
    Public ItemXDescAR() As String
    Public ItemXDescPurchAR() As String
    Public ItemXEditSequenceAR() As String
    Public ItemXSalesAndPurchaseAR() As Boolean
    Public ItemXTaxCodeAR() As String
    Public ItemXPriceAR() As String
    Public ItemXCostAR() As String
    Public ItemXTypeStrAR() As String
    Public ItemXCustomFldNamesAR(,) As String
    Public ItemXCustomFldValuesAR(,) As String
    Public ItemXPrefVendorAR() As String
    ''' <summary>
    ''' ItemXIsDupAR, ItemXConfirmedAR and ItemXConfirmedRecentAR are Boolean flags for each item
    ''' index and are False by default.
    ''' </summary>
    Public ItemXIsDupAR() As Boolean
    Public ItemXUOMSetNameAR() As String
    Public ItemXMPNAR() As String
    Public ItemXTypeOrirAR() As ENORItemRet
    Public ItemXConfirmedAR() As Boolean
    Public ItemXConfirmedRecentAR() As Boolean
    Public ItemNonInventoryMod As IItemNonInventoryMod
    Public ItemGroupAdd As IItemGroupAdd
    Public ItemNonInventoryAdd As IItemNonInventoryAdd
    Public ItemSalesTaxAdd As IItemSalesTaxAdd
    Public ItemInventoryAssemblyAdd As IItemInventoryAssemblyAdd
    Public ItemInventoryAssemblyLine As IItemInventoryAssemblyLine
    Public ItemInventoryAssemblyLineList As IItemInventoryAssemblyLineList
    Public ItemInventoryAssemblyMod As IItemInventoryAssemblyMod
    Public ItemInventoryAssemblyQuery As IItemInventoryAssemblyQuery
    Public ItemInventoryAssemblyRetList As IItemInventoryAssemblyRetList
    Public ItemInventoryAssemblyCollection As Collection
    Public ItemSubTotalCollection As Collection
    Public ItemSubTotalRet As IItemSubtotalRet
    Public ItemPaymentMod As IItemPaymentMod
    Public ItemSalesTaxMod As IItemSalesTaxMod
    Public ItemPaymentAdd As IItemPaymentAdd 'really creates or updates
    Public ItemSubTotalAdd As IItemSubtotalAdd
    Public ItemDiscountAdd As IItemDiscountAdd
    Public ItemDiscountMod As IItemDiscountMod
    ''' <summary>
    ''' SupQtyTypesAR holds SDK item-type enum values: the item types whose lines take a quantity.
    ''' </summary>
    Public SupQtyTypesAR() As ENORItemRet = {ENORItemRet.orirItemServiceRet, ENORItemRet.orirItemInventoryRet, ENORItemRet.orirItemNonInventoryRet, ENORItemRet.orirItemOtherChargeRet, ENORItemRet.orirItemInventoryAssemblyRet}
    Public TxnID As String
    Public TxnLineID As String
    ''' <summary>
    ''' Transaction IDs and edit sequences are kept as single values (TxnID, EditSequence) and as
    ''' arrays.
    ''' </summary>
    Public TxnIDAR() As String
    Public EditSequenceAR() As String
    Public EstiUsedBy As String
    ''' <summary>
    ''' These version holders are untyped Objects, so they can hold a number, a string or an array.
    ''' </summary>
    Public QBFCLatestVersion 'As Object
    Public QBMaxVer 'As Object
    Public VersionSupportedAR 'As Object
    Public EstimateEditSequence As String
    Public EstimateTxnId As String
    Public CustomerListIDfromEstimate As String
    Public EstimateLineCollection As Collection
    Public BillCollection As Collection
    Public ResponseType As ENResponseType
    Public Template As String
    Public TemplateAR() As String
    Public TemplateTypeAR() As String
    Public TemplateRet As ITemplateRet
    Public TemplateRetList As ITemplateRetList
    Public TemplateCollection As Collection
    Public TemplateQuery As ITemplateQuery
    ''' <summary>
    ''' EstLineNdx and estNdx are Shorts.
    ''' </summary>
    Public EstLineNdx As Short
    Public orEstimateLineRet As IOREstimateLineRet
    Public estNdx As Short
    Public BillQuery As IBillQuery
    Public BillFilter As IBillFilter
    Public BillRet As IBillRet
    Public BillRetList As IBillRetList
    Public BillAdd As IBillAdd
    Public BillLineCollection As Collection
    Public BillPaymentCheckAdd As IBillPaymentCheckAdd
    Public BillPaymentCheckRet As IBillPaymentCheckRet
    Public BillPaymentCheckRetList As IBillPaymentCheckRetList
    Public BillPaymentCheckQuery As IBillPaymentCheckQuery
    Public BillPaymentCreditCardAdd As IBillPaymentCreditCardAdd
    Public ExpenseLineAdd As IExpenseLineAdd
    Public ExpenseLineAddList As IExpenseLineAddList
    Public OrSalesOrderLineRet As IORSalesOrderLineRet
    ''' <summary>
    ''' 2.1 cannot be stored exactly as a Double. Equality with another Double holds only if that
    ''' value was also produced as 2.1.
    ''' </summary>
    Public Const QBInvModVer As Double = 2.1
    Public PoNum As String
    Public Contact As String
    Public QtyStr As String
    Public QtyDbl As Double
    Public Amt As Double
    Public SoNumStr As String
    Public IsSampleCompany As Boolean
    Public Cname As String  'Company Name
    Public Terms As String
    Public MsgSet As IMsgSetRequest
    Public QueryResponse As IMsgSetResponse
    ''' <summary>
    ''' HostRet and HostResponse have the same type. supportedVersions is an SDK string list.
    ''' </summary>
    Public HostRet As IHostRet
    Public supportedVersions As IBSTRList
    Public HostResponse As IHostRet

    ''' <summary>
    ''' These version and product fields are Strings.
    ''' </summary>
    Public QBVerMaj As String
    Public QBProductName As String
    Public QBVerMin As String
    Public SalesOrderLineCollection As Collection
    Public RequestMsgSetTempXML As String
    Public WhichRequestMsgSet As IMsgSetRequest
    'Set up msgSet rq and rs
    'Declare sets

    ''' <summary>
    ''' Each request set is paired with a response field of the same suffix below. A response
    ''' replaces the previous one held there.
    ''' </summary>
    Public RequestMsgSetA As IMsgSetRequest               'ADD
    Public RequestMsgSetPM As IMsgSetRequest             'payments processing
    Public RequestMsgSetTQ As IMsgSetRequest             'Transaction query
    Public RequestMsgSetT As IMsgSetRequest
    Public responseMsgSetA As IMsgSetResponse
    Public responseMsgSetPM As IMsgSetResponse
    Public responseMsgSetTQ As IMsgSetResponse
    Public responseMsgSetT As IMsgSetResponse
    Public ItemMaxLen As Short
    Public RequestMsgSetRpt As IMsgSetRequest
    Public RequestMsgSetReports As IMsgSetRequest 'ver 13.0.0
    Public RequestMsgSetV As IMsgSetRequest                    'Vendor -- set up msgset for Vendor processing
    Public RequestMsgSetJE As IMsgSetRequest
    Public RequestMsgSetI As IMsgSetRequest                    'Invoice-- set up msgset for Invoice processing 
    Public RequestMsgSetD As IMsgSetRequest             'Deposit processing
    Public RequestMsgSetB As IMsgSetRequest
    Public RequestMsgSet As IMsgSetRequest
    Public RequestMsgSetCM As IMsgSetRequest
    Public RequestMsgSetDE As IMsgSetRequest
    ''' <summary>
    ''' The estimate set is separate from the invoice set, so the two request sets collect requests
    ''' independently.
    ''' </summary>
    Public RequestMsgSetE As IMsgSetRequest             'Estimate processing
    'Estimate Processing (uses Invoice code)
    Public RequestMsgSetQ As IMsgSetRequest
    Public RequestMsgSetPayments As IMsgSetRequest
    Public RequestMsgSetSpecial As IMsgSetRequest
    Public RequestMsgSetTT As IMsgSetRequest           'Time Tracking processing
    Public RequestMsgSetPurchase As IMsgSetRequest
    Public ResponseMsgSetRpt As IMsgSetResponse
    Public ResponseMsgSetReports As IMsgSetResponse
    Public ResponseMsgSetV As IMsgSetResponse
    Public ResponseMsgSetE As IMsgSetResponse
    Public ResponseMsgSetI As IMsgSetResponse
    Public ResponseMsgSetD As IMsgSetResponse
    Public ResponseMsgSetB As IMsgSetResponse
    Public ResponseMsgSetCM As IMsgSetResponse       ''ver 13.0.0
    Public ResponseMsgSetDE As IMsgSetResponse
    Public ResponseMsgSetJE As IMsgSetResponse
    Public ResponseMsgSetQ As IMsgSetResponse
    Public ResponseMsgSetPayments As IMsgSetResponse
    ''' <summary>
    ''' ResponseMsSetSpecial is the response field that goes with RequestMsgSetSpecial.
    ''' </summary>
    Public ResponseMsSetSpecial As IMsgSetResponse
    Public ResponseMsgSetTT As IMsgSetResponse
    Public ResponseMsgSetPurchase As IMsgSetResponse
    Public rsList As IResponseList
    ''' <summary>
    ''' QBOpened is False by default.
    ''' </summary>
    Public QBOpened As Boolean
    ''' <summary>
    ''' Vers is declared with Dim, so it is Private to this module, and it is an untyped Object.
    ''' </summary>
    Dim Vers 'As Object
    ''' <summary>
    ''' Custom-field arrays come in parallel pairs of names and in-use flags. cfNdx, cfCVndx and
    ''' cfIndx each index their own group.
    ''' </summary>
    Public CustFldNamesAR() As String
    Public CustFldUserAR() As String
    Public CustFldDataAR() As String
    Public CustFldInUseAR() As Boolean
    Public cfNdx As Integer
    Public CustFldNamesCVAR() As String
    Public CustFldNamesIAR() As String
    Public cfCVndx As Integer
    Public cfIndx As Integer
    Public CustFldsInUseCVAR() As Boolean
    Public CustFldsInUseIAR() As Boolean
    Public CustFldAR() As String
    ''' <summary>
    ''' cf4Cndx and cf4Indx are Shorts.
    ''' </summary>
    Public cf4Cndx As Short
    Public cf4Indx As Short
    ''' <summary>
    ''' Each custom-field array has a matching owner array, read by the same index.
    ''' </summary>
    Public CustFldOwnerAR() As String
    Public CustFld4ItemsAR() As String
    Public CustFld4ItemsOwnerAR() As String
    Public CustFld4CustAR() As String
    Public CustFld4CustOwnerAR() As String
    ''' <summary>
    ''' The IIpgmF name and in-use arrays come in pairs, one pair for items and one for other
    ''' records.
    ''' </summary>
    Public IIpgmFCustFldXXNamesItemsAR() As String
    Public IIpgmFCustFldXXInUseItemsAR() As Boolean
    Public IIpgmFCustFldXXNamesOtherAR() As String
    Public IIpgmFCustFldXXInUseOtherAR() As Boolean
    Public IIFCustomFldUserOtherAR() As String
    ''' <summary>
    ''' The Trns export-definition names pair with Integer header pointers and are indexed by
    ''' IIFcfTrnsExpDefNdx.
    ''' </summary>
    Public IIFcfTrnsExpDefNdx As Integer
    Public IIFCfTrnsExpDefNamesAR() As String
    Public IIFCfTrnsExpDefHdrPtrAR() As Integer
    ''' <summary>
    ''' The SPL export definitions use the same layout as the Trns ones, with their own index and
    ''' header pointer array.
    ''' </summary>
    Public IIFcfSPLExpDefNdx As Integer
    Public IIFcfSPLExpDefNamesAR() As String
    Public IIFCfSPLExpDefHdrPtrAR() As Integer
End Module
