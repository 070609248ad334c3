' Builds debit and credit journal entry lines, reads the company record, and queries company
' currencies; several currency conversion helpers here return fixed or pass-through values. The
' debit and credit wrappers log, forward to QBAPIV3Cl.QBAPIJournalEntryLineAddSub with a fixed
' posting type, and report failure through pOutReason and a False result. CurrencyQuerySub runs
' the currency query and then copies from shared arrays on QBAPIV3Cl rather than from the returned
' list, so it depends on that query having filled them. Error handlers share the CommonStubNew
' Ern, Erd and Msg fields and report through DoErrorsNoReturn. Option Compare Text makes string
' comparisons here case-insensitive.
Option Compare Text
Imports Microsoft.VisualBasic.DateAndTime
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Microsoft.VisualBasic.FileIO

Partial Public Class QBCommonCL

#Region "Journal Entry Line Add Sub"
    ''' <summary>
    ''' Adds one debit line for pAmt to pLineAR and, through the forwarded pJournalEntryAdd, to the
    ''' journal entry being built. The result is whatever the line-add routine returns, or False
    ''' after a reported error.
    ''' </summary>
    Public Function JournalEntryDebitLineAddSub(ByVal pAmt As String,
        ByRef pLineAR As List(Of Line),
    Optional ByVal pAccnt As String = "",
    Optional ByRef pOutInAccntID As String = "",
    Optional ByVal pDate As String = "",
    Optional ByVal pMemo As String = "",
    Optional ByVal pName As String = "",
    Optional ByVal pNameID As String = "",
    Optional ByVal pNameTypeStr As String = "",
    Optional ByVal pClass As String = "",
    Optional ByVal pClassID As String = "",
    Optional ByVal pDepartment As String = "",
    Optional ByVal pDepartmentId As String = "",
    Optional ByVal pTaxCode As String = "",
    Optional ByVal pTaxCodeId As String = "",
    Optional ByRef pJournalEntryAdd As JournalEntry = Nothing,
    Optional ByVal pAllowZero As Boolean = False,
    Optional ByVal pTaxOnStr As String = "",
    Optional ByRef pOutReason As String = "") As Boolean
        ' In testing mode the handler breaks into the debugger and Resume re-runs the failing
        ' statement. Otherwise it reports the error and returns False.
        On Error GoTo L0
        pOutReason = ""
        CommonStubNew.fnDebug("Journal Entry Debit line Add Sub Entred " & pAccnt & " " & pAmt & " " & pDate & " Class=" & pClass & " ClassId=" & pClassID, 5, False, True, True, False, False)
        Dim vAmtDbl As Double = [Val](pAmt)
        ' pLineAR is ByRef, so a list created here is handed back to the caller. Repeated calls
        ' can then collect every line of one entry in a single list.
        If pLineAR Is Nothing Then pLineAR = New List(Of Line)
        ' The posting type is fixed to Debit, and pAllowZero is forwarded, so the line-add routine
        ' decides whether a zero amount is accepted.
        Dim vRet As Boolean = QBAPIV3Cl.QBAPIJournalEntryLineAddSub(pJournalEntryAdd, pLineAR, pAmt, PostingTypeEnum.Debit, pAccnt, pOutInAccntID, pDate, "", pName, pNameID, pNameTypeStr, pMemo, pClass, pClassID, pDepartment, pDepartmentId, pTaxCode, pTaxCodeId, pTaxOnStr, pAllowZero, False, False, pOutReason)
        CommonStubNew.fnDebug("Journal Entry Debit Line Add Sub Exit " & vRet & " " & pOutReason, 5, False, True, True, False, False)
        Return vRet
L0:
        CommonStubNew.Ern = Err().Number
        CommonStubNew.Erd = Err().Description
        CommonStubNew.Msg = "Journal Entry Debit Line Add Sub err=" & CommonStubNew.Ern & " " & CommonStubNew.Erd & vbCrLf & CommonStubNew.WhereAt
        If QBAPIV3Cl.MyTesting Then
            Debugger.Break()
            Resume
        End If
        ' For qbErrNotInVer, execution continues at the statement after the one that failed, and
        ' no error is reported.
        If Err().Number = qbErrNotInVer Then Resume Next
        CommonStubNew.Msg = "Unable to process JE Debit Line row#=& row"
        pOutReason = CommonStubNew.Msg
        ' The error is logged and shown with a continue/terminate prompt before the function
        ' returns False.
        CommonStubNew.DoErrorsNoReturn(CommonStubNew.Msg, "ERROR" & vbTab & vbTab & CommonStubNew.Msg,
                                    "Hit YES to continue, NO to terminate",
                                    4, 7, False, False, True, 1, True, Nothing)
        Return False
    End Function

    ''' <summary>
    ''' Mirrors the debit wrapper with a Credit posting type. pDate and pMemo come before pAccnt in
    ''' this parameter list, unlike the debit version, so positional callers must not reuse the
    ''' debit argument order.
    ''' </summary>
    Public Function JournalEntryCreditLineAddSub(ByVal pAmt As String,
        ByRef pLineAR As List(Of Line),
    Optional ByVal pDate As String = "",
    Optional ByVal pMemo As String = "",
    Optional ByVal pAccnt As String = "",
    Optional ByRef pOutInAccntID As String = "",
    Optional ByVal pName As String = "",
    Optional ByVal pNameID As String = "",
    Optional ByVal pNameTypeStr As String = "",
    Optional ByVal pClass As String = "",
    Optional ByVal pClassID As String = "",
    Optional ByVal pDepartment As String = "",
    Optional ByVal pDepartmentId As String = "",
    Optional ByVal pTaxCode As String = "",
    Optional ByVal pTaxCodeId As String = "",
    Optional ByRef pJournalEntryAdd As JournalEntry = Nothing,
    Optional ByVal pAllowZero As Boolean = False,
    Optional ByVal pTaxOnStr As String = "",
    Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo L1
        pOutReason = ""
        CommonStubNew.fnDebug("Journal Entry Credit line Add Sub Entred " & pAccnt & " " & pAmt & " " & pDate & " Class=" & pClass & " ClassId=" & pClassID, 5, False, True, True, False, False)
        If pLineAR Is Nothing Then pLineAR = New List(Of Line)
        Dim vRet As Boolean = QBAPIV3Cl.QBAPIJournalEntryLineAddSub(pJournalEntryAdd, pLineAR, pAmt, PostingTypeEnum.Credit, pAccnt, pOutInAccntID, pDate, "", pName, pNameID, pNameTypeStr, pMemo, pClass, pClassID, pDepartment, pDepartmentId, pTaxCode, pTaxCodeId, pTaxOnStr, pAllowZero, False, False, pOutReason)
' Both the normal path and the error handler, through Resume L0, end here. If the line-add call
' itself raised, vRet keeps its default of False and that is what is logged and returned.
L0:
        CommonStubNew.fnDebug("Journal Entry Credit Line Add Sub Exit " & vRet & " " & pOutReason, 5, False, True, True, False, False)
        Return vRet
L1:
        CommonStubNew.Ern = Err().Number
        CommonStubNew.Erd = Err().Description
        CommonStubNew.Msg = "Journal Entry Credit Line Add Sub err=" & CommonStubNew.Ern & " " & CommonStubNew.Erd & vbCrLf & CommonStubNew.WhereAt
        ' In testing mode the handler stops in the debugger and then returns False at once,
        ' skipping the report.
        If QBAPIV3Cl.MyTesting Then
            Debugger.Break()
            Return False
            Resume
        End If
        If Err().Number = qbErrNotInVer Then Resume Next
        ' The earlier message, which holds the error number, description and WhereAt, is appended
        ' so that pOutReason carries the detail.
        CommonStubNew.Msg = "Unable to process JE Credit Line row#=& row " & CommonStubNew.Msg
        pOutReason = CommonStubNew.Msg
        pOutReason = CommonStubNew.Msg
        CommonStubNew.DoErrorsNoReturn(CommonStubNew.Msg, "ERROR" & vbTab & vbTab & CommonStubNew.Msg,
                                    "Hit YES to continue, NO to terminate",
                                    4, 7, False, False, True, 1, True, Nothing)
        ' Resume L0 clears the error state and jumps to the shared exit logging, which returns
        ' vRet.
        Resume L0
    End Function
#End Region
    Public Function InventoryAdjustmentQuerySub(Optional ByRef pItem As String = "", Optional ByRef pEntity As String = "", Optional ByRef pActive As Object = 1,
        Optional ByRef pFromModDate As String = "", Optional ByRef pFromModTime As String = "", Optional ByRef pToModDate As String = "", Optional ByRef pToModTime As String = "",
        Optional ByRef pFromCreatedDate As String = "", Optional ByRef pToCreatedDate As String = "",
        Optional ByRef pItemType As String = "", Optional ByRef pTxnIDAR As Object = "", Optional ByRef pTxnID As String = "", Optional ByRef pReportErr As Boolean = False,
        Optional ByRef pUseIteration As Boolean = True, Optional ByRef pIterationMax As Int16 = 200, Optional ByRef pCol As Collection = Nothing, Optional ByRef pColLines As Collection = Nothing,
        Optional ByRef pDoCol As Boolean = True, Optional ByRef pMatchCriteria As String = "",
        Optional ByRef pAR() As String = Nothing, Optional ByRef pOutObjRet As Object = Nothing, Optional ByRef pOutReason As String = "") As Boolean
    End Function

#Region "Company Get Company Ret"
    ''' <summary>
    ''' Returns the first Company in pCompanyRetList and writes its CompanyName to pOutCompanyName.
    ''' A Nothing or empty list sets pOutReason and returns Nothing, leaving pOutCompanyName
    ''' unchanged.
    ''' </summary>
    Public Function QBGetCompanyRet(pCompanyRetList As List(Of Company), ByRef pOutCompanyName As String, Optional ByRef pOutReason As String = "") As Company
        Dim vDone As Integer = 0
        Dim vCntAR As Integer = 0
        Dim vCntArrys As Integer = 0
        Dim vCntSkipped As Integer = 0
        Dim vCntWarnings As Integer = 0
        On Error GoTo L1
        pOutReason = ""

        ' Count < 1 covers an empty list. The jump skips the lines below, so vCompanyRetLine stays
        ' Nothing.
        If pCompanyRetList Is Nothing OrElse pCompanyRetList.Count < 1 Then
            pOutReason = "Company Ret List is nothing or no entries "
            GoTo L0
        End If
        ' The shared CompanyQuery field is replaced with a new Company each time a non-empty list
        ' is read.
        CompanyQuery = New Company

        ' Only element 0 is used. Any further companies in the list are ignored.
        Dim vCompanyRetLine As Company = pCompanyRetList.Item(0)
        pOutCompanyName = vCompanyRetLine.CompanyName

L0:
        Dim vReason As String = ""
        ' The log detail is " Is nothing " when no company was taken, for example on an empty
        ' list. It is the list count only when a company was taken but a reason was still set.
        If vCompanyRetLine Is Nothing OrElse pOutReason <> "" Then
            If vCompanyRetLine Is Nothing Then
                vReason = " Is nothing "
            Else
                vReason = pCompanyRetList.Count
            End If
        End If
        CommonStubNew.fnDebug("QuickBooks Get Company Ret Exit " & vReason & " " & pOutReason & " Company Name=" & pOutCompanyName, 5, False, True, True, False, False)
        Return vCompanyRetLine
L1:
        CommonStubNew.Ern = Err().Number
        CommonStubNew.Erd = Err().Description
        CommonStubNew.Msg = "QuickBooks Gry Company Ret=" & CommonStubNew.Ern & " " & CommonStubNew.Erd
        CommonStubNew.fnDebug(CommonStubNew.Msg, 5, False, True, True, False, False)
        If QBAPIV3Cl.MyTesting Then
            Debugger.Break()
            Resume
        End If
        Resume L0
    End Function
#End Region
#Region "Currency Query"
    ''' <summary>
    ''' Queries company currencies and fills the caller's arrays. Name, code, active and id values
    ''' come from the shared QBAPIV3Cl arrays. Returns True only when the query returned at least
    ''' one currency.
    ''' </summary>
    Public Function CurrencyQuerySub(Optional ByRef pName As String = "", Optional ByRef pListID As String = "", Optional ByRef pFNAR() As String = Nothing, Optional ByRef pNmAR() As String = Nothing, Optional ByRef pCodeAR() As String = Nothing,
       Optional ByRef pOutDecimalPlacesAR() As Int16 = Nothing, Optional ByRef pOutSymbolAR() As String = Nothing, Optional ByRef pOutThousandSepAR() As String = Nothing, Optional ByRef piSymbolPosAR() As String = Nothing, Optional ByRef pXRateDblAR() As Double = Nothing,
       Optional ByRef pCountryAR() As String = Nothing, Optional ByRef pSDecSepAR() As String = Nothing, Optional ByRef pOutIDAR() As String = Nothing, Optional ByRef pCol As Collection = Nothing, Optional ByRef pOutActiveAR() As Boolean = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        Dim vFNSt As String
        Dim vOutStr1 As String
        Dim vOutStr2 As String
        Dim vOutCompanyCurrency As CompanyCurrency
        Dim vCnt As Integer = 0
        Try
            CommonStubNew.fnDebug("Currency Query Sub Entered ", 5, False, True, True, False, False)
            ' pCol is cleared before the query, so the caller never keeps entries from an earlier
            ' call.
            CommonStubNew.CollectionClear(pCol)
            Dim vCompanyCurrencyRetList As List(Of CompanyCurrency) = QBAPIV3Cl.QBAPICompanyCurrencyQuerySub(pName, Nothing, vOutStr1, vOutStr2, vOutCompanyCurrency, "", "", False, pOutReason)
            ' With no currencies the GoTo leaves the Try block with the result still False, and
            ' the exit logging runs.
            If vCompanyCurrencyRetList Is Nothing OrElse vCompanyCurrencyRetList.Count = 0 Then
                pOutReason = "Not currencies"
                GoTo L0
            End If
            ' ReDim (ub) gives ub + 1 elements. With three names, each output array has four
            ' slots, and slot 3 keeps its default value (Nothing, 0 or False).
            Dim ub As Int16 = QBAPIV3Cl.CompanyCurrencyNameAR.Length
            ' Every output array is resized here, but only the name, code, active and id arrays
            ' are filled below. Decimal places, symbol, separators, symbol position, rate and
            ' country keep their default values.
            ReDim pFNAR(ub), pNmAR(ub), pCodeAR(ub), pCountryAR(ub), pOutDecimalPlacesAR(ub), pXRateDblAR(ub), pSDecSepAR(ub), pOutThousandSepAR(ub), piSymbolPosAR(ub), pOutSymbolAR(ub), pOutIDAR(ub), pOutActiveAR(ub)
            If QBAPIV3Cl.CompanyCurrencyNameAR IsNot Nothing Then
                vCnt = QBAPIV3Cl.CompanyCurrencyNameAR.Length
                ' pFNAR and pNmAR both receive the same names, in indices 0 to vCnt - 1.
                Array.Copy(QBAPIV3Cl.CompanyCurrencyNameAR, pFNAR, vCnt)
                Array.Copy(QBAPIV3Cl.CompanyCurrencyNameAR, pNmAR, vCnt)
                ' Array.Copy takes vCnt from the name array, so the code, active and id arrays must
                ' be at least as long. A shorter one raises an exception, which the Catch below
                ' reports while the result stays False.
                Array.Copy(QBAPIV3Cl.CompanyCurrencyCodeAR, pCodeAR, vCnt)
                Array.Copy(QBAPIV3Cl.CompanyCurrencyActiveBolAR, pOutActiveAR, vCnt)
                Array.Copy(QBAPIV3Cl.CompanyCurrencyIDAR, pOutIDAR, vCnt)
            End If
            ' The result is set only after every copy succeeds. An exception in the copies leaves
            ' it False.
            CurrencyQuerySub = vCompanyCurrencyRetList IsNot Nothing AndAlso vCompanyCurrencyRetList.Count > 0
        Catch ex As Exception
            ' Inside a Catch, Visual Basic also sets Err from the exception, so Err().Number gives
            ' a number for the same failure.
            CommonStubNew.Ern = Err().Number
            CommonStubNew.Erd = ex.Message
            pOutReason = "Currency Company Query Sub Err=" & Err().Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            Dim vErrClass As String = Right(ex.StackTrace, 10)
            CommonStubNew.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & CommonStubNew.InCntWorkingOn & vbTab & CommonStubNew.TheName & vbTab & pOutReason,
                                     "Hit YES to continue, NO to terminate",
                                     4, 7, False, False, True, 1, True, Nothing)

        End Try
L0:
        ' Builds a log string of name|active pairs for every slot, including the trailing default
        ' one. For example, USD and EUR give "USD|True EUR|False |False ".
        If CurrencyQuerySub AndAlso pFNAR IsNot Nothing AndAlso pFNAR.Length > 0 Then
            vFNSt = ""
            For vCnt = 0 To pFNAR.Length - 1
                vFNSt &= pFNAR(vCnt) & "|" & pOutActiveAR(vCnt) & " "
            Next
        End If
        CommonStubNew.fnDebug("Currency Query Sub Exit " & CurrencyQuerySub & " " & pOutReason & " Currency codes=" & vFNSt, 5, False, True, True, False, False)
    End Function

#Region "Currency Convert 2 Home"
    ''' <summary>
    ''' Returns an empty string and reads none of its arguments.
    ''' </summary>
    Public Function GetCurrencyNameDontUse(Optional ByRef pCode As String = "", Optional ByRef pOutNdx As Int16 = -1, Optional ByRef pOutReason As String = "") As String
        On Error GoTo L0
        Return ""
L0:
    End Function
    ''' <summary>
    ''' Returns the amount unchanged: no currency conversion takes place.
    ''' </summary>
    Public Function CurrencyConvert2HomeDbl(ByRef pAmtdbl As Double, Optional ByRef pOutReason As String = "") As Double
        Return pAmtdbl
    End Function


    ''' <summary>
    ''' Returns 0 at once and reads none of its arguments.
    ''' </summary>
    Public Function CurrencyConvertFrom2DontUse(ByRef pAmtStr As String, ByRef pCurrencyNameFrom As String, ByRef pCurrencyNameTo As String,
       Optional ByRef pCurrencyFromNdx As Int32 = -3, Optional ByRef pCurrencyToNdx As Int32 = -3,
       Optional ByRef pOutAmtStr As String = "", Optional ByRef pOutReason As String = "") As Double
        Dim vIfr As Integer = -1
        Dim vIto As Integer = -1
        Dim vRes As String = ""
        Dim vIFrName As String = ""
        Dim vIToName As String = ""
        Dim vIFrDecSep As String = ""
        Dim vIToDecSep As String = ""
        Return 0

L0:
        CommonStubNew.Ern = Err().Number
        CommonStubNew.Erd = Err().Description
        CommonStubNew.Msg = "Currency Convert Input 2 Purchase Err=" & CommonStubNew.Ern & " " & CommonStubNew.Erd
        If QBAPIV3Cl.MyTesting Then
            Debugger.Break()
            Resume
        End If
        ' Error 438 and qbErrNotInVer resume at the next statement. Any other error sets
        ' pOutReason and is reported as critical.
        If CommonStubNew.Ern = 438 Or CommonStubNew.Ern = qbErrNotInVer Then Resume Next
        pOutReason = CommonStubNew.Msg
        CommonStubNew.DoErrorsNoReturn(CommonStubNew.Msg, "CRITICAL" & vbTab & CommonStubNew.Msg,
                               "Hit YES to continue, NO to terminate",
                               4, 7, False, False, True, 1, True, Nothing)

    End Function

    ''' <summary>
    ''' Returns CommonStubNew.FixVal of pAmtStr. The name, index, home-currency and item arguments
    ''' have no effect on the result.
    ''' </summary>
    Public Function CurrencyConvertPurchaseDontUse(ByRef pAmtStr As String, ByRef pName As String,
       Optional ByRef pCurrencyFromNdx As Int32 = -3, Optional ByRef pCurrencyToNdx As Int32 = -3,
       Optional ByRef pOutAmtStr As String = "", Optional ByRef pCurrencyInHome As Boolean = False,
            Optional ByRef pItem As String = "", Optional ByRef pOutReason As String = "") As Double
        On Error GoTo L0
        Return CommonStubNew.FixVal(pAmtStr, False, True)
L0:
    End Function
#End Region
#End Region

End Class
