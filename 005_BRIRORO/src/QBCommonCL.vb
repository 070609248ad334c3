' Holds the shared state of a QuickBooks Online integration built on the Intuit IPP SDK. It keeps
' the SDK service context, the data service and the OAuth profiles, plus one set of scratch fields
' per entity, usually a Query, Ret, RetList, Add or Mod object and a
' Microsoft.VisualBasic.Collection. Arrays that share a name prefix are declared beside an Ndx or
' Ptr counter, and the string and numeric constants name transaction kinds, sentinels and error
' codes. Every field is an instance field, so any method of the class sees a value another method
' left there, and the order of calls decides which values are current. Option Strict Off lets the
' fields declared without an As clause hold Object and be late-bound.
Option Strict Off
Option Explicit On

Imports System.Resources
Imports System.Windows.Forms
Imports System.Environment
Imports System.Web.HttpUtility
Imports System.Runtime.InteropServices.Marshal

Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.DataService

Imports System.Drawing.Imaging


Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.ReportService
Imports Intuit.Ipp.Security

Imports DevDefined.OAuth.Consumer
Imports DevDefined.OAuth.Framework
Imports DevDefined.OAuth.Utility
Imports System.Web
Imports System.Net.Mail
Imports Intuit.Ipp.GlobalTaxService


Partial Public Class QBCommonCL

    ''' <summary>
    ''' The constant's value is its own name as text, so it works as a lookup key rather than as an
    ''' item id.
    ''' </summary>
    Public Const SHIPPING_ITEM_ID As String = "SHIPPING_ITEM_ID"
    ''' <summary>
    ''' Cost is held twice, as text and as Double; nothing here keeps the two forms in step, so
    ''' whoever sets one must also set the other.
    ''' </summary>
    Public CostStr As String
    Public CostDbl As Double
    Public CostAmtStr As String
    Public CostAmtDbl As Double

    Public DoingTrns As String

    Public iNop As Integer

    Public EditRun As Boolean

    ''' <summary>
    ''' The character form is a single middle dot; the string form is the same dot with one space on
    ''' each side, three characters in all, so splitting on either gives different results.
    ''' </summary>
    Private Const QBAccntSepChr As String = "·"
    Private Const QBAccntSepString As String = " · "

    ''' <summary>
    ''' These lists have no initializer and hold Nothing until assigned a New List, so an Add call
    ''' before that throws NullReferenceException.
    ''' </summary>
    Public CheckStructureLO As List(Of CheckStruct)
    Public VendorStructureLO As List(Of VendorStruct)
    Public CustomerStructureLO As List(Of CustomerStruct)
    Public EmployeeStructureLO As List(Of EmployeeStruct)
    Public EntityStructureLO As List(Of EntityStruct)


    ''' <summary>
    ''' The names array has no bounds until ReDim, and ShipMethodNdx is the counter kept beside it.
    ''' </summary>
    Public ShipMethodNdx As Integer
    Public ShipMethodNamesAR() As String
    Public PaymentMethodNdx As Int16
    Public PaymentMethodNamesAR() As String

    ''GLOBAL TO THIS CLASS
    Public theContext As ServiceContext
    ''' <summary>
    ''' With the Intuit SDK a DataService is built from a ServiceContext, so theContext must be set
    ''' before this field can be created.
    ''' </summary>
    Public TheDataService As DataService
    ''' <summary>
    ''' Both profile fields have the same type, and nothing in these declarations ties one to the
    ''' other.
    ''' </summary>
    Public TheRestProfile As IppRealmOAuthProfile
    Public _IppRealmOAuthProfile As IppRealmOAuthProfile
    ''' <summary>
    ''' With no As clause and Option Strict Off this field is Object, and any member call on it is
    ''' resolved at run time.
    ''' </summary>
    Public QBEdition
    Public qbVerMajor As Int16
    Public qbVerMinor As Int16

    ''' <summary>
    ''' Both pairs of version constants hold 11 and 0, so a test against either pair gives the same
    ''' answer.
    ''' </summary>
    Public Const ThisQBVerMajor As Int16 = 11
    Public Const ThisQBVerMinor As Int16 = 0


    ''' <summary>
    ''' Int16 holds values up to 32767, far above this limit of 8.
    ''' </summary>
    Public Const CountryMaxQBMax As Int16 = 8

    Public Const qbVerMyMajor As Int16 = 11
    Public Const qbVerMyMinor As Int16 = 0

    Public bCanDoCC As Boolean
    Public qbXMLMaxVerMajor As Int16
    Public qbXMLMaxVerMinor As Int16


    Public TimeTrackingRet As TimeActivity

    ''' <summary>
    ''' The true and false values differ in letter case, and VB's default binary comparison is
    ''' case-sensitive, so "True" matches neither constant; compare against the constants rather
    ''' than typed literals.
    ''' </summary>
    Public Const AutoApplyTrue As String = "TRUE"
    Public Const AutoApplyFalse As String = "False"
    Public Const AutoApplyByTxnId As String = "BYTXNID"

    Public IsInventorySitesSupported As Boolean

    ''Global Constants
    Public Const Invoice As String = "INVOICE"
    ''' <summary>
    ''' Transaction kinds are upper-case strings, except that purchase order uses the short form
    ''' PURCHORD, so a caller that upper-cases its input can match most of them with a plain
    ''' equality test.
    ''' </summary>
    Public Const Payment As String = "PAYMENT"
    Public Const CashSale As String = "CASH SALE"
    Public Const CreditMemo As String = "CREDIT MEMO"
    Public Const GeneralJournal As String = "GENERAL JOURNAL"
    Public Const SalesReceipt As String = "SALES RECEIPT"
    Public Const StatementCharges As String = "STATEMENT CHARGE"
    Public Const Estimate As String = "ESTIMATE"
    Public Const PurchaseOrder As String = "PURCHORD" ''9-11-08
    Public Const CreditCard As String = "CREDIT CARD" ''11-3-09
    Public Const BillPMT As String = "BILLPMT"
    Public Const SalesOrder As String = "SALES ORDER"
    Public Const Check As String = "CHECK"
    Public Const Deposit As String = "DEPOSIT"
    Public Const BillPaymentCheck As String = "BILLPAYMENTCHECK" ''12-18-06
    Public Const BillPayment As String = "BILLPAYMENT" ''12-19-06
    ''' <summary>
    ''' Unlike the others this value is in mixed case, so an input upper-cased to TIMETRACKING does
    ''' not equal it under binary comparison.
    ''' </summary>
    Public Const TimeTracking As String = "TimeTracking"


    ''2-27-07
    Public Const Bill As String = "BILL" ''5-11-07
    ''' <summary>
    ''' The card charge and credit kinds are single words with no space, unlike CREDIT CARD, which
    ''' has one.
    ''' </summary>
    Public Const CreditCardCharge As String = "CREDITCARDCHARGE" '5-11-07
    Public Const CreditCardCredit As String = "CREDITCARDCREDIT" '5-11-07

    '5-11-07
    Public VendorCreditAdd As VendorCredit
    ''' <summary>
    ''' VendorCredit work uses separate objects for the add request, the query filter, the current
    ''' result and the full result list.
    ''' </summary>
    Public VendorCreditQuery As VendorCredit
    Public VendorCreditRet As VendorCredit
    Public VendorCreditRetList As List(Of VendorCredit)
    Public VendorCreditCollection As Collection
    Public VendorCreditAnsPtrsAR() As Int16
    Public VendorCreditAnsPtr As Int16
    ''' <summary>
    ''' The cache pointer counts entries across the six VendorCreditCache arrays declared after it;
    ''' each array needs a ReDim or ReDim Preserve large enough for the pointer before it is
    ''' written.
    ''' </summary>
    Public VendorCreditCachePtr As Integer
    Public VendorCreditCacheRefNoAR() As String
    Public VendorCreditCacheDateAR() As String
    Public VendorCreditCacheTxnNOAR() As String
    Public VendorCreditCacheNameAR() As String
    Public VendorCreditCacheListIDAR() As String
    Public VendorCreditCacheAmtAR() As String

    ''' <summary>
    ''' The vehicle arrays are declared together with one counter, VehicleNdx.
    ''' </summary>
    Public VehicleAR() As String
    Public VehicleDescAR() As String
    Public VehicleListIDAR() As String
    Public VehicleEditSequenceAR() As String
    Public VehicleIsActiveBolAR() As Boolean
    Public VehicleNdx As Integer

    '12-18-06
    Public BillPaymentCheckAdd As BillPaymentCheck
    ''' <summary>
    ''' The add, result and query objects for bill payment checks are separate fields, so a query
    ''' leaves the add object untouched.
    ''' </summary>
    Public BillPaymentCheckRet As BillPaymentCheck
    Public BillPaymentCheckRetList As List(Of BillPaymentCheck)
    Public BillPaymentCheckQuery As BillPaymentCheck


    '11-3-09
    Public BillPaymentCreditCardAdd As BillPaymentCreditCard

    ''Global Constants
    Public Const QBOEKeyCon As String = "Software\Intuit\QBOEQBXMLRP\"
    ''' <summary>
    ''' The key path ends in a backslash, and the installation id and connection ticket names are
    ''' kept as separate constants.
    ''' </summary>
    Public Const QBOEKeyInstallIDCon As String = "InstallationID"
    Public Const QBOEKeyConnTktCon As String = "ConnTkt"

    ''' <summary>
    ''' Report program names and their index array are declared beside iRepMax, an Int32 counter.
    ''' </summary>
    Public sRepPgmNamesAR() As String
    Public iRepNdxAR() As Int32
    Public iRepMax As Int32
    ''' <summary>
    ''' These Int32 fields hold column positions within the report data rather than the values
    ''' themselves.
    ''' </summary>
    Public iRepFDate As Int32
    Public iRepFAmount As Int32
    Public iRepFType As Int32
    Public iRepFRefNo As Int32

    Public iRepFOpenBal As Int32
    Public iRepFQty As Int32
    Public iRepPFCofSales As Int32

    Public iRepFAvgPrice As Int32

    ''' <summary>
    ''' The open time is stored both as a Double and as a Date.
    ''' </summary>
    Public QBOpenTimer As Double
    Public QBOpenTime As Date


    '9-16-06
    Public TaxCode As String

    '4-17-07
    Public TaxNonCode As String

    '9-20-07
    Public UseCustTaxCode As String
    Public UseThisTaxItem As String
    Public UseCustTaxItem As String

    ''' <summary>
    ''' Tax names, their counter and their item types are declared as a group; TaxNameTypeAR uses
    ''' the SDK ItemTypeEnum.
    ''' </summary>
    Public TaxNamesAR() As String
    Public TaxNamesNdx As Integer
    Public TaxNameTypeAR() As Intuit.Ipp.Data.ItemTypeEnum '2-12-10

    Public QBMaxAddrLines As Int16 ''5-19-09

    '12-8-06
    Public TaxCodeCollection As Collection

    '9-21-06
    Public Memo As String   '9-16-06

    Public ThisOtherNameRet As String

    '4-7-07
    Public OtherNameQuery As String
    ''' <summary>
    ''' OtherName has query, result, list, add and mod fields, plus a Collection that is indexed
    ''' from 1 like any VB Collection.
    ''' </summary>
    Public OtherNameRet As OtherName
    Public OtherNameRetList As List(Of OtherName)

    Public OtherNameCollection As Collection
    Public OtherNameAdd As OtherName
    Public OtherNameMod As OtherName
    Public OtherNameNm As String
    ''' <summary>
    ''' Long is 64-bit, so this modification counter cannot overflow in practical use, unlike the
    ''' Int16 counters elsewhere.
    ''' </summary>
    Public OtherNameModCnt As Long
    Public bIsOrigOtherNameNm As Boolean

    Public OtherNameTaxCode As String
    Public OtherNameTaxItem As String

    Public UPC As String
    Public MPN As String
    Public ASin As String
    Public ISBN As String
    Public ProductTaxCode As String

    ''' <summary>
    ''' Currency name, code and index are kept separately for the vendor, the customer and the
    ''' input; the indexes are Int16.
    ''' </summary>
    Public CurrencyNameVendor As String
    Public CurrencyNameCustomer As String
    Public CurrencyNameInput As String
    Public CurrencyCodeInput As String
    Public CurrencyCodeCustomer As String
    Public CurrencyCodeVendor As String
    Public CurrencyCustomerNdx As Int16
    Public CurrencyInputNdx As Int16
    Public CurrencyVendorNdx As Int16

    ''' <summary>
    ''' The input exchange rate is a Double, so a rate such as 1.25 carries a binary rounding error
    ''' before it is used in arithmetic.
    ''' </summary>
    Public CurrencyXRateInputDbl As Double

    ''12-5-06
    Public CurrencyHomeName As String
    ''' <summary>
    ''' Home currency carries its own format string and Int16 decimal-digit count, apart from the
    ''' purchase pair below.
    ''' </summary>
    Public CurrencyHomeCode As String
    Public CurrencyHomeNdx As Int16
    Public CurrencyHomeFormat As String
    Public CurrencyHomeDecDigits As Int16

    ''' <summary>
    ''' The purchase format "0.00" matches the 2 decimal digits, so 12.5 formatted with it gives
    ''' "12.50".
    ''' </summary>
    Public Const CurrencyPurchaseDecDigits As Int16 = 2
    Public Const CurrencyPurchaseFormat As String = "0.00"

    ''' <summary>
    ''' Each Rep pair has a Fnd array and a matching array, and both share one Ndx counter.
    ''' </summary>
    Public RepCustPriceLvlFndAR() As String
    Public RepCustPriceLvlRepAR() As String
    Public RepCustPriceLvlNdx As Integer

    Public RepAccntIncomeFndAR() As String
    Public RepAccntIncomeAR() As String
    Public RepAccntIncomeNdx As Integer

    Public RepPaymentStatusFndAR() As String
    Public RepPaymentStatusAR() As String
    Public RepPaymentStatusNdx As Integer

    Public CurrencyQuery As Intuit.Ipp.Data.Currency
    Public CurrencyRet As Intuit.Ipp.Data.Currency
    Public CurrencyRetList As List(Of Intuit.Ipp.Data.Currency)

    Public ORJournalLineList As JournalEntryLineDetail

    ''' <summary>
    ''' Journal entries keep a header collection, a line collection and query and result objects.
    ''' </summary>
    Public JournalEntryCollection As Collection
    Public JournalEntryLinesCollection As Collection
    Public JournalEntryQuery As JournalEntry
    Public JournalEntryRet As JournalEntry
    Public JournalEntryRetList As List(Of JournalEntry)

    ''' <summary>
    ''' Separate credit and debit line-detail objects let one journal line of each side be built
    ''' before they are added.
    ''' </summary>
    Public JournalCreditLine As JournalEntryLineDetail
    Public JournalDebitLine As JournalEntryLineDetail

    Public bQBOthersNotSupported As Boolean ''NOT USED
    ''' <summary>
    ''' QBOtherNNInd is a prefix of the four other markers, so a StartsWith test against it matches
    ''' all five constants, while an equality test matches only one.
    ''' </summary>
    Public Const QBOtherNNInd As String = "--Other"
    Public Const QBOtherInd As String = "--Other--"
    Public Const QBOther1Ind As String = "--Other1--"
    Public Const QBOther2Ind As String = "--Other2--"
    Public Const QBOther3Ind As String = "--Other3--"


    ''' <summary>
    ''' Company data is read into a single result object and a list.
    ''' </summary>
    Public CompanyRet As Company
    Public CompanyRetList As List(Of Company)

    Public bIterationNotSupported As Boolean    ' ver 2.1

    ''' <summary>
    ''' Each special item keeps its list id as a string; shipping and other items also keep untyped
    ''' Object fields and an ItemTypeEnum.
    ''' </summary>
    Public ItemOtherChargeRetList As List(Of Item)
    Public ItemHandlingListID As String
    Public ItemDonationsListID As String
    Public ItemDiscountListID As String
    Public ItemFeesListID As String  '5-25-08
    Public ItemShippingListID As String
    Public ItemShippingDesc As String	' ver 1.2
    ''' <summary>
    ''' These Object fields are late-bound, so a wrong member name fails only when the line runs.
    ''' </summary>
    Public ItemShippingOrObj As Object ''8-29-12
    Public ItemShippingObj As Object	'' ver 1.2 ''8-17-12
    Public ItemShippingOrType As ItemTypeEnum 'ver 1.2
    Public ItemOtherListID As String
    Public ItemOtherDesc As String
    Public ItemOtherOrObj As Object ''8-29-12
    Public ItemOtherObj As Object	'' ver 1.2 ''8-17-12
    Public ItemOtherOrType As ItemTypeEnum 'ver 1.2

    ''' <summary>
    ''' One XPtr per special item, each an Integer position.
    ''' </summary>
    Public ItemOtherItemXPtr As Integer
    Public ItemHandlingItemXPtr As Integer
    Public ItemDonationsItemXPtr As Integer
    Public ItemDiscountItemXPtr As Integer
    Public ItemShippingItemXPtr As Integer
    Public ItemFeesItemXPtr As Integer  '5-25-08

    '12-11-06
    Public PORespMsgSetCollection As Collection
    ''' <summary>
    ''' These message-set collections use the VB Collection type and so are indexed from 1.
    ''' </summary>
    Public POInvoiceMsgSetCollection As Collection
    Public BillRespMsgSetCollection As Collection
    Public BillInvoiceMsgSetCollection As Collection
    ''' <summary>
    ''' ReportDataAR is two-dimensional; its title and column-description arrays are one-dimensional
    ''' and need their own ReDim.
    ''' </summary>
    Public ReportDataAR(,) As String
    Public ReportTitleAR() As String
    Public ReportColDescAR() As String

    ''' <summary>
    ''' A second set of report arrays, with a totals array in place of column descriptions.
    ''' </summary>
    Public RepDataAR(,) As String
    Public RepTitleAR() As String
    Public RepTotalAR() As String

    Public QBCompanyFileNameCurr As String
    Public QBCompanyFileNameCurrTLG As String

    Public IncludeRetElNOTSupported As Boolean

    Public bQBLineDEsNotSupported As Boolean

    Public IncludeRetElementsNOTSupported As Boolean
    ''' <summary>
    ''' HostResponse and SupportedVersions have no As clause and so are Object.
    ''' </summary>
    Public HostResponse
    Public SupportedVersions

    ''' <summary>
    ''' Tax and amount figures are kept as text and as Double; each form has to be set on its own.
    ''' </summary>
    Public Tax2RetFromQBStr As String 'GST 'obsolete
    Public sQBRetTxnTaxTotal As String ''9-29-07
    Public AmtRetFromQBStr As String
    Public Tax1RetFromQBStr As String 'PST 'obsolete
    Public SubTotRetFromQBStr As String

    Public Tax2RetFromQBDbl As Double 'GST 'obsolete
    Public TaxTotRetFromQBDbl As Double
    Public AmtRetFromQBDbl As Double
    Public Tax1RetFromQBDbl As Double 'PST 'obsolete
    Public SubTotRetFromQBDbl As Double 'GST 'obsolete

    Public PreferencesRet As Preferences

    Public CustomerNewName As String
    Public TheCustomerListID As String
    Public UseCustomerTerms As String
    Public UseCustomerType As String

    ''' <summary>
    ''' qbMaj and qbMin are Int16, separate from qbVerMajor and qbVerMinor above.
    ''' </summary>
    Public qbMaj As Int16
    Public qbMin As Int16

    Public QBCompFile As String

    Public Doing As String

    ' Cheques by QB
    Public ClassNameMaxLen As Int16
    ''' <summary>
    ''' These Int16 limits start at 0 until set, so a length test against an unset limit rejects
    ''' every non-empty value.
    ''' </summary>
    Public ReqMinLen As Int16
    Public QBMaxAddrLen As Int16

    Public DocNumWithPrefix As String
    Public UseDocNum As String
    Public UseDocNumPrefix As String
    ''' <summary>
    ''' The document number length limit is Int16, like the other length limits.
    ''' </summary>
    Public iDocNumMaxLen As Int16	'  ' ver 2.1
    Public bTaxIsGroup As Boolean
    Public Const InstallQBFC As Boolean = True

    ''' <summary>
    ''' 429 and 438 are the VB runtime error numbers for failing to create an ActiveX object and for
    ''' an unsupported property or method, so Err.Number can be compared with them directly.
    ''' </summary>
    Public Const ErrActiveXNotInstalled As Int16 = 429
    Public Const ErrFunctionNotSupported438 As Int16 = 438

    ''' <summary>
    ''' A hex literal above &amp;H7FFFFFFF typed As Integer wraps negative, so &amp;H8004030B is
    ''' stored as -2147220725, and Err.Number or an HRESULT must be compared as a signed value.
    ''' </summary>
    Public Const qbErrNotInVer As Integer = &H8004030B '2-13-07
    Public Const qbErrCommErr As Integer = &H80040403   '3-30-09


    ''' <summary>
    ''' -2147220477 is the signed form of &amp;H80040403, the same value as qbErrCommErr, so a
    ''' Select Case with both reaches the first matching branch.
    ''' </summary>
    Public Const QBErrCouldNotAsIs As Integer = -2147220477 '5-8-08

    Public Const qbErrStringTooLong As Integer = &H80040304

    Public Const qbErrQBOEConnNotInstalled As Integer = &H80040308    '10-22-12

    Public Const qbErrNotAuth As Integer = &H80040414
    Public Const qbErrNotAuth2 As Integer = &H8004041A
    Public Const qbErrNotOpen As Integer = &H80040417  '10-20-10
    Public Const qbErrNotUp As Integer = &H80040416    ' ver 1.1
    ''' <summary>
    ''' -2147220458 equals &amp;H80040416, the same value as qbErrNotUp; with no As clause the
    ''' constant takes the Integer type of its literal.
    ''' </summary>
    Public Const qbErrNotStarted = -2147220458 '3-31-09
    Public Const qbErrNeedsConnector As Integer = &H8004042F
    Public Const qbErrNotUp2 As Integer = &H80040408    ' ver 4.0  '8-17-09
    Public Const qbErrWrongVer As Integer = &H80040423  ' ver 4.0  '4-5-13

    ''' <summary>
    ''' Both constants are &amp;H80040301, so a test cannot tell them apart.
    ''' </summary>
    Public Const qbErrOELoginFailed As Integer = &H80040301
    Public Const qbErrOEUnexceptedTag As Integer = &H80040301 '10-20-10

    Public Country As String

    ''' <summary>
    ''' These small codes are Int16 and do not collide with the negative Integer error values above.
    ''' </summary>
    Public Const qbErrIgnore As Int16 = 530
    Public Const qbErrNotSupported As Int16 = 1030 '7-24-13


    ''' <summary>
    ''' Signed value of &amp;H80040420, like the other hex codes.
    ''' </summary>
    Public Const qbErrOENoConn As Integer = &H80040420  	' ver 4.0

    ''' <summary>
    ''' Int16 like qbErrIgnore, with the value 540.
    ''' </summary>
    Public Const QBErrOETooMany As Int16 = 540

    Public Email As String

    Public DescOrig As String

    Public State As String
    Public City As String
    Public PostalCode As String

    ' 10-14-2
    Public Class_Renamed As String ''5-29-14
    ''' <summary>
    ''' Address and contact fields are plain strings, with separate first and second phone numbers
    ''' and their nxt counterparts.
    ''' </summary>
    Public ShipMethod As String	     ' 10-14-2
    Public PhoneNo As String
    Public PhoneNo2 As String
    Public nxtPhoneNo As String
    Public nxtPhoneNo2 As String

    ''' <summary>
    ''' Class has separate header and line fields, so a line can use a class different from the
    ''' header.
    ''' </summary>
    Public UseClassListIDNotUsed As String ' ver 1.1
    Public UseClass As String
    Public LineClass As String	' ver 1.1


    ' ver 2.0
    Public RegistryConnTkt As String
    ''' <summary>
    ''' Registry values are held as strings read at run time, distinct from the key-name constants
    ''' above.
    ''' </summary>
    Public RegistryAppLogin As String
    Public RegistryAppID As String
    Public RegistryInstallationID As String

    ' OE
    Public Const cAppLoginOld As String = "YOUR_APP_LOGIN"      ' ver 3.1
    ''' <summary>
    ''' Old and current login and id constants hold identical strings, so switching between them
    ''' changes nothing.
    ''' </summary>
    Public Const cAppIDOld As String = "YOUR_APP_ID"      ' ver 3.1
    Public Const cAppLogin As String = "YOUR_APP_LOGIN"      ' ver 3.1
    Public Const cAppID As String = "YOUR_APP_ID"      ' ver 3.1
    Public Const cAppNameOldCon As String = "LorveTorShoppingCartIntegratorOE"      ' ver 3.1

    ''' <summary>
    ''' No As clause, so both are Object.
    ''' </summary>
    Public qbTicket
    Public qbPost

    ''2-24-09
    Public HowPaySalesTax As Object
    ''' <summary>
    ''' PaySalesTax is Int16 and is compared with the negative constants below.
    ''' </summary>
    Public PaySalesTax As Int16
    Public DefaultNonTaxableSalesTaxCode As String	' ver 2.1
    Public DefaultItemSalesTax As String   ' ver 2.1
    Public DefaultTaxableSalesTaxCode As String	' ver 2.1
    Public ZeroSalesTaxName As String	' ver 2.1
    Public ZeroSalesTaxListID As String	' ver 2.1

    ''' <summary>
    ''' Three distinct negative sentinels, -33, -22 and -11, so none can equal a count or index of
    ''' zero or more.
    ''' </summary>
    Public Const PaySalesTaxDontKnowCon As Int16 = -33
    Public Const PaySalesTaxDontKnow2Con As Int16 = -22
    Public Const PaySalesTaxNone As Int16 = -11

    ''' <summary>
    ''' Three flags, each starting False.
    ''' </summary>
    Public IsNotUsingCustomerTaxCode As Boolean ''9-21-10
    Public IsNotUsingVendorTaxCode As Boolean ''9-21-10
    Public IsNotUsingAmountsIncludeTax As Boolean ''9-21-10

    Public ClassCollection As Collection    ' ver 3.0
    Public ClassName As String	' ver 3.0

    '3-7-08
    Public ClassQuery As Intuit.Ipp.Data.[Class]
    ''' <summary>
    ''' Class is a VB keyword, so the SDK type is written in brackets.
    ''' </summary>
    Public ClassRetList As List(Of Intuit.Ipp.Data.[Class])
    Public ClassRet As Intuit.Ipp.Data.[Class]
    Public ClassAdd As Intuit.Ipp.Data.[Class]

    Public SalesTaxCodeQuery As TaxCode
    Public SalesTaxCodeRet As TaxCode
    Public SalesTaxCodeRetList As List(Of TaxCode)
    Public SalesTaxCodeCollection As Collection

    ''' <summary>
    ''' Codes and their taxable flags are separate arrays with no stated size link; each needs its
    ''' own ReDim.
    ''' </summary>
    Public SalesTaxCodesAR() As String
    Public SalesTaxCodeIsTaxableAR() As Boolean

    Public SalesTaxCodeName As String   ' ver 1.1

    Public upItemTaxCode As String	' ver 2.1
    Public sTaxNdx As Int16  	' ver 2.1

    ''' <summary>
    ''' Rates are two-dimensional Doubles, so each read takes a code index and a second index.
    ''' </summary>
    Public SalesTaxCodesRateDblAR(,) As Double

    ''' <summary>
    ''' Sales rep names and initials arrays share the Int16 counter SalesRepNdx, which overflows
    ''' past 32767.
    ''' </summary>
    Public SalesRepNamesAR() As String
    Public SalesRepInitialsAR() As String
    Public SalesRepNdx As Int16
    Public SalesRepCollection As Collection

    Public Rep As String

    Public SalesRepQuery As SalesRep
    Public SalesRepMod As SalesRep
    Public SalesRepRetList As List(Of SalesRep)
    Public SalesRepRet As SalesRep

    Public PaymethMethodCollection As Collection    ' ver 3.0
    ''' <summary>
    ''' PayMeth arrays are Object and indexed by PayMNdx, a Short with the same 32767 limit as
    ''' Int16.
    ''' </summary>
    Public PayMethAR() As Object	' ver 3.0
    Public PayMethListIDAR() As Object	' ver 3.0
    Public PayMNdx As Short  	' ver 3.0
    Public PayMethEditSequenceAR() As Object	' ver 3.0

    ''' <summary>
    ''' PaymentMethod has its own collection and query, add, result and list objects, kept apart
    ''' from the PayMeth arrays.
    ''' </summary>
    Public PaymentMethodCollection As Collection ''8-4-10
    Public PaymentMethodQuery As PaymentMethod
    Public PaymentMethodAdd As PaymentMethod
    Public PaymentMethodRetList As List(Of PaymentMethod)
    Public PaymentMethodRet As PaymentMethod

    Public TransactionCollection As Collection  	' ver 0060

    ''' <summary>
    ''' Line details and full Line objects are separate types; a SalesItemLineDetail has to be
    ''' wrapped in a Line before it goes into LineAR.
    ''' </summary>
    Public InvoiceLineAdd As SalesItemLineDetail  ' ver 0060 - Like AppendInvoice
    Public LineAR As List(Of Line)
    Public ReceivePaymentLineAdd As PaymentLineDetail	' ver 0060
    Public orInvoiceLineAdd As SalesItemLineDetail	' ver 0060

    Public InvoiceCollection As Collection
    Public InvoiceLineCollection As Collection
    Public InvoiceRetList As List(Of Invoice) ''6-15-15

    Public ExpenseLineAR As List(Of Line)

    Public EstimateCollection As Collection
    Public EstimateAdd As Estimate

    Public EstimateLineAdd As SalesItemLineDetail
    Public EstimateLineRetList As List(Of SalesItemLineDetail)
    Public EstimateLineRet As SalesItemLineDetail
    Public orEstimateLineAdd As SalesItemLineDetail	' 2-14-11
    ''' <summary>
    ''' No As clause, so this group field is Object.
    ''' </summary>
    Public EstimateLineGroupAdd

    '3-19-08
    Public EstimateQuery As Estimate
    Public EstimateRetList As List(Of Estimate)
    Public EstimateRet As Estimate
    Public EstimateMod As Estimate

    Public SalesOrderCollection As Collection

    Public SalesOrderAdd As SalesOrder
    Public SalesOrderLineAdd As SalesItemLineDetail
    Public SalesOrderLineRet As SalesItemLineDetail
    Public SalesOrderRet As SalesOrder
    Public SalesOrderRetList As List(Of SalesOrder)
    Public SalesOrderLineGroupAdd
    ''' <summary>
    ''' Declared As Line, not as SalesOrder.
    ''' </summary>
    Public SalesOrderMod As Line ''ver 2.0
    Public orSalesOrderLineMod As Line ''2-25-11

    '6-28-08
    Public SalesOrderQuery As SalesOrder 'should be same as Line
    Public SalesOrderLineGroupRet As Object

    Public SalesReceiptCollection As Collection
    Public SalesReceiptAdd As SalesReceipt
    Public SalesReceiptLineAdd As SalesItemLineDetail
    Public SalesReceiptLineRet As Line
    Public SalesReceiptRet As SalesReceipt
    Public SalesReceiptRetList As List(Of SalesReceipt)
    Public SalesReceiptLineGroupAdd
    Public orSalesReceiptLineAdd As Line '2-25-11
    Public OrSalesReceiptLineRet As Line
    Public SalesReceiptLineCollection As Collection

    '' 8-18-08
    Public SalesReceiptQuery As SalesReceipt
    Public SalesReceiptLineGroupRet
    Public SalesReceiptMod As SalesReceipt

    ' 6-10-08
    Public CreditMemoQuery As CreditMemo 'same as orCreditMemoAdd 
    ''' <summary>
    ''' Credit memo lines are kept both as detail objects and as full Line lists.
    ''' </summary>
    Public CreditMemoRetList As List(Of CreditMemo)
    Public CreditMemoRet As CreditMemo
    Public CreditMemoLineRet As SalesItemLineDetail
    Public CreditMemoLineRetList As List(Of SalesItemLineDetail)
    Public CreditMemoLineCollection As Collection
    Public CreditMemoCollection As Collection
    Public CreditMemoAppliedCollection As Collection ' applied credits
    Public CreditMemoAdd As CreditMemo  'same as Line
    Public CreditMemoMod As CreditMemo
    Public orCreditMemoLineAdd As Line '6-23-15
    Public CreditMemoLineAdd As Line
    Public CreditMemoLinesAR As List(Of Line)

    ' 7-28-09
    Public RefundReceiptQuery As RefundReceipt 'same as orRefundReceiptAdd 
    ''' <summary>
    ''' Refund receipts follow the same field pattern as credit memos.
    ''' </summary>
    Public RefundReceiptRetList As List(Of RefundReceipt)
    Public RefundReceiptRet As RefundReceipt
    Public RefundReceiptLineRet As SalesItemLineDetail
    Public RefundReceiptLineRetList As List(Of SalesItemLineDetail)
    Public RefundReceiptLineCollection As Collection
    Public RefundReceiptCollection As Collection
    Public RefundReceiptAppliedCollection As Collection ' applied credits
    Public RefundReceiptAdd As RefundReceipt 'same as Line
    Public RefundReceiptMod As RefundReceipt
    Public orRefundReceiptLineAdd As Line
    Public RefundReceiptLineAdd As Line
    Public RefundReceiptLinesAR As List(Of Line)
    Public RefundReceiptLineGroupAdd

    Public CustomerQuery As Customer

    ''4-8-07
    Public CustomerNm As String
    ''' <summary>
    ''' Name, real name, count and original-name flag are set separately for customers.
    ''' </summary>
    Public RealCustomerNm As String
    Public CustModCnt As Integer
    Public bIsOrigCustNm As Boolean

    ''9-20-07
    Public CustTaxCode As String
    Public CustTaxItem As String

    ' ver 3.0
    Public EmployeeQuery As Employee
    Public EmployeeRetList As List(Of Employee)

    ' ver 3.0
    Public CustomerTypeAdd As CustomerType
    Public CustomerTypeQuery As CustomerType
    Public CustomerTypeRetList As List(Of CustomerType)
    Public CustomerTypeRet As CustomerType
    Public CustomerTypeCollection As Collection

    ' ver 3.0
    Public VendorTypeAdd As VendorType
    Public VendorTypeQuery As VendorType
    Public VendorTypeRetList As List(Of VendorType)
    Public VendorTypeRet As VendorType
    Public VendorTypeCollection As Collection

    ''3-23-07
    Public ReceivePaymentRet As Intuit.Ipp.Data.Payment
    ''' <summary>
    ''' ReceivePaymentRet names the type in full as Intuit.Ipp.Data.Payment, while the list uses the
    ''' short name.
    ''' </summary>
    Public ReceivePaymentRetList As List(Of Payment)

    Public ReceivePaymentQuery As Payment
    Public ReceivePaymentAdd As Payment
    Public ReceivePaymentMod As Payment
    ''' <summary>
    ''' Object, late-bound.
    ''' </summary>
    Public TxnLineDetail 'Variant 7-26-06
    Public ReceivePaymentCollection As Collection

    '6-19-08
    Public SetCredit


    ''' <summary>
    ''' The PO vendor array has three Int16 counters.
    ''' </summary>
    Public POVendorsAR() As String
    Public ThisPOVendorNdx As Int16
    Public POVNdx As Int16
    Public ThisPONdx As Int16

    '3-20-08
    Public VendorAdd As Vendor
    Public VendorMod As Vendor
    Public VendorQuery As Vendor
    Public VendorRet As Vendor
    Public VendorRetList As List(Of Vendor)

    Public VendorCollection As Collection
    Public VendorName As String
    Public Vendor As String
    ''' <summary>
    ''' Vendor arrays include created and modified timestamps as strings and a confirmed flag array,
    ''' all sharing the prefix.
    ''' </summary>
    Public VendorNameAR() As String
    Public VendorIDAR() As String
    Public VendorCurrencyNameAR() As String	 ' ver 2.1
    Public VendorDateTimeCreatedStrAR() As String	' ver 2.2
    Public VendorDateTimeModStrAR() As String	' ver 2.2
    Public VendorConfirmedAR() As Boolean		' ver 2.2
    Public ThisVendorNdx As Integer
    Public VendorNdx As Integer

    Public PurchaseOrderLineCollection As Collection
    Public PurchaseOrderCollection As Collection

    ''6-9-15
    Public ExpenseLineRetList As List(Of AccountBasedExpenseLineDetail)
    ''' <summary>
    ''' Expense lines hold account-based detail objects.
    ''' </summary>
    Public ExpenseLineRet As AccountBasedExpenseLineDetail

    ''2-10-14
    Public BillAddAR() As Bill
    ''' <summary>
    ''' Item-based expense line details for the main, item and group cases.
    ''' </summary>
    Public ORItemLineAdd As ItemBasedExpenseLineDetail '10-25-12
    Public ItemLineAdd As ItemBasedExpenseLineDetail	'issue with item 2
    Public ItemGroupLineAdd As ItemBasedExpenseLineDetail '10-25-12
    Public ShipMethodAdd As ShipMethod ' 6-14-07
    Public ShipMethodQuery As ShipMethod ' 6-14-07
    Public ShipMethodRetList As List(Of ShipMethod)
    Public ShipMethodRet As ShipMethod ' 6-14-07
    Public ShipMethodCollection As Collection ' 6-14-07
    Public ItemTaxCode As String	' ver 2.1
    Public UseItemTaxCode As String 	   ' ver 2.1
    Public ItemInventoryAdd As Item
    ''' <summary>
    ''' Sales tax item rates are Doubles in their own array, apart from the names.
    ''' </summary>
    Public SalesTaxItemsAR() As String
    Public dSalesTaxItemsRateAR() As Double ' rates are big )
    Public SalesTaxNdx As Int16
    Public SalesTaxGroupNdx As Int16
    Public SalesTaxGroupItemsAR() As String

    Public ItemObj As Item

    ''12-12-08
    Public ItemMaxLen As Int16
    ''' <summary>
    ''' Item and name length limits are Int16, unset at 0.
    ''' </summary>
    Public NameMaxLen As Int16

    Public orItemRetList As List(Of Item)

    Public ItemQuery As Item
    Public ORItemRet As Item

    Public TxnLineID As String
    Public TxnId As String
    Public Template As String

    Public EditSequence As String

    Public ListID As String


    ''4-30-09
    Public SalesTxnTxnIDAR() As String
    ''' <summary>
    ''' Sales and purchase transactions each keep string arrays for id, edit sequence, number,
    ''' amount and name.
    ''' </summary>
    Public SalesTxnEditSequenceAR() As String
    Public SalesTxnNoAR() As String
    Public SalesTxnAmtAR() As String
    Public SalesTxnNameAR() As String
    Public SalesTxnPaymentTxnIDAR() As String
    Public SalesTxnPaymentEditSequenceAR() As String
    Public SalesTxnPaymentNoAR() As String
    Public SalesTxnPaymentAmtAR() As String
    Public SalesTxnPaymentNameAR() As String
    Public PurchaseTxnTxnIDAR() As String
    Public PurchaseTxnEditSequenceAR() As String
    Public PurchaseTxnNoAR() As String
    Public PurchaseTxnAmtAR() As String
    Public PurchaseTxnNameAR() As String

    ''' <summary>
    ''' Versions are held as Double, so 11.1 is compared as a number, not as text.
    ''' </summary>
    Public QBMaxVer As Double

    Public QBFCLatestVersion As Double

    Public VersionSupportedAR() As String

    Public EstimateEditSequence As String
    Public EstimateTxnId As String
    Public CustomerListIDfromEstimate As String

    Public CheckQuery As Purchase
    Public CheckRet As Purchase
    ''' <summary>
    ''' Checks use the SDK Purchase type for query, result, list and add.
    ''' </summary>
    Public CheckRetList As List(Of Purchase)   '  ver 2.5

    Public CheckAdd As Purchase

    Public CheckCollection As Collection

    Public EstimateLineCollection As Collection  ' 8-22-06

    '1-13-07
    Public StatusCode As Integer
    ''' <summary>
    ''' Status fields hold the code, message and severity of the last response.
    ''' </summary>
    Public StatusMessage As String
    Public StatusSeverity As String

    ''' <summary>
    ''' ResponseType is a Short.
    ''' </summary>
    Public ResponseType As Short

    Public BillQuery As Bill
    Public BillRet As Bill ''7-15-08
    Public BillFilter As Bill   '4-23-12

    Public BillRetList As List(Of Bill)    '  ver 2.4 '4-17-11

    Public BillLineCollection As Collection '8-28-06
    Public BillCollection As Collection		  '9-25-06

    '4-23-12
    Public VendorCredit As VendorCredit
    Public VendorCreditFilter As VendorCredit

    ''' <summary>
    ''' VenderCreditRetList is spelled differently from VendorCreditRetList, so the two are separate
    ''' fields.
    ''' </summary>
    Public VenderCreditRetList As List(Of VendorCredit)
    Public VendorCreditLineCollection As Collection '8-28-06

    Public ExpenseLineAdd As Line
    Public ExpenseLineAddList As List(Of Line)

    ''' <summary>
    ''' Item-change arrays share two counters; quantity arrays are Double, and a Boolean array
    ''' records whether each entry was already queried.
    ''' </summary>
    Public ItemChangedNdx As Integer
    Public ThisItemChangedNdx As Integer
    Public ItemChangedNamedAR() As String
    Public ItemChangedFNAR() As String
    Public ItemChangedListIDAR() As String
    Public ItemChangedMPNAR() As String
    Public ItemChangedDBIDAR() As String
    Public ItemChangedQtyOnHandAR() As Double
    Public ItemChangedQtyOnPOAR() As Double
    Public ItemChangedQtyOnSOAR() As Double
    Public ItemChangedQtyChangedNotUsedAR() As Double
    Public ItemChangedXPtrAR() As Integer
    Public ItemChangedAlreadyQueriedBolAR() As Boolean

    '8-13-12
    Public ItemLogicalType As String
    ''' <summary>
    ''' Logical item types are short codes; every type uses one letter except subtotal, which uses
    ''' two.
    ''' </summary>
    Public Const ItemLogicalTypeNormCon As String = ""
    Public Const ItemLogicalTypeShippingCon As String = "S"
    Public Const ItemLogicalTypeOtherCon As String = "O"
    Public Const ItemLogicalTypeTaxCon As String = "T"
    Public Const ItemLogicalTypeFeesCon As String = "F"
    Public Const ItemLogicalTypeDiscCon As String = "D"
    Public Const ItemLogicalTypePaymentCon As String = "P"
    Public Const ItemLogicalTypeSubTotalCon As String = "ST"

    Public ItemName As String
    Public Item As String
    Public ItemTypeStr As String '6-23-06

    '2-18-10
    Public DBItemType As String 'added for ItemService lines only

    ''' <summary>
    ''' ItemTypeCode is the SDK enum, while ItemTypeStr and DBItemType hold text.
    ''' </summary>
    Public ItemTypeCode As Intuit.Ipp.Data.ItemTypeEnum	'6-23-06

    Public InvoiceLineGroupAdd As SalesItemLineDetail
    Public ItemGroupLineRet As SalesItemLineDetail	' was Invoice
    Public DataExtName As String
    Public DataExtOwnerID As String    'obsolete 12-9-08
    ''' <summary>
    ''' No As clause, so Object.
    ''' </summary>
    Public DataExtType	'?? Input; Output;
    Public DataExtValue As String 'obsolete 12-9-08

    Public EstLineNdx As Int16
    Public orEstimateLineRet As SalesItemLineDetail	' ver 2.4 '12-19-07

    Public estNdx As Int16

    Public ORItemLineRetList As Item
    Public ORItemLineRet As Item ' ver 1.1 
    Public OrSalesOrderLineRet As SalesItemLineDetail
    ''' <summary>
    ''' A list of Object, so each element must be cast before member access under Option Strict On
    ''' code.
    ''' </summary>
    Public ResponseList As List(Of Object)

    Public orInvoiceLineMod As SalesItemLineDetail	' ver 2.5

    Public InvoiceAdd As Invoice
    Public InvoiceLineRet As SalesItemLineDetail

    Public InvoiceLineGroupRet As SalesItemLineDetail

    Public orInvoiceLineRet As SalesItemLineDetail

    Public InvoiceMod As Invoice

    Public orSalesOrderLineAdd As SalesItemLineDetail	' 2-18-02


    Public AccountRet As Account

    Public cName As String

    Public Terms As String

    Public StandardTermsAdd As Term

    Public TermsCollection As Collection
    Public TermsNamesAR() As String
    Public TermsNdx As Int16

    Public TermsQuery As Term   '3-4-08
    Public ORTermsRet As Term 	  '3-4-08
    Public ORTermsRetList As List(Of Term)

    Public StandardTermsRet As Term '2-26-15
    Public DateDrivenTermsRet As Term '2-26-15

    Public ItemGrp As String
    Public ItemNo As String
    Public ItemDesc As String
    Public custNm As String
    ''' <summary>
    ''' Invoice number and amounts are Object and may hold numbers or text.
    ''' </summary>
    Public InvNo 'Variant
    Public ItemTotAmt 'Variant
    Public InvAmt 'Variant

    ''(Was called from this app -- not through exe interface)
    Public CompanyPhone As String
    Public CompanyLegalProvince As String
    Public CompanyProvince As String
    Public CompanyLegalState As String
    Public CompanyLegalAddr4 As String
    Public CompanyLegalAddr2 As String
    Public CompanyCountry As String
    Public CompanyState As String
    Public CompanyAddr4 As String
    Public CompanyAddr2 As String
    Public CompanyLegalName As String
    Public CompanyAddr1 As String
    Public CompanyAddr3 As String
    Public CompanyCity As String
    Public CompanyPostalCode As String
    Public CompanyLegalAddr1 As String
    Public CompanyLegalAddr3 As String
    Public CompanyLegalCity As String
    Public CompanyLegalPostalCode As String
    Public CompanyWebSite As String
    Public CompanyEmail As String
    Public CompanyFax As String

    ''' <summary>
    ''' Object, unlike the string company fields.
    ''' </summary>
    Public CompanyLegalCountry 'Variant

    Public CompanyQuery As Company

    Public SalesOrderLineCollection As Collection

    '8-20-06
    Public RequestMsgSetJE ' ver 1.2
    ''' <summary>
    ''' The request and response message sets have no As clause, so each is Object and is resolved
    ''' late.
    ''' </summary>
    Public RequestMsgSetBill ' ver 1.2
    Public RequestMsgSet1 ' ver 1.2
    Public RequestMsgSetV ' ver 1.2
    Public RequestMsgSetP 'ver 2.2
    Public RequestMsgSetPurchase 'ver 2.2
    Public RequestMsgSetC ' ver 1.2
    Public RequestMsgSetE ' ver 1.2
    Public RequestMsgSetTQ  ' ver 2.4
    Public RequestMsgSetX ' ver 5.0
    Public RequestMsgSetPO ' ver 1.2
    Public RequestMsgSetRpt  ' ver 2.1
    Public RequestMsgSetRefund  ' ver 2.4
    Public RequestMsgSetOn  ' ver 2.6
    Public RequestMsgSetTT  ' ver 2.6
    Public RequestMsgSetVM ' ver 2.1

    Public RequestMsgSetCheck ' ver 2.5

    ''' <summary>
    ''' Response sets pair with the request sets by suffix.
    ''' </summary>
    Public ResponseMsgSetJE ' ver 1.2
    Public ResponseMsgSetBill  ' ver 1.2
    Public ResponseMsgSet1 ' ver 1.2
    Public ResponseMsgSetV ' ver 1.2

    Public ResponseMsgSetE ' ver 1.2
    Public ResponseMsgSetC ' ver 1.2
    Public ResponseMsgSetP ' ver 1.2
    Public ResponseMsgSetPurchase  ' ver 1.2
    Public ResponseMsgSetTQ  ' ver 2.4
    Public ResponseMsgSetX ' ver 5.0
    Public ResponseMsgSetPO ' ver 1.2
    Public ResponseMsgSetRpt  ' ver 2.1
    Public ResponseMsgSetRefund  ' ver 2.4
    Public ResponseMsgSetOn  ' ver 2.6
    Public ResponseMsgSetTT  ' ver 2.6
    Public ResponseMsgSetVM ' ver 2.1

    Public ResponseMsgSetCheck ' ver 2.5


    ''11-9-10
    ''9-29-6
    Public RequestMsgSetTrm
    ''' <summary>
    ''' Terms request and response sets are Object.
    ''' </summary>
    Public ResponseMsgSetTrm

    ''' <summary>
    ''' Object arrays needing ReDim before use.
    ''' </summary>
    Public RequestMsgSetAR() 'ver 1.1
    Public ResponseMsgSetAR()

    '3-25-09
    Public InvoiceAddAR() As Invoice
    ''' <summary>
    ''' Invoice add, line and group arrays; the group array is Object.
    ''' </summary>
    Public ORInvoiceAddLineAR() As SalesItemLineDetail
    Public InvoiceLineAddAR() As SalesItemLineDetail
    Public InvoiceLineGroupAddAR()

    '3-31-09
    Public InvoiceQuery As Invoice
    Public InvoiceFilter As Invoice '6-28-08
    Public InvoiceRet As Invoice

    ' 6-28-08
    Public rsList As List(Of Object)


    '9-20-06
    Public QBOpened As Boolean
    ''' <summary>
    ''' Vers has no As clause and so is Object.
    ''' </summary>
    Public Vers
End Class
