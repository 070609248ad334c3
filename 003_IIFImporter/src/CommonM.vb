' Holds the importer's shared global state, constants and Windows API declarations, and builds the
' country table. Any part of the program can read and change these fields. DoCountries fills
' CountriesAR and CountryAbrAR side by side, reads the user's country from the registry, and
' matches it against the table. On a match it sets Country, OSCommon.OSCountry and ThisCountryNdx
' together. Many fields keep their values between calls, so code that reads them depends on
' whatever code last set them.
Imports SecurityNS
Imports System.IO

Partial Module CommonM

#Region "Dims"
    Public HdrRowFlds() As String
    ''' <summary>
    ''' This field and the two below are Private, so only code inside CommonM, in any of its partial
    ''' parts, can reach them.
    ''' </summary>
    Private FnDebug_MyOutCnt As Int32
    Private DoWriteLog_SkipIt As Boolean
    Private CloseEnd_InHere As Boolean
    Public MyTesting As Boolean
    Public isSandBox As Boolean
    Public MyTestingOAuth2Login As Boolean

    Public Const ReasonCon As String = ", Reason="
    Public AddrAR() As String
    Public BAddrAR() As String
    Public SAddrAR() As String
    Public adrNdx As Int16
    Public iNop As Int16

    Public LoadComplete As Boolean

    Public ProductEndDate As Date
    Public ProductUpdateEndDate As Date
    Public ProductEndGraceDateEnd As Date

    ''' <summary>
    ''' CommandImport ends in an equals sign, so the text after it is a value; the other three
    ''' keywords are bare words.
    ''' </summary>
    Public Const CommandImport As String = "Import="
    Public Const CommandMonitor As String = "MONITOR"
    Public Const CommandFolder As String = "Folder"
    Public Const CommandFTPImport As String = "FTPIMPORT"
    Public CloseDownWhenDoneIfNoErrorsBol As Boolean
    Public CloseDownWhenDoneBol As Boolean
    Public CloseDownWhenDoneIfNoErrWarnsBol As Boolean 'set on Command Line
    Public RunSilent As Boolean
    '
    Public TheDebugFN As String
    Public TheDebugFFN As String
    ''' <summary>
    ''' A .NET custom numeric format with grouping: 1234567.8 formats as "1,234,568", and 0 still
    ''' shows "0" because of the final 0 placeholder.
    ''' </summary>
    Public Const FormatBig As String = "#,###,##0"
    Public Const FormatDateTimeYYYY As String = "yyyy-MM-dd HH:mm:ss"
    Public Const FormatDateTimeYYYYMMDDOnly As String = "yyyy-MM-dd"

    Public oJunk As Object
    Public chkBypassItemQueryLogical As Boolean

    ''' <summary>
    ''' Error 9, Warning 6 and Info 2 are in order, so comparing a level against a threshold ranks
    ''' them by severity.
    ''' </summary>
    Public Const ErrorLvlEn As Int16 = 9
    Public Const WarningLvlEn As Int16 = 6
    Public Const InfoLvlEn As Int16 = 2

    ''' <summary>
    ''' The standard Win32 values for SetWindowPos: the four hWndInsertAfter choices, then the
    ''' wFlags bits. The bits can be combined with Or, for example NoSize Or NoMove = 3.
    ''' </summary>
    Public Const conHwndTop As Int16 = 0
    Public Const conHwndBottom As Int16 = 1
    Public Const conHwndTopmost As Int16 = -1
    Public Const conHwndNoTopmost As Int16 = -2
    Public Const conSwpNoSize As Int16 = 1
    Public Const conSwpNoMove As Int16 = 2
    Public Const conSwpNoActivate As Int16 = 16
    Public Const conSwpShowWindow As Int16 = 64
    ''' <summary>
    ''' HWND_NORMAL has the same value, -2, as conHwndNoTopmost.
    ''' </summary>
    Public Const HWND_TOPMOST As Int16 = -1
    Public Const HWND_NORMAL As Int16 = -2

    ''' <summary>
    ''' All four of these names hold the same single backslash.
    ''' </summary>
    Public Const ToolTipSep As String = "\"
    Public Const SlashBack As String = "\"
    Public Const BackSlash As String = "\"
    Public Const Slash As String = "\"
    Public Const BrackSQOp As String = "["
    Public Const BrackSQCL As String = "]"
    Public Const BrackCurlyOp As String = "{"
    Public Const BrackCurlyCl As String = "}"
    Public Const ParenOp As String = "("
    Public Const ParenCl As String = ")"
    Public Const Pipe As String = "|"
    Public Const Colon As String = ":"
    Public Const SemiColon As String = ";"
    Public Const DOT As String = "."
    Public Const Comma As String = ","
    Public Const Tilde As String = "~"
    Public Const ExclamationPt As String = "!"
    Public Const Dash As String = "-"
    Public Const Hyphen As String = "-"
    Public Const rBracket As String = "{"
    Public Const lBracket As String = "}"

    Public RequestXML As String
    Public ResponseXML As String

    Public IniAR() As String

    Public CtlInternalCollection As Collection
    Public CtlFormNamesAR() As String
    Public CtlFormsNdx As Int16
    Public CtlCollectionAR() As Collection
    Public FormsAR() As Form
    Public FormsNdxAR() As Int16
    Public ReDoIniSwt As Boolean

    Public Const PHParSimpleCon As String = "PHPARSIMPLE" 'This Simple Parsing string
    Public Const PHParComplexCon As String = "PHPARCOMPLEX" 'This Complex Parsing string
    Public Const ParseCon As String = "P("
    Public Const ParseSimpleCon As String = "Parse"
    Public Const ParseMultiCon As String = "ParseMulti"
    Public Const ParseWdCon As String = "ParseWd"
    Public DateTimeLastExecuted As DateTime
    Public DateTimeOfIniSave As DateTime
    Public QBErrorAR() As String
    Public QBMsg As String
    Public iLvl As Int16

    Public XMLAR() As String

    ''' <summary>
    ''' Starts with a semicolon, which INI readers commonly treat as the start of a comment line.
    ''' </summary>
    Public Const iniVerCon As String = ";Ver="
    Public IniVerNo As String
    Public INIVer As String
    Public ThisVer As String
    Public ThisVerNo As String
    '
    Public Const ImpResTrnsEn As Int16 = 0
    Public Const ImpResCustEn As Int16 = 1
    Public Const ImpResItemEn As Int16 = 2
    Public Const ImpResOtherEn As Int16 = 3
    Public Const ImpResVendorEn As Int16 = 4
    Public Const ImpResOtherNameEn As Int16 = 5
    Public Const ImpResEmployeeEn As Int16 = 6
    Public Const ImpResAccntEn As Int16 = 7
    '
    Public SamplePath As String
    Public PPWasJustCreated As Boolean
    Public iniFFnInPgmfiles As String

    Public bIniInUserAppData As Boolean
    Public bProdPathInUserAppData As Boolean
    Public AppVerFormat4 As String
    Public AppVerNewAvail As String
    Public ZeroDate As Date

#End Region 'Dims

#Region "Country Stuff"

    Public ForeignCurrencySymbolsAR() As String
    Public ArgAR() As String
    Public ArgCnt As Int16

    Public Const US As String = "US"
    Public Const CA As String = "CA"
    Public Const GB As String = "GB"
    ''' <summary>
    ''' UK is an alias for GB, so both names compare equal to the same code.
    ''' </summary>
    Public Const UK As String = "GB"
    Public Const NZ As String = "NZ"
    Public Const AU As String = "AU"
    Public Const SN As String = "SN" 'Singapore
    Public Const DefaultCountry As String = "US"


    Public CountriesAliasAR() As String
    Public cCountries As String
    Public CountriesAndCodesAR() As String
    Public CountriesOfficialCodesAR() As String
    Public CountryAR() As String
    Public CountryNdx As Int16
    Public CountriesAR() As String
    Public CountryAbrAR() As String
    Public ThisCountryNdx As Int16

#End Region 'Country Stuff

    Public Const cboAllInd As String = "/all/"
    Public Const InvoiceC As String = "Invoice"
    Public Const EstimateC As String = "Estimate"
    Public Const SalesOrderC As String = "SalesOrder"
    Public Const SalesReceiptC As String = "SalesReceipt"
    Public Const ReceivePaymentC As String = "ReceivePayment"
    Public Const CreditMemoC As String = "CreditMemo"

    Public Const InvoiceFullC As String = "Invoice"
    Public Const EstimateFullC As String = "Estimate"
    Public Const SalesOrderFullC As String = "Sales Order"
    Public Const SalesReceiptFullC As String = "Sales Receipt"
    Public Const ReceivePaymentFullC As String = "Receive Payment"
    Public Const CreditMemoFullC As String = "Credit Memo"
    Public Const BillC As String = "Bill"
    Public Const VendorCreditC As String = "Vendor Credit"
    Public Const CheckC As String = "Check"
    Public Const PurchaseOrderC As String = "Purchase Order"

    Public iniDefaultNamesAR() As String
    Public iniDefaultFormAR() As String
    Public iniDefaultValAR() As String
    Public IniIgnoreKWAR() As String
    Public IniIgnoreKWFormAR() As String
    Public IniRepKWAR() As String
    Public IniRepKWFormAR() As String
    Public IniIgnoreKWValAR() As String
    Public IniRepValAR() As String
    Public IniFndValAR() As String
    Public NotUsingQB As Boolean 'cuts QB ops.  Used for fast testing other things
    Public bClipBoardDisabled As Boolean
    Public NoDateCon As DateTime '01/01/0001
    Public ProfileName As String

    Public D4 As Double
    Public D2 As Double
    Public D As Double
    Public D1 As Double
    Public D3 As Double
    Public D5 As Double
    Public Dbl As Double
    Public MyCommand As String

    Public TheErrFn As String
    Public TheErrFFN As String
    Public ErrorB4LogOpen As Boolean

    ''' <summary>
    ''' Legacy FileOpen channel numbers. They differ from each other and from IniFileNo (118), so
    ''' all three files can be open at once.
    ''' </summary>
    Public Const TheErrFileNumber As Int16 = 122
    Public Const TheDebugFileNumber As Int16 = 111 'Debug/Log file
    Public ChksARs() As Int16
    Public optsARs() As Boolean

    Public DoingForIntuitBol As Boolean
    '*********storage items for login form *************
    Public CLST As CheckedListBox
    Public CBO As ComboBox
    Public CHK As CheckBox
    Public FRM As Form
    Public txt As TextBox
    Public lblCtl As Label
    Public CTL As Control
    Public FIL As Microsoft.VisualBasic.Compatibility.VB6.FileListBox
    Public LST As ListBox
    Public OPT As RadioButton
    Public FRA As GroupBox
    Public CMD As Button
    Public MNU As ToolStripMenuItem
    Public TabPage As TabPage

    '*********storage items for login form *************

    Public InGoodRecCnt As Int32

    ''' <summary>
    ''' DQ is one double quote. DDQ is the doubled form, used for a quote inside a quoted field, and
    ''' TDQ is three quotes.
    ''' </summary>
    Public Const DQ As String = Chr(34)
    Public Const DDQ As String = Chr(34) & Chr(34)
    Public Const cASTERISK As String = "*"
    Public Const cUNDERSCORE As String = "_"
    Public Const SQ As String = Chr(39) '39 = Single Quote
    Public Const TDQ As String = Chr(34) & Chr(34) & Chr(34)


#Region "Test Stuff"

#End Region 'Test Stuff

    Public L4 As Int32
    Public L2 As Int32
    Public L As Int32
    Public L1 As Int32
    Public L3 As Int32
    Public L5 As Int32

    Public DateTimeStrThisRun As String
    Public iFnoRedo As Int16
    Public RedoFN As String
    Public RedoFFN As String

    ''' <summary>
    ''' Used as ShellExecute's nShowCmd argument.
    ''' </summary>
    Public Const SW_SHOWNORMAL As Int16 = 1 ' Displays a window in its most recent size and
    Public Const SW_NORMAL As Int16 = SW_SHOWNORMAL

    Public bGoodAll As Boolean
    Public bGood As Boolean
    Public gblS As String

    Public FExt As String 'return value
    Public sAR() As String
    Public sAR2() As String
    Public sAR3() As String
    Public sarCnt As Int16
    Public sar2Cnt As Int16
    Public sar3Cnt As Int16
    Public s2AR(,) As String
    Public Const NIL As String = ""
    Public Const Sp As String = " "
    Public Const SP2 As String = "  "
    Public Const SP3 As String = "   "
    Public Const SP4 As String = "    "
    Public Const SP5 As String = "     "
    Public Const NL As String = vbNewLine ' Chr(13) & Chr(10)


    Public B4 As Boolean
    Public B2 As Boolean
    Public B As Boolean
    Public B1 As Boolean
    Public B3 As Boolean
    Public B5 As Boolean

    ''' <summary>
    ''' These three have no As clause, so they are typed Object.
    ''' </summary>
    Public V2
    Public V1
    Public V3

    Public KeyVal As String
    Public KeyWord As String
    Public KeySubName As String

    Public Dt2 As DateTime
    Public Dt1 As DateTime
    Public Dt3 As DateTime
    Public DateNil As DateTime

    Public Const t As String = vbTab
    Public Const Ts2 As String = vbTab & vbTab
    Public Const Ts3 As String = vbTab & vbTab & vbTab
    Public Const Ts4 As String = vbTab & vbTab & vbTab & vbTab
    Public Const TS5 As String = vbTab & vbTab & vbTab & vbTab & vbTab


    Public MyDate As String
    Public SQL As String

    ''' <summary>
    ''' Visual Basic runtime error numbers: 70 is "Permission denied" and 75 is "Path/File access
    ''' error".
    ''' </summary>
    Public Const ErrFileLockedEn As Int16 = 70 'copied error file did not copy
    Public Const ErrFileInUseEn As Int16 = 75   'not sure but after avoiding locked file error found to be in use

    ''' <summary>
    ''' Slot numbers in a table of counters. Slots 5 and 8 have no name. The three maximum constants
    ''' are all 32, and ReDim with bound 32 gives 33 slots, 0 to 32.
    ''' </summary>
    Public Const TCErrCntEn As Int16 = 0
    Public Const TCWarnCntEn As Int16 = 1
    Public Const TCTrnsCntEn As Int16 = 2
    Public Const TCInvCntEn As Int16 = 3
    Public Const TCTrnsAddedEn As Int16 = 4
    Public Const TCCustomersAddedEn As Int16 = 6
    Public Const TCCustomersModedEn As Int16 = 7
    Public Const TCPaymentMethodAddedEn As Int16 = 9
    Public Const TCItemsAddedEn As Int16 = 10
    Public Const TCVendorsAddedEn As Int16 = 11
    Public Const TCVendorsModedEn As Int16 = 12
    Public Const TCOtherNmAddedEn As Int16 = 13
    Public Const TCEmployeesAddedEn As Int16 = 14
    Public Const TCEmployeesModedEn As Int16 = 15
    Public Const TCTrnsModedEn As Int16 = 16
    Public Const TCItemsModedEn As Int16 = 17
    Public Const TCAccntAddedEn As Int16 = 18
    Public Const TCAccntModedEn As Int16 = 19
    Public Const TCNotDoneCntEn As Int16 = 19
    Public Const TCotDoneCntEn As Int16 = 20
    Public Const TCAnyTypeEn As Int16 = 20
    Public Const TCTimeTrackAddedEn As Int16 = 21
    Public Const TDCMDeletedEn As Int16 = 22
    Public Const TheCntMaxEn As Int16 = 32
    Public Const CntMaxEn As Int16 = 32
    Public Const TCCntMaxEn As Int16 = 32

    '
    Public Const zInvoiceEn As Int16 = 0
    Public Const zSalesReceiptEn As Int16 = 1
    Public Const zSalesOrderEn As Int16 = 2
    Public Const zEstimateEn As Int16 = 3
    Public Const zReceivePaymentEn As Int16 = 4
    Public Const zBillEn As Int16 = 20
    Public Const zPurchaseOrderEn As Int16 = 21
    Public Const zVendorCreditEn As Int16 = 22

    Public zTransNamesAR() As String
    Public TheCountsAR() As Int32
    Public Const AmtMaxEn As Int32 = 32
    Public TheAmtsAR() As Double
    Public TheAmtsInFileAR() As Double
    Public TheAmtsThisExecAR() As Double
    Public VendorAddCnt As Int32
    Public CustModCnt As Int32 'for checking duplicate recording of SPLS is DEE method
    '
    Public SkipSPLs As Boolean

    Public NotInEdition As Boolean

    Public saveNdx As Int16
    Public iErrLvl As Int16   '//error level of last vbYesNoCancel
    Public saveAR() As String  '//store array here
    Public Saves As String

    Public gblChkDontAskAgain As Boolean

    Public bAccountPermissionsErr As Boolean
    Public MyComputer As Boolean

    Public Msg As String
    Public Pth As String
    Public Fn As String
    Public retB As Int32
    Public SysFileObj As Scripting.FileSystemObject
    ''' <summary>
    ''' -9000 lies outside the range of MsgBoxResult values (1 to 7), so it cannot be mistaken for a
    ''' button answer.
    ''' </summary>
    Public Const retBExit As Int16 = -9000
    ''' <summary>
    ''' The answer in retB that stops the run: the Cancel button of the message boxes.
    ''' </summary>
    Public Const ERRCANCEL As Int32 = MsgBoxResult.Cancel
    ''' <summary>
    ''' The same answers under their upgraded names: Cancel stops the run, Continue is Yes.
    ''' </summary>
    Public Enum Retval
        Cancel_Renamed = MsgBoxResult.Cancel
        Continue_Renamed = MsgBoxResult.Yes
    End Enum

    Public OutCnt As Int32

    ''' <summary>
    ''' Six spaces and then a dash.
    ''' </summary>
    Public Const AccntDlm As String = "      -" ' actually one deeper

    ''' <summary>
    ''' Free and TrialExpired share level 0, and LE and Lite share level 1. Levels 4 and 6 are
    ''' unused. The ascending order lets an edition be checked with a greater-or-equal comparison.
    ''' </summary>
    Public Const pvTrialExpired As Int16 = 0
    Public Const pvFree As Int16 = 0
    '



    Public Const pvLE As Int16 = 1 'Last Edition plain import with only Alpha testing and no VBA conversion and no Revisions
    Public Const pvLite As Int16 = 1 'US plain en. import with only Alpha testing and no VBA conversion and no Revisions
    Public Const pvPlain As Int16 = 2
    Public Const pvStandard As Int16 = 3
    Public Const pvSilver As Int16 = 5
    Public Const pvGold As Int16 = 7
    Public Const pvPlatinum As Int16 = 8
    Public Const pvDiamond As Int16 = 9
    ''' <summary>
    ''' The editions by the desktop product's names, on the scale of thisPV: Basic is the journal-only
    ''' Lite, Premier is Gold and the full service edition is Diamond.
    ''' </summary>
    Public Enum PV As Int16
        Basic = pvLite
        Standard = pvStandard
        Premier = pvGold
        FSA = pvDiamond
    End Enum
    Public TransInThisEditionLO As List(Of String)

    Public FreeTransCnt As Int16
    Public iTrialDaysLeft As Int32
    Public AlreadyAskedEdition As Boolean

    ''' <summary>
    ''' Slots 0 and 1 are named, and pvTrialMaxEn is the top bound for pvTrialMaxAR.
    ''' </summary>
    Public Const pvTrialMaxTransEn As Int16 = 0
    Public Const pvTrialMaxRowsEn As Int16 = 1
    Public Const pvTrialMaxEn As Int16 = 3
    Public pvTrialMaxAR() As Int16
    Public pvTrialCnt As Int16
    'see state of app
    Public bPVItFree As Boolean 'result of many vars in one set
    Public bPVFreeSupported As Boolean 'and again.  This one too shld clear reg key when set

    Public Const FreeEdSupport As Boolean = True 'true means I am checking for an Expired free version
    'and issuing a Newer version available


#Region "Ini"

    Public iniChanged As Boolean
    Public splashSwt As Boolean

    ''' <summary>
    ''' Two file names for the settings file: the .ini name and a .txt name.
    ''' </summary>
    Public Const IniFN As String = "IIFImporter.ini"
    Public Const IniFNTxtNew As String = "IIFImporterini.txt"
    Public iniFFn As String
    Public saveINIFFn As String

    Public Flds() As String
    Public nxtFlds() As String
    Public PrevFlds() As String
    Public SaveFlds() As String
    Public iFlds As Int16
    Public HdrFlds() As String

    Public iNdx As Int32 'index for reading NEXT rows


#End Region 'Ini
    Public MainComplete As Boolean

    Public WhereAT As String
    Public InCnt As Int32
    Public ErrLogOpened As Boolean
    ''' <summary>
    ''' Each of the three display markers below begins with the same " -- " text as cPrf.
    ''' </summary>
    Public Const cPrf As String = " -- "
    Public Const cNone As String = " -- None --"
    Public Const conAll As String = " -- All --"
    Public Const cPickOne As String = " -- Pick One -- "

    Public Const ErrorC As String = "ERROR"
    Public Const Warning As String = "WARNING"
    Public Const Info As String = "INFO"
    Public Const Crit As String = "CRITICAL"

    Public Ern As Int32
    Public Erd As String 'Error Row Data


    Public DoingXLS As Boolean

    Public Curryy As String 'current year in general use (only YY=in this Run-not reset later on)
    Public CurrMM As String
    Public ThisDD As String
    Public iCurrYY As Int16
    Public iCurrMM As Int16
    Public iCurrDD As Int16
    Public CurryyYY As String
    Public iCurryyyy As Int16

    Public MyCustAR() As String
    Public MyCustLevelAR() As String
    Public MyCountryAR() As String
    Public MyRegOwnerAR() As String
    Public MyRegOrgAR() As String
    Public MyRegLevelAR() As Int16
    Public MyRegCountryAR() As String
    Public MyCustGrpAR() As String
    Public MyQBOEAR() As Boolean

    ''' <summary>
    ''' A bound of 12 gives 13 elements (0 to 12), which leaves room for months numbered 1 to 12.
    ''' </summary>
    Public MonthsAR(12) As String
    Public DaysInMoAR(12) As Int16

#Region "const/enums"

    Public Const Alfa As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"

    'Attributes.  many more for Files.  We just want Directory Here.
    Public Const faREADONLYcon As Int16 = 1  'vbReadOnly - Read-only files 
    Public Const faHIDDENcon As Int16 = 2 'vbHidden - Hidden files 
    Public Const faSYSTEMcon As Int16 = 4
    Public Const faARCHIVEcon As Int16 = 32
    Public Const faNORMALcon As Int16 = 128 'Normal file; if specified, all other attributes are ignored 

#End Region '"const/enums"

    ''' <summary>
    ''' -3 is outside the MsgBoxResult range.
    ''' </summary>
    Public VBYesNoOkCancelMine As Int32 = -3

    Public ProductEndGraceDays As Double = 45 'days of grace---since this is nov 2013 it begins dec 15th 2013.
    Public ProductMsgDate As String = ""
    Public ProductStatus As Int32 = 0
    ''' <summary>
    ''' -9988 is outside every pv level, so a value that was never loaded can be told apart from a
    ''' real one.
    ''' </summary>
    Public ProductDBPV As Int32 = -9988

    'add this to string to see returns in localbox
    Public NLc As String = "\n"
    Public Tabc As String = "\t"
    Public LFc As String = "\l"
    Public CRc As String = "\r"

    ''' <summary>
    ''' Shows at least two and at most five decimals: 12.5 gives "12.50" and 1.234567 gives
    ''' "1.23457".
    ''' </summary>
    Public FormatPrice As String = "0.00###"
    ''' <summary>
    ''' Copied from FormatPrice once, when the module starts. Changing FormatPrice later does not
    ''' change FormatCost.
    ''' </summary>
    Public FormatCost As String = FormatPrice
    Public FormatAmt As String = "0.00"
    Public FormatLarge As String = "#,###,##0"


    '--------------Windows Declarations------Note: All are NOT listed---------
    ' The strings go as plain ANSI pointers: Mono fails on Nothing in the by-reference strings of a
    ' plain Declare, and ShellExecute writes none back.
    Public Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpOperation As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpFile As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpParameters As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
    ''' <summary>
    ''' Returns nonzero on success. Pass the conSwp flags in wFlags_ and the conHwnd values in
    ''' hWndInsertAfter.
    ''' </summary>
    Public Declare Function SetWindowPos Lib "user32" (ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags_ As Integer) As Integer
    ''' <summary>
    ''' Blocks the calling thread. If called on the UI thread, the form stops repainting for that
    ''' time.
    ''' </summary>
    Public Declare Sub Sleep Lib "Kernel32" (ByVal dwMilliseconds As Integer)

    ''' <summary>
    ''' The ANSI entry point. Combine the fa...con bits with Or to set several attributes at once.
    ''' </summary>
    Public Declare Function SetFileAttributes Lib "kernel32.dll" Alias "SetFileAttributesA" ( _
          ByVal lpFileName As String, _
          ByVal dwFileAttributes As Integer) As Integer

    ''' <summary>
    ''' Returns -1 (all bits set, as a signed Integer) when the file cannot be found, so check for
    ''' -1 before testing any bits.
    ''' </summary>
    Public Declare Function GetFileAttributes Lib "Kernel32" Alias "GetFileAttributesA" (ByVal lpFileName As String) As Integer

    ' These debug vars are defined here and used only in FnDebug
    Private FnDebug_Msg2Do As String = ""
    Private FnDebug_staticRetryCnt As Int32 = 0

    ''' <summary>
    ''' Starts as "US". DoCountries overwrites it only when the registry country matches the table.
    ''' </summary>
    Public Country As String = "US"
    Public ErrorLogDtTimeStr As String = ""
    Public ErrorLogSavepFn As String = ""
    Public ErrorLogSaveLogName As String = ""
    Public DebugLevel As Int16 = 5
    ''' <summary>
    ''' Equal to the default value of a Date.
    ''' </summary>
    Public Const DateNilCon As Date = #1/1/0001# '01/01/0001

    Public TheFFN As String = ""
    Public TheFN As String = ""
    Public TheAmtsNdx As Int16 = 0
    Public zThisTransNdx As Int16 = -4 ' feel better if error when not assigned value
    Public CurrDateYYYYMMYY As String = ""
    Public thisPV As Int16 = -4
    Public pvLevelProjects As Int16 = 1 '(2w/QuantityBk 2017)
    ''' <summary>
    ''' A bound of 10 gives 11 elements, 0 to 10.
    ''' </summary>
    Public pvLevelsAR(10) As String 'out of bounds when added pvLevels
    Public pvTrial As Boolean = True
    Public pvTrialMax As Int16 = 200
    Public AccntAP As String = "QuickBooks"
    ''' <summary>
    ''' Built from AccntAP when the module starts. Changing AccntAP later does not update this text.
    ''' </summary>
    Public AccntApIssue As String = AccntAP & " issue "
    Public QBOE As String = "QuickBooks Online Edition"


#Region "INI Defs and Process Stuff"

#Region "Vars"

    Public CBOIndex As Int16 = 0
    Public CTLIndex As Int16 = 0
    Public lblIndex As Int16 = 0
    Public iniNdx As Int16 = 0
    Public IniFileNo As Int16 = 118

#Region "Form defaults"

#End Region 'Form defaults
#End Region '"Vars"

#Region "Methods"


#End Region 'Methods


#End Region 'INI Defs and Process Stuff

    ''' <summary>
    ''' The assembly version as four dotted parts: major, minor, build and revision.
    ''' </summary>
    Public AppVer As String = My.Application.Info.Version.ToString
    ''' <summary>
    ''' Visual Basic runtime error 9 is "Subscript out of range".
    ''' </summary>
    Public ErrOutOfBounds As Int32 = 9


    ''' <summary>
    ''' Returns the two-letter code of the user's country, or "" when the country is not among the
    ''' five listed. For example, a registry value of "Canada" matches at index 1, so the function
    ''' sets ThisCountryNdx = 1, Country = "CA" and OSCountry = "CA", and returns "CA". A value such
    ''' as "Germany" matches nothing, so the result is "" and Country keeps its earlier value.
    ''' </summary>
    Public Function DoCountries() As String
        ' -93 marks "no match". The check further down tests for a value above -1, so any negative
        ' value means not found.
        ThisCountryNdx = -93
        CountryNdx = 0
        DoCountries = ""
        Dim RegCountry As String
        FnDebug("Do Countries- Registry Country=" & RegCountry, 5, False, True, True, False, "")
        ' Grows both arrays together so the names and codes stay paired at the same index.
        ReDim Preserve CountriesAR(20)
        ReDim Preserve CountryAbrAR(20)

        Dim i As Int16 = 0
        CountriesAR(i) = "Australia"
        CountryAbrAR(i) = AU
        i += 1
        CountriesAR(i) = "Canada"
        CountryAbrAR(i) = CA
        i += 1
        CountriesAR(i) = "New Zealand"
        CountryAbrAR(i) = NZ
        i += 1
        CountriesAR(i) = "United Kingdom"
        CountryAbrAR(i) = GB
        i += 1
        CountriesAR(i) = "United States"
        CountryAbrAR(i) = US
        i += 1
        ' CountryNdx becomes 5, the number of countries filled in.
        CountryNdx = i

        ' Shrinks the arrays to bound 5, which is 6 elements. Index 5 stays empty, but the loop
        ' below stops at index 4.
        ReDim Preserve CountriesAR(i)
        ReDim Preserve CountryAbrAR(i)

        ' &H80000001 is HKEY_CURRENT_USER. The value read is the user's country name from the
        ' regional settings.
        RegCountry = RegistryStuff.regQuery_A_Key( _
    &H80000001, _
    "Control Panel\International\", _
    "sCountry", _
    True, Nothing)
        ' No regional settings in the registry (Mono): the region of the user's locale, e.g. United States for en_US.
        If RegCountry = "" Then RegCountry = Globalization.RegionInfo.CurrentRegion.EnglishName

        ' The short-date pattern is read from the same key. Unlike the country, it gets no
        ' fallback when the registry has no value.
        SecurityIncludeM.WindowsRegistryDateFormat = RegistryStuff.regQuery_A_Key( _
    &H80000001, _
    "Control Panel\International\", _
    "sShortDate", _
    True, Nothing)

        FnDebug("Do Countries- Registry Country=" & RegCountry, 5, False, True, True, False, "")

        ' Requires an exact match on the whole English name, and stops at the first match.
        For i = 0 To CountryNdx - 1
            If RegCountry = CountriesAR(i) Then
                ThisCountryNdx = i
                Country = CountryAbrAR(i)
                OSCommon.OSCountry = CountryAbrAR(i)
                Exit For
            End If
        Next
        FnDebug("Do Countries- Registry Country=" & RegCountry & ", OSCountry=" & OSCommon.OSCountry, 5, False, True, True, False, "")
        ' On a match, OSCountry is set again here to the same code as in the loop, and the
        ' function result is set to that code.
        If ThisCountryNdx > -1 Then
            DoCountries = CountryAbrAR(ThisCountryNdx)
            OSCommon.OSCountry = CountryAbrAR(ThisCountryNdx)
        End If
        FnDebug("Do Countries- Registry Country=" & RegCountry & ", OSCountry=" & OSCommon.OSCountry, 5, False, True, True, False, "")
    End Function

End Module
