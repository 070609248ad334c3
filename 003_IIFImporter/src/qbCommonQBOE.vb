' Shared state and helpers for importing IIF transactions through the Intuit IPP data services,
' held in a module so that every part of the importer reads the same settings, connection values
' and cached lookups. The currency helpers depend on currency arrays that GetCurrencyName fills
' lazily on first use, so it must run before CurrencyConvertFrom2 can convert anything. Each
' helper reports errors through the shared error routines, and errors 438 or qbErrNotInVer are
' skipped so that processing carries on past them.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic
Imports System
Imports System.Diagnostics
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.LinqExtender
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Utility
Imports System.Web
Imports System.Windows.Forms


Partial Module qbCommon


    ''' <summary>
    ''' Transaction type names recognised in IIF input, split on commas into a zero-based array;
    ''' both spellings of several types are listed so that either form matches.
    ''' </summary>
    Public IIFTrnsTypesAR() As String = "INVOICE,CASH SALE,BILL,BILLPMT,BILL CREDIT,BILL REFUND,PAYMENT,GENERAL JOURNAL,CHECK,CHEQUE,ESTIMATE,ITEM RECEIPT,DEPOSIT,PURCHORD,SALESORD,TRANSFER,TIMEACT,TIMETRACKING,CREDIT MEMO,STMT CHG,STATEMENT CHARGE,CCARD REFUND,CCARD CREDIT,CREDIT CARD,CREDITCARDCHARGE,CREDITCARDCREDIT,EXPENSE,TAX INVOICE,BILLCRED".Split(CChar(","))
    ''' <summary>
    ''' A smaller list of transaction types, using the same comma split as the full list above.
    ''' </summary>
    Public PlainIIFTrnsTypesAR() As String = "GENERAL JOURNAL,INVOICE,TAX INVOICE,CREDIT MEMO,SALESCRECEIPT,ESTIMATE,SALESORD,TIMEACT,TIMETRACKING".Split(CChar(","))

    Public QBUnauthorizedCon As String = "Unauthorized-401"


    ''' <summary>
    ''' Digit limits for prices, amounts and quantities; amounts default to 2 places and prices and
    ''' quantities to 5.
    ''' </summary>
    Public MaxPriceDigits As Integer = 5
    Public MaxAmtDigits As Integer = 2
    Public MaxQtyDigits As Integer = 5

    Public QBPriceDecs As Short = 5
    Public BlankItemId As String = ""

    Public QBConnectionState As String = ""
    Public OAuthProfileFn As String = "IIFImporterProfile.dat"
    Public CompanyNamesFn As String = "CompanyNames.Dat"

    Public OAuthProfileFFn As String = ""
    ''' <summary>
    ''' Wildcard file pattern that matches any file whose name ends in an underscore followed by the
    ''' profile file name above.
    ''' </summary>
    Public OAuthProfileFnPattern As String = "*_" + OAuthProfileFn

    Public TheCyberKeyNG4 As String = "YOUR_CYBER_KEY_NG4"
    Public TheCyberKeyNotUsed As String = "YOUR_CYBER_KEY_NOT_USED" & 1
    Public TheCyberKeyN5 As String = "YOUR_CYBER_KEY_N5"
    Public TheConsumerKey As String = "YOUR_CONSUMER_KEY"
    Public TheConsumerSecret As String = "YOUR_CONSUMER_SECRET"
    Public encryptedRealmProfile As String = ""


    Public EditSequence As String = ""
    ''' <summary>
    ''' Module-wide instances shared by all helpers; for example, CopyAddrARToObj writes through
    ''' aQBCom.QBSetVal and GetCurrencyName loads currencies through aQBCom.CurrencyQuerySub.
    ''' </summary>
    Public aQB As New BRIRORO.QBAPIV3Cl
    Public aQBCom As New BRIRORO.QBCommonCL
    Public QBEdition = Nothing

    Public Invoice As String = "INVOICE"
    Public RequestMsgSetTempXML As String = ""

    Public iRepFName As Integer = 1
    ''' <summary>
    ''' Sentinel -88 until GetCurrencyName finds a currency code, then holds that currency's index
    ''' in the currency arrays.
    ''' </summary>
    Public ThisCurrencyNdx As Short = -88


    Public JournalEntryAdd As New Intuit.Ipp.Data.JournalEntry
    Public ORJournalLine As New Intuit.Ipp.Data.JournalEntryLineDetail


    ''' <summary>
    ''' Declared with upper bound 1, so each array starts with two elements.
    ''' </summary>
    Public ItemNameIfListID(1) As String
    Public ItemNameIfItemXPtr(1) As Integer

    Public Cust1Ndx As Integer = -3


    Public DoingQBOE As Boolean = True
    Public DoingSDK As Boolean = True
    Public AllowDupDocNumSales As Boolean = True
    Public AllowDupDocNumPurchases As Boolean = False

    ''' <summary>
    ''' Upper bound 20 gives 21 slots, indices 0 to 20.
    ''' </summary>
    Public DescAR(20) As String
    Public QBOEOECon As String = "OE"
    Public cAppName As String = "LorveTorShoppingCartIntegratorOE"

    Public AccountIncomeFirst As Intuit.Ipp.Data.Account = Nothing
    Public AccountCOGsFIrst As Intuit.Ipp.Data.Account = Nothing
    Public AccountAssetFirst As Intuit.Ipp.Data.Account = Nothing
    Public DataExtMaxLen As Short = 30

    Public EmailCurrent As String = ""

    Public QBSessionManager = New Object

    Public CustFldPONumAR(3) As String
    Public CustFld4CustAR() As String = Nothing
    Public CustFld4CustQBONameAR() As String = Nothing
    Public CustFld4CustInUseAR() As Boolean = Nothing

    ''' <summary>
    ''' Short aliases for the VB line-break and tab constants.
    ''' </summary>
    Public QBNL As String = vbNewLine
    Public QBTab As String = vbTab
    Public QBCR As String = vbCr
    Public QBLF As String = vbLf

    Public Function IsItemSupportsSites(ByRef pItem As String) As Boolean
        ' The handler at L1 lets errors 438 and qbErrNotInVer resume at the next statement; every
        ' other error is reported, then control resumes at L0 and the function exits.
        On Error GoTo L1
        If Not DoingQBOE Then If pItem = "" Then Exit Function
L0:
        Exit Function
L1:
        Ern = Err.Number : Erd = Err.Description : Msg = "Is Item Supports Sites Err=" & Ern & " " & Erd & " Last=" & WhereAT
        If MyTesting Then Stop : If Ern = qbErrNotInVer Or Ern = 438 Then Resume Next Else Resume
        If Ern = qbErrNotInVer Or Ern = 438 Then Resume Next
        DoErrorsNoReturnStd(Msg, "ERROR", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True, "")
        Resume L0
    End Function

    Public Function CheckClass(ByRef pClass As Object) As Boolean
        pClass = Trim(pClass)
        If pClass = "" Then CheckClass = True : Exit Function
        Return True
    End Function

    ''' <summary>
    ''' Fixed layout of pAddrAR: indices 0 to 3 are address lines, 11 is the note, 13 the city, 14
    ''' the state, 15 the postal code and 16 the country. The array therefore needs at least 17
    ''' elements, or the index error goes to the handler and gets reported.
    ''' </summary>
    Public Function CopyAddrARToObj(ByVal pAddrObj As Object, ByRef pAddrAR() As String, Optional ByRef pBlanksOK As Boolean = True) As Boolean
        On Error GoTo L0
        ' When every element is empty, nothing is copied and the function returns False.
        If Join(pAddrAR, "") = "" Then Exit Function
        ' pAddrObj is late-bound under Option Strict Off; if a property is missing, error 438
        ' resumes at the next field, so one missing property does not stop the rest of the copy.
        aQBCom.QBSetVal(pAddrObj.Line1, pAddrAR(0), pBlanksOK, False, False, True, False, "")
        aQBCom.QBSetVal(pAddrObj.Line2, pAddrAR(1), pBlanksOK, False, False, True, False, "")
        aQBCom.QBSetVal(pAddrObj.Line3, pAddrAR(2), pBlanksOK, False, False, True, False, "")
        aQBCom.QBSetVal(pAddrObj.Line4, pAddrAR(3), pBlanksOK, False, False, True, False, "")
        aQBCom.QBSetVal(pAddrObj.Note, pAddrAR(11), pBlanksOK, False, False, True, False, "")

        aQBCom.QBSetVal(pAddrObj.Country, pAddrAR(16), pBlanksOK, False, False, True, False, "")


        aQBCom.QBSetVal(pAddrObj.City, pAddrAR(13), pBlanksOK, False, False, True, False, "")

        aQBCom.QBSetVal(pAddrObj.State, pAddrAR(14), pBlanksOK, False, False, True, False, "")
        aQBCom.QBSetVal(pAddrObj.PostalCode, pAddrAR(15), pBlanksOK, False, False, True, False, "")

        Return True
L0:
        Ern = Err.Number : Erd = Err.Description : Msg = "Copy AddrARToObj Err=" & Ern & " " & Erd
        If Ern = 438 Or Ern = qbErrNotInVer Then Resume Next
        If MyTesting Then If Ern = 438 Or Ern = qbErrNotInVer Then Resume Next Else Stop : Resume
        If Ern = 438 Or Ern = qbErrNotInVer Then Resume Next
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True, "")
    End Function

    Public Function QBClearAll() As Boolean
        Return True
    End Function

    Public Function SalesOrderAddSubComHdr(ByVal pName As String, Optional ByVal pShipMethod As String = "", Optional ByVal pMemo As String = "", Optional ByVal pListID As String = "", Optional ByVal pRefNo As String = "", Optional ByVal pCFAR() As String = Nothing, Optional ByVal pRep As String = "", Optional ByVal pTerms As String = "", Optional ByVal pDate As String = "", Optional pAllowBlankRefNO As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean



        Return False


    End Function

    Public Function DoCustCreditCard(ByRef pObj As Object, Optional ByRef pOutReason As String = "") As Boolean
        Return False
    End Function

    Public Function GetCurrencyName(Optional ByRef pCode As String = "", Optional ByRef pOutNdx As Short = -1, Optional ByRef pOutID As String = "", Optional ByRef pOutReason As String = "") As String
        Dim i As Integer = 0 : Dim lID As String
        ' Defaults: the function returns pCode unchanged, pOutNdx is -3 and pOutID is empty unless
        ' a matching code is found below.
        Dim lName As String = "" : pOutReason = "" : lName = pCode : pOutNdx = -3 : pOutID = ""
        Try
            ' Lazy load: the currency arrays are queried only while CurrencyNdx is 0. On failure
            ' the index becomes -44, so later calls neither retry nor search.
            If CurrencyNdx = 0 Then If Not aQBCom.CurrencyQuerySub("", "", Nothing, CurrencyNameAR, CurrencyCodeAR, CurrencyDecPlacesIntAR, CurrencySymbolAR, Nothing, Nothing, CurrencyXRateAR, Nothing, Nothing, Nothing, Nothing, Nothing, "") Then CurrencyNdx = -44 Else CurrencyNdx = UBound(CurrencyNameAR)


            If CurrencyNdx > 0 Then
                ' Codes are compared case-insensitively; on the first match the name, index and ID
                ' are returned and ThisCurrencyNdx is updated.
                lID = UCase(pCode) : For i = 0 To CurrencyNdx - 1 : If lID = UCase(CurrencyCodeAR(i)) And lName <> "" Then lName = CurrencyNameAR(i) : ThisCurrencyNdx = i : pOutNdx = i : pOutID = CurrencyIDAR(i) : Exit For
                Next i
            End If
        Catch ex As Exception
            ' Exceptions are not rethrown: the message, plus any inner exception message, goes
            ' into pOutReason and is reported, and the function still returns lName.
            Ern = Err.Number : Erd = ex.Message : pOutReason = "Get Currency Name Err=" & Err.Number & " " & ex.Message : If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            lID = Right(ex.StackTrace, 10)
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
        ' Written to the debug log on every call, whether or not a match was found.
        fnDebug("Get Currency Name " & lName & " " & pOutReason & " This Currency Ndx=" & ThisCurrencyNdx, 5, False, True, True, False, "")
        Return lName
    End Function

    Public Function CurrencyConvertFrom2(ByRef pAmtStr As String, ByRef pCurrencyNameFrom As String, ByRef pCurrencyNameTo As String, Optional ByRef pCurrencyFromNdx As Integer = -3, Optional ByRef pCurrencyToNdx As Integer = -3, Optional ByRef pOutAmtStr As String = "") As Double
        Dim i As Integer : Dim sFormat As String = "" : Dim lFrom As String = "" : Dim lTo As String = ""
        On Error GoTo L0
        Dim lMYCurrencyNdx As Integer
        lMYCurrencyNdx = CurrencyNdx
        ' The parsed input is the default result; each early exit below returns the amount
        ' unconverted and leaves pOutAmtStr equal to the input.
        CurrencyConvertFrom2 = Val(pAmtStr) : pOutAmtStr = pAmtStr
        If lMYCurrencyNdx <= 0 Or Val(pAmtStr) = 0 Then Exit Function
        If pCurrencyNameFrom = "" Or pCurrencyNameTo = "" Then Exit Function
        If pCurrencyNameFrom = pCurrencyNameTo Then Exit Function
        Dim lNum As Double = Val(pAmtStr)

        ' Resetting D1 and D2 to -3 means a currency name not found in the list keeps a negative
        ' rate, which triggers the exit at the check below.
        lFrom = UCase(pCurrencyNameFrom) : lTo = UCase(pCurrencyNameTo) : D1 = -3 : D2 = -3 : L1 = -3 : L2 = -3
        For i = 0 To lMYCurrencyNdx - 1
            If lFrom = UCase(CurrencyNameAR(i)) Then D1 = CurrencyXRateAR(i) : L1 = i
            If lTo = UCase(CurrencyNameAR(i)) Then D2 = CurrencyXRateAR(i) : L2 = i
        Next i
        ' A stored rate of 0 is treated as 1.
        If D1 = 0 Then D1 = 1
        If D2 = 0 Then D2 = 1
        If D1 < 0 Or D2 < 0 Then Exit Function
        ' Converts through the rates: the amount is divided by the source rate and multiplied by
        ' the target rate. For example, 100 with a source rate of 1.25 and a target rate of 1
        ' gives 80.
        D3 = lNum / D1 : D3 = D3 * D2
        ' Rounds half away from zero to the target currency's decimal places, so 2.345 with 2
        ' places becomes 2.35.
        lNum = Math.Round(D3, CurrencyDecPlacesIntAR(L2), MidpointRounding.AwayFromZero)
        i = CurrencyHomeDecDigits
        ' The output string uses the target currency's decimal places when they are above zero,
        ' otherwise CurrencyHomeDecDigits; for example, 2 places gives the format "0.00".
        If CurrencyDecPlacesIntAR(L2) > 0 Then i = CurrencyDecPlacesIntAR(L2)
        sFormat = "0." & StrDup(i, "0")
        pOutAmtStr = VB6.Format(lNum, sFormat)
        Return lNum
L0:
        Ern = Err.Number : Erd = Err.Description : Msg = "Currency Convert Input 2 Purchase Err=" & Ern & " " & Erd
        If MyTesting Then Stop : If Ern = 438 Or Ern = qbErrNotInVer Then CurrencyNdx = -33 : Resume Next Else Resume
        ' On error 438 or qbErrNotInVer, CurrencyNdx is set to -33, which turns off conversion and
        ' lazy reloading for later calls.
        If Ern = 438 Or Ern = qbErrNotInVer Then CurrencyNdx = -33 : Resume Next
        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
    End Function


End Module
