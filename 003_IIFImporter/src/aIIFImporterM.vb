' Holds the shared state for an import run: delimiters, fixed position constants, record and
' transaction buffers, running totals, option flags and references to the application's default
' form instances, all as module-level fields visible to every routine. Because the fields are
' shared and mutable, each value persists between calls until some routine resets or overwrites
' it. Resetflds reinitialises the CommonHeaderM.sNdxAR index table, and DoAutoInc produces the
' next document number from a given one. Field initialisers run in declaration order when the
' module is first used, which matters for the form references near the end.
Option Strict Off
Option Explicit On

Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.DataService


Imports Microsoft.VisualBasic.Compatibility
Imports System.Runtime
Imports System.Math

Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports DevDefined.OAuth.Consumer

Partial Module aIIFImporterM

    ''' <summary>
    ''' Both delimiters start as a single pipe character but are Public and not Const, so other code
    ''' can change them at run time.
    ''' </summary>
    Public RegDlm As String = "|"
    Public ProdVerDlm As String = "|"
    
    Public Const RegURLEndPt As String = "LorveTorRegisterNew2.php"

    ''' <summary>
    ''' Starts as Nothing, so code must check it or assign an array before reading its length.
    ''' </summary>
    Public fileNamesAR As String() = Nothing
    Public MonitorFileNamesLO As New List(Of String)

    Public ActRegName As String = ""

    ''' <summary>
    ''' Holds two entries, and its contents can be replaced at run time because it is a field, not a
    ''' constant.
    ''' </summary>
    Public IgnoreTypesAR() As String = {"BRC", "PAYROLL"}
    Public DoingIIFFFn As String = ""
    ''' <summary>
    ''' These Dim fields are Private to the module, so only code inside aIIFImporterM can read or
    ''' change these level counters and the flag below.
    ''' </summary>
    Dim CustomerAddSubIIFTrns_Level As Short
    Dim ISASIIFLevel As Short
    Dim CustomerAddSubIIF_Level As Integer = 0
    Dim VendorAddSubIIFTrnsLevel As Short
    Public RunningFileNowBol As Boolean
    Public ReplaceNamesFromLO As List(Of String)
    Public ReplaceNamesToLO As List(Of String)
    Public FileEncodeWrong As Boolean
    Public EditMode As Boolean
    Public rItemNdx As Integer
    Public TestCustomerNmFound As Boolean
    Public GenTextStream As Scripting.TextStream
    Dim Static_CatQueryDone As Boolean
    ''' <summary>
    ''' These arrays are declared without bounds and stay Nothing until a ReDim sizes them;
    ''' CMTrnsToPostNdx starts at 0 alongside them.
    ''' </summary>
    Public CMTrnsToPostRefNoAR() As String
    Public CMTrnsToPostTxnIDAR() As String
    Public CMTrnsToPostAmtAR() As Double
    Public CMTrnsToPostEditSequenceAR() As String
    Public CMTrnsToPostNdx As Short = 0
    Public bAnyTransErrs As Boolean
    ''' <summary>
    ''' A fixed marker string that code can compare against to recognise an entry marked to be
    ''' skipped.
    ''' </summary>
    Public Const IgnoreInd As String = "--Ignore--"
    Public TheRefNo As String
    Public TheName As String
    Public TheDate As String
    Public TheAmt As String
    Public UseCustNm As String
    Public TheNameListId As String
    Public TheNameTypeStr As String
    Public TheDateStrOurFormat As String
    Public TheCMTxnID As String = ""
    Public MsgIgnoreExpenseNameErrorBol As Boolean
    Public DoingNSO As Boolean
    Public OrigRec As String
    ''' <summary>
    ''' Unlike most flags here, this one defaults to True.
    ''' </summary>
    Public Doing1CM As Boolean = True
    Public QBAccntSepCharsAlternative As String
    ''' <summary>
    ''' These three fields have no As clause, so with Option Strict Off they are typed Object and
    ''' start as Nothing.
    ''' </summary>
    Public SplashSkipBol
    Public ImportAllBol
    Public DoFTPImport
    Public WorkPath As String
    Public ForExeCountsAR() As Integer
    Public ForExeAmtsAR() As Double
    ''' <summary>
    ''' ForExeFilesProcessedEn and ForExeCompaniesProcessedEn are the positions 0 and 1, and
    ''' ForExeMaxEn is 3.
    ''' </summary>
    Public Const ForExeFilesProcessedEn As Integer = 0
    Public Const ForExeCompaniesProcessedEn As Integer = 1
    Public Const ForExeMaxEn As Integer = 3
    Public FileToImport As String
    Public MainCaptionB4Company As String
    Public Const lstOptQBOEDONTuseDiscountLineEn As Short = 0
    Public Const lstOptQBOEDONTuseTaxLineEn As Short = 1
    Public ThisStoreNdx As Short               ' is index into Stores this import is going to, now set in frmNew.vb
    Public ListRepVendorHeadersAR() As String
    Public ListRepVendorHeadersUniqueAR() As String
    Public ListRepVendorHeadersCntAR() As Short
    Public ListRepVendorHeaders1stPtrAR() As Short

    Public ListRepAccntHeadersAR() As String
    Public Const ListMappingAccntEn As Short = 0
    Public Const ListMappingVendorEn As Short = 2
    Public Const lstOptMiscCreditInvoiceOneAtATimeEn As Short = 0
    Public Const lstOptMiscCreditViaRPEn As Short = 1
    Public AccntOverridesTrnsTypeAR(,) As String
    Public AccntOverridesAccntIfItsAR(,) As String


    Public DoSalesTax As Boolean
    Public bIsItemGroup As Boolean
    Public RunningPaymentAmtDbl As Double

    Public RunningPaymentAmtThisSPLDbl As Double
    Public TaxAmtAutoSTaxDbl As Double
    Public TaxableTrnsAmtDbl As Double
    Public TaxAmtFromQB As Double
    Public ThisItemTaxYN As String
    Public DontDispTaxMsgBol As Boolean
    Public ItIsApplyingCreditsOnly As Boolean
    Public DoingCMAppliesBol As Boolean
    Public SpecCMName As String

    Public Const KWQBNameCon As String = "%qbn%"

    Public Const FTPDispWhenDownEachCon As String = "DownloadEach"
    Public Const FTPDispWhenDownAllCon As String = "DownloadAll"
    Public Const FTPDispWhenImportEachCon As String = "ImportloadEach"
    Public Const FTPDispWhenImportAllCon As String = "ImportloadAll"

    ''' <summary>
    ''' Short two-letter codes; comparisons against them are exact string matches, so case and
    ''' spacing must match.
    ''' </summary>
    Public Const FromRPCon As String = "RP"      ' received payment
    Public Const FromCMCon As String = "CM"         ' credit memo
    Public Const FromACCon As String = "AC"         ' Adjustment Note

    ''' <summary>
    ''' Record buffers and their pointers; the arrays stay Nothing until sized with ReDim, and the
    ''' Integer pointers start at 0.
    ''' </summary>
    Public AllRecsAR() As String
    Public AllRecsPtr As Integer
    Public AllRecsNdx As Integer

    Public TrnsRecsAR() As String
    Public TrnsRecDoingPtr As Integer
    Public RecsThisTrnsAR() As String
    Public RecsThisTrnsNdx As Integer
    Public RecsThisTrnsSPLCnt As Integer
    Public TermsDiscountCMTxnID As String
    Public TermsDiscountItem As String
    Public TermsDiscount As String
    Public TermsDiscountCMAccnt As String
    Public TermsDiscountInvTxnID As String
    Public TermsDiscountAmtDbl As Double
    Public ItIsTermsDiscount As Boolean
    Public DidTheTermsDiscountThisTrans As Boolean
    Public DoRPCMApply As Boolean             ' these control one line CMA and RPA applying
    Public DoCMCMApply As Boolean
    Public bStop As Boolean                                    ' terminate and exit
    Public bStopIgnore As Boolean
    Public TimerRunningLng As Integer
    Public DoingMonitorRun As Boolean
    Public DoingFileMapRun As Boolean
    Public DoingFTPRun As Boolean
    Public dTotaAmtThisRun As Double
    Public dTotaAmtThisRunAR() As Double
    Public RPTotalSoFarDbl As Double
    Public CMTotalSoFarDbl As Double
    Public CFLIneAR() As String
    Public TrnsHdrAR() As String
    Public SPLHdrAR() As String

    Public AgingTitleAR() As String
    Public AgingRepDataAR(,) As String
    Public Const AgingRepNameEn As Short = 1
    '07/27/07 added below for PRINERO - three new reports
    Public Const AgingRepCurrentEn As Short = 2


    Public sRepPgmNamesAR() As String
    Public iRepNdxAR() As Short
    Public iRepMax As Short
    Public RepTitleAR() As String
    Public RepDataAR() As String
    Public RepTotalAR() As Object
    Public iRepFOpenBal As Short
    Public iRepFAmount As Short
    Public iRepFDate As Short
    Public iRepFName As Short
    Public iRepFType As Short
    Public iRepFRefNo As Short
    Public iRepRefNum As Short

    Public SkippingBol As Boolean
    Public Const Skipping As String = "SKIPPING"
    Public ParsingDlm As String

    Public BpVcPtr As Short
    ' bills paid ptr
    Public BpVcAmtDblAR() As Double ' array of amounts from bills that have been paid
    '08/06/06 changed name to Tnx, not Dbl
    Public BpVcTxnIDAR() As String ' array of TxnIDs
    Public BpVCAPAccntAR() As String ' array of AP Accnts
    ''' <summary>
    ''' TaxMaxEn equals Tax2En, so a loop from Tax1En to TaxMaxEn visits two positions, 0 and 1.
    ''' </summary>
    Public Const Tax1En As Short = 0
    Public Const Tax2En As Short = 1
    Public Const TaxMaxEn As Short = 1
    Public dTaxesAR() As Double

    Public BillTxnCacheBol As Boolean
    Public InvoiceTxnCacheBol As Boolean
    Public Const cboAccntIfIncEn As Short = 0
    Public Const cboAccntIfCOGSEn As Short = 1
    Public Const cboAccntIfAssetEn As Short = 2

    ''' <summary>
    ''' TabSettingsEn and TabAdvSettingsEn share the value 1, so a test against either constant
    ''' matches the same position.
    ''' </summary>
    Public Const TabGeneralEn As Short = 0
    Public Const TabSettingsEn As Short = 1
    Public Const TabAdvSettingsEn As Short = 1
    Public Const TabUnattendedEn As Short = 5
    Public Const TabControlEn As Short = 6
    Public Const TabInternalEn As Short = 7
    Public Const TabColumnsEn As Short = 9
    Public Const TabRepEn As Short = 3
    Public Const TabOverridesEn As Short = 4

    Public OrigCaption As String
    Public bInItemGroup As Boolean
    Public bInItemAssembly As Boolean
    Public ItemGrpName As String
    Public HdrsNdxAR() As Object
    Public HdrNamesAR() As String

    Public HdrNdx As Short

    Public Const chkDoListAccntEn As Short = 0
    Public Const chkDoListCustomersEn As Short = 1
    Public Const chkAllowUnattendedEn As Short = 2
    Public Const chkDoListEmployeesEn As Short = 3
    Public Const chkDoListVendorsEn As Short = 4
    Public Const chkDoListOtherNamesEn As Short = 5
    Public Const chkDoListRepEn As Short = 6
    Public Const chkDoListShipMethodEn As Short = 7
    Public Const chkDoListTermsEn As Short = 8
    Public Const ChkDoPayMethodEn As Short = 9
    Public Const chkDoListPriceLevelEn As Short = 10

    ''' <summary>
    ''' This second set of check positions restarts at 0 and runs to 15, separate from the list
    ''' constants above that end at 10.
    ''' </summary>
    Public Const chkDOInvoicesEn As Short = 0
    Public Const chkDoSalesReceiptEn As Short = 1
    Public Const chkDoEstimateEn As Short = 2
    Public Const chkDoSalesOrderEn As Short = 3
    Public Const chkDoCreditMemosEn As Short = 4
    Public Const chkDoPaymentsEn As Short = 5
    Public Const chkDoDepositsEn As Short = 6
    Public Const chkDoChecksEn As Short = 7
    Public Const chkDoBillsEn As Short = 8
    Public Const chkDoBillPaymentsEn As Short = 9
    Public Const chkDoCreditCardChargesEn As Short = 10
    Public Const chkDoCreditCardCreditsEn As Short = 11
    Public Const chkDoVendorCreditsEn As Short = 12
    Public Const chkDoPOsEn As Short = 13
    Public Const chkDoJournalsEn As Short = 14
    Public Const chkDoAllTransEn As Short = 15

    Public Const Deb As String = "IIFImporterDeb.TXT"
    Public Const IniFN As String = "IIFImporter.ini"

    Public splFlds() As String
    ''' <summary>
    ''' Declared without a type, so it is an Object that can hold any value, including Nothing.
    ''' </summary>
    Public Obj
    Public CFLineDataAR(,) As String
    Public cfLineNdx As Short
    Public cfColNdx As Short
    Public CFTxnDataAR() As String
    Public cfTxnNdx As Short


    Public Const optOverrideHiddenNoneEn As Short = 0          ' just leave account as is
    Public Const optOverrideHiddenInactiveEn As Short = 1      ' reactivate then overwrite
    Public Const optOverrideHiddenActiveEn As Short = 2        ' overwrite

    Public sRecordAR() As String
    Public iRecNdx As Short
    Public iRecMax As Short
    Public sRecordHasNoCR As Boolean


    Public Const chkBillRefNoInMemoYes As Short = 0
    Public Const chkBillRefNoInRefNum As Short = 1 ' not yet implented
    Public Const chkInvRefNoInMemoYes As Short = 0
    Public Const chkInvRefNoInRefNum As Short = 1

    Public Const chkBPAutoLUAlphaYesEn As Short = 0
    Public Const chkBPAutoLUAlphaByDateEn As Short = 1

    Public ReturnedFullName As String
    Public tHdr As String
    Public sHdr As String
    Public HdrWritten As Boolean
    ''' <summary>
    ''' A constant, so this option is fixed at compile time and cannot be switched at run time.
    ''' </summary>
    Public Const optDoMinTrnsSize As Boolean = True
    Public DoingCheck As Boolean



    Public aNdx As Integer
    Private Amt As Double
    Public Closed As Boolean
    Public ReplaceIt As Boolean
    Public Addr As String
    Public iAd As Short
    Public ReplaceFromAR() As String
    Public ReplaceToAR() As String
    Public repNdx As Integer
    Public IX As Integer
    Public CFReqNdx As Integer
    Public CFOndx As Integer
    Public PrineroRatesNdx As Integer
    Public PrineroRatesNameAR() As String
    Public PrineroRatesNamesAR() As String
    Public CFReqNamesAR() As String


    Public RPDoing As String
    Public CMDoing As String
    Public DoingFunction As String
    Public Const FunRename As String = "RENAME"
    Public Const FunDELETE As String = "DELETE"
    Public Const FunAppend As String = "APPEND"
    Public BillPaymentCreditCardAdd As BillPayment
    Public mName As String
    Public ParentName As String
    ''' <summary>
    ''' Also an untyped Object field that starts as Nothing.
    ''' </summary>
    Public ErrSevMax

    Public isPending As Boolean

    Public dSalesTaxItemsAR() As Double

    Public CityIn As Short

    Public Const ChannelSup As String = "CS"
    Public Const ChannelTT As String = "TT"

    Public Const CustLasPrilazaCon As String = "Las Prilaza, Inc"

    'For Checking Duplicate
    Public NameNdx As Short

    Public itrnNdx As Integer

    Public TrnsNoAR() As String
    Public TrnsBalAmtAR() As Double
    Public TrnsDateAR() As Date
    Public TrnsXNdxAR() As Short ' allow for sort but have requencially by this ndx
    Public TrnsIDAR() As String
    Public TrnsESAR() As String
    Public sTaxFlds() As Object
    Public qbPth As String
    Public myVbYesNo As Short
    ''' <summary>
    ''' Column positions with gaps: 0 and 1, then 7 and 12 to 14.
    ''' </summary>
    Public Const PTCOLDate As Short = 0
    Public Const PTCOLAccnt As Short = 1

    Public Const PTColItem As Short = 7
    Public Const PTColInvAdj As Short = 12
    Public Const PTColAssetVal As Short = 13
    Public Const PTColInventoryVal As Short = 14


    ''' <summary>
    ''' In Visual Basic the declared bound is the upper index, so each of these arrays has six
    ''' elements, 0 to 5.
    ''' </summary>
    Public DebugOAuthAR(5) As IppRealmOAuthProfile
    Public DebugOAuthStrAR(5) As String

    ''' <summary>
    ''' These fields take the My.Forms default instances at module initialisation, so they refer to
    ''' the same form objects that My.Forms returns.
    ''' </summary>
    Public FormMain As frmMain = My.Forms.frmMain
    Public FormSettings As frmSettings = My.Forms.frmSettings
    Public FormSettingsBase As frmSettingsBase = My.Forms.frmSettingsBase
    Public FormSplash As frmSplash = My.Forms.frmSplash
    Public FormInternal As frmInternal = My.Forms.frmInternal
    Public FormQBCompanyWhich As frmQBCompanyWhich = My.Forms.frmQBCompanyWhich
    Public FormQBFiles As frmQBFiles = My.Forms.frmQBFiles
    Public FormProductUpdate As frmProductUpdate = My.Forms.frmProductUpdate
    Public FormQBConnectDist As frmQBConnectDist = My.Forms.frmQBConnectDist
    Public FormListMappings As frmListMappings = My.Forms.frmListMappings

    Public TheNameUsed As String = ""
    Public TheNameIDUsed As String = ""
    Public TheNameTypeUsed As String = ""
    ''' <summary>
    ''' Starts at -9998 instead of 0, which keeps the unset state apart from a valid index of 0.
    ''' </summary>
    Public TheNameNdxUsed As Integer = -9998
    ''' <summary>
    ''' This initialiser reads FormMain.lblMsg, so it must stay after the FormMain declaration; if
    ''' it moved above it, FormMain would still be Nothing and initialising the module would fail.
    ''' </summary>
    Public lblMsgCurr As Label = FormMain.lblMsg
    Public ItemAssemblyName As String = ""
    Private xadfd As String = "a"

    ''' <summary>
    ''' ReDim without Preserve discards any existing contents and makes 231 elements, indices 0 to
    ''' 230, and the loop then sets every one to -7.
    ''' </summary>
    Public Sub Resetflds()
        ReDim CommonHeaderM.sNdxAR(230)
        Dim i As Integer
        For i = 0 To UBound(CommonHeaderM.sNdxAR, 1)
            CommonHeaderM.sNdxAR(i) = -7
        Next
    End Sub

    ''' <summary>
    ''' Returns the next number after pDocNum. An all-numeric value is simply incremented, and
    ''' "0042" becomes "43", losing the leading zeros. Otherwise the trailing digit run is
    ''' incremented at the same width: for "INV009" the scan stops at "V" with StartN = 3, RightN =
    ''' 3, Val("009") + 1 = 10, and format "000" gives "INV010". If the count outgrows the width,
    ''' Format widens it, so "INV999" gives "INV1000".
    ''' </summary>
    Function DoAutoInc(ByRef pDocNum As String) As String
        On Error GoTo Err_

        Dim StartN As Integer
        Dim RightN As Integer
        Dim FmtStr As String
        Dim iNum As Integer

        DoAutoInc = ""
        ' Seeding the result with the input means the error path returns pDocNum unchanged unless
        ' the failure happens after the final assignment.
        DoAutoInc = pDocNum
        If IsNumeric(pDocNum) Then
            iNum = Val(pDocNum) + 1
            DoAutoInc = VB6.Format(iNum, "0")
            GoTo PrettyMuchDone
        End If

        ' Walks backwards from the last character and stops at the first non-digit; the all-digit
        ' case never gets here because the IsNumeric test above already handled it.
        For StartN = Len(pDocNum) To 1 Step -1
            If Not IsNumeric(Mid(pDocNum, StartN, 1)) Then Exit For
        Next
        ' at this point startn is a non numeric char

        RightN = (Len(pDocNum)) - StartN

        iNum = Val(Mid(pDocNum, StartN + 1)) + 1
        ' The format string has one "0" per trailing digit, which keeps zero padding at the
        ' original width.
        FmtStr = New String("0", RightN)

        DoAutoInc = Left(pDocNum, StartN) & VB6.Format(iNum, FmtStr)
PrettyMuchDone:  ' the next inv # got set in common
        ' Both the numeric shortcut and the error path reach this log of the result before
        ' returning.
        CommonM.fnDebug("Do Auto Inc Exit " & DoAutoInc, 5, False, True, True, False, "")
        Exit Function

Err_:
        ' The error number and description go into Ern and Erd and are combined into Msg for the
        ' report below.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Auto Inc Err=" & Ern & " " & Erd

        ' When MyTesting is set, execution stops in the debugger, and Resume then retries the
        ' statement that raised the error.
        If MyTesting Then System.Diagnostics.Debugger.Break() : Resume
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True, "")
        ' After the error is reported, execution continues at the log line, so the function still
        ' returns a value instead of raising the error to the caller.
        Resume PrettyMuchDone
    End Function


End Module
