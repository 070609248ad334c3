// Stands in for the online accounting service's .NET SDK, namespace Intuit.Ipp.Data: the parts of
// entities (lines and their details, references, addresses, metadata, preferences ...) that
// 003_IIFImporter and 005_BRIRORO use, with the members they use.
using System;

namespace Intuit.Ipp.Data
{
    public class ModificationMetaData
    {
        public DateTime CreateTime { get; set; }
        public bool CreateTimeSpecified { get; set; }
        public DateTime LastUpdatedTime { get; set; }
        public bool LastUpdatedTimeSpecified { get; set; }
        public DateTime LastChangedInQB { get; set; }
        public bool LastChangedInQBSpecified { get; set; }
    }

    public class ReferenceType
    {
        public string Value { get; set; }
        public string name { get; set; }
        public string type { get; set; }
    }

    public class EntityTypeRef
    {
        public EntityTypeEnum Type { get; set; }
        public ReferenceType EntityRef { get; set; }
    }

    public class MemoRef
    {
        public string Value { get; set; }
    }

    public class NameValue
    {
        public string Name { get; set; }
        public string Value { get; set; }
    }

    public class PhysicalAddress
    {
        public string Line1 { get; set; }
        public string Line2 { get; set; }
        public string Line3 { get; set; }
        public string Line4 { get; set; }
        public string Line5 { get; set; }
        public string City { get; set; }
        public string CountrySubDivisionCode { get; set; }
        public string PostalCode { get; set; }
        public string PostalCodeSuffix { get; set; }
        public string Country { get; set; }
        public string CountryCode { get; set; }
        public string Note { get; set; }
    }

    public class TelephoneNumber
    {
        public string FreeFormNumber { get; set; }
    }

    public class EmailAddress
    {
        public string Address { get; set; }
    }

    public class WebSiteAddress
    {
        public string URI { get; set; }
    }

    public class Line
    {
        public string Description { get; set; }
        public decimal Amount { get; set; }
        public bool AmountSpecified { get; set; }
        public LineDetailTypeEnum DetailType { get; set; }
        public bool DetailTypeSpecified { get; set; }
        // the line's detail, of the type DetailType names
        public object AnyIntuitObject { get; set; }
        public LinkedTxn[] LinkedTxn { get; set; }
        public bool Received { get; set; }
        public bool ReceivedSpecified { get; set; }
        // read and written by the importer's purchase-line code as on an item line
        public ReferenceType ItemRef { get; set; }
        /// <summary>
        /// In this stub AccountRef, ClassRef and CustomerRef each start as a new, empty
        /// ReferenceType, so code can set their Value or name at once; the SDK's Line has no such
        /// properties, and its generated classes leave references null until one is assigned, so
        /// code that counts on these defaults fails there.
        /// </summary>
        public ReferenceType AccountRef { get; set; } = new ReferenceType();
        public ReferenceType ClassRef { get; set; } = new ReferenceType();
        public ReferenceType CustomerRef { get; set; } = new ReferenceType();
        public decimal Qty { get; set; }
        public decimal Cost { get; set; }
        public decimal TotalAmt { get; set; }
        public string PrivateNote { get; set; }
    }

    public class LinkedTxn
    {
        public string TxnId { get; set; }
        public string TxnType { get; set; }
        public string TxnLineId { get; set; }
    }

    public class ItemLineDetail
    {
        public ReferenceType ItemRef { get; set; }
        public ReferenceType ClassRef { get; set; }
        public ReferenceType TaxCodeRef { get; set; }
        public decimal Qty { get; set; }
        public bool QtySpecified { get; set; }
        // the unit price or the rate percent, as ItemElementName tells
        public object AnyIntuitObject { get; set; }
        public ItemChoiceType ItemElementName { get; set; }
    }

    public class SalesItemLineDetail : ItemLineDetail
    {
        public DateTime ServiceDate { get; set; }
        public bool ServiceDateSpecified { get; set; }
        public decimal TaxInclusiveAmt { get; set; }
        public bool TaxInclusiveAmtSpecified { get; set; }
    }

    public class ItemBasedExpenseLineDetail : ItemLineDetail
    {
        public ReferenceType CustomerRef { get; set; }
        public BillableStatusEnum BillableStatus { get; set; }
        public bool BillableStatusSpecified { get; set; }
    }

    public class AccountBasedExpenseLineDetail
    {
        /// <summary>
        /// AccountRef, ClassRef and CustomerRef start as empty ReferenceType objects in this stub,
        /// while the SDK's AccountBasedExpenseLineDetail leaves them null until set, so writing a
        /// field of one without assigning it first works here but throws there.
        /// </summary>
        public ReferenceType AccountRef { get; set; } = new ReferenceType();
        public ReferenceType ClassRef { get; set; } = new ReferenceType();
        public ReferenceType CustomerRef { get; set; } = new ReferenceType();
        public ReferenceType TaxCodeRef { get; set; }
        public BillableStatusEnum BillableStatus { get; set; }
        public bool BillableStatusSpecified { get; set; }
    }

    public class JournalEntryLineDetail
    {
        public PostingTypeEnum PostingType { get; set; }
        public bool PostingTypeSpecified { get; set; }
        public EntityTypeRef Entity { get; set; }
        public ReferenceType AccountRef { get; set; }
        public ReferenceType ClassRef { get; set; }
        public ReferenceType DepartmentRef { get; set; }
        public ReferenceType TaxCodeRef { get; set; }
        public TaxApplicableOnEnum TaxApplicableOn { get; set; }
        public bool TaxApplicableOnSpecified { get; set; }
    }

    public class DepositLineDetail
    {
        public ReferenceType Entity { get; set; }
        public ReferenceType AccountRef { get; set; }
        public ReferenceType ClassRef { get; set; }
        public ReferenceType PaymentMethodRef { get; set; }
        public ReferenceType TaxCodeRef { get; set; }
        public string CheckNum { get; set; }
        public TxnTypeEnum TxnType { get; set; }
        public bool TxnTypeSpecified { get; set; }
    }

    public class DiscountLineDetail
    {
        public ReferenceType DiscountRef { get; set; }
        public ReferenceType DiscountAccountRef { get; set; }
        public ReferenceType ClassRef { get; set; }
        public ReferenceType TaxCodeRef { get; set; }
        public bool PercentBased { get; set; }
        public decimal DiscountPercent { get; set; }
        public bool DiscountPercentSpecified { get; set; }
    }

    public class PaymentLineDetail
    {
        public ReferenceType ItemRef { get; set; }
        public ReferenceType ClassRef { get; set; }
    }

    public class SubTotalLineDetail
    {
    }

    public class GroupLineDetail
    {
        public ReferenceType GroupItemRef { get; set; }
        public decimal Quantity { get; set; }
        public bool QuantitySpecified { get; set; }
    }

    public class DescriptionLineDetail
    {
    }

    public class PurchaseOrderItemLineDetail : ItemLineDetail
    {
        public DateTime ServiceDate { get; set; }
        public bool ServiceDateSpecified { get; set; }
    }

    public class TaxLineDetail
    {
        public ReferenceType TaxRateRef { get; set; }
        public decimal TaxPercent { get; set; }
        public bool TaxPercentSpecified { get; set; }
    }

    public class TxnTaxDetail
    {
        public ReferenceType TxnTaxCodeRef { get; set; }
        public ReferenceType DefaultTaxCodeRef { get; set; }
        public decimal TotalTax { get; set; }
        public bool TotalTaxSpecified { get; set; }
        public Line[] TaxLine { get; set; }
    }

    public class TaxRateList
    {
        public TaxRateDetail[] TaxRateDetail { get; set; }
    }

    public class TaxRateDetail
    {
        public ReferenceType TaxRateRef { get; set; }
        public int TaxOnTaxOrder { get; set; }
        public bool TaxOnTaxOrderSpecified { get; set; }
    }

    // One rate of a new tax code sent through GlobalTaxService.
    public class TaxRateDetails
    {
        public string TaxRateName { get; set; }
        public string TaxAgencyId { get; set; }
        public decimal RateValue { get; set; }
        public bool RateValueSpecified { get; set; }
    }

    public class CustomField
    {
        public string DefinitionId { get; set; }
        public string Name { get; set; }
        public CustomFieldTypeEnum Type { get; set; }
        // the field's value
        public object AnyIntuitObject { get; set; }
    }

    public class AttachableRef
    {
        public ReferenceType EntityRef { get; set; }
        public bool IncludeOnSend { get; set; }
        public bool IncludeOnSendSpecified { get; set; }
    }

    public class BillPaymentCheck
    {
        public ReferenceType BankAccountRef { get; set; }
        public PhysicalAddress PayeeAddr { get; set; }
        public PrintStatusEnum PrintStatus { get; set; }
        public bool PrintStatusSpecified { get; set; }
        public CheckPayment CheckDetail { get; set; }
    }

    public class BillPaymentCreditCard
    {
    }

    public class CheckPayment
    {
        public string BankName { get; set; }
        public string CheckNum { get; set; }
    }

    public class CreditCardPayment
    {
        public CreditChargeInfo CreditChargeInfo { get; set; }
    }

    public class CreditChargeInfo
    {
        public decimal Amount { get; set; }
        public bool AmountSpecified { get; set; }
    }

    public class CashBackInfo
    {
        public decimal Amount { get; set; }
        public bool AmountSpecified { get; set; }
        public string Memo { get; set; }
    }

    // The preference groups of Preferences.
    public class AccountingInfoPrefs
    {
        public bool UseAccountNumbers { get; set; }
        public bool UseAccountNumbersSpecified { get; set; }
        public bool ClassTrackingPerTxn { get; set; }
        public bool ClassTrackingPerTxnSpecified { get; set; }
        public bool ClassTrackingPerTxnLine { get; set; }
        public bool ClassTrackingPerTxnLineSpecified { get; set; }
        public bool TrackDepartments { get; set; }
        public bool TrackDepartmentsSpecified { get; set; }
        public DateTime BookCloseDate { get; set; }
        public bool BookCloseDateSpecified { get; set; }
    }

    public class CurrencyPrefs
    {
        public bool MultiCurrencyEnabled { get; set; }
        public ReferenceType HomeCurrency { get; set; }
    }

    public class SalesFormsPrefs
    {
        public bool AllowDeposit { get; set; }
        public bool AllowDiscount { get; set; }
        public bool AllowEstimates { get; set; }
        public bool AllowServiceDate { get; set; }
        public bool AllowShipping { get; set; }
        public bool AutoApplyCredit { get; set; }
        public bool AutoApplyCreditSpecified { get; set; }
        public bool AutoApplyPayments { get; set; }
        public bool AutoApplyPaymentsSpecified { get; set; }
        public bool CustomTxnNumbers { get; set; }
        public ReferenceType DefaultItem { get; set; }
        // the sales forms' custom field definitions, in groups
        public CustomFieldSet[] CustomField { get; set; }
    }

    public class TaxPrefs
    {
        public bool UsingSalesTax { get; set; }
        public bool UsingSalesTaxSpecified { get; set; }
        public bool PartnerTaxEnabled { get; set; }
        public bool PaySalesTax { get; set; }
        public ReferenceType TaxableSalesTaxCodeRef { get; set; }
        public ReferenceType NonTaxableSalesTaxCodeRef { get; set; }
    }

    public class VendorAndPurchasesPrefs
    {
        public bool EnableBills { get; set; }
        public bool AutomaticBillPayment { get; set; }
        public bool AutomaticBillPaymentSpecified { get; set; }
        public bool TrackingByCustomer { get; set; }
        public bool UsingInventory { get; set; }
        public bool UsingMultiLocationInventory { get; set; }
        // the purchase orders' custom field definitions, in groups
        public CustomFieldSet[] POCustomField { get; set; }
    }

    // A group of custom field definitions in the preferences.
    public class CustomFieldSet
    {
        public CustomField[] CustomField { get; set; }
    }
}
