// Stands in for the online accounting service's .NET SDK, namespace Intuit.Ipp.Data: the enums
// that the importer (003_IIFImporter) and its library (005_BRIRORO) use, with the members they use.
namespace Intuit.Ipp.Data
{
    public enum AccountClassificationEnum { Asset, Equity, Expense, Liability, Revenue }

    // The callers take 1 for AccountsReceivable and 5 for AccountsPayable.
    public enum AccountTypeEnum
    {
        Bank, AccountsReceivable, OtherCurrentAsset, FixedAsset, OtherAsset, AccountsPayable, CreditCard,
        OtherCurrentLiability, LongTermLiability, Equity, Income, CostofGoodsSold, Expense, OtherIncome,
        OtherExpense, NonPosting
    }

    public enum BillPaymentTypeEnum { Check }

    public enum BillableStatusEnum { Billable, NotBillable, HasBeenBilled }

    public enum CustomFieldTypeEnum { StringType, BooleanType, DateType }

    public enum EntityStatusEnum { Synchronized, Deleted }

    public enum EmailStatusEnum { NotSet, NeedToSend }

    public enum EntityTypeEnum { Customer, Vendor, Employee }

    public enum GlobalTaxCalculationEnum { TaxExcluded, NotApplicable, TaxInclusive }

    // The callers name some types by number: Assembly 0, Category 1, FixedAsset 2, Group 3,
    // Inventory 4, NonInventory 5, OtherCharge 6, Payment 7, Service 8, Subtotal 9, Discount 10,
    // Tax 11, TaxGroup 12.
    public enum ItemTypeEnum
    {
        Assembly, Category, FixedAsset, Group, Inventory, NonInventory, OtherCharge, Payment, Service, Subtotal,
        Discount, Tax, TaxGroup, Keyword, Other, SalesTax, SalesTaxGroup, _Inventory
    }

    // ItemBasedExpenseLineDetail is 7 for the callers.
    public enum LineDetailTypeEnum
    {
        SalesItemLineDetail, GroupLineDetail, DescriptionOnly, DiscountLineDetail, SubTotalLineDetail,
        TaxLineDetail, PaymentLineDetail, ItemBasedExpenseLineDetail, AccountBasedExpenseLineDetail,
        DepositLineDetail, JournalEntryLineDetail
    }

    public enum PaymentTypeEnum { Cash, Check, CreditCard }

    public enum PostingTypeEnum { Debit, Credit }

    // The callers set 0 for not set and 2 for print complete.
    public enum PrintStatusEnum { NotSet, NeedToPrint, PrintComplete }

    public enum PurchaseOrderStatusEnum { Open }

    public enum SalesTermTypeEnum { STANDARD, DATE_DRIVEN }

    public enum TaxApplicableOnEnum { Sales, Purchase }

    public enum TimeActivityTypeEnum { Employee, Vendor }

    public enum TxnTypeEnum
    {
        APCreditCard, Bill, BillPaymentCheck, EFTRefund, InventoryTransfer, PriorPayment, SalesReceipt
    }

    // The callers set 1 for a rate percent and 2 for a unit price.
    public enum ItemChoiceType { RatePercent = 1, UnitPrice = 2 }

    public enum ItemsChoiceType { DueDays, DayOfMonthDue, DueNextMonthDays, DiscountDays, DiscountDayOfMonth }

    // Only declared by the callers (a field of this type that nothing reads).
    public enum PaySalesTaxEnum { }
}
