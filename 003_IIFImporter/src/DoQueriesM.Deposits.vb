' Exports Intuit IPP Deposit entities to a delimited text file, one row per deposit or one row per
' deposit line. DoQueryDeposits fetches the deposits through
' BRIRORO.QBAPIV3Cl.QBAPIDepositQuerySub and walks each one. For each field it calls Copy2Fld and
' then appends the text left in sFld to pOutReason. The row is then built with Join over the
' module-level Flds array, and all rows are handed to WriteFile in one call at the end. The run
' depends on module-level state such as DoingTrns, HdrFlds, Flds and bStop, which the module
' shares across its parts.
Imports System.Windows.Forms
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Microsoft.VisualBasic.FileIO
Imports DevDefined.OAuth.Framework
Imports BRIRORO

Partial Module DoQueriesM
    ''' <summary>
    ''' Returns bStatus boxed as Object. It is True only when WriteFile was reached and reported
    ''' success, and False on a stop, an empty query or an exception. pDLM separates the columns of
    ''' each row, and pReasonDlm separates the field values collected in pOutReason. pDoStartingWith
    ''' is used only in the entry log line.
    ''' </summary>
    Function DoQueryDeposits( _
            Optional ByVal pDLM As String = ",", _
            Optional ByVal pFromTxnDate As Date = #12:00:00 AM#, _
            Optional ByVal pFromCreateDateTime As Date = #12:00:00 AM#, _
            Optional ByVal pFromModDate As Date = #12:00:00 AM#, _
            Optional ByVal pDoStartingWith As String = "", _
            Optional pReasonDlm As String = "|", _
            Optional ByRef pOutReason As String = "") As Object

        Dim s As String, SCnt As Integer
        Dim sFld As String
        Dim N As Integer = 0
        Dim nm As String
        ' Collects the finished rows. Nothing is written until the loop has ended, so rows built
        ' before an early exit are discarded.
        Dim t As New System.Collections.Generic.List(Of String)
        Dim sThisCoCreatedDt As String = ""
        ' Stays False on every path that jumps to ExitFunction or lands in the Catch before
        ' WriteFile returns.
        Dim bStatus As Boolean

        Try
            ' DoingTrns labels the status messages and is also written as the ExportType column of
            ' every row.
            DoingTrns = "Deposit"
            HdrUserFldNamesAR = Nothing
            FldPtr = 0

            CommonM.fnDebug("Do Query Deposits Entered DLM=" & pDLM & " " & pFromCreateDateTime & "/" & pFromModDate & "/" & pDoStartingWith, 5, False, True, True, False, "")

            ' bStop is checked here and again for every deposit, so a stop can land between
            ' deposits but never in the middle of one.
            If bStop = True Then
                LabelUpdate(DoingTrns & " Export Stopped", Nothing, True, False, 5)
                GoTo ExitFunction
            End If
            ' A Date parameter left at its default of #12:00:00 AM# equals Date.MinValue and
            ' passes an empty string, which means no created-date filter. Any later date is passed
            ' as its ToString text, in the current culture's format.
            If pFromCreateDateTime > Date.MinValue Then
                sThisCoCreatedDt = pFromCreateDateTime.ToString
            End If

            LabelUpdate(DoingTrns & " Export Started - query " & AccntAP, Nothing, True, False, 5)


            Dim ReturnedData As System.Collections.Generic.List(Of Intuit.Ipp.Data.Deposit)

            ' The transaction, modified and created from-dates are passed; a date left at its
            ' default passes no filter. pOutReason is passed ByRef, so the query can add its own
            ' reason text to it.
            ReturnedData = BRIRORO.QBAPIV3Cl.QBAPIDepositQuerySub("",
                                                            "",
                                                            "",
                                                            "",
                                                            "",
                                                            CType(-3, PaymentTypeEnum),
                                                            If(pFromTxnDate > Date.MinValue, pFromTxnDate.ToString, ""),
                                                            "",
                                                            If(pFromModDate > Date.MinValue, pFromModDate.ToString, ""),
                                                            "",
                                                            sThisCoCreatedDt,
                                                            "",
                                                            Nothing,
                                                            "",
                                                            "",
                                                            Nothing,
                                                            "",
                                                            "",
                                                            False,
                                                            False,
                                                            Nothing,
                                                            -4,
                                                            "1000",
                                                            pOutReason)
            ' Nothing and an empty list are handled the same way. The query's own reason text is
            ' kept after the prefix, and no file is written.
            If ReturnedData Is Nothing OrElse ReturnedData.Count = 0 Then
                pOutReason = "No Deposits returned " & pOutReason
                GoTo ExitFunction
            End If

            ' ReDim without Preserve makes 501 empty elements and discards whatever an earlier
            ' export left in HdrFlds.
            ReDim HdrFlds(500)    'pre allocate
            LabelUpdate("Process " & DoingTrns & " from " & AccntAP, Nothing, True, False, 5)
            For Each DepositRet In ReturnedData
                If bStop = True Then
                    LabelUpdate(DoingTrns & " Export Stopped", Nothing, True, False, 5)
                    GoTo ExitFunction
                End If
                SCnt += 1
                If SCnt = 11 Then
                    N = N
                End If
                '--------------------------------------------
                Copy2Fld(DoingTrns, "ExportType", -3, Nothing, "", True, True, False, sFld)

                nm = "ID"
                ' When Id is Nothing, s becomes Nothing and is passed on as it is; no empty-string
                ' check is made here.
                s = DepositRet.Id
                Copy2Fld(s, nm, -3, Nothing, "", True, False, False, sFld)

                ' pOutReason grows by one value plus pReasonDlm for every field that has a value,
                ' across every deposit. With pReasonDlm "|", ID "12" and DocNumber "A5", the text
                ' gains "12|A5|", assuming each Copy2Fld call leaves the plain value in sFld.
                pOutReason = pOutReason & sFld & pReasonDlm


                nm = "DocNumber"
                If DepositRet.DocNumber Is Nothing Then
                    ' A missing value still calls Copy2Fld with an empty string, so the column
                    ' stays in place; nothing is appended to pOutReason for it.
                    Copy2Fld("", nm, -3, Nothing, "", True, False, False)
                Else
                    s = DepositRet.DocNumber
                    Copy2Fld(s, nm, -3, Nothing, "", True, False, False, sFld)
                    pOutReason = pOutReason & sFld & pReasonDlm
                End If

                nm = "TxnDate"
                If DepositRet.TxnDateSpecified = False Then
                    Copy2Fld("", nm, -3, Nothing, "", True, False, False)
                Else
                    ' The TxnDate value is turned into text by implicit conversion, so its format
                    ' follows the current culture.
                    s = DepositRet.TxnDate
                    Copy2Fld(s, nm, -3, Nothing, "", True, False, False, sFld)
                    pOutReason = pOutReason & sFld & pReasonDlm
                End If
                nm = "TotalAmt"
                If DepositRet.TotalAmtSpecified = False Then
                    Copy2Fld("", nm, -3, Nothing, "", True, False, False)
                Else
                    s = DepositRet.TotalAmt
                    Copy2Fld(s, nm, -3, Nothing, "", True, False, False, sFld)
                    pOutReason = pOutReason & sFld & pReasonDlm
                End If

                nm = "TotalTax"
                ' OrElse short-circuits, so TotalTaxSpecified is read only when TxnTaxDetail
                ' exists.
                If DepositRet.TxnTaxDetail Is Nothing OrElse DepositRet.TxnTaxDetail.TotalTaxSpecified = False Then
                    Copy2Fld("", nm, -3, Nothing, "", True, False, False)
                Else
                    s = DepositRet.TxnTaxDetail.TotalTax
                    Copy2Fld(s, nm, -3, Nothing, "", True, False, False, sFld)
                    pOutReason = pOutReason & sFld & pReasonDlm
                End If

                nm = "DepartmentRef.Name"
                If DepositRet.DepartmentRef Is Nothing Then
                    Copy2Fld("", nm, -3, Nothing, "", True, False, False)
                Else
                    s = DepositRet.DepartmentRef.name
                    Copy2Fld(s, nm, -3, Nothing, "", True, False, False, sFld)
                    pOutReason = pOutReason & sFld & pReasonDlm
                End If

                nm = "CurrencyRef.Name"
                If DepositRet.CurrencyRef Is Nothing Then
                    Copy2Fld("", nm, -3, Nothing, "", True, False, False)
                Else
                    s = DepositRet.CurrencyRef.name
                    Copy2Fld(s, nm, -3, Nothing, "", True, False, False, sFld)
                    pOutReason = pOutReason & sFld & pReasonDlm
                End If

                nm = "DepositStatus"
                If DepositRet.statusSpecified = False Then
                    Copy2Fld("", nm, -3, Nothing, "", True, False, False)
                Else
                    ' Enum ToString gives the member name, so the column holds a name rather than
                    ' the number.
                    Dim st As Intuit.Ipp.Data.EntityStatusEnum = DepositRet.status
                    s = st.ToString
                    Copy2Fld(s, nm, -3, Nothing, "", True, False, False, sFld)
                    pOutReason = pOutReason & sFld & pReasonDlm
                End If

                nm = "TxnStatus"
                If DepositRet.TxnStatus Is Nothing Then
                    Copy2Fld("", nm, -3, Nothing, "", True, False, False)
                Else
                    s = DepositRet.TxnStatus.ToString
                    Copy2Fld(s, nm, -3, Nothing, "", True, False, False, sFld)
                    pOutReason = pOutReason & sFld & pReasonDlm
                End If
                nm = "PrivateNote"
                If DepositRet.PrivateNote Is Nothing Then
                    Copy2Fld("", nm, -3, Nothing, "", True, False, False)
                Else
                    s = DepositRet.PrivateNote
                    Copy2Fld(s, nm, -3, Nothing, "", True, False, False, sFld)
                    pOutReason = pOutReason & sFld & pReasonDlm
                End If

                nm = "status"
                ' The status value is read again here, so the DepositStatus and status columns
                ' always carry the same text.
                If DepositRet.statusSpecified = False Then
                    Copy2Fld("", nm, -3, Nothing, "", True, False, False)
                Else
                    Dim st As Intuit.Ipp.Data.EntityStatusEnum = DepositRet.status
                    s = st.ToString
                    Copy2Fld(s, nm, -3, Nothing, "", True, False, False, sFld)
                    pOutReason = pOutReason & sFld & pReasonDlm
                End If

                ' Whether the first item in the export-options list on FormMainDelExp is checked
                ' chooses the row shape. Unchecked gives one row per deposit line, repeating the
                ' header values; checked gives one header-only row per deposit.
                If FromDeleteDT.FormMainDelExp.lstOptExportOptions.GetItemChecked(0) = False Then
                    Dim ln As Integer = 0
                    ' Each line starts again from the deposit's header values, so a field this line
                    ' leaves unset does not repeat the previous line's value.
                    Dim HdrVals As Array = CType(Flds.Clone, Array)
                    ' A deposit whose Line list is empty adds no row at all in this branch.
                    For Each depLine As Line In DepositRet.Line
                        ln += 1
                        ' The snapshot is taken after all header fields are set, so only the
                        ' line-level values differ between rows of the same deposit.
                        Array.Copy(HdrVals, Flds, HdrVals.Length)
                        ' s is cleared before each line field so a skipped value cannot carry over
                        ' in s from the field before.
                        s = ""
                        nm = "Line.Description"
                        If depLine.Description Is Nothing Then
                            Copy2Fld("", nm, -3, Nothing, "", True, False, False)
                        Else
                            s = depLine.Description
                            Copy2Fld(s, nm, -3, Nothing, "", True, False, False, sFld)
                            pOutReason = pOutReason & sFld & pReasonDlm
                        End If

                        s = ""
                        nm = "Line.Amount"
                        If depLine.AmountSpecified = False Then
                            Copy2Fld("", nm, -3, Nothing, "", True, False, False)
                        Else
                            s = depLine.Amount
                            Copy2Fld(s, nm, -3, Nothing, "", True, False, False, sFld)
                            pOutReason = pOutReason & sFld & pReasonDlm
                        End If

                        s = ""
                        nm = "Line.DetailType"
                        If depLine.DetailTypeSpecified = False Then
                            Copy2Fld("", nm, -3, Nothing, "", True, False, False)
                        Else
                            Dim sdetailtype As LineDetailTypeEnum = depLine.DetailType
                            s = sdetailtype.ToString
                            Copy2Fld(s, nm, -3, Nothing, "", True, False, False, sFld)
                            pOutReason = pOutReason & sFld & pReasonDlm
                        End If

                        s = ""
                        nm = "Line.Received"
                        If depLine.ReceivedSpecified = False Then
                            Copy2Fld("", nm, -3, Nothing, "", True, False, False)
                        Else
                            s = depLine.Received
                            Copy2Fld(s, nm, -3, Nothing, "", True, False, False, sFld)
                            pOutReason = pOutReason & sFld & pReasonDlm
                        End If

                        ' A line with no detail object still produces a row, holding only the
                        ' header values and the four line fields above.
                        If depLine.AnyIntuitObject IsNot Nothing Then
                            ' The detail type is matched by comparing the object's ToString with
                            ' the full type name; the cast on the next line runs only after that
                            ' match.
                            If depLine.AnyIntuitObject.ToString = "Intuit.Ipp.Data.DepositLineDetail" Then
                                ' Only DepositLineDetail lines fill the account, check number,
                                ' class, entity, payment method, tax code and transaction-type
                                ' columns. SubTotalLineDetail and any other detail type write none
                                ' of them.
                                Dim DepositLineDetail As DepositLineDetail = depLine.AnyIntuitObject
                                nm = "Line.AccountRef.name"
                                If DepositLineDetail.AccountRef Is Nothing Then
                                    Copy2Fld("", nm, -3, Nothing, "", True, False, False)
                                Else
                                    s = DepositLineDetail.AccountRef.name
                                    Copy2Fld(s, nm, -3, Nothing, "", True, False, False, sFld)
                                    pOutReason = pOutReason & sFld & pReasonDlm
                                End If

                                nm = "Line.CheckNum"
                                If DepositLineDetail.CheckNum Is Nothing Then
                                    Copy2Fld("", nm, -3, Nothing, "", True, False, False)
                                Else
                                    s = DepositLineDetail.CheckNum
                                    Copy2Fld(s, nm, -3, Nothing, "", True, False, False, sFld)
                                    pOutReason = pOutReason & sFld & pReasonDlm
                                End If

                                nm = "Line.Class.name"
                                If DepositLineDetail.ClassRef Is Nothing Then
                                    Copy2Fld("", nm, -3, Nothing, "", True, False, False)
                                Else
                                    s = DepositLineDetail.ClassRef.name
                                    Copy2Fld(s, nm, -3, Nothing, "", True, False, False, sFld)
                                    pOutReason = pOutReason & sFld & pReasonDlm
                                End If

                                nm = "Line.Entity"
                                If DepositLineDetail.Entity Is Nothing Then
                                    Copy2Fld("", nm, -3, Nothing, "", True, False, False)
                                Else
                                    ' Entity is a reference, so its display name is exported
                                    ' rather than its id.
                                    s = DepositLineDetail.Entity.name
                                    Copy2Fld(s, nm, -3, Nothing, "", True, False, False, sFld)
                                    pOutReason = pOutReason & sFld & pReasonDlm
                                End If

                                nm = "Line.PaymentMethodRef.name"
                                If DepositLineDetail.PaymentMethodRef Is Nothing Then
                                    Copy2Fld("", nm, -3, Nothing, "", True, False, False)
                                Else
                                    s = DepositLineDetail.PaymentMethodRef.name
                                    Copy2Fld(s, nm, -3, Nothing, "", True, False, False, sFld)
                                    pOutReason = pOutReason & sFld & pReasonDlm
                                End If

                                nm = "Line.TaxCodeRef.name"
                                If DepositLineDetail.TaxCodeRef Is Nothing Then
                                    Copy2Fld("", nm, -3, Nothing, "", True, False, False)
                                Else
                                    s = DepositLineDetail.TaxCodeRef.name
                                    Copy2Fld(s, nm, -3, Nothing, "", True, False, False, sFld)
                                    pOutReason = pOutReason & sFld & pReasonDlm
                                End If

                                nm = "Line.TxnType"
                                If DepositLineDetail.TxnTypeSpecified = False Then
                                    Copy2Fld("", nm, -3, Nothing, "", True, False, False)
                                Else
                                    ' The TxnType enum is exported by member name, as with
                                    ' DetailType above.
                                    Dim sTxnType As TxnTypeEnum = DepositLineDetail.TxnType
                                    s = sTxnType.ToString
                                    Copy2Fld(s, nm, -3, Nothing, "", True, False, False, sFld)
                                    pOutReason = pOutReason & sFld & pReasonDlm
                                End If

                            ElseIf depLine.AnyIntuitObject.ToString = "Intuit.Ipp.Data.SubTotalLineDetail" Then
                                N = N
                            Else
                                N = N
                            End If
                        End If
                        ' Each line's row is added as soon as its fields are set, so a deposit
                        ' with three lines adds three rows that share the same header columns.
                        t.Add(Join(Flds, pDLM))

                    Next   'loop thru Account SubTransaction
                Else        'no Lines processing separate 
                    ' One row per deposit, holding only the header fields.
                    t.Add(Join(Flds, pDLM))
                End If
                '--------------------------------------------


            Next   'loop thru Account Transaction
            ' The rows are handed over in a single call, and bStatus takes its result. pOutReason
            ' is passed along with all the field values gathered above.
            bStatus = WriteFile(t, ",", False, pOutReason)
        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            ' The reason text is replaced rather than appended to, so the field values collected
            ' before the failure are lost from pOutReason.
            pOutReason = "Do Query Deposits Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            Right(ex.StackTrace, 10)
            If MyTesting Then
                Stop
            End If
            ' The error is passed on with tab-separated context taken from InCntWorkingOn and
            ' TheName, and with a Yes/No prompt.
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
ExitFunction:
        '-------------------------
        s = "None"
        ' s starts as "None" and, when the list exists, becomes the row count. The count is the
        ' number of rows built, including rows that were never written because of a stop or an
        ' error.
        If Not t Is Nothing Then
            s = t.Count
        End If
        CommonM.fnDebug("Do Query Deposits Exit " & bStatus & " " & pOutReason & " Count=" & s, 5, False, True, True, False, "")
        ' Every path reaches this point, including the GoTo exits and the Catch. The boolean is
        ' returned boxed in the Object return type.
        Return bStatus
    End Function

End Module
