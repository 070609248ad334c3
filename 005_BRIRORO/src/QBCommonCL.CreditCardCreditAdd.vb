' Records a credit card credit as a purchase through QBAPIV3Cl.QBAPIPurchaseAddSub, after checking
' the source account and turning the amount into a positive number. It logs entry and exit through
' fnDebug, and reports problems through the ByRef pOutReason string. Failures go to an error
' handler that fills the shared Ern, Erd and Msg and shows a Yes/No/Cancel prompt through
' DoErrorsNoReturnCancelStop. The answer to that prompt is read from RetB after the call. The
' email retry routine uses the same prompt and RetB, and on Yes rewrites the transaction XML so
' the caller can resend it.
Option Compare Text
Option Strict Off
Option Explicit On

Imports DevDefined.OAuth.Framework
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Security
Imports System.Web
Imports System.Math
Imports System.Web.Configuration
Partial Public Class QBCommonCL
    ''' <summary>
    ''' The result is whatever QBAPIPurchaseAddSub returns. Each early exit leaves the function at
    ''' its default of False, with pOutReason explaining why.
    ''' </summary>
    Public Function CreditCardCreditAddSub(ByRef pName As String, ByRef pDate As String, Optional ByVal pNameId As String = "", Optional ByVal pNameTypeStr As String = "V", Optional ByRef pRefNo As String = "", Optional ByRef pAddrAR() As String = Nothing, Optional ByRef pMemo As String = "", Optional ByVal pClass As String = "", Optional ByRef pOutInClassID As String = "", Optional ByRef pAccntFrom As String = "", Optional ByRef pOutInAccntId As String = "", Optional ByVal pDepartment As String = "", Optional ByRef pOutInDepartmentID As String = "", Optional ByRef pSetToPrint As Boolean = True, Optional ByVal pPrintStatus As String = "", Optional ByRef pRequestMsgSet As Object = Nothing, Optional ByVal pAmt As String = "", Optional ByVal pCredit As Boolean = True, Optional ByRef pOutCreditCardCreditAdd As Intuit.Ipp.Data.Purchase = Nothing, Optional ByVal pAllowDupDocNum As Boolean = False, Optional ByVal pIncludeQueryParam As List(Of String) = Nothing, Optional ByRef pOutReason As String = "") As Boolean

        Dim t1 As Single
        Dim lv As Integer
        Dim lw As Integer
        Dim LV0 As String

        ' Any runtime error from here on jumps to LError1, which ends by resuming at LExit.
        On Error GoTo LError1
        Dim PrintStatus As String

        pOutReason = ""
        LV0 = "CreditCardCredit Add Sub Entered " + pName + " " + pAccntFrom
        Call fnDebug(LV0, 5, False, True, True, False, False)

        ' Cleared up front so that a caller never sees a purchase object left over from an earlier
        ' call when this call exits early or fails.
        pOutCreditCardCreditAdd = Nothing

        ' An empty account name stops the add before QuickBooks is opened, and the function
        ' returns False.
        If pAccntFrom = "" Then
            pOutReason = "Bank from is missing "
            GoTo LExit
        End If

        PrintStatus = ""
        Dim Payee As String = ""
        ' An explicit pPrintStatus takes precedence. If none is given, pSetToPrint = True gives
        ' "NeedToPrint", and otherwise the status stays empty.
        If pPrintStatus <> "" Then
            PrintStatus = pPrintStatus
        Else
            If pSetToPrint = True Then
                PrintStatus = "NeedToPrint"
            End If
        End If

        LV0 = ""
        Call QBOpen(LV0, True, False, "", False, True, "XML", "")
        Dim AmtDec As Decimal
        If pAmt <> "" Then
            ' An amount that does not parse, such as "12a", ends the call with a reason. An empty
            ' pAmt skips this block and is passed on as an empty string.
            If Decimal.TryParse(pAmt, AmtDec) = False Then
                pOutReason = "Amount is not numeric " + pAmt
                GoTo LExit
            End If
            ' The sign is dropped, so "-40" and "40" send the same amount. Credit versus charge is
            ' passed separately through pCredit.
            D = Math.Abs(AmtDec)
            pAmt = CStr(CDec(D))
        End If
        ' pMemo is given for both memo arguments and the payment type is fixed to credit card. The
        ' callee may fill pOutInAccntId, pOutInDepartmentID, pOutInClassID, the purchase object
        ' and pOutReason.
        CreditCardCreditAddSub = QBAPIV3Cl.QBAPIPurchaseAddSub(pOutCreditCardCreditAdd, pAmt, pNameTypeStr, ENPaymentType.ptCreditCard, pNameId, pName, pAccntFrom, pOutInAccntId, pDepartment, pOutInDepartmentID, pDate, pRefNo, False, pMemo, pMemo, pClass, pOutInClassID, ENPrintStatus.asNA, Nothing, pCredit, False, pAllowDupDocNum, pIncludeQueryParam, pOutReason)

' Reached by the early exits, by normal completion and from LError1, so every path logs the final
' result and reason.
LExit:
        LV0 = "CreditCardCredit Add Sub Exit " + CStr(CreditCardCreditAddSub) + " " + pOutReason
        Call fnDebug(LV0, 5, False, True, True, False, False)
        Exit Function
LError:
        If Err.Number = qbErrStringTooLong Then
            On Error Resume Next
            Ern = CInt(Ern = Err.Number)
            Erd = Err.Description
        Else
            RetB = "Program error in CreditCardCredit Add Sub MEMO, err=" + CStr(Err.Number) + " " + (Err.Description)
            CloseEnd()
        End If
        Exit Function
LError1:
        ' The error number and text are copied into the shared Ern and Erd before other calls can
        ' reset Err. WhereAt adds the location to the message.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "CreditCardCredit Add Sub Err=" & Ern & " " & Erd & " " & WhereAt
        ' Resume Next continues with the statement after the one that failed, so a feature this
        ' QuickBooks version lacks is skipped rather than reported.
        If Ern = qbErrNotInVer Then
            Resume Next 'Not in this version of QuickBooks
        End If
        ' When testing, Stop breaks into the debugger and Resume re-runs the failing statement.
        If QBAPIV3Cl.MyTesting = True Then Stop : Resume
        Msg = "An internal errors has prevented this CreditCardCredit from being imported " + vbCrLf + vbCrLf + Msg
        pOutReason = Msg
        pOutReason = Msg
        ' The user's answer is read from RetB after the prompt. Cancel also puts the message in
        ' the main form's status text.
        Call DoErrorsNoReturnCancelStop(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", vbYesNoCancel, 7, False, False, True, 1, True, Nothing)
        If RetB = vbCancel Then
            formMainlblMsgText = "Canceled (CAS008421) " + Msg
        End If
        ' Clears the error and goes to the exit log. The function keeps any value it had before
        ' the error, which is False if the API call never returned.
        Resume LExit

    End Function
    Public Function ChargeAddSub(pName As String, Optional ByRef pItem As String = "", Optional ByRef pQty As String = "", Optional ByRef pPrice As String = "", Optional ByRef pAmt As String = "", Optional ByRef pDesc As String = "", Optional ByRef pDate As String = "", Optional ByRef pBilledDate As String = "", Optional ByRef pMemo As String = "", Optional ByRef pPending As String = "", Optional ByRef pListID As String = "", Optional ByRef pTemplate As String = "", Optional ByRef pTemplateListid As String = "", Optional ByRef pClass As String = "", Optional ByRef pToPrint As String = "", Optional ByRef pToEmail As String = "", Optional ByRef pMsg As String = "", Optional ByRef pBAddrAR() As String = Nothing, Optional ByRef pSAddrAR() As String = Nothing, Optional ByRef pPO As String = "", Optional ByRef pRefNo As String = "", Optional ByRef pShipMethod As String = "", Optional ByRef pFOB As String = "", Optional ByRef pTerms As String = "", Optional ByRef pDueDate As String = "", Optional ByRef pAccntAccntRec As String = "", Optional ByRef pAccnt As String = "", Optional ByRef pClear As Boolean = True, Optional ByRef pDoNow As Boolean = True, Optional ByRef pUOM As String = "", Optional ByRef pUOMListID As String = "", Optional ByRef pOutReason As String = "") As Boolean

    End Function
    Public Function InventorySiteQuerySub(Optional ByRef pName As String = "", Optional ByVal pListID As String = "", Optional ByRef pCol As Collection = Nothing, Optional ByRef pFNAR() As String = Nothing, Optional ByVal pActive As String = "", Optional ByRef pOutNameAR() As String = Nothing, Optional ByRef pOutReason As String = "") As Boolean

    End Function
    Public Function ItemSitesQuerySub(Optional ByVal pItem As String = "", Optional ByVal pListID As String = "", Optional ByRef pCol As Collection = Nothing, Optional ByVal pFNAR() As String = Nothing, Optional ByVal pActive As ENActiveStatus = ENActiveStatus.asAll, Optional ByVal pNameAR() As String = Nothing, Optional ByVal pSiteName As String = "", Optional ByVal pMaxCntInt As Integer = 0, Optional ByVal pUseIteration As Boolean = True, Optional ByVal pIterationMax As Short = 100, Optional ByRef pOutReason As String = "") As Boolean

    End Function
    Public Function TransferInventoryAddSub(pFrom As String, pTo As String, Optional ByVal pDate As String = "", Optional ByVal pRefNo As String = "", Optional ByVal pClass As String = "", Optional ByRef pOutReason As String = "") As Boolean

    End Function
    Public Function TransferInventoryLineAddSub(pItem As String, pQty As Double, pFrom As String, pTo As String, Optional ByVal pDate As String = "", Optional ByVal pRefNo As String = "", Optional ByVal pDoRequest As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean

    End Function
    ''' <summary>
    ''' Asks the object for its field's maximum length, first by edition and then without an
    ''' edition. Both calls are late bound, and errors are swallowed. If both fail, Ern becomes -3
    ''' and the result stays 0.
    ''' </summary>
    Public Function QBGetMaxLen(ByRef pObj As Object, Optional ByRef pOutReason As String = "") As Short
        On Error Resume Next
        Dim QBEdition As ENQuickBooksEdition
        ' QBEdition is never assigned, so the enum's default value is what gets passed.
        QBGetMaxLen = pObj.GetMaxLengthByEdition(QBEdition)
        Ern = Err.Number
        Erd = Err.Description
        If Ern <> 0 Then
            QBGetMaxLen = pObj.GetMaxLength()
            Ern = Err.Number
            Erd = Err.Description
            If Ern <> 0 Then
                Ern = -3
            End If
        End If
    End Function
    Public Function IsItemSupportsSites(ByRef pItem As String, Optional ByRef pOutReason As String = "") As Boolean

    End Function
    Public Function GetQBFC(Optional ByVal pTimeSecs As Integer = 5, Optional ByVal pEndIt As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean

    End Function
    Public Function FillItemXfromQBReport(Optional ByRef pOutReason As String = "") As Boolean
        Dim J3 As Integer
        Dim t As Integer
        Dim i As Integer
        Dim i1 As Integer
        Dim i2 As Integer
    End Function
    ''' <summary>
    ''' Returns True only when the user answers Yes. pOutXML then holds the XML with its email
    ''' status set to 0, ready for the caller to resend.
    ''' </summary>
    Public Function DoEmailFixRetry(ByVal pXML As String, ByVal pMsg As String, Optional ByRef pOutXML As String = "", Optional ByRef pOutMsg As String = "", Optional ByRef pOutReason As String = "") As Boolean
        ' Static, so its value survives across calls on the same instance, and the block it guards
        ' runs only on the first Yes.
        Static AskAboutChangingDefaultForEmail As Boolean
        Dim i As Integer
        Dim MM As String

        Dim Msg1 As String = ""
        Msg1 = "TOSEND (email) or SetToEmail set but the email address in the QuickBooks record is missing or invalid" + vbCrLf + vbCrLf + _
            "Do you want to turn off the Set To Email flag for this transaction?" + vbCrLf + vbCrLf + pMsg + vbCrLf
        Dim drfRC As Boolean
        Dim SaveMsg As String
        drfRC = False
        pOutReason = Msg1
        Call DoErrorsNoReturnCancelStop(Msg1, "WARNING" + vbTab + vbTab + Msg1, "Hit Yes to retry the Transaction without the Set To Email flag, " + vbCrLf + vbCrLf + "No to not turn it the email flag off but you will fix in QuickBooks " + vbCrLf + "OR to skip transaction - will ask later, " + vbCrLf + vbCrLf + "Cancel to cancel import", vbYesNoCancel, -3, False, False, True, 1, True, Nothing)
        If RetB = vbYes Then
            ' Replaces every occurrence. If the XML has no "<EmailStatus>1", pOutXML is the same
            ' text as pXML.
            pOutXML = Replace(pXML, "<EmailStatus>1", "<EmailStatus>0")
            Call fnDebug("Do Email FixRetry Retry ", 5, False, True, True, False, False)

            ' Every Yes answer returns True with pOutMsg set.
            If AskAboutChangingDefaultForEmail = False Then
                AskAboutChangingDefaultForEmail = True
                MM = "Change the default to always turn off email flag for invalid/missing email addresses?" + vbCrLf + "Must save the settings to make 'permanent'"
                pOutReason = Msg
            End If
            DoEmailFixRetry = True ' retry with no email set flag
            pOutMsg = pMsg
        ElseIf RetB = vbCancel Then
            pOutReason = "User Cancelled (DEFR19449)"
        Else
            pOutMsg = pMsg
            Msg1 = "Hit YES after you fix the email address in QuickBooks, No to SKIP this transaction, Cancel to Cancel Import" + vbCrLf
            pOutReason = Msg
            Call DoErrorsNoReturnCancelStop(pOutMsg, "ERROR" + vbTab + pOutMsg, Msg1, vbYesNoCancel, -4, False, False, True, 1, True, Nothing)
            If RetB = vbNo Then
                SKIPSPLs = True
            End If
        End If
    End Function
    Public Function ChargeLineAddSub(pName As String, ByRef pItem As String, ByRef pQty As String, Optional ByRef pPrice As String = "", Optional ByRef pAmt As String = "", Optional ByRef pDesc As String = "", Optional ByRef pDate As String = "", Optional ByRef pBilledDate As String = "", Optional ByRef pMemo As String = "", Optional ByRef pPending As String = "", Optional ByRef pListID As String = "", Optional ByRef pTemplate As String = "", Optional ByRef pTemplateListid As String = "", Optional ByRef pClass As String = "", Optional ByRef pToPrint As Object = "", Optional ByRef pToEmail As String = "", Optional ByRef pMsg As String = "", Optional ByRef pBAddrAR() As String = Nothing, Optional ByRef pSAddrAR() As String = Nothing, Optional ByRef pPO As String = "", Optional ByRef pRefNo As String = "", Optional ByRef pShipMethod As String = "", Optional ByRef pFOB As String = "", Optional ByRef pTerms As String = "", Optional ByRef pDueDate As String = "", Optional ByRef pAccntAR As Object = "", Optional ByRef pAccnt As String = "", Optional ByRef pClear As Boolean = True, Optional ByRef pDoNow As Boolean = True, Optional ByRef pUOM As String = "", Optional ByRef pUOMListID As String = "", Optional ByRef pOutReason As String = "") As Boolean

    End Function
    ''' <summary>
    ''' Returns pStatusMsg unchanged. The code, severity and shared Ern and Erd values are only
    ''' copied into locals and do not affect the result.
    ''' </summary>
    Public Function QBGetEnglishMsg(pStatusMsg As String, Optional ByVal pStatusCode As Integer = 0, Optional ByVal pStatusSeverity As String = "", Optional ByVal pErn As Integer = 0, Optional ByVal pErd As String = "", Optional ByVal pDoMsg As Boolean = False, Optional ByVal pMsgYesNo As String = "Hit YES to continue, NO to terminate, Cancel to STOP process", Optional ByVal pVBYesNo As MsgBoxStyle = vbYesNoCancel, Optional ByVal pTermOn As Short = -8, Optional ByRef pOutReason As String = "") As String
        Dim t1 As Single
        Dim lv As Integer
        Dim lw As Integer
        Dim LV0 As String
        Dim MM As String
        Dim ahold1 As String

        ahold1 = CStr(Ern) + " " + Erd
        lv = Ern
        LV0 = Erd
        lw = pStatusCode
        LV0 = pStatusMsg
        MM = pStatusSeverity
        Return pStatusMsg

    End Function
End Class
