' Copies caller data into late-bound target objects, with optional blank skipping, length
' truncation, two-decimal amount or price formatting, and storage either by plain assignment or
' through the target's SetAsString method. The length limit comes either from the target's own
' GetMaxLength or from the caller, and data is cut with Left before it is stored. Failures are
' logged with fnDebug, copied into pOutReason and raised with DoErrorsNoReturn; where a Cancel
' choice is offered, a Cancel answer read back from the shared RetB sets bStop.
' CheckCustomerBounds1 keeps the parallel customer arrays at one common size, either creating them
' fresh or growing them as CustomerNdx advances.
Option Compare Text

Imports System.Runtime.InteropServices
Imports System.Web
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Sets pObj from pDat, truncating to the target's reported maximum length when that is known.
    ''' Blank data is skipped unless pBlanksOK is set, and errors are reported through pOutReason
    ''' and a Yes/No/Cancel prompt rather than thrown.
    ''' </summary>
    Sub QBSetValRef(ByRef pObj As Object, ByVal pDat As String,
                  Optional ByVal pBlanksOK As Boolean = False,
                  Optional ByVal pAsString As Boolean = False,
                  Optional ByVal pAmtFormat As Boolean = False,
                  Optional ByRef pOutReason As String = "")

        Dim lmaxlen As Integer
        Dim rtndat As String

        On Error GoTo Err_Hand

        If pDat = "" And Not pBlanksOK Then Exit Sub
        If Len(pDat) = 0 And Not pBlanksOK Then Exit Sub

        ' Resume Next is only for the GetMaxLength probe, since not every target exposes that
        ' member; a failure there must not jump to Err_Hand.
        On Error Resume Next
        lmaxlen = pObj.GetMaxLength

        If lmaxlen <> 0 Then
            Ern = Err.Number
            Erd = Err.Description

            If Ern <> 0 Then
                lmaxlen = pObj.GetMaxLength()
                Ern = Err.Number
                Erd = Err.Description

                If Ern <> 0 Then
                    ' -3 marks "no usable limit", and the check below ignores any limit that is
                    ' not positive.
                    lmaxlen = -3
                End If
            End If
        End If

        ' With a limit of 5, "ABCDEFGHIJ" is logged and cut to "ABCDE"; a limit of 0 or -3 leaves
        ' the data whole.
        If Len(pDat) > lmaxlen And lmaxlen > 0 Then

            Msg = "Length Exceeded Maximum - truncating " & pDat
            fnDebug(Msg, 5, False, True, True, False, False)

            pDat = Left(pDat, lmaxlen)
        End If
        rtndat = pDat
        ' Val reads the leading number, so "12.5" becomes "12.50" and a non-numeric "abc" becomes
        ' "0.00".
        If pAmtFormat Then
            rtndat = Format(Val(pDat), "0.00")
        End If

        ' From here on, a rejected value goes to ErrHand1, which names the target system in its
        ' message, instead of the generic Err_Hand.
        On Error GoTo ErrHand1

        If pAsString = True Then
            pObj.SetAsString(rtndat)
        Else
            pObj = pDat
        End If

        lmaxlen = lmaxlen
Returner:
        Exit Sub

ErrHand1:
        Ern = Err.Number
        Erd = Err.Description

        Msg = "Error - data (" & pDat & ") is not acceptable to " & AccntAp
        fnDebug(Msg, 5, False, True, True, False, False)
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & Msg, "Hit YES to continue, NO to terminate, Cancel to STOP process", vbYesNoCancel, vbNo, False, False, True, 1, True, Nothing)
        ' Cancel asks the whole run to halt by setting the shared bStop flag and the status text;
        ' Yes and No only end this call.
        If RetB = vbCancel Then bStop = True : formMainlblMsgText = "Operation Stopped (QSV2057)"
        If MyTesting Then Stop : Exit Sub : Resume
        Resume Returner

Err_Hand:

        Ern = Err.Number
        Erd = Err.Description
        Msg = "QuickBooks Set Val Ref err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume Returner : Resume

        Msg &= " Data=" & pDat
        If pObj IsNot Nothing Then

        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & Msg, "Hit YES to continue, NO to terminate, Cancel to STOP process", vbYesNoCancel, vbNo, False, False, True, 1, True, Nothing)
        If RetB = vbCancel Then bStop = True : formMainlblMsgText = "Operation Stopped (QSV2057)"
        Resume Returner

    End Sub

    ''' <summary>
    ''' Assigns pDat to pObj unless it is null or empty and blanks are not allowed; the Boolean
    ''' result tells whether the assignment happened.
    ''' </summary>
    Shared Function QBSetValNG(ByRef pObj As Object, ByVal pDat As String, Optional ByVal pBlankOK As Boolean = False) As Boolean

        If String.IsNullOrEmpty(pDat) AndAlso Not pBlankOK Then Return False

        pObj = pDat
        Return True
    End Function
    ''' <summary>
    ''' Richer setter that accepts any value, truncates only to a caller-supplied pMaxLen, and can
    ''' format the value as an amount or a price before storing it. It returns True on success, and
    ''' also when there is nothing to store. It returns False after a reported failure.
    ''' </summary>
    Shared Function QBSetVal(ByRef pObj As Object, ByVal pDat As Object,
                        Optional ByVal pBlanksOK As Boolean = False,
                        Optional ByVal pAsString As Boolean = False,
                        Optional ByVal pFormatAmt As Boolean = False,
                        Optional ByVal pCheckLen As Boolean = True,
                        Optional ByVal pFormatPrice As Boolean = False,
                        Optional ByVal pMaxLen As Integer = -4,
                        Optional ByRef pOutReason As String = "") As Boolean

        Dim lmaxlen As Integer
        Dim lvc As String
        Dim lfvt As Microsoft.VisualBasic.VariantType
        Dim lErrorMSG As String = ""
        Dim OKTruncatedData As String = ""
        Dim lInData As String = ""

        Try

            lInData = CStr(pDat)

            Ern = 0
            Try

                ' The variant type is captured only so that a SetAsString failure can include it
                ' in its message.
                lvc = VarType(pDat).ToString
                lfvt = VarType(pDat)
            Catch ex6 As Exception
                lmaxlen = lmaxlen
            End Try

            ' Nothing and disallowed blanks return True without touching pObj, so callers treat
            ' them as success.
            If IsNothing(pDat) Then Return True
            If Len(pDat) = 0 And Not pBlanksOK Then Return True

            OKTruncatedData = CStr(pDat)
            lmaxlen = 0
            ' The default pMaxLen of -4 turns truncation off. With pMaxLen 3, "ABCDEF" is stored
            ' as "ABC".
            If pCheckLen AndAlso pMaxLen > 0 Then
                If pMaxLen > 0 Then
                    lmaxlen = pMaxLen
                End If
                If lmaxlen > 0 Then
                    If lmaxlen > 0 Then
                        If Len(CStr(pDat)) > lmaxlen Then
                            OKTruncatedData = Left(CStr(pDat), pMaxLen)
                            fnDebug("Truncating data=" & pDat & " length=" & Len(pDat) & " to=" & OKTruncatedData & " maxlen=" & lmaxlen, 5, False, True, True, False, False)
                            pDat = OKTruncatedData
                        End If
                        Ern = 0
                        Try
                            ' The probed length is kept in lmaxlen or replaced by -3 on failure;
                            ' the truncation above has already used pMaxLen.
                            lmaxlen = pObj.GetMaxLength
                        Catch ex As Exception
                            Ern = Err.Number
                            Erd = ex.Message
                        End Try

                        If Ern <> 0 Then

                            lmaxlen = -3
                        End If
                    End If
                End If
            End If

            Dim OKformatData As String = CStr(pDat)
            ' pFormatAmt wins if both flags are set. An amount of "7" becomes "7.00"; a price of
            ' 1.234567 becomes "1.23457", keeping two to five decimals.
            If pFormatAmt Then
                OKformatData = Format(Val(pDat), "0.00")
            ElseIf pFormatPrice Then
                OKformatData = Format(Val(pDat), "0.00###")
            End If
            If pAsString = True Then
                Ern = 0
                Try
                    ' A rejected value is logged and prompted, and then Exit Function returns the
                    ' default False.
                    pObj.SetAsString(OKformatData)
                Catch ex As Exception
                    Ern = Err.Number
                    Erd = ex.Message
                    Msg = "Error - data (" & CStr(pDat) & ") is not acceptable to " & AccntAp & ", rec=" & InCntWorkingOn _
                        & vbCrLf & Ern & " " & Erd & " type=" & lErrorMSG & " vartype=" & lvc & " " & lfvt
                    fnDebug(Msg, 5, False, True, True, False, False)
                    pOutReason = Msg
                    DoErrorsNoReturn(Msg, "ERROR" & vbTab & InCntWorkingOn & vbTab & Msg, "Hit YES to continue, NO to terminate, Cancel to STOP process", vbYesNoCancel, vbNo, False, False, True, 1, True, Nothing)
                    If RetB = vbCancel Then bStop = True
                    If MyTesting Then Stop : Return False
                    Exit Function
                End Try
            Else
                pObj = pDat
            End If

            lmaxlen = lmaxlen

            Return True

        Catch ex As Exception
            ' Any other exception lands here, and the function returns the default False after the
            ' prompt.
            pOutReason = "Fix Accnt Num Sp Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If

            ' Only the last 10 characters of the stack trace are appended to the log line.
            Dim ldebug As String = Right(ex.StackTrace, 10)

            If MyTesting Then Stop
            DoErrorsNoReturn(pOutReason,
                            "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason & " Line=" & ldebug, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Trims pDat in place (the caller's variable changes too) and assigns it to pObj. Data that is
    ''' empty after trimming is ignored.
    ''' </summary>
    Sub QBAddVal(ByRef pObj As Object, ByRef pDat As Object,
                        Optional ByRef pAsString As Boolean = False,
                        Optional ByRef pOutReason As String = "")

        pDat = Trim(pDat)
        If pDat = "" Then Exit Sub

        On Error GoTo Err_Hand
        pObj = pDat

        Exit Sub

Err_Hand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "QuickBooks Add Val Err=" & Ern & " " & Erd
        ' One specific error number gets the offending data prefixed to the message.
        If Ern = -2147220734 Then
            Msg = "Invalid Trans string " & pDat & vbCrLf & Msg
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)

    End Sub

    ''' <summary>
    ''' Sets the FullyQualifiedName member of pObj, truncating to that member's GetMaxLength when it
    ''' can be read.
    ''' </summary>
    Public Shared Sub QBSetValFN(ByRef pObj As Object, ByRef pDat As Object,
                        Optional ByRef pBlanksOK As Boolean = False)

        Dim lmaxlen As Object

        If Len(pDat) = 0 And Not pBlanksOK Then Exit Sub

        On Error Resume Next
        lmaxlen = pObj.FullyQualifiedName.GetMaxLength
        Ern = Err.Number
        Erd = Err.Description

        ' Without a readable limit, -3 makes Val(lmaxlen) non-positive, so no truncation happens.
        If Ern <> 0 Then
            lmaxlen = -3
        End If

        ' Error trapping is off again, so a failed assignment below propagates to the caller.
        On Error GoTo 0

        If Len(pDat) > Val(lmaxlen) And Val(lmaxlen) > 0 Then

            pDat = Left(CStr(pDat), CInt(lmaxlen))
        End If

        pObj.FullyQualifiedName = pDat

    End Sub

    ''' <summary>
    ''' Ensures the parallel customer arrays can hold the index in pVal, or CustomerNdx when pVal is
    ''' negative. The result is True when they can, and the default False after a reported error.
    ''' </summary>
    Public Shared Function CheckCustomerBounds1(Optional ByRef pNew As Boolean = False, Optional ByRef pInitVal As Integer = 500,
                                                Optional ByVal pIncrVal As Integer = 100,
                                                Optional ByVal pVal As Integer = -33,
                                                Optional ByVal pForceReDim As Boolean = False,
                                                Optional ByRef pOutReason As String = "") As Boolean

        Dim i1 As Integer
        Dim lVal As Integer
        Dim lVal1 As Integer

        On Error GoTo Err_Hand
        lVal = CustomerNdx
        lVal1 = CustomerNdx

        If pVal > -1 Then
            lVal = pVal
            lVal1 = pVal
        End If

        ' A fresh start, or arrays that have not yet been created, resets CustomerNdx and sizes
        ' every array to upper bound pInitVal; the default of 500 gives 501 slots each.
        If pNew OrElse CustomerFNAR Is Nothing Then

            CustomerNdx = 0


            i1 = pInitVal
            ReDim CustomerTypeAR(i1)
            ReDim CustomerNameAR(i1)
            ReDim CustomerFNAR(i1)
            ReDim CustomerIDAR(i1)
            ReDim CustomerSyncTokenAR(i1)

            ' The custom-field arrays are two-dimensional with the customer index last, because
            ' ReDim Preserve may only resize the last dimension.
            ReDim CustomerCustomFldValuesAR(CustFldsMax - 1, i1)
            ReDim CustomerCustomFldNamesAR(CustFldsMax - 1, i1)

            ReDim CustomerAccntNoAR(i1)
            ReDim CustomerExtLinkAR(i1)
            ReDim CustomerEmailAR(i1)
            ReDim CustomerUserNameAR(i1)
            ReDim CustomerColPtrRel1AR(i1)
            ReDim CustomerConfirmedAR(i1)

            ReDim CustomerTaxNameAR(i1)
            ReDim CustomerTaxCodeAR(i1)
            ReDim CustomerDateTimeCreatedStrAR(i1)
            ReDim CustomerDateTimeModStrAR(i1)

            ReDim CustomerTermsAR(i1)

            ReDim CustomerOtherPhAR(i1)

        Else
            ' Growth adds pIncrVal past the index. With an index of 500, an upper bound of 500 and
            ' an increment of 100, every array grows to 600.
            i1 = lVal + pIncrVal

            If lVal >= UBound(CustomerFNAR) OrElse
                    pForceReDim Then

                ' pForceReDim sizes to exactly lVal, which can shrink the arrays and drop entries
                ' above it.
                If pForceReDim OrElse lVal > i1 Then

                    i1 = lVal
                End If


                ReDim Preserve CustomerTypeAR(i1)
                ReDim Preserve CustomerNameAR(i1)
                ReDim Preserve CustomerFNAR(i1)
                ReDim Preserve CustomerIDAR(i1)
                ReDim Preserve CustomerSyncTokenAR(i1)

                ReDim Preserve CustomerCustomFldValuesAR(CustFldsMax - 1, i1)
                ReDim Preserve CustomerCustomFldNamesAR(CustFldsMax - 1, i1)

                ReDim Preserve CustomerAccntNoAR(i1)
                ReDim Preserve CustomerExtLinkAR(i1)
                ReDim Preserve CustomerEmailAR(i1)
                ReDim Preserve CustomerUserNameAR(i1)

                ReDim Preserve CustomerColPtrRel1AR(i1)
                ReDim Preserve CustomerConfirmedAR(i1)

                ReDim Preserve CustomerTaxNameAR(i1)
                ReDim Preserve CustomerTaxCodeAR(i1)
                ReDim Preserve CustomerDateTimeCreatedStrAR(i1)
                ReDim Preserve CustomerDateTimeModStrAR(i1)
                ReDim Preserve CustomerTermsAR(i1)

                ReDim Preserve CustomerOtherPhAR(i1)

            End If
        End If


        ' The explicit Return keeps the success path from falling into the handler below it.
        Return True
Err_Hand:

        Ern = Err.Number
        Erd = Err.Description
        Msg = "Check Customer Bounds Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        pOutReason = Msg

        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)

        ' Reaching here returns the default False.
        Exit Function

    End Function

End Class
