// Stands in for the online accounting service's .NET SDK, namespace Intuit.Ipp.Data: the entities
// (lists and transactions) that 003_IIFImporter and 005_BRIRORO add, update, delete and query,
// with the members those callers use. Plain data: the stand-in's DataService/QueryService do the work.
using System;

namespace Intuit.Ipp.Data
{
    public interface IEntity
    {
    }

    /// <summary>
    /// These stub entity classes are plain properties with no XML serialization attributes, unlike
    /// the SDK's generated entity classes, which carry attributes that fix their element names and
    /// namespace; serializing a stub entity therefore follows only the C# member names.
    /// </summary>
    public class IntuitEntity : IEntity
    {
        public string Id { get; set; }
        public string SyncToken { get; set; }
        public ModificationMetaData MetaData { get; set; }
        public EntityStatusEnum status { get; set; }
        public bool statusSpecified { get; set; }
        public bool sparse { get; set; }
        public bool sparseSpecified { get; set; }
    }

    public class Transaction : IntuitEntity
    {
        public string DocNumber { get; set; }
        public DateTime TxnDate { get; set; }
        public bool TxnDateSpecified { get; set; }
        public string PrivateNote { get; set; }
        public Line[] Line { get; set; }
        public decimal TotalAmt { get; set; }
        public bool TotalAmtSpecified { get; set; }
        public decimal Balance { get; set; }
        public bool BalanceSpecified { get; set; }
    }

    // Base of the sales forms (Invoice, SalesReceipt, Estimate, CreditMemo, RefundReceipt, SalesOrder):
    // what the callers' common sales-form code sets on any of them.
    public class SalesTransaction : Transaction
    {
        public ReferenceType CustomerRef { get; set; }
        public ReferenceType ClassRef { get; set; }
        public ReferenceType DepartmentRef { get; set; }
        public ReferenceType ProjectRef { get; set; }
        public ReferenceType SalesTermRef { get; set; }
        public ReferenceType SalesRepRef { get; set; }
        public ReferenceType ShipMethodRef { get; set; }
        public ReferenceType PaymentMethodRef { get; set; }
        public ReferenceType CurrencyRef { get; set; }
        public ReferenceType ARAccountRef { get; set; }
        public ReferenceType DepositToAccountRef { get; set; }
        public MemoRef CustomerMemo { get; set; }
        public EmailAddress BillEmail { get; set; }
        public PhysicalAddress BillAddr { get; set; }
        public PhysicalAddress ShipAddr { get; set; }
        public DateTime ShipDate { get; set; }
        public bool ShipDateSpecified { get; set; }
        public DateTime DueDate { get; set; }
        public bool DueDateSpecified { get; set; }
        public string PONumber { get; set; }
        public string TrackingNum { get; set; }
        public CustomField[] CustomField { get; set; }
        public GlobalTaxCalculationEnum GlobalTaxCalculation { get; set; }
        public bool GlobalTaxCalculationSpecified { get; set; }
        public TxnTaxDetail TxnTaxDetail { get; set; }
        public decimal Deposit { get; set; }
        public bool DepositSpecified { get; set; }
        public decimal ExchangeRate { get; set; }
        public bool ExchangeRateSpecified { get; set; }
        public PrintStatusEnum PrintStatus { get; set; }
        public bool PrintStatusSpecified { get; set; }
        public EmailStatusEnum EmailStatus { get; set; }
        public bool EmailStatusSpecified { get; set; }
    }

    // Base of the people lists (Customer, Vendor, Employee).
    public class NameBase : IntuitEntity
    {
        public string DisplayName { get; set; }
        public string FullyQualifiedName { get; set; }
        public string CompanyName { get; set; }
        public string Title { get; set; }
        public string GivenName { get; set; }
        public string MiddleName { get; set; }
        public string FamilyName { get; set; }
        public string Suffix { get; set; }
        public string PrintOnCheckName { get; set; }
        public bool Active { get; set; }
        public TelephoneNumber PrimaryPhone { get; set; }
        public TelephoneNumber AlternatePhone { get; set; }
        public TelephoneNumber Mobile { get; set; }
        public TelephoneNumber Fax { get; set; }
        public EmailAddress PrimaryEmailAddr { get; set; }
        public WebSiteAddress WebAddr { get; set; }
    }

    public class Account : IntuitEntity
    {
        public string Name { get; set; }
        public string FullyQualifiedName { get; set; }
        public string AcctNum { get; set; }
        public string BankNum { get; set; }
        public string Description { get; set; }
        public AccountTypeEnum AccountType { get; set; }
        public bool AccountTypeSpecified { get; set; }
        public string AccountSubType { get; set; }
        public bool Active { get; set; }
        public decimal OpeningBalance { get; set; }
        public bool OpeningBalanceSpecified { get; set; }
        public DateTime OpeningBalanceDate { get; set; }
        public bool OpeningBalanceDateSpecified { get; set; }
        public ReferenceType ParentRef { get; set; }
        public string AccountAlias { get; set; }
        public bool ActiveSpecified { get; set; }
        public AccountClassificationEnum Classification { get; set; }
        public bool ClassificationSpecified { get; set; }
        public ReferenceType CurrencyRef { get; set; }
        public decimal CurrentBalance { get; set; }
        public bool CurrentBalanceSpecified { get; set; }
    }

    public class Attachable : IntuitEntity
    {
        public string FileName { get; set; }
        public string ContentType { get; set; }
        public string Note { get; set; }
        public AttachableRef[] AttachableRef { get; set; }
    }

    public class Bill : Transaction
    {
        public ReferenceType VendorRef { get; set; }
        public ReferenceType APAccountRef { get; set; }
        public ReferenceType DepartmentRef { get; set; }
        public ReferenceType SalesTermRef { get; set; }
        public DateTime DueDate { get; set; }
        public bool DueDateSpecified { get; set; }
        public string Memo { get; set; }
        public PhysicalAddress ShipAddr { get; set; }
        public TxnTaxDetail TxnTaxDetail { get; set; }
        public ReferenceType PayerRef { get; set; }
        public ReferenceType CurrencyRef { get; set; }
        public EmailAddress BillEmail { get; set; }
        public EmailAddress ReplyEmail { get; set; }
    }

    public class BillPayment : Transaction
    {
        public ReferenceType VendorRef { get; set; }
        public ReferenceType APAccountRef { get; set; }
        public BillPaymentTypeEnum PayType { get; set; }
        public bool PayTypeSpecified { get; set; }
        // a BillPaymentCheck or a BillPaymentCreditCard
        public object AnyIntuitObject { get; set; }
    }

    public class Class : IntuitEntity
    {
        public string Name { get; set; }
        public string FullyQualifiedName { get; set; }
        public bool Active { get; set; }
        public ReferenceType ParentRef { get; set; }
    }

    public class Company : IntuitEntity
    {
        public string CompanyName { get; set; }
        public string LegalName { get; set; }
        public PhysicalAddress CompanyAddr { get; set; }
        public PhysicalAddress LegalAddr { get; set; }
        public TelephoneNumber PrimaryPhone { get; set; }
        public TelephoneNumber Fax { get; set; }
        public EmailAddress Email { get; set; }
        public WebSiteAddress WebSite { get; set; }
        public string EmployerId { get; set; }
    }

    public class CompanyCurrency : IntuitEntity
    {
        public string Code { get; set; }
        public string Name { get; set; }
        public bool Active { get; set; }
        public bool ActiveSpecified { get; set; }
    }

    public class CompanyInfo : IntuitEntity
    {
        public string CompanyName { get; set; }
        public string Country { get; set; }
        public NameValue[] NameValue { get; set; }
        public PhysicalAddress CompanyAddr { get; set; }
        public string CompanyUserId { get; set; }
        public string CompanyUserAdminEmail { get; set; }
    }

    public class CreditMemo : SalesTransaction
    {
        public ReferenceType InvoiceRef { get; set; }
        public LinkedTxn[] LinkedTxn { get; set; }
    }

    public class Currency : IntuitEntity
    {
        public string Name { get; set; }
        public bool Active { get; set; }
        public bool ActiveSpecified { get; set; }
    }

    public class Customer : NameBase
    {
        public string AltContactName { get; set; }
        public string AcctNum { get; set; }
        public string ResaleNum { get; set; }
        public string Notes { get; set; }
        public string PreferredDeliveryMethod { get; set; }
        public string TaxExemptionReasonId { get; set; }
        public bool ActiveSpecified { get; set; }
        public bool Job { get; set; }
        public bool JobSpecified { get; set; }
        public bool BillWithParent { get; set; }
        public bool IsProject { get; set; }
        public bool Taxable { get; set; }
        public bool TaxableSpecified { get; set; }
        public decimal Balance { get; set; }
        public bool BalanceSpecified { get; set; }
        public ReferenceType ParentRef { get; set; }
        public ReferenceType CustomerTypeRef { get; set; }
        public ReferenceType CurrencyRef { get; set; }
        public ReferenceType DefaultTaxCodeRef { get; set; }
        public ReferenceType PaymentMethodRef { get; set; }
        public ReferenceType SalesTermRef { get; set; }
        public PhysicalAddress BillAddr { get; set; }
        public PhysicalAddress ShipAddr { get; set; }
        public string NameAndId { get; set; }
        public decimal BalanceWithJobs { get; set; }
    }

    public class CustomerType : IntuitEntity
    {
        public string Name { get; set; }
        public string FullyQualifiedName { get; set; }
        public bool Active { get; set; }
    }

    public class Department : IntuitEntity
    {
        public string Name { get; set; }
        public string FullyQualifiedName { get; set; }
        public bool Active { get; set; }
        public ReferenceType ParentRef { get; set; }
        public bool ActiveSpecified { get; set; }
    }

    public class Deposit : Transaction
    {
        public ReferenceType DepositToAccountRef { get; set; }
        public ReferenceType DepartmentRef { get; set; }
        public ReferenceType CurrencyRef { get; set; }
        public CashBackInfo CashBack { get; set; }
        public string TxnSource { get; set; }
        public string TxnStatus { get; set; }
        public TxnTaxDetail TxnTaxDetail { get; set; }
    }

    public class Employee : NameBase
    {
        public string EmployeeNumber { get; set; }
        public string SSN { get; set; }
        public PhysicalAddress PrimaryAddr { get; set; }
    }

    public class Estimate : SalesTransaction
    {
        public string TxnStatus { get; set; }
        public LinkedTxn[] LinkedTxn { get; set; }
    }

    public class ExchangeRate : IntuitEntity
    {
        public string SourceCurrencyCode { get; set; }
        public decimal Rate { get; set; }
        public DateTime AsOfDate { get; set; }
    }

    public class Invoice : SalesTransaction
    {
        public string FOB { get; set; }
        public string invoiceStatus { get; set; }
        public EmailAddress BillEmailCc { get; set; }
        public EmailAddress BillEmailBcc { get; set; }
        public bool AllowIPNPayment { get; set; }
        public bool AllowIPNPaymentSpecified { get; set; }
        public bool AllowOnlinePayment { get; set; }
        public bool AllowOnlinePaymentSpecified { get; set; }
        public bool AllowOnlineACHPayment { get; set; }
        public bool AllowOnlineACHPaymentSpecified { get; set; }
        public bool AllowOnlineCreditCardPayment { get; set; }
        public bool AllowOnlineCreditCardPaymentSpecified { get; set; }
        public LinkedTxn[] LinkedTxn { get; set; }
    }

    public class Item : IntuitEntity
    {
        public string Name { get; set; }
        public string FullyQualifiedName { get; set; }
        public string Description { get; set; }
        public string PurchaseDesc { get; set; }
        public string Sku { get; set; }
        public string ManPartNum { get; set; }
        public ItemTypeEnum Type { get; set; }
        public bool TypeSpecified { get; set; }
        public bool Active { get; set; }
        public bool ActiveSpecified { get; set; }
        public bool SubItem { get; set; }
        public bool SubItemSpecified { get; set; }
        public bool Taxable { get; set; }
        public bool TaxableSpecified { get; set; }
        public bool SalesTaxIncluded { get; set; }
        public bool SalesTaxIncludedSpecified { get; set; }
        public bool TrackQtyOnHand { get; set; }
        public bool TrackQtyOnHandSpecified { get; set; }
        public decimal UnitPrice { get; set; }
        public bool UnitPriceSpecified { get; set; }
        public decimal PurchaseCost { get; set; }
        public bool PurchaseCostSpecified { get; set; }
        public decimal QtyOnHand { get; set; }
        public bool QtyOnHandSpecified { get; set; }
        public decimal QtyOnPurchaseOrder { get; set; }
        public decimal QtyOnSalesOrder { get; set; }
        public decimal ReorderPoint { get; set; }
        public bool ReorderPointSpecified { get; set; }
        public DateTime InvStartDate { get; set; }
        public bool InvStartDateSpecified { get; set; }
        public ReferenceType ParentRef { get; set; }
        public ReferenceType ClassRef { get; set; }
        public ReferenceType IncomeAccountRef { get; set; }
        public ReferenceType ExpenseAccountRef { get; set; }
        public ReferenceType AssetAccountRef { get; set; }
        public ReferenceType PrefVendorRef { get; set; }
        public ReferenceType SalesTaxCodeRef { get; set; }
        public ReferenceType PurchaseTaxCodeRef { get; set; }
        public ReferenceType COGSAccountRef { get; set; }
        public bool PurchaseTaxIncluded { get; set; }
        public decimal AbatementRate { get; set; }
        public bool AbatementRateSpecified { get; set; }
    }

    /// <summary>
    /// JournalEntry declares no members of its own in this stub, so it has only what Transaction
    /// gives. The SDK's JournalEntry adds its own fields, such as the Adjustment flag.
    /// </summary>
    public class JournalEntry : Transaction
    {
    }

    public class OtherName : IntuitEntity
    {
        public string DisplayName { get; set; }
    }

    public class Payment : Transaction
    {
        public ReferenceType CustomerRef { get; set; }
        public ReferenceType ARAccountRef { get; set; }
        public ReferenceType DepositToAccountRef { get; set; }
        public ReferenceType PaymentMethodRef { get; set; }
        public ReferenceType CurrencyRef { get; set; }
        public string PaymentRefNum { get; set; }
        public decimal ExchangeRate { get; set; }
        public bool ExchangeRateSpecified { get; set; }
        public decimal UnappliedAmt { get; set; }
        public bool UnappliedAmtSpecified { get; set; }
        public ReferenceType DepartmentRef { get; set; }
        public TxnTaxDetail TxnTaxDetail { get; set; }
    }

    public class PaymentMethod : IntuitEntity
    {
        public string Name { get; set; }
        public bool Active { get; set; }
        public bool ActiveSpecified { get; set; }
        public string Type { get; set; }
    }

    public class Preferences : IntuitEntity
    {
        public AccountingInfoPrefs AccountingInfoPrefs { get; set; }
        public CurrencyPrefs CurrencyPrefs { get; set; }
        public SalesFormsPrefs SalesFormsPrefs { get; set; }
        public TaxPrefs TaxPrefs { get; set; }
        public VendorAndPurchasesPrefs VendorAndPurchasesPrefs { get; set; }
        public NameValue[] OtherPrefs { get; set; }
    }

    public class Purchase : Transaction
    {
        public ReferenceType AccountRef { get; set; }
        public ReferenceType EntityRef { get; set; }
        public PaymentTypeEnum PaymentType { get; set; }
        public bool PaymentTypeSpecified { get; set; }
        public bool Credit { get; set; }
        public bool CreditSpecified { get; set; }
        public PrintStatusEnum PrintStatus { get; set; }
        public bool PrintStatusSpecified { get; set; }
        public string Memo { get; set; }
        public PhysicalAddress RemitToAddr { get; set; }
    }

    public class PurchaseOrder : Transaction
    {
        public ReferenceType VendorRef { get; set; }
        public ReferenceType APAccountRef { get; set; }
        public ReferenceType DepartmentRef { get; set; }
        public ReferenceType SalesTermRef { get; set; }
        public ReferenceType ShipMethodRef { get; set; }
        public DateTime DueDate { get; set; }
        public bool DueDateSpecified { get; set; }
        public string Memo { get; set; }
        public PurchaseOrderStatusEnum POStatus { get; set; }
        public PhysicalAddress ShipAddr { get; set; }
    }

    public class RefundReceipt : SalesTransaction
    {
    }

    public class SalesOrder : SalesTransaction
    {
    }

    public class SalesReceipt : SalesTransaction
    {
        public string FOB { get; set; }
        public EmailAddress BillEmailCc { get; set; }
        public EmailAddress BillEmailBcc { get; set; }
        public string PaymentRefNum { get; set; }
    }

    public class SalesRep : IntuitEntity
    {
    }

    public class ShipMethod : IntuitEntity
    {
        public string Name { get; set; }
    }

    public class TaxAgency : IntuitEntity
    {
        public string DisplayName { get; set; }
        public string FullyQualifiedName { get; set; }
    }

    public class TaxCode : IntuitEntity
    {
        public string Name { get; set; }
        public bool Active { get; set; }
        public bool ActiveSpecified { get; set; }
        public bool Hidden { get; set; }
        public bool TaxGroup { get; set; }
        public TaxRateList SalesTaxRateList { get; set; }
    }

    public class TaxRate : IntuitEntity
    {
        public string Name { get; set; }
        public string Description { get; set; }
        public bool Active { get; set; }
        public bool ActiveSpecified { get; set; }
        public decimal RateValue { get; set; }
        public bool RateValueSpecified { get; set; }
        public ReferenceType AgencyRef { get; set; }
    }

    // What GlobalTaxService.AddTaxCode takes and gives back: a new tax code with its rates.
    public class TaxService : IntuitEntity
    {
        public string TaxCode { get; set; }
        public TaxRateDetails[] TaxRateDetails { get; set; }
    }

    public class Term : IntuitEntity
    {
        public string Name { get; set; }
        public string Type { get; set; }
        public bool Active { get; set; }
        public bool ActiveSpecified { get; set; }
        public decimal DiscountPercent { get; set; }
        public bool DiscountPercentSpecified { get; set; }
        // the day counts, named one for one by ItemsElementName
        public object[] AnyIntuitObjects { get; set; }
        public ItemsChoiceType[] ItemsElementName { get; set; }
    }

    public class TimeActivity : IntuitEntity
    {
        public DateTime TxnDate { get; set; }
        public bool TxnDateSpecified { get; set; }
        public TimeActivityTypeEnum NameOf { get; set; }
        public bool NameOfSpecified { get; set; }
        // the employee or vendor reference, as NameOf tells
        public object AnyIntuitObject { get; set; }
        public string NameAndId { get; set; }
        public ReferenceType CustomerRef { get; set; }
        public ReferenceType ClassRef { get; set; }
        public ReferenceType DepartmentRef { get; set; }
        public ReferenceType ItemRef { get; set; }
        public ReferenceType PayrollItemRef { get; set; }
        public BillableStatusEnum BillableStatus { get; set; }
        public bool BillableStatusSpecified { get; set; }
        public bool Taxable { get; set; }
        public decimal HourlyRate { get; set; }
        public bool HourlyRateSpecified { get; set; }
        public int Hours { get; set; }
        public bool HoursSpecified { get; set; }
        public int Minutes { get; set; }
        public bool MinutesSpecified { get; set; }
        public int BreakHours { get; set; }
        public bool BreakHoursSpecified { get; set; }
        public int BreakMinutes { get; set; }
        public bool BreakMinutesSpecified { get; set; }
        public DateTime StartTime { get; set; }
        public bool StartTimeSpecified { get; set; }
        public DateTime EndTime { get; set; }
        public bool EndTimeSpecified { get; set; }
        public string Description { get; set; }
        public bool TaxableSpecified { get; set; }
    }

    public class Transfer : Transaction
    {
        public ReferenceType FromAccountRef { get; set; }
        public ReferenceType ToAccountRef { get; set; }
        public ReferenceType ClassRef { get; set; }
        public ReferenceType DepartmentRef { get; set; }
        public ReferenceType CurrencyRef { get; set; }
        public decimal Amount { get; set; }
        public bool AmountSpecified { get; set; }
        public string TxnSource { get; set; }
    }

    public class Vendor : NameBase
    {
        public string ContactName { get; set; }
        public string AcctNum { get; set; }
        public string TaxIdentifier { get; set; }
        public string BusinessNumber { get; set; }
        public string Notes { get; set; }
        public bool ActiveSpecified { get; set; }
        public bool Organization { get; set; }
        public bool OrganizationSpecified { get; set; }
        public bool Vendor1099 { get; set; }
        public bool Vendor1099Specified { get; set; }
        public decimal Balance { get; set; }
        public bool BalanceSpecified { get; set; }
        public ReferenceType APAccountRef { get; set; }
        public ReferenceType TermRef { get; set; }
        public ReferenceType CurrencyRef { get; set; }
        public PhysicalAddress BillAddr { get; set; }
        public PhysicalAddress ShipAddr { get; set; }
    }

    public class VendorCredit : Transaction
    {
        public ReferenceType VendorRef { get; set; }
        public ReferenceType APAccountRef { get; set; }
        public ReferenceType DepartmentRef { get; set; }
        public string Memo { get; set; }
        public PhysicalAddress VendorAddr { get; set; }
        public PhysicalAddress RemitAddr { get; set; }
        public TxnTaxDetail TxnTaxDetail { get; set; }
    }

    public class VendorType : IntuitEntity
    {
        public string Name { get; set; }
    }
}
