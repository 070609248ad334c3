' Copies fields of the current import record into Ipp data objects, and creates employees, credit
' card charges and credits with their lines, classes and departments from that same record. The
' QBSetVal routines map a logical field number through an index array (sNdxAR, tNdxAR or one the
' caller passes) into a field array (Flds, TrnsFlds or one the caller passes). They can format the
' value as a price or amount, shorten it when a positive maximum length is known, and write it
' into the caller's target. The add routines work through shared program state such as Doing,
' TheDate, TheAmt, TheName, ClassName and IPPLineAR. A header routine sets Doing to "L", and a
' line routine calls its header routine first whenever Doing holds anything else, so a header is
' built before its lines. The class and department adds split a colon-separated name, make sure
' the parent path exists, and then add the last segment under it, tracking nesting in a level
' counter.
Imports System.Runtime
Imports System.ComponentModel
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Newtonsoft.Json
Imports MiscSupport
Imports Intuit.Ipp.QueryFilter
Imports BRIRORO
Imports System.Security.Cryptography

Module ProductStuff
    Private x As Object
    ''' <summary>
    ''' Nesting counter for ClassAddSubIIF. It is raised once per entry after QBOpen and lowered at
    ''' ExitRoutine. The blank-parent path sets it to -3, and the next entry clamps any negative
    ''' value back to 0 before counting again.
    ''' </summary>
    Private ClassAddLevel As Integer                                    ' 123
#Region "New QuickBooks Stuff"

    ''' <summary>
    ''' Maps pDat through the index array (sNdxAR unless pSPLNdxAR is given) to a field position,
    ''' then hands that position to QBSetValFlds. For example, pDat = 3 with index entry 3 holding 7
    ''' makes QBSetValFlds read FldsToUse(7). No price or amount formatting is requested here. The
    ''' result is False (as an Object) when nothing is mapped; otherwise it is QBSetValFlds' integer
    ''' result.
    ''' </summary>
    Public Function QBSetValNdx( _
        ByRef pObj As Object, _
        pDat As Integer, _
        Optional pBlanksOK As Boolean = False, _
        Optional pExceedsMaxLenIsErr As Boolean = False, _
        Optional ByVal pFlds() As String = Nothing, _
        Optional ByVal pSPLNdxAR() As Short = Nothing) As Object

        Dim NdxToUse As Short

        ' A negative logical number cannot index the array, so the routine returns before any
        ' lookup.
        If pDat < 0 Then                                                        ' 123
            Return False                                                        ' 123
        End If                                                                  ' 123
        Dim FldsToUse() As String = Flds                                        ' 123
        If Not IsNothing(pFlds) Then                                            ' 123
            FldsToUse = pFlds                                                   ' 123
        End If                                                                  ' 123

        Dim SPLNdxToUse() As Short = sNdxAR                                     ' 123
        If Not pSPLNdxAR Is Nothing Then                                        ' 123
            SPLNdxToUse = pSPLNdxAR                                             ' 123
        End If                                                                  ' 123
        ' A negative entry in the index array means the current record layout has no column for
        ' this field. The routine returns without touching pObj.
        If SPLNdxToUse(pDat) < 0 Then                                           ' 123
            Return False                                                        ' 123
        End If                                                                  ' 123
        NdxToUse = SPLNdxToUse(pDat)                                            ' 123
        ' The arguments are passed in QBSetValFlds' own order: blanks flag, field array, then the
        ' max-length-is-error flag. Here pDat is no longer a logical number but the resolved field
        ' position.
        Return QBSetValFlds(pObj, NdxToUse, pBlanksOK, FldsToUse, pExceedsMaxLenIsErr)
    End Function                                                                ' 123

    ''' <summary>
    ''' Writes field pDat of the chosen array (Flds unless pFlds is given) into pObj, after optional
    ''' price or amount formatting. pDat is already a field position, not a logical number. The
    ''' return is 0 on a normal copy and 2147220732 after a truncation. When the caught error number
    ''' is -2147220732, that negative number is returned; for any other exception the result stays 0
    ''' and pOutReason carries the error text.
    ''' </summary>
    Public Function QBSetValFlds( _
        ByRef pObj As Object, _
        pDat As Integer, _
        Optional pBlanksOK As Boolean = False, _
        Optional ByVal pFlds() As String = Nothing, _
        Optional pExceedsMaxLenIsErr As Boolean = False, _
        Optional pFormatPrice As Boolean = False, _
        Optional pFormatAmt As Boolean = False, _
        Optional ByRef pOutReason As String = "") _
        As Integer

        Dim LenAllowed As Integer = 0                                           ' 115
        Dim LenFld As Integer                                                   ' 115
        Dim OneFld As String
        Dim OrigFld As String
        Dim MsgLvl As String

        Try                                                                     ' 207

            Dim FldsToUse() As String = Flds                                       ' 123
            If Not IsNothing(pFlds) Then                                           ' 123
                FldsToUse = pFlds                                                  ' 123
            End If                                                                 ' 123

            ' A negative position returns 0 and leaves pObj unchanged.
            If pDat < 0 Then                                                      ' 123
                Return LenAllowed
            End If                                                                  ' 123

            If Not IsNumeric(pDat) Then                                             ' 178
                fnDebug("QBSet Val Flds p Dat not numeric " & pDat, 5, False, True, True, False, "")
                Return LenAllowed
            End If
            ' An empty field is skipped unless pBlanksOK is True. In that case the empty string is
            ' written, which clears the caller's value.
            If Len(FldsToUse(pDat)) = 0 AndAlso pBlanksOK = False Then Return LenAllowed ' 115

            OneFld = FldsToUse(pDat)                                         ' 123
            ' Val reads only the leading numeric part, so "12.5x" becomes 12.5 and a non-numeric
            ' or blank field becomes 0. A zero formatted with FormatPrice or FormatAmt is
            ' therefore written rather than the blank.
            If pFormatPrice Then                                                  ' 178
                OneFld = Format(Val(OneFld), FormatPrice)                         ' 178
            ElseIf pFormatAmt Then                                               ' 183
                OneFld = Format(Val(OneFld), FormatAmt)                           ' 183
            End If                                                               ' 178
            LenFld = Len(OneFld)                                                 ' 115
            OrigFld = OneFld                                                     ' 123

            LenAllowed = 0

            ' Truncation happens only when LenAllowed holds a positive maximum and the text is
            ' longer than it. For example, a maximum of 5 turns "ABCDEFG" into "ABCDE".
            If LenFld > Val(LenAllowed) And Val(LenAllowed) > 0 Then ' 123
                OrigFld = OneFld                                                 ' 119
                OneFld = Left(OneFld, LenAllowed)                                ' 111
                Msg = "Msg1-Field Truncation of '" & OrigFld & "' to '" & OneFld & "', rec#=" & InCnt ' 205
                MsgLvl = "WARNING"                                               ' 205
                ' Either the form checkbox or the caller's flag raises the message from WARNING to
                ' ERROR and also sets SkipSPLs.
                If FormMain.chkExceedsMaxLenIsErr.Checked Or pExceedsMaxLenIsErr Then
                    MsgLvl = "ERROR"
                    SkipSPLs = True                                              ' 130
                End If
                ' The second argument is a tab-separated log row: level, record count, message,
                ' original text and shortened text.
                DoErrorsNoReturn(Msg, MsgLvl & vbTab & InCnt & vbTab & Msg & vbTab & OrigFld & vbTab & OneFld, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)       ' 169
                ' The positive value 2147220732 is returned so callers can see that the text was
                ' shortened.
                LenAllowed = Math.Abs(-2147220732)                               ' 123 '115
            End If                                                              ' 115
            ' Because pObj is ByRef, the caller's variable receives the text. When the caller
            ' passes a property, VB copies the new value back into that property after the call
            ' returns.
            pObj = OneFld                                                             ' 178

        Catch ex As Exception
            ' Inside a Catch, VB fills Err.Number from the exception, so the special error number
            ' can be tested here.
            Ern = Err.Number                                                    ' 219
            Erd = ex.Message
            ' Only this one error number changes the return value, and it is returned as the
            ' negative number itself.
            If Ern = -2147220732 Then LenAllowed = Ern                          ' 169
            pOutReason = "QuickBooks Set Val Flds Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason += " " + ex.InnerException.Message
            End If
            Dim MaxExIn = Right(ex.StackTrace, 20)
            ' In testing mode the full stack trace is appended to the reason and execution stops
            ' in the debugger before the report.
            If MyTesting Then
                If ex.StackTrace IsNot Nothing Then
                    pOutReason += " " & ex.StackTrace.ToString
                End If
                Stop
            End If
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True) ' 169
        End Try                                                                 ' 207

        Return LenAllowed                                                       ' 115
    End Function

    ''' <summary>
    ''' Does the same field copy as QBSetValFlds, with the same skip and formatting rules, but uses
    ''' On Error jumps instead of Try/Catch. It also tries to read a maximum length from pObj
    ''' through a late-bound GetMaxLength call. The return is 0 normally and 2147220732 after
    ''' truncation. The error number -2147220732 is returned as that number and shown as a warning.
    ''' Any other error returns its own number after a critical report.
    ''' </summary>
    Public Function QBSetValFlds_2022_04_30( _
        pObj As Object, _
        pDat As Integer, _
        Optional pBlanksOK As Boolean = False, _
        Optional pFlds() As String = Nothing, _
        Optional pExceedsMaxLenIsErr As Boolean = False, _
        Optional pFormatPrice As Boolean = False, _
        Optional pFormatAmt As Boolean = False _
        ) As Integer

        Dim LenAllowed As Integer = 0                                           ' 115
        Dim LenFld As Integer                                                   ' 115
        Dim OneFld As String
        Dim OrigFld As String
        Dim MsgLvl As String

        Dim FldsToUse() As String = Flds                                       ' 123
        If Not IsNothing(pFlds) Then                                           ' 123
            FldsToUse = pFlds                                                  ' 123
        End If                                                                 ' 123

        ' This test runs before the error handler is installed, so a negative position returns 0
        ' directly.
        If pDat < 0 Then                                                      ' 123
            Return 0
        End If                                                                  ' 123

        On Error GoTo ErrPaths                                                  ' 207
        If Not IsNumeric(pDat) Then                                             ' 178
            fnDebug("QBSet Val Flds p Dat not numeric " & pDat, 5, False, True, True, False, "")
            Return 0
        End If
        ' This And does not short-circuit, but both sides are cheap, so an empty field with blanks
        ' not allowed simply returns 0.
        If Len(FldsToUse(pDat)) = 0 And pBlanksOK = False Then Return LenAllowed ' 115

        OneFld = FldsToUse(pDat)                                         ' 123
        If pFormatPrice Then                                                  ' 178
            OneFld = Format(Val(OneFld), FormatPrice)                         ' 178
        ElseIf pFormatAmt Then                                               ' 183
            OneFld = Format(Val(OneFld), FormatAmt)                           ' 183
        End If                                                               ' 178
        LenFld = Len(OneFld)                                                 ' 115
        OrigFld = OneFld                                                     ' 123

        LenAllowed = 0

        ' Resume Next guards the late-bound GetMaxLength call. If that call raises an error,
        ' LenAllowed becomes -3, which is not positive, so the full text is kept.
        On Error Resume Next                                                 ' 219
        Ern = Err.Number                                                    ' 219
        Erd = Err.Description
        If Ern <> 0 Then
            LenAllowed = pObj.GetMaxLength
            Ern = Err.Number                                                    ' 219
            Erd = Err.Description
            If Ern <> 0 Then                                                 ' 219
                LenAllowed = -3                                              ' 222
            End If                                                           ' 219
        End If                                                               ' 219
        ' The jump handler is restored so that any later failure goes to ErrPaths instead of being
        ' skipped.
        On Error GoTo ErrPaths                                               ' 219

        If LenFld > Val(LenAllowed) And Val(LenAllowed) > 0 Then ' 123
            OrigFld = OneFld                                                 ' 119
            OneFld = Left(OneFld, LenAllowed)                                ' 111
            Msg = "Msg1-Field Truncation of '" & OrigFld & "' to '" & OneFld & "', rec#=" & InCnt ' 205
            MsgLvl = "WARNING"                                               ' 205
            If FormMain.chkExceedsMaxLenIsErr.Checked Or pExceedsMaxLenIsErr Then
                MsgLvl = "ERROR"
                SkipSPLs = True                                              ' 130
            End If
            DoErrorsNoReturn(Msg, MsgLvl & vbTab & InCnt & vbTab & Msg & vbTab & OrigFld & vbTab & OneFld, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)       ' 169
            LenAllowed = Math.Abs(-2147220732)                               ' 123 '115
        End If                                                              ' 115
        pObj = OneFld                                                             ' 178

' This is the shared exit for the normal path and for both Resume targets in the handler.
ErrPathsX:
        Return LenAllowed                                                      ' 115

ErrPaths:
        Ern = Err.Number                                                    ' 219
        Erd = Err.Description
        Msg = "QuickBooks Set Val Flds Err " & Ern & " " & Erd & ", rec#=" & InCntWorkingOn & ", data=" & pDat ' 222  ' 219 ' 124
        If MyTesting Then
            Stop
            Exit Function
            Resume
        End If                                                               '246
        ' For this error number, LenAllowed takes the negative value, a warning is shown, and the
        ' function resumes at the shared exit.
        If Ern = -2147220732 Then LenAllowed = Ern                          ' 169
        If Ern = -2147220732 Then                                           ' 169
            DoErrorsNoReturn(Msg, "WARNING" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
            Resume ErrPathsX
        End If                                                              ' 169
        ' For any other error, the error number itself becomes the return value.
        LenAllowed = Ern
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, 1, True, "") ' 169
        Resume ErrPathsX

    End Function

    ''' <summary>
    ''' Chooses sNdxAR and Flds unless the caller passes its own index array or field array, then
    ''' delegates to QBSetValCommon. The result is QBSetValCommon's return value.
    ''' </summary>
    Public Function QBSetValS( _
        ByRef pObj As Object, _
        ByVal pDat As Object, _
        Optional ByVal pBlanksOK As Boolean = False, _
        Optional pExceedsMaxLenIsErr As Boolean = False, _
        Optional ByVal pNdxAR() As Short = Nothing, _
        Optional ByVal pFlds() As String = Nothing, _
        Optional ByVal pFormatPrice As Boolean = False, _
        Optional ByVal pFormatAmt As Boolean = False _
    ) As Integer

        Dim NdxARToUse() As Short = sNdxAR
        Dim FldsToUse() As String = Flds
        If Not IsNothing(pNdxAR) Then                                           ' 207
            NdxARToUse = pNdxAR                                                 ' 207
        End If                                                                  ' 207
        If Not IsNothing(pFlds) Then FldsToUse = pFlds

        ' The empty slot leaves QBSetValCommon's pExceedsMaxLenIsErr at its default of False. The
        ' price and amount flags are passed through.
        Return QBSetValCommon(pObj, pDat, NdxARToUse, FldsToUse, pBlanksOK, , pFormatPrice, pFormatAmt)

    End Function

    ''' <summary>
    ''' Transaction-row variant: it maps through tNdxAR into TrnsFlds, with no price or amount
    ''' formatting.
    ''' </summary>
    Public Function QBSetValT(
        ByRef pObj As Object,
        ByVal pDat As Object,
        Optional ByVal pBlanksOK As Boolean = False,
        Optional ByVal pExceedsMaxLenIsErr As Boolean = False) As Integer

        Return QBSetValCommon(pObj, pDat, tNdxAR, TrnsFlds, pBlanksOK, pExceedsMaxLenIsErr)

    End Function

    ''' <summary>
    ''' Looks up the value with two steps, pFlds(pAR(pDat)). For example, pDat = 2 with pAR(2) = 5
    ''' reads pFlds(5). It formats, optionally shortens, then writes the value. With a format flag
    ''' it calls pObj.SetAsString late-bound, so pObj must expose that method; otherwise it assigns
    ''' the text to pObj directly. The return is 0 normally, the maximum length if the user cancels
    ''' at the truncation prompt, 2147220732 after truncation, or the error number on failure.
    ''' </summary>
    Public Function QBSetValCommon(
        ByRef pObj As Object,
        ByVal pDat As Short,
        ByVal pAR() As Short,
        ByVal pFlds As Object,
        Optional ByVal pBlanksOK As Boolean = False,
        Optional ByVal pExceedsMaxLenIsErr As Boolean = False,
        Optional ByVal pFormatPrice As Boolean = False,
        Optional ByVal pFormatAmt As Boolean = False
   ) As Integer
        Dim TruncatedFld As String
        Dim OldFld As String
        Dim LenAllowed As Integer = 0                                       ' 115
        Dim MsgLvl As String

        On Error GoTo ErrPaths

        ' An unmapped field (negative entry) returns 0 and leaves pObj untouched.
        If pAR(pDat) < 0 Then Return LenAllowed
        If Len(pFlds(pAR(pDat))) = 0 AndAlso pBlanksOK = False Then Return LenAllowed  ' 115

        TruncatedFld = pFlds(pAR(pDat))
        ' Formatting happens before the length check, so any limit applies to the formatted text.
        If pFormatPrice Then                                            ' 178
            TruncatedFld = Format(Val(TruncatedFld), FormatPrice)                 ' 178
        ElseIf pFormatAmt Then                                      ' 183
            TruncatedFld = Format(Val(TruncatedFld), FormatAmt)                   ' 183
        End If                                                          ' 178
        LenAllowed = 0

        ' Under Resume Next, GetMaxLength is read only when Err.Number is nonzero at this point.
        ' If that read fails as well, -3 means no limit is applied.
        On Error Resume Next                                            ' 219

        Ern = Err.Number                                    ' 219
        Erd = Err.Description
        If Ern <> 0 Then
            LenAllowed = pObj.GetMaxLength
            Ern = Err.Number                                ' 219
            Erd = Err.Description
            If Ern <> 0 Then                                    ' 219
                LenAllowed = -3 'don't care just use original fld
            End If
        End If                                                  ' 219
        On Error GoTo ErrPaths

        ' Values containing a colon, such as the colon-separated hierarchical names split later in
        ' this module, always keep their full length.
        If Len(TruncatedFld) > Val(LenAllowed) _
        AndAlso Val(LenAllowed) > 0 _
        AndAlso Not TruncatedFld.Contains(":") Then
            OldFld = TruncatedFld                                               ' 178
            TruncatedFld = Left(TruncatedFld, LenAllowed)                       ' 178
            Msg = "Fld3 Truncation of '" & OldFld & "' to '" & TruncatedFld & "', rec#=" & InCnt ' 205
            MsgLvl = "WARNING"
            ' In simulation mode the message drops to INFO. The max-length-is-error check that
            ' follows still overrides it with ERROR.
            If FormMain.chkQBIIFSimulation.Checked Then MsgLvl = "INFO"
            If FormMain.chkExceedsMaxLenIsErr.Checked _
            OrElse pExceedsMaxLenIsErr Then
                Msg = "Not imported due to field over max lenFld3 Truncation of '" & OldFld & "' to '" & TruncatedFld & "', rec#=" & InCntWorkingOn   ' 205
                MsgLvl = "ERROR"                                                ' 205
                SkipSPLs = True                                                 ' 130
            End If
            DoErrorsNoReturnCancel(Msg, MsgLvl & vbTab & InCnt & vbTab & Msg & vbTab & OldFld & vbTab & TruncatedFld, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True, True)   ' 168
            ' A result of 2 in retB after the Yes/No/Cancel prompt jumps straight to the exit.
            ' pObj is left unchanged and the maximum length is returned.
            If retB = 2 Then GoTo ErrPataX                                      ' 168
            LenAllowed = Math.Abs(-2147220732)                                  ' 169 '115
        End If

        ' The possibly shortened text is parsed again with Val and formatted anew before it goes
        ' through SetAsString.
        If pFormatAmt OrElse pFormatPrice Then
            D = Val(TruncatedFld)
            If pFormatAmt Then
                pObj.SetAsString(Format(D, FormatAmt))            ' 157
            Else
                pObj.SetAsString(Format(D, FormatPrice))            ' 157
            End If
        Else
            pObj = TruncatedFld                             ' 157
        End If
ErrPataX:                                                               '213
        Return LenAllowed

' On any error the error number becomes the return value, and the message includes the raw field
' text.
ErrPaths:
        Ern = Err.Number
        Erd = Err.Description
        LenAllowed = CInt(Ern)
        Msg = "QuickBooks SET VAL common err=" & Ern & " " & Erd & ", rec#=" & InCnt & ", data=" & SetValFldText(pAR, pFlds, pDat) ' 158
        If MyTesting Then
            Stop
        Else
            ' This error number is reported at ERROR level and the function resumes at the normal
            ' exit, returning the negative number.
            If Ern = -2147220732 Then
                DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True) ' 169
                Resume ErrPataX                                                 ' 169
            End If
            ' Other errors are written to the debug log, shown in a critical message box, and
            ' followed by a call to CloseEnd.
            fnDebug(Msg, 5, False, True, True, False, "")                   ' 231
            MsgBox(Msg, MsgBoxStyle.Critical, "IIFImporter")                ' 231
            If MyTesting Then
                Stop
                Resume
            End If
            CloseEnd("")
        End If

    End Function

    ''' <summary>
    ''' Builds the field text for error messages. If any index or conversion fails, it returns an
    ''' empty string so that building the message cannot raise a second error.
    ''' </summary>
    Private Function SetValFldText(pAR() As Short, pFlds As Object, pDat As Short) As String
        Try
            Return CStr(pFlds(pAR(pDat)))
        Catch ex As Exception
            Return ""
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Scans the first InvoicePtr entries of InvoiceRefNoAR and InvoiceNameAR. A match needs both
    ''' the reference number and the name to agree, ignoring case. Each match adds its
    ''' InvoiceTxnIDAR value to pOutTxnAR and its position to pOutAnsPtrAR, and pNdx counts the
    ''' matches. The result is True when at least one entry matched. With InvoicePtr = 0 both arrays
    ''' keep four empty slots and the result is False.
    ''' </summary>
    Public Function GetInvoiceTxnID( _
       ByRef pFndNm As Object, _
       ByRef pFndRefNo As Object, _
       ByRef pOutTxnAR As Object, _
        ByRef pNdx As Object, _
        ByRef pOutAnsPtrAR As Object) _
        As Boolean

        On Error GoTo ErrPaths
        Dim i As Integer
        Dim n As String
        Dim DocNo As String
        pNdx = 0
        ' Both output arrays start with upper bound 3 (four slots) before the scan.
        pOutTxnAR = New Object(pNdx + 3) {}                                                         ' 123 '115
        pOutAnsPtrAR = New Object(pNdx + 3) {}                                                      ' 123 '115

        n = UCase(pFndNm)                                                   ' 110
        DocNo = UCase(pFndRefNo)                                            ' 115
        For i = 0 To InvoicePtr - 1                                     ' 112
            If (DocNo = UCase(InvoiceRefNoAR(i))) And n = UCase(InvoiceNameAR(i)) Then
                GetInvoiceTxnID = True

                ' The arrays grow by three more slots whenever the next write position passes the
                ' current upper bound.
                If pNdx > UBound(pOutTxnAR) Then
                    ReDim Preserve pOutTxnAR(pNdx + 3)                          ' 115
                    ReDim Preserve pOutAnsPtrAR(pNdx + 3)                       ' 115
                End If

                pOutAnsPtrAR(pNdx) = i
                pOutTxnAR(pNdx) = InvoiceTxnIDAR(i)                                ' 110
                pNdx += 1
            End If
            ' After every entry, pOutTxnAR is resized to upper bound pNdx. With two matches it
            ' ends with slots 0 to 2, where 0 and 1 hold transaction IDs and 2 is empty.
            ' pOutAnsPtrAR keeps three spare slots past the count.
            ReDim Preserve pOutTxnAR(pNdx)                                  ' 115
            ReDim Preserve pOutAnsPtrAR(pNdx + 3)                           ' 124

        Next
        Exit Function

' The result keeps any True already set before the error. The report labels the invoice cache as
' disabled.
ErrPaths:
        Ern = Err.Number                                                ' 219
        Erd = Err.Description
        Msg = "Get Invoice Txn ID Err=" & Ern & " " & Erd   ' 158
        If MyTesting Then
            Stop
            Exit Function
            Resume
        Else
            Msg = "Trans Cache Disabled due to error " & vbCrLf & Msg      ' 158
            DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)          ' 179
        End If
    End Function

    ''' <summary>
    ''' Opens the session, looks up the employee by pName, and builds a new Ipp Employee whose
    ''' FullyQualifiedName is set from pName. It then asks FormMain.EmployeeAddModCommonIIF to add
    ''' it ("A") when no employee index was found, or to modify it ("M") otherwise. The result is
    ''' True only when that call succeeds. The entry and exit debug lines run on every path.
    ''' </summary>
    Public Function EmployeeAddSubIIF(pNdxAR() As Short, Optional ByVal pName As String = "", Optional ByRef pOutReason As String = "") As Boolean ' 168
        Dim DoWhat As String
        Try                                                                     ' 207
            WhereAT = "quick books start Employee Mod qbFC rtn entered for "
            fnDebug("Employee Add Entered ", 5, False, True, True, False, "")   ' 188
            Dim OKToContinue As Boolean
            OKToContinue = QBOpen("", "", True, False, "", False, True, pOutReason)

            ' When the open fails, Exit Try skips to the exit logging and the result stays False.
            If Not OKToContinue Then Exit Try

            QBAPIV3Cl.ThisEmployeeNdx = QBAPIV3Cl.GetEmployeeNdx(pName, False, True, Nothing, "", "", "", "", "", False, False, pOutReason)         ' 206 ' 209 ' 212

            EmployeeAdd = New Intuit.Ipp.Data.Employee                          '206
            aQBCom.QBSetVal(EmployeeAdd.FullyQualifiedName, pName, False, False, False, True, False, "")              ' 212
            ' A negative ThisEmployeeNdx means no matching employee, so an add is requested.
            If QBAPIV3Cl.ThisEmployeeNdx < 0 Then                               '209
                DoWhat = "A"
            Else
                DoWhat = "M"                                                    ' 206
            End If                                                              ' 110

            If Not FormMain.EmployeeAddModCommonIIF(EmployeeAdd, DoWhat, Nothing, Nothing, "", "", pOutReason) Then          ' 106 remove pName
                lblMsgCurr.Text = pOutReason
                ' The duplicate-name error gets a longer explanation, because the same name may
                ' already belong to a customer or vendor.
                If pOutReason.Contains("name supplied already exists") Then
                    pOutReason = "Name may exist as a customer or vendor and cannot be added as an employee " & vbCrLf & pOutReason
                End If      ' 208
                Exit Try                                                        '129
            End If                                                              ' 103 106

            EmployeeAddSubIIF = True                                            ' 123

        Catch ex As Exception
            Ern = Err.Number                                                    ' 219
            Erd = ex.Message                                                        ' 123
            pOutReason = "Employee Add Sub IIF Err-=" & Err.Number & " " & ex.Message ' 123
            If ex.InnerException IsNot Nothing Then
                pOutReason += " " + ex.InnerException.Message
            End If
            Dim MaxExIn = Right(ex.StackTrace, 20)
            If MyTesting Then
                If ex.StackTrace IsNot Nothing Then
                    pOutReason += " " & ex.StackTrace.ToString
                End If
                Stop
            End If
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate",
                      MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try

        WhereAT = "quick books start Employee Mod qbFC rtn done "
        fnDebug("Employee Add IIF Exit " & EmployeeAddSubIIF, 5, False, True, True, False, "") ' 148 188

    End Function

    ''' <summary>
    ''' Only writes a debug line with its own result, which is always False, and pOutReason. It adds
    ''' and modifies nothing.
    ''' </summary>
    Public Function EmployeeAddModCommonIIFDoesNothing( _
        ByVal pObj As Object, _
        Optional ByRef pOutReason As String = "") _
    As Boolean

        On Error GoTo ErrPaths
ReDo:
        fnDebug("qbFC Employee Add Mod Exit " & EmployeeAddModCommonIIFDoesNothing & " " & _
                pOutReason, 5, False, True, True, False, "")

        Exit Function

ErrPaths:
        Ern = Err.Number
        Erd = Err.Description
        If MyTesting Then
            ' Error 438 is the VB runtime error for a member the object does not support. It is
            ' resumed at the next statement so that a missing member does not stop the logging.
            If Ern = 438 Then Resume Next                                       ' 160
            Stop
            If Ern = 438 Then Resume Next                                       ' 160
        End If
        If Ern = 438 Then Resume Next                                           '158

        ' Other errors copy the shared Msg into pOutReason, are reported, and resume at ReDo,
        ' which repeats the debug line.
        pOutReason = Msg
        DoErrorsNoReturn("QuickBooks Fc Employee Add Mod Common", "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        Resume ReDo

    End Function

    ''' <summary>
    ''' Adds one split line to the current credit card charge. If Doing is not "L", it first builds
    ''' the header through CreditCardChargeAddSubIIF. It then reads the line fields through
    ''' GetFldSNdxIfThere into shared variables and negates the amount. A positive negated amount
    ''' becomes a purchase line; anything else becomes a credit card credit line. The result comes
    ''' from whichever add was called, or False after an exception.
    ''' </summary>
    Public Function CreditCardChargeLineAddSubIIF(Optional ByRef pOutReason As String = "") As Boolean ' 205 ' 208
        Dim rL As String
        Dim WorkStr As String
        Dim i As String
        Dim doit As Boolean
        Dim RefNdx As String = ""

        ' The reason is cleared so that text left from an earlier record does not show up in this
        ' line's exit log.
        pOutReason = ""                                                         ' 208

        retB = 0                                                                ' 170

        ' The header's result is not checked. The header routine reports its own failures, and it
        ' sets Doing to "L" even when the add fails.
        If Doing <> "L" Then CreditCardChargeAddSubIIF(pOutReason)              ' 161 181
        Try                                                                     ' 207 208
            rL = "Credit Card Charge Line Add Sub IIF Entry "                      ' 166
            fnDebug(rL, 5, False, True, True, False, "")                        ' 188

            Dim DeptName As String = ""

            ' The account column of the split row is passed to the line adds as RefNdx.
            Call GetFldSNdxIfThere(RefNdx, pgmfACCNT, False, False, Nothing)

            Call GetIfThere(Item, sNdxAR, pgmfInvItem, Flds, False, 0, False, True, True, "")                    '126
            Call GetFldSNdxIfThere(ClassName, pgmfClass, False, False, Nothing)                        '115
            Call GetFldSNdxIfThere(CostStr, pgmFCost, False, False, Nothing)                           '115
            Call GetFldSNdxIfThere(LineAmtStr, pgmfAMOUNT, False, False, Nothing)                      '115
            TheAmt = LineAmtStr                                                 '126
            Call GetFldSNdxIfThere(CustomerNm, pgmfCUSTOMER, False, False, Nothing)                    ' 105
            Call GetFldSNdxIfThere(i, pgmfNAME, False, False, Nothing)                                 '129
            Call GetFldSNdxIfThere(Desc, pgmFDesc, False, False, Nothing)                              ' 105
            Call GetFldSNdxIfThere(Memo, pgmfMEMO, False, False, Nothing)                              '157
            Call GetFldSNdxIfThere(Item, pgmfInvItem, False, False, Nothing)                           ' 161 
            Call GetFldSNdxIfThere(WorkStr, pgmfInvItem, False, False, Nothing)                        '184 
            Call GetFldSNdxIfThere(QtyStr, pgmFQNTY, False, False, Nothing)                            ' 116
            Call GetFldSNdxIfThere(DeptName, pgmfDepartment, False, False, Nothing)                    ' 159

            ' The IIF split amount is negated. For example, "-25.00" gives 25, which is positive
            ' and takes the purchase-line branch with LineAmtStr formatted as 25. "40" gives -40
            ' and takes the credit-line branch.
            D = -Val(TheAmt)                                                      ' 124
            LineAmtDbl = D
            LineAmtStr = LineAmtDbl.ToString(FormatAmt)                         ' 158
            If D > 0 Then
                doit = aQBCom.PurchaseLineAddSub(IPPLineAR, CustomerNm, TheDate, _
                Item, "", QtyStr, CostStr, LineAmtStr, Desc, "", "", ClassName, "", Memo, RefNdx, "", "", "", Nothing, Nothing, False, False, False, Nothing, "", pOutReason)
            Else
                i = ""                                                          ' 126
                ' In the credit branch the cost is negated through FixVal and formatted with
                ' FormatCost. The unformatted TheAmt is passed as the amount.
                If CostStr <> "" Then i = Format(-FixVal(CostStr, False, True), FormatCost)  ' 124
                WorkStr = ""
                If LineAmtStr <> "" Then WorkStr = _
                    Format(-FixVal(LineAmtStr, False, True), FormatAmt)
                doit = aQBCom.CreditCardCreditLineAddSub(IPPLineAR, CustomerNm, TheDate, Item, "", QtyStr, i, TheAmt, Desc, "", "", ClassName, "", Memo, RefNdx, "", "", "", Nothing, Nothing, False, False, False, Nothing, "", pOutReason)
            End If

        Catch ex As Exception
            pOutReason = "Credit Card Charge Line Add Sub Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason += " " + ex.InnerException.Message
            End If
            Dim MaxExIn = Right(ex.StackTrace, 10)
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate",
            MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try                                                               ' 161

        ' The exit log records the add result and reason on every path, including after a caught
        ' exception.
        rL = "Credit Card Charge Line Add Sub IIF Exit " & doit & ", Reason=" & pOutReason ' 166
        fnDebug(rL, 5, False, True, True, False, "")                            ' 182

        Return doit                                                         ' 161

    End Function

    ''' <summary>
    ''' Builds the credit card charge header from the transaction row. It first sets Doing to "L" so
    ''' the following line calls do not build the header again. It then reads the account, document
    ''' number and memo, and settles the date. The header is created through
    ''' aQBCom.CreditCardChargeAddSub with the name type "Vendor", and the created object is kept in
    ''' CreditCardChargeAdd. The result is True only when that add succeeds.
    ''' </summary>
    Public Function CreditCardChargeAddSubIIF(Optional ByRef pOutReason As String = "") As Boolean
        Dim acct As String = ""                                             ' 113
        Dim LineMemo As String = ""
        Dim i As Integer
        Dim doit As Boolean
        Try                                                                     ' 207 208
            fnDebug("Credit Card Charge Add Sub IIF Entry ", 5, False, True, True, False, "")        ' 115 188
            ' Doing is set before anything can fail, so even a failed header stops the line
            ' routine from retrying it.
            Doing = "L"

            Call QBOpen("", "", True, False, "", False, True, "")                        ' 201

            Call GetFldTrnsNdxIfThere(acct, pgmfACCNT, False, False)      ' 184
            Call GetFldTrnsNdxIfThere(TheRefNo, pgmfDOCNUM, False, False)                        ' 115

            ' A blank date, or the override checkbox, makes the date picker's text the transaction
            ' date.
            If TheDate = "" OrElse FormMain.chkTransDate.Checked Then ' 131 181
                TheDate = FormMain.dtpTrnsDate.Text                             ' 131
                ' IndexOf is zero-based, so Left(TheDate, i) keeps exactly the text before the
                ' first hyphen. For example, a hyphen at index 10 keeps 10 characters. With no
                ' hyphen (-1) the whole text is kept.
                i = TheDate.IndexOf("-")
                If i > -1 Then
                    TheDate = Left(TheDate, i)                              ' 112
                End If
            End If

            GetFldTrnsNdxIfThere(Memo, pgmfMEMO, False, False)                                ' 113
            doit = aQBCom.CreditCardChargeAddSub(TheName, TheDate, "", "Vendor", TheRefNo, Nothing, Memo, ClassName, "", acct, "", LineMemo, "", True, "", Nothing, TheAmt, False, CreditCardChargeAdd, True, Nothing, pOutReason)  ' 168 ' 180
            ' A failed add is reported with a Cancel choice and the function returns False. The
            ' Finally block still writes the exit log.
            If Not doit Then                                                       ' 113
                pOutReason = "Unable to create Credit Card Add " & pOutReason & vbCrLf & " Name=" & TheName & " Record#=" & InCntWorkingOn
                DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, _
                               "YES to continue, NO to terminate, Cancel to cancel operation", _
                               MsgBoxStyle.YesNo, 7, False, False, True, True)
                Exit Function
            End If
            Return True                                                     ' 125 128

        Catch ex As Exception
            pOutReason = "Credit Card Charge Add Sub Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason += " " + ex.InnerException.Message
            End If
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate",
            MsgBoxStyle.YesNo, 7, False, False, True, True)
        Finally                                                             ' 207
            fnDebug("Credit Card Charge Add Sub IIF Exit " & _
                        doit & ", Reason=" & pOutReason, 5, False, True, True, False, "")
        End Try                                                             ' 132 209
    End Function

    ''' <summary>
    ''' Builds the credit card credit header. It follows the same steps as the charge header: set
    ''' Doing to "L", open the session, read the account, document number, date and memo from the
    ''' transaction row. It then calls aQBCom.CreditCardCreditAddSub with name type "V" and keeps
    ''' the created object in CreditCardCreditAdd. The result is True only when the add succeeds,
    ''' and the Finally block logs every exit.
    ''' </summary>
    Public Function CreditCardCreditAddSubIIF(Optional ByRef pOutReason As String = "") As Boolean ' 194 205 ' 208
        Dim acct As String = ""                                             ' 113
        Dim LineMemo As String = ""
        Dim i As Integer
        Dim doit As Boolean

        Try                                                                     ' 207 208
            fnDebug("Credit Card Credit Add Sub IIF Entered ", 5, False, True, True, False, "") ' 188
            B = False                                                           ' 171
            If B Then                                                           ' 171
                doit = RefundReceiptAddSubIIF(tNdxAR, TrnsFlds, Nothing, pOutReason)                   ' 194
                Return doit
            End If

            Doing = "L"
            Call QBOpen("", "", True, False, "", False, True, "")

            Call GetFldTrnsNdxIfThere(acct, pgmfACCNT, False, False)      ' 184
            Call GetFldTrnsNdxIfThere(TheRefNo, pgmfDOCNUM, False, False)                        ' 115

            ' The date rule matches the charge header: a blank date or the checkbox takes the
            ' picker text up to its first hyphen.
            If TheDate = "" OrElse FormMain.chkTransDate.Checked Then ' 131 181
                TheDate = FormMain.dtpTrnsDate.Text                             ' 131
                i = TheDate.IndexOf("-")
                If i > -1 Then
                    TheDate = Left(TheDate, i)                              ' 112
                End If
            End If

            GetFldTrnsNdxIfThere(Memo, pgmfMEMO, False, False)                                ' 113
            doit = aQBCom.CreditCardCreditAddSub(TheName, TheDate, "", "V", TheRefNo, Nothing, Memo, ClassName, "", acct, "", LineMemo, "", True, "", Nothing, TheAmt, True, CreditCardCreditAdd, True, Nothing, pOutReason) ' 179
            ' On failure the reason gains the name and record number and is reported with a Cancel
            ' choice, and the result is False.
            If Not doit Then                                                       ' 113
                pOutReason = "Unable to create Credit Card Credit Add " & pOutReason & vbCrLf & " Name=" & TheName & " Record#=" & InCntWorkingOn
                DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, _
                               "YES to continue, NO to terminate, Cancel to cancel operation", _
                               MsgBoxStyle.YesNo, 7, False, False, True, True)
                Exit Function
            End If

            Return True

        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Credit Card Credit Add Sub IIF Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason += " " + ex.InnerException.Message
            End If
            Dim MaxExIn = Right(ex.StackTrace, 10)
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate",
            MsgBoxStyle.YesNo, 7, False, False, True, True)
        Finally                                                             ' 207
            fnDebug("Credit Card Credit Add Sub IIF Exit " & doit & " " & pOutReason, 5, False, True, True, False, "") ' 132 188 209
        End Try                                                             ' 132

    End Function

    ''' <summary>
    ''' Adds one split line to the current credit card credit, building the header first when Doing
    ''' is not "L". It reads the same split fields as the charge line and negates the amount. Both
    ''' branches call PurchaseLineAddSub. When the negated amount is zero or negative, it passes the
    ''' negated, FormatCost-formatted cost and the unformatted TheAmt. Otherwise it passes the raw
    ''' cost and the formatted line amount.
    ''' </summary>
    Public Function CreditCardCreditLineAddSubIIF(Optional ByRef pOutReason As String = "") As Boolean  ' 208
        Dim rL As String
        Dim WorkStr As String
        Dim i As String
        Dim doit As Boolean
        Dim RefNdx As String = ""
        Dim DeptName As String = ""

        pOutReason = ""                                                         ' 208

        retB = 0                                                                ' 170
        Try                                                                     ' 207 208
            rL = "Credit Card Credit Line Add Sub IIF Entry "                      ' 185
            fnDebug(rL, 5, False, True, True, False, "") ' 185

            B = False
            If B Then
                doit = RefundReceiptLineAddSubIIF(Nothing, "", "", False, False, "", "", "", "--Ignore--", pOutReason)
                Exit Try
            End If

            ' The header call sits inside this Try, so an exception from the header is caught and
            ' reported here, and the line result stays False.
            If Doing <> "L" Then CreditCardCreditAddSubIIF(pOutReason)         '181

            Call GetFldSNdxIfThere(RefNdx, pgmfACCNT, False, False, Nothing)
            Call GetIfThere(Item, sNdxAR, pgmfInvItem, Flds, False, 0, False, True, True, "")                    '126
            Call GetFldSNdxIfThere(ClassName, pgmfClass, False, False, Nothing)                        '115
            Call GetFldSNdxIfThere(CostStr, pgmFCost, False, False, Nothing)                           '115
            Call GetFldSNdxIfThere(LineAmtStr, pgmfAMOUNT, False, False, Nothing)                      '115
            TheAmt = LineAmtStr                                                 '126
            Call GetFldSNdxIfThere(CustomerNm, pgmfCUSTOMER, False, False, Nothing)                    ' 105
            Call GetFldSNdxIfThere(i, pgmfNAME, False, False, Nothing)                                 '129
            Call GetFldSNdxIfThere(Desc, pgmFDesc, False, False, Nothing)                              ' 105
            Call GetFldSNdxIfThere(Memo, pgmfMEMO, False, False, Nothing)                              '157
            Call GetFldSNdxIfThere(Item, pgmfInvItem, False, False, Nothing)                           ' 161 
            Call GetFldSNdxIfThere(WorkStr, pgmfInvItem, False, False, Nothing)                        '184 
            Call GetFldSNdxIfThere(QtyStr, pgmFQNTY, False, False, Nothing)                            ' 116
            Call GetFldSNdxIfThere(DeptName, pgmfDepartment, False, False, Nothing)                    ' 159

            ' For example, an IIF amount of "-10" gives 10, which is positive and uses the
            ' formatted LineAmtStr. An amount of "10" gives -10 and uses the negated-cost branch.
            D = -Val(TheAmt)                                                      ' 124
            LineAmtDbl = D
            LineAmtStr = LineAmtDbl.ToString(FormatAmt)                         ' 158
            If D > 0 Then
                doit = aQBCom.PurchaseLineAddSub(IPPLineAR, CustomerNm, TheDate, _
                Item, "", QtyStr, CostStr, LineAmtStr, Desc, "", "", ClassName, "", Memo, RefNdx, "", "", "", Nothing, Nothing, False, False, False, Nothing, "", pOutReason)
            Else
                i = ""                                                          ' 126
                If CostStr <> "" Then i = Format(-FixVal(CostStr, False, True), FormatCost)  ' 124
                WorkStr = ""
                If LineAmtStr <> "" Then WorkStr = _
                    Format(-FixVal(LineAmtStr, False, True), FormatAmt)
                doit = aQBCom.PurchaseLineAddSub(IPPLineAR, CustomerNm, TheDate, Item, "", QtyStr, i, TheAmt, Desc, "", "", ClassName, "", Memo, RefNdx, "", "", "", Nothing, Nothing, False, False, False, Nothing, "", pOutReason)
            End If

        Catch ex As Exception
            pOutReason = "Credit Card Credit Line Add Sub Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason += " " + ex.InnerException.Message
            End If
            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate",
            MsgBoxStyle.YesNo, 7, False, False, True, True)
        End Try                                                               ' 161 207

        ' The result and reason are logged after the Try, so they are logged whether the add
        ' succeeded, failed, or threw.
        rL = "Credit Card Credit Line Add Sub IIF Exit " & doit & _
        " " & pOutReason
        fnDebug(rL, 5, False, True, True, False, "")                            ' 188 ' 185

        Return doit                                                         ' 161

    End Function

    ''' <summary>
    ''' Ensures that the class named in the record's name field exists. A name that is already known
    ''' returns True at once. Otherwise the name is split on ":", the parent path (all segments but
    ''' the last) is looked up in the cache, then queried, then added if still missing. The last
    ''' segment is then added under that parent. The result is True when the class exists or was
    ''' added, and the outcome is logged with DoWriteLog.
    ''' </summary>
    Public Function ClassAddSubIIF(
            Optional ByVal pParent As String = "",
            Optional ByVal pActive As String = "",
            Optional ByRef pCol As Collection = Nothing,
            Optional ByRef pOutAR() As String = Nothing,
            Optional ByRef pOutRetObj As Intuit.Ipp.Data.Class = Nothing,
            Optional ByRef pOutReason As String = ""
        ) As Boolean

        Dim i As String
        Dim ndx As Integer
        Dim i2 As Integer
        Dim PartAR() As String
        Dim ClassName As String
        Dim sn As String
        Dim LastName As String
        Dim ParentTemp As String
        Dim NewClassRet As Intuit.Ipp.Data.Class

        ' The class-object output is cleared up front so callers never see an object from an
        ' earlier call.
        pOutRetObj = Nothing

        On Error GoTo ErrPaths

        fnDebug("Class Add Sub IIF Entry ClassAddLevel=" & ClassAddLevel, 5, False, True, True, False, "")       ' 89
        ' A -3 left by the blank-parent path is reset to 0 here before the counter is raised.
        If ClassAddLevel < 0 Then ClassAddLevel = 0                                 ' 123

        QBOpen("", "", True, False, "", False, True, "")

        ' Incremented on entry. It is decremented at ExitRoutine, which is reached after an add,
        ' an existing class, or a failed add.
        ClassAddLevel += 1

        GetFldSNdxIfThere(i, pgmfNAME, True, False, Nothing)
        ' A nonnegative index means the full name is already known. The routine returns True
        ' through ExitRoutine, which undoes the increment.
        ndx = QBAPIV3Cl.GetClassNdx(i, "", True, pOutReason)                       '29
        If ndx > -1 Then                                                           '47
            ClassAddSubIIF = True
            GoTo ExitRoutine
        End If

        ParentTemp = pParent

        GetFldSNdxIfThere(sn, pgmfNAME, False, False, Nothing)

        i = sn
        ' Split always yields at least one element, so PartAR(i2) below is the last segment. For
        ' "A:B:C", PartAR holds A, B, C, i2 is 2, and LastName is "C".
        PartAR = Split(i, ":")                                                  '43
        i2 = UBound(PartAR)                                                     ' 49
        WhereAT = "CASI, 11111 sn=" & LastName & " i2=" & i2                    ' 89
        LastName = PartAR(i2)                                                   '43

        If i2 > 0 Then
            sAR = PartAR
            i2 = UBound(sAR)                                                    ' 50
            WhereAT = "CASI, 11111 aaa sn=" & LastName & " i2=" & i2            ' 89
            If i2 > 0 Then
                sAR(i2) = ""                                                    ' 51
                ' Blanking the last element and joining gives "A:B:" for the example above. The
                ' trailing colon is then dropped, leaving the parent path "A:B".
                i = Join(sAR, ":")
                If Right(i, 1) = ":" Then i = Left(i, Len(i) - 1)
            End If
            ' A name such as ":C" leaves an empty parent path. The routine reports an error, sets
            ' the counter to -3, and returns False without passing through ExitRoutine.
            If i = "" Then
                Msg = "Item Inventory add sub - Parent is blank err:"      ' 88
                DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt - 1 & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)              ' 227
                ClassAddLevel = -3                                              ' 227
                Exit Function                                                   ' 227
            End If
            WhereAT = "CASI, 2222 sn=" & LastName & " i=" & ndx                 ' 89
            ClassName = i                                                       ' 98

            ndx = QBAPIV3Cl.GetClassNdx(ClassName, "", True, pOutReason)        ' 50
            If ndx < 0 Then
                ' The cache is refreshed by a query and searched again only when the query
                ' succeeds. If the query fails, ndx stays negative and the parent add below is
                ' attempted.
                If Not aQBCom.ClassQuerySub(ClassCollection, ClassName, "", "", "", Nothing, Nothing, Nothing, "", Nothing, Nothing, Nothing, pOutReason) Then
                Else
                    ndx = QBAPIV3Cl.GetClassNdx(ClassName, "", True, pOutReason)    ' 167
                End If
            End If
            If ndx < 0 Then
                ' If the parent path cannot be added, the routine returns False through
                ' ExitRoutine, and the leaf is not attempted.
                If Not aQBCom.ClassAddSub(ClassName, "", "", Nothing, Nothing, NewClassRet, i, Nothing, Nothing, Nothing, Nothing, pOutReason) Then       ' 31 '+51
                    GoTo ExitRoutine                                            ' 64
                End If
                WhereAT = "CASI, 55555 sn=" & LastName & " ClassAddLevel=" & ClassAddLevel                      ' 89
                sn = Trim(PartAR(ClassAddLevel - 1))                            ' 85
            End If

        Else ' for 1 Level
            ' A single-segment name has no parent, so the empty ClassName adds the class at the
            ' top level.
            ClassName = ""                                                      ' 31 102
            sn = Trim(PartAR(i2))
        End If

        sn = LastName
        ' The leaf segment is added under the parent path held in ClassName. The result object
        ' comes back in NewClassRet.
        If Not aQBCom.ClassAddSub(sn, ClassName, pActive, Nothing, Nothing, NewClassRet, Nothing, Nothing, Nothing, Nothing, Nothing, pOutReason) Then   '50  '21      ' 31
            GoTo ExitRoutine
        End If

        ' The log row is tab-separated: INFO, record number, class name, then a description with
        ' the transaction reference.
        i = "INFO" & vbTab & InCntWorkingOn & vbTab & sn & vbTab & "Class " & sn & " Added via ref=" & TheRefNo & " Rec#=" & InCntWorkingOn

        DoWriteLog(sn, "", "", "", "CLASS", i, ClassRet, "Added", "", "")
        ClassAddSubIIF = True

' The normal success path and every failure that jumps here lower the counter by one, balancing
' the increment on entry.
ExitRoutine:
        ClassAddLevel -= 1                                              ' 123
        fnDebug("Class Add Sub IIF exit " & ClassAddSubIIF & " " & pOutReason & " ClassAddLevel=" & ClassAddLevel, 5, False, True, True, False, "")    ' 89
        Exit Function

ErrPaths:
        Ern = Err.Number                                                    ' 219
        Erd = Err.Description
        Msg = "Class Add Sub IIF err=" & Ern & " " & Erd & vbCrLf & WhereAT
        If MyTesting Then
            Stop
            Resume                                                              ' 244
        End If
        ' Error -2147220725 is skipped, and execution continues at the statement after the one
        ' that failed.
        If Err.Number = -2147220725 _
        Then Resume Next                                                        ' 159
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, True)
        ' A result of 2 in retB from the Yes/No/Cancel prompt shows the canceled message on the
        ' main form. The routine then still exits through ExitRoutine.
        If retB = 2 Then FormMain.lblMsg.Text = "Operation Canceled (CAS1231)"
        Resume ExitRoutine
    End Function

    ''' <summary>
    ''' Ensures that the department named in the record exists, using the same colon-splitting steps
    ''' as ClassAddSubIIF. A known name returns True at once. Otherwise the parent path is queried
    ''' and, if the query fails, added through QBAPIDepartmentAddSub. The last segment is then added
    ''' under the parent and logged. The result is True only after the leaf add succeeds and is
    ''' logged.
    ''' </summary>
    Public Function DepartmentAddSubIIF(
                   Optional ByVal pParent As String = "",
                   Optional ByVal pActive As String = "",
                   Optional ByRef pCol As Collection = Nothing,
                   Optional ByRef pOutAR() As String = Nothing,
                   Optional ByRef pOutRetObj As Intuit.Ipp.Data.Department = Nothing,
                   Optional ByRef pOutReason As String = ""
                   ) As Boolean                                                         '79
        ' This Static counter belongs to this routine alone and keeps its value across calls. It
        ' hides the module's ClassAddLevel field inside this routine.
        Static ClassAddLevel As Integer
        Dim i As String
        Dim ndx As Integer
        Dim i2 As Integer
        Dim PartAR() As String
        Dim ClassName As String
        Dim sn As String
        Dim LastName As String
        Dim ParentTemp As String
        Dim NewDeptRet As Intuit.Ipp.Data.Department
        On Error GoTo ErrPaths
        pOutRetObj = Nothing                                                   ' 173

        QBOpen("", "", True, False, "", False, True, "")                        ' 184

        GetFldSNdxIfThere(i, pgmfNAME, True, False, Nothing)
        ndx = QBAPIV3Cl.GetDepartmentNdx(i, "", False, True, pOutReason)        '29
        ' An existing department returns before the counter is raised, so this path leaves the
        ' counter unchanged.
        If ndx > -1 Then Return True  '77     '47

        ClassAddLevel += 1                                                      ' 89 123

        ParentTemp = pParent

        GetFldSNdxIfThere(sn, pgmfNAME, False, False, Nothing)

        i = sn
        PartAR = Split(i, ":")                                                  '43
        i2 = UBound(PartAR)                                                     ' 49
        LastName = PartAR(i2)

        ' For "A:B:C" the parent path becomes "A:B" and the leaf "C". A single segment keeps
        ' ClassName empty so the department is added at the top level.
        If i2 > 0 Then
            sAR = PartAR
            i2 = UBound(sAR)                                                    ' 50
            If i2 > 0 Then
                sAR(i2) = ""                                                    ' 51
                i = Join(sAR, ":")
                If Right(i, 1) = ":" Then i = Left(i, Len(i) - 1)
            End If
            ' An empty parent path, as with ":C", is reported, sets the counter to -3, and returns
            ' False.
            If i = "" Then
                Msg = "Item Inventory add sub - Parent is blank err:" ' 88
                DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt - 1 & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)             ' 229
                ClassAddLevel = -3                                              ' 229
                Exit Function                                                       ' 229
            End If
            ClassName = i

            ndx = QBAPIV3Cl.GetDepartmentNdx(ClassName, "", False, True, pOutReason)   ' 50
            If ndx < 0 Then
                If Not aQBCom.DepartmentQuerySub(DepartmentCollection, ClassName, "", "", Nothing, Nothing, Nothing, "", Nothing, Nothing, Nothing, pOutReason) Then
                    ' The parent is added only when the department query returns False. A failed
                    ' parent add returns False at once.
                    If Not QBAPIV3Cl.QBAPIDepartmentAddSub(ClassName, "", i, "", pOutRetObj, "") Then  ' 64
                        Exit Function                                               ' 64
                    End If
                    sn = Trim(PartAR(ClassAddLevel - 1))                        ' 85
                End If
            End If
        Else
            ClassName = ""
            sn = Trim(PartAR(i2))
        End If

        sn = LastName
        ' The leaf is added with ClassName as its parent. A failure returns False immediately,
        ' without the log row or the counter decrement.
        If Not QBAPIV3Cl.QBAPIDepartmentAddSub(sn, ClassName, "", "", NewDeptRet, pOutReason) Then   '50  '21      ' 31 ' 170
            Exit Function
        End If

        i = "INFO" & vbTab & InCntWorkingOn & vbTab & sn & vbTab & "Department " & sn & " Added via ref=" & TheRefNo & " Rec#=" & InCntWorkingOn

        ' The added department is written to the log with the object from DepartmentRet.
        DoWriteLog(sn, "", "", "", "Department", i, DepartmentRet, "Added", "", "")
        DepartmentAddSubIIF = True

ExitRoutine:
        ClassAddLevel -= 1                                                  ' 123
        fnDebug("Department Add Sub IIF exit " & DepartmentAddSubIIF & " " & pOutReason & " level=" & ClassAddLevel, 5, False, True, True, False, "") ' 89 185 188
        Exit Function

ErrPaths:
        Ern = Err.Number                                                    ' 219
        Erd = Err.Description
        Msg = "Department Add Sub IIF err=" & Ern & " " & Erd & vbCrLf & WhereAT
        If MyTesting Then
            Stop
            Resume                                                              ' 244
        End If
        ' Error -2147220725 resumes at the next statement. Any other error is reported with a
        ' Cancel choice, and the routine then exits without lowering the counter.
        If Err.Number = -2147220725 _
        Then Resume Next                                                      ' 159
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCnt & vbTab & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, True)
        If retB = 2 Then FormMain.lblMsg.Text = "Operation Canceled (CAS1231)"
        Exit Function

    End Function

End Module
