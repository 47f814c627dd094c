' Stand-in for QuickBooks and its SDK (QBFC13), which can't be had here: the members of QBNode, the one object behind every SDK interface.
' Generated from the lists of what the program uses; see QBFC13.Node.vb for the runtime.
Namespace Interop.QBFC13
Partial Public Class QBNode
Implements IMsgSetRequest, IMsgSetResponse, ICustomerRet, IResponseList, IORItemRet, IReceivePaymentRet, IResponse, IInvoiceRet, IAccountRet, IClassRet, ICreditMemoRet, IDataExtAdd
Implements IDataExtRet, ILinkedTxn, IORItemLineRet, IVendorRet, IColData, IDataExtMod, IEmployeeAdd, IInvoiceRetList, IItemInventoryAssemblyLine, IItemInventoryRet, IItemLineAdd, IItemNonInventoryRet
Implements IItemOtherChargeRet, IItemServiceRet, IORItemLineAdd, IPriceLevelRet, IReportRet, ITemplateRetList, IVendorMod, IAccountQuery, IAccountRetList, IBSTRList, IBillPaymentCheckAdd, IColDesc
Implements IColTitle, ICompanyRet, ICustomerAdd, ICustomerMod, ICustomerRetList, IEmployeeRet, IEstimateRet, IHostRet, IInventoryAdjustmentAdd, IInventoryAdjustmentLineAdd, IInvoiceAdd, IInvoiceLineGroupAdd
Implements IItemDiscountRet, IItemGroupRet, IItemInventoryAssemblyQuery, IItemInventoryAssemblyRet, IItemInventoryAssemblyRetList, IItemPaymentRet, IItemSalesTaxGroupRet, IItemSalesTaxMod, IItemSalesTaxRet, IItemSubtotalRet, IJournalEntryRetList, IOREstimateLineRet
Implements IORInvoiceLineRet, IORInvoiceLineRetList, IORPurchaseOrderLineRet, IORPurchaseOrderLineRetList, IORReportData, IORSalesOrderLineRet, IORSalesReceiptLineRet, IPaymentMethodRet, IPaymentMethodRetList, IPurchaseOrderRet, IQBStringType, IReceivePaymentMod
Implements IReceivePaymentQuery, ISalesOrderLineAdd, ISalesOrderRet, ISalesReceiptRet, IShipMethodRet, IStandardTermsAdd, IStandardTermsRet, ITimeTrackingAdd, ITransactionRetList, ITxnDel, IAccountAdd, IAccountFilter
Implements IAccountMod, IAgingReportQuery, IAppliedToTxnAdd, IAppliedToTxnMod, IAppliedToTxnRet, IAppliedToTxnRetList, IBillAdd, IBillFilter, IBillPaymentCheckQuery, IBillPaymentCheckRet, IBillPaymentCheckRetList, IBillPaymentCreditCardAdd
Implements IBillQuery, IBillRet, IBillRetList, IChargeAdd, IChargeFilter, IChargeMod, IChargeQuery, IChargeRet, IChargeRetList, ICheckAdd, ICheckQuery, ICheckRet
Implements ICheckRetList, IClassAdd, IClassMod, IClassQuery, IClassRetList, IClearedStatusMod, ICompanyQuery, ICreditCardChargeAdd, ICreditCardChargeQuery, ICreditCardChargeRet, ICreditCardChargeRetList, ICreditCardCreditAdd
Implements ICreditCardCreditQuery, ICreditCardCreditRet, ICreditCardCreditRetList, ICreditCardInfo, ICreditMemoAdd, ICreditMemoLineAdd, ICreditMemoLineGroupAdd, ICreditMemoLineRet, ICreditMemoLineRetList, ICreditMemoQuery, ICreditMemoRetList, ICustomerMsgAdd
Implements ICustomerMsgQuery, ICustomerMsgRet, ICustomerMsgRetList, ICustomerQuery, ICustomerTypeAdd, ICustomerTypeQuery, ICustomerTypeRet, ICustomerTypeRetList, IDataExt, IDataExtDefRet, IDataExtDefRetList, IDataExtDel
Implements IDateDrivenTermsRet, IDefaultUnit, IDefaultUnitList, IDepositAdd, IDepositFilter, IDepositInfo, IDepositLineAdd, IDepositLineAddList, IDepositLineRet, IDepositLineRetList, IDepositQuery, IDepositRet
Implements IDepositRetList, IENAssignToObjectList, IEmployeeMod, IEmployeeQuery, IEmployeeRetList, IEntityFilter, IEntityQuery, IEstimateAdd, IEstimateLineAdd, IEstimateLineGroupAdd, IEstimateLineRet, IEstimateLineRetList
Implements IEstimateQuery, IEstimateRetList, IExpenseLineAdd, IExpenseLineAddList, IExpenseLineRet, IExpenseLineRetList, IGUIDList, IInventoryAdjustmentLineRet, IInventoryAdjustmentQuery, IInventoryAdjustmentRet, IInventoryAdjustmentRetList, IInventorySiteAdd
Implements IInventorySiteFilter, IInventorySiteMod, IInventorySiteQuery, IInventorySiteRet, IInventorySiteRetList, IInvoiceFilter, IInvoiceLineAdd, IInvoiceLineRet, IInvoiceMod, IInvoiceQuery, IItemDiscountAdd, IItemDiscountMod
Implements IItemDiscountQuery, IItemDiscountRetList, IItemGroupAdd, IItemGroupLine, IItemGroupLineAdd, IItemGroupLineRet, IItemGroupMod, IItemInventoryAdd, IItemInventoryAssemblyAdd, IItemInventoryAssemblyLineList, IItemInventoryAssemblyMod, IItemInventoryMod
Implements IItemNonInventoryAdd, IItemNonInventoryMod, IItemOtherChargeAdd, IItemOtherChargeMod, IItemOtherChargeQuery, IItemOtherChargeRetList, IItemPaymentAdd, IItemPaymentMod, IItemPurchaseRet, IItemQuery, IItemReceiptAdd, IItemReceiptMod
Implements IItemReceiptQuery, IItemReceiptRet, IItemReceiptRetList, IItemSalesTaxAdd, IItemSalesTaxGroupQuery, IItemSalesTaxGroupRetList, IItemSalesTaxQuery, IItemSalesTaxRetList, IItemServiceAdd, IItemServiceMod, IItemSubtotalAdd, IItemSubtotalQuery
Implements IItemSubtotalRetList, IJournalCreditLine, IJournalDebitLine, IJournalEntryAdd, IJournalEntryQuery, IJournalEntryRet, IListDel, IListDisplayMod, IORCreditMemoLineAdd, IOREntityFilter, IOREntityRet, IOREntityRetList
Implements IOREstimateLineAdd, IORInventoryAdjustmentQuery, IORInvoiceLineAdd, IORInvoiceLineAddList, IORInvoiceLineMod, IORItemLineAddList, IORItemLineMod, IORItemLineModList, IORItemLineRetList, IORItemRetList, IORJournalLine, IORJournalLineList
Implements IORPurchaseOrderLineAdd, IORSalesOrderLineAdd, IORSalesOrderLineMod, IORSalesReceiptLineAdd, IORTermsRet, IORTermsRetList, IORTxnDateRangeFilter, IOtherNameAdd, IOtherNameRet, IPaymentLine, IPaymentMethodAdd, IPaymentMethodQuery
Implements IPreferencesRet, IPriceLevelAdd, IPriceLevelAdjustment, IPriceLevelFilter, IPriceLevelMod, IPriceLevelPerItem, IPriceLevelPerItemList, IPriceLevelPerItemRet, IPriceLevelQuery, IPriceLevelRetList, IPriceLevels, IPurchaseOrderAdd
Implements IPurchaseOrderLineAdd, IPurchaseOrderLineRet, IPurchaseOrderMod, IPurchaseOrderQuery, IPurchaseOrderRetList, IQBPriceType, IReceivePaymentAdd, IReceivePaymentRetList, IReceivePaymentToDepositQuery, IReceivePaymentToDepositRet, IReceivePaymentToDepositRetList, IRelatedUnit
Implements IRelatedUnitList, ISalesOrderAdd, ISalesOrderLineGroupAdd, ISalesOrderLineRet, ISalesOrderMod, ISalesOrderQuery, ISalesOrderRetList, ISalesReceiptAdd, ISalesReceiptLineAdd, ISalesReceiptLineGroupAdd, ISalesReceiptLineRet, ISalesReceiptQuery
Implements ISalesReceiptRetList, ISalesRepAdd, ISalesRepMod, ISalesRepQuery, ISalesRepRet, ISalesRepRetList, ISalesTaxCodeQuery, ISalesTaxCodeRet, ISalesTaxCodeRetList, ISetCredit, IShipMethodAdd, IShipMethodQuery
Implements IShipMethodRetList, ITemplateQuery, ITemplateRet, ITermsQuery, ITimeTrackingRet, ITransactionAccountFilter, ITransactionClassFilter, ITransactionDateRangeFilter, ITransactionEntityFilter, ITransactionFilter, ITransactionItemFilter, ITransactionModifiedDateRangeFilter
Implements ITransactionQuery, ITransactionRet, ITransactionTypeFilter, ITransferAdd, ITransferInventoryAdd, ITransferInventoryLineAdd, ITransferInventoryLineMod, ITransferInventoryLineModList, ITransferInventoryQuery, ITransferInventoryRet, ITransferInventoryRetList, ITransferRet
Implements ITxnDisplayMod, ITxnFilter, ITxnLineDetail, ITxnVoid, IUnitOfMeasureSetAdd, IUnitOfMeasureSetQuery, IUnitOfMeasureSetRet, IUnitOfMeasureSetRetList, IVendorAdd, IVendorCreditAdd, IVendorCreditQuery, IVendorCreditRet
Implements IVendorCreditRetList, IVendorListFilter, IVendorQuery, IVendorRetList, IVendorTypeAdd, IVendorTypeQuery, IVendorTypeRet, IVendorTypeRetList
Public Function [Abbreviation]() As Object Implements IRelatedUnit.Abbreviation
Return Kid("Abbreviation")
End Function
Public Function [AccountFilter]() As Object Implements IInvoiceFilter.AccountFilter, ITxnFilter.AccountFilter
Return Kid("AccountFilter")
End Function
Public Function [AccountingPreferences]() As Object Implements IPreferencesRet.AccountingPreferences
Return Kid("AccountingPreferences")
End Function
Public Function [AccountListFilter]() As Object
Return Kid("AccountListFilter")
End Function
Public Function [AccountNumber]() As Object Implements ICustomerRet.AccountNumber, IAccountRet.AccountNumber, IAccountAdd.AccountNumber, IOtherNameAdd.AccountNumber
Return Kid("AccountNumber")
End Function
Public Function [AccountRef]() As Object Implements IInventoryAdjustmentAdd.AccountRef, ICheckAdd.AccountRef, ICreditCardChargeAdd.AccountRef, ICreditCardCreditAdd.AccountRef, IDepositInfo.AccountRef, IExpenseLineAdd.AccountRef, IInventoryAdjustmentRet.AccountRef, IItemDiscountAdd.AccountRef, IItemDiscountMod.AccountRef, IJournalCreditLine.AccountRef, IJournalDebitLine.AccountRef
Return Kid("AccountRef")
End Function
Public Function [AccountType]() As Object Implements IAccountRet.AccountType, IAccountAdd.AccountType
Return Kid("AccountType")
End Function
Public Function [ActiveStatus]() As Object
Return Kid("ActiveStatus")
End Function
Public Sub Add(v As Object) Implements IGUIDList.Add
QItems.Add(Coerce(ItemName(), v))
End Sub
Public Sub AddAsString(v As String)
QItems.Add(Coerce(ItemName(), v))
End Sub
Public Function [Addr1]() As Object
Return Kid("Addr1")
End Function
Public Function [Addr2]() As Object
Return Kid("Addr2")
End Function
Public Function [Addr3]() As Object
Return Kid("Addr3")
End Function
Public Function [Addr4]() As Object
Return Kid("Addr4")
End Function
Public Function [Addr5]() As Object
Return Kid("Addr5")
End Function
Public Function [Address]() As Object Implements ICompanyRet.Address, ICheckAdd.Address
Return Kid("Address")
End Function
Public Function [AgingReportType]() As Object Implements IAgingReportQuery.AgingReportType
Return Kid("AgingReportType")
End Function
Public Function [AltContact]() As Object Implements IOtherNameAdd.AltContact
Return Kid("AltContact")
End Function
Public Function [AltPhone]() As Object Implements IEmployeeAdd.AltPhone, IOtherNameAdd.AltPhone, IVendorAdd.AltPhone
Return Kid("AltPhone")
End Function
Public Function [Amount]() As Object Implements IItemLineAdd.Amount, ISalesOrderLineAdd.Amount, IAppliedToTxnRet.Amount, IBillPaymentCheckRet.Amount, IChargeAdd.Amount, IChargeRet.Amount, ICheckRet.Amount, ICreditCardChargeRet.Amount, ICreditMemoLineAdd.Amount, IDepositInfo.Amount, IExpenseLineAdd.Amount, IJournalCreditLine.Amount, IJournalDebitLine.Amount, IPurchaseOrderLineAdd.Amount, IPurchaseOrderLineRet.Amount, IReceivePaymentToDepositRet.Amount, ITransferAdd.Amount, ITransferRet.Amount
Return Kid("Amount")
End Function
Public Function [AmountDue]() As Object Implements IBillRet.AmountDue
Return Kid("AmountDue")
End Function
Public Function [APAccountRef]() As Object Implements IBillPaymentCheckAdd.APAccountRef, IBillAdd.APAccountRef, IBillPaymentCreditCardAdd.APAccountRef, IVendorCreditAdd.APAccountRef
Return Kid("APAccountRef")
End Function
Public Function Append() As Object Implements IDepositLineAddList.Append, IExpenseLineAddList.Append, IItemInventoryAssemblyLineList.Append, IORInvoiceLineAddList.Append, IORItemLineAddList.Append, IORJournalLineList.Append, IPriceLevelPerItemList.Append
Return AppendItem()
End Function
Public Function AppendAccountAddRq() As Object Implements IMsgSetRequest.AppendAccountAddRq
Return AppendRq("AccountAdd")
End Function
Public Function AppendAccountModRq() As Object Implements IMsgSetRequest.AppendAccountModRq
Return AppendRq("AccountMod")
End Function
Public Function AppendAccountQueryRq() As Object Implements IMsgSetRequest.AppendAccountQueryRq
Return AppendRq("AccountQuery")
End Function
Public Function AppendAgingReportQueryRq() As Object Implements IMsgSetRequest.AppendAgingReportQueryRq
Return AppendRq("AgingReportQuery")
End Function
Public Function AppendBillAddRq() As Object Implements IMsgSetRequest.AppendBillAddRq
Return AppendRq("BillAdd")
End Function
Public Function AppendBillPaymentCheckAddRq() As Object Implements IMsgSetRequest.AppendBillPaymentCheckAddRq
Return AppendRq("BillPaymentCheckAdd")
End Function
Public Function AppendBillPaymentCheckQueryRq() As Object Implements IMsgSetRequest.AppendBillPaymentCheckQueryRq
Return AppendRq("BillPaymentCheckQuery")
End Function
Public Function AppendBillPaymentCreditCardAddRq() As Object Implements IMsgSetRequest.AppendBillPaymentCreditCardAddRq
Return AppendRq("BillPaymentCreditCardAdd")
End Function
Public Function AppendBillQueryRq() As Object Implements IMsgSetRequest.AppendBillQueryRq
Return AppendRq("BillQuery")
End Function
Public Function AppendChargeAddRq() As Object Implements IMsgSetRequest.AppendChargeAddRq
Return AppendRq("ChargeAdd")
End Function
Public Function AppendChargeQueryRq() As Object Implements IMsgSetRequest.AppendChargeQueryRq
Return AppendRq("ChargeQuery")
End Function
Public Function AppendCheckAddRq() As Object Implements IMsgSetRequest.AppendCheckAddRq
Return AppendRq("CheckAdd")
End Function
Public Function AppendCheckQueryRq() As Object Implements IMsgSetRequest.AppendCheckQueryRq
Return AppendRq("CheckQuery")
End Function
Public Function AppendClassAddRq() As Object Implements IMsgSetRequest.AppendClassAddRq
Return AppendRq("ClassAdd")
End Function
Public Function AppendClassModRq() As Object Implements IMsgSetRequest.AppendClassModRq
Return AppendRq("ClassMod")
End Function
Public Function AppendClassQueryRq() As Object Implements IMsgSetRequest.AppendClassQueryRq
Return AppendRq("ClassQuery")
End Function
Public Function AppendClearedStatusModRq() As Object Implements IMsgSetRequest.AppendClearedStatusModRq
Return AppendRq("ClearedStatusMod")
End Function
Public Function AppendCompanyQueryRq() As Object Implements IMsgSetRequest.AppendCompanyQueryRq
Return AppendRq("CompanyQuery")
End Function
Public Function AppendCreditCardChargeAddRq() As Object Implements IMsgSetRequest.AppendCreditCardChargeAddRq
Return AppendRq("CreditCardChargeAdd")
End Function
Public Function AppendCreditCardCreditAddRq() As Object Implements IMsgSetRequest.AppendCreditCardCreditAddRq
Return AppendRq("CreditCardCreditAdd")
End Function
Public Function AppendCreditMemoAddRq() As Object Implements IMsgSetRequest.AppendCreditMemoAddRq
Return AppendRq("CreditMemoAdd")
End Function
Public Function AppendCreditMemoQueryRq() As Object Implements IMsgSetRequest.AppendCreditMemoQueryRq
Return AppendRq("CreditMemoQuery")
End Function
Public Function AppendCustomerAddRq() As Object Implements IMsgSetRequest.AppendCustomerAddRq
Return AppendRq("CustomerAdd")
End Function
Public Function AppendCustomerModRq() As Object Implements IMsgSetRequest.AppendCustomerModRq
Return AppendRq("CustomerMod")
End Function
Public Function AppendCustomerMsgAddRq() As Object Implements IMsgSetRequest.AppendCustomerMsgAddRq
Return AppendRq("CustomerMsgAdd")
End Function
Public Function AppendCustomerMsgQueryRq() As Object Implements IMsgSetRequest.AppendCustomerMsgQueryRq
Return AppendRq("CustomerMsgQuery")
End Function
Public Function AppendCustomerQueryRq() As Object Implements IMsgSetRequest.AppendCustomerQueryRq
Return AppendRq("CustomerQuery")
End Function
Public Function AppendCustomerTypeAddRq() As Object Implements IMsgSetRequest.AppendCustomerTypeAddRq
Return AppendRq("CustomerTypeAdd")
End Function
Public Function AppendCustomerTypeQueryRq() As Object Implements IMsgSetRequest.AppendCustomerTypeQueryRq
Return AppendRq("CustomerTypeQuery")
End Function
Public Function AppendDataExtAddRq() As Object Implements IMsgSetRequest.AppendDataExtAddRq
Return AppendRq("DataExtAdd")
End Function
Public Function AppendDataExtDelRq() As Object Implements IMsgSetRequest.AppendDataExtDelRq
Return AppendRq("DataExtDel")
End Function
Public Function AppendDataExtModRq() As Object Implements IMsgSetRequest.AppendDataExtModRq
Return AppendRq("DataExtMod")
End Function
Public Function AppendDepositAddRq() As Object Implements IMsgSetRequest.AppendDepositAddRq
Return AppendRq("DepositAdd")
End Function
Public Function AppendEmployeeAddRq() As Object Implements IMsgSetRequest.AppendEmployeeAddRq
Return AppendRq("EmployeeAdd")
End Function
Public Function AppendEmployeeModRq() As Object Implements IMsgSetRequest.AppendEmployeeModRq
Return AppendRq("EmployeeMod")
End Function
Public Function AppendEmployeeQueryRq() As Object Implements IMsgSetRequest.AppendEmployeeQueryRq
Return AppendRq("EmployeeQuery")
End Function
Public Function AppendEntityQueryRq() As Object Implements IMsgSetRequest.AppendEntityQueryRq
Return AppendRq("EntityQuery")
End Function
Public Function AppendEstimateAddRq() As Object Implements IMsgSetRequest.AppendEstimateAddRq
Return AppendRq("EstimateAdd")
End Function
Public Function AppendHostQueryRq() As Object Implements IMsgSetRequest.AppendHostQueryRq
Return AppendRq("HostQuery")
End Function
Public Function AppendInventoryAdjustmentAddRq() As Object Implements IMsgSetRequest.AppendInventoryAdjustmentAddRq
Return AppendRq("InventoryAdjustmentAdd")
End Function
Public Function AppendInventoryAdjustmentQueryRq() As Object Implements IMsgSetRequest.AppendInventoryAdjustmentQueryRq
Return AppendRq("InventoryAdjustmentQuery")
End Function
Public Function AppendInvoiceAddRq() As Object Implements IMsgSetRequest.AppendInvoiceAddRq
Return AppendRq("InvoiceAdd")
End Function
Public Function AppendInvoiceModRq() As Object Implements IMsgSetRequest.AppendInvoiceModRq
Return AppendRq("InvoiceMod")
End Function
Public Function AppendInvoiceQueryRq() As Object Implements IMsgSetRequest.AppendInvoiceQueryRq
Return AppendRq("InvoiceQuery")
End Function
Public Function AppendItemDiscountAddRq() As Object Implements IMsgSetRequest.AppendItemDiscountAddRq
Return AppendRq("ItemDiscountAdd")
End Function
Public Function AppendItemDiscountModRq() As Object Implements IMsgSetRequest.AppendItemDiscountModRq
Return AppendRq("ItemDiscountMod")
End Function
Public Function AppendItemDiscountQueryRq() As Object Implements IMsgSetRequest.AppendItemDiscountQueryRq
Return AppendRq("ItemDiscountQuery")
End Function
Public Function AppendItemGroupAddRq() As Object Implements IMsgSetRequest.AppendItemGroupAddRq
Return AppendRq("ItemGroupAdd")
End Function
Public Function AppendItemGroupModRq() As Object Implements IMsgSetRequest.AppendItemGroupModRq
Return AppendRq("ItemGroupMod")
End Function
Public Function AppendItemInventoryAddRq() As Object Implements IMsgSetRequest.AppendItemInventoryAddRq
Return AppendRq("ItemInventoryAdd")
End Function
Public Function AppendItemInventoryAssemblyAddRq() As Object Implements IMsgSetRequest.AppendItemInventoryAssemblyAddRq
Return AppendRq("ItemInventoryAssemblyAdd")
End Function
Public Function AppendItemInventoryAssemblyModRq() As Object Implements IMsgSetRequest.AppendItemInventoryAssemblyModRq
Return AppendRq("ItemInventoryAssemblyMod")
End Function
Public Function AppendItemInventoryAssemblyQueryRq() As Object Implements IMsgSetRequest.AppendItemInventoryAssemblyQueryRq
Return AppendRq("ItemInventoryAssemblyQuery")
End Function
Public Function AppendItemInventoryModRq() As Object Implements IMsgSetRequest.AppendItemInventoryModRq
Return AppendRq("ItemInventoryMod")
End Function
Public Function AppendItemNonInventoryAddRq() As Object Implements IMsgSetRequest.AppendItemNonInventoryAddRq
Return AppendRq("ItemNonInventoryAdd")
End Function
Public Function AppendItemNonInventoryModRq() As Object Implements IMsgSetRequest.AppendItemNonInventoryModRq
Return AppendRq("ItemNonInventoryMod")
End Function
Public Function AppendItemOtherChargeAddRq() As Object Implements IMsgSetRequest.AppendItemOtherChargeAddRq
Return AppendRq("ItemOtherChargeAdd")
End Function
Public Function AppendItemOtherChargeModRq() As Object Implements IMsgSetRequest.AppendItemOtherChargeModRq
Return AppendRq("ItemOtherChargeMod")
End Function
Public Function AppendItemOtherChargeQueryRq() As Object Implements IMsgSetRequest.AppendItemOtherChargeQueryRq
Return AppendRq("ItemOtherChargeQuery")
End Function
Public Function AppendItemPaymentAddRq() As Object Implements IMsgSetRequest.AppendItemPaymentAddRq
Return AppendRq("ItemPaymentAdd")
End Function
Public Function AppendItemPaymentModRq() As Object Implements IMsgSetRequest.AppendItemPaymentModRq
Return AppendRq("ItemPaymentMod")
End Function
Public Function AppendItemQueryRq() As Object Implements IMsgSetRequest.AppendItemQueryRq
Return AppendRq("ItemQuery")
End Function
Public Function AppendItemReceiptAddRq() As Object Implements IMsgSetRequest.AppendItemReceiptAddRq
Return AppendRq("ItemReceiptAdd")
End Function
Public Function AppendItemSalesTaxAddRq() As Object Implements IMsgSetRequest.AppendItemSalesTaxAddRq
Return AppendRq("ItemSalesTaxAdd")
End Function
Public Function AppendItemSalesTaxGroupAddRq() As Object Implements IMsgSetRequest.AppendItemSalesTaxGroupAddRq
Return AppendRq("ItemSalesTaxGroupAdd")
End Function
Public Function AppendItemSalesTaxGroupModRq() As Object Implements IMsgSetRequest.AppendItemSalesTaxGroupModRq
Return AppendRq("ItemSalesTaxGroupMod")
End Function
Public Function AppendItemSalesTaxGroupQueryRq() As Object Implements IMsgSetRequest.AppendItemSalesTaxGroupQueryRq
Return AppendRq("ItemSalesTaxGroupQuery")
End Function
Public Function AppendItemSalesTaxModRq() As Object Implements IMsgSetRequest.AppendItemSalesTaxModRq
Return AppendRq("ItemSalesTaxMod")
End Function
Public Function AppendItemSalesTaxQueryRq() As Object Implements IMsgSetRequest.AppendItemSalesTaxQueryRq
Return AppendRq("ItemSalesTaxQuery")
End Function
Public Function AppendItemServiceAddRq() As Object Implements IMsgSetRequest.AppendItemServiceAddRq
Return AppendRq("ItemServiceAdd")
End Function
Public Function AppendItemServiceModRq() As Object Implements IMsgSetRequest.AppendItemServiceModRq
Return AppendRq("ItemServiceMod")
End Function
Public Function AppendItemSubtotalAddRq() As Object Implements IMsgSetRequest.AppendItemSubtotalAddRq
Return AppendRq("ItemSubtotalAdd")
End Function
Public Function AppendItemSubtotalModRq() As Object Implements IMsgSetRequest.AppendItemSubtotalModRq
Return AppendRq("ItemSubtotalMod")
End Function
Public Function AppendItemSubtotalQueryRq() As Object Implements IMsgSetRequest.AppendItemSubtotalQueryRq
Return AppendRq("ItemSubtotalQuery")
End Function
Public Function AppendJournalEntryAddRq() As Object Implements IMsgSetRequest.AppendJournalEntryAddRq
Return AppendRq("JournalEntryAdd")
End Function
Public Function AppendJournalEntryQueryRq() As Object Implements IMsgSetRequest.AppendJournalEntryQueryRq
Return AppendRq("JournalEntryQuery")
End Function
Public Function AppendListDelRq() As Object Implements IMsgSetRequest.AppendListDelRq
Return AppendRq("ListDel")
End Function
Public Function AppendListDisplayModRq() As Object Implements IMsgSetRequest.AppendListDisplayModRq
Return AppendRq("ListDisplayMod")
End Function
Public Function AppendOtherNameAddRq() As Object Implements IMsgSetRequest.AppendOtherNameAddRq
Return AppendRq("OtherNameAdd")
End Function
Public Function AppendPaymentMethodAddRq() As Object Implements IMsgSetRequest.AppendPaymentMethodAddRq
Return AppendRq("PaymentMethodAdd")
End Function
Public Function AppendPaymentMethodQueryRq() As Object Implements IMsgSetRequest.AppendPaymentMethodQueryRq
Return AppendRq("PaymentMethodQuery")
End Function
Public Function AppendPreferencesQueryRq() As Object Implements IMsgSetRequest.AppendPreferencesQueryRq
Return AppendRq("PreferencesQuery")
End Function
Public Function AppendPriceLevelAddRq() As Object Implements IMsgSetRequest.AppendPriceLevelAddRq
Return AppendRq("PriceLevelAdd")
End Function
Public Function AppendPriceLevelModRq() As Object Implements IMsgSetRequest.AppendPriceLevelModRq
Return AppendRq("PriceLevelMod")
End Function
Public Function AppendPriceLevelQueryRq() As Object Implements IMsgSetRequest.AppendPriceLevelQueryRq
Return AppendRq("PriceLevelQuery")
End Function
Public Function AppendPurchaseOrderAddRq() As Object Implements IMsgSetRequest.AppendPurchaseOrderAddRq
Return AppendRq("PurchaseOrderAdd")
End Function
Public Function AppendPurchaseOrderModRq() As Object Implements IMsgSetRequest.AppendPurchaseOrderModRq
Return AppendRq("PurchaseOrderMod")
End Function
Public Function AppendPurchaseOrderQueryRq() As Object Implements IMsgSetRequest.AppendPurchaseOrderQueryRq
Return AppendRq("PurchaseOrderQuery")
End Function
Public Function AppendReceivePaymentAddRq() As Object Implements IMsgSetRequest.AppendReceivePaymentAddRq
Return AppendRq("ReceivePaymentAdd")
End Function
Public Function AppendReceivePaymentModRq() As Object Implements IMsgSetRequest.AppendReceivePaymentModRq
Return AppendRq("ReceivePaymentMod")
End Function
Public Function AppendReceivePaymentQueryRq() As Object Implements IMsgSetRequest.AppendReceivePaymentQueryRq
Return AppendRq("ReceivePaymentQuery")
End Function
Public Function AppendReceivePaymentToDepositQueryRq() As Object Implements IMsgSetRequest.AppendReceivePaymentToDepositQueryRq
Return AppendRq("ReceivePaymentToDepositQuery")
End Function
Public Function AppendSalesOrderAddRq() As Object Implements IMsgSetRequest.AppendSalesOrderAddRq
Return AppendRq("SalesOrderAdd")
End Function
Public Function AppendSalesOrderQueryRq() As Object Implements IMsgSetRequest.AppendSalesOrderQueryRq
Return AppendRq("SalesOrderQuery")
End Function
Public Function AppendSalesReceiptAddRq() As Object Implements IMsgSetRequest.AppendSalesReceiptAddRq
Return AppendRq("SalesReceiptAdd")
End Function
Public Function AppendSalesReceiptQueryRq() As Object Implements IMsgSetRequest.AppendSalesReceiptQueryRq
Return AppendRq("SalesReceiptQuery")
End Function
Public Function AppendSalesRepAddRq() As Object Implements IMsgSetRequest.AppendSalesRepAddRq
Return AppendRq("SalesRepAdd")
End Function
Public Function AppendSalesRepQueryRq() As Object Implements IMsgSetRequest.AppendSalesRepQueryRq
Return AppendRq("SalesRepQuery")
End Function
Public Function AppendSalesTaxCodeQueryRq() As Object Implements IMsgSetRequest.AppendSalesTaxCodeQueryRq
Return AppendRq("SalesTaxCodeQuery")
End Function
Public Function AppendShipMethodAddRq() As Object Implements IMsgSetRequest.AppendShipMethodAddRq
Return AppendRq("ShipMethodAdd")
End Function
Public Function AppendShipMethodQueryRq() As Object Implements IMsgSetRequest.AppendShipMethodQueryRq
Return AppendRq("ShipMethodQuery")
End Function
Public Function AppendStandardTermsAddRq() As Object Implements IMsgSetRequest.AppendStandardTermsAddRq
Return AppendRq("StandardTermsAdd")
End Function
Public Function AppendTemplateQueryRq() As Object Implements IMsgSetRequest.AppendTemplateQueryRq
Return AppendRq("TemplateQuery")
End Function
Public Function AppendTermsQueryRq() As Object Implements IMsgSetRequest.AppendTermsQueryRq
Return AppendRq("TermsQuery")
End Function
Public Function AppendTimeTrackingAddRq() As Object Implements IMsgSetRequest.AppendTimeTrackingAddRq
Return AppendRq("TimeTrackingAdd")
End Function
Public Function AppendTransactionQueryRq() As Object Implements IMsgSetRequest.AppendTransactionQueryRq
Return AppendRq("TransactionQuery")
End Function
Public Function AppendTransferAddRq() As Object Implements IMsgSetRequest.AppendTransferAddRq
Return AppendRq("TransferAdd")
End Function
Public Function AppendTransferInventoryAddRq() As Object Implements IMsgSetRequest.AppendTransferInventoryAddRq
Return AppendRq("TransferInventoryAdd")
End Function
Public Function AppendTxnDelRq() As Object Implements IMsgSetRequest.AppendTxnDelRq
Return AppendRq("TxnDel")
End Function
Public Function AppendTxnDisplayModRq() As Object Implements IMsgSetRequest.AppendTxnDisplayModRq
Return AppendRq("TxnDisplayMod")
End Function
Public Function AppendTxnVoidRq() As Object Implements IMsgSetRequest.AppendTxnVoidRq
Return AppendRq("TxnVoid")
End Function
Public Function AppendUnitOfMeasureSetQueryRq() As Object Implements IMsgSetRequest.AppendUnitOfMeasureSetQueryRq
Return AppendRq("UnitOfMeasureSetQuery")
End Function
Public Function AppendVendorAddRq() As Object Implements IMsgSetRequest.AppendVendorAddRq
Return AppendRq("VendorAdd")
End Function
Public Function AppendVendorCreditAddRq() As Object Implements IMsgSetRequest.AppendVendorCreditAddRq
Return AppendRq("VendorCreditAdd")
End Function
Public Function AppendVendorCreditQueryRq() As Object Implements IMsgSetRequest.AppendVendorCreditQueryRq
Return AppendRq("VendorCreditQuery")
End Function
Public Function AppendVendorModRq() As Object Implements IMsgSetRequest.AppendVendorModRq
Return AppendRq("VendorMod")
End Function
Public Function AppendVendorQueryRq() As Object Implements IMsgSetRequest.AppendVendorQueryRq
Return AppendRq("VendorQuery")
End Function
Public Function AppendVendorTypeAddRq() As Object Implements IMsgSetRequest.AppendVendorTypeAddRq
Return AppendRq("VendorTypeAdd")
End Function
Public Function AppendVendorTypeQueryRq() As Object Implements IMsgSetRequest.AppendVendorTypeQueryRq
Return AppendRq("VendorTypeQuery")
End Function
Public Function [AppliedAmount]() As Object Implements ISetCredit.AppliedAmount
Return Kid("AppliedAmount")
End Function
Public Function [AppliedToTxnAddList]() As Object Implements IBillPaymentCheckAdd.AppliedToTxnAddList, IBillPaymentCreditCardAdd.AppliedToTxnAddList
Return Kid("AppliedToTxnAddList")
End Function
Public Function [AppliedToTxnModList]() As Object Implements IReceivePaymentMod.AppliedToTxnModList
Return Kid("AppliedToTxnModList")
End Function
Public Function [AppliedToTxnRetList]() As Object Implements IReceivePaymentRet.AppliedToTxnRetList
Return Kid("AppliedToTxnRetList")
End Function
Public Function [ARAccountRef]() As Object Implements IReceivePaymentRet.ARAccountRef, IInvoiceRet.ARAccountRef, ICreditMemoRet.ARAccountRef, IInvoiceAdd.ARAccountRef, IChargeAdd.ARAccountRef, ICreditMemoAdd.ARAccountRef, IReceivePaymentAdd.ARAccountRef
Return Kid("ARAccountRef")
End Function
Public Function [AssetAccountRef]() As Object Implements IItemInventoryRet.AssetAccountRef, IItemInventoryAdd.AssetAccountRef, IItemInventoryAssemblyAdd.AssetAccountRef, IItemInventoryAssemblyMod.AssetAccountRef
Return Kid("AssetAccountRef")
End Function
Public Function [AssignToObjectList]() As Object Implements IDataExtDefRet.AssignToObjectList
Return Kid("AssignToObjectList")
End Function
''' <summary>
''' QBFC gives a separate attributes object for the request set, but this stub hands back the
''' request set node itself, so attribute settings are read and written on that same node.
''' </summary>
Public Function Attributes() As Object Implements IMsgSetRequest.Attributes
Return Me
End Function
Public Function [BalanceRemaining]() As Object Implements IInvoiceRet.BalanceRemaining
Return Kid("BalanceRemaining")
End Function
Public Function [BankAccountRef]() As Object Implements IBillPaymentCheckAdd.BankAccountRef
Return Kid("BankAccountRef")
End Function
Public Function [BankNumber]() As Object Implements IAccountAdd.BankNumber
Return Kid("BankNumber")
End Function
Public Function [BaseUnit]() As Object Implements IUnitOfMeasureSetRet.BaseUnit
Return Kid("BaseUnit")
End Function
Public Function [BillableStatus]() As Object Implements IItemLineAdd.BillableStatus, ITimeTrackingAdd.BillableStatus, IExpenseLineAdd.BillableStatus
Return Kid("BillableStatus")
End Function
Public Function [BillAddress]() As Object Implements ICustomerAdd.BillAddress, IInvoiceAdd.BillAddress, ICreditMemoAdd.BillAddress, IEstimateAdd.BillAddress, ISalesOrderAdd.BillAddress, ISalesReceiptAdd.BillAddress
Return Kid("BillAddress")
End Function
Public Function [BilledDate]() As Object Implements IChargeAdd.BilledDate
Return Kid("BilledDate")
End Function
Public Function [BillFilter]() As Object
Return Kid("BillFilter")
End Function
Public Function [BillListFilter]() As Object
Return Kid("BillListFilter")
End Function
Public Function [BirthDate]() As Object
Return Kid("BirthDate")
End Function
Public Function [Cc]() As Object
Return Kid("Cc")
End Function
Public Function [ChargeFilter]() As Object
Return Kid("ChargeFilter")
End Function
Public Function [ChargeLineAdd]() As Object
Return Kid("ChargeLineAdd")
End Function
Public Function [CheckNumber]() As Object Implements IDepositInfo.CheckNumber, ISalesReceiptAdd.CheckNumber
Return Kid("CheckNumber")
End Function
Public Function [City]() As Object
Return Kid("City")
End Function
Public Function [ClassRef]() As Object Implements IItemLineAdd.ClassRef, ITimeTrackingAdd.ClassRef, IChargeAdd.ClassRef, ICreditMemoAdd.ClassRef, ICreditMemoLineAdd.ClassRef, IDepositInfo.ClassRef, IEstimateAdd.ClassRef, IExpenseLineAdd.ClassRef, IInventoryAdjustmentRet.ClassRef, IItemDiscountAdd.ClassRef, IItemOtherChargeAdd.ClassRef, IItemPaymentAdd.ClassRef, IItemSalesTaxAdd.ClassRef, IJournalCreditLine.ClassRef, IJournalDebitLine.ClassRef, IPurchaseOrderAdd.ClassRef, IPurchaseOrderLineAdd.ClassRef, IVendorAdd.ClassRef
Return Kid("ClassRef")
End Function
Public Function [ClearedStatus]() As Object Implements IClearedStatusMod.ClearedStatus
Return Kid("ClearedStatus")
End Function
Public Function [ClearItemsInGroup]() As Object
Return Kid("ClearItemsInGroup")
End Function
Public Sub ClearRequests() Implements IMsgSetRequest.ClearRequests
QItems.Clear()
End Sub
Public Function [COGSAccountRef]() As Object Implements IItemInventoryRet.COGSAccountRef, IItemInventoryAdd.COGSAccountRef, IItemInventoryAssemblyAdd.COGSAccountRef, IItemInventoryAssemblyMod.COGSAccountRef
Return Kid("COGSAccountRef")
End Function
Public Function [ColDataList]() As Object
Return Kid("ColDataList")
End Function
Public Function [ColDescList]() As Object Implements IReportRet.ColDescList
Return Kid("ColDescList")
End Function
Public Function [colID]() As Object Implements IColData.colID, IColDesc.colID
Return Kid("colID")
End Function
Public Function [ColTitleList]() As Object Implements IColDesc.ColTitleList
Return Kid("ColTitleList")
End Function
Public Function [ColType]() As Object Implements IColDesc.ColType
Return Kid("ColType")
End Function
Public Function [CompanyAddressForCustomer]() As Object Implements ICompanyRet.CompanyAddressForCustomer
Return Kid("CompanyAddressForCustomer")
End Function
Public Function [CompanyEmailForCustomer]() As Object Implements ICompanyRet.CompanyEmailForCustomer
Return Kid("CompanyEmailForCustomer")
End Function
Public Function [CompanyName]() As Object Implements ICustomerRet.CompanyName, IVendorRet.CompanyName, ICompanyRet.CompanyName, IOtherNameAdd.CompanyName
Return Kid("CompanyName")
End Function
Public Function [CompanyType]() As Object Implements ICompanyRet.CompanyType
Return Kid("CompanyType")
End Function
Public Function [CompanyWebSite]() As Object Implements ICompanyRet.CompanyWebSite
Return Kid("CompanyWebSite")
End Function
Public Function [Contact]() As Object Implements IOtherNameAdd.Contact
Return Kid("Contact")
End Function
Public Function [ConversionRatio]() As Object Implements IRelatedUnit.ConversionRatio
Return Kid("ConversionRatio")
End Function
Public Function [Cost]() As Object Implements IItemLineAdd.Cost
Return Kid("Cost")
End Function
Public Function [Count]() As Integer Implements IResponseList.Count, IInvoiceRetList.Count, ITemplateRetList.Count, IAccountRetList.Count, ICustomerRetList.Count, IItemInventoryAssemblyRetList.Count, IJournalEntryRetList.Count, IORInvoiceLineRetList.Count, IORPurchaseOrderLineRetList.Count, IPaymentMethodRetList.Count, ITransactionRetList.Count, IBillPaymentCheckRetList.Count, IBillRetList.Count, IChargeRetList.Count, ICheckRetList.Count, IClassRetList.Count, ICreditMemoRetList.Count, ICustomerMsgRetList.Count, ICustomerTypeRetList.Count, IDataExtDefRetList.Count, IDefaultUnitList.Count, IENAssignToObjectList.Count, IEmployeeRetList.Count, IInventoryAdjustmentRetList.Count, IItemDiscountRetList.Count, IItemOtherChargeRetList.Count, IItemSalesTaxGroupRetList.Count, IItemSalesTaxRetList.Count, IItemSubtotalRetList.Count, IOREntityRetList.Count, IORItemLineRetList.Count, IORItemRetList.Count, IORTermsRetList.Count, IPriceLevelRetList.Count, IPurchaseOrderRetList.Count, IReceivePaymentRetList.Count, IReceivePaymentToDepositRetList.Count, IRelatedUnitList.Count, ISalesOrderRetList.Count, ISalesReceiptRetList.Count, ISalesRepRetList.Count, ISalesTaxCodeRetList.Count, IShipMethodRetList.Count, IUnitOfMeasureSetRetList.Count, IVendorCreditRetList.Count, IVendorRetList.Count, IVendorTypeRetList.Count
Return QItems.Count
End Function
Public Function [Country]() As Object Implements IHostRet.Country
Return Kid("Country")
End Function
Public Function [CreditAmount]() As Object Implements IVendorCreditRet.CreditAmount
Return Kid("CreditAmount")
End Function
Public Function [CreditCardAccountRef]() As Object Implements IBillPaymentCreditCardAdd.CreditCardAccountRef
Return Kid("CreditCardAccountRef")
End Function
Public Function [CreditCardAddress]() As Object
Return Kid("CreditCardAddress")
End Function
Public Function [CreditCardInfo]() As Object
Return Kid("CreditCardInfo")
End Function
Public Function [CreditCardNumber]() As Object
Return Kid("CreditCardNumber")
End Function
Public Function [CreditCardPostalCode]() As Object
Return Kid("CreditCardPostalCode")
End Function
Public Function [CreditLimit]() As Object
Return Kid("CreditLimit")
End Function
Public Function [CreditMemoLineAdd]() As Object Implements IORCreditMemoLineAdd.CreditMemoLineAdd
Return Kid("CreditMemoLineAdd")
End Function
Public Function [CreditMemoLineRet]() As Object
Return Kid("CreditMemoLineRet")
End Function
Public Function [CreditRemaining]() As Object Implements ICreditMemoRet.CreditRemaining
Return Kid("CreditRemaining")
End Function
Public Function [CreditTxnID]() As Object Implements ISetCredit.CreditTxnID
Return Kid("CreditTxnID")
End Function
Public Function [CurrencyRef]() As Object Implements IVendorRet.CurrencyRef
Return Kid("CurrencyRef")
End Function
Public Function [CurrentAppAccessRights]() As Object Implements IPreferencesRet.CurrentAppAccessRights
Return Kid("CurrentAppAccessRights")
End Function
Public Function [CustomerListFilter]() As Object
Return Kid("CustomerListFilter")
End Function
Public Function [CustomerMsgRef]() As Object Implements ICreditMemoAdd.CustomerMsgRef
Return Kid("CustomerMsgRef")
End Function
Public Function [CustomerRef]() As Object Implements IReceivePaymentRet.CustomerRef, IInvoiceRet.CustomerRef, ICreditMemoRet.CustomerRef, IItemLineAdd.CustomerRef, IEstimateRet.CustomerRef, IReceivePaymentMod.CustomerRef, ISalesOrderRet.CustomerRef, ISalesReceiptRet.CustomerRef, ITimeTrackingAdd.CustomerRef, IBillAdd.CustomerRef, IChargeAdd.CustomerRef, ICreditMemoAdd.CustomerRef, IEstimateAdd.CustomerRef, IExpenseLineAdd.CustomerRef, IInventoryAdjustmentRet.CustomerRef, IPurchaseOrderLineAdd.CustomerRef, IPurchaseOrderLineRet.CustomerRef, IReceivePaymentAdd.CustomerRef, IReceivePaymentToDepositRet.CustomerRef, ISalesOrderAdd.CustomerRef
Return Kid("CustomerRef")
End Function
Public Function [CustomerRet]() As Object Implements IOREntityRet.CustomerRet
Return Kid("CustomerRet")
End Function
Public Function [CustomerSalesTaxCodeRef]() As Object Implements ICreditMemoAdd.CustomerSalesTaxCodeRef
Return Kid("CustomerSalesTaxCodeRef")
End Function
Public Function [CustomerTypeRef]() As Object Implements ICustomerRet.CustomerTypeRef
Return Kid("CustomerTypeRef")
End Function
Public Function [CustomPrice]() As Object
Return Kid("CustomPrice")
End Function
Public Function [CustomPricePercent]() As Object
Return Kid("CustomPricePercent")
End Function
Public Function [DataExtName]() As Object Implements IDataExtAdd.DataExtName, IDataExtRet.DataExtName, IDataExtMod.DataExtName, IDataExt.DataExtName, IDataExtDefRet.DataExtName, IDataExtDel.DataExtName
Return Kid("DataExtName")
End Function
Public Function [DataExtRetList]() As Object Implements ICustomerRet.DataExtRetList, ICompanyRet.DataExtRetList, IInventoryAdjustmentRet.DataExtRetList, IInvoiceLineRet.DataExtRetList, ISalesOrderLineRet.DataExtRetList
Return Kid("DataExtRetList")
End Function
Public Function [DataExtType]() As Object Implements IDataExtRet.DataExtType, IDataExtDefRet.DataExtType
Return Kid("DataExtType")
End Function
Public Function [DataExtValue]() As Object Implements IDataExtAdd.DataExtValue, IDataExtRet.DataExtValue, IDataExtMod.DataExtValue, IDataExt.DataExtValue
Return Kid("DataExtValue")
End Function
Public Function [DataRow]() As Object Implements IORReportData.DataRow
Return Kid("DataRow")
End Function
Public Function [dataType]() As Object Implements IColData.dataType, IColDesc.dataType
Return Kid("dataType")
End Function
Public Function [DateDrivenTermsRet]() As Object Implements IORTermsRet.DateDrivenTermsRet
Return Kid("DateDrivenTermsRet")
End Function
Public Function [DefaultUnitList]() As Object Implements IUnitOfMeasureSetRet.DefaultUnitList
Return Kid("DefaultUnitList")
End Function
Public Function [DeliveryMethod]() As Object
Return Kid("DeliveryMethod")
End Function
Public Function [DepositInfo]() As Object
Return Kid("DepositInfo")
End Function
Public Function [DepositLineAddList]() As Object Implements IDepositAdd.DepositLineAddList
Return Kid("DepositLineAddList")
End Function
Public Function [DepositToAccountRef]() As Object Implements IDepositAdd.DepositToAccountRef, IItemPaymentAdd.DepositToAccountRef, IItemPaymentMod.DepositToAccountRef, IReceivePaymentAdd.DepositToAccountRef, ISalesReceiptAdd.DepositToAccountRef
Return Kid("DepositToAccountRef")
End Function
Public Function [DepositTotal]() As Object Implements IDepositRet.DepositTotal
Return Kid("DepositTotal")
End Function
Public Function [Desc]() As Object Implements IItemLineAdd.Desc, ISalesOrderLineAdd.Desc, IAccountAdd.Desc, IChargeAdd.Desc, ICreditMemoLineAdd.Desc, IItemGroupLineAdd.Desc, IPurchaseOrderLineAdd.Desc
Return Kid("Desc")
End Function
Public Function Detail() As Object Implements IResponse.Detail
Return QDetail
End Function
Public Function [DiscountLineAdd]() As Object
Return Kid("DiscountLineAdd")
End Function
Public Function [DiscountPct]() As Object Implements IStandardTermsAdd.DiscountPct
Return Kid("DiscountPct")
End Function
Public Function [DiscountRate]() As Object
Return Kid("DiscountRate")
End Function
Public Function [DiscountRatePercent]() As Object
Return Kid("DiscountRatePercent")
End Function
Public Function [DisplayReport]() As Object Implements IAgingReportQuery.DisplayReport
Return Kid("DisplayReport")
End Function
Public Function [DueDate]() As Object Implements ICreditMemoRet.DueDate, IBillAdd.DueDate, IChargeAdd.DueDate, ICreditMemoAdd.DueDate, IInvoiceMod.DueDate, IItemReceiptAdd.DueDate
Return Kid("DueDate")
End Function
Public Function [Duration]() As Object Implements ITimeTrackingAdd.Duration
Return Kid("Duration")
End Function
Public Function [EditSequence]() As Object Implements ICustomerRet.EditSequence, IReceivePaymentRet.EditSequence, IInvoiceRet.EditSequence, IAccountRet.EditSequence, IClassRet.EditSequence, ICreditMemoRet.EditSequence, IVendorRet.EditSequence, IPriceLevelRet.EditSequence, IVendorMod.EditSequence, ICustomerMod.EditSequence, IEmployeeRet.EditSequence, IEstimateRet.EditSequence, IItemInventoryAssemblyRet.EditSequence, IItemSalesTaxMod.EditSequence, IPaymentMethodRet.EditSequence, IReceivePaymentMod.EditSequence, ISalesOrderRet.EditSequence, ISalesReceiptRet.EditSequence, IShipMethodRet.EditSequence, IAccountMod.EditSequence, IBillPaymentCheckRet.EditSequence, IBillRet.EditSequence, IChargeRet.EditSequence, ICheckRet.EditSequence, IClassMod.EditSequence, IEmployeeMod.EditSequence, IInventoryAdjustmentRet.EditSequence, IInvoiceMod.EditSequence, IItemDiscountMod.EditSequence, IItemGroupMod.EditSequence, IItemInventoryAssemblyMod.EditSequence, IItemInventoryMod.EditSequence, IItemNonInventoryMod.EditSequence, IItemOtherChargeMod.EditSequence, IItemPaymentMod.EditSequence, IItemServiceMod.EditSequence, IJournalEntryRet.EditSequence, IOtherNameRet.EditSequence, IPriceLevelMod.EditSequence, IPurchaseOrderMod.EditSequence, ISalesRepRet.EditSequence, IVendorCreditRet.EditSequence
Return Kid("EditSequence")
End Function
Public Function [EIN]() As Object Implements ICompanyRet.EIN
Return Kid("EIN")
End Function
Public Function [Email]() As Object Implements ICustomerRet.Email, IEmployeeAdd.Email, ICompanyRet.Email, IOtherNameAdd.Email, IVendorAdd.Email
Return Kid("Email")
End Function
Public Function [EmployeeAddress]() As Object Implements IEmployeeAdd.EmployeeAddress
Return Kid("EmployeeAddress")
End Function
Public Function [EmployeeRet]() As Object Implements IOREntityRet.EmployeeRet
Return Kid("EmployeeRet")
End Function
Public Function [EmployeeType]() As Object
Return Kid("EmployeeType")
End Function
Public Function [EntityFilter]() As Object Implements IBillFilter.EntityFilter, IChargeFilter.EntityFilter, IInvoiceFilter.EntityFilter, ITxnFilter.EntityFilter
Return Kid("EntityFilter")
End Function
Public Function [EntityRef]() As Object Implements ITimeTrackingAdd.EntityRef, IDepositInfo.EntityRef, IJournalCreditLine.EntityRef, IJournalDebitLine.EntityRef, ITimeTrackingRet.EntityRef, ITransactionRet.EntityRef
Return Kid("EntityRef")
End Function
Public Function [EstimateLineAdd]() As Object Implements IOREstimateLineAdd.EstimateLineAdd
Return Kid("EstimateLineAdd")
End Function
Public Function [EstimateLineGroupAdd]() As Object Implements IOREstimateLineAdd.EstimateLineGroupAdd
Return Kid("EstimateLineGroupAdd")
End Function
Public Function [EstimateLineRet]() As Object Implements IOREstimateLineRet.EstimateLineRet
Return Kid("EstimateLineRet")
End Function
Public Function [ExpenseAccountRef]() As Object
Return Kid("ExpenseAccountRef")
End Function
Public Function [ExpenseLineAddList]() As Object Implements ICreditCardChargeAdd.ExpenseLineAddList, ICreditCardCreditAdd.ExpenseLineAddList, IItemReceiptAdd.ExpenseLineAddList
Return Kid("ExpenseLineAddList")
End Function
Public Function [ExpirationMonth]() As Object
Return Kid("ExpirationMonth")
End Function
Public Function [ExpirationYear]() As Object
Return Kid("ExpirationYear")
End Function
Public Function [Fax]() As Object Implements IEmployeeAdd.Fax, ICompanyRet.Fax, IOtherNameAdd.Fax, IVendorAdd.Fax
Return Kid("Fax")
End Function
Public Function [FirstMonthFiscalYear]() As Object Implements ICompanyRet.FirstMonthFiscalYear
Return Kid("FirstMonthFiscalYear")
End Function
Public Function [FirstMonthIncomeTaxYear]() As Object Implements ICompanyRet.FirstMonthIncomeTaxYear
Return Kid("FirstMonthIncomeTaxYear")
End Function
Public Function [FirstName]() As Object Implements IEmployeeAdd.FirstName, IOtherNameAdd.FirstName, IVendorAdd.FirstName
Return Kid("FirstName")
End Function
Public Function [FOB]() As Object Implements IBillAdd.FOB, ICreditMemoAdd.FOB, IPurchaseOrderAdd.FOB, ISalesOrderAdd.FOB
Return Kid("FOB")
End Function
Public Function [FromInventorySiteRef]() As Object Implements ITransferInventoryAdd.FromInventorySiteRef
Return Kid("FromInventorySiteRef")
End Function
Public Function [FromModifiedDate]() As Object Implements IVendorListFilter.FromModifiedDate
Return Kid("FromModifiedDate")
End Function
Public Function [FromName]() As Object
Return Kid("FromName")
End Function
Public Function [FromRefNumber]() As Object
Return Kid("FromRefNumber")
End Function
Public Function [FromReportDate]() As Object
Return Kid("FromReportDate")
End Function
Public Function [FromTxnDate]() As Object
Return Kid("FromTxnDate")
End Function
Public Function [FullName]() As Object Implements ICustomerRet.FullName, IAccountRet.FullName, IClassRet.FullName, IItemInventoryRet.FullName, IItemNonInventoryRet.FullName, IItemOtherChargeRet.FullName, IItemServiceRet.FullName, IItemDiscountRet.FullName, IItemInventoryAssemblyRet.FullName, ICustomerTypeRet.FullName, IVendorTypeRet.FullName
Return Kid("FullName")
End Function
Public Function [FullNameList]() As Object Implements IOREntityFilter.FullNameList
Return Kid("FullNameList")
End Function
Public Function [FullNameWithChildren]() As Object Implements IOREntityFilter.FullNameWithChildren
Return Kid("FullNameWithChildren")
End Function
Public Function GetAsString() As String
Return If(QTxt, AsText(QVal))
End Function
Public Function GetAt(i As Integer) As Object Implements IResponseList.GetAt, IInvoiceRetList.GetAt, ITemplateRetList.GetAt, IAccountRetList.GetAt, ICustomerRetList.GetAt, IItemInventoryAssemblyRet.GetAt, IItemInventoryAssemblyRetList.GetAt, IJournalEntryRetList.GetAt, IORInvoiceLineRetList.GetAt, IORPurchaseOrderLineRetList.GetAt, IPaymentMethodRetList.GetAt, ITransactionRetList.GetAt, IBillPaymentCheckRetList.GetAt, IBillRetList.GetAt, IChargeRetList.GetAt, ICheckRetList.GetAt, IClassRetList.GetAt, ICreditMemoRetList.GetAt, ICustomerMsgRetList.GetAt, ICustomerTypeRetList.GetAt, IDataExtDefRetList.GetAt, IDefaultUnitList.GetAt, IEmployeeRetList.GetAt, IInventoryAdjustmentRetList.GetAt, IItemDiscountRetList.GetAt, IItemOtherChargeRetList.GetAt, IItemSalesTaxGroupRetList.GetAt, IItemSalesTaxRetList.GetAt, IItemSubtotalRetList.GetAt, IOREntityRetList.GetAt, IORItemLineRetList.GetAt, IORItemRetList.GetAt, IORTermsRetList.GetAt, IPriceLevelRetList.GetAt, IPurchaseOrderRetList.GetAt, IReceivePaymentRetList.GetAt, IReceivePaymentToDepositRetList.GetAt, IRelatedUnitList.GetAt, ISalesOrderRetList.GetAt, ISalesReceiptRetList.GetAt, ISalesRepRetList.GetAt, ISalesTaxCodeRetList.GetAt, IShipMethodRetList.GetAt, IUnitOfMeasureSetRetList.GetAt, IVendorCreditRetList.GetAt, IVendorRetList.GetAt, IVendorTypeRetList.GetAt
Return QItems(i)
End Function
Public Function GetAtAsString(i As Integer) As String Implements IENAssignToObjectList.GetAtAsString
Return AsText(QItems(i))
End Function
''' <summary>
''' Always gives 0 in this stub, whereas QBFC reports the maximum string length allowed for the
''' field.
''' </summary>
Public Function GetMaxLength() As Integer
Return 0
End Function
''' <summary>
''' The edition argument is ignored and the result is always 0, unlike QBFC, which reports the
''' field's maximum string length for the given QuickBooks edition.
''' </summary>
Public Function GetMaxLengthByEdition(Optional edition As Object = Nothing) As Integer
Return 0
End Function
Public Function GetValue() As Object
Return QVal
End Function
Public Function [HiredDate]() As Object
Return Kid("HiredDate")
End Function
Public Function [IncludeColumnList]() As Object Implements IAgingReportQuery.IncludeColumnList
Return Kid("IncludeColumnList")
End Function
Public Function [IncludeLineItems]() As Object Implements IReceivePaymentQuery.IncludeLineItems, IBillPaymentCheckQuery.IncludeLineItems, IBillQuery.IncludeLineItems, IChargeQuery.IncludeLineItems, ICheckQuery.IncludeLineItems, ICreditMemoQuery.IncludeLineItems, IInvoiceQuery.IncludeLineItems, IJournalEntryQuery.IncludeLineItems, IPurchaseOrderQuery.IncludeLineItems, ISalesOrderQuery.IncludeLineItems, IVendorCreditQuery.IncludeLineItems, ISalesReceiptQuery.IncludeLineItems
Return Kid("IncludeLineItems")
End Function
Public Function [IncludeLinkedTxns]() As Object Implements IBillQuery.IncludeLinkedTxns, ICreditMemoQuery.IncludeLinkedTxns, IPurchaseOrderQuery.IncludeLinkedTxns
Return Kid("IncludeLinkedTxns")
End Function
Public Function [IncludeRetElementList]() As Object Implements IAccountQuery.IncludeRetElementList
Return Kid("IncludeRetElementList")
End Function
Public Function [IncomeAccountRef]() As Object Implements IItemInventoryRet.IncomeAccountRef, IItemInventoryAdd.IncomeAccountRef, IItemInventoryAssemblyAdd.IncomeAccountRef, IItemInventoryAssemblyMod.IncomeAccountRef
Return Kid("IncomeAccountRef")
End Function
Public Function [Initial]() As Object Implements ISalesRepAdd.Initial, ISalesRepRet.Initial
Return Kid("Initial")
End Function
Public Function [InventoryAdjustmentLineAddList]() As Object Implements IInventoryAdjustmentAdd.InventoryAdjustmentLineAddList
Return Kid("InventoryAdjustmentLineAddList")
End Function
Public Function [InventoryAdjustmentLineRetList]() As Object Implements IInventoryAdjustmentRet.InventoryAdjustmentLineRetList
Return Kid("InventoryAdjustmentLineRetList")
End Function
Public Function [InventorySiteRef]() As Object
Return Kid("InventorySiteRef")
End Function
Public Function [InvoiceFilter]() As Object
Return Kid("InvoiceFilter")
End Function
Public Function [InvoiceLineAdd]() As Object Implements IORInvoiceLineAdd.InvoiceLineAdd
Return Kid("InvoiceLineAdd")
End Function
Public Function [InvoiceLineGroupAdd]() As Object Implements IORInvoiceLineAdd.InvoiceLineGroupAdd
Return Kid("InvoiceLineGroupAdd")
End Function
Public Function [InvoiceLineMod]() As Object Implements IORInvoiceLineMod.InvoiceLineMod
Return Kid("InvoiceLineMod")
End Function
Public Function [InvoiceLineRet]() As Object Implements IORInvoiceLineRet.InvoiceLineRet
Return Kid("InvoiceLineRet")
End Function
Public Function [IsActive]() As Object Implements IClassRet.IsActive, IItemNonInventoryRet.IsActive, IItemOtherChargeRet.IsActive, IItemServiceRet.IsActive, IVendorMod.IsActive, ICustomerMod.IsActive, IItemSalesTaxMod.IsActive, IAccountAdd.IsActive, IClassAdd.IsActive, IClassMod.IsActive, IEstimateAdd.IsActive, IItemDiscountAdd.IsActive, IItemDiscountMod.IsActive, IItemNonInventoryAdd.IsActive, IItemPaymentAdd.IsActive, IItemPaymentMod.IsActive, IItemSalesTaxAdd.IsActive, IItemSubtotalAdd.IsActive, ISalesTaxCodeRet.IsActive, ITemplateRet.IsActive, IUnitOfMeasureSetRet.IsActive
Return Kid("IsActive")
End Function
Public Function [IsAutoApply]() As Object
Return Kid("IsAutoApply")
End Function
Public Function [IsAutomaticLogin]() As Object Implements IHostRet.IsAutomaticLogin
Return Kid("IsAutomaticLogin")
End Function
Public Function [IsAutomaticLoginAllowed]() As Object
Return Kid("IsAutomaticLoginAllowed")
End Function
Public Function [IsBillable]() As Object Implements ITimeTrackingAdd.IsBillable
Return Kid("IsBillable")
End Function
Public Function [IsFullyReceived]() As Object Implements IPurchaseOrderRet.IsFullyReceived
Return Kid("IsFullyReceived")
End Function
Public Function [IsManuallyClosed]() As Object Implements IPurchaseOrderRet.IsManuallyClosed, IPurchaseOrderLineRet.IsManuallyClosed, IPurchaseOrderMod.IsManuallyClosed, ISalesOrderAdd.IsManuallyClosed
Return Kid("IsManuallyClosed")
End Function
Public Function [IsPaid]() As Object Implements IBillRet.IsPaid, IVendorCreditRet.IsPaid
Return Kid("IsPaid")
End Function
Public Function [IsPending]() As Object Implements IInvoiceRet.IsPending, IChargeRet.IsPending, IInvoiceMod.IsPending
Return Kid("IsPending")
End Function
Public Function [IsPersonalDataAccessAllowed]() As Object
Return Kid("IsPersonalDataAccessAllowed")
End Function
Public Function [IsPrintItemsInGroup]() As Object Implements IItemGroupAdd.IsPrintItemsInGroup
Return Kid("IsPrintItemsInGroup")
End Function
Public Function [IsSampleCompany]() As Object Implements ICompanyRet.IsSampleCompany
Return Kid("IsSampleCompany")
End Function
Public Function IsSet() As Boolean
Return QHas
End Function
Public Function [IsTaxable]() As Object Implements ISalesTaxCodeRet.IsTaxable
Return Kid("IsTaxable")
End Function
Public Function [IsToBeEmailed]() As Object Implements IInvoiceAdd.IsToBeEmailed, ICreditMemoAdd.IsToBeEmailed, IPurchaseOrderAdd.IsToBeEmailed, ISalesOrderAdd.IsToBeEmailed, ISalesReceiptAdd.IsToBeEmailed
Return Kid("IsToBeEmailed")
End Function
Public Function [IsToBePrinted]() As Object Implements IInvoiceAdd.IsToBePrinted, IBillAdd.IsToBePrinted, ICheckAdd.IsToBePrinted, ICreditMemoAdd.IsToBePrinted, IPurchaseOrderAdd.IsToBePrinted, ISalesOrderAdd.IsToBePrinted, ISalesReceiptAdd.IsToBePrinted
Return Kid("IsToBePrinted")
End Function
Public Function [IsUsingAccountNumbers]() As Object
Return Kid("IsUsingAccountNumbers")
End Function
Public Function [IsVendorEligibleFor1099]() As Object Implements IVendorAdd.IsVendorEligibleFor1099
Return Kid("IsVendorEligibleFor1099")
End Function
Public Function [ItemDesc]() As Object Implements IItemDiscountRet.ItemDesc, IItemGroupRet.ItemDesc, IItemPaymentRet.ItemDesc, IItemSalesTaxGroupRet.ItemDesc, IItemSalesTaxMod.ItemDesc, IItemSalesTaxRet.ItemDesc, IItemSubtotalRet.ItemDesc, IItemDiscountAdd.ItemDesc, IItemDiscountMod.ItemDesc, IItemGroupAdd.ItemDesc, IItemGroupMod.ItemDesc, IItemPaymentAdd.ItemDesc, IItemSalesTaxAdd.ItemDesc, IItemSubtotalAdd.ItemDesc
Return Kid("ItemDesc")
End Function
Public Function [ItemDiscountRet]() As Object Implements IORItemRet.ItemDiscountRet
Return Kid("ItemDiscountRet")
End Function
Public Function [ItemFilter]() As Object
Return Kid("ItemFilter")
End Function
Public Function [ItemFixedAssetRet]() As Object Implements IORItemRet.ItemFixedAssetRet
Return Kid("ItemFixedAssetRet")
End Function
Public Function [ItemGroupLineAdd]() As Object Implements IORItemLineAdd.ItemGroupLineAdd
Return Kid("ItemGroupLineAdd")
End Function
Public Function [ItemGroupLineList]() As Object Implements IItemGroupAdd.ItemGroupLineList
Return Kid("ItemGroupLineList")
End Function
Public Function [ItemGroupRef]() As Object
Return Kid("ItemGroupRef")
End Function
Public Function [ItemGroupRet]() As Object Implements IORItemRet.ItemGroupRet
Return Kid("ItemGroupRet")
End Function
Public Function [ItemInventoryAssemblyLineList]() As Object Implements IItemInventoryAssemblyAdd.ItemInventoryAssemblyLineList
Return Kid("ItemInventoryAssemblyLineList")
End Function
Public Function [ItemInventoryAssemblyRet]() As Object Implements IORItemRet.ItemInventoryAssemblyRet
Return Kid("ItemInventoryAssemblyRet")
End Function
Public Function [ItemInventoryRef]() As Object Implements IItemInventoryAssemblyLine.ItemInventoryRef
Return Kid("ItemInventoryRef")
End Function
Public Function [ItemInventoryRet]() As Object Implements IORItemRet.ItemInventoryRet
Return Kid("ItemInventoryRet")
End Function
Public Function [ItemLineAdd]() As Object Implements IORItemLineAdd.ItemLineAdd
Return Kid("ItemLineAdd")
End Function
Public Function [ItemLineRet]() As Object Implements IORItemLineRet.ItemLineRet
Return Kid("ItemLineRet")
End Function
Public Function [ItemNonInventoryRet]() As Object Implements IORItemRet.ItemNonInventoryRet
Return Kid("ItemNonInventoryRet")
End Function
Public Function [ItemOtherChargeRet]() As Object Implements IORItemRet.ItemOtherChargeRet
Return Kid("ItemOtherChargeRet")
End Function
Public Function [ItemPaymentRet]() As Object Implements IORItemRet.ItemPaymentRet
Return Kid("ItemPaymentRet")
End Function
Public Function [ItemRef]() As Object Implements IItemLineAdd.ItemRef, IInventoryAdjustmentLineAdd.ItemRef, ISalesOrderLineAdd.ItemRef, IChargeAdd.ItemRef, IChargeRet.ItemRef, ICreditMemoLineAdd.ItemRef, ICreditMemoLineRet.ItemRef, IInventoryAdjustmentLineRet.ItemRef, IInvoiceLineRet.ItemRef, IItemGroupLine.ItemRef, IPriceLevelPerItem.ItemRef, IPriceLevelPerItemRet.ItemRef, IPurchaseOrderLineAdd.ItemRef, IPurchaseOrderLineRet.ItemRef, ISalesOrderLineRet.ItemRef, ITransferInventoryLineAdd.ItemRef
Return Kid("ItemRef")
End Function
Public Function [ItemSalesTaxGroupRet]() As Object Implements IORItemRet.ItemSalesTaxGroupRet
Return Kid("ItemSalesTaxGroupRet")
End Function
Public Function [ItemSalesTaxRef]() As Object Implements ICustomerRet.ItemSalesTaxRef, ICreditMemoAdd.ItemSalesTaxRef
Return Kid("ItemSalesTaxRef")
End Function
Public Function [ItemSalesTaxRet]() As Object Implements IORItemRet.ItemSalesTaxRet
Return Kid("ItemSalesTaxRet")
End Function
Public Function [ItemServiceRef]() As Object Implements ITimeTrackingAdd.ItemServiceRef
Return Kid("ItemServiceRef")
End Function
Public Function [ItemServiceRet]() As Object Implements IORItemRet.ItemServiceRet
Return Kid("ItemServiceRet")
End Function
Public Function [ItemSubtotalRet]() As Object Implements IORItemRet.ItemSubtotalRet
Return Kid("ItemSubtotalRet")
End Function
Public Function [Iterator]() As Object Implements IItemInventoryAssemblyQuery.Iterator, IReceivePaymentQuery.iterator, ICustomerQuery.iterator, IInvoiceQuery.iterator, IItemQuery.iterator, IItemSubtotalQuery.iterator, IBillQuery.iterator
Return Kid("Iterator")
End Function
Public Function iteratorID() As Object Implements IResponse.iteratorID, IItemInventoryAssemblyQuery.iteratorID, IReceivePaymentQuery.iteratorID, IBillQuery.iteratorID, ICustomerQuery.iteratorID, IInvoiceQuery.iteratorID, IItemQuery.iteratorID, IItemSubtotalQuery.iteratorID
Return If(QRsType Is Nothing, Kid("iteratorID"), CObj(QIterID))
End Function
Public Function iteratorRemainingCount() As Integer Implements IResponse.iteratorRemainingCount
Return QIterLeft
End Function
Public Function [JobTitle]() As Object
Return Kid("JobTitle")
End Function
Public Function [JournalCreditLine]() As Object Implements IORJournalLine.JournalCreditLine
Return Kid("JournalCreditLine")
End Function
Public Function [JournalDebitLine]() As Object Implements IORJournalLine.JournalDebitLine
Return Kid("JournalDebitLine")
End Function
Public Function [LastName]() As Object Implements IEmployeeAdd.LastName, IOtherNameAdd.LastName, IVendorAdd.LastName
Return Kid("LastName")
End Function
Public Function [LegalAddress]() As Object Implements ICompanyRet.LegalAddress
Return Kid("LegalAddress")
End Function
Public Function [LegalCompanyName]() As Object Implements ICompanyRet.LegalCompanyName
Return Kid("LegalCompanyName")
End Function
Public Function [LinkedTxnList]() As Object Implements IInvoiceRet.LinkedTxnList, ICreditMemoRet.LinkedTxnList, ISalesOrderRet.LinkedTxnList, IChargeRet.LinkedTxnList
Return Kid("LinkedTxnList")
End Function
Public Function [ListDataExt]() As Object
Return Kid("ListDataExt")
End Function
Public Function [ListDataExtType]() As Object
Return Kid("ListDataExtType")
End Function
Public Function [ListDelType]() As Object Implements IListDel.ListDelType
Return Kid("ListDelType")
End Function
Public Function [ListDisplayModType]() As Object Implements IListDisplayMod.ListDisplayModType
Return Kid("ListDisplayModType")
End Function
Public Function [ListFilter]() As Object
Return Kid("ListFilter")
End Function
Public Function [ListID]() As Object Implements ICustomerRet.ListID, IAccountRet.ListID, IClassRet.ListID, IVendorRet.ListID, IItemInventoryRet.ListID, IItemNonInventoryRet.ListID, IItemServiceRet.ListID, IPriceLevelRet.ListID, IVendorMod.ListID, ICustomerMod.ListID, IEmployeeRet.ListID, IItemInventoryAssemblyRet.ListID, IItemSalesTaxMod.ListID, IPaymentMethodRet.ListID, IShipMethodRet.ListID, IStandardTermsRet.ListID, IAccountMod.ListID, IClassMod.ListID, IEmployeeMod.ListID, IItemDiscountMod.ListID, IItemGroupMod.ListID, IItemInventoryAssemblyMod.ListID, IItemInventoryMod.ListID, IItemNonInventoryMod.ListID, IItemOtherChargeMod.ListID, IItemPaymentMod.ListID, IItemServiceMod.ListID, IListDel.ListID, IListDisplayMod.ListID, IOtherNameRet.ListID, IPriceLevelMod.ListID, ISalesRepRet.ListID, IUnitOfMeasureSetRet.ListID
Return Kid("ListID")
End Function
Public Function [ListIDList]() As Object Implements IOREntityFilter.ListIDList
Return Kid("ListIDList")
End Function
Public Function [ListIDWithChildren]() As Object Implements IOREntityFilter.ListIDWithChildren
Return Kid("ListIDWithChildren")
End Function
Public Function [ListObjRef]() As Object
Return Kid("ListObjRef")
End Function
Public Function [ListWithClassFilter]() As Object
Return Kid("ListWithClassFilter")
End Function
Public Function [MajorVersion]() As Object Implements IHostRet.MajorVersion
Return Kid("MajorVersion")
End Function
Public Function [ManufacturerPartNumber]() As Object Implements IItemInventoryAdd.ManufacturerPartNumber, IItemInventoryAssemblyAdd.ManufacturerPartNumber, IItemInventoryAssemblyMod.ManufacturerPartNumber
Return Kid("ManufacturerPartNumber")
End Function
Public Function [MarkupRate]() As Object
Return Kid("MarkupRate")
End Function
Public Function [MarkupRatePercent]() As Object
Return Kid("MarkupRatePercent")
End Function
Public Function [MatchCriterion]() As Object
Return Kid("MatchCriterion")
End Function
Public Function [MaxReturned]() As Object Implements IBillFilter.MaxReturned, IInvoiceFilter.MaxReturned, ITxnFilter.MaxReturned
Return Kid("MaxReturned")
End Function
Public Function [Memo]() As Object Implements ICreditMemoRet.Memo, IBillPaymentCheckAdd.Memo, IBillAdd.Memo, IBillPaymentCreditCardAdd.Memo, ICheckAdd.Memo, ICreditCardChargeAdd.Memo, ICreditCardCreditAdd.Memo, ICreditMemoAdd.Memo, IDepositAdd.Memo, IDepositInfo.Memo, IExpenseLineAdd.Memo, IInventoryAdjustmentRet.Memo, IItemReceiptAdd.Memo, IJournalCreditLine.Memo, IJournalDebitLine.Memo, IJournalEntryAdd.Memo, IPurchaseOrderAdd.Memo, IReceivePaymentAdd.Memo, ISalesOrderAdd.Memo, ISalesReceiptAdd.Memo, ITransferAdd.Memo, IVendorCreditAdd.Memo
Return Kid("Memo")
End Function
Public Function [metaData]() As Object Implements IReceivePaymentToDepositQuery.metaData
Return Kid("metaData")
End Function
Public Function [MiddleName]() As Object Implements IEmployeeAdd.MiddleName, IOtherNameAdd.MiddleName, IVendorAdd.MiddleName
Return Kid("MiddleName")
End Function
Public Function [MinorVersion]() As Object Implements IHostRet.MinorVersion
Return Kid("MinorVersion")
End Function
Public Function [Mobile]() As Object
Return Kid("Mobile")
End Function
Public Function [ModifiedDateRange]() As Object
Return Kid("ModifiedDateRange")
End Function
Public Function [ModifiedDateRangeFilter]() As Object
Return Kid("ModifiedDateRangeFilter")
End Function
Public Function [Name]() As Object Implements ICustomerRet.Name, IAccountRet.Name, IClassRet.Name, IVendorRet.Name, IEmployeeAdd.Name, IItemInventoryRet.Name, IItemNonInventoryRet.Name, IItemOtherChargeRet.Name, IItemServiceRet.Name, IPriceLevelRet.Name, IVendorMod.Name, ICustomerAdd.Name, ICustomerMod.Name, IEmployeeRet.Name, IItemDiscountRet.Name, IItemGroupRet.Name, IItemInventoryAssemblyRet.Name, IItemSalesTaxGroupRet.Name, IItemSalesTaxMod.Name, IItemSalesTaxRet.Name, IItemSubtotalRet.Name, IPaymentMethodRet.Name, IShipMethodRet.Name, IStandardTermsAdd.Name, IStandardTermsRet.Name, IAccountAdd.Name, IClassAdd.Name, IClassMod.Name, ICustomerMsgAdd.Name, ICustomerMsgRet.Name, ICustomerTypeAdd.Name, ICustomerTypeRet.Name, IDateDrivenTermsRet.Name, IEmployeeMod.Name, IItemDiscountAdd.Name, IItemDiscountMod.Name, IItemGroupAdd.Name, IItemInventoryAdd.Name, IItemInventoryAssemblyAdd.Name, IItemInventoryAssemblyMod.Name, IItemNonInventoryAdd.Name, IItemOtherChargeAdd.Name, IItemPaymentAdd.Name, IItemPaymentMod.Name, IItemSalesTaxAdd.Name, IItemServiceAdd.Name, IItemSubtotalAdd.Name, IOtherNameAdd.Name, IPaymentMethodAdd.Name, IPriceLevelAdd.Name, IRelatedUnit.Name, ISalesTaxCodeRet.Name, IShipMethodAdd.Name, ITemplateRet.Name, IUnitOfMeasureSetRet.Name, IVendorAdd.Name, IVendorTypeAdd.Name, IVendorTypeRet.Name
Return Kid("Name")
End Function
Public Function [NameFilter]() As Object
Return Kid("NameFilter")
End Function
Public Function [NameOnCard]() As Object
Return Kid("NameOnCard")
End Function
Public Function [NameOnCheck]() As Object
Return Kid("NameOnCheck")
End Function
Public Function [NameRangeFilter]() As Object
Return Kid("NameRangeFilter")
End Function
Public Function [NewQuantity]() As Object
Return Kid("NewQuantity")
End Function
Public Function [NewValue]() As Object
Return Kid("NewValue")
End Function
Public Function [Note]() As Object
Return Kid("Note")
End Function
Public Function [Notes]() As Object Implements ITimeTrackingAdd.Notes, IOtherNameAdd.Notes
Return Kid("Notes")
End Function
Public Function [NumColTitleRows]() As Object Implements IReportRet.NumColTitleRows
Return Kid("NumColTitleRows")
End Function
Public Function [NumColumns]() As Object Implements IReportRet.NumColumns
Return Kid("NumColumns")
End Function
Public Function [NumRows]() As Object Implements IReportRet.NumRows
Return Kid("NumRows")
End Function
Public Function [OpenBalance]() As Object Implements IAccountAdd.OpenBalance
Return Kid("OpenBalance")
End Function
Public Function [ORAccountFilter]() As Object Implements IAccountFilter.ORAccountFilter
Return Kid("ORAccountFilter")
End Function
Public Function [ORAccountListQuery]() As Object Implements IAccountQuery.ORAccountListQuery
Return Kid("ORAccountListQuery")
End Function
Public Function [ORApplyPayment]() As Object Implements IReceivePaymentAdd.ORApplyPayment
Return Kid("ORApplyPayment")
End Function
Public Function [ORBillListQuery]() As Object Implements IBillQuery.ORBillListQuery
Return Kid("ORBillListQuery")
End Function
Public Function [ORBillQuery]() As Object Implements IBillQuery.ORBillQuery
Return Kid("ORBillQuery")
End Function
Public Function [ORChargeLineAddList]() As Object
Return Kid("ORChargeLineAddList")
End Function
Public Function [ORChargeQuery]() As Object Implements IChargeQuery.ORChargeQuery
Return Kid("ORChargeQuery")
End Function
Public Function [ORCheckPrint]() As Object Implements IBillPaymentCheckAdd.ORCheckPrint
Return Kid("ORCheckPrint")
End Function
Public Function [ORCreditMemoLineAddList]() As Object Implements ICreditMemoAdd.ORCreditMemoLineAddList
Return Kid("ORCreditMemoLineAddList")
End Function
Public Function [ORCreditMemoLineRetList]() As Object Implements ICreditMemoRet.ORCreditMemoLineRetList
Return Kid("ORCreditMemoLineRetList")
End Function
Public Function [ORCustomerListQuery]() As Object Implements ICustomerQuery.ORCustomerListQuery
Return Kid("ORCustomerListQuery")
End Function
Public Function [ORCustomPrice]() As Object
Return Kid("ORCustomPrice")
End Function
Public Function [ORDateRangeFilter]() As Object Implements IBillFilter.ORDateRangeFilter, IChargeFilter.ORDateRangeFilter, IInvoiceFilter.ORDateRangeFilter, ITxnFilter.ORDateRangeFilter
Return Kid("ORDateRangeFilter")
End Function
Public Function [ORDepositLineAdd]() As Object Implements IDepositLineAdd.ORDepositLineAdd
Return Kid("ORDepositLineAdd")
End Function
Public Function [ORDiscountLineAdd]() As Object
Return Kid("ORDiscountLineAdd")
End Function
Public Function [ORDiscountRate]() As Object Implements IItemDiscountAdd.ORDiscountRate, IItemDiscountMod.ORDiscountRate
Return Kid("ORDiscountRate")
End Function
Public Function [OREntityFilter]() As Object Implements IEntityFilter.OREntityFilter
Return Kid("OREntityFilter")
End Function
Public Function [OREstimateLineAddList]() As Object Implements IEstimateAdd.OREstimateLineAddList
Return Kid("OREstimateLineAddList")
End Function
Public Function [OREstimateLineRetList]() As Object Implements IEstimateRet.OREstimateLineRetList
Return Kid("OREstimateLineRetList")
End Function
Public Function [ORInventoryAdjustmentQuery]() As Object Implements IInventoryAdjustmentQuery.ORInventoryAdjustmentQuery
Return Kid("ORInventoryAdjustmentQuery")
End Function
Public Function [ORInvoiceLineAddList]() As Object Implements IInvoiceAdd.ORInvoiceLineAddList
Return Kid("ORInvoiceLineAddList")
End Function
Public Function [ORInvoiceLineModList]() As Object Implements IInvoiceMod.ORInvoiceLineModList
Return Kid("ORInvoiceLineModList")
End Function
Public Function [ORInvoiceLineRetList]() As Object Implements IInvoiceRet.ORInvoiceLineRetList
Return Kid("ORInvoiceLineRetList")
End Function
Public Function [ORInvoiceQuery]() As Object Implements IInvoiceQuery.ORInvoiceQuery
Return Kid("ORInvoiceQuery")
End Function
Public Function [ORItemFilter]() As Object
Return Kid("ORItemFilter")
End Function
Public Function [ORItemInventoryAssemblyLine]() As Object Implements IItemInventoryAssemblyMod.ORItemInventoryAssemblyLine
Return Kid("ORItemInventoryAssemblyLine")
End Function
Public Function [ORItemLineAddList]() As Object Implements ICreditCardChargeAdd.ORItemLineAddList, ICreditCardCreditAdd.ORItemLineAddList, IItemReceiptAdd.ORItemLineAddList
Return Kid("ORItemLineAddList")
End Function
Public Function [ORItemLineRetList]() As Object Implements IBillRet.ORItemLineRetList, IVendorCreditRet.ORItemLineRetList
Return Kid("ORItemLineRetList")
End Function
Public Function [ORJournalLineList]() As Object Implements IJournalEntryAdd.ORJournalLineList
Return Kid("ORJournalLineList")
End Function
Public Function [ORListQuery]() As Object Implements IItemInventoryAssemblyQuery.ORListQuery, IClassQuery.ORListQuery, ICustomerTypeQuery.ORListQuery, IEmployeeQuery.ORListQuery, IEntityQuery.ORListQuery, IItemQuery.ORListQuery, IItemSalesTaxGroupQuery.ORListQuery, IItemSubtotalQuery.ORListQuery, ISalesRepQuery.ORListQuery, ISalesTaxCodeQuery.ORListQuery, IShipMethodQuery.ORListQuery, ITermsQuery.ORListQuery, IUnitOfMeasureSetQuery.ORListQuery, IVendorTypeQuery.ORListQuery
Return Kid("ORListQuery")
End Function
Public Function [ORListQueryWithOwnerIDAndClass]() As Object Implements IItemInventoryAssemblyQuery.ORListQueryWithOwnerIDAndClass, IItemDiscountQuery.ORListQueryWithOwnerIDAndClass, IItemOtherChargeQuery.ORListQueryWithOwnerIDAndClass, IItemSalesTaxQuery.ORListQueryWithOwnerIDAndClass
Return Kid("ORListQueryWithOwnerIDAndClass")
End Function
Public Function [ORListTxn]() As Object Implements IDataExtMod.ORListTxn, IDataExtDel.ORListTxn
Return Kid("ORListTxn")
End Function
Public Function [ORListTxnWithMacro]() As Object Implements IDataExtAdd.ORListTxnWithMacro
Return Kid("ORListTxnWithMacro")
End Function
Public Function [ORMarkupRatePriceLevel]() As Object Implements IEstimateLineAdd.ORMarkupRatePriceLevel
Return Kid("ORMarkupRatePriceLevel")
End Function
Public Function [ORNameFilter]() As Object Implements IVendorListFilter.ORNameFilter
Return Kid("ORNameFilter")
End Function
Public Function [ORORCustomPrice]() As Object Implements IPriceLevelPerItemRet.ORORCustomPrice
Return Kid("ORORCustomPrice")
End Function
Public Function [ORPaymentMethodListQuery]() As Object Implements IPaymentMethodQuery.ORPaymentMethodListQuery
Return Kid("ORPaymentMethodListQuery")
End Function
Public Function [ORPrice]() As Object
Return Kid("ORPrice")
End Function
Public Function [ORPriceLevel]() As Object Implements IPriceLevelAdd.ORPriceLevel, IPriceLevelMod.ORPriceLevel
Return Kid("ORPriceLevel")
End Function
Public Function [ORPriceLevelPrice]() As Object Implements IPriceLevelPerItem.ORPriceLevelPrice
Return Kid("ORPriceLevelPrice")
End Function
Public Function [ORPriceLevelQuery]() As Object Implements IPriceLevelQuery.ORPriceLevelQuery
Return Kid("ORPriceLevelQuery")
End Function
Public Function [ORPriceLevelRet]() As Object Implements IPriceLevelRet.ORPriceLevelRet
Return Kid("ORPriceLevelRet")
End Function
Public Function [ORPurchaseOrderLineAddList]() As Object Implements IPurchaseOrderAdd.ORPurchaseOrderLineAddList
Return Kid("ORPurchaseOrderLineAddList")
End Function
Public Function [ORPurchaseOrderLineRetList]() As Object Implements IPurchaseOrderRet.ORPurchaseOrderLineRetList
Return Kid("ORPurchaseOrderLineRetList")
End Function
Public Function [ORQuantityAdjustment]() As Object
Return Kid("ORQuantityAdjustment")
End Function
Public Function [ORRate]() As Object Implements ICreditMemoLineRet.ORRate
Return Kid("ORRate")
End Function
Public Function [ORRatePriceLevel]() As Object Implements ISalesOrderLineAdd.ORRatePriceLevel, ICreditMemoLineAdd.ORRatePriceLevel
Return Kid("ORRatePriceLevel")
End Function
Public Function [ORRefNumberFilter]() As Object Implements ITxnFilter.ORRefNumberFilter
Return Kid("ORRefNumberFilter")
End Function
Public Function [ORReportDataList]() As Object
Return Kid("ORReportDataList")
End Function
Public Function [ORReportEntityFilter]() As Object
Return Kid("ORReportEntityFilter")
End Function
Public Function [ORReportPeriod]() As Object Implements IAgingReportQuery.ORReportPeriod
Return Kid("ORReportPeriod")
End Function
Public Function [ORSalesOrderLineAddList]() As Object Implements ISalesOrderAdd.ORSalesOrderLineAddList
Return Kid("ORSalesOrderLineAddList")
End Function
Public Function [ORSalesOrderLineRetList]() As Object Implements ISalesOrderRet.ORSalesOrderLineRetList
Return Kid("ORSalesOrderLineRetList")
End Function
Public Function [ORSalesPurchase]() As Object Implements IItemNonInventoryRet.ORSalesPurchase, IItemOtherChargeRet.ORSalesPurchase, IItemServiceRet.ORSalesPurchase, IItemNonInventoryAdd.ORSalesPurchase, IItemServiceAdd.ORSalesPurchase
Return Kid("ORSalesPurchase")
End Function
Public Function [ORSalesPurchaseMod]() As Object Implements IItemNonInventoryMod.ORSalesPurchaseMod, IItemServiceMod.ORSalesPurchaseMod
Return Kid("ORSalesPurchaseMod")
End Function
Public Function [ORSalesReceiptLineAddList]() As Object Implements ISalesReceiptAdd.ORSalesReceiptLineAddList
Return Kid("ORSalesReceiptLineAddList")
End Function
Public Function [ORSalesReceiptLineRetList]() As Object Implements ISalesReceiptRet.ORSalesReceiptLineRetList
Return Kid("ORSalesReceiptLineRetList")
End Function
Public Function [ORSalesTaxLineAdd]() As Object
Return Kid("ORSalesTaxLineAdd")
End Function
Public Function [ORTransactionEntityFilter]() As Object Implements ITransactionEntityFilter.ORTransactionEntityFilter
Return Kid("ORTransactionEntityFilter")
End Function
Public Function [ORTransactionModifiedDateRangeFilter]() As Object Implements ITransactionModifiedDateRangeFilter.ORTransactionModifiedDateRangeFilter
Return Kid("ORTransactionModifiedDateRangeFilter")
End Function
Public Function [ORTransactionQuery]() As Object Implements ITransactionQuery.ORTransactionQuery
Return Kid("ORTransactionQuery")
End Function
Public Function [ORTransactionRefNumberFilter]() As Object Implements ITransactionFilter.ORTransactionRefNumberFilter
Return Kid("ORTransactionRefNumberFilter")
End Function
Public Function [ORTxnDateRangeFilter]() As Object
Return Kid("ORTxnDateRangeFilter")
End Function
Public Function [ORTxnNoAccountQuery]() As Object Implements ISalesOrderQuery.ORTxnNoAccountQuery
Return Kid("ORTxnNoAccountQuery")
End Function
Public Function [ORTxnQuery]() As Object Implements IReceivePaymentQuery.ORTxnQuery, IBillPaymentCheckQuery.ORTxnQuery, ICheckQuery.ORTxnQuery, ICreditMemoQuery.ORTxnQuery, IJournalEntryQuery.ORTxnQuery, IPurchaseOrderQuery.ORTxnQuery, ISalesReceiptQuery.ORTxnQuery, IVendorCreditQuery.ORTxnQuery
Return Kid("ORTxnQuery")
End Function
Public Function ortype() As Object Implements IORItemRet.ortype, IOREntityRet.OrType, IORTermsRet.ortype
Return OrTypeOf()
End Function
Public Function [ORTypeAdjustment]() As Object Implements IInventoryAdjustmentLineAdd.ORTypeAdjustment
Return Kid("ORTypeAdjustment")
End Function
Public Function [ORVendorCreditQuery]() As Object Implements IVendorCreditQuery.ORVendorCreditQuery
Return Kid("ORVendorCreditQuery")
End Function
Public Function [ORVendorListQuery]() As Object Implements IVendorQuery.ORVendorListQuery
Return Kid("ORVendorListQuery")
End Function
Public Function [Other]() As Object
Return Kid("Other")
End Function
Public Function [Other1]() As Object Implements ICreditMemoLineAdd.Other1, IEstimateLineAdd.Other1, IInvoiceLineAdd.Other1, ISalesReceiptLineAdd.Other1
Return Kid("Other1")
End Function
Public Function [Other2]() As Object Implements ICreditMemoLineAdd.Other2, IEstimateLineAdd.Other2, IInvoiceLineAdd.Other2, ISalesReceiptLineAdd.Other2
Return Kid("Other2")
End Function
Public Function [OtherNameAddress]() As Object Implements IOtherNameAdd.OtherNameAddress
Return Kid("OtherNameAddress")
End Function
Public Function [OtherNameRet]() As Object Implements IOREntityRet.OtherNameRet
Return Kid("OtherNameRet")
End Function
Public Function [Override]() As Object Implements ISetCredit.Override
Return Kid("Override")
End Function
Public Function [OverrideItemAccountRef]() As Object Implements IItemLineAdd.OverrideItemAccountRef, IChargeAdd.OverrideItemAccountRef, ICreditMemoLineAdd.OverrideItemAccountRef
Return Kid("OverrideItemAccountRef")
End Function
Public Function [OwnerID]() As Object Implements IDataExtAdd.OwnerID, IDataExtRet.OwnerID, IDataExtMod.OwnerID, IDataExt.OwnerID, IDataExtDefRet.OwnerID, IDataExtDel.OwnerID
Return Kid("OwnerID")
End Function
Public Function [OwnerIDList]() As Object Implements IItemInventoryAssemblyQuery.OwnerIDList, IBillPaymentCheckQuery.OwnerIDList, IChargeQuery.OwnerIDList, ICheckQuery.OwnerIDList, ICustomerQuery.OwnerIDList, IEmployeeQuery.OwnerIDList, IInvoiceQuery.OwnerIDList, IItemDiscountQuery.OwnerIDList, IItemOtherChargeQuery.OwnerIDList, IItemQuery.OwnerIDList, IItemSubtotalQuery.OwnerIDList, IJournalEntryQuery.OwnerIDList, IPurchaseOrderQuery.OwnerIDList, ISalesOrderQuery.OwnerIDList, IVendorCreditQuery.OwnerIDList
Return Kid("OwnerIDList")
End Function
Public Function [Pager]() As Object
Return Kid("Pager")
End Function
Public Function [PaidStatus]() As Object Implements IInvoiceFilter.PaidStatus
Return Kid("PaidStatus")
End Function
Public Function [ParentRef]() As Object Implements IClassRet.ParentRef, ICustomerAdd.ParentRef, IAccountAdd.ParentRef, IAccountMod.ParentRef, IClassAdd.ParentRef, IClassMod.ParentRef, IItemDiscountAdd.ParentRef, IItemInventoryAdd.ParentRef, IItemInventoryAssemblyAdd.ParentRef, IItemNonInventoryAdd.ParentRef, IItemOtherChargeAdd.ParentRef, IItemServiceAdd.ParentRef
Return Kid("ParentRef")
End Function
Public Function [PayeeEntityRef]() As Object Implements IBillPaymentCheckAdd.PayeeEntityRef, IBillPaymentCheckRet.PayeeEntityRef, IBillPaymentCreditCardAdd.PayeeEntityRef, ICheckAdd.PayeeEntityRef, ICreditCardChargeAdd.PayeeEntityRef, ICreditCardCreditAdd.PayeeEntityRef
Return Kid("PayeeEntityRef")
End Function
Public Function [PaymentAmount]() As Object Implements IAppliedToTxnAdd.PaymentAmount, IAppliedToTxnMod.PaymentAmount
Return Kid("PaymentAmount")
End Function
Public Function [PaymentMethodListFilter]() As Object
Return Kid("PaymentMethodListFilter")
End Function
Public Function [PaymentMethodRef]() As Object Implements IDepositInfo.PaymentMethodRef, IItemPaymentAdd.PaymentMethodRef, IItemPaymentMod.PaymentMethodRef, IReceivePaymentAdd.PaymentMethodRef, ISalesReceiptAdd.PaymentMethodRef
Return Kid("PaymentMethodRef")
End Function
Public Function [PayrollItemWageRef]() As Object Implements ITimeTrackingAdd.PayrollItemWageRef
Return Kid("PayrollItemWageRef")
End Function
Public Function [Phone]() As Object Implements IEmployeeAdd.Phone, ICompanyRet.Phone, IOtherNameAdd.Phone, IVendorAdd.Phone
Return Kid("Phone")
End Function
Public Function [PONumber]() As Object Implements ICreditMemoAdd.PONumber
Return Kid("PONumber")
End Function
Public Function [PostalCode]() As Object
Return Kid("PostalCode")
End Function
Public Function [PrefVendorRef]() As Object Implements IItemInventoryRet.PrefVendorRef, IItemInventoryAssemblyRet.PrefVendorRef, IItemInventoryAssemblyAdd.PrefVendorRef, IItemInventoryAssemblyMod.PrefVendorRef
Return Kid("PrefVendorRef")
End Function
Public Function [Price]() As Object
Return Kid("Price")
End Function
Public Function [PriceLevelFixedPercentage]() As Object
Return Kid("PriceLevelFixedPercentage")
End Function
Public Function [PriceLevelPerItemList]() As Object
Return Kid("PriceLevelPerItemList")
End Function
Public Function [PriceLevelPerItemRetCurrency]() As Object
Return Kid("PriceLevelPerItemRetCurrency")
End Function
Public Function [PriceLevelPerItemRetList]() As Object
Return Kid("PriceLevelPerItemRetList")
End Function
Public Function [PrintAs]() As Object Implements IEmployeeAdd.PrintAs
Return Kid("PrintAs")
End Function
Public Function [ProductName]() As Object Implements IHostRet.ProductName
Return Kid("ProductName")
End Function
Public Function [PurchaseCost]() As Object Implements IItemInventoryAdd.PurchaseCost, IItemInventoryAssemblyAdd.PurchaseCost, IItemInventoryAssemblyMod.PurchaseCost
Return Kid("PurchaseCost")
End Function
Public Function [PurchaseDesc]() As Object Implements IItemInventoryAssemblyAdd.PurchaseDesc, IItemInventoryAssemblyMod.PurchaseDesc
Return Kid("PurchaseDesc")
End Function
Public Function [PurchaseOrderLineAdd]() As Object Implements IORPurchaseOrderLineAdd.PurchaseOrderLineAdd
Return Kid("PurchaseOrderLineAdd")
End Function
Public Function [PurchaseOrderLineRet]() As Object Implements IORPurchaseOrderLineRet.PurchaseOrderLineRet
Return Kid("PurchaseOrderLineRet")
End Function
Public Function [QBFileMode]() As Object Implements IHostRet.QBFileMode
Return Kid("QBFileMode")
End Function
Public Function [Quantity]() As Object Implements IItemInventoryAssemblyLine.Quantity, IItemLineAdd.Quantity, ISalesOrderLineAdd.Quantity, IChargeAdd.Quantity, ICreditMemoLineAdd.Quantity, ICreditMemoLineRet.Quantity, IItemGroupLine.Quantity, IItemGroupLineAdd.Quantity, IPurchaseOrderLineAdd.Quantity, IPurchaseOrderLineRet.Quantity
Return Kid("Quantity")
End Function
Public Function [QuantityAdjustment]() As Object
Return Kid("QuantityAdjustment")
End Function
Public Function [QuantityDifference]() As Object Implements IInventoryAdjustmentLineRet.QuantityDifference
Return Kid("QuantityDifference")
End Function
Public Function [QuantityOnHand]() As Object Implements IItemInventoryRet.QuantityOnHand, IItemInventoryAssemblyRet.QuantityOnHand, IItemInventoryAssemblyAdd.QuantityOnHand
Return Kid("QuantityOnHand")
End Function
Public Function [QuantityToTransfer]() As Object Implements ITransferInventoryLineAdd.QuantityToTransfer
Return Kid("QuantityToTransfer")
End Function
Public Function [Rate]() As Object Implements ITimeTrackingAdd.Rate, IChargeAdd.Rate, IPurchaseOrderLineAdd.Rate, IPurchaseOrderLineRet.Rate
Return Kid("Rate")
End Function
Public Function [RatePercent]() As Object
Return Kid("RatePercent")
End Function
Public Function [RefNumber]() As Object Implements IReceivePaymentRet.RefNumber, IInvoiceRet.RefNumber, ICreditMemoRet.RefNumber, IInventoryAdjustmentAdd.RefNumber, IPurchaseOrderRet.RefNumber, ISalesOrderRet.RefNumber, ISalesReceiptRet.RefNumber, IBillAdd.RefNumber, IBillPaymentCheckRet.RefNumber, IBillPaymentCreditCardAdd.RefNumber, IBillRet.RefNumber, IChargeAdd.RefNumber, ICheckAdd.RefNumber, ICheckRet.RefNumber, ICreditCardChargeAdd.RefNumber, ICreditCardCreditAdd.RefNumber, ICreditMemoAdd.RefNumber, IEstimateAdd.RefNumber, IInventoryAdjustmentRet.RefNumber, IItemReceiptAdd.RefNumber, IJournalEntryAdd.RefNumber, IPurchaseOrderAdd.RefNumber, IReceivePaymentAdd.RefNumber, IReceivePaymentToDepositRet.RefNumber, ITransferInventoryAdd.RefNumber, IVendorCreditAdd.RefNumber, IVendorCreditRet.RefNumber
Return Kid("RefNumber")
End Function
Public Function [RefNumberList]() As Object
Return Kid("RefNumberList")
End Function
Public Function [RefNumberRangeFilter]() As Object
Return Kid("RefNumberRangeFilter")
End Function
Public Function [RelatedUnitList]() As Object Implements IUnitOfMeasureSetRet.RelatedUnitList
Return Kid("RelatedUnitList")
End Function
Public Function [ReleasedDate]() As Object
Return Kid("ReleasedDate")
End Function
Public Function [ReorderPoint]() As Object
Return Kid("ReorderPoint")
End Function
Public Function [ReportAgingAsOf]() As Object Implements IAgingReportQuery.ReportAgingAsOf
Return Kid("ReportAgingAsOf")
End Function
Public Function [ReportBasis]() As Object Implements IReportRet.ReportBasis
Return Kid("ReportBasis")
End Function
Public Function [ReportData]() As Object Implements IReportRet.ReportData
Return Kid("ReportData")
End Function
Public Function [ReportDetailLevelFilter]() As Object Implements IAgingReportQuery.ReportDetailLevelFilter
Return Kid("ReportDetailLevelFilter")
End Function
Public Function [ReportEntityFilter]() As Object Implements IAgingReportQuery.ReportEntityFilter
Return Kid("ReportEntityFilter")
End Function
Public Function [ReportPeriod]() As Object
Return Kid("ReportPeriod")
End Function
Public Function [ReportSubtitle]() As Object Implements IReportRet.ReportSubtitle
Return Kid("ReportSubtitle")
End Function
Public Function [ReportTitle]() As Object Implements IReportRet.ReportTitle
Return Kid("ReportTitle")
End Function
Public Function [ReportTxnTypeFilter]() As Object Implements IAgingReportQuery.ReportTxnTypeFilter
Return Kid("ReportTxnTypeFilter")
End Function
Public Function RequestList() As Object Implements IMsgSetRequest.RequestList
Return ReqList()
End Function
Public Function [ResaleNumber]() As Object Implements ICustomerAdd.ResaleNumber
Return Kid("ResaleNumber")
End Function
''' <summary>
''' QBFC gives a separate response list object, but here the response set node serves as its own
''' list, so Count and GetAt read the same item collection that this node holds.
''' </summary>
Public Function ResponseList() As Object Implements IMsgSetResponse.ResponseList
Return Me
End Function
Public Function [RowData]() As Object
Return Kid("RowData")
End Function
Public Function [rowNumber]() As Object
Return Kid("rowNumber")
End Function
Public Function [rowType]() As Object
Return Kid("rowType")
End Function
Public Function [SalesAndPurchase]() As Object
Return Kid("SalesAndPurchase")
End Function
Public Function [SalesAndPurchaseMod]() As Object
Return Kid("SalesAndPurchaseMod")
End Function
Public Function [SalesDesc]() As Object Implements IItemInventoryRet.SalesDesc, IItemInventoryAssemblyRet.SalesDesc, IItemInventoryAssemblyAdd.SalesDesc, IItemInventoryAssemblyMod.SalesDesc
Return Kid("SalesDesc")
End Function
Public Function [SalesOrderineRet]() As Object
Return Kid("SalesOrderineRet")
End Function
Public Function [SalesOrderLineAdd]() As Object Implements IORSalesOrderLineAdd.SalesOrderLineAdd
Return Kid("SalesOrderLineAdd")
End Function
Public Function [SalesOrderLineGroupAdd]() As Object Implements IORSalesOrderLineAdd.SalesOrderLineGroupAdd
Return Kid("SalesOrderLineGroupAdd")
End Function
Public Function [SalesOrderLineRet]() As Object Implements IORSalesOrderLineRet.SalesOrderLineRet
Return Kid("SalesOrderLineRet")
End Function
Public Function [SalesOrPurchase]() As Object
Return Kid("SalesOrPurchase")
End Function
Public Function [SalesOrPurchaseMod]() As Object
Return Kid("SalesOrPurchaseMod")
End Function
Public Function [SalesPrice]() As Object Implements IItemInventoryAssemblyAdd.SalesPrice, IItemInventoryAssemblyMod.SalesPrice
Return Kid("SalesPrice")
End Function
Public Function [SalesReceiptLineAdd]() As Object Implements IORSalesReceiptLineAdd.SalesReceiptLineAdd
Return Kid("SalesReceiptLineAdd")
End Function
Public Function [SalesReceiptLineGroupAdd]() As Object Implements IORSalesReceiptLineAdd.SalesReceiptLineGroupAdd
Return Kid("SalesReceiptLineGroupAdd")
End Function
Public Function [SalesReceiptLineRet]() As Object Implements IORSalesReceiptLineRet.SalesReceiptLineRet
Return Kid("SalesReceiptLineRet")
End Function
Public Function [SalesRepEntityRef]() As Object Implements ISalesRepAdd.SalesRepEntityRef, ISalesRepRet.SalesRepEntityRef
Return Kid("SalesRepEntityRef")
End Function
Public Function [SalesRepRef]() As Object Implements ICreditMemoAdd.SalesRepRef, IEstimateAdd.SalesRepRef, IInvoiceMod.SalesRepRef
Return Kid("SalesRepRef")
End Function
Public Function [SalesTaxCodeRef]() As Object Implements ICustomerRet.SalesTaxCodeRef, IItemOtherChargeRet.SalesTaxCodeRef, IItemServiceRet.SalesTaxCodeRef, ICreditMemoLineRet.SalesTaxCodeRef, IItemInventoryAdd.SalesTaxCodeRef, IItemInventoryAssemblyAdd.SalesTaxCodeRef, IItemInventoryAssemblyMod.SalesTaxCodeRef
Return Kid("SalesTaxCodeRef")
End Function
Public Function [SalesTaxLineAdd]() As Object Implements IInvoiceAdd.SalesTaxLineAdd
Return Kid("SalesTaxLineAdd")
End Function
Public Function [SalesTaxTotal]() As Object Implements IInvoiceRet.SalesTaxTotal, ICreditMemoRet.SalesTaxTotal, IEstimateRet.SalesTaxTotal, ISalesOrderRet.SalesTaxTotal, ISalesReceiptRet.SalesTaxTotal
Return Kid("SalesTaxTotal")
End Function
Public Function [Salutation]() As Object
Return Kid("Salutation")
End Function
Public Function [ServiceDate]() As Object Implements ICreditMemoLineRet.ServiceDate, IPurchaseOrderLineAdd.ServiceDate
Return Kid("ServiceDate")
End Function
Public Sub SetAsString(v As String)
SetValue(v)
End Sub
Public Function [SetCreditList]() As Object Implements IAppliedToTxnAdd.SetCreditList, IInvoiceMod.SetCreditList
Return Kid("SetCreditList")
End Function
Public Sub SetEmpty()
SetValue("")
End Sub
Public Sub SetValue(v As Object, Optional asDateOnly As Boolean = False)
SetVal(v, asDateOnly)
End Sub
''' <summary>A duration, kept as qbXML writes it: -PT1H30M0S.</summary>
Public Sub SetValue(hour As Object, minute As Object, second As Object, isNegative As Boolean)
SetVal(If(isNegative, "-", "") & "PT" & CInt(hour) & "H" & CInt(minute) & "M" & CInt(second) & "S", False)
End Sub
Public Function [ShipAddress]() As Object Implements IInvoiceAdd.ShipAddress, ICreditMemoAdd.ShipAddress, IPurchaseOrderAdd.ShipAddress, ISalesOrderAdd.ShipAddress, ISalesReceiptAdd.ShipAddress, IVendorAdd.ShipAddress
Return Kid("ShipAddress")
End Function
Public Function [ShipDate]() As Object Implements IBillAdd.ShipDate, ICreditMemoAdd.ShipDate, ISalesOrderAdd.ShipDate
Return Kid("ShipDate")
End Function
Public Function [ShipMethodRef]() As Object Implements IInvoiceRet.ShipMethodRef, ISalesOrderRet.ShipMethodRef, IBillAdd.ShipMethodRef, IChargeRet.ShipMethodRef, ICreditMemoAdd.ShipMethodRef, IInvoiceMod.ShipMethodRef, IPurchaseOrderAdd.ShipMethodRef
Return Kid("ShipMethodRef")
End Function
Public Function [SSN]() As Object Implements IEmployeeAdd.SSN
Return Kid("SSN")
End Function
Public Function [StandardTermsRet]() As Object Implements IORTermsRet.StandardTermsRet
Return Kid("StandardTermsRet")
End Function
Public Function [State]() As Object
Return Kid("State")
End Function
Public Function StatusCode() As Integer Implements IResponse.StatusCode
Return QCode
End Function
Public Function StatusMessage() As String Implements IResponse.StatusMessage
Return QMsg
End Function
Public Function StatusSeverity() As String Implements IResponse.StatusSeverity
Return QSev
End Function
Public Function [StdDiscountDays]() As Object Implements IStandardTermsAdd.StdDiscountDays
Return Kid("StdDiscountDays")
End Function
Public Function [StdDueDays]() As Object Implements IStandardTermsAdd.StdDueDays
Return Kid("StdDueDays")
End Function
Public Function [Sublevel]() As Object Implements IClassRet.Sublevel
Return Kid("Sublevel")
End Function
Public Function [Subtotal]() As Object Implements IInvoiceRet.Subtotal, ICreditMemoRet.Subtotal, IEstimateRet.Subtotal, ISalesOrderRet.Subtotal, ISalesReceiptRet.Subtotal
Return Kid("Subtotal")
End Function
Public Function [SubtotalRow]() As Object Implements IORReportData.SubtotalRow
Return Kid("SubtotalRow")
End Function
Public Function [SupportedQBXMLVersionList]() As Object Implements IHostRet.SupportedQBXMLVersionList
Return Kid("SupportedQBXMLVersionList")
End Function
Public Function [TaxRate]() As Object Implements IItemSalesTaxMod.TaxRate, IItemSalesTaxRet.TaxRate, IItemSalesTaxAdd.TaxRate
Return Kid("TaxRate")
End Function
Public Function [TaxVendorRef]() As Object Implements IItemSalesTaxMod.TaxVendorRef, IItemSalesTaxRet.TaxVendorRef, IItemSalesTaxAdd.TaxVendorRef
Return Kid("TaxVendorRef")
End Function
Public Function [TemplateRef]() As Object Implements ICreditMemoAdd.TemplateRef, ISalesOrderAdd.TemplateRef
Return Kid("TemplateRef")
End Function
Public Function [TemplateType]() As Object Implements ITemplateRet.TemplateType
Return Kid("TemplateType")
End Function
Public Function [TermsRef]() As Object Implements ICustomerRet.TermsRef, IBillAdd.TermsRef, IBillRet.TermsRef, ICreditMemoAdd.TermsRef, IInvoiceMod.TermsRef, IPurchaseOrderAdd.TermsRef, ISalesOrderAdd.TermsRef
Return Kid("TermsRef")
End Function
Public Function [TextRow]() As Object Implements IORReportData.TextRow
Return Kid("TextRow")
End Function
Public Function [TimeCreated]() As Object Implements IInvoiceRet.TimeCreated, IItemInventoryRet.TimeCreated, IItemNonInventoryRet.TimeCreated, IItemOtherChargeRet.TimeCreated, IItemDiscountRet.TimeCreated, IItemGroupRet.TimeCreated, IItemInventoryAssemblyRet.TimeCreated, IItemSalesTaxGroupRet.TimeCreated, IItemSalesTaxRet.TimeCreated, IInventoryAdjustmentRet.TimeCreated
Return Kid("TimeCreated")
End Function
Public Function [TimeModified]() As Object Implements IInventoryAdjustmentRet.TimeModified
Return Kid("TimeModified")
End Function
Public Function [titleRow]() As Object Implements IColTitle.titleRow
Return Kid("titleRow")
End Function
Public Function [ToInventorySiteRef]() As Object Implements ITransferInventoryAdd.ToInventorySiteRef
Return Kid("ToInventorySiteRef")
End Function
Public Function [ToModifiedDate]() As Object Implements IVendorListFilter.ToModifiedDate
Return Kid("ToModifiedDate")
End Function
Public Function [ToName]() As Object
Return Kid("ToName")
End Function
Public Function [ToRefNumber]() As Object
Return Kid("ToRefNumber")
End Function
Public Function [ToReportDate]() As Object
Return Kid("ToReportDate")
End Function
Public Function [TotalAmount]() As Object Implements IReceivePaymentRet.TotalAmount, ICreditMemoRet.TotalAmount, IPurchaseOrderRet.TotalAmount, IItemReceiptRet.TotalAmount, IReceivePaymentAdd.TotalAmount
Return Kid("TotalAmount")
End Function
Public Function [TotalRow]() As Object Implements IORReportData.TotalRow
Return Kid("TotalRow")
End Function
Public Function [TotalValue]() As Object
Return Kid("TotalValue")
End Function
Public Function [ToTxnDate]() As Object
Return Kid("ToTxnDate")
End Function
Public Function ToXMLString() As String Implements IMsgSetRequest.ToXMLString, IMsgSetResponse.ToXMLString
Return SetXML()
End Function
Public Function [TransactionAccountFilter]() As Object Implements ITransactionFilter.TransactionAccountFilter
Return Kid("TransactionAccountFilter")
End Function
Public Function [TransactionDateRangeFilter]() As Object Implements ITransactionFilter.TransactionDateRangeFilter
Return Kid("TransactionDateRangeFilter")
End Function
Public Function [TransactionEntityFilter]() As Object Implements ITransactionFilter.TransactionEntityFilter
Return Kid("TransactionEntityFilter")
End Function
Public Function [TransactionFilter]() As Object
Return Kid("TransactionFilter")
End Function
Public Function [TransactionModifiedDateRangeFilter]() As Object Implements ITransactionFilter.TransactionModifiedDateRangeFilter
Return Kid("TransactionModifiedDateRangeFilter")
End Function
Public Function [TransactionPaidStatusFilter]() As Object Implements ITransactionFilter.TransactionPaidStatusFilter
Return Kid("TransactionPaidStatusFilter")
End Function
Public Function [TransactionTypeFilter]() As Object Implements ITransactionFilter.TransactionTypeFilter
Return Kid("TransactionTypeFilter")
End Function
Public Function [TransferFromAccountRef]() As Object Implements ITransferAdd.TransferFromAccountRef
Return Kid("TransferFromAccountRef")
End Function
Public Function [TransferInventoryLineAddList]() As Object Implements ITransferInventoryAdd.TransferInventoryLineAddList
Return Kid("TransferInventoryLineAddList")
End Function
Public Function [TransferToAccountRef]() As Object Implements ITransferAdd.TransferToAccountRef
Return Kid("TransferToAccountRef")
End Function
Public Function [TxnDataExt]() As Object
Return Kid("TxnDataExt")
End Function
Public Function [TxnDataExtType]() As Object
Return Kid("TxnDataExtType")
End Function
Public Function [TxnDataExtWithMacro]() As Object
Return Kid("TxnDataExtWithMacro")
End Function
Public Function [TxnDate]() As Object Implements IReceivePaymentRet.TxnDate, IInvoiceRet.TxnDate, ICreditMemoRet.TxnDate, IBillPaymentCheckAdd.TxnDate, IInventoryAdjustmentAdd.TxnDate, IPurchaseOrderRet.TxnDate, ITimeTrackingAdd.TxnDate, IBillAdd.TxnDate, IBillPaymentCheckRet.TxnDate, IBillPaymentCreditCardAdd.TxnDate, IBillRet.TxnDate, IChargeAdd.TxnDate, ICheckAdd.TxnDate, ICreditCardChargeAdd.TxnDate, ICreditCardCreditAdd.TxnDate, ICreditMemoAdd.TxnDate, IDepositAdd.TxnDate, IEstimateAdd.TxnDate, IInventoryAdjustmentRet.TxnDate, IItemReceiptAdd.TxnDate, IJournalEntryAdd.TxnDate, IPurchaseOrderAdd.TxnDate, IReceivePaymentAdd.TxnDate, IReceivePaymentToDepositRet.TxnDate, ISalesOrderAdd.TxnDate, ITransferAdd.TxnDate, ITransferInventoryAdd.TxnDate, IVendorCreditAdd.TxnDate, IVendorCreditRet.TxnDate
Return Kid("TxnDate")
End Function
Public Function [TxnDateFilter]() As Object Implements IORTxnDateRangeFilter.TxnDateFilter
Return Kid("TxnDateFilter")
End Function
Public Function [TxnDateRangeFilter]() As Object
Return Kid("TxnDateRangeFilter")
End Function
Public Function [TxnDelType]() As Object Implements ITxnDel.TxnDelType
Return Kid("TxnDelType")
End Function
Public Function [TxnDisplayModType]() As Object Implements ITxnDisplayMod.TxnDisplayModType
Return Kid("TxnDisplayModType")
End Function
Public Function [TxnFilter]() As Object
Return Kid("TxnFilter")
End Function
Public Function [TxnFilterNoAccount]() As Object
Return Kid("TxnFilterNoAccount")
End Function
Public Function [TxnFilterWithItemFilter]() As Object Implements IORInventoryAdjustmentQuery.TxnFilterWithItemFilter
Return Kid("TxnFilterWithItemFilter")
End Function
Public Function [TxnID]() As Object Implements IReceivePaymentRet.TxnID, IInvoiceRet.TxnID, ICreditMemoRet.TxnID, IEstimateRet.TxnID, IPurchaseOrderRet.TxnID, IReceivePaymentMod.TxnID, ISalesOrderRet.TxnID, ISalesReceiptRet.TxnID, ITxnDel.TxnID, IAppliedToTxnAdd.TxnID, IAppliedToTxnMod.TxnID, IAppliedToTxnRet.TxnID, IBillPaymentCheckRet.TxnID, IBillRet.TxnID, IChargeRet.TxnID, ICheckRet.TxnID, IClearedStatusMod.TxnID, IInventoryAdjustmentRet.TxnID, IInvoiceMod.TxnID, IJournalEntryRet.TxnID, IPurchaseOrderMod.TxnID, IReceivePaymentToDepositRet.TxnID, ITransactionRet.TxnID, ITransferInventoryRet.TxnID, ITxnDisplayMod.TxnID, ITxnVoid.TxnID, IVendorCreditRet.TxnID
Return Kid("TxnID")
End Function
Public Function [TxnIDList]() As Object
Return Kid("TxnIDList")
End Function
Public Function [TxnLineID]() As Object Implements IClearedStatusMod.TxnLineID, ICreditMemoLineRet.TxnLineID, IInventoryAdjustmentLineRet.TxnLineID, IInvoiceLineRet.TxnLineID, IReceivePaymentToDepositRet.TxnLineID, ISalesOrderLineRet.TxnLineID, ISetCredit.TxnLineID
Return Kid("TxnLineID")
End Function
Public Function [TxnNumber]() As Object Implements IInventoryAdjustmentRet.TxnNumber
Return Kid("TxnNumber")
End Function
Public Function [TxnType]() As Object Implements ILinkedTxn.TxnType, ITransactionRet.TxnType
Return Kid("TxnType")
End Function
Public Function [TxnTypeFilterList]() As Object Implements ITransactionTypeFilter.TxnTypeFilterList
Return Kid("TxnTypeFilterList")
End Function
Public Function [TxnVoidType]() As Object Implements ITxnVoid.TxnVoidType
Return Kid("TxnVoidType")
End Function
Public Function [Type]() As Object Implements IORItemRet.Type, IResponse.Type, IItemInventoryAssemblyRet.Type, IPaymentMethodRet.Type, IShipMethodRet.Type, ICreditMemoLineRet.Type, IDefaultUnit.Type, IOREntityRet.Type, IRelatedUnit.Type, ISalesRepRet.Type
Return TypeNode()
End Function
Public Function [Unit]() As Object Implements IDefaultUnit.Unit
Return Kid("Unit")
End Function
Public Function [UnitOfMeasure]() As Object Implements IChargeAdd.UnitOfMeasure
Return Kid("UnitOfMeasure")
End Function
Public Function [UnitOfMeasureType]() As Object Implements IUnitOfMeasureSetRet.UnitOfMeasureType
Return Kid("UnitOfMeasureType")
End Function
Public Function [UnitUsedFor]() As Object Implements IDefaultUnit.UnitUsedFor
Return Kid("UnitUsedFor")
End Function
Public Sub Unset()
QVal = Nothing : QHas = False
End Sub
Public Function [UnusedPayment]() As Object Implements IReceivePaymentRet.UnusedPayment
Return Kid("UnusedPayment")
End Function
Public Function [value]() As Object Implements IColData.value, IColTitle.value
Return Kid("value")
End Function
Public Function [ValueAdjustment]() As Object
Return Kid("ValueAdjustment")
End Function
Public Function [ValueDifference]() As Object Implements IInventoryAdjustmentLineRet.ValueDifference
Return Kid("ValueDifference")
End Function
Public Function [VendorAddress]() As Object Implements IPurchaseOrderAdd.VendorAddress, IVendorAdd.VendorAddress
Return Kid("VendorAddress")
End Function
Public Function [VendorCreditFilter]() As Object
Return Kid("VendorCreditFilter")
End Function
Public Function [VendorCreditLineRet]() As Object Implements IORItemLineRet.VendorCreditLineRet
Return Kid("VendorCreditLineRet")
End Function
Public Function [VendorListFilter]() As Object
Return Kid("VendorListFilter")
End Function
Public Function [VendorRef]() As Object Implements IPurchaseOrderRet.VendorRef, IBillAdd.VendorRef, IBillRet.VendorRef, IItemReceiptAdd.VendorRef, IPurchaseOrderAdd.VendorRef, IVendorCreditAdd.VendorRef, IVendorCreditRet.VendorRef
Return Kid("VendorRef")
End Function
Public Function [VendorRet]() As Object Implements IOREntityRet.VendorRet
Return Kid("VendorRet")
End Function
Public Function [VendorTaxIdent]() As Object Implements IVendorAdd.VendorTaxIdent
Return Kid("VendorTaxIdent")
End Function
Public Function [VendorTypeRef]() As Object
Return Kid("VendorTypeRef")
End Function
End Class
End Namespace
