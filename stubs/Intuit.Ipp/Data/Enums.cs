// Stands in for the online accounting service's .NET SDK, namespace Intuit.Ipp.Data: the enums
// that the importer (003_IIFImporter) and its library (005_BRIRORO) use, with the members they use.
namespace Intuit.Ipp.Data
{
    public enum AccountClassificationEnum { Asset, Equity, Expense, Liability, Revenue }

    public enum AccountTypeEnum
    {
        Bank, AccountsReceivable, OtherCurrentAsset, FixedAsset, OtherAsset, AccountsPayable, CreditCard,
        OtherCurrentLiability, LongTermLiability, Equity, Income, CostofGoodsSold, Expense, OtherIncome,
        OtherExpense, NonPosting
    }

    public enum BillPaymentTypeEnum { Check, CreditCard }

    public enum BillableStatusEnum { Billable, NotBillable, HasBeenBilled }

    public enum CustomFieldTypeEnum { StringType, BooleanType, DateType }

    public enum EntityStatusEnum { Pending, Synchronized, Deleted, Voided }

    public enum EmailStatusEnum { NotSet, NeedToSend, EmailSent }

    public enum EntityTypeEnum { Customer, Vendor, Employee }

    public enum GlobalTaxCalculationEnum { TaxExcluded, TaxInclusive, NotApplicable }

    public enum ItemTypeEnum
    {
        Inventory, _Inventory, NonInventory, Service, Assembly, Group, Category, Discount, FixedAsset, Keyword,
        Other, OtherCharge, Payment, SalesTax, SalesTaxGroup, Subtotal, Tax, TaxGroup
    }

    public enum LineDetailTypeEnum
    {
        SalesItemLineDetail, GroupLineDetail, DescriptionOnly, DiscountLineDetail, SubTotalLineDetail,
        TaxLineDetail, PaymentLineDetail, ItemBasedExpenseLineDetail, AccountBasedExpenseLineDetail,
        DepositLineDetail, JournalEntryLineDetail
    }

    public enum PaymentTypeEnum { Cash, Check, CreditCard }

    public enum PostingTypeEnum { Debit, Credit }

    public enum PrintStatusEnum { NotSet, NeedToPrint, PrintComplete }

    public enum PurchaseOrderStatusEnum { Open, Closed }

    public enum SalesTermTypeEnum { STANDARD, DATE_DRIVEN }

    public enum TaxApplicableOnEnum { Sales, Purchase }

    public enum TimeActivityTypeEnum { Employee, Vendor }

    public enum TxnTypeEnum
    {
        APCreditCard, Bill, BillPaymentCheck, EFTRefund, InventoryTransfer, PriorPayment, SalesReceipt
    }

    public enum ItemChoiceType { UnitPrice, RatePercent }

    public enum ItemsChoiceType { DueDays, DayOfMonthDue, DueNextMonthDays, DiscountDays, DiscountDayOfMonth }
}
