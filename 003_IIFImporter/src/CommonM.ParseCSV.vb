Partial Module CommonM

    ''' <summary>
    ''' Splits one line of delimited text into pFlds from pStartNo on, the comma-separated way: a
    ''' field in double quotes may hold the delimiter, and a doubled quote inside it stands for one
    ''' quote. Every slot is cleared first; the array grows when pOkToRedim (to at least
    ''' pRedimInit), else the fields past its end are only counted. iFlds and pOutIFlds get the
    ''' index of the last field. With pTrim each field is trimmed.
    ''' </summary>
    Public Function ParseCSV(ByRef pS As String, ByRef pFlds() As String, ByRef pDLM As String,
                             Optional ByVal pOkToRedim As Boolean = True, Optional ByVal pRedimInit As Integer = 90,
                             Optional ByVal pTrim As Boolean = True, Optional ByVal pStartNo As Integer = 0,
                             Optional ByRef pOutIFlds As Integer = 0, Optional ByRef pOutReason As String = "") As Boolean
        Dim Fields As New List(Of String)
        Dim Fld As New System.Text.StringBuilder
        Dim InQuotes As Boolean
        Dim i As Integer
        Dim c As Char
        Dim Dlm As Char = If(String.IsNullOrEmpty(pDLM), ","c, pDLM(0))
        pOutReason = ""
        If pS Is Nothing Then pS = ""
        i = 0
        Do While i < pS.Length
            c = pS(i)
            If InQuotes Then
                If c = """"c Then
                    If i + 1 < pS.Length AndAlso pS(i + 1) = """"c Then
                        Fld.Append(""""c) : i += 1
                    Else
                        InQuotes = False
                    End If
                Else
                    Fld.Append(c)
                End If
            ElseIf c = """"c AndAlso Fld.ToString.Trim = "" Then
                Fld.Clear()
                InQuotes = True
            ElseIf c = Dlm Then
                Fields.Add(Fld.ToString) : Fld.Clear()
            Else
                Fld.Append(c)
            End If
            i += 1
        Loop
        Fields.Add(Fld.ToString)

        If pFlds Is Nothing Then ReDim pFlds(Math.Max(pRedimInit, pStartNo + Fields.Count))
        For i = 0 To UBound(pFlds)
            pFlds(i) = ""
        Next
        If pStartNo + Fields.Count - 1 > UBound(pFlds) Then
            If pOkToRedim Then
                ReDim Preserve pFlds(Math.Max(pRedimInit, pStartNo + Fields.Count))
            Else
                pOutReason = "Line has " & Fields.Count & " fields, more than the " & (UBound(pFlds) + 1 - pStartNo) & " room"
            End If
        End If
        For i = 0 To Fields.Count - 1
            If pStartNo + i > UBound(pFlds) Then Exit For
            pFlds(pStartNo + i) = If(pTrim, Fields(i).Trim, Fields(i))
        Next
        pOutIFlds = pStartNo + Fields.Count - 1
        iFlds = CShort(Math.Min(pOutIFlds, Short.MaxValue))
        Return pOutReason = ""
    End Function

    ''' <summary>
    ''' True when the check box state is Checked.
    ''' </summary>
    Public Function ChkBool(ByVal pState As CheckState) As Boolean
        Return pState = CheckState.Checked
    End Function

    ''' <summary>
    ''' The amount value of a field, under the name the forms call it by (CommonM.FixVal); the
    ''' library keeps the function itself (CommonStubNew.FixVal).
    ''' </summary>
    Public Function FixVal(ByRef pAmt As Object, Optional ByRef pbGood As Boolean = False, Optional ByRef pBlankIsErr As Object = True) As Double
        Return BRIRORO.CommonStubNew.FixVal(pAmt, pbGood, pBlankIsErr)
    End Function

End Module
