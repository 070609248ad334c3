' Builds a credit memo from the current IIF transaction and its split line. It reads the invoice
' reference, customer name, date and both amounts from the parsed field arrays, then hands them to
' DoCreditMemos, whose result becomes the return value. Errors are logged and end the call at the
' exit label.
Imports DevDefined.OAuth.Framework
Imports EDI.Constants
Imports Intuit.Ipp.Data
Imports QBOAuthApps
Imports Newtonsoft.Json
Imports System.Runtime.CompilerServices
Imports Intuit.Ipp.QueryFilter
Imports BRIRORO

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Public Function DoCreditMemosSPLIIF(Optional ByRef pJustForApply As Boolean = False,
                                        Optional pDoInvoiceLink As Boolean = True,
                                        Optional ByRef pOutReason As String = "") As Boolean

        On Error GoTo L1

        InvNoStr = ""
        CommonM.GetFldSNdxIfThere(InvNoStr, CommonHeaderM.pgmfDOCNUM)
        ' The two checkboxes choose where the invoice reference comes from, the memo or the
        ' reference number. The split field is tried first, and the transaction-line field is used
        ' when that leaves the reference empty.
        If chkCMInvRefNoInMemo(0).Checked Then
            CommonM.GetFldSNdxIfThere(InvNoStr, CommonHeaderM.pgmfMEMO)
            If InvNoStr = "" Then CommonM.GetIfThere(InvNoStr, CommonHeaderM.tNdxAR, CommonHeaderM.pgmfMEMO, CommonHeaderM.TrnsFlds)
        ElseIf chkCMInvRefNoInMemo(1).Checked Then
            CommonM.GetFldSNdxIfThere(InvNoStr, CommonHeaderM.fREFNUM)
            If InvNoStr = "" Then CommonM.GetIfThere(InvNoStr, CommonHeaderM.tNdxAR, CommonHeaderM.fREFNUM, CommonHeaderM.TrnsFlds)
        End If

        Dim pDateStr As String = ""

        ' The customer name goes into the shared QBCommon.custNm, not a local.
        CommonM.GetIfThere(QBCommon.custNm, CommonHeaderM.tNdxAR, CommonHeaderM.pgmfNAME, CommonHeaderM.TrnsFlds)

        CommonM.GetIfThere(pDateStr, CommonHeaderM.tNdxAR, CommonHeaderM.pgmfDATE, CommonHeaderM.TrnsFlds)
        CommonM.FixDate(pDateStr, pDateStr)
        Dim IITRWorkingOn As String = aIIFImporterM.TrnsRecsAR(CommonM.InCntWorkingOn)
        Dim IITR As String = aIIFImporterM.TrnsRecsAR(CommonM.InCnt)
        CommonM.B4 = aIIFImporterM.IsNextEndTrnsIIF()

        ' The first amount is taken from the split fields, the second from the transaction-line
        ' fields.
        DoCreditMemosSPLIIF = DoCreditMemos(QBCommon.custNm, InvNoStr, pDateStr, CommonM.FixVal(CommonM.Flds(CommonHeaderM.sNdxAR(CommonHeaderM.pgmfAMOUNT))),
                                            CommonM.FixVal(CommonHeaderM.TrnsFlds(CommonHeaderM.tNdxAR(CommonHeaderM.pgmfAMOUNT)), False, True), pJustForApply, pDoInvoiceLink, "", True, True, pOutReason)
L0:
        CommonM.fnDebug("Do Credit Memos SPL IIF  Exit " & CStr(DoCreditMemosSPLIIF) & " " & pOutReason)
        Exit Function

L1:
        CommonM.Ern = Err.Number
        CommonM.Erd = Err.Description
        CommonM.Msg = "Do Credit Memos SPL IIF Err=" & CStr(CommonM.Ern) & " " & CommonM.Erd & " " & CommonM.WhereAT
        If CommonM.MyTesting Then
            System.Diagnostics.Debugger.Break()
            ' Resume retries the failing line under the debugger. Otherwise Resume L0 returns, so
            ' an error before the assignment above yields False.
            Resume
        End If
        ErrLogHandling.DoErrorsNoReturnStd(CommonM.Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True, "")
        Resume L0
    End Function

End Class
