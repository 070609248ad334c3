' Declares the shared state of the IIF importer: Public module fields and constants that any
' procedure in the program can read and write while it matches IIF transaction type names to
' Intuit IPP data objects such as Invoice, Bill, Purchase and JournalEntry. Because everything
' lives in a Module, there is one copy per process. A value stored while handling one transaction
' stays visible to the next until something overwrites it. Arrays declared with empty parentheses,
' and List or Collection fields, start as Nothing and must be ReDim'd or created with New before
' use. The constants fix the transaction type texts, error codes, sentinel indexes and number
' formats that other procedures compare against.
Imports System.Data.SqlTypes
Imports Newtonsoft.Json
Imports IIFImporter.IIFOutputUtil
Imports System.Reflection
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Utility
Imports DevDefined.OAuth.Consumer
Imports DevDefined.OAuth.Framework
Imports Intuit.Ipp.Security
Imports OAuthAppLib.GetNewQBOTokens
Imports RestSharp
Imports Intuit.Ipp.Core.Configuration
Imports System.Collections.ObjectModel
Partial Module qbCommon

#Region "Collective Dimension Declarations 1"
#Region "QBFC Dimension Declarations"
    ''' <summary>
    ''' Hold the IPP CompanyInfo and Company entities. Like every object field here they are Nothing
    ''' until a procedure assigns them, so a reader must test for Nothing first.
    ''' </summary>
    Public CompanyInfoRet As CompanyInfo
    Public CompanyRet As Company
#End Region
#Region "Dimension Declarations 1"
    Public AccountAddSubIIF_Level As Short 'v4.3
    ''' <summary>
    ''' Equals CFMaxEn. If one limit is changed without the other, loops bounded by different
    ''' constants will disagree on how many custom fields exist.
    ''' </summary>
    Public Const QBMaxCustomFldsEn As Integer = 3
    ''' <summary>
    ''' A Date field starts at Date.MinValue, so until a refresh stores a time, any comparison
    ''' treats the last refresh as older than every real date.
    ''' </summary>
    Public QBOLastRefreshDate As Date
    Public Const _dummyProtocol As String = "https://"
    Public Const _dummyHost As String = "www.LorveTor.example/CantConnect.htm"
    ''' <summary>
    ''' Built at compile time by joining _dummyProtocol and _dummyHost, so editing either constant
    ''' changes this value with no other step.
    ''' </summary>
    Public Const _dummyURL As String = _dummyProtocol & _dummyHost
    Public TimerIdleLogoff As Integer
    ''' <summary>
    ''' Entries are separated by commas with no surrounding spaces. A plain substring test is loose
    ''' here: searching for BILL also finds BILLPMT, BILL CREDIT, BILL REFUND and BILLCRED. For an
    ''' exact match, split the list on commas or wrap both sides in commas, e.g. test whether
    ''' ",INVOICE," occurs in "," &amp; IIFTrnsTypes &amp; ",".
    ''' </summary>
    Public Const IIFTrnsTypes As String = "INVOICE,CASH SALE,BILL,BILLPMT,BILL CREDIT,BILL REFUND,PAYMENT,GENERAL JOURNAL," &
       "CHECK,CHEQUE,ESTIMATE,ITEM RECEIPT,DEPOSIT,PURCHORD,SALESORD,TRANSFER,TIMEACT,TIMETRACKING,CREDIT MEMO,STMT CHG,STATEMENT CHARGE,CCARD REFUND,CCARD CREDIT," &
       "CREDIT CARD,CREDITCARDCHARGE,CREDITCARDCREDIT,EXPENSE,TAX INVOICE,BILLCRED" 'v1.3 added  "CCARD REFUND,CCARD CREDIT,"
    ''' <summary>
    ''' Private, so only code inside qbCommon can read it. Every entry except SALESCRECEIPT also
    ''' appears in IIFTrnsTypes, and the same substring caution applies.
    ''' </summary>
    Private Const PlainIIFTransTypes As String = "GENERAL JOURNAL,INVOICE,TAX INVOICE,CREDIT MEMO,SALESCRECEIPT,ESTIMATE,SALESORD," &
       "TIMEACT,TIMETRACKING" 'v1.3
    ''' <summary>
    ''' A List field is Nothing until assigned New List(Of TimeActivity), so calling Add before that
    ''' throws NullReferenceException.
    ''' </summary>
    Public TimeActivityRetList As List(Of TimeActivity)
    Public TimeActivityRet As TimeActivity


    Public CurrencyNameVendor As String
    Public CurrencyNameCustomer As String
    Public CurrencyNameInput As String
    Public CurrencyCodeInput As String
    Public CurrencyCodeCustomer As String
    Public CurrencyCodeVendor As String
    ''' <summary>
    ''' These Short indexes default to 0, which is also a valid array index. If one is used to index
    ''' an array before it is set, it silently selects the first entry instead of failing.
    ''' </summary>
    Public CurrencyCustomerNdx As Short
    Public CurrencyInputNdx As Short
    Public CurrencyVendorNdx As Short 'v3.5
    ''' <summary>
    ''' Defaults to 0.0, so an amount multiplied by it before a rate is stored comes out as zero.
    ''' </summary>
    Public CurrencyXRateInputDbl As Double
    'NEW CODE TO HANDLE NON-HOME CURRENCY
    Public CurrencyHomeName As String
    Public CurrencyHomeCode As String
    Public CurrencyHomeNdx As Short
    Public CurrencyHomeFormat As String
    Public CurrencyHomeDecDigits As Short
    Public Const CurrencyPurchaseDecDigits As Short = 2
    ''' <summary>
    ''' Must stay in step with CurrencyPurchaseDecDigits, because the pattern has exactly two digits
    ''' after the point: 12.5 formats as 12.50 and 3.456 as 3.46.
    ''' </summary>
    Public Const CurrencyPurchaseFormat As String = "0.00"
    'END NEW CODE TO HANDLE NON-HOME CURRENCY

    Public Const QBODllFn As String = "BRIRORO.dll"
    ''' <summary>
    ''' A one-character state code, so any test against it must compare the single letter exactly.
    ''' </summary>
    Public Const QBConnectionStateNewCon As String = "N"
    ''' <summary>
    ''' A negative sentinel, so it can never equal a real zero-based array index. It differs from
    ''' ThisItemNdxAlreadyDoneCon, which keeps the two cases apart.
    ''' </summary>
    Public Const ThisItemNdxNotInQB As Integer = -99999939

    ''' <summary>
    ''' Address slot numbers: lines at 5, the named parts at 10 through 16, and AddrMaxEn 20 as the
    ''' top bound. An array declared with upper bound AddrMaxEn has 21 elements, 0 through 20.
    ''' </summary>
    Public Const AddrLinesEn As Short = 5
    Public Const AddrTypeEn As Short = 10
    Public Const AddrNoteEn As Short = 11
    ''' <summary>
    ''' Same slot as AddrNoteEn: both names address element 11, so writing through one overwrites
    ''' the other.
    ''' </summary>
    Public Const AddrNotesEn As Short = 11
    Public Const AddrCountyEn As Short = 12
    Public Const AddrCityEn As Short = 13
    Public Const AddrStateEn As Short = 14
    ''' <summary>
    ''' Shares slot 14 with AddrStateEn, so a state and a country subdivision cannot both be stored
    ''' at once.
    ''' </summary>
    Public Const AddrCountrySubDivisionEn As Short = 14
    Public Const AddrZipEn As Short = 15
    Public Const AddrCountryEn As Short = 16
    Public Const AddrMaxEn As Short = 20

    ''' <summary>
    ''' Microsoft.VisualBasic.Collection indexes from 1, not 0, and Add with a key already present
    ''' throws ArgumentException. Both rules hold for every Collection field in this module.
    ''' </summary>
    Public OrLineCollection As Collection


    'NEW CODE FOR HST and GST
    Public bChargeTax1 As Boolean
    ''' <summary>
    ''' Boolean fields start False and keep their last value across transactions until a procedure
    ''' reassigns them.
    ''' </summary>
    Public bChargeTax2 As Boolean
    Public sTax1Number As String
    Public sTax2Number As String
    'END NEW CODE FOR HST and GST

    Public ItemType As String

    Public MinReqSize As Short
    Public ClearMsgLen As Short
    ''' <summary>
    ''' Shares its name with the IPP Term type. In an As clause, Term still means the type, as
    ''' StandardTermsAdd shows, but in a member-access expression the bare name refers to this
    ''' field.
    ''' </summary>
    Public Term As Term
    'OAuth2 Globals

    Public TheContext As ServiceContext
    ''' <summary>
    ''' An IPP DataService is built from a ServiceContext, so TheContext has to be set before
    ''' TheDataService is created from it. Later assigning a new context to TheContext does not
    ''' change a service object already built.
    ''' </summary>
    Public TheDataService As DataService

    Public _ippRealmOAuthProfile As IppRealmOAuthProfile
    Public _ippRealmOAuthProfilex As IppRealmOAuthProfile

    Private Const TheCyberKeyNG1 As String = "AAa"
    Private Const TheCyberKey2 As String = "201"
    Private Const TheCyberKeyNG3 As String = "839AF"
    Private Const TheCyberKey4 As String = "1111"
    Private Const TheCyberKey5NG As String = "11222"
    Private Const TheCyberKey3 As String = "9"
    Private Const TheCyberKey1 As String = "ATx"
    Private Const TheCyberKeyNG2 As String = "BDeF34"
    Public Const TheCyberKey As String = "IIFQBO1234"

    'V4.5
    Public IsInventorySitesSupported As Boolean

    'NEW CODE TO DETERMINE TRANSACTION BEING AUTOCREATED v1.2
    Public DoingTrns As String
    Public TrnsType As String 'v1.3
    Public OriginalTrns As String 'v1.3 IIF original trns
    ''' <summary>
    ''' Module state outlives one transaction, so this flag stays True after a reversed transaction
    ''' until code resets it for the next.
    ''' </summary>
    Public TrnsWasReversed As Boolean 'v1.3
    Public IPPLineAR As List(Of Line)

    'END NEW CODE TO DETERMINE TRANSACTION BEING AUTOCREATED v1.2

    'NEW CODE FOR INTUIT SANDBOX
    Public Const TheConsumerKeyTest As String = "YOUR_SANDBOX_CONSUMER_KEY"
    Public Const TheConsumerSecretTest As String = "YOUR_SANDBOX_CONSUMER_SECRET"
    '
    Public Const CreditCardRefund As String = "CCARD REFUND"
    ''' <summary>
    ''' Its text matches the CCARD CREDIT entry in IIFTrnsTypes, just as CreditCardRefund and
    ''' TaxInvoice match their entries.
    ''' </summary>
    Public Const CCCredit As String = "CCARD CREDIT"
    Public Const TaxInvoice As String = "TAX INVOICE"
#End Region

    'NEW CODE TO HANDLE MULTIPLE INVENTORY SITES
    Public UseInventorySite As String

    Public Const QB As String = "QuickBooks"

    ''' <summary>
    ''' Shared index for the Invoice*AR arrays below, where entry i of each array describes the same
    ''' invoice. Resize them together, with ReDim Preserve, or their indexes drift apart.
    ''' </summary>
    Public InvoicePtr As Integer
    Public InvoiceRefNoAR() As String
    Public InvoiceTxnIDAR() As String
    Public InvoiceEditSequenceAR() As String

    ''' <summary>
    ''' Amounts and balances are stored as text here and as Double in InvoiceAmtDblAR. These are
    ''' separate arrays, so updating one does not update the other.
    ''' </summary>
    Public InvoiceAmtAR() As String
    Public InvoiceBalRemDblAR() As String
    Public InvoiceDateAR() As String
    Public InvoiceNameAR() As String
    Public InvoiceListIDAR() As String 'v4.3
    Public InvoiceAmtDblAR() As Double
    Public InvoiceConfirmedAR() As Boolean
    ''' <summary>
    ''' A Short tops out at 32767, so neither this pointer nor the entries of InvoiceAnsPtrsAR can
    ''' address more entries than that.
    ''' </summary>
    Public InvoiceAnsPtr As Short
    Public InvoiceAnsPtrsAR() As Short

    'END NEW CODE TO HANDLE MULTIPLE INVENTORY SITES

    Public CustTaxCode As String
    Public CustTaxItem As String
    Public ItemServiceRet As Item


    ''' <summary>
    ''' Has no space, unlike ITEM RECEIPT in IIFTrnsTypes, so IIF text compared to this constant
    ''' matches only after the space is removed.
    ''' </summary>
    Public Const ItemReceipt As String = "ITEMRECEIPT"

    Public Const BillRefund As String = "BILL REFUND"

    ' V1.1 RTL
    Public Const CustRefund As String = "CUSTREFUND"

    ''' <summary>
    ''' Same text as CustRefund, and RefundReceiptC likewise equals RefundReceipt, so either name of
    ''' each pair gives identical comparisons.
    ''' </summary>
    Public Const CustRefundC As String = "CUSTREFUND"

    Public Const RefundReceipt As String = "REFUND RECEIPT"

    Public Const RefundReceiptC As String = "REFUND RECEIPT"
    ''' <summary>
    ''' Matches the EXPENSE entry in IIFTrnsTypes exactly.
    ''' </summary>
    Public Const Expense As String = "EXPENSE"

    'Custom Field Defs
    Public CFTrnsAR() As String 'v1.4

    Public EmployeeRet As Employee
    Public EmployeeAdd As Employee

    Public EMPNm As String


    ''' <summary>
    ''' A middle-dot separator: Split("4000·Sales", QBAccntSepChr) returns "4000" and "Sales", the
    ''' kind of pair AccntNumberSplit and AccntNameSplit can hold.
    ''' </summary>
    Public Const QBAccntSepChr As String = "·"
    Public AccntNumberSplit As String
    Public AccntNameSplit As String

    '
    Public TrnsObj As Object


    ''' <summary>
    ''' Declared without As, so it is Object and calls on it are late-bound, resolved only at run
    ''' time. The same holds for every field below declared without a type.
    ''' </summary>
    Public WhichRequestMsgSet
    ''' <summary>
    ''' The request and response message sets are plain Object, so member names used on them are
    ''' checked only when the call runs, not at build time.
    ''' </summary>
    Public RequestMsgSetA As Object
    Public RequestMsgSetPM As Object
    Public RequestMsgSetTQ As Object 'v1.4
    Public RequestMsgSetT As Object

    ''' <summary>
    ''' Visual Basic identifiers ignore case, so responseMsgSetA is the same name wherever code
    ''' writes it as ResponseMsgSetA.
    ''' </summary>
    Public responseMsgSetA As Object
    Public responseMsgSetPM As Object
    Public responseMsgSetTQ As Object  'v1.4
    Public responseMsgSetT As Object
    Public RequestMsgSetPayments As Object

    Public RequestMsgSetJE As Object
    Public RequestMsgSetBill As Object
    Public RequestMsgSet1 As Object
    Public RequestMsgSetV As Object
    Public RequestMsgSetI As Object
    Public RequestMsgSetD As Object
    Public RequestMsgSetP As Object
    Public RequestMsgSetPurchase As Object
    Public RequestMsgSet As Object

    Public RequestMsgSetC As Object
    Public RequestMsgSetQ As Object
    Public RequestMsgSetE As Object
    Public RequestMsgSetX As Object
    Public RequestMsgSetPO As Object
    Public RequestMsgSetRpt As Object
    Public RequestMsgSetRefund As Object
    Public RequestMsgSetOn As Object
    Public RequestMsgSetTT As Object
    Public RequestMsgSetVM As Object
    Public RequestMsgSetCheck As Object
    Public ResponseMsgSetJE As Object
    Public ResponseMsgSetBill As Object
    Public ResponseMsgSet1 As Object
    Public ResponseMsgSetV As Object
    Public ResponseMsgSetI As Object
    Public ResponseMsgSetQ As Object
    Public ResponseMsgSetE As Object
    Public ResponseMsgSet As Object
    Public ResponseMsgSetC As Object
    Public ResponseMsgSetP As Object
    Public ResponseMsgSetPurchase As Object
    Public ResponseMsgSetD As Object
    Public ResponseMsgSetX As Object
    Public ResponseMsgSetPO As Object
    Public ResponseMsgSetRpt As Object
    Public ResponseMsgSetRefund As Object
    Public ResponseMsgSetOn As Object
    Public ResponseMsgSetTT As Object
    Public ResponseMsgSetVM As Object
    Public ResponseMsgSetCheck As Object
    Public RequestMsgSetTrm As Object
    Public ResponseMsgSetTrm As Object

    ''' <summary>
    ''' An array of Object with no bounds, so it is Nothing until ReDim gives it a size.
    ''' </summary>
    Public RequestMsgSetAR() As Object


    ''' <summary>
    ''' Cursor for the BillPaymentCache*AR arrays, which share one index per cached bill payment.
    ''' BillCachePtr and VendorCreditCachePtr follow the same pattern for their own arrays.
    ''' </summary>
    Public BillPaymentCachePtr As Integer
    Public BillPaymentCacheRefNoAR() As String
    Public BillPaymentCacheDateAR() As String
    Public BillPaymentCacheTxnNOAR() As String
    Public BillPaymentCacheNameAR() As String
    Public BillPaymentCacheListIDAR() As String
    Public BillPaymentCacheAmtAR() As String
    ''' <summary>
    ''' Integer answer pointers here, while InvoiceAnsPtrsAR and VendorCreditAnsPtrsAR are Short, so
    ''' this list can index past 32767.
    ''' </summary>
    Public BillPaymentAnsPtrsAR() As Integer
    Public BillPaymentAnsPtr As Integer

#End Region
#Region "Collective Dimension Declarations 2"

#Region "custom field declarations 1"
    ''' <summary>
    ''' ReDim X(CFMaxEn) creates four elements, 0 through 3, because Visual Basic array bounds are
    ''' upper indexes, not counts.
    ''' </summary>
    Public Const CFMaxEn As Short = 3 ' 3.5
    Public IIFCUSTFLDXXNamesItemsAR() As String
    ''' <summary>
    ''' Each InUse flag pairs with the name at the same index in IIFCUSTFLDXXNamesItemsAR, and the
    ''' Other arrays pair the same way. Elements default to False after ReDim.
    ''' </summary>
    Public IIFCUSTFLDXXInUseItemsAR() As Boolean
    Public IIFCUSTFLDXXNamesOtherAR() As String ' for use in NONITEM TRNSACT LIST COLUMNS
    Public IIFCUSTFLDXXInUseOtherAR() As Boolean
    Public IIFCustomFldUserOtherAR() As String ' for use in overriding  NONITEM TRNSACT LIST COLUMNS (v3.5 Custom Fields)
    'END IIF COMPANY-DEFINED CUSTOM FIELDS

    Public IIFcfTrnsExpDefNdx As Integer
    'NEW CODE FOR HEADER ITEM CUSTOM FIELDS
    Public IIFCfTrnsExpDefNamesAR() As String
    ''' <summary>
    ''' These pointer arrays run alongside the names arrays: IIFCfTrnsExpDefHdrPtrAR(i) goes with
    ''' IIFCfTrnsExpDefNamesAR(i). The SPL trio is laid out the same way with its own index.
    ''' </summary>
    Public IIFCfTrnsExpDefHdrPtrAR() As Integer
    Public IIFcfSPLExpDefNdx As Integer
    Public IIFcfSPLExpDefNamesAR() As String
    Public IIFcfSPLExpDefHdrPtrAR() As Integer
    'END NEW CODE FOR HEADER ITEM CUSTOM FIELDS
#End Region

    Public Const NameMax As Short = 230
    Public QBCompanySelectedFromForm As String
    Public QBCompanySelectedFromFormAR() As String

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
    ''' Ends in a backslash, so a subkey or value name such as QBOEKeyInstallIDCon can be appended
    ''' with no separator.
    ''' </summary>
    Public Const QBOEKeyCon As String = "Software\Intuit\QBOEQBXMLRP\"
    Public Const QBOEKeyInstallIDCon As String = "InstallationID"
    Public Const QBOEKeyConnTktCon As String = "ConnTkt"

    Public ItemName As String
    Public Refnum As String

    Public LineAmountStr As String

    Public ThisPriceLevelNdx As Integer
    Public PriceLevelNameAR() As String
    Public PriceLevelListAR() As String
    Public PriceLevelEditSequenceAR() As String
    Public PriceLevelNdx As Integer
    ''' <summary>
    ''' The price level Collections index from 1, while the price level arrays above index from 0.
    ''' </summary>
    Public PriceLevelCollection As Collection
    Public PriceLevelItemCollection As Collection

    'NEW CODE FOR QBO MULTIPLE CONNECTIONS

    Public QBOEConnectionsAR() As String
    Public QBCOECurrNdx As Integer
    Public QBOECurrentName As String
    Public QBOECurrentConnTkt As String
    Public QBOECurrentInstallId As String
    Public QBOECurrentNdx As Integer

    Public qbVerMajor As Short
    Public qbVerMinor As Short
    ''' <summary>
    ''' ThisQBVerMajor/Minor and qbVerMyMajor/Minor hold the same pair, 11 and 0, so comparing
    ''' qbVerMajor against either pair gives the same answer.
    ''' </summary>
    Public Const ThisQBVerMajor As Short = 11
    Public Const ThisQBVerMinor As Short = 0
    Public Const qbCountryMaxQBMax As Short = 8
    Public Const qbVerMyMajor As Short = 11
    Public Const qbVerMyMinor As Short = 0
    Public qbXMLMaxVerMajor As Short
    Public qbXMLMaxVerMinor As Short


    ''' <summary>
    ''' Same IPP type as TimeActivityRet, so either field can hold a time activity.
    ''' </summary>
    Public TimeTrackingRet As TimeActivity
    'V4.5 Prefix
    Public ItemParentName As String

    ''' <summary>
    ''' String flags, not Booleans. CStr(True) gives True, which matches AutoApplyTrue, but BYTXNID
    ''' has no Boolean form, so compare the text.
    ''' </summary>
    Public Const AutoApplyTrue As String = "True"
    Public Const AutoApplyFalse As String = "False"
    Public Const AutoApplyByTxnId As String = "BYTXNID"


    ''' <summary>
    ''' Ends with a literal double quote, so QBTermsCon &amp; "Net 30" &amp; Chr(34) yields
    ''' QuickBooks Terms "Net 30" with the name quoted.
    ''' </summary>
    Public Const QBTermsCon As String = "QuickBooks Terms """
    Public Const QBPayMethodCon As String = "Payment Method """
    ''' <summary>
    ''' In an expression, Payment means this String constant, while in an As clause it still names
    ''' the IPP Payment type, as ReceivePaymentRet shows. Bill, Deposit, Estimate and SalesOrder
    ''' carry the same double meaning.
    ''' </summary>
    Public Const Payment As String = "PAYMENT"


    Public Const CashSale As String = "CASH SALE"
    Public Const CashRefund As String = "CASH REFUND"

    Public Const CreditMemo As String = "CREDIT MEMO"


    Public Const GeneralJournal As String = "GENERAL JOURNAL"


    ''' <summary>
    ''' SALES RECEIPT is not in IIFTrnsTypes, and SALES ORDER differs from the list's SALESORD, so
    ''' these constants do not match raw IIF type text.
    ''' </summary>
    Public Const SalesReceipt As String = "SALES RECEIPT"
    ''' <summary>
    ''' IIFTrnsTypes carries both STATEMENT CHARGE and the short form STMT CHG as separate entries.
    ''' </summary>
    Public Const StatementCharges As String = "STATEMENT CHARGE"


    Public Const Estimate As String = "ESTIMATE"

    Public Const PurchOrdUC As String = "PURCHORD"


    Public Const CreditCard As String = "CREDIT CARD"


    Public Const BillPMT As String = "BILLPMT"


    Public Const SalesOrder As String = "SALES ORDER"
    Public Const SalesOrderFullNoSp As String = "SALESORDER"
    Public Const Check As String = "CHECK"
    ''' <summary>
    ''' CHECK and CHEQUE appear in IIFTrnsTypes as two separate entries.
    ''' </summary>
    Public Const Cheque As String = "CHEQUE"
    Public Const Deposit As String = "DEPOSIT"
    Public Const TRANSFER As String = "TRANSFER"
    Public Const BillPaymentCheck As String = "BILLPAYMENTCHECK"
    Public Const BillPayment As String = "BILLPAYMENT"
    ''' <summary>
    ''' Mixed case, unlike TIMETRACKING in IIFTrnsTypes, so under the default Option Compare Binary,
    ''' "TimeTracking" = "TIMETRACKING" is False.
    ''' </summary>
    Public Const TimeTracking As String = "TimeTracking"
    Public Const Bill As String = "BILL"
    ''' <summary>
    ''' CREDITCARDCHARGE and CREDITCARDCREDIT match list entries exactly, while CreditCard is the
    ''' spaced CREDIT CARD entry.
    ''' </summary>
    Public Const CreditCardCharge As String = "CREDITCARDCHARGE"
    Public Const CreditCardCredit As String = "CREDITCARDCREDIT"

    'V2.0
    Public VendorCreditAdd As VendorCredit
    Public VendorCreditQuery As VendorCredit
    Public BillPaymentAdd As BillPayment
    Public BillPaymentRet As BillPayment
    Public VendorCreditRet As VendorCredit
    Public VendorCreditRetList As List(Of VendorCredit)
    Public VendorCreditCollection As Collection
    'V1.4 Bills and Related Credits P1
    Public VendorCreditAnsPtrsAR() As Short
    Public VendorCreditAnsPtr As Short
    ''' <summary>
    ''' Cursor shared by the six VendorCreditCache*AR arrays, so all six must be resized together.
    ''' </summary>
    Public VendorCreditCachePtr As Integer
    Public VendorCreditCacheRefNoAR() As String
    Public VendorCreditCacheDateAR() As String
    Public VendorCreditCacheTxnNOAR() As String
    Public VendorCreditCacheNameAR() As String
    Public VendorCreditCacheListIDAR() As String
    Public VendorCreditCacheAmtAR() As String

    Public DepositCollection As Collection
    Public BillPaymentCheckAdd As BillPayment
    Public BillPaymentCheckRet As BillPayment
    Public BillPaymentCheckRetList As List(Of BillPayment)
    Public BillPaymentCheckQuery As BillPaymentCheck
    Public BillPaymentCreditCardAdd As BillPaymentCreditCard

    ''' <summary>
    ''' Charges, credits and checks (CheckAdd, CheckRet) all use the IPP Purchase type, so the
    ''' declared type alone does not tell them apart.
    ''' </summary>
    Public CreditCardChargeAdd As Purchase

    Public CreditCardChargeQuery As Purchase
    Public CreditCardChargeRet As Purchase
    Public CreditCardChargeRetList As List(Of Purchase)
    Public CreditCardCreditAdd As Purchase

    Public CreditCardCreditQuery As Purchase
    Public CreditCardCreditRet As Purchase
    Public CreditCardCreditRetList As List(Of Purchase)
    Public CreditCardInfo


#Region "Report Declarations"
    ''' <summary>
    ''' sRepPgmNamesAR and iRepNdxAR are laid out as a pair of same-index arrays.
    ''' </summary>
    Public sRepPgmNamesAR() As String
    Public iRepNdxAR() As Integer
    Public iRepMax As Integer
    ''' <summary>
    ''' These field position values default to 0, so if one is used as an index before being set, it
    ''' reads position 0 instead of failing.
    ''' </summary>
    Public iRepFDate As Integer
    Public iRepFAmount As Integer
    Public iRepFType As Integer
    Public iRepFRefNo As Integer
    Public iRepFOpenBal As Integer
    Public iRepFQty As Integer
    Public iRepPFCofSales As Integer
    Public iRepFAvgPrice As Integer
#End Region


    Public QBOpenTimer As Double
    ''' <summary>
    ''' Starts at Date.MinValue. QBOpenTimer is a separate Double and is not derived from this value
    ''' automatically.
    ''' </summary>
    Public QBOpenTime As Date


#End Region
#Region "Tax Code Declarations"
    Public TaxCode As String
    Public TaxNonCode As String
    Public TaxNamesAR() As String
    Public TaxNamesNdx As Integer
    Public TaxNameTypeAR() As ItemTypeEnum
    Public QBMaxAddrLines As Short 'v2.0
    Public TaxCodeCollection As Collection
#End Region
#Region "Built In Parts A 1"
    Public Memo As String
    Public UPC As String
    Public MPN As String
    'V3.0
    Public ASin As String
    Public ISBN As String

    Public ProductTaxCode As String
    Public RepCustPriceLvlFndAR() As String 'v3.0 moved
    Public RepCustPriceLvlRepAR() As String 'v3.0 moved
    Public RepCustPriceLvlNdx As Integer
#End Region
#Region "Accounts Part A 1"
#Region "QBO API V3"


    Public CurrencyQuery As Currency
    Public CurrencyRet As Currency
    ''' <summary>
    ''' The currency arrays below are a set of same-shaped arrays; keeping them one length lets a
    ''' single index read every attribute of a currency.
    ''' </summary>
    Public CurrencyRetList As List(Of Currency)
    ' Declarations for Currency
    Public CurrencyNameAR() As String
    Public CurrencyCodeAR() As String
    Public CurrencyNdx As Short
    Public CurrencyDecPlacesIntAR() As Short
    Public CurrencySymbolAR() As String
    Public CurrencyThousandSepAR() As String

    Public CurrencySysmbolPosAR() As Short
    ''' <summary>
    ''' After ReDim, every rate element is 0.0, so an unfilled rate turns any amount multiplied by
    ''' it into zero.
    ''' </summary>
    Public CurrencyXRateAR() As Double
    Public CurrencyDecSepAR() As String
    Public CurrencyIDAR() As String
    Public CurrencyCollection As Collection
    'V3.5
    Public JournalEntryAddsPostNormalLO As List(Of JournalEntry)
    ''' <summary>
    ''' A list of lists: each inner List(Of Line) must be created with New before lines are added,
    ''' or Add throws NullReferenceException.
    ''' </summary>
    Public JEIIPLinesLO As List(Of List(Of Line))
    Public ThisJEPostNdx As Integer
    Public TheJEPostNdx As Integer
    Public ORJournalLineList As JournalEntry

    Public JournalEntryCollection As Collection
    Public JournalEntryLinesCollection As Collection
    Public JournalEntryQuery As JournalEntry
    Public JournalEntryRet As JournalEntry
    Public JournalEntryRetList As List(Of JournalEntry)

    ''' <summary>
    ''' Credit and debit lines share the JournalEntryLineDetail type, so only the values set on each
    ''' object distinguish the side.
    ''' </summary>
    Public JournalCreditLine As JournalEntryLineDetail
    Public JournalDebitLine As JournalEntryLineDetail




    Public bQBOthersNotSupported As Boolean
    Public bEstimatesSupported As Boolean
    ''' <summary>
    ''' QBOtherNNInd is a prefix of the other three markers, so StartsWith(QBOtherNNInd) is True for
    ''' --Other--, --Other1--, --Other2-- and --Other3--. Picking one marker needs exact equality.
    ''' </summary>
    Public Const QBOtherNNInd As String = "--Other"
    Public Const QBOtherInd As String = "--Other--"
    Public Const QBOther1Ind As String = "--Other1--"
    Public Const QBOther2Ind As String = "--Other2--"
    Public Const QBOther3Ind As String = "--Other3--"
    Public bIterationNotSupported As Boolean
    Public ItemOtherChargeRetList As List(Of Item)
    Public ItemHandlingListID As String
    Public ItemDonationsListID As String 'v3.3
    Public ItemDiscountListID As String
    Public ItemFeesListID As String
    Public ItemShippingListID As String
    Public ItemShippingDesc As String
    ''' <summary>
    ''' Typed Object because it has no As clause, next to the separately typed ItemShippingObj.
    ''' </summary>
    Public ItemShippingOrObj
    Public ItemShippingObj As Object
    Public ItemShippingOrType As ItemTypeEnum
    Public ItemOtherListID As String
    Public ItemOtherDesc As String
    Public ItemOtherOrObj
    Public ItemOtherObj As Object
    Public ItemOtherOrType As ItemTypeEnum
    ''' <summary>
    ''' These XPtr fields default to 0, so code using them as indexes cannot tell an unset pointer
    ''' from entry 0, unlike the negative ThisItemNdxNotInQB sentinel.
    ''' </summary>
    Public ItemOtherItemXPtr As Integer
    Public ItemHandlingItemXPtr As Integer
    Public ItemDonationsItemXPtr As Integer
    Public ItemDiscountItemXPtr As Integer
    Public ItemShippingItemXPtr As Integer
    Public ItemFeesItemXPtr As Integer
#End Region
#End Region
#Region "Params for QBO ONLY"


    Public PORespMsgSetCollection As Collection
    Public POInvoiceMsgSetCollection As Collection
    Public BillRespMsgSetCollection As Collection
    Public BillInvoiceMsgSetCollection As Collection

#End Region

#Region "Report specific stuff" 'V1.0

    ''' <summary>
    ''' Two-dimensional, so ReDim Preserve can change only the last dimension; anything grown with
    ''' Preserve must grow along the second index.
    ''' </summary>
    Public ReportDataAR(,) As String
    Public ReportTitleAR() As String
    Public ReportColDescAR() As String
    Public RepDataAR(,) As String
    Public RepTitleAR() As String

    Public RepTotalAR() As String

#End Region
#Region "QB Version Info"
    Public QBCompanyFileNameCurr As String
    Public QBCompanyFileNameCurrTLG As String
    Public IncludeRetElNOTSupported As Boolean
    Public DataExt
    Public bQBLineDEsNotSupported As Boolean
    Public IncludeRetElementsNOTSupported As Boolean

#End Region
#Region "Params for QBFC"
    Public HostResponse

    Public SupportedVersions
    Public TheTdet
    Public TheLDet
    Public Tax2RetFromQBStr As String
    Public sQBRetTxnTaxTotal As String
    ''' <summary>
    ''' Tax, subtotal and amount values are each held twice, as text and as Double. The pairs are
    ''' independent fields, so code that parses the string must also assign the Double.
    ''' </summary>
    Public AmtRetFromQBStr As String
    Public Tax1RetFromQBStr As String
    Public SubTotRetFromQBStr As String
    Public Tax2RetFromQBDbl As Double
    Public TaxTotRetFromQBDbl As Double
    Public AmtRetFromQBDbl As Double
    Public Tax1RetFromQBDbl As Double
    Public SubTotRetFromQBDbl As Double
    Public PreferencesRet As Preferences

#End Region
#Region "Customer Part A1"
    Public Cust1ListID As String
    Public Cust1Name As String
    Public Cust1Ret As Customer
    ''' <summary>
    ''' Cust1ListIDAR and Cust1RetAR are separate arrays, so keeping an ID at the same index as its
    ''' Customer is up to the code that fills them.
    ''' </summary>
    Public Cust1ListIDAR() As String
    Public Cust1RetAR() As Customer
    Public CustomerNewName As String
    Public TheCustomerListID As String

    ' V3.0
    Public UseCustomerTerms As String
    Public UseCustomerType As String

#End Region



#Region "Item Part A1"

    Public itemServiceModMod As Item

    Public qbMaj As Short
    Public qbMin As Short
    Public CostStr As String
    Public CostDbl As Double
    Public CostAmtStr As String
    ''' <summary>
    ''' Cost values are kept both as text and as Double, like the amount pairs above, and neither
    ''' updates the other.
    ''' </summary>
    Public CostAmtDbl As Double
#End Region


#Region "General Support 1"
    Public QBCompFile As String
    Public Doing As String

    Public ClassNameMaxLen As Short
    Public ReqMinLen As Short
    Public QBMaxAddrLen As Short

    Public DocNumWithPrefix As String 'V1.2

    'V1.2
    Public UseDocNum As String
    Public UseDocNumPrefix As String
    Public iDocNumMaxLen As Short
    Public bTaxIsGroup As Boolean

    Public Const InstallQBFC As Boolean = True
    ''' <summary>
    ''' Visual Basic run-time error numbers, compared against Err.Number: 429 is raised when a COM
    ''' object cannot be created, and 438 when an object lacks the called member.
    ''' </summary>
    Public Const ErrActiveXNotInstalled As Short = 429
    Public Const ErrFunctionNotSupported438 As Short = 438

    'QBXML ERRORS (32 bit)
    Public Const qbErrNotInVer As Integer = &H8004030B ' Tag "abc" is not valid in version "1.0"
    ''' <summary>
    ''' qbErrCommErr and QBErrCouldNotAsIs share -2147220477, qbErrNotUp and qbErrNotStarted share
    ''' -2147220458, and qbErrOELoginFailed and qbErrOEUnexceptedTag share &amp;H80040301. When
    ''' equal values sit in one Select Case, only the first matching Case runs.
    ''' </summary>
    Public Const qbErrCommErr As Integer = -2147220477
    Public Const QBErrCouldNotAsIs As Integer = -2147220477 'Cannot find specified report. The name may be incorrect.
    Public Const qbErrStringTooLong As Integer = -2147220732 'Expected: 255 characters or less, received: 256 characters
    Public Const qbErrQBOEConnNotInstalled As Integer = &H80040308
    Public Const qbErrNotAuth As Integer = -2147220460
    Public Const qbErrNotAuth2 As Integer = -2147220454
    Public Const qbErrNotOpen As Integer = -2147220457 'IDS is not yet open
    Public Const qbErrNotUp As Integer = -2147220458
    Public Const qbErrNotStarted As Integer = -2147220458
    Public Const qbErrNeedsConnector As Integer = -2147220433 ' Quickbooks connector application needed
    Public Const qbErrNotUp2 As Integer = -2147220472
    Public Const qbErrWrongVer As Integer = -2147220445 'This operation does not exist in specified version "1.2"
    'QBOEXML Errors (above limit)
    Public Const qbErrOELoginFailed As Integer = &H80040301
    Public Const qbErrOEUnexceptedTag As Integer = &H80040301
    Public qbCountry As String
    ''' <summary>
    ''' Short constants: &amp;H212 is 530, &amp;H406 is 1030 and &amp;H21C is 540. They stay
    ''' positive because each fits in 16 bits with the top bit clear.
    ''' </summary>
    Public Const qbErrIgnore As Short = &H212
    Public Const qbErrNotSupported As Short = &H406 'Processing instruction not supported
    'Errors during QBOE (above limit)
    Public Const qbErrOENoConn As Integer = &H80040420
    Public Const QBErrOETooMany As Short = &H21C
#End Region

    Public Email As String
    Public Desc As String
    Public State As String

    Public City As String

    Public PostalCode As String
    ''' <summary>
    ''' Class is a reserved word and cannot be a bare identifier, which is also why the type below
    ''' is written [Class] in brackets.
    ''' </summary>
    Public Class_Renamed As String
    Public ShipMethod As String

    Public PhoneNo As String
    Public PhoneNo2 As String
    Public nxtPhoneNo As String
    Public nxtPhoneNo2 As String

    'V4.5 adds
    Public RegistryConnTkt As String
    Public RegistryAppLogin As String
    Public RegistryAppID As String
    Public RegistryInstallationID As String

    ''' <summary>
    ''' cAppLoginOld equals cAppLogin and cAppIDOld equals cAppID, so old and new values compare
    ''' equal.
    ''' </summary>
    Public Const cAppLoginOld As String = "AaaTeXSSI"
    Public Const cAppIDOld As String = "YOUR_APP_ID"

    Public Const cAppLogin As String = "AaaTeXSSI"
    Public Const cAppID As String = "YOUR_APP_ID"

    Public Const cAppNameOldCon As String = "LorveTorShoppingCartIntegratorOE" '1.3


    Public ENConnection
    Public qbTicket
    Public qbPost
    Public TrnsAddObj
    Public HowPaySalesTax As PaySalesTaxEnum '3.0
    Public PaySalesTax As Short ' in v3.1 changed to PaySalesType or toggled always to zero (continue charging until definitively stopped) Sales Tax '1.3
    Public DefaultNonTaxableSalesTaxCode As String
    Public DefaultItemSalesTax As String
    Public DefaultTaxableSalesTaxCode As String
    Public ZeroSalesTaxName As String
    Public ZeroSalesTaxListID As String


    ''' <summary>
    ''' Three distinct negative codes, and the two don't-know values differ, so a test for an
    ''' unknown setting must check both -33 and -22.
    ''' </summary>
    Public Const PaySalesTaxDontKnowCon As Short = -33 '3.0 Do not know if you pay Sales Tax:
    Public Const PaySalesTaxDontKnow2Con As Short = -22 '3.0 Do not know if you pay Sales Tax:
    Public Const PaySalesTaxNone As Short = -11 '3.0  Do not pay Sales Tax:

    Public IsNotUsingCustomerTaxCode As Boolean 'V3.0
    Public IsNotUsingVendorTaxCode As Boolean 'V3.0
    Public IsNotUsingAmountsIncludeTax As Boolean 'V3.0

    ''' <summary>
    ''' Class data is kept both in a Collection, which is 1-based, and in arrays of names, full
    ''' names, IDs and edit sequences, which are 0-based.
    ''' </summary>
    Public ClassCollection As Collection
    Public ClassNameAR() As String
    Public ClassFNAR() As String
    Public ClassListIDAR() As String
    Public ClassEditSequenceAR() As String
    Public ClassName As String
    Public ClassID As String


    ''' <summary>
    ''' A String field, while DepartmentRet below is typed Department; in an As clause the name
    ''' still resolves to the IPP type.
    ''' </summary>
    Public Department As String
    Public DepartmentID As String
    Public ClassQuery As [Class]
    Public ClassRetList As List(Of [Class])
    Public ClassRet As [Class]

    Public ClassAdd As [Class]

    'V4.5 Contains some Duplicate For Class
    Public DepartmentRet As Department
    Public DepartmentSalesRet As Department
    Public DepartmentCollection As Collection
    Public SalesTaxCodeQuery As TaxCode
    Public SalesTaxCodeRet As TaxCode
    Public SalesTaxCodeRetList As List(Of TaxCode)


    Public SalesTaxCodeCollection As Collection
    Public SalesTaxCodesAR() As String
    ''' <summary>
    ''' After ReDim, every element is False, so an entry that was never filled reads as not taxable.
    ''' </summary>
    Public SalesTaxCodeIsTaxableAR() As Boolean
    Public SalesTaxCodeName As String 'v1.2

    Public upItemTaxCode As String
    Public sTaxNdx As Short
    ''' <summary>
    ''' Two-dimensional like ReportDataAR, so ReDim Preserve can grow only its second index.
    ''' </summary>
    Public SalesTaxCodesRateDblAR(,) As Double
    ''' <summary>
    ''' Declared without As, so these are Object arrays: elements can hold any type and are Nothing
    ''' after ReDim.
    ''' </summary>
    Public SalesRepNamesAR()
    Public SalesRepInitialsAR()
    Public SalesRepNdx As Short
    Public SalesRepCollection As Collection '(v3.5)
    Public Rep As String
    Public SalesRepQuery
    Public SalesRepMod
    Public SalesRepRetList As List(Of Object)
    Public SalesRepRet
    Public PaymethMethodCollection As Collection
    Public PayMethAR()
    Public PayMethListIDAR()
    Public PayMNdx As Short
    Public PayMethSyncTokenAR()

    Public PaymentMethodCollection As Collection
    Public PaymentMethodQuery As PaymentMethod

    Public PaymentMethodAdd As PaymentMethod
    Public PaymentMethodRetList As List(Of PaymentMethod)
    Public PaymentMethodRet As PaymentMethod
    Public PaymentLine As Line
    Public TransactionCollection As Collection
    Public TransactionQuery
    Public TransactionRet
    Public TransactionRetList
    Public TransactionTypeFilter
    Public TransactionModifiedDateRangeFilter
    Public TransactionItemFilter
    Public TransactionFilter
    Public TransactionEntityFilter
    Public TransactionDateRangeFilter
    Public TransactionClassFilter
    Public TransactionAccountFilter
    Public InvoiceLineAdd As Line

    'V3.5 safekeeping
    Public orInvoiceLineAdd As Line


    Public InvoiceCollection As Collection
    Public InvoiceLineCollection As Collection
    Public InvoiceRetList As List(Of Invoice)
    Public EstimateCollection As Collection
    Public EstimateAdd As Estimate
    Public EstimateLineAdd As Line
    Public EstimateLineRetList As List(Of Line)
    Public EstimateLineRet As Line
    Public EstimateLineGroupRet As Line
    Public orEstimateLineAdd As Line
    Public EstimateLineGroupAdd As Line
    Public EstimateQuery As Estimate

    Public EstimateRetList As List(Of Estimate)
    Public EstimateRet As Estimate
    Public EstimateMod As Estimate


    Public SalesOrderCollection As Collection
    Public SalesOrderAdd As SalesOrder
    Public SalesOrderLineAdd As Line
    Public SalesOrderLineRet As Line
    Public SalesOrderRet As SalesOrder
    ''' <summary>
    ''' Typed List(Of Line), so it holds line objects rather than SalesOrder entities, unlike
    ''' SalesReceiptRetList and RefundReceiptRetList.
    ''' </summary>
    Public SalesOrderRetList As List(Of Line) 'v1.3
    Public SalesOrderLineGroupAdd As Line
    Public SalesOrderMod As SalesOrder
    Public orSalesOrderLineMod As Line
    Public SalesOrderQuery As SalesOrder
    Public SalesOrderLineGroupRet As Line

    Public SalesReceiptCollection As Collection
    Public SalesReceiptAdd As SalesReceipt
    Public SalesReceiptLineAdd As Line
    Public SalesReceiptLineRet As Line
    Public SalesReceiptRet As SalesReceipt
    Public SalesReceiptRetList As List(Of SalesReceipt) 'v1.3
    Public SalesReceiptLineGroupAdd As Line
    Public orSalesReceiptLineAdd As Line
    Public OrSalesReceiptLineRet As Line
    Public SalesReceiptLineCollection As Collection
    ''' <summary>
    ''' SalesReceiptQuery and SalesReceiptMod are typed Line, not SalesReceipt, and
    ''' RefundReceiptQuery and RefundReceiptMod follow the same pattern.
    ''' </summary>
    Public SalesReceiptQuery As Line
    Public SalesReceiptLineGroupRet As Line
    Public SalesReceiptMod As Line 'NEW v1.3

    Public RefundReceiptCollection As Collection
    Public RefundReceiptAdd As RefundReceipt
    Public RefundReceiptLineAdd As Line
    Public RefundReceiptLineRet As Line
    Public RefundReceiptRet As RefundReceipt
    Public RefundReceiptRetList As List(Of RefundReceipt) 'v1.3
    Public RefundReceiptLineGroupAdd As Line
    Public orRefundReceiptLineAdd As Line
    Public OrRefundReceiptLineRet As Line
    Public RefundReceiptLineCollection As Collection
    Public RefundReceiptQuery As Line
    Public RefundReceiptLineGroupRet As Line
    Public RefundReceiptMod As Line 'NEW v1.3

    Public EntityQuery
    Public EntityFilter
    Public OREntityFilter
    Public OREntityRet
    Public OREntityRetList
    Public CreditMemoQuery As CreditMemo
    Public CreditMemoRetList As List(Of CreditMemo)
    Public CreditMemoRet As CreditMemo

    Public CreditMemoLineRet As Line
    Public CreditMemoLineRetList As List(Of Line)
    Public CreditMemoLineCollection As Collection
    Public CreditMemoCollection As Collection
    Public CreditMemoAppliedCollection As Collection
    Public CreditMemoAdd As CreditMemo
    Public orCreditMemoLineAdd As Line
    Public CreditMemoLineAdd As Line
    Public CreditMemoLineGroupAdd As Line 'v1.3
    Public InventoryAdjustmentQuery
    Public InventoryAdjustmentLineRet
    Public InventoryAdjustmentLineRetList
    Public InventoryAdjustmentRet
    Public InventoryAdjustmentRetList
    Public InventoryAdjustmentCollection As Collection
    Public InventoryAdjustmentLineCollection As Collection

    Public ThisCustomerRet As Customer
    Public CustomerQuery As Customer
    Public CustomerRet As Customer
    Public CustomerDeltaRet As Customer
    Public CustomerRetList As List(Of Customer)
    Public CustomerCollection As Collection
    Public CustomerAdd As Customer

    Public CustomerMod As Customer
    Public CustomerNm As String
    Public RealCustomerNm As String
    Public CustModCnt As Short
    Public bIsOrigCustNm As Boolean
    Public CustomerTypeAdd
    Public CustomerTypeQuery
    Public CustomerTypeRetList As List(Of Object)
    Public CustomerTypeRet
    Public CustomerTypeCollection As Collection
    Public VendorTypeAdd
    Public VendorTypeQuery
    Public VendorTypeRetList As List(Of Object)
    Public VendorTypeRet
    Public VendorTypeCollection As Collection
    Public CustType As String
    Public CustomerNdx As Integer

    'v1.2 invoice/credit mem sales tax stuff
    Public DepositRet As Deposit
    Public DepositAdd As Deposit
    ''' <summary>
    ''' ReDim leaves each Deposit element Nothing, so each must be set to New Deposit before its
    ''' members are touched.
    ''' </summary>
    Public DepositAddAR() As Deposit
    Public TransferAdd As Transfer
    Public TransferRet As Transfer
    Public ReceivePaymentRet As Payment 'v1.2 new
    Public ReceivePaymentRetList As List(Of Payment)
    Public ReceivePaymentQuery As Payment
    Public ReceivePaymentAdd As Payment
    Public ReceivePaymentMod As Payment
    Public AppliedToTxnAdd As LinkedTxn
    Public AppliedToTxnRet
    Public ReceivePaymentCollection As Collection
    Public SetCredit
    Public POVendorsAR() As String
    Public ThisPOVendorNdx As Short
    Public POVNdx As Short
    Public ThisPONdx As Short

    Public RequestMsgSetPOAR() As Object
    Public ResponseMsgSetPOAR() As Object
    Public RequestMsgSetBillAR() As Object
    Public ResponseMsgSetBIllAR() As Object

    ' V 5 3
    Public VendorAdd As Vendor
    Public VendorMod As Vendor
    Public VendorQuery As Vendor
    Public VendorRet As Vendor
    Public VendorRetList As List(Of Vendor)
    Public VendorCollection As Collection
    Public VendorName As String
    ''' <summary>
    ''' A String field sharing its name with the IPP Vendor type used in the As clauses above, so in
    ''' expressions the bare name means this String.
    ''' </summary>
    Public Vendor As String
    Public VendorNameAR() As String
    Public VendorListIDAR() As String
    Public VendorCurrencyNameAR() As String
    Public VendorDateTimeCreatedStrAR() As String
    Public VendorDateTimeModStrAR() As String
    ''' <summary>
    ''' Confirmation flags are False after ReDim and should be resized together with the other
    ''' Vendor*AR arrays.
    ''' </summary>
    Public VendorConfirmedAR() As Boolean
    Public ThisVendorNdx As Integer
    Public VendorNdx As Integer

    'First PurchaseOrder Routine QBO July 13, 2018

    Public PurchaseOrderLineCollection As Collection
    Public PurchaseOrderCollection As Collection
    Public ORPurchaseOrderLineRetList As List(Of Line)
    Public ORPurchaseOrderLineRet As PurchaseOrder
    Public orPurchaseOrderLineAdd As Line
    Public PurchaseOrderLineRet
    Public PurchaseOrderLineAdd
    Public PurchaseOrderQuery As PurchaseOrder

    Public ExpenseLineRetList As List(Of AccountBasedExpenseLineDetail)

    Public ExpenseLineRet As AccountBasedExpenseLineDetail
    Public PurchaseOrderRetList As List(Of PurchaseOrder)
    Public PurchaseOrderRet As PurchaseOrder
    Public PurchaseOrderMod As PurchaseOrder
    Public PurchaseOrderAdd As PurchaseOrder
    ''' <summary>
    ''' ReDim leaves every PurchaseOrder and Bill element Nothing until it is assigned New.
    ''' </summary>
    Public PurchaseOrderAddAR() As PurchaseOrder
    Public BillAddAR() As Bill
    Public ORItemLineAdd As Line


    Public ItemLineAdd As Line
    Public ItemGroupLineAdd As Line
    Public AccountRetList As List(Of Account)
    Public ShipMethodAdd As ShipMethod
    Public ShipMethodQuery As ShipMethod
    Public ShipMethodRetList As List(Of ShipMethod)
    Public ShipMethodRet As ShipMethod
    Public ShipMethodCollection As Collection
    Public ItemTaxCode As String
    Public UseItemTaxCode As String
    Public ItemInventoryAdd As Item
    Public SalesTaxItemsAR() As String ' v1.4
    Public dSalesTaxItemsRateAR() As Double
    Public SalesTaxNdx As Short

    Public SalesTaxGroupNdx As Short
    Public SalesTaxGroupItemsAR() As String
    Public ItemSalesTaxGroupRet As Item
    Public ItemSalesTaxCollection As Collection
    Public ItemSalesTaxAllCollection As Collection
    Public ItemSalesTaxGroupCollection As Collection
    Public ItemSalesTaxQuery As Item
    Public ItemSalesTaxGroupRetList As List(Of Item)
    Public ItemInventoryMod As Item
    Public ItemNonInventoryMod As Item
    Public ItemNonInventoryAdd As Item
    Public ItemInventoryAssemblyRet As Item
    Public ItemInventoryAssemblyCollection
    Public ItemSubTotalCollection As Collection
    Public InventorySiteCol As Collection
    Public ItemSubTotalRet As Item
    Public BuildAssemblyCollection As Collection
    Public ComponentItemLineCollection As Collection
    Public ItemReceiptLineCollection As Collection
    Public ItemServiceMod As Item
    Public ItemObj As Item
    ' END MULTIPLE ITEM STUFF
    Public ItemMaxLen As Short
    Public NameMaxLen As Short

    Public ItemSalesTaxRet As Item
    Public ItemOtherChargeRet As Item
    Public ItemSalesTaxRetList As List(Of Item)
    Public orItemRetList As List(Of Item)
    Public ORItemRet As Item
    Public ItemRet As Item
    Public ItemQuery As Item
    Public ItemInventoryRet As Item
    Public ItemNonInventoryRet As Item
    Public ItemNonInventoryRetList As List(Of Item)
    Public ItemInventoryRetList As List(Of Item)
    Public ItemDiscountCollection As Collection
    Public ItemPaymentCollection As Collection 'v1.2
    Public ItemDiscountQuery As Item
    Public ItemDiscountRetList As List(Of Item)
    Public ItemDiscountRet As Item

    Public ItemFixedAssetRet As Item
    Public ItemPaymentRet As Item ' v1.2
    Public ItemFN As String
    Public ItemServiceAdd As Item
    'END TRACKING LIST ITEMS

    Public TxnLineID As String
    Public TxnId As String
    Public Template As String
    Public SyncToken As String
    Public ListID As String
    ''' <summary>
    ''' SalesTxn* and PurchaseTxn* are sets of arrays where entry i of each describes one
    ''' transaction, so resize each set together.
    ''' </summary>
    Public SalesTxnTxnIDAR() As String
    Public SalesTxnSyncTokenAR() As String
    Public SalesTxnNoAR() As String
    Public SalesTxnAmtAR() As String
    Public SalesTxnNameAR() As String
    Public SalesTxnPaymentTxnIDAR() As String
    Public SalesTxnPaymentSyncTokenAR() As String
    Public SalesTxnPaymentNoAR() As String
    Public SalesTxnPaymentAmtAR() As String
    Public SalesTxnPaymentNameAR() As String
    Public PurchaseTxnTxnIDAR() As String
    Public PurchaseTxnSyncTokenAR() As String
    Public PurchaseTxnNoAR() As String
    Public PurchaseTxnAmtAR() As String
    Public PurchaseTxnNameAR() As String

    Public QBMaxVer As Double ' The actual highest
    Public QBFCLatestVersion As Double ' The highest version number to be tested by the application
    Public VersionSupportedAR() As String


    Public EstimateSyncToken As String ' set in Estimate
    Public EstimateTxnId As String
    Public CustomerListIDfromEstimate As String

    Public CheckQuery As Purchase
    Public CheckRet As Purchase
    Public CheckRetList As List(Of Purchase)
    Public CheckAdd As Purchase 'v1.2
    Public CheckCollection As Collection

    Public EstimateLineCollection As Collection

    '1.3 code start
    Public StatusCode As Integer

    Public StatusMessage As String
    Public StatusSeverity As String
    Public ResponseType As Short


    Public BillQuery As Bill
    Public BillFilter As Bill
    Public BillRet As Bill
    Public BillRetList As List(Of Bill)
    Public BillLineCollection As Collection
    Public BillCollection As Collection
    Public BillAdd As Bill
    Public ExpenseLineAdd As Line
    Public ExpenseLineAddList As List(Of Line)
    Public AccountAdd As Account


    '   item changed
    Public ItemChangedNdx As Integer
    ''' <summary>
    ''' The ItemChanged* arrays are resized as a group. After ReDim, quantity elements are 0.0 and
    ''' AlreadyQueried flags are False.
    ''' </summary>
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
    Public ItemLogicalType As String
    Public Const ItemLogicalTypeNormCon As String = ""
    ''' <summary>
    ''' S is a prefix of ST, so StartsWith("S") also catches subtotal items; compare the whole value
    ''' against these codes.
    ''' </summary>
    Public Const ItemLogicalTypeShippingCon As String = "S"
    Public Const ItemLogicalTypeOtherCon As String = "O"
    Public Const ItemLogicalTypeTaxCon As String = "T"
    Public Const ItemLogicalTypeFeesCon As String = "F"
    Public Const ItemLogicalTypeDiscCon As String = "D"
    Public Const ItemLogicalTypePaymentCon As String = "P"
    Public Const ItemLogicalTypeSubTotalCon As String = "ST"

    'NEW CODE FOR ITEM MODEL
    Public Item As String
    Public ItemTypeStr As String
    Public DBItemType As String 'v1.3
    Public ItemTypeCode As ItemTypeEnum
    Public ItemOption As String
    Public ItemOptionsAR() As String
    ''' <summary>
    ''' A different negative sentinel from ThisItemNdxNotInQB, so the two states stay
    ''' distinguishable from each other and from real indexes.
    ''' </summary>
    Public Const ThisItemNdxAlreadyDoneCon As Integer = -9992999


    Public InvoiceLineGroupAdd As Item
    Public ItemGroupLineRet As Item

    Public ItemGroupRet As Item
    Public ItemGroupCollection As Collection
    Public TemplateRet
    Public TemplateRetList As List(Of Object)
    Public TemplateCollection As Collection


    Public EstLineNdx As Short


    Public orEstimateLineRet As Line
    Public estNdx As Short
    Public ORItemLineRetList As List(Of Line)
    Public ORItemLineRet As Line
    Public OrSalesOrderLineRet As Line

    Public ResponseList
    Public orInvoiceLineMod As Line 'New code v1.3

    Public InvoiceAdd As Invoice

    Public InvoiceLineRet As Line
    Public InvoiceLineGroupRet As Line
    Public orInvoiceLineRet As Line
    Public InvoiceMod As Invoice 'New code v1.3
    Public orSalesOrderLineAdd As Line

    Public ItemCollection As Collection
    Public ItemInventoryUpdateCol As Collection
    Public ItemSubNamesCollection As Collection
    Public ItemNonInventoryCollection As Collection
    Public ItemInventoryCollection As Collection

    Public ItemServiceCollection As Collection
    Public ItemOtherChargeCollection As Collection

    Public AccountCollectionXX As Collection
    Public AccountRet As Account
    Public AccountNm As String
    Public AccntAR() As String
    Public AccntNumAR() As String

    Public AccountCreditCardsAR() As String
    Public PriceStr As String
    Public QtyStr As String 'v1.4
    Public PoNum As String
    Public Contact As String
    Public AmtStr As String
    Public SoNum As String
    Public QtyDBL As Double
    Public QtyReservedDbl As Double
    Public PriceDbl As Double

    Public IsSampleCompany As Boolean
    'V1.2
    Public LineAmtStr As String 'v1.2 read as String and converted to double later v1.4
    Public LineAmtDbl As Double 'v1.2

    Public cName As String
    Public Terms As String
    Public InvDate

    Public StandardTermsAdd As Term
    Public TermsQuery As Term
    Public ORTermsRet As Term
    Public StandardTermsRet As Term
    Public DateDrivenTermsRet As Term


    Public ItemGrp As String
    Public ItemNo As String

    Public ItemDesc As String
    Public custNm As String
    ''' <summary>
    ''' InvDate, InvNo, ItemTotAmt, InvAmt and pEnding have no As clause and hold Object, so
    ''' arithmetic on them is late-bound.
    ''' </summary>
    Public InvNo
    Public ItemTotAmt

    Public InvAmt
    Public pEnding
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
    Public QBCompanyName As String
    Public ucQBCompanyName As String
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
    Public CompanyID As String
    Public CompanyInfoID As String
    Public CompanyInfoUserId As String
    Public CompanyInfoUserAdminEmail As String
    Public CompanyLegalCountry As String


    Public CompanyQuery As Company
    Public SalesOrderLineCollection As Collection
    Public InvoiceAddAR() As Invoice
    Public ORInvoiceAddLineAR() As Line
    Public InvoiceLineAddAR() As Line
    Public InvoiceLineGroupAddAR() As Line
    ''' <summary>
    ''' ExpenseLineAR and SalesLineAR are List(Of Line) fields that stay Nothing until created with
    ''' New.
    ''' </summary>
    Public ExpenseLineAR As List(Of Line)
    ' v2.0
    Public SalesLineAR As List(Of Line) 'v2.0
    Public InvoiceQuery As Invoice
    Public InvoiceFilter As Invoice
    Public InvoiceRet As Invoice
    Public rsList
    Public QBOpened As Boolean
    Public Vers
    Public CustFldAR() As String
    Public cf4Indx As Short
    Public CFndx As Short
    Public cf4Cndx As Short ' replaced by array No longer needed
    Public CustFldUserAR() As String
    Public CustFld4ItemsAR() As String
End Module
