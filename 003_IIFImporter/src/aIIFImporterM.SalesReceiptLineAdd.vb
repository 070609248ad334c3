' Imports a single sales-receipt line from the current IIF record. It reads the item, memo,
' amount, price, quantity and taxable flag from the record's fields and normalises them. Lines
' marked as automatic sales tax (or Canadian GST/PST) go through DoAutoStax. Every other line is
' turned into an ordinary item line and handed to DoSalesTrnsLineCommon. All outcomes, including
' runtime errors, meet at one exit label, where a failure is reported before returning.
#Region "Imports"
Imports System.Data.OleDb
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports System.Management
Imports System.Web
Imports System.Web.HttpUtility
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports BRIRORO.QBAPIV3Cl
Imports DevDefined.OAuth
Imports DevDefined.OAuth.Consumer
Imports DevDefined.OAuth.Framework
Imports DevDefined.OAuth.Utility
Imports Microsoft.VisualBasic.FileIO
Imports MiscSupport

#End Region

Partial Module aIIFImporterM

    Private StaticShortValue As Short

#Region "SalesReceipt Functs Sub IIF"
    '****************************************************************************************************************************************************

    Public Function SalesReceiptLineAddSubIIF(ByRef pCFAR() As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim BadAmt As Double, Retried As Boolean

        Dim ExtraStr As String, ThisSLAI As Short

        ' Any runtime error jumps to ErrorHandler, which reports the error and continues at L1ASI
        ' instead of propagating to the caller.
        On Error GoTo ErrorHandler
        Retried = False
        ' The result starts False so that any jump to L1ASI before a success point shows the
        ' failure message.
        SalesReceiptLineAddSubIIF = False
        ' retB is cleared so that the later ERRCANCEL checks only see a cancel raised by calls
        ' made here.
        retB = 0
        pOutReason = ""

        WhereAT = "ILASIIF Entered " & ThisItemNdx

        qbCommon.Item = GetInvItem(Flds, sNdxAR, False, B3, pOutReason)

        GetIfThere(ExtraStr, sNdxAR, pgmfEXTRA, Flds, True, 0, False, True, True, "")
        GetIfThere(qbCommon.Desc, sNdxAR, pgmfMEMO, Flds, False, 0, False, True, True, "")
        ' When the record has no memo, the description falls back to the matched item's
        ' description, but only when an item index was found.
        If qbCommon.Desc = "" Then
            If ThisItemNdx > -1 Then qbCommon.Desc = ItemXDescAR(ThisItemNdx)
        End If

        GetFldSNdxIfThere(qbCommon.LineAmtStr, pgmfAMOUNT, False, False, Nothing)
        GetFldSNdxIfThere(qbCommon.PriceStr, pgmfPRICE, False, False, Nothing)

        GetFldSNdxIfThere(qbCommon.QtyStr, pgmFQNTY, False, False, Nothing)

        qbCommon.PriceStr = FixAmt(qbCommon.PriceStr, False, True)
        qbCommon.CostStr = FixAmt(qbCommon.CostStr, False, True) 'always 0 for SalesRecs
        qbCommon.QtyStr = FixAmt(qbCommon.QtyStr, False, True)
        qbCommon.LineAmtStr = FixAmt(qbCommon.LineAmtStr, False, True)
        GetIfThere(ThisItemTaxYN, sNdxAR, pgmfTAXABLE, Flds, True, 0, False, True, True, "")

        ' The tax path is taken for AUTOSTAX in any country, but for GST or PST only when the
        ' country is CA. A "GST" line in another country is imported as a normal item.
        If ExtraStr = "AUTOSTAX" OrElse (qbCommon.qbCountry = "CA" AndAlso (ExtraStr = "GST" OrElse ExtraStr = "PST")) Then
            BadAmt = Val(Replace(qbCommon.PriceStr, "%", ""))
            If BadAmt = 0 Then
                BadAmt = Val(qbCommon.LineAmtStr)
            End If
            If Not DoAutoStax(qbCommon.SalesReceiptAdd, qbCommon.orSalesReceiptLineAdd, qbCommon.SalesReceiptLineAdd, qbCommon.PriceStr, qbCommon.LineAmtStr, TrnsFlds(tNdxAR(pgmfAMOUNT)), ThisSLAI, pOutReason) Then
                ' With retB = ERRCANCEL the result is still False, so the failure message at L1ASI is
                ' shown.
                If retB = ERRCANCEL Then GoTo L1ASI
            Else
                SalesReceiptLineAddSubIIF = True
            End If
        Else
            ' For ordinary lines -777 is kept unless CheckRegItem below replaces it.
            ThisSLAI = -777
            'NORMAL ITEM
            If Right(qbCommon.PriceStr, 1) = "%" Then
                ' A percentage price such as "15%" is passed on as "15".
                qbCommon.PriceStr = Left(qbCommon.PriceStr, Len(qbCommon.PriceStr) - 1)
            ElseIf ExtraStr <> "" Then   'Round it to allowed prec.
                ' With a non-empty extra field, the price is rounded to the allowed decimals. With
                ' QBPriceDecs 2, a price of 2.125 becomes 2.13 because midpoint values round away
                ' from zero.
                qbCommon.PriceStr = Math.Round(Val(qbCommon.PriceStr), qbCommon.QBPriceDecs, MidpointRounding.AwayFromZero)
            End If

            If qbCommon.Item = "" Then  'happened once with a blank line for head only
                ' A blank item gets the default item from settings only when the price, cost or
                ' amount is nonzero and a default is chosen. The default is also written back into
                ' the record's item field.
                If Val(qbCommon.PriceStr) <> 0 OrElse Val(qbCommon.CostStr) <> 0 OrElse Val(qbCommon.LineAmtStr) <> 0 Then
                    'only if there all lines are blank for one invNam
                    If FormSettings.cboItemBlank.Text <> "" Then
                        qbCommon.Item = FormSettings.cboItemBlank.Text
                        PutFldSNdxIfThere(qbCommon.Item, pgmfInvItem, False)
                    End If
                End If
            End If

            ' The repeated-item check runs only for a named item with a positive price.
            If Len(qbCommon.Item) > 0 AndAlso Val(qbCommon.PriceStr) > 0 Then
                ThisSLAI = CheckRegItem(qbCommon.Item)  'just to see if any sort of item is repeated, could repeat if sep Lines set up as items
            End If

            qbCommon.orSalesReceiptLineAdd = New Line

            If ThisItemNdx > -1 Then
                ' Inventory items need nothing here, while other types only update the WhereAT
                ' trace marker.
                If ItemXTypeAR(ThisItemNdx) = ItemTypeEnum.Inventory Then
                Else
                    WhereAT = "ILASIIF Not group"
                End If
            End If

            ' Quantity and amount are negated before the common routine sees them. For example, a
            ' quantity of "-3" becomes "3" and an amount of "-45.00" becomes "45".
            qbCommon.QtyStr = -Val(qbCommon.QtyStr)
            qbCommon.LineAmtStr = -Val(qbCommon.LineAmtStr)

            If Not DoSalesTrnsLineCommon(Nothing, pCFAR, qbCommon.SalesReceiptAdd, "", "", "", "", "", "", "", pOutReason) Then
                ' A cancel skips the message below and goes straight to the exit.
                If retB = ERRCANCEL Then GoTo L1ASI
                pOutReason = "Failed to add Sales Receipt Line " & pOutReason & " Name=" & TheName & " Record#=" & InCntWorkingOn
                DoErrorsNoReturnCancelStop(pOutReason,
                                           "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
                If retB = ERRCANCEL Then GoTo L1ASI
            End If
            ' Reaching this point after a failure means the user chose to continue, so the line
            ' counts as done and no second message appears at L1ASI.
            SalesReceiptLineAddSubIIF = True

        End If
L1ASI:

        ' Only a False result produces the message, so cancel paths and handled errors report here
        ' once.
        If SalesReceiptLineAddSubIIF = False Then
            pOutReason = "SalesReceipt line failed " & pOutReason & " Name=" & TheName & " Record#=" & InCntWorkingOn
            DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")
        End If

        fnDebug("SalesReceipt Line Add Sub IIF exit " & CStr(SalesReceiptLineAddSubIIF) & " " & pOutReason, 5, False, True, True, False, "")
        Exit Function

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "SalesReceipt Line Add Sub IIF err=" & Ern & " " & Erd & ", Rec#=" & InCnt
        fnDebug(Msg, 5, False, True, True, False, "")
        ' In testing, execution breaks into the debugger and Resume re-runs the statement that
        ' failed.
        If MyTesting Then
            Stop
            Resume
        End If
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True, "")
        ' The result keeps whatever value it had when the error occurred, so an error before a
        ' success point still shows the failure message at L1ASI.
        GoTo L1ASI

' This handler tolerates one error by resuming at the statement after the failing one. A second
' error is logged, sets SkipSPLs and goes to the common exit.
ErrorHandler2:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "SalesReceipt Line Add Sub IIF err=" & Ern & " " & Erd & ", Rec#=" & InCnt
        fnDebug(Msg, 5, False, True, True, False, "")
        DoErrorsNoReturn(Msg, "WARNING" & vbTab & InCnt & vbTab & Msg & " will retry?", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        If Not Retried Then
            Retried = True
            Resume Next
        End If
        If MyTesting Then Stop
        DoErrors(Msg, MsgBoxStyle.Information, "ERROR" & vbTab & InCnt & vbTab & Msg & " no retry", False, False, True, True, True, True)
        SkipSPLs = True
        GoTo L1ASI

    End Function
#End Region

End Module
