' Exports received payments as delimited text records. The payments come from a transaction-date
' query that returns Intuit.Ipp.Data.Payment objects. Each payment's fields pass one by one
' through FieldCopying.Copy2Fld into the shared Flds array, which is joined with pDLM into a
' record and collected in ExportedLines. The export option list decides whether a payment gives
' one record or one record per payment line. Shared state is reset at the start: DoingTrns,
' HdrUserFldNamesAR, FieldCopying.FldPtr and HdrFlds. The records are passed to WriteFile only
' after the whole loop finishes, and only when DoQueriesM.pDoExport is set.
Partial Module DoExportsM
#Region "Receive Payments"
    ''' <summary>
    ''' The return value is the Boolean from WriteFile. It stays False when the export is stopped,
    ''' the query returns nothing, writing is turned off, or an exception is caught. pOutReason is
    ''' ByRef and gathers the per-field reasons for the caller.
    ''' </summary>
    Function DoExportReceivePayments(Optional ByVal pDLM As String = ",", Optional pFromTxnDate As Date = Nothing, Optional pFromCreateDateTime As Date = Nothing, Optional pFromModDate As Date = Nothing, Optional pDoStartingWith As String = "",
                                     Optional pReasonDlm As String = "|", Optional ByRef pOutReason As String = "") As Object
        Dim ReasonAdd As String, NumLines As Integer
        Dim ExportedLines As New List(Of String)
        Dim PaymentList As List(Of Intuit.Ipp.Data.Payment)
        Dim FldName As String, FldValue As String
        Dim cnt As Integer = 0
        Dim ans As Boolean
        Dim CreateDateTime As String = ""
        Dim MethodName As String
        Try
            DoingTrns = "ReceivePayment"

            HdrUserFldNamesAR = Nothing
            ' Both values are module-level state, so they are cleared before the first Copy2Fld
            ' call of this export.
            FieldCopying.FldPtr = 0
            ' pFromCreateDateTime, pFromModDate and pDoStartingWith are used only in this trace
            ' message.
            MethodName = "Do Export ReceivePayments Entered DLM=" & pDLM & " " & pFromCreateDateTime & "/" & pFromModDate & "/" & pDoStartingWith
            fnDebug(MethodName)
            ' bStop is tested here and again before each payment, and either test exits the Try
            ' with ans still False. Because WriteFile runs only after the loop, a stop partway
            ' through discards every record built so far.
            If bStop Then
                LabelUpdate(DoingTrns & " Export Stopped", , True) : Exit Try
            End If
            ' The payment query filters by transaction date only; a date left at the default
            ' passes no filter.
            CreateDateTime = If(pFromTxnDate > Date.MinValue, pFromTxnDate.ToString("yyyy-MM-dd"), "")

            LabelUpdate(DoingTrns & " Export Started - query " & CommonM.AccntAP, , True)
            ' Of the date arguments, only the transaction date is passed to the query here.
            PaymentList = BRIRORO.QBAPIV3Cl.QBAPIPaymentQuerySub(, , , , , CreateDateTime, , , , , , , , , , , , , , , , , , pOutReason)
            ' An empty or missing result puts a prefix in front of the query's own reason text and
            ' ends the export with False.
            If PaymentList Is Nothing OrElse PaymentList.Count = 0 Then
                pOutReason = "No ReceivePayments returned " & pOutReason : Exit Try
            End If

            ' ReDim without Preserve gives a cleared array of 501 elements, indexes 0 to 500.
            ReDim HdrFlds(500)
            LabelUpdate("Process " & DoingTrns & " from " & AccntAP, , True)
            For Each ReceivePaymentRet In PaymentList
                If bStop Then
                    LabelUpdate(DoingTrns & " Export Stopped", , True) : Exit Try
                End If
                cnt += 1
                ' Every record starts with the constant ExportType value "ReceivePayment".
                FieldCopying.Copy2Fld("ReceivePayment", "ExportType", , , "", True, True, False, ReasonAdd)

                FldName = "ID"
                FldValue = ReceivePaymentRet.Id
                FieldCopying.Copy2Fld(FldValue, FldName, , , , True, , , ReasonAdd)
                ' Each field that holds a value adds its ReasonAdd plus pReasonDlm to pOutReason.
                ' With the default "|", two such fields add "r1|r2|".
                pOutReason &= ReasonAdd & pReasonDlm

                FldName = "DocNumber"
                If ReceivePaymentRet.DocNumber Is Nothing Then
                    ' A missing value is written as an empty string with different flags and no
                    ' ReasonAdd, so it adds nothing to pOutReason.
                    FieldCopying.Copy2Fld("", FldName, , , "", True, False, False)
                Else
                    FldValue = ReceivePaymentRet.DocNumber
                    FieldCopying.Copy2Fld(FldValue, FldName, , , , True, , , ReasonAdd)
                    pOutReason &= ReasonAdd & pReasonDlm
                End If

                FldName = "PaymentRefNum"
                If ReceivePaymentRet.PaymentRefNum Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, , , "", True, False, False)
                Else
                    FldValue = ReceivePaymentRet.PaymentRefNum
                    FieldCopying.Copy2Fld(FldValue, FldName, , , , True, , , ReasonAdd)
                    pOutReason &= ReasonAdd & pReasonDlm
                End If

                FldName = "CustomerRef.Name"
                FldValue = ReceivePaymentRet.CustomerRef.name
                FldName = "CustomerRef.Name"
                FieldCopying.Copy2Fld(FldValue, FldName, , , , True, , , ReasonAdd)
                pOutReason &= ReasonAdd & pReasonDlm

                FldName = "TxnDate"
                If ReceivePaymentRet.TxnDateSpecified = False Then
                    FieldCopying.Copy2Fld("", FldName, , , "", True, False, False)
                Else
                    ' TxnDate is a Date, and Visual Basic's implicit conversion turns it into
                    ' text.
                    FldValue = ReceivePaymentRet.TxnDate
                    FieldCopying.Copy2Fld(FldValue, FldName, , , , True, , , ReasonAdd)
                    pOutReason &= ReasonAdd & pReasonDlm
                End If

                FldName = "TotalAmt"
                ' A zero total is exported as an empty field, not as "0".
                If ReceivePaymentRet.TotalAmt = 0 Then
                    FieldCopying.Copy2Fld("", FldName, , , "", True, False, False)
                Else
                    FldValue = ReceivePaymentRet.TotalAmt
                    FldName = "TotalAmt"
                    FieldCopying.Copy2Fld(FldValue, FldName, , , , True, , , ReasonAdd)
                    pOutReason &= ReasonAdd & pReasonDlm
                End If

                FldName = "TotalTax"
                ' The OrElse stops TotalSpecified from being read when TxnTaxDetail is Nothing.
                If ReceivePaymentRet.TxnTaxDetail Is Nothing OrElse ReceivePaymentRet.TxnTaxDetail.TotalTaxSpecified = False Then
                    FieldCopying.Copy2Fld("", FldName, , , "", True, False, False)
                Else
                    FldValue = ReceivePaymentRet.TxnTaxDetail.TotalTax
                    FieldCopying.Copy2Fld(FldValue, FldName, , , , True, , , ReasonAdd)
                    pOutReason &= ReasonAdd & pReasonDlm
                End If

                FldName = "DepartmentRef.Name"
                If ReceivePaymentRet.DepartmentRef Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, , , "", True, False, False)
                Else
                    FldValue = ReceivePaymentRet.DepartmentRef.name
                    FieldCopying.Copy2Fld(FldValue, FldName, , , , True, , , ReasonAdd)
                    pOutReason &= ReasonAdd & pReasonDlm
                End If

                FldName = "CurrencyRef.Name"
                If ReceivePaymentRet.CurrencyRef Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, , , "", True, False, False)
                Else
                    FldValue = ReceivePaymentRet.CurrencyRef.name
                    FieldCopying.Copy2Fld(FldValue, FldName, , , , True, , , ReasonAdd)
                    pOutReason &= ReasonAdd & pReasonDlm
                End If

                FldName = "ReceivePaymentStatus"
                If ReceivePaymentRet.statusSpecified = False Then
                    FieldCopying.Copy2Fld("", FldName, , , "", True, False, False)
                Else
                    ' The same status value is written again under the field name "status" further
                    ' down, so both fields hold identical text.
                    Dim ReceivePaymentStatus As Intuit.Ipp.Data.EntityStatusEnum = ReceivePaymentRet.status
                    FldValue = ReceivePaymentStatus.ToString
                    FieldCopying.Copy2Fld(FldValue, FldName, , , , True, , , ReasonAdd)
                    pOutReason &= ReasonAdd & pReasonDlm
                End If

                FldName = "PaymentMethodRef.Name"
                If ReceivePaymentRet.PaymentMethodRef Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, , , "", True, False, False)
                Else
                    FldValue = ReceivePaymentRet.PaymentMethodRef.name
                    FieldCopying.Copy2Fld(FldValue, FldName, , , , True, , , ReasonAdd)
                    pOutReason &= ReasonAdd & pReasonDlm
                End If

                FldName = "PrivateNote"
                If ReceivePaymentRet.PrivateNote Is Nothing Then
                    FieldCopying.Copy2Fld("", FldName, , , "", True, False, False)
                Else
                    FldValue = ReceivePaymentRet.PrivateNote
                    FieldCopying.Copy2Fld(FldValue, FldName, , , , True, , , ReasonAdd)
                    pOutReason &= ReasonAdd & pReasonDlm
                End If


                FldName = "status"
                If ReceivePaymentRet.statusSpecified = False Then
                    FieldCopying.Copy2Fld("", FldName, , , "", True, False, False)
                Else
                    Dim status As Intuit.Ipp.Data.EntityStatusEnum = ReceivePaymentRet.status
                    FldValue = status.ToString
                    FieldCopying.Copy2Fld(FldValue, FldName, , , , True, , , ReasonAdd)
                    pOutReason &= ReasonAdd & pReasonDlm
                End If

                ' When option item 0 is unchecked, one record is built per payment line, and the
                ' header fields repeat on each record. Each line starts again from those header
                ' fields, so a Line.* field it leaves unset stays empty. A payment with no lines
                ' then yields no record.
                If FromDeleteDT.FormMainDelExp.lstOptExportOptions.GetItemChecked(0) = False Then
                    NumLines = 0
                    ' The snapshot is taken after all header fields are set and before any Line.*
                    ' field changes Flds, so each line can be restored from it.
                    Dim HdrVals As Array = CType(Flds.Clone, Array)
                    ' A Line value of Nothing is replaced with an empty array, so the loop runs
                    ' zero times and does not throw.
                    For Each Line1 As Intuit.Ipp.Data.Line In If(ReceivePaymentRet.Line, New Intuit.Ipp.Data.Line() {})
                        NumLines += 1
                        ' Without this restore, a line would inherit the Line.* values that the
                        ' previous line left in Flds.
                        Array.Copy(HdrVals, Flds, HdrVals.Length)
                        ' FldValue is cleared so that a line with no description does not keep a
                        ' value from earlier.
                        FldValue = ""

                        FldName = "Line.Description"
                        If Line1.Description Is Nothing Then
                            FieldCopying.Copy2Fld("", FldName, , , "", True, False, False)
                        Else
                            FldValue = Line1.Description
                            FieldCopying.Copy2Fld(FldValue, FldName, , , , True, , , ReasonAdd)
                            pOutReason &= ReasonAdd & pReasonDlm
                        End If

                        FldValue = ""
                        FldName = "Line.Amount"
                        If Line1.AmountSpecified = False Then
                            FieldCopying.Copy2Fld("", FldName, , , "", True, False, False)
                        Else
                            FldValue = Line1.Amount
                            FieldCopying.Copy2Fld(FldValue, FldName, , , , True, , , ReasonAdd)
                            pOutReason &= ReasonAdd & pReasonDlm
                        End If

                        'collect the flds for each line and write out 1 INL per line
                        ExportedLines.Add(Join(Flds, pDLM))
                    Next
                Else
                    ' Each header field was set to a value or to "" above, so values from the
                    ' previous payment do not carry into this record.
                    ExportedLines.Add(Join(Flds, pDLM))
                End If 'End of one INL per line
                '<-- end of 1 Transaction 
            Next
            ' When pDoExport is False the records are built but never written, and ans stays
            ' False.
            If DoQueriesM.pDoExport Then
                'writeit now
                ans = WriteFile(ExportedLines, , , pOutReason)
            End If
        Catch ex As Exception
            ' The error number and message are also stored in the shared Ern and Erd.
            Ern = Err.Number
            Erd = ex.Message
            ' This replaces, rather than appends to, the reasons gathered so far, so the caller
            ' sees only the error text.
            pOutReason = "Do Export ReceivePayments Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            Dim st As String = Right(ex.StackTrace, 10)
            ' With MyTesting set, execution breaks into the debugger before the error is logged.
            If MyTesting Then Stop
            ErrLogHandling.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
GoHome:
        Dim Cnt1 As String = "None"
        ' The count of built records is traced whether or not they were written.
        If ExportedLines Is Nothing = False Then Cnt1 = ExportedLines.Count
        MethodName = "Do Export ReceivePayments Exit " & ans & " " & pOutReason & " Count=" & Cnt1
        fnDebug(MethodName)
        Return ans
    End Function
#End Region
End Module
