' Stand-in for QuickBooks and its SDK (QBFC13), which can't be had here: the enums and interfaces the program names.
' Generated from the lists of what the program uses; see QBFC13.Node.vb for the runtime.
Namespace Interop.QBFC13
Public Enum ENORItemRet : oriItemDiscountRet = 7 : oriItemGroupRet = 11 : oriItemInventoryAssemblyRet = 4 : oriItemInventoryRet = 3 : oriItemNonInventoryRet = 1 : oriItemOtherChargeRet = 2 : oriItemPaymentRet = 8 : oriItemSalesTaxGroupRet = 10 : oriItemSalesTaxRet = 9 : oriItemServiceRet = 0 : oriItemSubtotalRet = 6 : orirItemDiscountRet = 7 : orirItemFixedAssetRet = 5 : orirItemGroupRet = 11 : orirItemInventoryAssemblyRet = 4 : orirItemInventoryRet = 3 : orirItemNonInventoryRet = 1 : orirItemOtherChargeRet = 2 : orirItemPaymentRet = 8 : orirItemSalesTaxGroupRet = 10 : orirItemSalesTaxRet = 9 : orirItemServiceRet = 0 : orirItemSubtotalRet = 6 : orirtItemDiscountRet = 7 : orirtItemFixedAssetRet = 5 : orirtItemGroupRet = 11 : orirtItemInventoryAssemblyRet = 4 : orirtItemInventoryRet = 3 : orirtItemNonInventoryRet = 1 : orirtItemOtherChargeRet = 2 : orirtItemPaymentRet = 8 : orirtItemSalesTaxGroupRet = 10 : orirtItemSalesTaxRet = 9 : orirtItemServiceRet = 0 : orirtItemSubtotalRet = 6 : orItemInventoryAssemblyRet = 4 : orItemInventoryRet = 3 : orItemNonInventoryRet = 1 : orItemOtherChargeRet = 2 : orItemSalesTaxRet = 9 : orItemServiceRet = 0 : orritItemDiscountRet = 7 : orritItemGroupRet = 11 : orritItemInventoryAssemblyRet = 4 : orritItemInventoryRet = 3 : orritItemNonInventoryRet = 1 : orritItemOtherChargeRet = 2 : orritItemPaymentRet = 8 : orritItemSalesTaxGroupRet = 10 : orritItemSalesTaxRet = 9 : orritItemServiceRet = 0 : orritItemSubtotalRet = 6 : End Enum
Public Enum ENOpenMode : omDontCare = 0 : End Enum
Public Enum ENRqOnError : roeContinue = 0 : roeStop = 1 : End Enum
Public Enum ENConnectionType : ctLocalQBD = 0 : ctLocalQBDLaunchUI = 1 : End Enum
Public Enum ENAccountType : atAccountsPayable = 0 : atAccountsReceivable = 1 : atBank = 2 : atCostOfGoodsSold = 3 : atCreditCard = 4 : atEquity = 5 : atExpense = 6 : atFixedAsset = 7 : atIncome = 8 : atLongTermLiability = 9 : atNonPosting = 10 : atOtherAsset = 11 : atOtherCurrentAsset = 12 : atOtherCurrentLiability = 13 : atOtherExpense = 14 : atOtherIncome = 15 : End Enum
Public Enum ENActiveStatus : asActiveOnly = 0 : asAll = 1 : asInactiveOnly = 2 : End Enum
Public Enum ENResponseType : rtAccountAddRs = 1 : rtAccountModRs = 2 : rtAccountQueryRs = 3 : rtAgingReportQueryRs = 4 : rtBillAddRs = 5 : rtBillPaymentCheckAddRs = 6 : rtBillPaymentCheckQueryRs = 7 : rtBillPaymentCheckRet = 8 : rtBillPaymentCreditCardAddRs = 9 : rtBillQueryRs = 10 : rtChargeAddRs = 11 : rtChargeQueryRs = 12 : rtCheckAddRs = 13 : rtCheckQueryRs = 14 : rtClassAddRs = 15 : rtClassModRs = 16 : rtClassQueryRs = 17 : rtClearedStatusModRs = 18 : rtCompanyQueryRs = 19 : rtCreditCardChargeAddRs = 20 : rtCreditCardCreditAddRs = 21 : rtCreditMemoAddRs = 22 : rtCreditMemoQueryRs = 23 : rtCreditMemoRet = 24 : rtCustomerAddRs = 25 : rtCustomerModRs = 26 : rtCustomerMsgAddRs = 27 : rtCustomerMsgQueryRs = 28 : rtCustomerQueryRs = 29 : rtCustomerTypeAddRs = 30 : rtCustomerTypeQueryRs = 31 : rtDataExtAddRs = 32 : rtDataExtDefQueryRs = 33 : rtDataExtDelRs = 34 : rtDataExtModRs = 35 : rtDepositAddRs = 36 : rtDepositRet = 37 : rtEmployeeAddRs = 38 : rtEmployeeModRs = 39 : rtEmployeeQueryRs = 40 : rtEntityQueryRs = 41 : rtEstimateAddRs = 42 : rtEstimateRet = 43 : rtHostQueryRs = 44 : rtInventoryAdjustmentAddRs = 45 : rtInventoryAdjustmentQueryRs = 46 : rtInvoiceAddRs = 47 : rtInvoiceModRs = 48 : rtInvoiceQueryRs = 49 : rtInvoiceRet = 50 : rtItemDiscountAddRs = 51 : rtItemDiscountModRs = 52 : rtItemDiscountQueryRs = 53 : rtItemGroupAddRs = 54 : rtItemGroupModRs = 55 : rtItemInventoryAddRs = 56 : rtItemInventoryAssemblyAddRs = 57 : rtItemInventoryAssemblyModRs = 58 : rtItemInventoryAssemblyQueryRs = 59 : rtItemInventoryModRs = 60 : rtItemNonInventoryAddRs = 61 : rtItemNonInventoryModRs = 62 : rtItemOtherChargeAddRs = 63 : rtItemOtherChargeModRs = 64 : rtItemOtherChargeQueryRs = 65 : rtItemPaymentAddRs = 66 : rtItemPaymentModRs = 67 : rtItemQueryRs = 68 : rtItemReceiptAddRs = 69 : rtItemSalesTaxAddRs = 70 : rtItemSalesTaxGroupAddRs = 71 : rtItemSalesTaxGroupModRs = 72 : rtItemSalesTaxGroupQueryRs = 73 : rtItemSalesTaxModRs = 74 : rtItemSalesTaxQueryRs = 75 : rtItemServiceAddRs = 76 : rtItemServiceModRs = 77 : rtItemServiceQueryRs = 78 : rtItemSubtotalAddRs = 79 : rtItemSubtotalModRs = 80 : rtItemSubtotalQueryRs = 81 : rtJournalEntryAddRs = 82 : rtJournalEntryQueryRs = 83 : rtListDelRs = 84 : rtListDisplayModRs = 85 : rtORTermsRetList = 86 : rtOtherNameAddRs = 87 : rtPaymentMethodAddRs = 88 : rtPaymentMethodQueryRs = 89 : rtPaymentMethodRetList = 90 : rtPreferencesQueryRs = 91 : rtPriceLevelAddRs = 92 : rtPriceLevelModRs = 93 : rtPriceLevelQueryRs = 94 : rtPurchaseOrderAddRs = 95 : rtPurchaseOrderModRs = 96 : rtPurchaseOrderQueryRs = 97 : rtPurchaseOrderRet = 98 : rtReceivePaymentAddRs = 99 : rtReceivePaymentModRs = 100 : rtReceivePaymentQueryRs = 101 : rtReceivePaymentRet = 102 : rtReceivePaymentToDepositQueryRs = 103 : rtSalesOrderAddRs = 104 : rtSalesOrderQueryRs = 105 : rtSalesOrderRet = 106 : rtSalesReceiptAddRs = 107 : rtSalesReceiptQueryRs = 108 : rtSalesReceiptRet = 109 : rtSalesRepAddRs = 110 : rtSalesRepQueryRs = 111 : rtSalesRepRetList = 112 : rtSalesTaxCodeQueryRs = 113 : rtShipMethodAddRs = 114 : rtShipMethodQueryRs = 115 : rtStandardTermsAddRs = 116 : rtTemplateQueryRs = 117 : rtTermsQueryRs = 118 : rtTimeTrackingAddRs = 119 : rtTransactionQueryRs = 120 : rtTransferAddRs = 121 : rtTransferInventoryAddRs = 122 : rtTransferRet = 123 : rtTxnDelRs = 124 : rtTxnDisplayModRs = 125 : rtTxnVoidRs = 126 : rtUnitOfMeasureSetQueryRs = 127 : rtVendorAddRs = 128 : rtVendorCreditAddRs = 129 : rtVendorCreditQueryRs = 130 : rtVendorModRs = 131 : rtVendorQueryRs = 132 : rtVendorTypeAddRs = 133 : rtVendorTypeQueryRs = 134 : End Enum
Public Enum ENListDelType : ldtAccount = 0 : ldtCustomer = 1 : ldtEmployee = 2 : ldtItemDiscount = 3 : ldtItemGroup = 4 : ldtItemInventory = 5 : ldtItemInventoryAssembly = 6 : ldtItemNonInventory = 7 : ldtItemOtherCharge = 8 : ldtItemPayment = 9 : ldtItemSalesTax = 10 : ldtItemService = 11 : ldtItemSubtotal = 12 : ldtVendor = 13 : End Enum
Public Enum ENTxnDataExtType : tdetEstimate = 0 : tdetInvoice = 13 : tdetPurchaseOrder = 1 : tdetSalesOrder = 2 : tdetSalesReceipt = 3 : End Enum
Public Enum ENTxnDelType : tdtBill = 0 : tdtBillPaymentCheck = 1 : tdtBillPaymentCreditCard = 2 : tdtCharge = 3 : tdtCheck = 4 : tdtCreditMemo = 5 : tdtEstimate = 6 : tdtInvoice = 7 : tdtJournalEntry = 8 : tdtPurchaseOrder = 9 : tdtReceivePayment = 10 : tdtSalesOrder = 11 : tdtSalesReceipt = 12 : End Enum
Public Enum ENBillableStatus : bsBillable = 0 : bsHasBeenBilled = 1 : bsNotBillable = 2 : End Enum
Public Enum ENQuickBooksEdition : qbeAustraliaNZEdition = 0 : qbeCanadaEdition = 1 : qbEDITION_AU = 2 : qbEDITION_CA = 3 : qbEDITION_Online = 4 : qbEDITION_UK = 5 : qbEDITION_US = 6 : qbEditionCanadian = 7 : qbEditionExtra = 8 : qbEditionQBOE = 9 : qbEditionUK = 10 : qbEditionUnknown = 11 : qbeUnitedKingdomEdition = 12 : End Enum
Public Enum ENTxnTypeFilter : ttfAll = 0 : ttfBill = 1 : ttfBillPaymentCheck = 2 : ttfCheck = 3 : ttfCreditCardCharge = 4 : ttfCreditCardCredit = 5 : ttfCreditMemo = 6 : ttfEstimate = 7 : ttfInvoice = 8 : ttfItemReceipt = 9 : ttfPurchaseOrder = 10 : ttfReceivePayment = 11 : ttfSalesOrder = 12 : ttfSalesReceipt = 13 : ttfTransfer = 14 : End Enum
Public Enum ENiterator : itContinue = 0 : itStart = 1 : End Enum
Public Enum ENListDataExtType : ldetCustomer = 0 : ldetItem = 1 : ldetVendor = 2 : ldxCustomer = 0 : ldxEmployee = 3 : ldxEstimate = 4 : ldxInvoice = 5 : ldxItem = 1 : ldxPurchaseOrder = 6 : ldxSalesOrder = 7 : ldxSalesReceipt = 8 : ldxVendor = 2 : End Enum
Public Enum ENPaidStatus : psAll = 0 : psNotPaidOnly = 1 : psPaidOnly = 2 : End Enum
Public Enum ENOREntityRet : orerCustomer = 1 : orerCustomerRet = 1 : orerEmployee = 3 : orerOtherName = 16 : orerVendor = 17 : End Enum
Public Enum ENDataExtType : detSTR255TYPE = 0 : End Enum
Public Enum ENEmployeeType : etOfficer = 0 : etOwner = 1 : etRegular = 2 : etStatutory = 3 : End Enum
Public Enum ENTxnType : ttReceivePayment = 21 : End Enum
Public Enum ENdataType : dtSTRTYPE = 0 : End Enum
Public Enum ENrowType : rtDataRow = 0 : End Enum
Public Enum ENColType : ctBlank = 0 : End Enum
Public Enum ENMatchCriterion : mcStartsWith = 0 : mcContains = 1 : mcEndsWith = 2 : End Enum
Public Enum ENORTermsRet : ortrDateDrivenTermsRet = 1 : End Enum
Public Enum ENObjectType : otDataExtDef = 0 : otCustomerAdd = 277 : End Enum
Public Enum ENUnitOfMeasureType : uomtCount = 0 : End Enum
Public Enum ENFirstMonthFiscalYear : fmfyJanuary = 0 : End Enum
Public Enum ENFirstMonthIncomeTaxYear : fmityJanuary = 0 : End Enum
Public Enum ENPaySalesTax : pstMonthly = 0 : End Enum
Public Enum ENQBFileMode : qbFileModeMultiUser = 0 : qbFileModeSingleUser = 1 : End Enum
Public Enum ENReleaseLevel : rlRelease = 0 : End Enum
Public Enum ENReportAgingAsOf : raaoToday = 0 : End Enum
Public Enum ENReportBasis : rbAccrual = 0 : End Enum
Public Enum ENReportDetailLevelFilter : rdlfSummaryOnly = 0 : End Enum
Public Enum ENTxnVoidType : tvtInvoice = 0 : End Enum
Public Enum ENmetaData : mdNoMetaData = 0 : End Enum
''' <summary>
''' Every Append method here returns Object and reaches nothing, whereas the SDK returns the typed
''' request interface (ICustomerAdd for AppendCustomerAddRq, for example). Code that sets fields on
''' the result therefore binds late against this declaration. Attributes is a plain function here,
''' where the SDK exposes a read-only property.
''' </summary>
Public Interface IMsgSetRequest : Function AppendAccountAddRq() As Object : Function AppendAccountModRq() As Object : Function AppendAccountQueryRq() As Object : Function AppendAgingReportQueryRq() As Object : Function AppendBillAddRq() As Object : Function AppendBillPaymentCheckAddRq() As Object : Function AppendBillPaymentCheckQueryRq() As Object : Function AppendBillPaymentCreditCardAddRq() As Object : Function AppendBillQueryRq() As Object : Function AppendChargeAddRq() As Object : Function AppendChargeQueryRq() As Object : Function AppendCheckAddRq() As Object : Function AppendCheckQueryRq() As Object : Function AppendClassAddRq() As Object : Function AppendClassModRq() As Object : Function AppendClassQueryRq() As Object : Function AppendClearedStatusModRq() As Object : Function AppendCompanyQueryRq() As Object : Function AppendCreditCardChargeAddRq() As Object : Function AppendCreditCardCreditAddRq() As Object : Function AppendCreditMemoAddRq() As Object : Function AppendCreditMemoQueryRq() As Object : Function AppendCustomerAddRq() As Object : Function AppendCustomerModRq() As Object : Function AppendCustomerMsgAddRq() As Object : Function AppendCustomerMsgQueryRq() As Object : Function AppendCustomerQueryRq() As Object : Function AppendCustomerTypeAddRq() As Object : Function AppendCustomerTypeQueryRq() As Object : Function AppendDataExtAddRq() As Object : Function AppendDataExtDelRq() As Object : Function AppendDataExtModRq() As Object : Function AppendDepositAddRq() As Object : Function AppendEmployeeAddRq() As Object : Function AppendEmployeeModRq() As Object : Function AppendEmployeeQueryRq() As Object : Function AppendEntityQueryRq() As Object : Function AppendEstimateAddRq() As Object : Function AppendInventoryAdjustmentAddRq() As Object : Function AppendInventoryAdjustmentQueryRq() As Object : Function AppendInvoiceAddRq() As Object : Function AppendInvoiceModRq() As Object : Function AppendInvoiceQueryRq() As Object : Function AppendItemDiscountAddRq() As Object : Function AppendItemDiscountModRq() As Object : Function AppendItemDiscountQueryRq() As Object : Function AppendItemGroupAddRq() As Object : Function AppendItemGroupModRq() As Object : Function AppendItemInventoryAddRq() As Object : Function AppendItemInventoryAssemblyAddRq() As Object : Function AppendItemInventoryAssemblyModRq() As Object : Function AppendItemInventoryAssemblyQueryRq() As Object : Function AppendItemInventoryModRq() As Object : Function AppendItemNonInventoryAddRq() As Object : Function AppendItemNonInventoryModRq() As Object : Function AppendItemOtherChargeAddRq() As Object : Function AppendItemOtherChargeModRq() As Object : Function AppendItemOtherChargeQueryRq() As Object : Function AppendItemPaymentAddRq() As Object : Function AppendItemPaymentModRq() As Object : Function AppendItemQueryRq() As Object : Function AppendItemReceiptAddRq() As Object : Function AppendItemSalesTaxAddRq() As Object : Function AppendItemSalesTaxGroupAddRq() As Object : Function AppendItemSalesTaxGroupModRq() As Object : Function AppendItemSalesTaxGroupQueryRq() As Object : Function AppendItemSalesTaxModRq() As Object : Function AppendItemSalesTaxQueryRq() As Object : Function AppendItemServiceAddRq() As Object : Function AppendItemServiceModRq() As Object : Function AppendItemSubtotalAddRq() As Object : Function AppendItemSubtotalModRq() As Object : Function AppendItemSubtotalQueryRq() As Object : Function AppendJournalEntryAddRq() As Object : Function AppendJournalEntryQueryRq() As Object : Function AppendListDelRq() As Object : Function AppendListDisplayModRq() As Object : Function AppendOtherNameAddRq() As Object : Function AppendPaymentMethodAddRq() As Object : Function AppendPaymentMethodQueryRq() As Object : Function AppendPriceLevelAddRq() As Object : Function AppendPriceLevelModRq() As Object : Function AppendPriceLevelQueryRq() As Object : Function AppendPurchaseOrderAddRq() As Object : Function AppendPurchaseOrderModRq() As Object : Function AppendPurchaseOrderQueryRq() As Object : Function AppendReceivePaymentAddRq() As Object : Function AppendReceivePaymentModRq() As Object : Function AppendReceivePaymentQueryRq() As Object : Function AppendReceivePaymentToDepositQueryRq() As Object : Function AppendSalesOrderAddRq() As Object : Function AppendSalesOrderQueryRq() As Object : Function AppendSalesReceiptAddRq() As Object : Function AppendSalesReceiptQueryRq() As Object : Function AppendSalesRepAddRq() As Object : Function AppendSalesRepQueryRq() As Object : Function AppendSalesTaxCodeQueryRq() As Object : Function AppendShipMethodAddRq() As Object : Function AppendShipMethodQueryRq() As Object : Function AppendStandardTermsAddRq() As Object : Function AppendTemplateQueryRq() As Object : Function AppendTermsQueryRq() As Object : Function AppendTimeTrackingAddRq() As Object : Function AppendTransactionQueryRq() As Object : Function AppendTransferAddRq() As Object : Function AppendTransferInventoryAddRq() As Object : Function AppendTxnDelRq() As Object : Function AppendTxnDisplayModRq() As Object : Function AppendTxnVoidRq() As Object : Function AppendUnitOfMeasureSetQueryRq() As Object : Function AppendVendorAddRq() As Object : Function AppendVendorCreditAddRq() As Object : Function AppendVendorCreditQueryRq() As Object : Function AppendVendorModRq() As Object : Function AppendVendorQueryRq() As Object : Function AppendVendorTypeAddRq() As Object : Function AppendVendorTypeQueryRq() As Object : Function Attributes() As Object : Sub ClearRequests() : Function RequestList() As Object : Function ToXMLString() As String : Function AppendHostQueryRq() As Object : Function AppendPreferencesQueryRq() As Object : End Interface
Public Interface IMsgSetResponse : Function ResponseList() As Object : Function ToXMLString() As String : End Interface
''' <summary>
''' The SDK declares these members as read-only properties that return value-type interfaces
''' (IQBIDType for ListID, IQBStringType for Name), and the caller reads each through GetValue. Here
''' each member is a function that returns Object.
''' </summary>
Public Interface ICustomerRet : Function [AccountNumber]() As Object : Function [CompanyName]() As Object : Function [CustomerTypeRef]() As Object : Function [DataExtRetList]() As Object : Function [EditSequence]() As Object : Function [Email]() As Object : Function [FullName]() As Object : Function [ItemSalesTaxRef]() As Object : Function [ListID]() As Object : Function [Name]() As Object : Function [SalesTaxCodeRef]() As Object : Function [TermsRef]() As Object : End Interface
''' <summary>
''' In the SDK, Count is a read-only property and GetAt returns an IResponse. Here GetAt gives
''' Object, so code that reads StatusCode or Detail from the item binds late.
''' </summary>
Public Interface IResponseList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IORItemRet : Function [ItemDiscountRet]() As Object : Function [ItemFixedAssetRet]() As Object : Function [ItemGroupRet]() As Object : Function [ItemInventoryAssemblyRet]() As Object : Function [ItemInventoryRet]() As Object : Function [ItemNonInventoryRet]() As Object : Function [ItemOtherChargeRet]() As Object : Function [ItemPaymentRet]() As Object : Function [ItemSalesTaxGroupRet]() As Object : Function [ItemSalesTaxRet]() As Object : Function [ItemServiceRet]() As Object : Function [ItemSubtotalRet]() As Object : Function [Type]() As Object : Function ortype() As Object : End Interface
Public Interface IReceivePaymentRet : Function [ARAccountRef]() As Object : Function [CustomerRef]() As Object : Function [EditSequence]() As Object : Function [RefNumber]() As Object : Function [TotalAmount]() As Object : Function [TxnDate]() As Object : Function [TxnID]() As Object : Function [UnusedPayment]() As Object : Function [AppliedToTxnRetList]() As Object : End Interface
''' <summary>
''' In the SDK, StatusCode, StatusMessage and StatusSeverity are read-only properties, and Detail
''' holds the typed ret or ret list for the request. Here they are functions, and Detail and Type
''' are plain Object.
''' </summary>
Public Interface IResponse : Function Detail() As Object : Function StatusCode() As Integer : Function StatusMessage() As String : Function StatusSeverity() As String : Function [Type]() As Object : Function iteratorID() As Object : Function iteratorRemainingCount() As Integer : End Interface
Public Interface IInvoiceRet : Function [ARAccountRef]() As Object : Function [BalanceRemaining]() As Object : Function [CustomerRef]() As Object : Function [EditSequence]() As Object : Function [IsPending]() As Object : Function [LinkedTxnList]() As Object : Function [ORInvoiceLineRetList]() As Object : Function [RefNumber]() As Object : Function [SalesTaxTotal]() As Object : Function [ShipMethodRef]() As Object : Function [Subtotal]() As Object : Function [TimeCreated]() As Object : Function [TxnDate]() As Object : Function [TxnID]() As Object : End Interface
Public Interface IAccountRet : Function [AccountNumber]() As Object : Function [AccountType]() As Object : Function [EditSequence]() As Object : Function [FullName]() As Object : Function [ListID]() As Object : Function [Name]() As Object : End Interface
Public Interface IClassRet : Function [EditSequence]() As Object : Function [FullName]() As Object : Function [IsActive]() As Object : Function [ListID]() As Object : Function [Name]() As Object : Function [ParentRef]() As Object : Function [Sublevel]() As Object : End Interface
Public Interface ICreditMemoRet : Function [ARAccountRef]() As Object : Function [CreditRemaining]() As Object : Function [CustomerRef]() As Object : Function [DueDate]() As Object : Function [EditSequence]() As Object : Function [LinkedTxnList]() As Object : Function [Memo]() As Object : Function [ORCreditMemoLineRetList]() As Object : Function [RefNumber]() As Object : Function [SalesTaxTotal]() As Object : Function [Subtotal]() As Object : Function [TotalAmount]() As Object : Function [TxnDate]() As Object : Function [TxnID]() As Object : End Interface
Public Interface IDataExtAdd : Function [DataExtName]() As Object : Function [DataExtValue]() As Object : Function [ORListTxnWithMacro]() As Object : Function [OwnerID]() As Object : End Interface
Public Interface IDataExtRet : Function [DataExtName]() As Object : Function [DataExtType]() As Object : Function [DataExtValue]() As Object : Function [OwnerID]() As Object : End Interface
Public Interface ILinkedTxn : Function [TxnType]() As Object : End Interface
Public Interface IORItemLineRet : Function [ItemLineRet]() As Object : Function [VendorCreditLineRet]() As Object : End Interface
Public Interface IVendorRet : Function [CompanyName]() As Object : Function [CurrencyRef]() As Object : Function [EditSequence]() As Object : Function [ListID]() As Object : Function [Name]() As Object : End Interface
Public Interface IColData : Function [colID]() As Object : Function [dataType]() As Object : Function [value]() As Object : End Interface
Public Interface IDataExtMod : Function [DataExtName]() As Object : Function [DataExtValue]() As Object : Function [ORListTxn]() As Object : Function [OwnerID]() As Object : End Interface
Public Interface IEmployeeAdd : Function [AltPhone]() As Object : Function [Email]() As Object : Function [EmployeeAddress]() As Object : Function [Fax]() As Object : Function [FirstName]() As Object : Function [LastName]() As Object : Function [MiddleName]() As Object : Function [Name]() As Object : Function [Phone]() As Object : Function [PrintAs]() As Object : Function [SSN]() As Object : End Interface
Public Interface IInvoiceRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IItemInventoryAssemblyLine : Function [ItemInventoryRef]() As Object : Function [Quantity]() As Object : End Interface
Public Interface IItemInventoryRet : Function [AssetAccountRef]() As Object : Function [COGSAccountRef]() As Object : Function [FullName]() As Object : Function [IncomeAccountRef]() As Object : Function [ListID]() As Object : Function [Name]() As Object : Function [PrefVendorRef]() As Object : Function [QuantityOnHand]() As Object : Function [SalesDesc]() As Object : Function [TimeCreated]() As Object : End Interface
Public Interface IItemLineAdd : Function [Amount]() As Object : Function [BillableStatus]() As Object : Function [ClassRef]() As Object : Function [Cost]() As Object : Function [CustomerRef]() As Object : Function [Desc]() As Object : Function [ItemRef]() As Object : Function [OverrideItemAccountRef]() As Object : Function [Quantity]() As Object : End Interface
Public Interface IItemNonInventoryRet : Function [FullName]() As Object : Function [IsActive]() As Object : Function [ListID]() As Object : Function [Name]() As Object : Function [ORSalesPurchase]() As Object : Function [TimeCreated]() As Object : End Interface
Public Interface IItemOtherChargeRet : Function [FullName]() As Object : Function [IsActive]() As Object : Function [Name]() As Object : Function [ORSalesPurchase]() As Object : Function [SalesTaxCodeRef]() As Object : Function [TimeCreated]() As Object : End Interface
Public Interface IItemServiceRet : Function [FullName]() As Object : Function [IsActive]() As Object : Function [ListID]() As Object : Function [Name]() As Object : Function [ORSalesPurchase]() As Object : Function [SalesTaxCodeRef]() As Object : End Interface
Public Interface IORItemLineAdd : Function [ItemGroupLineAdd]() As Object : Function [ItemLineAdd]() As Object : End Interface
Public Interface IPriceLevelRet : Function [EditSequence]() As Object : Function [ListID]() As Object : Function [Name]() As Object : Function [ORPriceLevelRet]() As Object : End Interface
Public Interface IReportRet : Function [ColDescList]() As Object : Function [NumColTitleRows]() As Object : Function [NumColumns]() As Object : Function [NumRows]() As Object : Function [ReportBasis]() As Object : Function [ReportData]() As Object : Function [ReportSubtitle]() As Object : Function [ReportTitle]() As Object : End Interface
Public Interface ITemplateRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IVendorMod : Function [EditSequence]() As Object : Function [IsActive]() As Object : Function [ListID]() As Object : Function [Name]() As Object : End Interface
Public Interface IAccountQuery : Function [IncludeRetElementList]() As Object : Function [ORAccountListQuery]() As Object : End Interface
Public Interface IAccountRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
''' <summary>
''' This interface has no members in this stub. The SDK's IBSTRList has Add, Count and GetAt, which
''' code uses to fill lists such as IncludeRetElementList.
''' </summary>
Public Interface IBSTRList : End Interface
Public Interface IBillPaymentCheckAdd : Function [APAccountRef]() As Object : Function [AppliedToTxnAddList]() As Object : Function [BankAccountRef]() As Object : Function [Memo]() As Object : Function [ORCheckPrint]() As Object : Function [PayeeEntityRef]() As Object : Function [TxnDate]() As Object : End Interface
Public Interface IColDesc : Function [ColTitleList]() As Object : Function [ColType]() As Object : Function [colID]() As Object : Function [dataType]() As Object : End Interface
Public Interface IColTitle : Function [titleRow]() As Object : Function [value]() As Object : End Interface
Public Interface ICompanyRet : Function [Address]() As Object : Function [CompanyAddressForCustomer]() As Object : Function [CompanyEmailForCustomer]() As Object : Function [CompanyName]() As Object : Function [CompanyType]() As Object : Function [CompanyWebSite]() As Object : Function [DataExtRetList]() As Object : Function [EIN]() As Object : Function [Email]() As Object : Function [Fax]() As Object : Function [FirstMonthFiscalYear]() As Object : Function [FirstMonthIncomeTaxYear]() As Object : Function [IsSampleCompany]() As Object : Function [LegalAddress]() As Object : Function [LegalCompanyName]() As Object : Function [Phone]() As Object : End Interface
Public Interface ICustomerAdd : Function [BillAddress]() As Object : Function [Name]() As Object : Function [ParentRef]() As Object : Function [ResaleNumber]() As Object : End Interface
Public Interface ICustomerMod : Function [EditSequence]() As Object : Function [IsActive]() As Object : Function [ListID]() As Object : Function [Name]() As Object : End Interface
Public Interface ICustomerRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IEmployeeRet : Function [EditSequence]() As Object : Function [ListID]() As Object : Function [Name]() As Object : End Interface
Public Interface IEstimateRet : Function [CustomerRef]() As Object : Function [EditSequence]() As Object : Function [OREstimateLineRetList]() As Object : Function [SalesTaxTotal]() As Object : Function [Subtotal]() As Object : Function [TxnID]() As Object : End Interface
Public Interface IHostRet : Function [Country]() As Object : Function [IsAutomaticLogin]() As Object : Function [MajorVersion]() As Object : Function [MinorVersion]() As Object : Function [ProductName]() As Object : Function [SupportedQBXMLVersionList]() As Object : Function [QBFileMode]() As Object : End Interface
Public Interface IInventoryAdjustmentAdd : Function [AccountRef]() As Object : Function [InventoryAdjustmentLineAddList]() As Object : Function [RefNumber]() As Object : Function [TxnDate]() As Object : End Interface
Public Interface IInventoryAdjustmentLineAdd : Function [ItemRef]() As Object : Function [ORTypeAdjustment]() As Object : End Interface
Public Interface IInvoiceAdd : Function [ARAccountRef]() As Object : Function [BillAddress]() As Object : Function [IsToBeEmailed]() As Object : Function [IsToBePrinted]() As Object : Function [ORInvoiceLineAddList]() As Object : Function [SalesTaxLineAdd]() As Object : Function [ShipAddress]() As Object : End Interface
Public Interface IInvoiceLineGroupAdd : End Interface
Public Interface IItemDiscountRet : Function [FullName]() As Object : Function [ItemDesc]() As Object : Function [Name]() As Object : Function [TimeCreated]() As Object : End Interface
Public Interface IItemGroupRet : Function [ItemDesc]() As Object : Function [Name]() As Object : Function [TimeCreated]() As Object : End Interface
Public Interface IItemInventoryAssemblyQuery : Function [Iterator]() As Object : Function [ORListQuery]() As Object : Function [ORListQueryWithOwnerIDAndClass]() As Object : Function [OwnerIDList]() As Object : Function iteratorID() As Object : End Interface
Public Interface IItemInventoryAssemblyRet : Function [EditSequence]() As Object : Function [FullName]() As Object : Function GetAt(i As Integer) As Object : Function [ListID]() As Object : Function [Name]() As Object : Function [PrefVendorRef]() As Object : Function [QuantityOnHand]() As Object : Function [SalesDesc]() As Object : Function [TimeCreated]() As Object : Function [Type]() As Object : End Interface
Public Interface IItemInventoryAssemblyRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IItemPaymentRet : Function [ItemDesc]() As Object : End Interface
Public Interface IItemSalesTaxGroupRet : Function [ItemDesc]() As Object : Function [Name]() As Object : Function [TimeCreated]() As Object : End Interface
Public Interface IItemSalesTaxMod : Function [EditSequence]() As Object : Function [IsActive]() As Object : Function [ItemDesc]() As Object : Function [ListID]() As Object : Function [Name]() As Object : Function [TaxRate]() As Object : Function [TaxVendorRef]() As Object : End Interface
Public Interface IItemSalesTaxRet : Function [ItemDesc]() As Object : Function [Name]() As Object : Function [TaxRate]() As Object : Function [TaxVendorRef]() As Object : Function [TimeCreated]() As Object : End Interface
Public Interface IItemSubtotalRet : Function [ItemDesc]() As Object : Function [Name]() As Object : End Interface
Public Interface IJournalEntryRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IOREstimateLineRet : Function [EstimateLineRet]() As Object : End Interface
Public Interface IORInvoiceLineRet : Function [InvoiceLineRet]() As Object : End Interface
Public Interface IORInvoiceLineRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IORPurchaseOrderLineRet : Function [PurchaseOrderLineRet]() As Object : End Interface
Public Interface IORPurchaseOrderLineRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IORReportData : Function [DataRow]() As Object : Function [SubtotalRow]() As Object : Function [TextRow]() As Object : Function [TotalRow]() As Object : End Interface
Public Interface IORSalesOrderLineRet : Function [SalesOrderLineRet]() As Object : End Interface
Public Interface IORSalesReceiptLineRet : Function [SalesReceiptLineRet]() As Object : End Interface
Public Interface IPaymentMethodRet : Function [EditSequence]() As Object : Function [ListID]() As Object : Function [Name]() As Object : Function [Type]() As Object : End Interface
Public Interface IPaymentMethodRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IPurchaseOrderRet : Function [IsFullyReceived]() As Object : Function [IsManuallyClosed]() As Object : Function [ORPurchaseOrderLineRetList]() As Object : Function [RefNumber]() As Object : Function [TotalAmount]() As Object : Function [TxnDate]() As Object : Function [TxnID]() As Object : Function [VendorRef]() As Object : End Interface
''' <summary>
''' This interface has no members in this stub. The SDK's IQBStringType has SetValue, GetValue and
''' IsSet, which every string field of a request or response is read or written through.
''' </summary>
Public Interface IQBStringType : End Interface
Public Interface IReceivePaymentMod : Function [AppliedToTxnModList]() As Object : Function [TxnID]() As Object : Function [EditSequence]() As Object : Function [CustomerRef]() As Object : End Interface
Public Interface IReceivePaymentQuery : Function [IncludeLineItems]() As Object : Function [ORTxnQuery]() As Object : Function [iterator]() As Object : Function iteratorID() As Object : End Interface
Public Interface ISalesOrderLineAdd : Function [Amount]() As Object : Function [Desc]() As Object : Function [ItemRef]() As Object : Function [ORRatePriceLevel]() As Object : Function [Quantity]() As Object : End Interface
Public Interface ISalesOrderRet : Function [CustomerRef]() As Object : Function [EditSequence]() As Object : Function [LinkedTxnList]() As Object : Function [ORSalesOrderLineRetList]() As Object : Function [RefNumber]() As Object : Function [SalesTaxTotal]() As Object : Function [ShipMethodRef]() As Object : Function [Subtotal]() As Object : Function [TxnID]() As Object : End Interface
Public Interface ISalesReceiptRet : Function [CustomerRef]() As Object : Function [EditSequence]() As Object : Function [ORSalesReceiptLineRetList]() As Object : Function [RefNumber]() As Object : Function [SalesTaxTotal]() As Object : Function [Subtotal]() As Object : Function [TxnID]() As Object : End Interface
Public Interface IShipMethodRet : Function [EditSequence]() As Object : Function [ListID]() As Object : Function [Name]() As Object : Function [Type]() As Object : End Interface
Public Interface IStandardTermsAdd : Function [DiscountPct]() As Object : Function [Name]() As Object : Function [StdDiscountDays]() As Object : Function [StdDueDays]() As Object : End Interface
Public Interface IStandardTermsRet : Function [ListID]() As Object : Function [Name]() As Object : End Interface
Public Interface ITimeTrackingAdd : Function [BillableStatus]() As Object : Function [ClassRef]() As Object : Function [CustomerRef]() As Object : Function [Duration]() As Object : Function [EntityRef]() As Object : Function [IsBillable]() As Object : Function [ItemServiceRef]() As Object : Function [Notes]() As Object : Function [PayrollItemWageRef]() As Object : Function [Rate]() As Object : Function [TxnDate]() As Object : End Interface
Public Interface ITransactionRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface ITxnDel : Function [TxnDelType]() As Object : Function [TxnID]() As Object : End Interface
Public Interface IAccountAdd : Function [AccountNumber]() As Object : Function [AccountType]() As Object : Function [BankNumber]() As Object : Function [Desc]() As Object : Function [IsActive]() As Object : Function [Name]() As Object : Function [OpenBalance]() As Object : Function [ParentRef]() As Object : End Interface
Public Interface IAccountFilter : Function [ORAccountFilter]() As Object : End Interface
Public Interface IAccountMod : Function [EditSequence]() As Object : Function [ListID]() As Object : Function [ParentRef]() As Object : End Interface
Public Interface IAgingReportQuery : Function [AgingReportType]() As Object : Function [DisplayReport]() As Object : Function [IncludeColumnList]() As Object : Function [ORReportPeriod]() As Object : Function [ReportAgingAsOf]() As Object : Function [ReportDetailLevelFilter]() As Object : Function [ReportEntityFilter]() As Object : Function [ReportTxnTypeFilter]() As Object : End Interface
Public Interface IAppliedToTxnAdd : Function [PaymentAmount]() As Object : Function [SetCreditList]() As Object : Function [TxnID]() As Object : End Interface
Public Interface IAppliedToTxnMod : Function [PaymentAmount]() As Object : Function [TxnID]() As Object : End Interface
Public Interface IAppliedToTxnRet : Function [Amount]() As Object : Function [TxnID]() As Object : End Interface
Public Interface IAppliedToTxnRetList : End Interface
Public Interface IBillAdd : Function [APAccountRef]() As Object : Function [CustomerRef]() As Object : Function [DueDate]() As Object : Function [FOB]() As Object : Function [IsToBePrinted]() As Object : Function [Memo]() As Object : Function [RefNumber]() As Object : Function [ShipDate]() As Object : Function [ShipMethodRef]() As Object : Function [TermsRef]() As Object : Function [TxnDate]() As Object : Function [VendorRef]() As Object : End Interface
Public Interface IBillFilter : Function [EntityFilter]() As Object : Function [MaxReturned]() As Object : Function [ORDateRangeFilter]() As Object : End Interface
Public Interface IBillPaymentCheckQuery : Function [IncludeLineItems]() As Object : Function [ORTxnQuery]() As Object : Function [OwnerIDList]() As Object : End Interface
Public Interface IBillPaymentCheckRet : Function [Amount]() As Object : Function [EditSequence]() As Object : Function [PayeeEntityRef]() As Object : Function [RefNumber]() As Object : Function [TxnDate]() As Object : Function [TxnID]() As Object : End Interface
Public Interface IBillPaymentCheckRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IBillPaymentCreditCardAdd : Function [APAccountRef]() As Object : Function [AppliedToTxnAddList]() As Object : Function [CreditCardAccountRef]() As Object : Function [Memo]() As Object : Function [PayeeEntityRef]() As Object : Function [RefNumber]() As Object : Function [TxnDate]() As Object : End Interface
Public Interface IBillQuery : Function [IncludeLineItems]() As Object : Function [IncludeLinkedTxns]() As Object : Function [ORBillListQuery]() As Object : Function [ORBillQuery]() As Object : Function [iterator]() As Object : Function iteratorID() As Object : End Interface
Public Interface IBillRet : Function [AmountDue]() As Object : Function [EditSequence]() As Object : Function [IsPaid]() As Object : Function [ORItemLineRetList]() As Object : Function [RefNumber]() As Object : Function [TermsRef]() As Object : Function [TxnDate]() As Object : Function [TxnID]() As Object : Function [VendorRef]() As Object : End Interface
Public Interface IBillRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IChargeAdd : Function [ARAccountRef]() As Object : Function [Amount]() As Object : Function [BilledDate]() As Object : Function [ClassRef]() As Object : Function [CustomerRef]() As Object : Function [Desc]() As Object : Function [DueDate]() As Object : Function [ItemRef]() As Object : Function [OverrideItemAccountRef]() As Object : Function [Quantity]() As Object : Function [Rate]() As Object : Function [RefNumber]() As Object : Function [TxnDate]() As Object : Function [UnitOfMeasure]() As Object : End Interface
Public Interface IChargeFilter : Function [EntityFilter]() As Object : Function [ORDateRangeFilter]() As Object : End Interface
Public Interface IChargeMod : End Interface
Public Interface IChargeQuery : Function [IncludeLineItems]() As Object : Function [ORChargeQuery]() As Object : Function [OwnerIDList]() As Object : End Interface
Public Interface IChargeRet : Function [Amount]() As Object : Function [EditSequence]() As Object : Function [IsPending]() As Object : Function [ItemRef]() As Object : Function [LinkedTxnList]() As Object : Function [ShipMethodRef]() As Object : Function [TxnID]() As Object : End Interface
Public Interface IChargeRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface ICheckAdd : Function [AccountRef]() As Object : Function [Address]() As Object : Function [IsToBePrinted]() As Object : Function [Memo]() As Object : Function [PayeeEntityRef]() As Object : Function [RefNumber]() As Object : Function [TxnDate]() As Object : End Interface
Public Interface ICheckQuery : Function [IncludeLineItems]() As Object : Function [ORTxnQuery]() As Object : Function [OwnerIDList]() As Object : End Interface
Public Interface ICheckRet : Function [Amount]() As Object : Function [EditSequence]() As Object : Function [RefNumber]() As Object : Function [TxnID]() As Object : End Interface
Public Interface ICheckRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IClassAdd : Function [IsActive]() As Object : Function [Name]() As Object : Function [ParentRef]() As Object : End Interface
Public Interface IClassMod : Function [EditSequence]() As Object : Function [IsActive]() As Object : Function [ListID]() As Object : Function [Name]() As Object : Function [ParentRef]() As Object : End Interface
Public Interface IClassQuery : Function [ORListQuery]() As Object : End Interface
Public Interface IClassRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IClearedStatusMod : Function [ClearedStatus]() As Object : Function [TxnID]() As Object : Function [TxnLineID]() As Object : End Interface
Public Interface ICompanyQuery : End Interface
Public Interface ICreditCardChargeAdd : Function [AccountRef]() As Object : Function [ExpenseLineAddList]() As Object : Function [Memo]() As Object : Function [ORItemLineAddList]() As Object : Function [PayeeEntityRef]() As Object : Function [RefNumber]() As Object : Function [TxnDate]() As Object : End Interface
Public Interface ICreditCardChargeQuery : End Interface
Public Interface ICreditCardChargeRet : Function [Amount]() As Object : End Interface
Public Interface ICreditCardChargeRetList : End Interface
Public Interface ICreditCardCreditAdd : Function [AccountRef]() As Object : Function [ExpenseLineAddList]() As Object : Function [Memo]() As Object : Function [ORItemLineAddList]() As Object : Function [PayeeEntityRef]() As Object : Function [RefNumber]() As Object : Function [TxnDate]() As Object : End Interface
Public Interface ICreditCardCreditQuery : End Interface
Public Interface ICreditCardCreditRet : End Interface
Public Interface ICreditCardCreditRetList : End Interface
Public Interface ICreditCardInfo : End Interface
Public Interface ICreditMemoAdd : Function [ARAccountRef]() As Object : Function [BillAddress]() As Object : Function [ClassRef]() As Object : Function [CustomerMsgRef]() As Object : Function [CustomerRef]() As Object : Function [CustomerSalesTaxCodeRef]() As Object : Function [DueDate]() As Object : Function [FOB]() As Object : Function [IsToBeEmailed]() As Object : Function [IsToBePrinted]() As Object : Function [ItemSalesTaxRef]() As Object : Function [Memo]() As Object : Function [ORCreditMemoLineAddList]() As Object : Function [PONumber]() As Object : Function [RefNumber]() As Object : Function [SalesRepRef]() As Object : Function [ShipAddress]() As Object : Function [ShipDate]() As Object : Function [ShipMethodRef]() As Object : Function [TemplateRef]() As Object : Function [TermsRef]() As Object : Function [TxnDate]() As Object : End Interface
Public Interface ICreditMemoLineAdd : Function [Amount]() As Object : Function [ClassRef]() As Object : Function [Desc]() As Object : Function [ItemRef]() As Object : Function [ORRatePriceLevel]() As Object : Function [Other1]() As Object : Function [Other2]() As Object : Function [OverrideItemAccountRef]() As Object : Function [Quantity]() As Object : End Interface
Public Interface ICreditMemoLineGroupAdd : End Interface
Public Interface ICreditMemoLineRet : Function [ItemRef]() As Object : Function [ORRate]() As Object : Function [Quantity]() As Object : Function [SalesTaxCodeRef]() As Object : Function [ServiceDate]() As Object : Function [TxnLineID]() As Object : Function [Type]() As Object : End Interface
Public Interface ICreditMemoLineRetList : End Interface
Public Interface ICreditMemoQuery : Function [IncludeLineItems]() As Object : Function [IncludeLinkedTxns]() As Object : Function [ORTxnQuery]() As Object : End Interface
Public Interface ICreditMemoRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface ICustomerMsgAdd : Function [Name]() As Object : End Interface
Public Interface ICustomerMsgQuery : End Interface
Public Interface ICustomerMsgRet : Function [Name]() As Object : End Interface
Public Interface ICustomerMsgRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface ICustomerQuery : Function [ORCustomerListQuery]() As Object : Function [OwnerIDList]() As Object : Function [iterator]() As Object : Function iteratorID() As Object : End Interface
Public Interface ICustomerTypeAdd : Function [Name]() As Object : End Interface
Public Interface ICustomerTypeQuery : Function [ORListQuery]() As Object : End Interface
Public Interface ICustomerTypeRet : Function [FullName]() As Object : Function [Name]() As Object : End Interface
Public Interface ICustomerTypeRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IDataExt : Function [DataExtName]() As Object : Function [DataExtValue]() As Object : Function [OwnerID]() As Object : End Interface
Public Interface IDataExtDefRet : Function [AssignToObjectList]() As Object : Function [DataExtName]() As Object : Function [DataExtType]() As Object : Function [OwnerID]() As Object : End Interface
Public Interface IDataExtDefRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IDataExtDel : Function [DataExtName]() As Object : Function [ORListTxn]() As Object : Function [OwnerID]() As Object : End Interface
Public Interface IDateDrivenTermsRet : Function [Name]() As Object : End Interface
Public Interface IDefaultUnit : Function [Type]() As Object : Function [Unit]() As Object : Function [UnitUsedFor]() As Object : End Interface
Public Interface IDefaultUnitList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IDepositAdd : Function [DepositLineAddList]() As Object : Function [DepositToAccountRef]() As Object : Function [Memo]() As Object : Function [TxnDate]() As Object : End Interface
Public Interface IDepositFilter : End Interface
Public Interface IDepositInfo : Function [AccountRef]() As Object : Function [Amount]() As Object : Function [CheckNumber]() As Object : Function [ClassRef]() As Object : Function [EntityRef]() As Object : Function [Memo]() As Object : Function [PaymentMethodRef]() As Object : End Interface
Public Interface IDepositLineAdd : Function [ORDepositLineAdd]() As Object : End Interface
Public Interface IDepositLineAddList : Function Append() As Object : End Interface
Public Interface IDepositLineRet : End Interface
Public Interface IDepositLineRetList : End Interface
Public Interface IDepositQuery : End Interface
Public Interface IDepositRet : Function [DepositTotal]() As Object : End Interface
Public Interface IDepositRetList : End Interface
Public Interface IENAssignToObjectList : Function [Count]() As Integer : Function GetAtAsString(i As Integer) As String : End Interface
Public Interface IEmployeeMod : Function [EditSequence]() As Object : Function [ListID]() As Object : Function [Name]() As Object : End Interface
Public Interface IEmployeeQuery : Function [ORListQuery]() As Object : Function [OwnerIDList]() As Object : End Interface
Public Interface IEmployeeRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IEntityFilter : Function [OREntityFilter]() As Object : End Interface
Public Interface IEntityQuery : Function [ORListQuery]() As Object : End Interface
Public Interface IEstimateAdd : Function [BillAddress]() As Object : Function [ClassRef]() As Object : Function [CustomerRef]() As Object : Function [IsActive]() As Object : Function [OREstimateLineAddList]() As Object : Function [RefNumber]() As Object : Function [SalesRepRef]() As Object : Function [TxnDate]() As Object : End Interface
Public Interface IEstimateLineAdd : Function [ORMarkupRatePriceLevel]() As Object : Function [Other1]() As Object : Function [Other2]() As Object : End Interface
Public Interface IEstimateLineGroupAdd : End Interface
Public Interface IEstimateLineRet : End Interface
Public Interface IEstimateLineRetList : End Interface
Public Interface IEstimateQuery : End Interface
Public Interface IEstimateRetList : End Interface
Public Interface IExpenseLineAdd : Function [AccountRef]() As Object : Function [Amount]() As Object : Function [BillableStatus]() As Object : Function [ClassRef]() As Object : Function [CustomerRef]() As Object : Function [Memo]() As Object : End Interface
Public Interface IExpenseLineAddList : Function Append() As Object : End Interface
Public Interface IExpenseLineRet : End Interface
Public Interface IExpenseLineRetList : End Interface
''' <summary>
''' Only Add is declared here. The SDK's IGUIDList also has Count and GetAt.
''' </summary>
Public Interface IGUIDList : Sub Add(v As Object) : End Interface
Public Interface IInventoryAdjustmentLineRet : Function [ItemRef]() As Object : Function [QuantityDifference]() As Object : Function [TxnLineID]() As Object : Function [ValueDifference]() As Object : End Interface
Public Interface IInventoryAdjustmentQuery : Function [ORInventoryAdjustmentQuery]() As Object : End Interface
Public Interface IInventoryAdjustmentRet : Function [AccountRef]() As Object : Function [ClassRef]() As Object : Function [CustomerRef]() As Object : Function [DataExtRetList]() As Object : Function [EditSequence]() As Object : Function [InventoryAdjustmentLineRetList]() As Object : Function [Memo]() As Object : Function [RefNumber]() As Object : Function [TimeCreated]() As Object : Function [TimeModified]() As Object : Function [TxnDate]() As Object : Function [TxnID]() As Object : Function [TxnNumber]() As Object : End Interface
Public Interface IInventoryAdjustmentRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IInventorySiteAdd : End Interface
Public Interface IInventorySiteFilter : End Interface
Public Interface IInventorySiteMod : End Interface
Public Interface IInventorySiteQuery : End Interface
Public Interface IInventorySiteRet : End Interface
Public Interface IInventorySiteRetList : End Interface
Public Interface IInvoiceFilter : Function [AccountFilter]() As Object : Function [EntityFilter]() As Object : Function [MaxReturned]() As Object : Function [ORDateRangeFilter]() As Object : Function [PaidStatus]() As Object : End Interface
Public Interface IInvoiceLineAdd : Function [Other1]() As Object : Function [Other2]() As Object : End Interface
Public Interface IInvoiceLineRet : Function [DataExtRetList]() As Object : Function [ItemRef]() As Object : Function [TxnLineID]() As Object : End Interface
Public Interface IInvoiceMod : Function [DueDate]() As Object : Function [EditSequence]() As Object : Function [IsPending]() As Object : Function [ORInvoiceLineModList]() As Object : Function [SalesRepRef]() As Object : Function [SetCreditList]() As Object : Function [ShipMethodRef]() As Object : Function [TermsRef]() As Object : Function [TxnID]() As Object : End Interface
Public Interface IInvoiceQuery : Function [IncludeLineItems]() As Object : Function [ORInvoiceQuery]() As Object : Function [OwnerIDList]() As Object : Function [iterator]() As Object : Function iteratorID() As Object : End Interface
Public Interface IItemDiscountAdd : Function [AccountRef]() As Object : Function [ClassRef]() As Object : Function [IsActive]() As Object : Function [ItemDesc]() As Object : Function [Name]() As Object : Function [ORDiscountRate]() As Object : Function [ParentRef]() As Object : End Interface
Public Interface IItemDiscountMod : Function [AccountRef]() As Object : Function [EditSequence]() As Object : Function [IsActive]() As Object : Function [ItemDesc]() As Object : Function [ListID]() As Object : Function [Name]() As Object : Function [ORDiscountRate]() As Object : End Interface
Public Interface IItemDiscountQuery : Function [ORListQueryWithOwnerIDAndClass]() As Object : Function [OwnerIDList]() As Object : End Interface
Public Interface IItemDiscountRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IItemGroupAdd : Function [IsPrintItemsInGroup]() As Object : Function [ItemDesc]() As Object : Function [ItemGroupLineList]() As Object : Function [Name]() As Object : End Interface
Public Interface IItemGroupLine : Function [ItemRef]() As Object : Function [Quantity]() As Object : End Interface
Public Interface IItemGroupLineAdd : Function [Desc]() As Object : Function [Quantity]() As Object : End Interface
Public Interface IItemGroupLineRet : End Interface
Public Interface IItemGroupMod : Function [EditSequence]() As Object : Function [ItemDesc]() As Object : Function [ListID]() As Object : End Interface
Public Interface IItemInventoryAdd : Function [AssetAccountRef]() As Object : Function [COGSAccountRef]() As Object : Function [IncomeAccountRef]() As Object : Function [ManufacturerPartNumber]() As Object : Function [Name]() As Object : Function [ParentRef]() As Object : Function [PurchaseCost]() As Object : Function [SalesTaxCodeRef]() As Object : End Interface
Public Interface IItemInventoryAssemblyAdd : Function [AssetAccountRef]() As Object : Function [COGSAccountRef]() As Object : Function [IncomeAccountRef]() As Object : Function [ItemInventoryAssemblyLineList]() As Object : Function [ManufacturerPartNumber]() As Object : Function [Name]() As Object : Function [ParentRef]() As Object : Function [PrefVendorRef]() As Object : Function [PurchaseCost]() As Object : Function [PurchaseDesc]() As Object : Function [QuantityOnHand]() As Object : Function [SalesDesc]() As Object : Function [SalesPrice]() As Object : Function [SalesTaxCodeRef]() As Object : End Interface
Public Interface IItemInventoryAssemblyLineList : Function Append() As Object : End Interface
Public Interface IItemInventoryAssemblyMod : Function [AssetAccountRef]() As Object : Function [COGSAccountRef]() As Object : Function [EditSequence]() As Object : Function [IncomeAccountRef]() As Object : Function [ListID]() As Object : Function [ManufacturerPartNumber]() As Object : Function [Name]() As Object : Function [ORItemInventoryAssemblyLine]() As Object : Function [PrefVendorRef]() As Object : Function [PurchaseCost]() As Object : Function [PurchaseDesc]() As Object : Function [SalesDesc]() As Object : Function [SalesPrice]() As Object : Function [SalesTaxCodeRef]() As Object : End Interface
Public Interface IItemInventoryMod : Function [EditSequence]() As Object : Function [ListID]() As Object : End Interface
Public Interface IItemNonInventoryAdd : Function [IsActive]() As Object : Function [Name]() As Object : Function [ORSalesPurchase]() As Object : Function [ParentRef]() As Object : End Interface
Public Interface IItemNonInventoryMod : Function [EditSequence]() As Object : Function [ListID]() As Object : Function [ORSalesPurchaseMod]() As Object : End Interface
Public Interface IItemOtherChargeAdd : Function [ClassRef]() As Object : Function [Name]() As Object : Function [ParentRef]() As Object : End Interface
Public Interface IItemOtherChargeMod : Function [EditSequence]() As Object : Function [ListID]() As Object : End Interface
Public Interface IItemOtherChargeQuery : Function [ORListQueryWithOwnerIDAndClass]() As Object : Function [OwnerIDList]() As Object : End Interface
Public Interface IItemOtherChargeRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IItemPaymentAdd : Function [ClassRef]() As Object : Function [DepositToAccountRef]() As Object : Function [IsActive]() As Object : Function [ItemDesc]() As Object : Function [Name]() As Object : Function [PaymentMethodRef]() As Object : End Interface
Public Interface IItemPaymentMod : Function [DepositToAccountRef]() As Object : Function [EditSequence]() As Object : Function [IsActive]() As Object : Function [ListID]() As Object : Function [Name]() As Object : Function [PaymentMethodRef]() As Object : End Interface
Public Interface IItemPurchaseRet : End Interface
Public Interface IItemQuery : Function [ORListQuery]() As Object : Function [OwnerIDList]() As Object : Function [iterator]() As Object : Function iteratorID() As Object : End Interface
Public Interface IItemReceiptAdd : Function [DueDate]() As Object : Function [ExpenseLineAddList]() As Object : Function [Memo]() As Object : Function [ORItemLineAddList]() As Object : Function [RefNumber]() As Object : Function [TxnDate]() As Object : Function [VendorRef]() As Object : End Interface
Public Interface IItemReceiptMod : End Interface
Public Interface IItemReceiptQuery : End Interface
Public Interface IItemReceiptRet : Function [TotalAmount]() As Object : End Interface
Public Interface IItemReceiptRetList : End Interface
Public Interface IItemSalesTaxAdd : Function [ClassRef]() As Object : Function [IsActive]() As Object : Function [ItemDesc]() As Object : Function [Name]() As Object : Function [TaxRate]() As Object : Function [TaxVendorRef]() As Object : End Interface
Public Interface IItemSalesTaxGroupQuery : Function [ORListQuery]() As Object : End Interface
Public Interface IItemSalesTaxGroupRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IItemSalesTaxQuery : Function [ORListQueryWithOwnerIDAndClass]() As Object : End Interface
Public Interface IItemSalesTaxRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IItemServiceAdd : Function [Name]() As Object : Function [ORSalesPurchase]() As Object : Function [ParentRef]() As Object : End Interface
Public Interface IItemServiceMod : Function [EditSequence]() As Object : Function [ListID]() As Object : Function [ORSalesPurchaseMod]() As Object : End Interface
Public Interface IItemSubtotalAdd : Function [IsActive]() As Object : Function [ItemDesc]() As Object : Function [Name]() As Object : End Interface
Public Interface IItemSubtotalQuery : Function [ORListQuery]() As Object : Function [OwnerIDList]() As Object : Function [iterator]() As Object : Function iteratorID() As Object : End Interface
Public Interface IItemSubtotalRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IJournalCreditLine : Function [AccountRef]() As Object : Function [Amount]() As Object : Function [ClassRef]() As Object : Function [EntityRef]() As Object : Function [Memo]() As Object : End Interface
Public Interface IJournalDebitLine : Function [AccountRef]() As Object : Function [Amount]() As Object : Function [ClassRef]() As Object : Function [EntityRef]() As Object : Function [Memo]() As Object : End Interface
Public Interface IJournalEntryAdd : Function [Memo]() As Object : Function [ORJournalLineList]() As Object : Function [RefNumber]() As Object : Function [TxnDate]() As Object : End Interface
Public Interface IJournalEntryQuery : Function [IncludeLineItems]() As Object : Function [ORTxnQuery]() As Object : Function [OwnerIDList]() As Object : End Interface
Public Interface IJournalEntryRet : Function [EditSequence]() As Object : Function [TxnID]() As Object : End Interface
Public Interface IListDel : Function [ListDelType]() As Object : Function [ListID]() As Object : End Interface
Public Interface IListDisplayMod : Function [ListDisplayModType]() As Object : Function [ListID]() As Object : End Interface
Public Interface IORCreditMemoLineAdd : Function [CreditMemoLineAdd]() As Object : End Interface
Public Interface IOREntityFilter : Function [FullNameList]() As Object : Function [FullNameWithChildren]() As Object : Function [ListIDList]() As Object : Function [ListIDWithChildren]() As Object : End Interface
Public Interface IOREntityRet : Function [CustomerRet]() As Object : Function [EmployeeRet]() As Object : Function ortype() As Object : Function [OtherNameRet]() As Object : Function [Type]() As Object : Function [VendorRet]() As Object : End Interface
Public Interface IOREntityRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IOREstimateLineAdd : Function [EstimateLineAdd]() As Object : Function [EstimateLineGroupAdd]() As Object : End Interface
Public Interface IORInventoryAdjustmentQuery : Function [TxnFilterWithItemFilter]() As Object : End Interface
Public Interface IORInvoiceLineAdd : Function [InvoiceLineAdd]() As Object : Function [InvoiceLineGroupAdd]() As Object : End Interface
Public Interface IORInvoiceLineAddList : Function Append() As Object : End Interface
Public Interface IORInvoiceLineMod : Function [InvoiceLineMod]() As Object : End Interface
Public Interface IORItemLineAddList : Function Append() As Object : End Interface
Public Interface IORItemLineMod : End Interface
Public Interface IORItemLineModList : End Interface
Public Interface IORItemLineRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IORItemRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IORJournalLine : Function [JournalCreditLine]() As Object : Function [JournalDebitLine]() As Object : End Interface
Public Interface IORJournalLineList : Function Append() As Object : End Interface
Public Interface IORPurchaseOrderLineAdd : Function [PurchaseOrderLineAdd]() As Object : End Interface
Public Interface IORSalesOrderLineAdd : Function [SalesOrderLineAdd]() As Object : Function [SalesOrderLineGroupAdd]() As Object : End Interface
Public Interface IORSalesOrderLineMod : End Interface
Public Interface IORSalesReceiptLineAdd : Function [SalesReceiptLineAdd]() As Object : Function [SalesReceiptLineGroupAdd]() As Object : End Interface
Public Interface IORTermsRet : Function [DateDrivenTermsRet]() As Object : Function [StandardTermsRet]() As Object : Function ortype() As Object : End Interface
Public Interface IORTermsRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IORTxnDateRangeFilter : Function [TxnDateFilter]() As Object : End Interface
Public Interface IOtherNameAdd : Function [AccountNumber]() As Object : Function [AltContact]() As Object : Function [AltPhone]() As Object : Function [CompanyName]() As Object : Function [Contact]() As Object : Function [Email]() As Object : Function [Fax]() As Object : Function [FirstName]() As Object : Function [LastName]() As Object : Function [MiddleName]() As Object : Function [Name]() As Object : Function [Notes]() As Object : Function [OtherNameAddress]() As Object : Function [Phone]() As Object : End Interface
Public Interface IOtherNameRet : Function [EditSequence]() As Object : Function [ListID]() As Object : End Interface
Public Interface IPaymentLine : End Interface
Public Interface IPaymentMethodAdd : Function [Name]() As Object : End Interface
Public Interface IPaymentMethodQuery : Function [ORPaymentMethodListQuery]() As Object : End Interface
Public Interface IPreferencesRet : Function [AccountingPreferences]() As Object : Function [CurrentAppAccessRights]() As Object : End Interface
Public Interface IPriceLevelAdd : Function [Name]() As Object : Function [ORPriceLevel]() As Object : End Interface
Public Interface IPriceLevelAdjustment : End Interface
Public Interface IPriceLevelFilter : End Interface
Public Interface IPriceLevelMod : Function [EditSequence]() As Object : Function [ListID]() As Object : Function [ORPriceLevel]() As Object : End Interface
Public Interface IPriceLevelPerItem : Function [ItemRef]() As Object : Function [ORPriceLevelPrice]() As Object : End Interface
Public Interface IPriceLevelPerItemList : Function Append() As Object : End Interface
Public Interface IPriceLevelPerItemRet : Function [ItemRef]() As Object : Function [ORORCustomPrice]() As Object : End Interface
Public Interface IPriceLevelQuery : Function [ORPriceLevelQuery]() As Object : End Interface
Public Interface IPriceLevelRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IPriceLevels : End Interface
Public Interface IPurchaseOrderAdd : Function [ClassRef]() As Object : Function [FOB]() As Object : Function [IsToBeEmailed]() As Object : Function [IsToBePrinted]() As Object : Function [Memo]() As Object : Function [ORPurchaseOrderLineAddList]() As Object : Function [RefNumber]() As Object : Function [ShipAddress]() As Object : Function [ShipMethodRef]() As Object : Function [TermsRef]() As Object : Function [TxnDate]() As Object : Function [VendorAddress]() As Object : Function [VendorRef]() As Object : End Interface
Public Interface IPurchaseOrderLineAdd : Function [Amount]() As Object : Function [ClassRef]() As Object : Function [CustomerRef]() As Object : Function [Desc]() As Object : Function [ItemRef]() As Object : Function [Quantity]() As Object : Function [Rate]() As Object : Function [ServiceDate]() As Object : End Interface
Public Interface IPurchaseOrderLineRet : Function [Amount]() As Object : Function [CustomerRef]() As Object : Function [IsManuallyClosed]() As Object : Function [ItemRef]() As Object : Function [Quantity]() As Object : Function [Rate]() As Object : End Interface
Public Interface IPurchaseOrderMod : Function [EditSequence]() As Object : Function [IsManuallyClosed]() As Object : Function [TxnID]() As Object : End Interface
Public Interface IPurchaseOrderQuery : Function [IncludeLineItems]() As Object : Function [IncludeLinkedTxns]() As Object : Function [ORTxnQuery]() As Object : Function [OwnerIDList]() As Object : End Interface
Public Interface IPurchaseOrderRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
''' <summary>
''' This interface has no members in this stub. The SDK's IQBPriceType has SetValue and GetValue,
''' like its other value types.
''' </summary>
Public Interface IQBPriceType : End Interface
Public Interface IReceivePaymentAdd : Function [ARAccountRef]() As Object : Function [CustomerRef]() As Object : Function [DepositToAccountRef]() As Object : Function [Memo]() As Object : Function [ORApplyPayment]() As Object : Function [PaymentMethodRef]() As Object : Function [RefNumber]() As Object : Function [TotalAmount]() As Object : Function [TxnDate]() As Object : End Interface
Public Interface IReceivePaymentRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IReceivePaymentToDepositQuery : Function [metaData]() As Object : End Interface
Public Interface IReceivePaymentToDepositRet : Function [Amount]() As Object : Function [CustomerRef]() As Object : Function [RefNumber]() As Object : Function [TxnDate]() As Object : Function [TxnID]() As Object : Function [TxnLineID]() As Object : End Interface
Public Interface IReceivePaymentToDepositRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IRelatedUnit : Function [Abbreviation]() As Object : Function [ConversionRatio]() As Object : Function [Name]() As Object : Function [Type]() As Object : End Interface
Public Interface IRelatedUnitList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface ISalesOrderAdd : Function [BillAddress]() As Object : Function [CustomerRef]() As Object : Function [FOB]() As Object : Function [IsManuallyClosed]() As Object : Function [IsToBeEmailed]() As Object : Function [IsToBePrinted]() As Object : Function [Memo]() As Object : Function [ORSalesOrderLineAddList]() As Object : Function [ShipAddress]() As Object : Function [ShipDate]() As Object : Function [TemplateRef]() As Object : Function [TermsRef]() As Object : Function [TxnDate]() As Object : End Interface
Public Interface ISalesOrderLineGroupAdd : End Interface
Public Interface ISalesOrderLineRet : Function [DataExtRetList]() As Object : Function [ItemRef]() As Object : Function [TxnLineID]() As Object : End Interface
Public Interface ISalesOrderMod : End Interface
Public Interface ISalesOrderQuery : Function [IncludeLineItems]() As Object : Function [ORTxnNoAccountQuery]() As Object : Function [OwnerIDList]() As Object : End Interface
Public Interface ISalesOrderRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface ISalesReceiptAdd : Function [BillAddress]() As Object : Function [CheckNumber]() As Object : Function [DepositToAccountRef]() As Object : Function [IsToBeEmailed]() As Object : Function [IsToBePrinted]() As Object : Function [Memo]() As Object : Function [ORSalesReceiptLineAddList]() As Object : Function [PaymentMethodRef]() As Object : Function [ShipAddress]() As Object : End Interface
Public Interface ISalesReceiptLineAdd : Function [Other1]() As Object : Function [Other2]() As Object : End Interface
Public Interface ISalesReceiptLineGroupAdd : End Interface
Public Interface ISalesReceiptLineRet : End Interface
Public Interface ISalesReceiptQuery : Function [IncludeLineItems]() As Object : Function [ORTxnQuery]() As Object : End Interface
Public Interface ISalesReceiptRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface ISalesRepAdd : Function [Initial]() As Object : Function [SalesRepEntityRef]() As Object : End Interface
Public Interface ISalesRepMod : End Interface
Public Interface ISalesRepQuery : Function [ORListQuery]() As Object : End Interface
Public Interface ISalesRepRet : Function [EditSequence]() As Object : Function [Initial]() As Object : Function [ListID]() As Object : Function [SalesRepEntityRef]() As Object : Function [Type]() As Object : End Interface
Public Interface ISalesRepRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface ISalesTaxCodeQuery : Function [ORListQuery]() As Object : End Interface
Public Interface ISalesTaxCodeRet : Function [IsActive]() As Object : Function [IsTaxable]() As Object : Function [Name]() As Object : End Interface
Public Interface ISalesTaxCodeRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface ISetCredit : Function [AppliedAmount]() As Object : Function [CreditTxnID]() As Object : Function [Override]() As Object : Function [TxnLineID]() As Object : End Interface
Public Interface IShipMethodAdd : Function [Name]() As Object : End Interface
Public Interface IShipMethodQuery : Function [ORListQuery]() As Object : End Interface
Public Interface IShipMethodRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface ITemplateQuery : End Interface
Public Interface ITemplateRet : Function [IsActive]() As Object : Function [Name]() As Object : Function [TemplateType]() As Object : End Interface
Public Interface ITermsQuery : Function [ORListQuery]() As Object : End Interface
Public Interface ITimeTrackingRet : Function [EntityRef]() As Object : End Interface
Public Interface ITransactionAccountFilter : End Interface
Public Interface ITransactionClassFilter : End Interface
Public Interface ITransactionDateRangeFilter : End Interface
Public Interface ITransactionEntityFilter : Function [ORTransactionEntityFilter]() As Object : End Interface
Public Interface ITransactionFilter : Function [ORTransactionRefNumberFilter]() As Object : Function [TransactionAccountFilter]() As Object : Function [TransactionDateRangeFilter]() As Object : Function [TransactionEntityFilter]() As Object : Function [TransactionModifiedDateRangeFilter]() As Object : Function [TransactionPaidStatusFilter]() As Object : Function [TransactionTypeFilter]() As Object : End Interface
Public Interface ITransactionItemFilter : End Interface
Public Interface ITransactionModifiedDateRangeFilter : Function [ORTransactionModifiedDateRangeFilter]() As Object : End Interface
Public Interface ITransactionQuery : Function [ORTransactionQuery]() As Object : End Interface
Public Interface ITransactionRet : Function [EntityRef]() As Object : Function [TxnID]() As Object : Function [TxnType]() As Object : End Interface
Public Interface ITransactionTypeFilter : Function [TxnTypeFilterList]() As Object : End Interface
Public Interface ITransferAdd : Function [Amount]() As Object : Function [Memo]() As Object : Function [TransferFromAccountRef]() As Object : Function [TransferToAccountRef]() As Object : Function [TxnDate]() As Object : End Interface
Public Interface ITransferInventoryAdd : Function [FromInventorySiteRef]() As Object : Function [RefNumber]() As Object : Function [ToInventorySiteRef]() As Object : Function [TransferInventoryLineAddList]() As Object : Function [TxnDate]() As Object : End Interface
Public Interface ITransferInventoryLineAdd : Function [ItemRef]() As Object : Function [QuantityToTransfer]() As Object : End Interface
Public Interface ITransferInventoryLineMod : End Interface
Public Interface ITransferInventoryLineModList : End Interface
Public Interface ITransferInventoryQuery : End Interface
Public Interface ITransferInventoryRet : Function [TxnID]() As Object : End Interface
Public Interface ITransferInventoryRetList : End Interface
Public Interface ITransferRet : Function [Amount]() As Object : End Interface
Public Interface ITxnDisplayMod : Function [TxnDisplayModType]() As Object : Function [TxnID]() As Object : End Interface
Public Interface ITxnFilter : Function [AccountFilter]() As Object : Function [EntityFilter]() As Object : Function [MaxReturned]() As Object : Function [ORDateRangeFilter]() As Object : Function [ORRefNumberFilter]() As Object : End Interface
Public Interface ITxnLineDetail : End Interface
Public Interface ITxnVoid : Function [TxnID]() As Object : Function [TxnVoidType]() As Object : End Interface
Public Interface IUnitOfMeasureSetAdd : End Interface
Public Interface IUnitOfMeasureSetQuery : Function [ORListQuery]() As Object : End Interface
Public Interface IUnitOfMeasureSetRet : Function [BaseUnit]() As Object : Function [DefaultUnitList]() As Object : Function [IsActive]() As Object : Function [ListID]() As Object : Function [Name]() As Object : Function [RelatedUnitList]() As Object : Function [UnitOfMeasureType]() As Object : End Interface
Public Interface IUnitOfMeasureSetRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IVendorAdd : Function [AltPhone]() As Object : Function [ClassRef]() As Object : Function [Email]() As Object : Function [Fax]() As Object : Function [FirstName]() As Object : Function [IsVendorEligibleFor1099]() As Object : Function [LastName]() As Object : Function [MiddleName]() As Object : Function [Name]() As Object : Function [Phone]() As Object : Function [ShipAddress]() As Object : Function [VendorAddress]() As Object : Function [VendorTaxIdent]() As Object : End Interface
Public Interface IVendorCreditAdd : Function [APAccountRef]() As Object : Function [Memo]() As Object : Function [RefNumber]() As Object : Function [TxnDate]() As Object : Function [VendorRef]() As Object : End Interface
Public Interface IVendorCreditQuery : Function [IncludeLineItems]() As Object : Function [ORTxnQuery]() As Object : Function [ORVendorCreditQuery]() As Object : Function [OwnerIDList]() As Object : End Interface
Public Interface IVendorCreditRet : Function [CreditAmount]() As Object : Function [EditSequence]() As Object : Function [IsPaid]() As Object : Function [ORItemLineRetList]() As Object : Function [RefNumber]() As Object : Function [TxnDate]() As Object : Function [TxnID]() As Object : Function [VendorRef]() As Object : End Interface
Public Interface IVendorCreditRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IVendorListFilter : Function [FromModifiedDate]() As Object : Function [ORNameFilter]() As Object : Function [ToModifiedDate]() As Object : End Interface
Public Interface IVendorQuery : Function [ORVendorListQuery]() As Object : End Interface
Public Interface IVendorRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
Public Interface IVendorTypeAdd : Function [Name]() As Object : End Interface
Public Interface IVendorTypeQuery : Function [ORListQuery]() As Object : End Interface
Public Interface IVendorTypeRet : Function [FullName]() As Object : Function [Name]() As Object : End Interface
Public Interface IVendorTypeRetList : Function [Count]() As Integer : Function GetAt(i As Integer) As Object : End Interface
End Namespace
