' Two wrappers add a sales transaction through the shared QBAPICommonSalesAddSub routine, each
' turning its own parameters into that routine's long positional argument list. Text comparison
' mode makes every string test here case-insensitive. CreditMemoAddSubX opens the connection
' itself, resets the class-level CreditMemoLinesAR list and always adds a "CreditMemo".
' OrderAddSub adds whatever type the passed object's IPP type name gives, and refuses a Nothing
' object. Both derive print and email statuses the same way, write failure text to pOutReason, and
' set the shared Doing flag to "L".
Option Compare Text
#Region "Imports"
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Exception 'v15.1 add for specific error messages
Imports Intuit.Ipp.QueryFilter
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Serialization
Imports Intuit.Ipp.Security
Imports DevDefined.OAuth.Consumer
Imports DevDefined.OAuth.Framework
Imports System.Math
Imports System.Web.ApplicationServices
#End Region 'Imports

Partial Public Class QBCommonCL
#Region "Constants"
#End Region

    ''' <summary>
    ''' Returns True only when the common add reports success. On an error before that point the
    ''' result stays False, and the message is also written to pOutReason.
    ''' </summary>
    Function CreditMemoAddSubX(
                        Optional ByVal pName As String = "",
                         Optional ByVal pDate As String = "",
                         Optional ByVal pMemo As String = "",
                         Optional pPending As String = "",
                        Optional ByRef pOutInListID As String = "",
                        Optional pTemplate As String = "", Optional pTemplateListid As String = "",
                         Optional pShipMethod As String = "",
                         Optional pShipDate As String = "",
                         Optional pRep As String = "",
                         Optional pClass As String = "", Optional pClassListID As String = "",
                          Optional pPONum As String = "", Optional pTerms As String = "",
                         Optional pRefNo As String = "", Optional pAllowBlankRefNO As Boolean = False,
                        Optional pSetToPrint As Boolean = False, Optional pSetToEmail As Boolean = True, Optional pPrintStatus As String = "",
                       Optional pEmailStatus As String = "", Optional pTaxCode As String = "",
                        Optional pTaxCodeId As String = "",
                        Optional pTaxAmt As String = "", Optional ByRef pLineAR As List(Of Line) = Nothing,
                        Optional ByVal pCustomerMsg As String = "",
                        Optional ByRef pOutAddObj As Intuit.Ipp.Data.CreditMemo = Nothing,
                                                Optional ByRef pOutTxnId As String = "", Optional ByRef pOutEditSequence As String = "",
                                                Optional pCFAR() As String = Nothing,
                                                Optional ByVal pCurrencyCode As String = "",
                          Optional ByVal pExchangeRate As String = "",
                                 Optional ByVal pAsOfDate As System.DateTime = Nothing, Optional ByRef pOutReason As String = "") As Boolean   ' v3.3 
        On Error GoTo trap

        ' The ByRef outputs are reset first, so a caller never sees values left from an earlier
        ' call when this one fails early.
        pOutReason = ""
        pOutAddObj = New Intuit.Ipp.Data.CreditMemo()
        pOutTxnId = ""
        pOutEditSequence = ""
        Dim TTmp As String
        fnDebug("CreditMemo Add Sub " & pName, 5, False, True, True, False, False)
        ' Replaces the class-level list with an empty one on each call, so lines gathered for a
        ' previous credit memo are not carried over.
        CreditMemoLinesAR = New List(Of Line) 'v15.10
        Dim lePrintStatus, leEmailStatus As String
        Dim TaxAmt_Decimal As Decimal

        ' An explicit status string wins over the boolean flag. For example, with pPrintStatus ""
        ' and pSetToPrint True the status becomes "NeedToPrint"; with both empty and False it
        ' stays "".
        lePrintStatus = ""
        If pPrintStatus <> "" Then
            lePrintStatus = pPrintStatus
        Else
            If pSetToPrint Then lePrintStatus = "NeedToPrint"
        End If

        ' pSetToEmail defaults to True here, so a call that passes neither email argument still
        ' gets "NeedToSend".
        leEmailStatus = ""
        If pEmailStatus <> "" Then
            leEmailStatus = pEmailStatus
        Else
            If pSetToEmail Then leEmailStatus = "NeedToSend"
        End If
        Doing = "L"
        Dim LPending As String = pPending
        TTmp = ""
        ' The connection is opened before the add call; the common add routine is called right
        ' after it.
        QBOpen(TTmp, True, False, "", False, True, "XML", "")
        On Error GoTo trap
        ' Cleared again so pOutReason holds only what the add step reports.
        pOutReason = ""

        ' The tax amount arrives as text and is turned into a Decimal by FixVal before it is
        ' passed on.
        TaxAmt_Decimal = FixVal(pTaxAmt, False, True)

        ' Blank reference numbers are allowed when either the parameter or the main form's
        ' checkbox state allows them. Only this wrapper passes a line list (pLineAR).
        Dim Added As Boolean = QBAPICommonSalesAddSub("CreditMemo", pOutAddObj, pOutInListID, pName, pDate, pRefNo, "", False, pMemo, pCustomerMsg,
            Nothing, Nothing, pClass, pClassListID, Nothing, Nothing, Nothing, pShipDate, pShipMethod, Nothing,
            lePrintStatus, leEmailStatus, Nothing, Nothing, "", "", False, Nothing, True, Nothing,
            Nothing, True, pTerms, Nothing, pTaxCode, pTaxCodeId, TaxAmt_Decimal, False, "", False,
            True, Nothing, Nothing, Nothing, pTemplate, pTemplateListid, pPending, pAllowBlankRefNO OrElse FormMainchkRefNoBlankOKChecked, pPONum, pRep,
            True, pLineAR, "", "", "", "", "", "", False, Nothing,
            True, True, True, True, pCFAR, "", pCurrencyCode, pExchangeRate, pAsOfDate, "",
            "", "", Nothing, "", False, pOutReason)

        CreditMemoAddSubX = Added
        ' The shared TrnsAddObj is set from the class member CreditMemoAdd, not from pOutAddObj.
        TrnsAddObj = CreditMemoAdd

        ' Leaves before the trap label so that a successful run never enters the error handler.
        Exit Function

trap:
        Ern = Err.Number : Erd = Err.Description : Msg = "CreditMemo Add Sub Err=" & Ern & " " & Erd
        ' VB error 438 (object does not support the property or method) is skipped with Resume
        ' Next, so the failing statement is passed over and execution goes on.
        If Ern = 438 Then
            If MyTesting Then System.Diagnostics.Debugger.Break()
            Resume Next
        End If
        ' In testing, L is set to 0 before breaking into the debugger. Leaving L at 0 retries the
        ' failing statement, setting it to 1 skips it, and any other value falls through to the
        ' normal error report.
        If MyTesting Then
            L = 0
            System.Diagnostics.Debugger.Break()
            If L = 0 Then Resume
            If L = 1 Then Resume Next
        End If
        Msg = "Unable to complete CreditMemo add " & vbCrLf & Msg
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "ERROR",
    "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        ' Cancel sets the main label text and exits. Any other answer reaches End Function with
        ' the result unchanged, which is False unless the add had already finished.
        If RetB = vbCancel Then formMainlblMsgText = "Operation aborted (AAQ38)" : Exit Function

    End Function 'CreditMemoAddSubX
    Public Function OrderAddSub(
                 ByRef pOutInCommonSalesAddObj As Object,
                 Optional pName As String = "", Optional pDate As String = "", Optional pTxnDate As Date = Nothing,
                Optional pMemo As String = "",
                Optional pBAddrAR As String() = Nothing, Optional pSAddrAR As String() = Nothing,
                  Optional pPending As String = "",
                Optional ByRef pOutInListID As String = "",
                Optional ByRef pTemplate As String = "", Optional pTemplateListid As String = "",
                 Optional ByRef pShipMethod As String = "",
                 Optional pShipDate As String = "",
                Optional pRep As String = "",
                 Optional pClass As String = "", Optional ByRef pClassListID As String = "",
                 Optional pPONum As String = "", Optional ByRef pTerms As String = "",
                Optional pRefNo As String = "", Optional pAllowBlankRefNO As Boolean = False,
                 Optional ByVal pAutoDoc As Boolean = False,
                            Optional ByVal pOther As String = "",
                            Optional ByVal pIsTaxIncluded As Boolean = False,
                           Optional pTaxCode As String = "",
                    Optional pTaxCodeId As String = "",
                    Optional pTaxAmt As Decimal = Nothing,
                  Optional pSetToPrint As Boolean = False, Optional pSetToEmail As Boolean = False,
                       Optional pPrintStatus As String = "",
                    Optional pEmailStatus As String = "",
                Optional pEmailAddr As String = "", Optional pCustomerIsTaxable As Boolean = True,
                Optional pPaymentMethod As String = "",
                Optional ByRef pOutInPaymentMethodId As String = "",
                Optional pAccntRec As String = "",
                Optional ByRef pOutInAccntRecId As String = "",
                Optional pDepositTo As String = "",
                Optional ByRef pOutInDepositToId As String = "",
                 Optional ByVal pCustomerMsg As String = "",
                 Optional pDepartment As String = "",
                Optional pDepartmentId As String = "",
                Optional pTrackingNum As String = "",
                Optional pAllowDupDocNum As Boolean = False,
                Optional pIncludeQueryParam As List(Of String) = Nothing,
                 Optional pAllowIPNPayment As Boolean = True, Optional pDueDate As String = "",
                Optional pCFAR As String() = Nothing,
                        Optional ByVal pCurrencyCode As String = "",
                          Optional ByVal pExchangeRate As String = "",
                              Optional ByVal pAsOfDate As System.DateTime = Nothing,
             Optional ByRef pOutReason As String = "") As Boolean 'v15.7 Drop pOutgoing 'v3.3 
        ' Set to False up front so that every path that jumps to ExitX before the add returns
        ' False.
        OrderAddSub = False 'v13.20
        On Error GoTo trap

        pOutReason = ""
        Dim LPending As String

        fnDebug("Order Add Sub " & pName, 5, False, True, True, False, False)
        LPending = pPending
        Dim PrintStatus, EmailStatus As String

        ' Without an object there is no type name to send, so the call stops with a reason instead
        ' of raising an error.
        If pOutInCommonSalesAddObj Is Nothing Then
            pOutReason = "Add object is nothing "
            GoTo ExitX
        End If
        ' The IPP type name taken from the object decides which sales entity the common routine
        ' creates, so this function is not limited to orders.
        Dim IPPType As String = GetIPPObjType(pOutInCommonSalesAddObj)
        PrintStatus = "" : EmailStatus = ""
        If pPrintStatus <> "" Then
            PrintStatus = pPrintStatus
        Else
            If pSetToPrint Then PrintStatus = "NeedToPrint".ToString()
        End If
        ' A single-line If with Else If: an explicit pEmailStatus wins, otherwise pSetToEmail
        ' (default False here) gives "NeedToSend".
        If pEmailStatus <> "" Then EmailStatus = pEmailStatus Else If pSetToEmail Then EmailStatus = "NeedToSend".ToString()
        ' Unlike the credit memo wrapper, this call passes address arrays, payment, account,
        ' department and tracking arguments, and Nothing for the line list.
        OrderAddSub = QBAPICommonSalesAddSub(IPPType, pOutInCommonSalesAddObj, pOutInListID, pName, pDate, pRefNo, "", False, pMemo, pCustomerMsg,
            pBAddrAR, pSAddrAR, pClass, pClassListID, pPaymentMethod, pOutInPaymentMethodId, pDueDate, pShipDate, pShipMethod, Nothing,
            PrintStatus, EmailStatus, pAccntRec, pOutInAccntRecId, pDepositTo, pOutInDepositToId, False, pEmailAddr, True, pDepartment,
            pDepartmentId, True, pTerms, Nothing, pTaxCode, pTaxCodeId, pTaxAmt, False, pIsTaxIncluded, False,
            True, Nothing, Nothing, Nothing, pTemplate, pTemplateListid, LPending, pAllowBlankRefNO, pPONum, pRep,
            True, Nothing, "", "", "", "", "", pTrackingNum, pAllowDupDocNum, pIncludeQueryParam,
            pAllowIPNPayment, True, True, True, pCFAR, "", pCurrencyCode, pExchangeRate, pAsOfDate, "",
            "", "", Nothing, "", False, pOutReason)
        ' Doing is set to "L" only after a successful add, while the credit memo wrapper sets it
        ' before opening the connection.
        If OrderAddSub Then Doing = "L"
        GoTo ExitX

trap:
        Ern = Err.Number : Erd = Err.Description : Msg = "Order Add Sub Err=" & Ern & " " & Erd
        ' qbErrNotInVer, 438 and 1030 are all treated as skippable: the failing statement is
        ' passed over and the add carries on.
        If Ern = qbErrNotInVer Or Ern = 438 OrElse Ern = 1030 Then
            Resume Next
        End If
        If MyTesting Then
            ' In testing, the failing statement is retried after the debugger break, with no
            ' option to skip it.
            System.Diagnostics.Debugger.Break() : Resume
        End If
        Msg = "Unable to complete Order add " & vbCrLf & Msg
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "ERROR",
    "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        If RetB = vbCancel Then formMainlblMsgText = "Operation aborted (AAQ38)"
        ' Resume ExitX clears the error state and leaves with the result unchanged, so after an
        ' error it is False unless the add had already set it.
        Resume ExitX

ExitX:
    End Function 'OrderAddSub
End Class
