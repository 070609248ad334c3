' Helpers that copy a value into a late-bound QuickBooks field object, first cutting it to the
' field's maximum length when the field can report one. QBSetVal is the full path: it skips
' Nothing or blank input, asks pObj for GetMaxLength, truncates, and can format the text as an
' amount or price before calling SetAsString or replacing pObj outright. Failures go into the
' shared Ern, Erd and Msg fields and are shown through DoErrorsNoReturn. QBAddVal, QBSetValFN and
' QBSetValRV are shorter variants that write straight to the object or to its FullyQualifiedName
' or value property.
Option Compare Text

Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter

Partial Public Class QBCommonCL

    ''' <summary>
    ''' Returns True when the value is skipped or stored. It returns False after a SetAsString
    ''' failure, and from the outer Catch, where retVal is still unset.
    ''' </summary>
    Public Function QBSetVal(ByRef pObj As Object, pDat As Object, Optional pBlanksOK As Boolean = False, Optional pAsString As Boolean = False, Optional pFormatAmt As Boolean = False, Optional pCheckLen As Boolean = True, Optional pFormatPrice As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        Dim retVal As Boolean
        Dim datType As String
        Dim dtyp2 As VariantType
        Dim ln2 As Integer
        Dim ln3 As String = ""
        Dim nData As String
        Dim henName As String = ""
        Dim thisOE As String = ""

        Try
            thisOE = CStr(pDat)
            datType = VarType(pDat).ToString
            dtyp2 = VarType(pDat)
            ' A Nothing value counts as success and leaves pObj untouched.
            If IsNothing(pDat) Then
                retVal = True

                Return retVal
            End If
            ' A zero-length value is skipped and reported as success unless pBlanksOK is set, in
            ' which case the empty text goes on to the target.
            If Len(pDat) = 0 AndAlso Not pBlanksOK Then
                retVal = True

                Return retVal
            End If

            ln3 = CStr(pDat)

            ln2 = 0
            If pCheckLen Then
                Ern = 0
                Erd = ""
                If ln2 <= 0 Then
                    If pObj IsNot Nothing Then
                        Try
                            ' A target that throws here gets ln2 = -3. Only a positive ln2 leads
                            ' to truncation, so -3 and 0 both mean the value is kept whole.
                            ln2 = pObj.GetMaxLength()
                        Catch ex As Exception
                            Ern = Err.Number
                            Erd = Err.Description
                            ln2 = -3
                        End Try
                    End If
                End If
            End If

            If ln2 > 0 Then
                If Len(CStr(pDat)) > ln2 Then
                    Msg = "Length Exceeded Maximum - truncating " & pDat
                    fnDebug(Msg, 5, False, True, True, False, False)
                    ' With ln2 = 10, "ABCDEFGHIJKL" becomes "ABCDEFGHIJ". pDat is ByVal, so only
                    ' this call sees the shortened value.
                    pDat = Left(CStr(pDat), ln2)
                End If
            End If

            nData = CStr(pDat)
            If pFormatAmt Then
                ' Formatting only reaches the SetAsString path through nData. Val reads the
                ' leading number, so with pFormatPrice "3.141592" becomes "3.14159" and "12.5"
                ' becomes "12.50".
                nData = Format((Val(pDat)), CurrencyPurchaseFormat)
            ElseIf pFormatPrice Then
                nData = Format((Val(pDat)), "0.00###")
            End If

            If pAsString Then

                Try
                    pObj.SetAsString(nData)

                Catch ex As Exception
                    ' A SetAsString failure returns False with the reason in pOutReason.
                    pOutReason = ex.Message
                    Return False
                End Try
            Else
                Try
                    ' Without pAsString, the caller's reference is replaced by the raw value, and
                    ' any failure here is ignored.
                    pObj = pDat
                Catch ex As Exception
                    iNop = iNop
                End Try
            End If

            ln2 = ln2
            retVal = True

        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "QB Set VAL Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            Dim trace As String = Right(ex.StackTrace, 10)
            Msg = "Error - data (" & CStr(pDat) & ") is not acceptable to " & AccntAp & ", rec=" & CStr(InCntWorkingOn) & vbCrLf & Ern & " " & Erd & " type=" & henName & " vartype=" & datType & " " & dtyp2
            fnDebug(Msg, 5, False, True, True, False, False)
            pOutReason = Msg
            ' The first prompt offers Cancel, which sets bStop; the second repeats pOutReason,
            ' which now holds Msg.
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & CStr(InCntWorkingOn) & vbTab & Msg, "Hit YES to continue, NO to terminate, Cancel to STOP process", 3, 7, False, False, True, 1, True, Nothing)
            If RetB = vbCancel Then bStop = True

            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & CStr(InCntWorkingOn) & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

        End Try
        Return retVal
    End Function

    Public Sub QBAddVal(ByRef pObj As Object, ByRef pDat As Object, Optional ByRef pAsString As Boolean = False, Optional ByRef pOutReason As String = "")
        ' pDat is ByRef, so the caller gets the trimmed text, and whitespace-only input exits
        ' without assigning.
        pDat = Trim(CStr(pDat))
        If pDat = "" Then Exit Sub
        On Error GoTo QBSetVal_Err

        pObj = pDat

        Exit Sub

QBSetVal_Err:
        Ern = Err.Number : Erd = Err.Description
        Msg = "QuickBooks Add Val Err=" & Ern & " " & Erd
        ' For this one error number the message is prefixed with the offending string.
        If Ern = -2147220734 Then Msg = "Invalid Trans string " & pDat & vbCrLf & Msg
        pOutReason = Msg

        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

    End Sub


    Public Sub QBSetValFN(ByRef pObj As Object, ByRef pDat As Object, Optional ByRef pBlanksOK As Boolean = False)
        If Len(pDat) = 0 And Not pBlanksOK Then Exit Sub

        ' v84 - must truncate value if field too long
        Dim ln2 As Object
        On Error Resume Next
        ' If this read fails, Ern is nonzero and ln2 becomes -3, which fails the positive test
        ' below, so pDat is assigned untruncated. Any truncation does reach the caller through
        ' ByRef pDat.
        ln2 = pObj.FullyQualifiedName.GetMaxLength
        Ern = Err.Number : Erd = Err.Description
        If Ern Then ln2 = -3 'Not Sure - use fake one!
        On Error GoTo 0
        If Len(pDat) > Val(ln2) And (Val(ln2) > 0) Then pDat = Left(pDat, CInt(ln2))

        pObj.FullyQualifiedName = pDat
    End Sub

    Public Sub QBSetValRV(ByRef pObj As Object, ByRef pDat As String, Optional ByRef pBlanksOK As Boolean = False)
        If Len(pDat) = 0 And Not pBlanksOK Then Exit Sub

        ' v84 - must truncate value if field too long
        Dim ln2 As Object
        On Error Resume Next
        ' Same length check as QBSetValFN, but read from and written to the value property.
        ln2 = pObj.value.GetMaxLength
        Ern = Err.Number : Erd = Err.Description
        If Ern Then ln2 = -3 'Not Sure - use fake one!
        On Error GoTo 0
        If Len(pDat) > Val(ln2) And (Val(ln2) > 0) Then pDat = Left(pDat, CInt(ln2))

        pObj.value = pDat
    End Sub

End Class
