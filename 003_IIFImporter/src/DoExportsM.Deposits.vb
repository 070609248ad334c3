' Queries deposit transactions through the Intuit IPP data classes, using optional transaction,
' modification and creation date filters, and flattens each deposit into delimited text rows. Each
' value is placed by field name through Copy2Fld into the shared Flds array, and Join turns that
' array into a row. A form option chooses between one row per deposit and one row per deposit
' line. Rows are written with WriteFile only when the module flag pDoExport is set. The shared
' bStop flag can end the run early, and pOutReason gathers per-field results or the error text.
Imports IIFImporter.CommonM
Imports IIFImporter.qbCommon

Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Services
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Exception
Imports BRIRORO.QBAPIV3Cl
Imports System.Reflection
Imports System.Data.OleDb
Imports System.Runtime.CompilerServices
Imports DevDefined.OAuth.Framework
Imports Intuit.Ipp.DataService
Partial Module DoExportsM
    ''' <summary>
    ''' Returns the WriteFile result boxed as Object; it stays False when export is off, when the
    ''' run is stopped, when no deposits come back, or when an exception occurs first. A date
    ''' parameter left at its midnight default is passed on as an empty filter string. pOutReason is
    ''' ByRef and collects one entry per filled field, each followed by pReasonDlm.
    ''' </summary>
    Public Function DoExportDeposits(Optional pDLM As String = ",",
                    Optional pFromTxnDate As Date = #12:00:00 AM#, Optional pFromCreateDateTime As Date = #12:00:00 AM#, Optional pFromModDate As Date = #12:00:00 AM#,
                    Optional pDoStartingWith As String = "", Optional pReasonDlm As String = "|",
                   Optional ByRef pOutReason As String = "") As Object

        ' wRet is given as Copy2Fld's last argument, and its value is appended to pOutReason after
        ' each present field is copied.
        Dim wRet As String
        Dim wTmp As Boolean
        Dim wID, wValue As String
        ' Holds one joined string per output row, in the order the rows are built.
        Dim wrkRows As New List(Of String)
        Dim wDepositRets As List(Of Deposit)
        Dim wDepCnt As Integer
        Dim wCnt As Integer = 0
        Dim wStatus As String
        Try
            ' DoingTrns supplies both the status label text and the ExportType column value.
            DoingTrns = "Deposit"

            ' Clears shared field-layout state left by an earlier export before any field is
            ' copied.
            HdrUserFldNamesAR = Nothing
            FldPtr = 0

            wStatus = "Do Export Deposits Entered DLM=" & pDLM & " " & pFromCreateDateTime & "/" & pFromModDate & "/" & pDoStartingWith
            fnDebug(wStatus)

            ' A stop request made before the query skips the query and all output.
            If bStop Then
                LabelUpdate(DoingTrns & " Export Stopped", Nothing)
                GoTo Finished
            End If

            Dim wFromCreateDate As String = ""

            ' The literal #12:00:00 AM# is Date.MinValue, so only a caller-supplied date counts;
            ' it is formatted with the current culture's Date.ToString. For example, a default
            ' pFromCreateDateTime leaves wFromCreateDate as "".
            If pFromCreateDateTime > #12:00:00 AM# Then
                wFromCreateDate = pFromCreateDateTime.ToString
            End If

            LabelUpdate(DoingTrns & " Export Started - query " & AccntAP, Nothing)
            ' Arguments are positional; the transaction and modification dates use the same
            ' Date.MinValue test inline, and pOutReason is passed last so the query can add its
            ' own text.
            wDepositRets = QBAPIDepositQuerySub(
                    ,
                    ,
                    ,
                    ,
                    ,
                    CType(-3, PaymentTypeEnum),
                    If(pFromTxnDate > #12:00:00 AM#, pFromTxnDate.ToString, ""),
                    ,
                    If(pFromModDate > #12:00:00 AM#, pFromModDate.ToString, ""),
                    ,
                    wFromCreateDate,
                    ,
                    ,
                    ,
                    ,
                    ,
                    ,
                    ,
                    ,
                    ,
                    ,
                    -4, "1000", pOutReason)

            ' With a Nothing or empty result, the reason is prefixed and control jumps to
            ' Finished, so nothing is written and False is returned.
            If wDepositRets Is Nothing OrElse wDepositRets.Count = 0 Then
                pOutReason = "No Deposits returned " & pOutReason
                GoTo Finished
            End If
            ' Resizes HdrFlds to indexes 0 to 500 (501 slots) and drops its earlier contents.
            ReDim HdrFlds(500)
            LabelUpdate("Process " & DoingTrns & " from " & AccntAP)
            ' bStop is checked again for each deposit; a stop here jumps past WriteFile, so rows
            ' already built are not written.
            For Each DepositRet In wDepositRets
                If bStop Then
                    LabelUpdate(DoingTrns & " Export Stopped", Nothing)
                    GoTo Finished
                End If
                wDepCnt += 1
                If wDepCnt = 11 Then
                    wCnt = wCnt
                End If
                ' The export type is the first field copied, and this is the only call that passes
                ' True as the seventh argument.
                Copy2Fld(DoingTrns, "ExportType", -3, , , , True, , wRet)
                wID = "ID"
                wValue = DepositRet.Id
                Copy2Fld(wValue, wID, -3, , , , , , wRet)
                pOutReason &= wRet & pReasonDlm

                ' Absent values call Copy2Fld with "" and True as the sixth argument, and they
                ' append nothing to pOutReason, so only present values are reported.
                wID = "DocNumber"
                If DepositRet.DocNumber Is Nothing Then
                    Copy2Fld("", wID, -3,,, True)
                Else
                    wValue = DepositRet.DocNumber
                    Copy2Fld(wValue, wID, -3, , , , , , wRet)
                    pOutReason &= wRet & pReasonDlm
                End If

                wID = "TxnDate"
                ' Value-type properties in the Intuit data classes carry a matching Specified flag
                ' that tells whether the value was present; the Date is turned into text when it
                ' is assigned to wValue.
                If DepositRet.TxnDateSpecified = False Then
                    Copy2Fld("", wID, -3,,, True)
                Else
                    wValue = DepositRet.TxnDate
                    Copy2Fld(wValue, wID, -3, , , , , , wRet)
                    pOutReason &= wRet & pReasonDlm
                End If
                wID = "TotalAmt"
                If DepositRet.TotalAmtSpecified = False Then
                    Copy2Fld("", wID, -3,,, True)
                Else
                    wValue = DepositRet.TotalAmt
                    Copy2Fld(wValue, wID, -3, , , , , , wRet)
                    pOutReason &= wRet & pReasonDlm
                End If
                wID = "TotalTax"
                If DepositRet.TxnTaxDetail Is Nothing OrElse DepositRet.TxnTaxDetail.TotalTaxSpecified = False Then
                    Copy2Fld("", wID, -3,,, True)
                Else
                    wValue = DepositRet.TxnTaxDetail.TotalTax
                    Copy2Fld(wValue, wID, -3, , , , , , wRet)
                    pOutReason &= wRet & pReasonDlm
                End If
                wID = "DepartmentRef.Name"
                If DepositRet.DepartmentRef Is Nothing Then
                    Copy2Fld("", wID, -3,,, True)
                Else
                    wValue = DepositRet.DepartmentRef.name
                    Copy2Fld(wValue, wID, -3, , , , , , wRet)
                    pOutReason &= wRet & pReasonDlm
                End If
                wID = "CurrencyRef.Name"
                If DepositRet.CurrencyRef Is Nothing Then
                    Copy2Fld("", wID, -3,,, True)
                Else
                    wValue = DepositRet.CurrencyRef.name
                    Copy2Fld(wValue, wID, -3, , , , , , wRet)
                    pOutReason &= wRet & pReasonDlm
                End If
                ' DepositStatus and the later status field both read DepositRet.status, so the two
                ' columns always hold the same value.
                wID = "DepositStatus"
                If DepositRet.statusSpecified = False Then
                    Copy2Fld("", wID, -3,,, True)
                Else
                    wValue = DepositRet.status.ToString
                    Copy2Fld(wValue, wID, -3, , , , , , wRet)
                    pOutReason &= wRet & pReasonDlm
                End If
                wID = "TxnStatus"
                If DepositRet.TxnStatus Is Nothing Then
                    Copy2Fld("", wID, -3,,, True)
                Else
                    wValue = DepositRet.TxnStatus.ToString
                    Copy2Fld(wValue, wID, -3, , , , , , wRet)
                    pOutReason &= wRet & pReasonDlm
                End If
                wID = "PrivateNote"
                If DepositRet.PrivateNote Is Nothing Then
                    Copy2Fld("", wID, -3,,, True)
                Else
                    wValue = DepositRet.PrivateNote
                    Copy2Fld(wValue, wID, -3, , , , , , wRet)
                    pOutReason &= wRet & pReasonDlm
                End If
                wID = "status"
                If DepositRet.statusSpecified = False Then
                    Copy2Fld("", wID, -3,,, True)
                Else
                    wValue = DepositRet.status.ToString
                    Copy2Fld(wValue, wID, -3, , , , , , wRet)
                    pOutReason &= wRet & pReasonDlm
                End If

                ' When item 0 of the export options list is checked, each deposit gives one row;
                ' when it is unchecked, each deposit line gives one row.
                If Not FormMainDelExp.lstOptExportOptions.GetItemChecked(0) Then

                    Dim wLineCnt As Integer = 0

                    ' Header fields were set before this loop, so they repeat on every line row of
                    ' the deposit. A deposit with an empty Line list adds no row in this mode.
                    ' Each line starts again from those header values, so a field this line
                    ' leaves unset does not repeat the previous line's value.
                    Dim wHdrVals As Array = CType(Flds.Clone, Array)
                    For Each wLine In DepositRet.Line
                        wLineCnt += 1
                        Array.Copy(wHdrVals, Flds, wHdrVals.Length)
                        ' wValue is reset for each line field so text from a previous field is not
                        ' carried forward.
                        wValue = ""
                        wID = "Line.Description"
                        If wLine.Description Is Nothing Then
                            Copy2Fld("", wID, -3,,, True)
                        Else
                            wValue = wLine.Description
                            Copy2Fld(wValue, wID, -3, , , , , , wRet)
                            pOutReason &= wRet & pReasonDlm
                        End If

                        wValue = ""
                        wID = "Line.Amount"
                        If wLine.AmountSpecified = False Then
                            Copy2Fld("", wID, -3,,, True)
                        Else
                            wValue = wLine.Amount
                            Copy2Fld(wValue, wID, -3, , , , , , wRet)
                            pOutReason &= wRet & pReasonDlm
                        End If
                        wValue = ""
                        wID = "Line.DetailType"
                        If wLine.DetailTypeSpecified = False Then
                            Copy2Fld("", wID, -3,,, True)
                        Else
                            wValue = wLine.DetailType.ToString
                            Copy2Fld(wValue, wID, -3, , , , , , wRet)
                            pOutReason &= wRet & pReasonDlm
                        End If

                        wValue = ""
                        wID = "Line.Received"
                        If wLine.ReceivedSpecified = False Then
                            Copy2Fld("", wID, -3,,, True)
                        Else
                            wValue = wLine.Received
                            Copy2Fld(wValue, wID, -3, , , , , , wRet)
                            pOutReason &= wRet & pReasonDlm
                        End If

                        ' The line's detail object is recognised by comparing its ToString text
                        ' with the full type name. Only a DepositLineDetail adds the account,
                        ' check number, class, entity, payment method, tax code and transaction
                        ' type columns. Subtotal and other detail lines still add a row with the
                        ' header and basic line values.
                        If wLine.AnyIntuitObject IsNot Nothing Then
                            If wLine.AnyIntuitObject.ToString = "Intuit.Ipp.Data.DepositLineDetail" Then
                                ' Assigns the Object to the DepositLineDetail variable directly,
                                ' relying on the string check above to match the type.
                                Dim wBillLine As DepositLineDetail = wLine.AnyIntuitObject
                                wID = "Line.AccountRef.name"
                                If wBillLine.AccountRef Is Nothing Then
                                    Copy2Fld("", wID, -3,,, True)
                                Else
                                    wValue = wBillLine.AccountRef.name
                                    Copy2Fld(wValue, wID, -3, , , , , , wRet)
                                    pOutReason &= wRet & pReasonDlm
                                End If

                                wID = "Line.CheckNum"
                                If wBillLine.CheckNum Is Nothing Then
                                    Copy2Fld("", wID, -3,,, True)
                                Else
                                    wValue = wBillLine.CheckNum
                                    Copy2Fld(wValue, wID, -3, , , , , , wRet)
                                    pOutReason &= wRet & pReasonDlm
                                End If

                                wID = "Line.Class.name"
                                If wBillLine.ClassRef Is Nothing Then
                                    Copy2Fld("", wID, -3,,, True)
                                Else
                                    wValue = wBillLine.ClassRef.name
                                    Copy2Fld(wValue, wID, -3, , , , , , wRet)
                                    pOutReason &= wRet & pReasonDlm
                                End If
                                ' Uses the entity reference's name, not its identifier, as the
                                ' column value.
                                wID = "Line.Entity"
                                If wBillLine.Entity Is Nothing Then
                                    Copy2Fld("", wID, -3,,, True)
                                Else
                                    wValue = wBillLine.Entity.name
                                    Copy2Fld(wValue, wID, -3, , , , , , wRet)
                                    pOutReason &= wRet & pReasonDlm
                                End If
                                wID = "Line.PaymentMethodRef.name"
                                If wBillLine.PaymentMethodRef Is Nothing Then
                                    Copy2Fld("", wID, -3,,, True)
                                Else
                                    wValue = wBillLine.PaymentMethodRef.name
                                    Copy2Fld(wValue, wID, -3, , , , , , wRet)
                                    pOutReason &= wRet & pReasonDlm
                                End If
                                wID = "Line.TaxCodeRef.name"
                                If wBillLine.TaxCodeRef Is Nothing Then
                                    Copy2Fld("", wID, -3,,, True)
                                Else
                                    wValue = wBillLine.TaxCodeRef.name
                                    Copy2Fld(wValue, wID, -3, , , , , , wRet)
                                    pOutReason &= wRet & pReasonDlm
                                End If
                                wID = "Line.TxnType"
                                If wBillLine.TxnTypeSpecified = False Then
                                    Copy2Fld("", wID, -3,,, True)
                                Else
                                    wValue = wBillLine.TxnType.ToString
                                    Copy2Fld(wValue, wID, -3, , , , , , wRet)
                                    pOutReason &= wRet & pReasonDlm
                                End If

                            ElseIf wLine.AnyIntuitObject.ToString = "Intuit.Ipp.Data.SubTotalLineDetail" Then
                                wCnt = wCnt ' groupLine
                            Else
                                wCnt = wCnt ' something else
                            End If
                        End If
                        ' The row has one column for each element of Flds, joined with pDLM.
                        wrkRows.Add(Join(Flds, pDLM))
                    Next wLine
                Else
                    ' In deposit-per-row mode the header fields alone make the row.
                    wrkRows.Add(Join(Flds, pDLM))
                End If

            Next
            ' pDoExport is module-level state, not a parameter; when it is False, rows are built
            ' and counted but never written.
            If pDoExport Then
                wTmp = WriteFile(wrkRows, , , pOutReason)
            End If

' The label is inside the Try, so each GoTo Finished leaves the Try normally and still reaches the
' exit log below.
Finished:
        Catch ex As Exception
            ' Saves the error number and message in the shared Ern and Erd fields. pOutReason is
            ' replaced, which drops the field entries gathered so far, and any inner exception
            ' message is added to it.
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "Do Export Deposits Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            Microsoft.VisualBasic.Right(ex.StackTrace, 10)
            ' The MyTesting flag breaks into the debugger before the error is reported.
            If MyTesting Then Stop
            ' Sends the message and a tab-separated log line that includes InCntWorkingOn and
            ' TheName, together with a Yes/No continue-or-terminate prompt.
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
        ' The exit log shows the result, the final reason and the number of rows built, counting
        ' rows even when they were not written.
        wValue = "None"
        If wrkRows IsNot Nothing Then wValue = wrkRows.Count
        wStatus = "Do Export Deposits Exit " & wTmp & " " & pOutReason & " Count=" & wValue
        fnDebug(wStatus)

        ' The Boolean is returned as Object, so callers must convert it to test success.
        Return wTmp
    End Function

End Module
