''' <summary>
''' Keeps shared filter values and maps combo-box picks for the invoice-deletion screen.
''' DoDeleteInvoices reads the name and a flag column from frmMainDelExp. Only when that flag column
''' is blank does it run an invoice query bounded by the module's reference and date ranges, which
''' callers must set first. GetFld turns a column pick into an Flds entry.
''' </summary>
Module FromDeleteDT
    Public FormMainDelExp As frmMainDelExp = frmMainDelExp

    Public TheRefNoFrom As String, TheRefNoTo As String, TheDateCreatedFrom$, TheDateCreatedTo$, TheDateModifiedFrom$, TheDateModifiedTo$, TheDateTxnFrom$, TheDateTxnTo$
    Public TheDateCreatedFromDt As Date, TheDateCreatedToDt As Date, TheDateModifiedFromDt As Date, TheDateModifiedToDt As Date, TheDateTxnFromDt As Date, TheDateTxnToDt As Date

    Public Function DoDeleteInvoices(Optional ByRef pOutCnt As Integer = 0, Optional ByRef pOutReason As String = "") As Boolean

        ' Both outputs are reset first, so a caller sees 0 and an empty reason unless the query
        ' writes a reason back.
        pOutReason = "" : pOutCnt = 0

        DoingTrns = "INVOICE"
        ' An empty name box keeps whatever TheName already held.
        If FormMainDelExp._cboCol_1.Text <> "" Then TheName = FormMainDelExp._cboCol_1.Text
        DoDeleteInvoices = Nothing
        If FormMainDelExp._cboCol_10.Text = "" Then
            ' Modified dates are passed with the time stripped and created dates with their full
            ' time, each turned to text by CStr in the current culture.
            BRIRORO.QBAPIV3Cl.QBAPIInvoiceQuerySub(TheName _
                , "" _
                , "" _
                , TheName _
                , "" _
                , TheRefNoFrom, TheRefNoTo _
                , "" _
                , "" _
                , CStr(TheDateModifiedFromDt.Date) _
                , "" _
                , CStr(TheDateModifiedToDt.Date) _
                , "" _
                , CStr(TheDateCreatedFromDt) _
                , Nothing _
                , CStr(TheDateCreatedToDt) _
                , Nothing _
                , Nothing _
                , BRIRORO.QBAPIV3Cl.enPaidStatus.PaidStatusNotset _
                , "" _
                , "" _
                , Nothing _
                , Nothing _
                , "" _
                , False _
                , False _
                , "" _
                , False _
                , pOutReason
                 )

        End If

    End Function

    Public Function GetFld(ByVal pCBOText As String) As String

        'Return No of the field give CBOtxt
        Dim pIdx As Integer, pIdx2 As Integer
        Dim AChar As Integer = Convert.ToUInt64("a"c)
        GetFld = ""
        pCBOText = Trim(pCBOText)
        If pCBOText = "" Then Exit Function
        ' A pipe-wrapped value such as |Memo| yields Memo verbatim; only the leading pipe is
        ' required.
        If pCBOText.StartsWith("|") Then
            GetFld = Mid(pCBOText, 2)
            If GetFld.EndsWith("|") Then
                GetFld = Microsoft.VisualBasic.Left(GetFld, GetFld.Length - 1)
            End If
        ElseIf pCBOText.Length = 1 Then
            ' A single letter is a zero-based column: c gives 99 - 97 = 2, so Flds(2).
            pIdx = Convert.ToInt64(Convert.ToChar(pCBOText.ToLower))
            pIdx = pIdx - AChar
            GetFld = Flds(pIdx)
        ElseIf pCBOText.Length = 2 Then
            pIdx = Convert.ToInt64(Convert.ToChar(Mid(pCBOText, 1, 1).ToLower))
            pIdx = pIdx + 1 - AChar
            ' Two letters continue after z (25): aa gives 1*26 + 0 = 26, and ab gives 27.
            pIdx = pIdx * 26 'numeric value
            pIdx2 = Convert.ToInt64(Convert.ToChar(Mid(pCBOText, 2, 1).ToLower))
            pIdx2 = pIdx2 - AChar
            pIdx = pIdx2 + pIdx
            GetFld = Flds(pIdx)
        Else
            ' Other text is matched against the headers by upper-casing it, and no match leaves
            ' the empty result.
            pIdx = Array.IndexOf(hdrFldsUC, pCBOText.ToUpper)
            ' A negative index means not found; index 0 is the first header.
            If pIdx >= 0 Then
                GetFld = Flds(pIdx)
            End If
        End If
    End Function
End Module
