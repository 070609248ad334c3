Partial Module CommonM

    ''' <summary>
    ''' Splits one line of delimited text into pFlds from pStartNo on, the comma-separated way
    ''' (Parser2StringArray: a field in double quotes may hold the delimiter). Every slot is
    ''' cleared first; the array grows when pOkToRedim (to at least pRedimInit), else the fields
    ''' past its end are only counted. iFlds and pOutIFlds get the index of the last field. With
    ''' pTrim each field is trimmed.
    ''' </summary>
    Public Function ParseCSV(ByRef pS As String, ByRef pFlds() As String, ByRef pDLM As String,
                             Optional ByVal pOkToRedim As Boolean = True, Optional ByVal pRedimInit As Integer = 90,
                             Optional ByVal pTrim As Boolean = True, Optional ByVal pStartNo As Integer = 0,
                             Optional ByRef pOutIFlds As Integer = 0, Optional ByRef pOutReason As String = "") As Boolean
        Dim i As Integer
        If pS Is Nothing Then pS = ""
        Dim Fields() As String = Parser2StringArray(pS, If(String.IsNullOrEmpty(pDLM), ",", pDLM), True, pOutReason)
        If pOutReason = "blank" Then pOutReason = ""
        If Fields Is Nothing Then Fields = {""}

        If pFlds Is Nothing Then ReDim pFlds(Math.Max(pRedimInit, pStartNo + Fields.Length))
        For i = 0 To UBound(pFlds)
            pFlds(i) = ""
        Next
        If pStartNo + Fields.Length - 1 > UBound(pFlds) Then
            If pOkToRedim Then
                ReDim Preserve pFlds(Math.Max(pRedimInit, pStartNo + Fields.Length))
            Else
                pOutReason = "Line has " & Fields.Length & " fields, more than the " & (UBound(pFlds) + 1 - pStartNo) & " room"
            End If
        End If
        For i = 0 To Fields.Length - 1
            If pStartNo + i > UBound(pFlds) Then Exit For
            pFlds(pStartNo + i) = If(pTrim, Fields(i).Trim, Fields(i))
        Next
        pOutIFlds = pStartNo + Fields.Length - 1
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
