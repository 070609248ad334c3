' Turns the current parsed import record, held in the shared Flds array, into actions: terms
' lookups, a time activity record, or custom-field definitions kept in shared arrays. Column
' positions come from the shared index arrays sNdxAR, tNdxAR and xNdxAR, which GetDynaNdxAR picks
' for the record type before the fields are read. Failures go through the DoErrors family, which
' asks whether to continue, and each processing function logs its exit through fnDebug.
' CommonM.retB carries the cancel state between calls, and InCnt and TheCountsAR carry the record
' number and the added counts.
Imports BRIRORO

Imports Intuit.Ipp.Data
Imports IIFImporter.aIIFImporterM
Imports IIFImporter.qbCommon
Imports IIFImporter.CommonM
Imports IIFImporter.ErrLogHandling
Partial Friend Class frmMain
    Inherits Form

    Public Function ProcessItDoTerms(Optional ByRef pOutReason As String = "") As Boolean
        ' retB is cleared first so that a cancel left over from an earlier record is not taken as
        ' a cancel here.
        ProcessItDoTerms = False
        pOutReason = ""
        CommonM.retB = 0
        Dim TheTransactionID As String = ""
        Dim sCustName As String = ""
        Try

            ' When neither the terms box nor the all-lists box is checked, the record counts as
            ' handled and the function returns True.
            If (FormMain.chkDoTerms.Checked OrElse FormMain.chkDoAllLists.Checked) = False Then
                ProcessItDoTerms = True
                GoTo ExitFunctionNow
            End If

            ' This must run before sNdxAR is read so the name column matches this record's header.
            ' Its return value is not checked.
            GetDynaNdxAR()
            sCustName = CommonM.Flds(CommonHeaderM.sNdxAR(CommonHeaderM.pgmfNAME))
            Dim sName As String = ""
            Dim sDataIn As String = ""
            ' A failed lookup only stops processing when retB is ERRCANCEL. Any other failure
            ' still falls through and returns True.
            If DoListLookups(CommonM.Flds, "L", sName, sDataIn) = False Then
                If CommonM.retB = ERRCANCEL Then
                    GoTo ExitFunctionNow
                End If
            End If
            ProcessItDoTerms = True

        Catch ex As Exception
            ' The error number, message and any inner message are combined into pOutReason, which
            ' the user prompt and the exit log both show.
            pOutReason = "Process It Do Terms Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If CommonM.MyTesting = True Then
                Stop
            End If
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
ExitFunctionNow:
        ' Every path reaches this label, including the early returns and the error path, so each
        ' call logs its result and reason at debug level 5.
        fnDebug("Process It Do Terms Exit " & ProcessItDoTerms & ", Reason=" & pOutReason, 5, False, True, True, False, "")
    End Function
    ''' <summary>
    ''' Reads the time fields from the record, builds a four-part duration array, maps the billing
    ''' status, and hands everything to TimeTrackingAddSub. It returns True only when that call
    ''' succeeds. A missing name, a billable row without a job, or a failed add leaves the result
    ''' False.
    ''' </summary>
    Public Function DoTimeAct(Optional ByRef pOutReason As String = "") As Boolean
        Dim TheJob As String = ""
        Dim TheDept As String = ""
        pOutReason = ""
        retB = 0
        Dim Duration As String
        Dim sDuration() As String
        Dim iHours As Integer
        Dim iMinutes As Integer
        Dim sMins As Decimal
        Dim NegativeDuration As Boolean = False
        Dim tName As String
        Dim billStatus As String
        Dim i As Integer
        Try
            CommonM.GetFldSNdxIfThere(TheName, CommonHeaderM.pgmfEmp, False, False, Nothing)

            CommonM.GetFldSNdxIfThere(qbCommon.Item, CommonHeaderM.fItem, False, False, Nothing)
            Dim sPItemRate As String
            CommonM.GetFldSNdxIfThere(sPItemRate, CommonHeaderM.pgmfPItem, False, False, Nothing)

            CommonM.GetFldSNdxIfThere(Duration, CommonHeaderM.pgmFDuration, False, False, Nothing)
            ' A leading minus is removed and remembered, so the split below sees only digits and
            ' separators. The sign comes back later as slot 3.
            If Strings.Left(Duration, 1) = "-" Then
                NegativeDuration = True
                Duration = Mid(Duration, 2)
            End If
            sDuration = Split(Duration, ":")
            ' At this point iHours counts the colons, not the hours. It is 0 when there is no
            ' colon.
            iHours = UBound(sDuration)
            ' Decimal hours become h:mm. For example "1.5" splits to {"1","5"}, Val("0.5")*60 =
            ' 30, and Duration becomes "1:30" with iHours = 1.
            If (Duration.Contains(":") = False AndAlso Duration.Contains(".")) Then
                sDuration = Split(Duration, ".")
                iHours = UBound(sDuration)
                If sDuration(1) <> "" Then
                    sMins = Val("0." & sDuration(1)) * 60
                    sDuration(1) = sMins.ToString("00")
                    Duration = sDuration(0) & ":" & sDuration(1)
                End If
            End If
            ' The parts array is padded to four slots so that indexes 2 and 3 can be written
            ' below.
            If iHours < 3 Then
                ReDim Preserve sDuration(3)
            End If

            If iHours = 0 OrElse String.IsNullOrEmpty(Duration) Then
            Else
                Dim dblDur As Double = Math.Round(CommonM.FixVal(Duration, False, True) * 60, 2, MidpointRounding.AwayFromZero)
                Dim sFirst As String = ""
                sFirst = CInt(dblDur)
                iHours = CommonM.FixVal(Duration, False, True)
                iMinutes = CInt(dblDur Mod 60)
                ' Slot 2 is forced to zero. Slot 3 holds CInt of the sign flag, which is -1 for a
                ' negative duration and 0 otherwise. "-1:30" therefore ends as {1,30,0,-1}.
                sDuration(2) = "0"
                sDuration(3) = CStr(CInt(NegativeDuration))
            End If

            CommonM.GetFldSNdxIfThere(TheDate, CommonHeaderM.pgmfDATE, False, False, Nothing)
            FixDate(TheDate, TheDate, False, "")
            Dim sPayItem As String
            CommonM.GetFldSNdxIfThere(sPayItem, CommonHeaderM.pgmfPItem, False, False, Nothing)


            Dim sNote As String
            CommonM.GetFldSNdxIfThere(sNote, CommonHeaderM.pgmfNOTE, False, False, Nothing)
            CommonM.GetFldSNdxIfThere(TheJob, CommonHeaderM.pgmfJob, False, False, Nothing)
            CommonM.GetFldSNdxIfThere(qbCommon.ClassName, CommonHeaderM.pgmfProj, False, False, Nothing)
            CommonM.GetFldSNdxIfThere(billStatus, CommonHeaderM.pgmfBillingStatus, False, False, Nothing)
            Dim sRateMain As String
            CommonM.GetFldSNdxIfThere(sRateMain, CommonHeaderM.pgmfRate, False, False, Nothing)
            CommonM.GetFldSNdxIfThere(TheDept, CommonHeaderM.pgmfDepartment, False, False, Nothing)

            ' Each part goes through Val and then into a Short. A part outside the Short range
            ' raises an overflow that the Catch below reports.
            Dim dblValues(sDuration.Length - 1) As Short
            For i = 0 To dblValues.Length - 1
                dblValues(i) = Val(sDuration(i))

            Next

            Dim TimeActType = "E"

            If TheName = "" Then
                pOutReason = "Name is missing "
                GoTo ExitFunctionNow
            End If

            tName = TheName
            ' "Smith, John" loses its spaces, splits on the comma and becomes "John Smith". Names
            ' with more than one comma are left unchanged, and so is every name when the
            ' do-not-format box is checked.
            If TheName.Contains(",") AndAlso chkTimeActDoNotFormatName.Checked = False Then
                Dim result As String = Replace(TheName, " ", "")
                CommonM.sAR = Split(result, ",")

                If sAR.Length = 2 Then
                    tName = sAR(1) & " " & sAR(0)
                End If
            End If

            ' Only the first letter counts. N or 0 becomes "N", and B or 1 becomes "Y". Any other
            ' value is passed through as read.
            If billStatus <> "" Then
                Dim result1 As String = UCase(Strings.Left(billStatus, 1))

                If result1 = "N" OrElse result1 = "0" Then
                    billStatus = "N"
                ElseIf result1 = "B" OrElse result1 = "1" Then
                    billStatus = "Y"
                    ' A billable row needs the job field, which the message calls the customer
                    ' name. Without it the row is reported and skipped.
                    If TheJob <> "" Then
                        GoTo DoIt
                    End If

                    pOutReason = "Customer name required for billable transactions "
                    DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & InCnt & vbTab & TheName & vbTab & pOutReason,
                                           "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)
                    GoTo ExitFunctionNow
                End If
            End If

DoIt:
            Dim record As TimeActivity = Nothing

            ' The duration array, date, rate, job, class, note, pay item, billing status and
            ' department all go to the add routine. On failure its reason is appended to the
            ' message.
            If qbCommon.aQBCom.TimeTrackingAddSub(TimeActType, tName, qbCommon.Item, dblValues, TheDate, sRateMain, TheJob, qbCommon.ClassName,
                                               "", sNote, sPayItem, billStatus, Nothing, Nothing, record, Nothing, "", "", TheDept, "", pOutReason) = False Then

                pOutReason = "Failed to add time activity name=" & TheName & " Record#=" & InCnt & " " & pOutReason
                DoErrorsNoReturnCancel(pOutReason, "ERROR" & vbTab & InCnt & vbTab & TheName & vbTab & pOutReason,
                                           "YES to continue, NO to terminate, Cancel to cancel operation",
                                           MsgBoxStyle.YesNo, 7, False, False, True, True)
                GoTo ExitFunctionNow
            End If
            ' These steps run only after a successful add: the transaction kind is set, the
            ' time-tracking added counter goes up, and a TRNS "Added" log line is written.
            DoingTrns = "TimeActivity"
            TheCountsAR(TCTimeTrackAddedEn) += 1

            DoWriteLog(TheName, TheDate, "", "", "TRNS", "", Nothing, "Added", "", "")

            DoTimeAct = True

        Catch ex As Exception
            ' Ern and Erd keep the error number and text for shared code that inspects them after
            ' this call.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Do Time Act Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            Dim ExMessage As String = Strings.Right(ex.StackTrace, 10)
            If CommonM.MyTesting = True Then
                Stop
            End If
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)

        End Try
ExitFunctionNow:
        fnDebug("Do Time Act Exit " & DoTimeAct & " " & pOutReason, 5, False, True, True, False, "")
    End Function
    ''' <summary>
    ''' Chooses the column index map for the current record by matching its first field, the record
    ''' type, against the header names. It returns whether tNdxAR is set.
    ''' </summary>
    Public Function GetDynaNdxAR(Optional ByRef pFlds() As String = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        Try
            Dim J As Short
            pOutReason = ""
            WhereAT = "GetDynaNdxAR 11111 "
            ' Without any header rows there is nothing to match, so the user is warned and False
            ' is returned.
            If HdrNdx <= 0 Then
                Msg = "Headers Missing (HdrNdx <= 0 value=" & HdrNdx & ")"
                DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                Return False
            End If
            If pFlds Is Nothing Then pFlds = Flds
            ' The index arrays change only when the dynamic index option is checked. Otherwise
            ' they keep their previous contents.
            If FormInternal.chkDynamicNdxARs.Checked = True Then

                For J = 0 To HdrNdx - 1
                    ' The record type is uppercased but the header name is not, so a match needs
                    ' the stored header names in uppercase.
                    If HdrNamesAR(J) = UCase(pFlds(0)) Then
                        If UCase(pFlds(0)) = "TRNS" Then
                            tNdxAR = CommonM.VB6CopyArray(HdrsNdxAR(J))
                            xNdxAR = VB6CopyArray(tNdxAR)
                        Else
                            WhereAT = "GetDynaNdxAR 22222 "

                            sNdxAR = CommonM.VB6CopyArray(HdrsNdxAR(J))
                            ' TRNS records fill tNdxAR and any other type fills sNdxAR. Either way
                            ' xNdxAR gets its own copy, and thisHdrNdx records which header
                            ' matched.
                            xNdxAR = CType(sNdxAR.Clone(), Short())
                            WhereAT = "GetDynaNdxAR 222233 "
                        End If
                        thisHdrNdx = J
                        Exit For
                    End If
                Next

                WhereAT = "GetDynaNdxAR 3333 "
                If UCase(pFlds(0)) = "TRNS" Then
                    tNdxAR = CommonM.VB6CopyArray(xNdxAR)
                End If

            End If
            ' For a record that is not TRNS, the result depends only on whether tNdxAR was set on
            ' some earlier call.
            GetDynaNdxAR = tNdxAR IsNot Nothing
        Catch ex As Exception
            pOutReason = "Get Dyna Ndx AR Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            If CommonM.MyTesting = True Then
                Stop
            End If
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try
    End Function

    ''' <summary>
    ''' The result is never assigned, so the exit at label 50 logs and returns False.
    ''' </summary>
    Public Function DoPriceLevels(Optional ByRef pOutReason As String = "") As Boolean
50:
        fnDebug("Do Price levels exit " & DoPriceLevels & " " & pOutReason, 5, False, True, True, False, "")
        Exit Function

80000:
        ' The handler stores the error, and in testing it stops and then retries the failing
        ' statement. Otherwise it offers Cancel and resumes at 50 to log and exit.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Price Levels Err=" & Ern & " " & Erd
        If CommonM.MyTesting = True Then
            Stop
            Resume
        End If
        pOutReason = Msg
        DoErrorsNoReturnStdCancel(Msg, "CRITICAL", "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, 1, True, "")
        Resume 50
    End Function
    Public Sub UpdatePL()
    End Sub
    ''' <summary>
    ''' Records the label and in-use flag of an item custom field at its numeric index in two shared
    ''' arrays. Rows with an empty index are ignored.
    ''' </summary>
    Public Sub DoIIFCustomFldsItems()

        Dim CustomFldINUSE As String
        CommonM.GetIfThere(CustomFldINUSE, CommonHeaderM.sNdxAR, CommonHeaderM.fINUSE, CommonM.Flds, False, 0, False, True, True, "")
        Dim InUse As Boolean = True
        ' Only an exact "N" switches the field off. An empty or any other value leaves it in use.
        If CustomFldINUSE = "N" Then InUse = False

        Dim CustomIndex As String
        CommonM.GetIfThere(CustomIndex, CommonHeaderM.sNdxAR, CommonHeaderM.fINDEX, CommonM.Flds, False, 0, False, True, True, "")
        If Len(CustomIndex) Then
            If Not IsNumeric(CustomIndex) Then
                Msg = "Non numeric index rec=" & InCnt
                DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                Exit Sub
            End If
            ' Val converts the text and the value is narrowed to Short, so "2.5" rounds to 2 by
            ' banker's rounding.
            Dim TheCustomIndex As Short = Val(CustomIndex)
            Dim label As String
            CommonM.GetIfThere(label, CommonHeaderM.sNdxAR, CommonHeaderM.fLABEL, CommonM.Flds, False, 0, False, True, True, "")
            ' Both arrays are created and grown together, so checking the length of the names
            ' array is enough for both.
            If qbCommon.IIFCUSTFLDXXNamesItemsAR Is Nothing Then
                ReDim qbCommon.IIFCUSTFLDXXNamesItemsAR(20)
                ReDim qbCommon.IIFCUSTFLDXXInUseItemsAR(20)
            End If
            ' For example, index 25 against 21 slots grows both arrays to 46 slots (0 to 45).
            If TheCustomIndex >= qbCommon.IIFCUSTFLDXXNamesItemsAR.Length Then
                ReDim Preserve qbCommon.IIFCUSTFLDXXNamesItemsAR(TheCustomIndex + 20)
                ReDim Preserve qbCommon.IIFCUSTFLDXXInUseItemsAR(TheCustomIndex + 20)
            End If
            qbCommon.IIFCUSTFLDXXNamesItemsAR(TheCustomIndex) = label
            qbCommon.IIFCUSTFLDXXInUseItemsAR(TheCustomIndex) = InUse
        End If
    End Sub
    ''' <summary>
    ''' Records the label, the list types it applies to and the in-use flag of a non-item custom
    ''' field. Unlike the item version, it does not size the arrays, so they must already cover the
    ''' index.
    ''' </summary>
    Public Sub DoIIFxxDICTCustomFldsOther()
        Dim DoThisAddCheck As Boolean = True
        Dim CustomIndex As String
        CommonM.GetIfThere(CustomIndex, CommonHeaderM.sNdxAR, CommonHeaderM.fINDEX, CommonM.Flds, False, 0, False, True, True, "")

        If Len(CustomIndex) Then
            If Not IsNumeric(CustomIndex) Then
                Msg = "Non numeric index rec=" & InCnt
                DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
                Exit Sub
            End If
            Dim TheCustomIndex As Integer = Val(CustomIndex)
            Dim CustOk As String
            CommonM.GetIfThere(CustOk, CommonHeaderM.sNdxAR, CommonHeaderM.pgmfCUSTOMER, CommonM.Flds, False, 0, False, True, True, "")
            Dim VendOK As String
            CommonM.GetIfThere(VendOK, CommonHeaderM.sNdxAR, CommonHeaderM.pgmfVENDOR, CommonM.Flds, False, 0, False, True, True, "")
            Dim EmpOk As String
            CommonM.GetIfThere(EmpOk, CommonHeaderM.sNdxAR, CommonHeaderM.pgmfEMPLOYEE, CommonM.Flds, False, 0, False, True, True, "")
            ' Y becomes the type letter and N becomes empty. Any other value is kept as read.
            If CustOk = "Y" Then CustOk = "C" Else If CustOk = "N" Then CustOk = ""
            If VendOK = "Y" Then VendOK = "V" Else If VendOK = "N" Then VendOK = ""
            If EmpOk = "Y" Then EmpOk = "E" Else If EmpOk = "N" Then EmpOk = ""

            ' Customer Y, vendor N and employee Y give "CE". An empty result marks the field as
            ' not in use.
            CustOk = Trim(CustOk & VendOK & EmpOk)
            If Len(CustOk) = 0 Then
                DoThisAddCheck = False
            End If
            qbCommon.IIFCustomFldUserOtherAR(TheCustomIndex) = CustOk

            Dim label As String
            CommonM.GetIfThere(label, CommonHeaderM.sNdxAR, CommonHeaderM.fLABEL, CommonM.Flds, False, 0, False, True, True, "")
            qbCommon.IIFCUSTFLDXXNamesOtherAR(TheCustomIndex) = label
            qbCommon.IIFCUSTFLDXXInUseOtherAR(TheCustomIndex) = DoThisAddCheck
        End If

    End Sub

End Class
