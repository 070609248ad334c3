Option Compare Text
Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Every Shared field in this class is a single copy for the whole process. When this runs as a
    ''' web app, all requests and companies read and write the same values, and loading one
    ''' company's data overwrites the previous one's.
    ''' </summary>
    Public Shared ProjectsEnabled As Boolean
    Public Shared ProjectNamesNot2BUsed As Boolean
    Public Shared ProjectsPrefixQB As String = "Project #"
    Public Shared QBOSubscriptionStatus As String = ""
    Public Shared TheCompanyInfoValuesStr As String = " Company Info="
    ''' <summary>
    ''' Declared as Nothing; any code indexing these must first check that they have been filled.
    ''' </summary>
    Public Shared CustFld4CustAR() As String = Nothing
    Public Shared CustFld4VendAR() As String = Nothing
    Public Shared CustFld4CustQBONameAR() As String = Nothing
    Public Shared CustFld4CustInUseAR() As Boolean = Nothing
    Public Const SHIPPING_ITEM_ID As String = "SHIPPING_ITEM_ID"
    ''' <summary>
    ''' Instance field, unlike most of its neighbours, so each QBAPIV3Cl object has its own copy,
    ''' and Shared methods cannot reach it without an instance.
    ''' </summary>
    Public AcccountNoSubTypesAR() As String = {"UndepositedFunds", "OpeningBalanceEquity", "RetainedEarnings", "CashReceiptIncome", "CashExpenditureExpense", "ExchangeGainOrLoss"}
    Public Const Unauthorized401Con As String = "Unauthorized-401"
    Public Shared ItemCategorySupported As Boolean
    Public Shared QBOIsTrial As Boolean
    Public Shared QBOIsExpired As Boolean
    Public Shared OnlyUseAST As Boolean


    '****************************************************
    '       Company Support Option Globals
    '****************************************************
    Public Shared MinorVersion As String = ""
    ''' <summary>
    ''' This library's own version, logged beside the host program's AppVer.
    ''' </summary>
    Public Shared QBAPIV3AppVer As String = GetType(QBAPIV3Cl).Assembly.GetName().Version.ToString
    ''' <summary>
    ''' Passed as fnDebug's pJustData by the company queries.
    ''' </summary>
    Public Shared blTESTDEBUG As Boolean
    Public Shared ThePreferences As Intuit.Ipp.Data.Preferences = Nothing
    Public Shared ThePreferencesOtherPrefsDict As Dictionary(Of String, String) = Nothing
    'For now just Product US/UK/CA/AU/AS/ etc
    Public Shared QBCountry As String = ""
    Public Shared QBHomeCurrencyCode As String = "" 'USD/CAD/AUD/etc
    Public Shared QBHomeCurrencyName As String = "" 'US Dollar/Canadian $/Australian $/etc
    Public Shared AccountRet As Intuit.Ipp.Data.Account = Nothing 'May want to set an object for each entity (Note: Vendor(object) <> 
    'Vendors(object LO))
    Public Shared Desc As String = ""
    Public Shared OAuthProfileFn As String = ""
    Public Shared OAuthProfileFFn As String = ""
    Public Shared DoingQBOE As Boolean = True

    'V3 Globals
    Public Shared TheDataService As Intuit.Ipp.DataService.DataService = Nothing
    Public Shared TheRestProfile As IppRealmOAuthProfile = Nothing
    Public Shared _ippRealmOAuthProfile As IppRealmOAuthProfile = Nothing
    Public Shared TheRealmID As String = ""
    Public Shared accessToken As String = ""
    Public Shared accessTokenSecret As String = ""
    Public Shared consumerKey As String = ""
    Public Shared consumerSecret As String = ""
    Public Shared TheCyberKey As String = ""
    Public Shared TheConsumerKey As String = ""
    Public Shared TheConsumerSecret As String = ""
    Public Shared TheApplicationToken As String = ""
    Dim iNop As Integer

    '****************************************************
    ' Name and Billing address = CustomerDefault  4QB/Receiptdefault
    '****************************************************
    Public Shared QBCompanyName As String = ""
    Public Shared QBCompanyID As String = ""
    ''' <summary>
    ''' A List even though it holds one record, so code reads element 0 after checking Count.
    ''' </summary>
    Public Shared QBCompanyInfoLO As List(Of Intuit.Ipp.Data.CompanyInfo) = Nothing 'Just 1

    '*********************************************************************
    ' Set this array using qb.GetCustomFieldNames
    '' This will become a Collection of objects
    '*********************************************************************
    Public Const CustFldsMax As Integer = 31
    Public Shared CustFldAR As String() 'Set up the Custfld name templates for all QB Switch
    Public Shared CustFldTypeAR As String() 'Super important to check type before usage QBPrice vs QBString
    Public Shared CustFldNoAR() As Integer 'Index this 1 - 15
    Public Shared cfNdx As Short
    Public Shared cf4Cndx As Short
    Public Shared cf4Indx As Short
    Public Shared cf4VNdx As Short
    Public Shared CustFldUserAR As String() 'Actual Custfld Names setup by user in owner's QBFC(QuickBooks Foundation Classes) for customers
    'Should be Collection of Enums
    Public Shared CustFld4ItemsAR As String() 'Actual Custfld Names setup by user in owner's QBFC(QuickBooks Foundation Classes) for items
    ''' <summary>
    ''' Starts negative so it reads as no term selected until an index is assigned; see the
    ''' greater-than-zero rule noted with the term arrays.
    ''' </summary>
    Public Shared ThisTermNdx As Integer = -33
    Public Shared FixAccount4NumSpBol As Boolean
    '*********************************************************************
    'Licensure Variables from GetApplicationPermission / Company
    'Licensure,Permissions & Automated sales tax using GetLicenseInfo
    '*********************************************************************
    Public Shared CompanyRet As Intuit.Ipp.Data.Company
    Public Shared CompanyQuery As Intuit.Ipp.Data.Company
    Public Shared CompanyRetList As List(Of Intuit.Ipp.Data.Company)
    Public Shared ItemsRetLO As List(Of Intuit.Ipp.Data.Item) 'Dups possible, use approval code
    Public Shared AutomatedSalesTaxSupported As Boolean 'Can use GetLicenseInfo - Set by TaxSup restrictions
    Public Shared AutomatedSalesTaxSetup As Boolean
    Public Const ASTWorkAroundTaxCodeNm As String = "Sales Tax Code"
    Public Shared IsQBMultiCurrencySupported As Boolean

    '*********************************************************************
    'These are inputs or outputs of the qbo API
    '*********************************************************************
    Public Shared TxnLineID As String
    Public Shared TxnId As String
    Public Shared Template As String
    Public Shared EditSequence As String
    Public Shared ListID As String
    Public Shared PriceStr As String
    Public Shared QtyStr As String 'QBFC Quantity data type is Str - Can contain a non-number ie "1" OK, "A" not
    Public Shared PoNum As String 'QTY input/output
    Public Shared Contact As String 'QTY input/output
    Public Shared AmtStr As String 'In/Out
    Public Shared SoNum As String  'Cust use as PO Order output during order out
    Public Shared CostStr As String 'price from CustomerOrderItem Inv4SalesOrder API
    Public Shared CostDbl As Double ' Converted Decimal input with Validation
    Public Shared CostAmtStr As String 'Line amount from A/R API
    Public Shared CostAmtDbl As Double ' Line amount decimal input with Validation
    Public Shared QtyDBL As Double
    Public Shared QtyReservedDbl As Double
    Public Shared PriceDbl As Double
    Public Shared LineAmtStr As String
    Public Shared LineAmtDbl As Double

    '*********************************************************************
    'Cardholder related globals
    '*********************************************************************
    Public Const ErrFunctionNotSupported438 As Short = 438

    '*********************************************************************
    'Error handling globals
    '*********************************************************************
    Public Shared IsSandbox As Boolean
    Public Const qbErrNotInVer As Integer = -2147220725
    Public Const ListLookedUpAndFailedCon As Integer = -9992999
    ''' <summary>
    ''' Same value as ListLookedUpAndFailedCon, so a stored value cannot tell the two apart; a test
    ''' against either constant matches both.
    ''' </summary>
    Public Const thisItemNdxAlreadyDoneCon As Integer = -9992999

    '*********************************************************************
    'Security Related
    '*********************************************************************
    Public SupQtyTypesAR() As Intuit.Ipp.Data.ItemTypeEnum

    '***********************************************************************************
    'Suppliers Additional Item Related Globals used For Item Restockingformacturing (Do we need these ??)
    '***********************************************************************************
    Public Shared ItemName As String 'Only Search 4 Parts Once !!! - Need a list from api for verification ?
    Public Shared Item As String 'Only Search 4 Parts Once !!! - Need a list from api for verification ?
    Public Shared ItemTypeStr As String
    Public Shared ItemObj As Intuit.Ipp.Data.Item
    Public Shared ThisIsAWebApp As Boolean 'Certain things are different, security, validation etc - Set @ CompanyServices
    Dim lblMsgText As String
    'V3 Globals
    Public encryptedRealmProfile As String = ""

    '******************************************************************************************************
    ' Can compare to >0 greater than zero valid selection
    '******************************************************************************************************
    Public Shared TermNameAR() As String
    Public Shared TermDaysAR() As String
    Public Shared TermIDAR() As String
    Public Shared TermSyncTokenAR() As String
    Public Shared TermTypeStrAR() As String
    Public Shared TermConfirmedAR() As Boolean

    Public Shared TermNdx As Integer
    Public Shared TermCollection As Collection = Nothing
    Public Shared TermListOf As List(Of Intuit.Ipp.Data.Term)

    '*********************************************************************
    ' Account,Account Registers & Tran classes route/read/write 
    ' 3 will write bank, credit card & expense bills
    '*********************************************************************
    Public Const QBOGetLimit As String = "1000"
    Public CompanyInfo As Intuit.Ipp.Data.CompanyInfo = Nothing
    Public BillPaymentCollection As Collection

    '****************************************
    ' Account / Bank Register Statics
    '****************************************
    Private Const QBAccntSepChr As String = "·"
    ''' <summary>
    ''' The same character as QBAccntSepChr with one space on each side, so a search for the bare
    ''' character also finds it inside this padded form.
    ''' </summary>
    Private Const QBAccntSepString As String = " · "

    '*********************************************************************
    ' These are the Parseable Array outputs from "Account Query API Class
    '*********************************************************************
    Public Shared AccountsListOf As List(Of Intuit.Ipp.Data.Account)

    '*******************************************************
    'Account lists for iterating & Posting 2.0 coming.
    'All ariables must be in a class or collection or they are just constants(static)
    'Cannot but ref obtained from AR later maintained in QBO
    '*******************************************************
    Public Shared AccountFNAR() As String
    Public Shared AccountNameAR() As String
    Public Shared AccountNumAR() As String
    Public Shared AccountDescAR() As String
    Public Shared AccountIDAR() As String
    Public Shared AccountSyncTokenAR() As String
    Public Shared AccountTypeStrAR() As String
    Public Shared AccountSubTypeStrAR() As String
    Public Shared AccountBankNumAR() As String
    Public Shared AccountARsAR() As String
    Public Shared AccountAPsAR() As String
    Public Shared AccountBanksAR() As String
    Public Shared AccountCreditCardsAR() As String
    Public Shared AccountTypeAR() As Intuit.Ipp.Data.AccountTypeEnum

    '***********************************************************************
    ' It is much simpler & easy to use these individual accounts
    '***********************************************************************
    Public Shared AccountRetAR() As Intuit.Ipp.Data.Account

    '*******************************************************
    'Ndx to be set each time AR object is Set to Ctrl
    '*******************************************************
    Public Shared AccountNdx As Integer
    Public Shared AccountAPsNdx As Integer
    Public Shared AccountARsNdx As Integer
    Public Shared AccountBanksNdx As Integer
    Public Shared AccountCreditCardsNdx As Integer
    Public Shared ThisAccntNdx As Integer

    '*******************************************************
    'Only need to switch 1 account type at a time.
    '*******************************************************
    Public Shared AccountCollection As Collection
    Public Shared ClassCollection As Collection
    'Cannot declare typed collections
    Public Shared ClassListOf As List(Of Intuit.Ipp.Data.Class)
    Public Shared ClassNameAR() As String
    Public Shared ClassFNAR() As String
    Public Shared ClassIDAR() As String
    Public Shared ClassSyncTokenAR() As String
    Public Shared ClassConfirmedAR() As Boolean
    Public Shared ClassNdx As Integer
    Public Shared ThisClassNdx As Integer
    Public Shared ClassSupported As Boolean
    Public Shared ClassSupportedOnTxn As Boolean
    'Exch Rate Rel
    Public Shared ExchangeRateSourceCodeAR() As String
    Public Shared ExchangeRateKeyAR() As String
    Public Shared ExchangeRateRateDecAR() As Double
    Public Shared ExchangeRateAsOfDateAR() As Date
    Public Shared ExchangeRateNdx As Integer
    Public Shared ThisExchangeRateNdx As Integer
    Public Shared ExchangeRateLO As List(Of Intuit.Ipp.Data.ExchangeRate)
    Public Shared ExchangeRateCollection As Collection
    Public Shared ExchangeRateDict As Dictionary(Of String, Double)

    '*********************************************
    ' Returns Same as above for Email methods Enum
    '*********************************************
    Public Const DeliverMethodEmailCon As String = "Email"
    Public Const DeliverMethodPrintCon As String = "Print"
    Public Const DeliverMethodNoneCon As String = "None"

    '*********************************************************************
    'VS V3 Related Proj & Coll. Variables  - Used by V3
    '*********************************************************************
    Public Shared PaymentMethodCollection As Collection
    Public Shared PaymentMethodListOf As List(Of Intuit.Ipp.Data.PaymentMethod)
    Public Shared PaymentMethodNameAR() As String
    Public Shared PaymentMethodFNAR() As String
    Public Shared PaymentMethodIDAR() As String
    Public Shared PaymentMethodSyncTokenAR() As String
    Public Shared PaymentMethodConfirmedAR() As Boolean
    Public Shared PaymentMethodNdx As Integer
    Public Shared ThisPaymentMethodNdx As Integer

    '*****************************************************
    ' Customer globals
    '*****************************************************
    Public Shared CustomerNameAR() As String 'Company folder
    Public Shared CustomerFNAR() As String
    Public Shared CustomerIDAR() As String
    Public Shared CustomerSyncTokenAR() As String
    Public Shared CustomerCustomFldValuesAR(,) As String
    Public Shared CustomerCustomFldNamesAR(,) As String
    Public Shared CustomerAccntNoAR() As String
    Public Shared CustomerExtLinkAR() As String
    Public Shared CustomerEmailAR() As String
    Public Shared CustomerUserNameAR() As String 'Possible duplicated to Email.. QuickBooks Online Custom fields are defined in 
    'each company file. QuickBooks Foundation Class Applications can access these fields in QuickBooks using 
    'QuickBooks Foundation Classes. Intuit Synchronization Managers (ISMs) and connected applications access 
    'these through the Intuit Partner Platform SDK, but are limited to the amount of information that they can 
    'read from the employer's database.
    Public Shared CustomerTaxNameAR() As String 'Possible not used for a while
    Public Shared CustomerTaxCodeAR() As String
    Public Shared CustomerTaxCodeIdAR() As String
    Public Shared CustomFldNames4CustomersCboAR() As String 'Company folder path defines where stored  Not USed FOR a While
    Public Shared CustomFldValues4CustomersCboAR() As String 'Company folder path defines where stored  Not USed FOR a While
    Public Shared CustomFldNames4ItemsCboAR() As String 'Company folder path defines where stored Not USed FOR a While
    Public Shared CustomFldValues4ItemsCboAR() As String 'Company folder path defines where stored  Not USed FOR a While
    Public Shared CustomerDateTimeCreatedStrAR() As String
    Public Shared CustomerDateTimeModStrAR() As String
    Public Shared CustomerTermsAR() As String
    Public Shared CustomerDeliveryMethodAR() As String
    Public Shared CustomerCurrencyCodeAR() As String
    Public Shared CustomerCurrencyNameAR() As String
    Public Shared CustomerColPtrRel1AR() As Integer
    Public Shared CustomerCollection As Collection 'Customers
    Public Shared CustomerConfirmedAR() As Boolean
    Public Shared CustomerTaxableAR() As Boolean
    Public Shared CustomerNdx As Integer
    Public Shared ThisCustomerNdx As Integer
    Public Shared CustomerTypeAR() As String
    Public Shared CustomerOtherPhAR() As String
    Public Shared CustomerRet As Intuit.Ipp.Data.Customer 'For Later This should be a unique RO
    Public Shared ThisCustomerRet As Intuit.Ipp.Data.Customer 'For Later This should be a unique RO
    Public Shared CustomerMod As Intuit.Ipp.Data.Customer 'For Later This should be a unique RO
    Public Shared CustomerAdd As Intuit.Ipp.Data.Customer 'For Later This should be a unique RO
    Public Shared CustomerRetList As List(Of Intuit.Ipp.Data.Customer) 'Query returns a list

    '*****************************************************
    'CustomerQuery ALL=Descending Order +Having Only
    'Can Only return a list of Desc Ordered
    '*****************************************************
    Public Cust1ListID As String
    Public Cust1Name As String
    ''' <summary>
    ''' The constructor sets this to -3, so a new instance starts with no customer selected.
    ''' </summary>
    Public Cust1Ndx As Integer
    Public Cust1Ret As Intuit.Ipp.Data.Customer
    Public Cust1ListIDAR() As String
    Public Cust1RetAR() As Intuit.Ipp.Data.Customer

    '*********************************************************************
    'VS V3 Related Proj & Coll. Variables
    '*********************************************************************
    Public Shared VendorName As String
    Public Shared VendorNameAR() As String 'Company folder
    Public Shared VendorFNAR() As String
    Public Shared VendorIDAR() As String
    Public Shared VendorSyncTokenAR() As String
    Public Shared VendorCurrencyNameAR() As String 'Individual folder
    Public Shared VendorAccntNoAR() As String 'Name here should match Com/Customdatafield eventually
    Public Shared VendorTaxIDAR() As String
    Public Shared VendorDateTimeCreatedStrAR() As String
    Public Shared VendorDateTimeModStrAR() As String
    Public Shared VendorTermsAR() As String
    Public Shared VendorTermsIdAR() As String
    Public Shared VendorConfirmedAR() As Boolean 'Confirmed automatically if input from qb
    Public Shared ThisVendorNdx As Integer
    Public Shared VendorNdx As Integer
    Public Shared VendorCollection As Collection

    '***********************************************************************
    'TaxAgenencies this is a vendor which is assiociate to a collecrtion of item taxes
    '***********************************************************************
    Public Shared TaxAgencyName As String
    Public Shared TaxAgency As String
    Public Shared TaxAgencyNameAR() As String 'Company folder
    Public Shared TaxAgencyFNAR() As String
    Public Shared TaxAgencyIDAR() As String
    Public Shared TaxAgencySyncTokenAR() As String
    Public Shared TaxAgencyDateTimeCreatedStrAR() As String
    Public Shared TaxAgencyDateTimeModStrAR() As String
    Public Shared TaxAgencyConfirmedAR() As Boolean 'Confirmed automatically if input from qb
    Public Shared ThisTaxAgencyNdx As Integer
    Public Shared TaxAgencyNdx As Integer
    Public Shared TaxAgencyCollection As Collection

    '*********************************************************************
    ' Department Only supported in USA version Locations in Foreign versions
    '*********************************************************************
    Public Shared DepartmentName As String
    Public Shared DepartmentNameAR() As String
    Public Shared DepartmentFNAR() As String
    Public Shared DepartmentIDAR() As String
    Public Shared DepartmentSyncTokenAR() As String
    Public Shared ThisDepartmentNdx As Integer = -3
    Public Shared DepartmentNdx As Integer
    Public Shared DepartmentCollection As Collection
    Public Shared DepartmentSupported As Boolean
    Public Shared AccountNumbersSupported As Boolean '20120331

    '*********************************************************************
    'Currency - Company Level - Rel to Foreign Cust/Vend
    '*********************************************************************
    Public Shared CurrencyName As String 'GetLicenseInfo for Licenced users
    Public Shared CompanyCurrencyNameAR() As String
    Public Shared CompanyCurrencyCodeAR() As String
    Public Shared CompanyCurrencyFNAR() As String
    Public Shared CompanyCurrencyIDAR() As String
    Public Shared CompanyCurrencySyncTokenAR() As String
    Public Shared CompanyCurrencyActiveBolAR() As Boolean
    Public Shared ThisCurrencyNdx As Integer = -3
    Public Shared CompanyCurrencyNdx As Integer
    Public Shared CompanyCurrencyCollection As Collection

    '*********************************************************************
    'Payroll / Employees Globals
    '*********************************************************************
    Public Shared EmployeeNameAR() As String
    Public Shared EmployeeFNameAR() As String
    Public Shared EmployeeLNameAR() As String
    Public Shared EmployeeMNameAR() As String
    Public Shared EmployeeAccntNoAR() As String
    Public Shared EmployeeCollection As Collection
    Public Shared EmployeeNdx As Integer
    Public Shared ThisEmployeeNdx As Integer

    '*********************************************************************
    '*********************************************************************
    ' Item Custom Field Names Values and AR Maps
    'qbQuery Custom & Parsing Values in Check QV3xTypes Item Qqver Query Return
    '*********************************************************************
    Public Shared ItemOption As String 'All, Sales, Purchase, Both 
    Public Shared ItemOptionsAR() As String
    Public Shared ItemXFNAR() As String
    Public Shared ItemXDescAR() As String
    Public Shared ItemXDescPurchAR() As String
    Public Shared ItemXSyncTokenAR() As String
    Public Shared ItemXPriceAR() As String
    Public Shared ItemXCostAR() As String
    Public Shared ItemXTypeStrAR() As String
    Public Shared ItemXTypeCodeAR() As String
    Public Shared ItemXPrefVendorAR() As String
    Public Shared ItemXDBProdIDAR() As String 'This Cust Fld is needed for ties back to D/B's
    Public Shared ItemXTaxCodeAR() As String 'US Tax Code
    Public Shared ItemXMPNAR() As String
    Public Shared ItemXCustomFldValuesAR(,) As String
    Public Shared ItemXCustomFldNamesAR(,) As String
    Public Shared ItemXUOMAR() As String 'UOMSets AnomPOs Ar() As String
    Public Shared ItemXUOMPOAR() As String 'UOMSets AnomPOs Ar() As String
    Public Shared ItemXUOMPOEDIAR() As String 'UOMSets 4 Ven PurchaseOrders() As String
    Public Shared ItemXTypeAR() As Intuit.Ipp.Data.ItemTypeEnum 'Use this to replace all Item types co
    Public Shared ItemXSalesAndPurchaseAR() As Boolean
    Public Shared ItemXConfirmedRecentAR() As Boolean
    Public Shared ItemXIsDupAR() As Boolean
    Public Shared ItemXConfirmedAR() As Boolean
    Public Shared ItemXTaxableAR() As Boolean
    Public Shared ItemX As Boolean
    'For testing - turn off snc temp
    Public Shared ItemXPickQtyDblAR() As String
    Public Shared ItemXQtyOnHandDblAR() As String
    Public Shared ItemXQtyOnOrderDblAR() As String
    Public Shared ItemXQtyOnSalesOrderDblAR() As String
    'Proj Rel but Need a place to Nest these in a parent/child  Hierarachy #, Project #, Job ##
    ' Mgr despises the higher # - Create a Item QTY Hold COllection Stack for this.
    Public Shared ItemXMICQtyDeltaThisCycleDBLAR() As String 'This is needed for costing
    Public Shared ItemXMICQtyDeltaThisOrderDBLAR() As String 'Lock this value collect all stacksAG.std variances up| Down   
    Public Shared ItemXAccntIncomeAR() As String
    Public Shared ItemXAccntCOGSExpAR() As String
    Public Shared ItemXAccntAssetAR() As String

    '*********************************************************************
    'QBDesk global Keep simple, ltr ref obj
    '*********************************************************************
    Public Shared ItemXDateTimeCreatedStrAR() As String
    Public Shared ItemXDateTimeModStrAR() As String
    Public Shared ItemXSKUAR() As String
    Public Shared ItemXClassAR() As String
    Public Shared ItemXClassIDAR() As String
    Public Shared ItemXParentAR() As String 'Not used much anymore - best alternative
    Public Shared ItemXNameUCAR() As String
    Public Shared ItemXFNUCAR() As String
    Public Shared ItemXParentUCAR() As String
    ''' <summary>
    ''' These lists are created when the type is first used, unlike the arrays around them that
    ''' start as Nothing, so callers can Add to them without a Nothing check. Being Shared, their
    ''' contents carry over until something clears them.
    ''' </summary>
    Public Shared ItemXCategoryFNLO As List(Of String) = New List(Of String)
    Public Shared ItemXCategoryNameLO As List(Of String) = New List(Of String)
    Public Shared ItemXCategory1stObjLO As List(Of Intuit.Ipp.Data.Item) = New List(Of Intuit.Ipp.Data.Item)
    Public Shared ItemXCategoryObjLO As List(Of Intuit.Ipp.Data.Item) = New List(Of Intuit.Ipp.Data.Item)
    Public Shared ItemXCategoryIDLO As List(Of Integer) = New List(Of Integer)
    Public Shared ItemXndx As Integer
    Public Shared ThisItemNdx As Integer

    '*********************************************************************
    ' Should be used as templates only!!!! Adds, Pue Before all Query's
    '*********************************************************************
    Public Shared ItemServiceAdd As Intuit.Ipp.Data.Item
    Public Shared ItemServiceRet As Intuit.Ipp.Data.Item
    Public Shared ItemInventoryRet As Intuit.Ipp.Data.Item
    Public Shared ItemNonInventoryRet As Intuit.Ipp.Data.Item
    Public Shared ItemDiscountQuery As Intuit.Ipp.Data.Item
    Public Shared ItemDiscountRetList As Intuit.Ipp.Data.Item
    Public Shared ItemDiscountRet As Intuit.Ipp.Data.Item
    Public Shared ItemFixedAssetRet As Intuit.Ipp.Data.Item
    Public Shared ItemPaymentRet As Intuit.Ipp.Data.Item
    Public Shared ItemGroupRet As Intuit.Ipp.Data.Item
    Public Shared ItemSalesTaxQuery As Intuit.Ipp.Data.Item
    Public Shared ItemSalesTaxRet As Intuit.Ipp.Data.Item
    Public Shared ItemOtherChargeRet As Intuit.Ipp.Data.Item
    Public Shared ItemSalesTaxGroupRet As Intuit.Ipp.Data.Item
    Public Shared ItemServiceMod As Intuit.Ipp.Data.Item
    Public Shared ItemServiceRetList As List(Of Intuit.Ipp.Data.Item)
    Public Shared ItemNonInventoryRetList As List(Of Intuit.Ipp.Data.Item)
    Public Shared ItemInventoryRetList As List(Of Intuit.Ipp.Data.Item)
    Public Shared ItemSalesTaxGroupRetList As List(Of Intuit.Ipp.Data.Item)
    Public Shared ItemSalesTaxRetList As List(Of Intuit.Ipp.Data.Item)
    Public Shared ItemDiscountCollection As Collection
    Public Shared ItemPaymentCollection As Collection
    Public Shared ItemCollection As Collection 'InclSubitems
    Public Shared ItemInventoryUpdateCol As Collection 'Special Use Col. for sub's replenishment during sales
    Public Shared ItemSubNamesCollection As Collection 'Array of sub Items for InvAssembly manufacture by Name
    Public Shared ItemNonInventoryCollection As Collection
    Public Shared ItemInventoryCollection As Collection
    Public Shared ItemServiceCollection As Collection
    Public Shared ItemGroupCollection As Collection
    Public Shared ItemInventoryAssemblyCollection As Collection
    Public Shared ItemOtherChargeCollection As Collection
    Public Shared ItemSalesTaxCollection As Collection
    Public Shared ItemSalesTaxGroupCollection As Collection
    Public Shared ItemFN As String
    Public Shared ItemRet As Intuit.Ipp.Data.Item
    Public Shared ItemInventoryMod As Intuit.Ipp.Data.Item 'For Later This should be a unique RO
    Public Shared ItemNonInventoryMod As Intuit.Ipp.Data.Item 'For Later This should be a unique RO
    Public Shared ItemNonInventoryAdd As Intuit.Ipp.Data.Item
    Public Shared ItemInventoryAssemblyAdd As Intuit.Ipp.Data.Item 'Not the parent itself but 1 sub item Assembly build needs to be word processed below parent level
    Public Shared ItemInventoryAssemblyLine As Intuit.Ipp.Data.Item
    Public Shared ItemSubTotalRet As Intuit.Ipp.Data.Item
    Public Shared ItemInventoryAssemblyMod As Intuit.Ipp.Data.Item
    Public Shared ItemInventoryAssemblyQuery As Intuit.Ipp.Data.Item 'Query 1 object list return - Return is not supported yet, return but 1 linee
    Public Shared ItemInventoryAssemblyRet As Intuit.Ipp.Data.Item
    Public Shared ItemInventoryAssemblyRetList As List(Of Intuit.Ipp.Data.Item) 'Parent Assemblys need to be passed for Manufacturing
    Public Shared ItemInventoryAssemblyLineList As List(Of Intuit.Ipp.Data.Item) 'List Sub Assemblys need to be extracted from ItemList
    Public Shared ItemSubTotalCollection As Collection
    Public Shared BuildAssemblyCollection As Collection
    Public Shared ComponentItemLineCollection As Collection 'Sub Assemblys are OK members not Component Item Lines

    '***********************************************************************
    'TaxCodes each Item must have a valid Tax Code
    '***********************************************************************
    Public Shared TaxCodeCollection As Collection
    Public Shared TaxCodeSyncTokenAR() As String
    Public Shared TaxCodeLO As List(Of Intuit.Ipp.Data.TaxCode)
    Public Shared TaxCodeZeroLO As List(Of Intuit.Ipp.Data.TaxCode)
    Public Shared TaxCodeNonZeroLO As List(Of Intuit.Ipp.Data.TaxCode)
    Public Shared TaxCodeZeroNameLO As List(Of String)
    Public Shared TaxCodeNonZeroNameLO As List(Of String)
    Public Shared TaxCodeIdLO As List(Of Integer)
    Public Shared TaxCodeZeroIdLO As List(Of Integer)
    Public Shared TaxCodeNoneZeroIdLO As List(Of Integer)

    '***********************************************************************
    'TaxRates each Tax Codes' TaxAgency must have 1 or more TaxCodes
    '***********************************************************************
    Public Shared TaxCodeTaxDefault As String = "TAX"
    Public Shared TaxCodeNonDefault As String = "NON"
    Public Shared TaxCodeNdx As Integer = 0
    ''' <summary>
    ''' Starting below zero marks that no tax code is chosen yet, so a check for a valid index fails
    ''' until one is assigned.
    ''' </summary>
    Public Shared ThisTaxCodeNdx As Integer = -3
    Public Shared TaxCodeTaxDefaultNdx As Integer = -3
    Public Shared TaxCodeNonDefaultNdx As Integer = -3
    Public Shared TaxRateCollection As Collection
    Public Shared TaxRateIdAR() As String
    Public Shared TaxRateNmAR() As String
    Public Shared TaxRateSyncTokenAR() As String
    Public Shared TaxRateValAR() As Decimal
    Public Shared TaxRateDateTimeCreatedStrAR() As Date
    Public Shared TaxRateConfirmedAR() As Boolean
    Public Shared TaxRateLO As List(Of Intuit.Ipp.Data.TaxRate)
    Public Shared TaxRateZeroLO As List(Of Intuit.Ipp.Data.TaxRate)
    Public Shared TaxRateNonZeroLO As List(Of Intuit.Ipp.Data.TaxRate)
    Public Shared TaxRateNonZeroNameLO As List(Of String)
    Public Shared TaxRateZeroNameLO As List(Of String)
    Public Shared TaxRateIDLo As List(Of Integer)
    Public Shared TaxRateZeroIdLO As List(Of Integer)
    Public Shared TaxRateNonZeroIdLO As List(Of Integer)
    'TaxAgecies  = Affiliated Vendor Tax Agencies will all wash out into ITC vendor for synch to QBOnline
    Public Shared TaxRateNdx As Integer = 0
    Public Shared ThisTaxRateNdx As Integer = -4
    Public Shared TaxRateDefaultId As String = ""
    Public Shared TaxRateDefaultNdx As Integer = -8
    Public Shared TaxRateDefaultDbl As Double = 0

    ''' <summary>
    ''' Each new instance sets the process-wide ServicePointManager protocol to TLS 1.2 only. This
    ''' replaces, rather than adds to, whatever was set before, so every later outbound connection
    ''' in the process negotiates TLS 1.2, not just this class's. Shared members such as
    ''' CountryHouseKeeper can run before any instance exists, and they do not set the protocol
    ''' themselves.
    ''' </summary>
    Public Sub New()

        '***********************************************************************
        ' VendorClass supports Additional addresses back and Bill Telephone
        '***********************************************************************
        '' Additional Vendor Addresses & Bill to = theRet.AcctNum, GetVendorSavedAdditionalAddresses

        '*********************************************
        'Preset when needed for RO queries/objects
        '*********************************************
        Cust1Ndx = -3
        Dim i As Integer = Nothing

        '' QuickBooks V3 API Information Ipp.Data Public Interface used by 
        ' V3 apis with VS.NET 2017
        System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12

    End Sub

    ''' <summary>
    ''' For non-US companies, loads tax codes and rates and replaces the default taxable and
    ''' non-taxable tax code names. Returns True on every path. Whether the load worked is reported
    ''' only through whatever LoadTaxCodeAndRates puts in pOutReason and through the debug line.
    ''' </summary>
    Public Shared Function CountryHouseKeeper(Optional pDoUS As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        Dim thisStack As String = ""
        ' Cleared first, so a US company that takes the early return gets an empty reason rather
        ' than one left over from an earlier call with the same variable.
        pOutReason = ""
        ' Option Compare Text makes this comparison case-insensitive, so "us" also skips. With
        ' pDoUS True, US companies are processed like the others.
        If pDoUS = False And QBCountry = "US" Then Return True

        Dim retBol As Boolean
        ' The load result only decides whether the defaults below are replaced. On False, both
        ' defaults keep their current values and retBol stays False for the log.
        Dim retBol1 As Boolean = LoadTaxCodeAndRates(pDoUS, pOutReason)
        If retBol1 = False Then
        Else
            ' The first zero-rate code name becomes the non-taxable default and the first non-zero
            ' one becomes the taxable default, so list order decides the pick when a company has
            ' several. A list that is Nothing or empty leaves that default as it was: "NON"/"TAX"
            ' at start, or whatever a previous call chose.
            If TaxCodeZeroNameLO IsNot Nothing AndAlso TaxCodeZeroNameLO.Count > 0 Then
                TaxCodeNonDefault = TaxCodeZeroNameLO(0)
            End If
            If TaxCodeNonZeroNameLO IsNot Nothing AndAlso TaxCodeNonZeroNameLO.Count > 0 Then
                TaxCodeTaxDefault = TaxCodeNonZeroNameLO(0)
            End If
            retBol = True
        End If

        ' retBol is only logged here; the caller always receives True.
        CommonStubNew.fnDebug("Country House Keeper Exit " & retBol & " " & pOutReason & " country=" & QBCountry, 5, False, True, True, False, False)
        Return True
    End Function

End Class
