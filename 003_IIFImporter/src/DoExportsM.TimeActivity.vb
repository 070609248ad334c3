' Exports time activities from the accounting service as delimited text lines.
' DoExportTimeActivity queries records filtered by transaction date, modification date and
' starting text. It then walks each record, passing every field through Copy2Fld under a fixed
' heading and appending the field text to pOutReason. One joined line per record goes into
' ExportDataList, which WriteFile writes out when pDoExport is set. Shared module state is reset
' at the start, and bStop is checked before the query and before each record so a run can be
' halted part way.
#Region "Imports"
#Region "SDK_Specific"
Imports Intuit.Ipp.DataService
#End Region
#End Region

Partial Module DoExportsM

#Region "TimeActivity"
    ''' <summary>
    ''' Date parameters left at Nothing equal Date.MinValue, so each from-date filter is only
    ''' applied when the caller passes a later date. The result is RetCode, which stays False unless
    ''' WriteFile runs and sets it.
    ''' </summary>
    Public Function DoExportTimeActivity(Optional pDLM As String = ",", Optional pFromTxnDate As Date = Nothing, Optional pFromCreateDateTime As Date = Nothing, Optional pFromModDate As Date = Nothing,
                                   Optional ByVal pDoStartingWith As String = "",
                                   Optional ByVal pReasonDlm As String = "|",
                                   Optional ByRef pOutReason As String = "") As Object
        Dim FldVal As String
        Dim FldCntr As Integer
        Dim i As Integer = 0
        Dim ExportDataList As New List(Of String)
        Dim Fld As String
        Dim sName As String
        Dim RetCode As Boolean

        ' DoingTrns, the user header names and the field pointer are module-level state shared
        ' with Copy2Fld, so they are reset before any field is copied for this run.
        Try
            DoingTrns = "TimeActivities"
            HdrUserFldNamesAR = Nothing
            FieldCopying.FldPtr = 0

            fnDebug("Do Export TimeActivity Entered DLM=" & pDLM & " " & pFromCreateDateTime & "/" & pFromModDate & "/" & pDoStartingWith, 5, False, True, True, False, "")
            ' A stop requested before the query jumps straight to AllDone, so no query is made and
            ' nothing is written.
            If bStop Then
                LabelUpdate(DoingTrns & " Export Stopped", Nothing, True, False, 5)
                GoTo AllDone
            End If

            If pFromCreateDateTime > Date.MinValue Then
                pFromCreateDateTime.ToString()
            End If

            LabelUpdate(DoingTrns & " Export Started - query " & AccntAP, Nothing, True, False, 5)

            ' The transaction and modified from-dates and the starting-with text are passed; the
            ' query has no create-date filter. pOutReason is passed ByRef, so any text the query
            ' adds is kept in front of the field values.
            TimeActivityRetList = BRIRORO.QBAPIV3Cl.QBAPITimeActivityQuerySub(pDoStartingWith, "", "", "", "", "", "", If(pFromTxnDate > Date.MinValue, pFromTxnDate.ToString("yyyy-MM-dd"), ""), "", If(pFromModDate > Date.MinValue, pFromModDate.ToString("yyyy-MM-ddTHH:mm:ss"), ""), "", "", "",
                                            Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                            "", "", Nothing, Nothing, "", False, pDoStartingWith <> "", "", pOutReason)
            ' An empty or missing result jumps to AllDone with RetCode still False, and the
            ' query's own text stays after the "No TimeActivity returned" prefix.
            If TimeActivityRetList Is Nothing OrElse
                        TimeActivityRetList.Count = 0 Then
                pOutReason = "No TimeActivity returned " & pOutReason
                GoTo AllDone
            End If
            ' ReDim without Preserve discards any previous header contents and gives 501 slots,
            ' indexes 0 to 500, for this export's headings.
            ReDim HdrFlds(500)

            LabelUpdate("Process " & DoingTrns & " from " & AccntAP, Nothing, True, False, 5)
            ' Each record yields exactly one output line, with columns in the order of the
            ' Copy2Fld calls below; changing that order changes the column layout.
            For Each TimeActivityRet In TimeActivityRetList

                ' A stop inside the loop also skips the write below, so records already collected
                ' in ExportDataList are not saved.
                If bStop Then
                    LabelUpdate(DoingTrns & " Export Stopped", Nothing, True, False, 5)
                    GoTo AllDone
                End If

                FldCntr = FldCntr + 1

                If FldCntr = 11 Then
                    i = i
                End If

                ' The first column of every line is the export type text, "TimeActivities", under
                ' the ExportType heading.
                Copy2Fld(DoingTrns, "ExportType", -3, Nothing, "", True, True, False, Fld)
                sName = "ID"
                FldVal = TimeActivityRet.Id
                Copy2Fld(FldVal, sName, -3, Nothing, "", True, False, False, Fld)
                ' Every copied field is followed by pReasonDlm, so with the default "|" two fields
                ' A and B add "A|B|" to pOutReason after any text already there.
                pOutReason = pOutReason & Fld & pReasonDlm

                sName = "TxnDate"
                ' Value-type members of the SDK object carry a matching Specified flag; when it is
                ' False, the value is only a default. An empty string is copied instead, and
                ' nothing is added to pOutReason.
                If Not TimeActivityRet.TxnDateSpecified Then
                    Copy2Fld("", sName, -3, Nothing, "", True, False, False)
                Else
                    FldVal = TimeActivityRet.TxnDate
                    Copy2Fld(FldVal, sName, -3, Nothing, "", True, False, False, Fld)
                    pOutReason = pOutReason & Fld & pReasonDlm
                End If

                sName = "BillableStatus"
                If Not TimeActivityRet.BillableStatusSpecified Then
                    Copy2Fld("", sName, -3, Nothing, "", True, False, False)
                Else
                    FldVal = TimeActivityRet.BillableStatus
                    Copy2Fld(FldVal, sName, -3, Nothing, "", True, False, False, Fld)
                    pOutReason = pOutReason & Fld & pReasonDlm
                End If

                sName = "ClassRef.name"
                ' Reference members are checked for Nothing before .name is read, since reading it
                ' on a missing reference would throw and end the whole export.
                If TimeActivityRet.ClassRef Is Nothing Then
                    Copy2Fld("", sName, -3, Nothing, "", True, False, False)
                Else
                    FldVal = TimeActivityRet.ClassRef.name
                    Copy2Fld(FldVal, sName, -3, Nothing, "", True, False, False, Fld)
                    pOutReason = pOutReason & Fld & pReasonDlm
                End If

                sName = "Hours"
                If Not TimeActivityRet.HoursSpecified Then
                    Copy2Fld("", sName, -3, Nothing, "", True, False, False)
                Else
                    FldVal = TimeActivityRet.Hours
                    Copy2Fld(FldVal, sName, -3, Nothing, "", True, False, False, Fld)
                    pOutReason = pOutReason & Fld & pReasonDlm
                End If

                sName = "Minutes"
                If Not TimeActivityRet.MinutesSpecified Then
                    Copy2Fld("", sName, -3, Nothing, "", True, False, False)
                Else
                    FldVal = TimeActivityRet.Minutes
                    Copy2Fld(FldVal, sName, -3, Nothing, "", True, False, False, Fld)
                    pOutReason = pOutReason & Fld & pReasonDlm
                End If

                sName = "HourlyRate"
                If Not TimeActivityRet.HourlyRateSpecified Then
                    Copy2Fld("", sName, -3, Nothing, "", True, False, False)
                Else
                    FldVal = TimeActivityRet.HourlyRate
                    Copy2Fld(FldVal, sName, -3, Nothing, "", True, False, False, Fld)
                    pOutReason = pOutReason & Fld & pReasonDlm
                End If

                sName = "CustomerRef.name"
                If TimeActivityRet.CustomerRef Is Nothing Then
                    Copy2Fld("", sName, -3, Nothing, "", True, False, False)
                Else
                    FldVal = TimeActivityRet.CustomerRef.name
                    Copy2Fld(FldVal, sName, -3, Nothing, "", True, False, False, Fld)
                    pOutReason = pOutReason & Fld & pReasonDlm
                End If

                sName = "EmployeeRef.name"
                ' The EmployeeRef.name column is filled from AnyIntuitObject, the only person
                ' reference this code reads from the record.
                If TimeActivityRet.AnyIntuitObject Is Nothing Then
                    Copy2Fld("", sName, -3, Nothing, "", True, False, False)
                Else
                    FldVal = TimeActivityRet.AnyIntuitObject.name
                    Copy2Fld(FldVal, sName, -3, Nothing, "", True, False, False, Fld)
                    pOutReason = pOutReason & Fld & pReasonDlm
                End If

                sName = "ItemRef.name"
                If TimeActivityRet.ItemRef Is Nothing Then
                    Copy2Fld("", sName, -3, Nothing, "", True, False, False)
                Else
                    FldVal = TimeActivityRet.ItemRef.name
                    Copy2Fld(FldVal, sName, -3, Nothing, "", True, False, False, Fld)
                    pOutReason = pOutReason & Fld & pReasonDlm
                End If

                sName = "PayrollItemRef.name"
                If TimeActivityRet.PayrollItemRef Is Nothing Then
                    Copy2Fld("", sName, -3, Nothing, "", True, False, False)
                Else
                    FldVal = TimeActivityRet.PayrollItemRef.name
                    Copy2Fld(FldVal, sName, -3, Nothing, "", True, False, False, Fld)
                    pOutReason = pOutReason & Fld & pReasonDlm
                End If

                sName = "DepartmentRef.name"
                If TimeActivityRet.DepartmentRef Is Nothing Then
                    Copy2Fld("", sName, -3, Nothing, "", True, False, False)
                Else
                    FldVal = TimeActivityRet.DepartmentRef.name
                    Copy2Fld(FldVal, sName, -3, Nothing, "", True, False, False, Fld)
                    pOutReason = pOutReason & Fld & pReasonDlm
                End If

                sName = "Description"
                ' Description is a string rather than a Specified value type, so a Nothing check
                ' decides whether the column is left empty.
                If TimeActivityRet.Description Is Nothing Then
                    Copy2Fld("", sName, -3, Nothing, "", True, False, False)
                Else
                    FldVal = TimeActivityRet.Description
                    Copy2Fld(FldVal, sName, -3, Nothing, "", True, False, False, Fld)
                    pOutReason = pOutReason & Fld & pReasonDlm
                End If

                sName = "Taxable"
                If Not TimeActivityRet.TaxableSpecified Then
                    Copy2Fld("", sName, -3, Nothing, "", True, False, False)
                Else
                    FldVal = TimeActivityRet.Taxable
                    Copy2Fld(FldVal, sName, -3, Nothing, "", True, False, False, Fld)
                    pOutReason = pOutReason & Fld & pReasonDlm
                End If

                ' The fields gathered in Flds are joined with pDLM into one line, so the default
                ' "," gives a comma-separated record.
                ExportDataList.Add(Join(Flds, pDLM))
            Next

            ' WriteFile gets the whole list at once and can add its own message to pOutReason.
            If pDoExport Then
                RetCode = WriteFile(ExportDataList, ",", False, pOutReason)          'create export file.
            End If

        Catch ex As Exception
            ' Err.Number and the message are kept in the shared Ern and Erd fields. pOutReason is
            ' replaced here, not appended to, and includes the inner exception's message when
            ' there is one.
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "Do Export TimeActivity Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            Dim sStack As String = Microsoft.VisualBasic.Right(ex.StackTrace, 10)
            If MyTesting Then
                Stop
            End If

            ' The error is reported with a Yes/No prompt. Execution then falls through to AllDone,
            ' so the exit log line is still written.
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                             "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
AllDone:
        ' FldVal is reused here to hold the number of collected lines for the exit log, or "None"
        ' if there is no list.
        FldVal = "None"
        If ExportDataList IsNot Nothing Then
            FldVal = ExportDataList.Count.ToString
        End If
        fnDebug("Do Export TimeActivity Exit " & RetCode & " " &
                                    pOutReason & " Count=" & FldVal, 5, False, True, True, False, "")
        ' Declared As Object, the function still returns the Boolean RetCode, so callers get False
        ' when no file was written.
        Return RetCode
    End Function
#End Region

End Module
