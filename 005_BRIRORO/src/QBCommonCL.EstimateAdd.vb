' Creates a QuickBooks Online estimate for one customer. It returns True or False and gives the
' reason for a refusal or failure in pOutReason. It first derives the print and email statuses and
' stops when neither a customer name nor an id is given. Unless duplicates are allowed, it also
' stops when an estimate with the same reference number already exists. It then resolves the
' customer id from the name if needed, checks the status string and hands every header value to
' the shared sales-add routine. Any runtime error goes to one handler, which either skips past
' listed error numbers or reports the failure.
Option Compare Text
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.LinkedService
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Utility
Imports System.Runtime.InteropServices
Imports System.Web
Partial Public Class QBCommonCL


    '-2147220725


    Public Function EstimateAddSub(Optional ByRef pName As String = "", Optional ByVal pDate As String = "", Optional ByVal pMemo As String = "", Optional ByVal pCustomerMsg As String = "",
Optional ByVal pPending As String = "",
Optional ByRef pOutInListID As String = "",
Optional ByVal pTemplate As String = "",
Optional ByVal pTemplateListid As String = "",
Optional ByVal pShipMethod As String = "",
Optional ByVal pTrackingNum As String = "",
Optional ByVal pRep As String = "",
Optional ByVal pClass As String = "",
Optional ByVal pClassListID As String = "",
Optional ByVal pPONum As String = "",
Optional ByVal pTerms As String = "",
Optional ByVal pRefNo As String = "",
Optional ByVal pAllowBlankRefNO As Boolean = False,
Optional ByVal pSetToPrint As Boolean = False,
Optional ByVal pSetToEmail As Boolean = False,
Optional ByVal pPrintStatus As String = "",
Optional ByVal pEmailStatus As String = "",
Optional ByVal pBAddrAR() As String = Nothing,
Optional ByVal pSAddrAR() As String = Nothing,
Optional ByRef pOutAddObj As Intuit.Ipp.Data.Estimate = Nothing,
Optional ByVal pClearAddObj As Boolean = True,
Optional ByVal pShipDate As String = "",
Optional ByVal pDueDate As String = "",
Optional ByVal pTaxCode As String = "",
                                Optional ByVal pTaxCodeId As String = "",
                                Optional ByVal pTaxItem As String = "",
Optional ByVal pTaxAmt As Decimal = 0,
Optional ByVal pDoTax As Boolean = True, Optional ByVal pTaxIncludedStr As String = "",
                                Optional ByVal pTaxLetQBODo As Boolean = False,
 Optional ByRef pCFAR() As String = Nothing,
 Optional ByVal pAllowDupDocNum As Boolean = False,
 Optional pIncludeQueryParam As List(Of String) = Nothing,
 Optional pAllowIPNPayment As Boolean = True,
 Optional pEmailAddr As String = "",
    Optional pDepartment As String = "",
                                Optional pDepartmentId As String = "",
            Optional pCurrencyCode As String = "",
            Optional pExchangeRate As String = "",
 Optional pAsOfDate As Date = Nothing, Optional pStatusStr As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim pChkNum As String = ""
        Dim pBMemo As String = ""

        ' From here any runtime error jumps to L1, so problems are reported through the handler
        ' and pOutReason instead of reaching the caller.
        On Error GoTo L1
        Dim tAsOfDate As Date

        fnDebug("Estimate Add Sub Enter " & pName & "/" & pOutInListID & " email=" & pEmailAddr &
                 " TaxAmt=" & pTaxAmt & " Let QuickBooks Online Do=" & pTaxLetQBODo & " TaxCode=" & pTaxCode & " TaxCodeId=" & pTaxCodeId & " taxamt=" & pTaxAmt & " TaxItem=" & pTaxItem & " DoTax=" & pDoTax, 5, False, True, True, False, False)

        pOutReason = ""
        ' When pClearAddObj is False, the shared LineAR list is left as it is rather than replaced
        ' with an empty one.
        If pClearAddObj Then
            pOutAddObj = Nothing
            LineAR = New List(Of Line)
        End If

        ' An explicit pPrintStatus wins, otherwise pSetToPrint gives "NeedToPrint", and with
        ' neither the status stays blank; for example, a blank pPrintStatus with pSetToPrint True
        ' yields "NeedToPrint".
        Dim tPrintStatus As String = ""
        If pPrintStatus <> "" Then
            tPrintStatus = pPrintStatus
        Else
            If pSetToPrint Then
                tPrintStatus = "NeedToPrint"
            End If
        End If
        ' Uses the same precedence as the print status: pEmailStatus first, then pSetToEmail
        ' mapping to "NeedToSend", else blank.
        Dim tEmailStatus As String = ""
        If pEmailStatus <> "" Then
            tEmailStatus = pEmailStatus
        Else
            If pSetToEmail Then
                tEmailStatus = "NeedToSend"
            End If
        End If

        Doing = "L"
        Dim pRetL As Object

        pRetL = pPending
        QBOpen("", True, False, "", False, True, "XML", "")

        ' The handler is set again after QBOpen so that later errors still land in L1.
        On Error GoTo L1

        pOutReason = ""

        ' With no name and no id there is nothing to identify the customer, so the function exits
        ' with its default result of False.
        If pName = "" AndAlso pOutInListID = "" Then
            pOutReason = "Name and id are blank"
            GoTo L0
        End If
        ' The duplicate check runs only for a non-blank pRefNo when duplicates are not allowed;
        ' for example, two existing estimates numbered "1001" keep the first in EstimateRet, set
        ' the reason to "...count=2" and return False.
        If pRefNo <> "" AndAlso pAllowDupDocNum = False Then
            EstimateRetList = QBAPIV3Cl.QBAPIEstimateQuerySub(Nothing, "", "", "", pRefNo, "", "", "", "", "", "", Nothing, Nothing, Nothing, Nothing, Nothing, QBAPIV3Cl.enPaidStatus.cTSAll, "", "", Nothing, Nothing, False, pOutReason)
            If Not EstimateRetList Is Nothing AndAlso EstimateRetList.Count > 0 Then
                EstimateRet = EstimateRetList.Item(0)
                pOutReason = "Duplicate Transaction Document(s) Found count=" & EstimateRetList.Count
                GoTo L0
            End If
        End If
        '******************************************************************************************************************+
        pOutAddObj = New Intuit.Ipp.Data.Estimate()
        pOutAddObj.CustomerRef = New ReferenceType

        ' pOutInListID is ByRef, so an id found by name goes back to the caller. Only the first
        ' match is used, and if no customer matches, the reference value stays blank while the
        ' name is still set.
        If pOutInListID = "" Then

            Dim tCustList As List(Of Customer)
            tCustList = QBAPIV3Cl.QBAPICustomerQuerySub(pName, Nothing, Nothing, "", "", "", 0, Nothing, Nothing, False, False, Nothing, "")
            If Not tCustList Is Nothing AndAlso tCustList.Count > 0 Then
                pOutInListID = tCustList.Item(0).Id
            End If

            pOutAddObj.CustomerRef.Value = pOutInListID
            QBAPIV3Cl.QBSetValRN(pOutAddObj.CustomerRef, pName, False, "")
        Else
            pOutAddObj.CustomerRef.Value = pOutInListID
        End If




        Dim ris As Integer = 0

        ' A blank pTaxIncludedStr falls back to QBCommonCL.AutoApplyFalse before the add.
        If pTaxIncludedStr = "" Then
            pTaxIncludedStr = QBCommonCL.AutoApplyFalse
        End If
        ' The status is uppercased before validation and before it is passed on. "accepted"
        ' becomes "ACCEPTED" and is accepted, while "Open" fails with the reason "Invalid status
        ' OPEN" and returns False.
        If pStatusStr <> "" Then
            pStatusStr = pStatusStr.ToUpper
            Select Case pStatusStr
                Case "PENDING", "CLOSED", "ACCEPTED", "REJECTED"
                Case Else
                    pOutReason = "Invalid status " & pStatusStr
                    pStatusStr = ""
                    GoTo L0
            End Select
        End If

        ' The shared routine's Boolean becomes this function's result and it may write pOutReason.
        ' A blank reference number is allowed when either pAllowBlankRefNO or the main form's
        ' blank-ref setting is on.
        EstimateAddSub = QBAPIV3Cl.QBAPICommonSalesAddSub("I", pOutAddObj, pOutInListID, pName, pDate, pRefNo, "", False, pMemo, pCustomerMsg,
                                                          pBAddrAR, pSAddrAR, pClass, pClassListID, Nothing, Nothing, pDueDate, pShipDate, pShipMethod, Nothing,
                                                          tPrintStatus, tEmailStatus, Nothing, Nothing, "", "", False, pEmailAddr, True, pDepartment,
                                                          pDepartmentId, True, pTerms, Nothing, pTaxCode, pTaxCodeId, pTaxAmt, pTaxLetQBODo, pTaxIncludedStr, False,
                                                          pDoTax, Nothing, Nothing, Nothing, pTemplate, pTemplateListid, pPending, pAllowBlankRefNO OrElse CommonStubNew.FormMainchkRefNoBlankOKChecked, pPONum, pRep,
                                                          False, Nothing, "", "", "", "", "", "", pAllowDupDocNum, pIncludeQueryParam,
                                                          pAllowIPNPayment, True, True, True, pCFAR, "", pCurrencyCode, pExchangeRate, pAsOfDate, "",
                                                          pStatusStr, "", Nothing, "", False, pOutReason)
        GoTo L0

        '***************************************************************************************************************

L0:
        ' All normal exits pass through here, so the result and reason are always logged.
        fnDebug("Estimate Add sub Exit " & EstimateAddSub & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function
L1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Estimate Add Sub Err=" & Ern & " " & Erd
        ' For qbErrNotInVer, 438 or 1030, execution resumes at the statement after the failing
        ' one, so the add carries on without it; testing mode halts in the debugger first.
        If Ern = qbErrNotInVer Or Ern = 438 OrElse Ern = 1030 Then
            If QBAPIV3Cl.MyTesting Then Stop
            Resume Next
        End If

        ' In testing mode, Stop breaks into the debugger, and if L is still 0 afterwards, Resume
        ' retries the failing statement.
        If QBAPIV3Cl.MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
        End If
        ' Any other error is written to pOutReason and shown through DoErrorsNoReturnStd. The
        ' function then returns False unless the shared add had already set its result.
        Msg = "Unable to complete Estimate add " & vbCrLf & Msg
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        ' A Cancel reply only sets the abort message on the form; the function still returns
        ' normally.
        If RetB = vbCancel Then
            formMainlblMsgText = "Operation aborted (AAQ38)"
        End If
    End Function

End Class
