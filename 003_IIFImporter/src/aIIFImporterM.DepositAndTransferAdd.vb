' Creates deposits and transfers through the QuickBooks Online API wrapper QBAPIV3Cl from the
' import record being processed. A deposit is built in two stages: DepositAddSubIIF fills the
' shared DepositAdd header from transaction-level fields, then each call to DepositLineAddSubIIF
' appends one split line to that same object, optionally linked to an existing payment, sales
' receipt or check. The shared Doing flag is what ties the stages together, since "L" tells the
' line routine that a header has already been started. Failures go through the DoErrors prompt
' helpers, whose answer is checked in retB, and a Cancel ends the current routine with False.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports DevDefined.OAuth.Consumer
Imports DevDefined.OAuth.Framework
Imports DevDefined.OAuth.Utility
Imports System.Collections.ObjectModel
Imports System.Linq
Imports System.Reflection
Imports System.Web.UI
Imports Microsoft.VisualBasic.FileIO
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.ReportService
Imports Intuit.Ipp.Core

Partial Module aIIFImporterM

    ''' <summary>
    ''' Builds the deposit header and returns True only when QBAPIDepositAddSub succeeds; on failure
    ''' pOutReason carries the text that was reported.
    ''' </summary>
    Public Function DepositAddSubIIF(Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo Err_

        Dim TheDateStr As String
        Dim mFixDateErrMsg As String
        Dim TheCheckNum, ThePayMeth, TheClass As String
        Dim TheDepToAcnt As String

        ' Doing is set to "L" before any work, so later line calls skip header creation even when
        ' this call goes on to fail.
        Doing = "L"
        QBOpen("", "", True, False, "", False, True, "")

        fnDebug("Deposit Add sub IIF Entered ", 5, False, True, True, False, "")

        ' The transaction date is read and normalised in place; a blank value, or the form's
        ' transaction-date checkbox being ticked, replaces it with the date picker's text.
        GetIfThere(TheDateStr, tNdxAR, pgmfDATE, TrnsFlds, False, 0, False, True, True, "")
        FixDate(TheDateStr, TheDateStr, False, "")
        If TheDateStr = "" OrElse FormMain.chkTransDate.Checked Then
            TheDateStr = FormMain.dtpTrnsDate.Text
        End If
        If TheDateStr <> "" Then
            ' The second FixDate writes the shared TheDate; on failure the user is prompted, and
            ' only a Cancel answer in retB stops the header from being sent.
            If Not FixDate(TheDate, TheDateStr, False, mFixDateErrMsg) Then
                DoErrorsNoReturnCancelStop(mFixDateErrMsg, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & vbTab & mFixDateErrMsg,
                            "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
                If retB = MsgBoxResult.Cancel Then
                    GoTo Exit_
                End If
            End If
        End If
        ' Last fallback when no date could be resolved: today's date in year-month-day form.
        If TheDate = "" Then TheDate = Format(Today(), "yyyy-MM-dd")

        '* Deposit To Account
        TheDepToAcnt = "" : TheClass = ""
        TheCheckNum = ""
        ThePayMeth = ""
        GetFldTrnsNdxIfThere(TheDepToAcnt, pgmfACCNT, False, B) 'A +TRNS ACCNT * IS ONLY FOR 1st LINE
        GetFldTrnsNdxIfThere(Memo, pgmfMEMO, False, B)

        ' The reference number comes from the shared TheRefNo, while payment method, check number
        ' and class go out as empty strings.
        If Not BRIRORO.QBAPIV3Cl.QBAPIDepositAddSub(DepositAdd, TheDepToAcnt, "", "", TheRefNo, TheDate,
                                        ThePayMeth, "", TheCheckNum, "", Memo, 0, "", TheClass, pOutReason) Then
            pOutReason = "Failed to created deposit add account=" & TheDepToAcnt & pOutReason
            If retB = MsgBoxResult.Cancel Then
                GoTo Exit_
            End If
            DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheDepToAcnt & vbTab & pOutReason,
                    "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
            If retB = MsgBoxResult.Cancel Then
                GoTo Exit_
            End If
        Else
            DepositAddSubIIF = True
        End If

Exit_:
        fnDebug("Deposit Add Sub IIF Exit " & CStr(DepositAddSubIIF) & " " & pOutReason, 5, False, True, True, False, "")
        Exit Function

' In testing mode Stop breaks into the debugger and Resume retries the failing statement;
' otherwise the error text becomes pOutReason and Resume Exit_ logs and returns False.
Err_:
        Ern = Err.Number
        Erd = Err.Description
        If MyTesting Then
            Stop
            Resume
        End If
        Msg = "Deposit Add Sub IIF err=" & CStr(Ern) & " " & Erd
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True, "")
        Resume Exit_
    End Function

    ''' <summary>
    ''' Adds one split line to the shared deposit. The OrElse short-circuits, so DepositAddSubIIF
    ''' runs only when Doing is not yet "L", and a failed header means no line is read; the result
    ''' is mFnRet, set True only after QBAPIDepositLineAddSub succeeds.
    ''' </summary>
    Public Function DepositLineAddSubIIF(Optional ByRef pOutReason As String = "") As Boolean
        Dim mFnRet As Boolean
        Dim ThePayMeth, RefNo, TheAcnt, TheClass As String
        Dim TheRcvFromName, TheLineAmt As String
        Dim TheLineAmtDec As Decimal
        Dim MyLinkedTxn As Intuit.Ipp.Data.LinkedTxn
        Dim aChecks As Microsoft.VisualBasic.Collection
        Dim MyLinkedType As String

        If Doing = "L" OrElse DepositAddSubIIF(pOutReason) Then

            ThePayMeth = "" : RefNo = "" : TheClass = "" : TheAcnt = "" : TheRcvFromName = ""

            Try

                GetFldSNdxIfThere(Memo, pgmfMEMO, False, B, Nothing)

                GetFldSNdxIfThere(TheRcvFromName, pgmfNAME, False, B, Nothing)
                GetFldSNdxIfThere(TheAcnt, pgmfACCNT, False, B, Nothing)
                GetFldSNdxIfThere(ThePayMeth, pgmfPayMeth, False, B, Nothing)
                GetFldSNdxIfThere(TheClass, pgmfClass, False, B, Nothing)
                GetFldSNdxIfThere(RefNo, pgmfDOCNUM, False, B, Nothing)
                GetFldSNdxIfThere(TheLineAmt, pgmfAMOUNT, False, B, Nothing)

                ' An unparsable amount, such as an empty field, is reported and Exit Try skips the
                ' rest, so the function returns False.
                If Not Decimal.TryParse(TheLineAmt, TheLineAmtDec) Then
                    pOutReason = "Deposit amount (" & TheLineAmt & ") is invalid = must be decimal Record#=" & InCntWorkingOn
                    DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                        "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
                    Exit Try
                End If
                ' Worked example: a split amount of -150.00 is sent as 150.00, while a positive
                ' 40.00 would be sent as -40.00.
                TheLineAmtDec = -TheLineAmtDec 'dep, make positive, but don't want to -- it thru the ClsIIF

                MyLinkedTxn = Nothing
                MyLinkedType = ""
                ' Linking is attempted only when the split has a document number. Payment, sales
                ' receipt and check queries are tried in that order with the same name and number,
                ' the first returning True sets the link type, and all of them fill the one
                ' aChecks collection.
                If RefNo <> "" Then
                    'if we have a RefNo then we are linking, so find the ID and empty string if it doesn't exist
                    aChecks = New Microsoft.VisualBasic.Collection
                    GetFldSNdxIfThere(TheLineAmt, pgmfPayMeth, True, False, Nothing)
                    If aQBCom.ReceivePaymentQuerySub(TheRcvFromName, RefNo, "", "",
                        "", "", "", aChecks,
                        True, Nothing,
                       "", "", "", "", Nothing, -3, pOutReason) Then 'DOES NOT USE MY str, JUST RETURNS A DOUBLE, SO MYLINKEDTYPE ISN"T FILLED
                        MyLinkedType = "Payment"
                    ElseIf aQBCom.SalesReceiptQuerySub(TheRcvFromName, RefNo, True, "", "", True, "", "",
                                    "", "", "", "", "", False, Nothing, "",
                                    aChecks, Nothing, pOutReason) Then
                        MyLinkedType = "SalesReceipt"
                    Else
                        If aQBCom.CheckQuerySub(TheRcvFromName, RefNo, "", True, "", "", True, "", "", "", "",
                                            "", "", "", Nothing, True, 500, Nothing,
                            "", False, True, aChecks, False, BRIRORO.QBCommonCL.enPaidStatus.qboDontCare, Nothing,
                            "", "", Nothing, Nothing, pOutReason) Then
                            MyLinkedType = "Check"
                        End If
                    End If
                    fnDebug("Deposit Line Add Sub IIF - My Linked Type Str=" & MyLinkedType, 5, False, True, True, False, "")

                    ' Exactly one match gives a LinkedTxn built from the first item's id; more
                    ' than one is treated as ambiguous and the line is not added; no match leaves
                    ' MyLinkedTxn as Nothing and the line is added unlinked.
                    If aChecks IsNot Nothing Then

                        If aChecks.Count = 1 Then
                            MyLinkedTxn = New Intuit.Ipp.Data.LinkedTxn
                            MyLinkedTxn.TxnId = CStr(aChecks.Item(1).id)
                            MyLinkedTxn.TxnType = MyLinkedType
                            MyLinkedTxn.TxnLineId = "0"
                        ElseIf aChecks.Count > 1 Then
                            pOutReason = "Multiple transactions found for deposit. RefNo=" & RefNo & " name=" & TheRcvFromName & " type=" & MyLinkedType &
                            " Count=" & aChecks.Count & " record#=" & InCntWorkingOn
                            DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                                                    "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
                            Exit Try
                        End If
                    End If
                End If

                GetFldSNdxIfThere(Memo, pgmfMEMO, False, B, Nothing)

                ' The line is appended to the shared DepositAdd through IPPLineAR, carrying the
                ' positive-or-negated amount, account, payee, class, payment method and any link
                ' found above.
                If Not BRIRORO.QBAPIV3Cl.QBAPIDepositLineAddSub(DepositAdd, IPPLineAR, TheLineAmtDec, TheAcnt, Nothing, TheRcvFromName, "", Memo,
                    RefNo, TheClass, "", ThePayMeth, "", MyLinkedTxn, Nothing, False, pOutReason) Then

                    If retB = MsgBoxResult.Cancel Then
                        Exit Try
                    End If

                    ' The amount and record number are prefixed to the wrapper's own reason so the
                    ' logged message identifies which split failed.
                    pOutReason = "Failed to add line to Deposit. Amt=" & TheLineAmtDec & " Record#=" & InCntWorkingOn & " " & pOutReason
                    DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                                           "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
                    Exit Try
                End If

                mFnRet = True
            Catch ex As Exception
                pOutReason = "Deposit Line Add Sub IIF Err=" & Err.Number & " " & ex.Message
                If ex.InnerException IsNot Nothing Then
                    pOutReason &= " " & ex.InnerException.Message
                End If
                If MyTesting Then Stop
                DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                                 "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
            End Try
        End If
        ' Every path, including the header-failure path, logs the final result and reason before
        ' returning.
        fnDebug("Deposit Line Add Sub IIF exit " & CStr(mFnRet) & " " & pOutReason, 5, False, True, True, False, "")
        Return mFnRet
    End Function

    ''' <summary>
    ''' Creates a transfer of pAmtDec from pAccntFrom to pAccntTo. The date and memo come from the
    ''' transaction fields, and a success also increments the added-transactions counter.
    ''' </summary>
    Public Function TransferAddSubIIF(pAmtDec As Decimal, pAccntFrom As String, pAccntTo As String, Optional ByRef pOutReason As String = "") As Boolean
        On Error GoTo Err_

        Dim TheDateStr As String
        Dim mFixDateErrMsg As String
        Dim TheAmt As String
        Dim TheAmtDec As Decimal
        Dim TheMemo, TheClass, ThePayMeth As String

        Doing = "L"
        QBOpen("", "", True, False, "", False, True, "")

        ' Same date resolution as the deposit header: record date, then picker override or
        ' fallback, then today.
        GetIfThere(TheDateStr, tNdxAR, pgmfDATE, TrnsFlds, False, 0, False, True, True, "")
        FixDate(TheDateStr, TheDateStr, False, "")
        TheAmt = ""
        If TheDateStr = "" OrElse FormMain.chkTransDate.Checked Then
            TheDateStr = FormMain.dtpTrnsDate.Text
        End If
        If TheDateStr <> "" Then
            If Not FixDate(TheDate, TheDateStr, False, mFixDateErrMsg) Then
                DoErrorsNoReturnCancelStop(mFixDateErrMsg, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & vbTab & mFixDateErrMsg,
                            "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
                If retB = MsgBoxResult.Cancel Then GoTo Exit_
            End If
        End If
        If TheDate = "" Then TheDate = Format(Today(), "yyyy-MM-dd")
        TheAmtDec = pAmtDec
        GetIfThere(TheAmt, tNdxAR, pgmfAMOUNT, TrnsFlds, False, 0, False, True, True, "")
        TheMemo = ""
        TheClass = ""
        ThePayMeth = ""
        GetFldTrnsNdxIfThere(Memo, pgmfMEMO, False, B)

        ' Only the magnitude is sent, so -250.00 becomes 250.00 and the direction is set solely by
        ' the order of the two account arguments.
        If TheAmtDec < 0 Then TheAmtDec = -TheAmtDec

        ' CDate requires TheDate to be a string it can convert; an invalid one raises an error
        ' that is handled at Err_ and makes the function return False.
        If Not BRIRORO.QBAPIV3Cl.QBAPITransferAddSub(TransferAdd, TheAmtDec, pAccntFrom, pAccntTo, "", "", TheRefNo, "", "", "", "", ThePayMeth, "", TheClass, "", Memo, CDate(TheDate), TheMemo, False, pOutReason) Then
            pOutReason = "Failed to created Transfer add account=" & pAccntTo & pOutReason

            If retB = MsgBoxResult.Cancel Then GoTo Exit_

            DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & pAccntTo & vbTab & pOutReason & " AccntFrom=" & pAccntFrom,
                            "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
            If retB = MsgBoxResult.Cancel Then GoTo Exit_
        Else
            ' Only transfers bump this counter here; the deposit routines above do not touch
            ' TheCountsAR.
            TheCountsAR(TCTrnsAddedEn) += 1
            TransferAddSubIIF = True
        End If

Exit_:
        fnDebug("Transfer Add Sub IIF Exit " & CStr(TransferAddSubIIF) & " " & pOutReason, 5, False, True, True, False, "")
        Exit Function

' Same handling as the deposit header: debugger retry while testing, otherwise report, set
' pOutReason and return False through Exit_.
Err_:
        Ern = Err.Number
        Erd = Err.Description
        If MyTesting Then
            Stop
            Resume
        End If
        Msg = "Transfer Add Sub IIF err=" & CStr(Ern) & " " & Erd
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True, "")
        Resume Exit_
    End Function
End Module
