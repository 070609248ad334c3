' Adds checks and credit card charges as purchases, and finds a named item line inside a pending
' request set. CheckAddSub and CreditCardChargeAddSub share one flow: they check the source
' account, settle a print status, open the connection with QBOpen and strip the sign from the
' amount. Each then hands everything to QBAPIV3Cl.QBAPIPurchaseAddSub, and their Boolean result is
' that call's result. Errors go to a shared handler pattern that logs, may show a dialog, and
' leaves the result False unless the purchase call already returned. Option Compare Text makes
' every string "=", "<>" and Select Case test in the file case-insensitive.
Option Compare Text
Option Explicit On

Imports DevDefined.OAuth.Framework
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Security
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Xml
Imports System.Reflection
Imports Intuit.Ipp.LinqExtender
Imports DevDefined.OAuth.Utility
Imports System.Xml.XPath


Partial Public Class QBCommonCL

#Region "Vendor,Items,Name Lists"

    ''' <summary>
    ''' Returns the first line whose item reference name equals pItemFN, ignoring case and outer
    ''' spaces, or Nothing; pOutReason says why nothing was found. pNdx picks which request in
    ''' pReq.RequestList sets the transaction type, and the default of 1 is used as an index as it
    ''' stands.
    ''' </summary>
    Function FindLineObjectInRequestMsgSet(ByRef pReq As Object, ByRef pItemFN As String, Optional ByRef pNdx As Integer = 1, Optional ByRef pOutReason As String = "") As Object
        Dim reqItem As Object
        Dim VendName As String = ""
        Dim line As Object
        Dim lineDetailObj As Object
        Dim reqList As Object
        Dim lineMax As Integer
        Dim linenum As Integer
        Dim lob As Object
        Dim tn As String
        Dim t As String
        Dim ItemName As String = ""
        Dim upItemFN As String = ""
        Dim upItemName = ""

        On Error GoTo ErrHandler

        ' The result is cleared first, so every early GoTo ExitFunction returns Nothing; an empty
        ' or blank pItemFN exits here with no reason set.
        FindLineObjectInRequestMsgSet = Nothing
        '* Note: pReq is a RequestMsgSet passed in from an in-flight transaction
        upItemFN = UCase(Trim(pItemFN))
        If (upItemFN = "") Then
            GoTo ExitFunction
        End If

        reqList = pReq.RequestList '* List of  Request
        reqItem = pReq.RequestList(pNdx) '* One request

        ''* Is this a Invoice, Est, Salesorder, salesReceipt??
        tn = reqItem.Type.ToString
        t = Left$(tn, 1)
        If (t = "I") Then
        ElseIf (t = "E") Then '* Est
        ElseIf (Left$(tn, 6) = "SalesO") Then '* sales order

        ElseIf (Left$(tn, 6) = "SalesR") Then '* sales receipt
        Else
            pOutReason = "Invalid type " & tn
            GoTo ExitFunction
        End If
        lineMax = reqList.Count

        lineMax = reqList.Count - 1
        ' The loop walks RequestList from index 0 to Count-1. For each entry it reads the line
        ' property that matches the type found above, for example InvoiceLineAdd when the type
        ' starts with "I".
        For linenum = 0 To lineMax


            lineDetailObj = reqList(linenum)


            If (t = "I") Then
                line = lineDetailObj.InvoiceLineAdd
            ElseIf t = "E" Then  '* Est
                line = lineDetailObj.EstimateLineAdd

            ElseIf Left$(tn, 6) = "SalesO" Then     '* sales order
                line = lineDetailObj.SalesOrderLineAdd
            ElseIf Left$(tn, 6) = "SalesR" Then     '* sales receipt
                line = lineDetailObj.SalesReceiptLineAdd
            Else
                pOutReason = "Invalid type " & tn
                GoTo ExitFunction
            End If

            '* get a line
            If (Not line Is Nothing) Then
                ' The name is uppercased for symmetry with upItemFN, though Option Compare Text
                ' would already match "widget" with "WIDGET". The first match wins, so later
                ' duplicates are never returned.
                ItemName = line.Itemref.name
                upItemName = UCase(ItemName)

                If (upItemName = upItemFN) Then
                    FindLineObjectInRequestMsgSet = line
                    GoTo ExitFunction
                End If
            End If
        Next

        ' Reached only after the loop ends without a match.
        pOutReason = "Item Not Found " & pItemFN

ExitFunction:

        ' Logs whether a line was found together with any reason, on both the normal path and the
        ' error path.
        fnDebug("Fine Line Object In Request msg Set exit " & IIf(FindLineObjectInRequestMsgSet Is Nothing, "Nothing", "Found") & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function
ErrHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Vendor Ndx Err=" & Ern & " " & Erd
        If (QBAPIV3Cl.MyTesting) Then
            Stop
            Resume
        End If
        ' Error 438 is the runtime's "object doesn't support this property or method". It and the
        ' version error resume at the next statement, so a request entry without the expected line
        ' property does not end the search.
        If ((Ern = 438) Or (Ern = qbErrNotInVer)) Then '* Object doesnot support property Current Version: 2.4
            Resume Next
        End If
        ' Other errors set pOutReason, report through DoErrorsNoReturn and return whatever result
        ' was set, which is Nothing unless a match was already stored.
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "CRITICAL" & Chr(9) & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Resume ExitFunction

    End Function ' FindLineObjectInRequestMsgSet
    Function GetQtyOnHandFrom(ByRef pLineItemObj As Line, Optional ByRef pOffset As Short = 0, Optional ByRef pOutReason As String = "") As Double

    End Function
    Function AdjustQtyForExistingItem() As Boolean

    End Function
#End Region ' vendor items name lists
#Region "AddInvoice and purchases"

#End Region '* AddInvoice and purchases
#Region "Add multi purchases"

    ''' <summary>
    ''' Adds one check purchase. It needs either an account name (pAccntFrom) or an account id
    ''' (pOutInAccntId), and pPaymentType defaults to Check. pOutCheckAdd is cleared on entry and is
    ''' filled only by QBAPIPurchaseAddSub; the ByRef Out/In ids may be filled in by that call too.
    ''' </summary>
    Function CheckAddSub(ByRef pName As String, ByRef pDate As String, Optional pNameId As String = "", Optional pNameTypeStr As String = "Vendor",
            Optional ByRef pRefNo As String = "", Optional ByRef pAddrAR() As String = Nothing, Optional ByRef pMemo As String = "", Optional pClass As String = "",
            Optional ByRef pOutInClassID As String = "", Optional ByRef pAccntFrom As String = "", Optional ByRef pOutInAccntId As String = "", Optional pDepartment As String = "", Optional ByRef pOutInDepartmentID As String = "", Optional ByRef pSetToPrint As Boolean = True, Optional pPrintStatus As String = "",
              Optional ByRef pRequestMsgSet As Object = Nothing, Optional pAmt As String = "", Optional ByRef pOutCheckAdd As Intuit.Ipp.Data.Purchase = Nothing,
              Optional pAllowDupDocNum As Boolean = False, Optional pIncludeQueryParam As List(Of String) = Nothing,
            Optional pPaymentType As Intuit.Ipp.Data.PaymentTypeEnum = PaymentTypeEnum.Check, Optional ByRef pOutReason As String = "") As Boolean

        Const qbErrNotInVer = -2147220725 '80040400  energy
        Const qbErrStringTooLong = -2147220732 'Public Const qbErrStringTooLong = 80040414

        Dim PrintStatus As Intuit.Ipp.Data.PrintStatusEnum

        Dim Amt As Decimal
        Dim j As Integer
        Dim ErrInd As Integer
        Dim SimulErrInd As Integer
        Dim CurrentTry As Integer
        Dim doCalc As Boolean
        Dim i As Integer
        Dim RowErrCnt As Integer
        Dim Cstm1ValueIdInOut As String
        Dim Cstm2ValueIdInOut As String
        Dim fndBUnitPartQty As String

        On Error GoTo ErrHandler2
        pOutReason = ""

        fnDebug("Check Add Sub Entered " & pName & " " & pAccntFrom & " type=" & pNameTypeStr, 5, False, True, True, False, False)

        pOutCheckAdd = Nothing

        ' Without either form of the source account, nothing is sent. The user is shown the error
        ' and the function returns False.
        If (pAccntFrom = "") AndAlso (pOutInAccntId = "") Then
            pOutReason = "Bank from is missing "
            DoErrorsNoReturnCancelStop(pOutReason, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
            GoTo ExitFunction
        End If

        PrintStatus = -1 '? default is none

        ' Print status rules: an explicit pPrintStatus wins unless it equals ANone. If it is
        ' empty, pSetToPrint True asks for NeedToPrint, and False leaves -1.
        If (pPrintStatus <> "") Then
            If (pPrintStatus <> ANone) Then
                Select Case pPrintStatus.ToUpper
                    Case PrintCompleted.ToUpper
                        PrintStatus = 2 ' Intuit.Ipp.Data.PrintStatusEnum.  PrintComplete
                    Case NeedToPrint.ToUpper
                        PrintStatus = Intuit.Ipp.Data.PrintStatusEnum.NeedToPrint
                    Case NotSet.ToUpper
                        PrintStatus = 0
                    ' These three keywords leave PrintStatus at -1 and only copy the keyword into
                    ' Cstm1ValueIdInOut.
                    Case DontSetValue.ToUpper
                        Cstm1ValueIdInOut = pPrintStatus
                    Case GetOrSetValue.ToUpper
                        Cstm1ValueIdInOut = pPrintStatus
                    Case GetValue.ToUpper
                        Cstm1ValueIdInOut = pPrintStatus
                    Case Else
                        ' Any other text is taken as the raw enum number, so "5" gives 5. Text
                        ' such as "later" raises a conversion error that is handled in
                        ' ErrHandler2, and no purchase is added.
                        PrintStatus = CInt(pPrintStatus)
                        ' Last must fail if not numeric
                End Select
            End If
        ElseIf (pSetToPrint = True) Then
            PrintStatus = Intuit.Ipp.Data.PrintStatusEnum.NeedToPrint
        End If

        ' The connection is opened before the amount is checked or the purchase is added.
        QBOpen("", True, False, "", False, True, "XML", "")

        Amt = 0D
        If (pAmt <> "") Then
            ' Decimal.TryParse follows the current culture. Text such as "abc" stops here with a
            ' reason and a False result.
            If (Not Decimal.TryParse(pAmt, Amt)) Then
                pOutReason = "Amount is not numeric " & pAmt
                GoTo ExitFunction
            End If

            ' The sign is dropped: "-12.50" parses to -12.50, Math.Abs gives 12.50, and pAmt is
            ' rewritten to that positive value. An empty pAmt is passed through unchanged.
            D = Math.Abs(Amt)
            pAmt = CStr(CDec(D))
        End If
        ' The payment type, account, department, class, print status and address are all
        ' forwarded. pMemo is passed in both memo positions.
        CheckAddSub = QBAPIV3Cl.QBAPIPurchaseAddSub(pOutCheckAdd, pAmt, pNameTypeStr, pPaymentType, pNameId, pName, pAccntFrom, pOutInAccntId, pDepartment,
                pOutInDepartmentID, pDate, pRefNo, False, pMemo, pMemo, pClass,
                pOutInClassID, PrintStatus, pAddrAR, False, False, pAllowDupDocNum, pIncludeQueryParam, pOutReason)
ExitFunction:

        fnDebug("Check Add Sub Exit " & CheckAddSub & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function

ErrHandler:
        If (Err.Number = qbErrStringTooLong) Then '* PURCHASE Memo  40 & PurchaseLineAdd Memo 4000
            On Error Resume Next
            Ern = -(Ern = Err.Number)
            Erd = Err.Description
            Exit Function
        End If
        RetB = ("Program error in Check Add Sub MEMO, err=" & Err.Number & " " & Err.Description)
        CloseEnd()
        Exit Function

' Main handler for runtime errors in this function. The version error resumes at the next
' statement, and testing mode stops and retries the failing line.
ErrHandler2:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check Add Sub Err=" & Ern & " " & Erd & " " & WhereAt
        If (Ern = qbErrNotInVer) Then   '* Object does not support property Current Version: 2.4
            Resume Next
        End If
        If (QBAPIV3Cl.MyTesting) Then
            Stop
            Resume
        End If
        ' Other errors become pOutReason and a Yes/No/Cancel prompt. If RetB comes back vbCancel,
        ' the main form's message text is set before exit; either way the result stays False.
        Msg = "An internal errors has prevented this check from being imported " & vbCrLf & vbCrLf & Msg
        pOutReason = Msg
        pOutReason = Msg

        DoErrorsNoReturnCancelStop(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        If (RetB = vbCancel) Then GoTo ExitCancel
        Resume ExitFunction
ExitCancel:

        formMainlblMsgText = "Canceled (CAS008421) " & Msg
        GoTo ExitFunction
    End Function ' CheckAddSub
    ''' <summary>
    ''' Credit card form of CheckAddSub. The payment type is always CreditCard, pCredit is passed
    ''' through to QBAPIPurchaseAddSub, and the print status argument is fixed at -1 with no
    ''' address.
    ''' </summary>
    Function CreditCardChargeAddSub(ByRef pName As String, ByRef pDate As String, Optional pNameId As String = "", Optional pNameTypeStr As String = "Vendor",
      Optional ByRef pRefNo As String = "", Optional ByRef pAddrAR() As String = Nothing, Optional ByRef pMemo As String = "", Optional pClass As String = "",
      Optional ByRef pOutInClassID As String = "", Optional ByRef pAccntFrom As String = "", Optional ByRef pOutInAccntId As String = "", Optional pDepartment As String = "", Optional ByRef pOutInDepartmentID As String = "", Optional ByRef pSetToPrint As Boolean = True, Optional pPrintStatus As String = "",
            Optional ByRef pRequestMsgSet As Object = Nothing, Optional pAmt As String = "", Optional pCredit As Boolean = False, Optional ByRef pOutCreditCardAdd As Intuit.Ipp.Data.Purchase = Nothing,
            Optional pAllowDupDocNum As Boolean = False, Optional pIncludeQueryParam As List(Of String) = Nothing, Optional ByRef pOutReason As String = "") As Boolean

        Const qbErrNotInVer = -2147220725   '80040400  energy
        Const qbErrStringTooLong = -2147220732 'Public Const qbErrStringTooLong = 80040414


        Dim Amt As Decimal
        Dim j As Integer
        Dim ErrInd As Integer
        Dim SimulErrInd As Integer
        Dim CurrentTry As Integer
        Dim doCalc As Boolean
        Dim i As Integer
        Dim RowErrCnt As Integer
        Dim Cstm1ValueIdInOut As String
        Dim Cstm2ValueIdInOut As String
        Dim fndBUnitPartQty As String

        On Error GoTo ErrHandler2
        pOutReason = ""
        fnDebug("CreditCard Add Sub Entered " & pName & " " & pAccntFrom, 5, False, True, True, False, False)

        pOutCreditCardAdd = Nothing

        ' Unlike CheckAddSub, only the account name is checked here, so an id alone in
        ' pOutInAccntId is still reported as missing.
        If (pAccntFrom = "") Then
            pOutReason = "Bank from is missing "
            DoErrorsNoReturnCancelStop(pOutReason, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
            GoTo ExitFunction
        End If

        Dim PrintStatus As String
        Dim PrintSubStatus As String

        PrintStatus = "" '? default is none
        PrintSubStatus = ""

        If (pPrintStatus <> "") Then
            PrintStatus = pPrintStatus
        ElseIf (pSetToPrint = True) Then
            PrintStatus = NeedToPrint
        End If

        QBOpen("", True, False, "", False, True, "XML", "")

        Amt = 0D
        If (pAmt <> "") Then
            If (Not Decimal.TryParse(pAmt, Amt)) Then
                pOutReason = "Amount is not numeric " & pAmt
                GoTo ExitFunction
            End If

            ' As in CheckAddSub, the amount is sent without its sign; pCredit is forwarded
            ' separately to QBAPIPurchaseAddSub.
            D = Math.Abs(Amt)
            pAmt = CStr(CDec(D))
        End If
        CreditCardChargeAddSub = QBAPIV3Cl.QBAPIPurchaseAddSub(pOutCreditCardAdd, pAmt, pNameTypeStr, PaymentTypeEnum.CreditCard, pNameId, pName, pAccntFrom, pOutInAccntId, pDepartment,
                pOutInDepartmentID, pDate, pRefNo, False, pMemo, pMemo, pClass,
                pOutInClassID, -1, Nothing, pCredit, False, pAllowDupDocNum, pIncludeQueryParam, pOutReason)
ExitFunction:

        fnDebug("CreditCard Add Sub Exit " & CreditCardChargeAddSub & " " & pOutReason, 5, False, True, True, False, False)
        Exit Function

ErrHandler:
        If (Err.Number = qbErrStringTooLong) Then '* PURCHASE Memo  40 & PurchaseLineAdd Memo 4000
            On Error Resume Next
            Ern = -(Ern = Err.Number)
            Erd = Err.Description
            Exit Function
        End If
        RetB = ("Program error in CreditCard Add Sub MEMO, err=" & Err.Number & " " & Err.Description)
        CloseEnd()
        Exit Function

' Same recovery as CheckAddSub: the version error resumes, testing mode retries, and anything else
' is reported with a cancel option and leaves the result False.
ErrHandler2:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "CreditCard Add Sub Err=" & Ern & " " & Erd & " " & WhereAt
        If (Ern = qbErrNotInVer) Then   '* Object does not support property Current Version: 2.4
            Resume Next
        End If
        If (QBAPIV3Cl.MyTesting) Then
            Stop
            Resume
        End If
        Msg = "An internal errors has prevented this CreditCard from being imported " & vbCrLf & vbCrLf & Msg
        pOutReason = Msg
        pOutReason = Msg

        DoErrorsNoReturnCancelStop(Msg, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
        If (RetB = vbCancel) Then GoTo ExitCancel
        Resume ExitFunction
ExitCancel:

        formMainlblMsgText = "Canceled (CAS008421) " & Msg
        GoTo ExitFunction
    End Function ' CreditCardChargeAddSub
#End Region ' '* Add multi purchases

End Class
