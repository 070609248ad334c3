' Reads line details out of QuickBooks transaction result objects into parallel arrays, and adds
' time-activity records through QBAPIV3Cl. Option Strict Off allows the late-bound member access
' on Object values used throughout, such as pTransRet.type, ortype and LineRetR.ItemRef. Each
' function clears its reason string and writes debug output through fnDebug. Errors jump to
' ErrHand, which fills the reason from Err. In testing mode ErrHand breaks into the debugger;
' otherwise it reports through DoErrorsNoReturn and resumes at TryExit, which logs the result and
' returns it. The handlers share class-level fields such as sAR, Ern, Erd and Msg.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Web
Imports Intuit.Ipp.OAuth2PlatformClient
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Utility
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.LinqExtender
Imports Intuit.Ipp.Exception


Partial Public Class QBCommonCL
    Public EstimateLineGroupRet As Object

    ''' <summary>
    ''' Accepts the same kind of parallel output arrays as GetFromQBRetTransLines. As written, it
    ''' logs that reading added transaction lines is not supported and returns True before any
    ''' output argument is cleared or sized.
    ''' </summary>
    Public Function GetFromQBAddTransLines(ByRef pTransAdd As Object, Optional ByRef pOutTotalLineAmtDbl As Double = 0, Optional ByRef pOutLineFnAR() As String = Nothing,
                                           Optional ByRef pOutLineNamesAR() As String = Nothing, Optional ByRef pOutLineDescAR() As String = Nothing,
                                           Optional ByRef pOutLineOrTypeAR() As ItemTypeEnum = Nothing,
                                           Optional ByRef pOutLineRateStrAR() As String = Nothing,
                                           Optional ByRef pOutLineAmtStrAR() As String = Nothing,
                                           Optional ByRef pOutLineQtyStrAR() As String = Nothing,
                                           Optional ByRef pOutLineTaxCodeAR() As String = Nothing,
                                           Optional ByRef pOutLineInventorySiteAR() As String = Nothing, Optional ByRef pOutLineCnt As Integer = 0, Optional ByRef pOutTotalQtyDbl As Double = 0, Optional ByVal pUpper As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        Dim i As Integer = 0
        Dim iOr As Integer = 0
        Dim iOrCnt As Integer = 0
        Dim OrType As String = ""
        Dim InvGroupLineFn As String = ""
        Dim InvLineAmt As String = ""
        Dim InvLineRate As String = ""
        Dim InvLineDesc As String = ""
        Dim InvLineQty As String = ""
        Dim ResultStr As String
        Dim Cnt As Integer
        Dim TransAddR As Object

        ' The early Return makes the caller see success and receive its arguments unchanged.
        fnDebug("Get From QuickBooks Add Trans Lines Not supported ", 5, False, True, True, False, False)
        Return (True)

        On Error GoTo ErrHand
        pOutReason = ""
        Dim AddStr As String = pTransAdd.ToString
        sAR = Split(AddStr, ".")
        If sAR.Length > 0 Then
            AddStr = sAR(sAR.Length - 1)
        End If

        pOutLineFnAR = Nothing
        pOutLineNamesAR = Nothing
        pOutLineOrTypeAR = Nothing
        pOutLineRateStrAR = Nothing
        pOutLineDescAR = Nothing
        pOutLineTaxCodeAR = Nothing
        pOutLineInventorySiteAR = Nothing
        pOutLineAmtStrAR = Nothing
        pOutLineQtyStrAR = Nothing
        pOutTotalLineAmtDbl = 0
        pOutTotalQtyDbl = 0
        pOutLineCnt = 0
        Cnt = 0
        TransAddR = pTransAdd
        Cnt = TransAddR.Count
        i = TransAddR.Count - 1
        pOutLineCnt = i
        ReDim pOutLineFnAR(i)
        ReDim pOutLineNamesAR(i)
        ReDim pOutLineOrTypeAR(i)
        ReDim pOutLineRateStrAR(i)
        ReDim pOutLineDescAR(i)
        ReDim pOutLineTaxCodeAR(i)
        ReDim pOutLineInventorySiteAR(i)
        ReDim pOutLineAmtStrAR(i)
        ReDim pOutLineQtyStrAR(i)

        For i = 0 To i
            pOutLineOrTypeAR(i) = -4
        Next

        GetFromQBAddTransLines = True
TryExit:
        ResultStr = "Get From QBAdd Trans Exit " & GetFromQBAddTransLines & " " & pOutReason
        fnDebug(ResultStr, 5, False, True, True, False, False)
        Return GetFromQBAddTransLines
ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Get From QBAdd Trans Err=" & Ern & " " & Erd
        If QBAPIV3Cl.MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            RetB = vbCancel
            Exit Function
            Resume
        End If

        pOutReason = Msg
        DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Resume TryExit
    End Function

    ''' <summary>
    ''' Fills one slot per line of an invoice, sales receipt, sales order or estimate result. Each
    ''' slot holds the item full name, the last segment of that name, the description, rate, amount,
    ''' quantity, line kind, tax code and, when inventory sites are supported, the site. It also
    ''' sums the line amounts. It returns False with a reason for a Nothing or unrecognised
    ''' transaction.
    ''' </summary>
    Public Function GetFromQBRetTransLines(ByRef pTransRet As Object, Optional ByRef pOutTotalAmtDbl As Double = 0,
                                           Optional ByRef pOutTotalLineAmtDbl As Double = 0, Optional ByRef pOutLineFnAR() As String = Nothing,
                                           Optional ByRef pOutLineNamesAR() As String = Nothing, Optional ByRef pOutLineDescAR() As String = Nothing,
                                           Optional ByRef pOutLineOrTypeAR() As ItemTypeEnum = Nothing,
                                           Optional ByRef pOutLineRateStrAR() As String = Nothing,
                                           Optional ByRef pOutLineAmtStrAR() As String = Nothing,
                                           Optional ByRef pOutLineQtyStrAR() As String = Nothing,
                                           Optional ByRef pOutLineTaxCodeAR() As String = Nothing,
                                           Optional ByRef pOutLineInventorySiteAR() As String = Nothing, Optional ByRef pOutLineCnt As Integer = 0, Optional ByVal pUpper As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        Dim i As Integer = 0
        Dim iOr As Integer = 0
        Dim iOrCnt As Integer = 0
        Dim OrType As String = ""
        Dim InvGroupLineFn As String = ""
        Dim InvLineAmt As String = ""
        Dim InvLineRate As String = ""
        Dim InvLineDesc As String = ""
        Dim InvLineQty As String = ""
        Dim ResultStr As String
        Dim Cnt As Integer
        Dim TransTypeStr As String
        Dim TransRetErrListIn, LineRetR, LineGroupRetR As Object
        Dim iR As Integer

        On Error GoTo ErrHand
        pOutReason = ""
        pOutLineFnAR = Nothing
        pOutLineNamesAR = Nothing
        pOutLineOrTypeAR = Nothing
        pOutLineRateStrAR = Nothing
        pOutLineDescAR = Nothing
        pOutLineTaxCodeAR = Nothing
        pOutLineInventorySiteAR = Nothing
        pOutLineAmtStrAR = Nothing
        pOutLineQtyStrAR = Nothing
        ' Totals and arrays are reset before validation, so a caller reusing variables never sees
        ' the previous transaction's data on failure.
        pOutTotalLineAmtDbl = 0
        pOutTotalAmtDbl = 0
        pOutLineCnt = 0
        If (pTransRet Is Nothing) Then
            pOutReason = "Trans Ret is Nothing "
            GoTo TryExit
        End If
        TransTypeStr = pTransRet.type.ToString
        Cnt = 0
        ' The order of the tests matters: any type name starting with "I" is treated as an
        ' invoice, and "SalesR" versus "SalesO" separates receipts from orders. StartsWith here is
        ' case-sensitive regardless of Option Compare Text.
        If (TransTypeStr.StartsWith("I")) Then
            TransRetErrListIn = pTransRet.ORInvoiceLineRetList
        ElseIf (TransTypeStr.StartsWith("SalesR")) Then
            TransRetErrListIn = pTransRet.ORSalesReceiptLineRetList
        ElseIf (TransTypeStr.StartsWith("SalesO")) Then
            TransRetErrListIn = pTransRet.ORSalesOrderLineRetList
        ElseIf (TransTypeStr.StartsWith("Estimate")) Then
            TransRetErrListIn = pTransRet.OREstimateLineRetList

        Else
            pOutReason = "Unsupported type"
            GoTo TryExit
        End If

        ' pOutLineCnt receives the last index, not the count. For three lines, Cnt is 3, i is 2,
        ' every array is ReDim'd to indexes 0..2 and pOutLineCnt is 2. For an empty list, i is -1,
        ' giving empty arrays and a loop that does not run.
        Cnt = TransRetErrListIn.Count
        i = TransRetErrListIn.Count - 1
        pOutLineCnt = i
        ReDim pOutLineFnAR(i)
        ReDim pOutLineNamesAR(i)
        ReDim pOutLineOrTypeAR(i)
        ReDim pOutLineRateStrAR(i)
        ReDim pOutLineDescAR(i)
        ReDim pOutLineTaxCodeAR(i)
        ReDim pOutLineInventorySiteAR(i)
        ReDim pOutLineAmtStrAR(i)
        ReDim pOutLineQtyStrAR(i)

        ' The upper bound is read once when the loop starts, so reusing i as the counter still
        ' visits every slot. Each kind is seeded with -4 until the real ortype replaces it at the
        ' matching index.
        For i = 0 To i
            pOutLineOrTypeAR(i) = -4
        Next
        For iR = 0 To TransRetErrListIn.Count - 1
            ' The same type prefixes are rechecked per line to pick the line member and group
            ' member names, which differ by transaction type.
            If (TransTypeStr.StartsWith("I")) Then
                LineRetR = TransRetErrListIn(iR).InvoiceLineRet
                LineGroupRetR = TransRetErrListIn(iR).InvoiceLineGroupRet
            ElseIf (TransTypeStr.StartsWith("SalesR")) Then
                LineRetR = TransRetErrListIn(iR).SalesReceiptLineRet
                LineGroupRetR = TransRetErrListIn(iR).salesreceiptlineGroupRet
            ElseIf (TransTypeStr.StartsWith("SalesO")) Then
                LineRetR = TransRetErrListIn(iR).SalesOrderLineRet
                LineGroupRetR = TransRetErrListIn(iR).SalesOrderLineGroupRet
            ElseIf (TransTypeStr.StartsWith("Estimate")) Then
                LineRetR = TransRetErrListIn(iR).EstimateLineRet
                LineGroupRetR = TransRetErrListIn(iR).EstimateLineGroupRet
            Else
                pOutReason = "Unsupported type"
                GoTo TryExit
            End If
            ' The line kind is stored before either branch runs, so group lines also record their
            ' kind.
            pOutLineOrTypeAR(iR) = TransRetErrListIn(iR).ortype

            If (LineRetR IsNot Nothing) Then
                QBGetValFN(LineRetR.ItemRef, pOutLineFnAR(iR), False, pUpper)
                pOutLineNamesAR(iR) = pOutLineFnAR(iR)
                ' A colon-separated full name keeps only its final segment as the short name; for
                ' example, "Services:Labor" becomes "Labor". A name without a colon is left
                ' identical to the full name.
                If (pOutLineFnAR(iR).Contains(":")) Then
                    sAR = Split(pOutLineFnAR(iR), ":")
                    If (sAR.Length > 1) Then
                        pOutLineNamesAR(iR) = sAR(sAR.Length - 1)
                    End If
                End If
                QBGetVal(LineRetR.Desc, pOutLineDescAR(iR), False, False, False)
                QBGetVal(LineRetR.ORRate.Rate, pOutLineRateStrAR(iR), False, False, False)
                QBGetVal(LineRetR.Amount, pOutLineAmtStrAR(iR), False, False, False)
                QBGetVal(LineRetR.Quantity, pOutLineQtyStrAR(iR), False, False, False)
                QBGetValFN(LineRetR.SalesTaxCodeRef, pOutLineTaxCodeAR(iR), False, False)
                ' The inventory site slot is filled only when IsInventorySitesSupported is set,
                ' and stays Nothing otherwise.
                If (IsInventorySitesSupported) Then
                    QBGetValFN(LineRetR.InventorySiteRef, pOutLineInventorySiteAR(iR), False, False)
                End If
            ElseIf (LineGroupRetR IsNot Nothing) Then
                QBGetValFN(LineGroupRetR.ItemGroupRef, InvGroupLineFn, False, False)
                QBGetVal(LineGroupRetR.ItemGroupRef.Type, OrType, False, False, False)
                QBGetVal(LineGroupRetR.Quantity, pOutLineQtyStrAR(iR), False, False, False)
            Else
                QBGetVal(LineRetR.Desc, InvLineDesc, False, False, False)
            End If
            ' Val reads only the leading numeric part of the string and treats an empty or unset
            ' amount as 0. A group line, whose amount slot is never filled, therefore adds nothing
            ' to the total.
            pOutTotalLineAmtDbl = pOutTotalLineAmtDbl + Val(pOutLineAmtStrAR(iR))
        Next
        GetFromQBRetTransLines = True
' Reached on success, after an early exit that set a reason, and after ErrHand. The function value
' stays at its default False unless the loop completed.
TryExit:

        ResultStr = "Get From QBRet Trans Exit " & GetFromQBRetTransLines & " " & pOutReason
        fnDebug(ResultStr, 5, False, True, True, False, False)
        Return GetFromQBRetTransLines
ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "Get From QBRet Trans Err=" & Ern & " " & Erd
        ' In testing mode, Stop breaks into the debugger and Resume retries the statement that
        ' raised the error.
        If QBAPIV3Cl.MyTesting Then
            Stop
            Resume
        End If
        DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Resume TryExit
    End Function

    ''' <summary>
    ''' Resolves a start date, then delegates the whole add to QBAPIV3Cl.QBAPIdTimeActivityAddSub.
    ''' That call's Boolean result, the created object, the department output and the reason are
    ''' passed straight back. pDurationAR must hold at least two elements, and its first two values
    ''' are passed as the two duration arguments.
    ''' </summary>
    Public Function TimeTrackingAddSub(ByVal pEntityType As String, ByVal pEntity As String,
                                       ByVal pItem As String, ByVal pDurationAR() As Short, ByRef pDate As String, Optional ByVal pRate As String = "",
                               Optional ByVal pCust As String = "", Optional ByVal pClass As String = "",
                               Optional ByVal pClassId As String = "",
                               Optional ByVal pNotes As String = "",
                               Optional ByVal pItemPayroll As String = "",
                               Optional ByVal pBillableStatus As Object = "",
                               Optional ByVal pStartTime As Date = Nothing, Optional ByVal pEndTime As Date = Nothing,
                        Optional ByRef pOutRetObj As TimeActivity = Nothing, Optional ByRef pTimeTrackingAdd As TimeActivity = Nothing,
                        Optional ByRef pOutId As String = "", Optional ByRef pOutSyncToken As String = "", Optional pDepartment As String = "",
                        Optional ByRef pOutInDepartment As String = "", Optional ByRef pOutReason As String = "") As Boolean

        Dim ResultStr As String
        Dim StartDate As Date
        Dim Memo As String

        On Error GoTo ErrHand
        pOutReason = ""
        ResultStr = "Time Tracking Add Sub Entered "
        fnDebug(ResultStr, 5, False, True, True, False, False)

        Memo = pNotes
        ' A non-empty pDate takes precedence over pStartTime. A string that IsDate rejects stops
        ' the add with a reason and a False result.
        If (pDate <> "") Then
            If (IsDate(pDate)) Then
                StartDate = CDate(pDate)
            Else
                pOutReason = "Time Tracking Date is invalid " & pDate
                GoTo TryExit
            End If
        ElseIf (pStartTime > Nothing) Then
            StartDate = pStartTime
        End If
        TimeTrackingAddSub = QBAPIV3Cl.QBAPIdTimeActivityAddSub(StartDate, pStartTime, pEndTime, pDurationAR(0), pDurationAR(1),
                                        0, 0, pRate, pEntity,
                                        "", "", "", pCust,
                                        "", pDepartment, pOutInDepartment, pClass, pClassId, pItem, "", pItemPayroll,
                                        "", pBillableStatus,
                                        pNotes, False, pOutRetObj, "", "", Nothing, pOutReason)
TryExit:
        ResultStr = "Time Tracking Add Sub Exit " & TimeTrackingAddSub & " " & pOutReason
        fnDebug(ResultStr, 5, False, True, True, False, False)
        Return TimeTrackingAddSub

ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        ' The message is built in the shared Msg field and copied to pOutReason only if the error
        ' is not skipped below.
        Msg = "Time Tracking Add Sub err=" & Err.Number & " " & Erd
        If QBAPIV3Cl.MyTesting Then
            Stop
            Resume
        End If
        ' An error numbered qbErrNotInVer is ignored. Execution continues after the statement that
        ' raised it, leaving the function value as it was at that point.
        If (Ern = qbErrNotInVer) Then
            Resume Next
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        Resume TryExit
    End Function

End Class
