Partial Friend Class frmMain

    ''' <summary>
    ''' The record types a column can be ignored or replaced for.
    ''' </summary>
    Private Shared ReadOnly IgnoreColumnTypes() As String = {"TRNS", "SPL", "ACCNT", "CUST", "VEND", "EMP", "OTHERNAME", "INVITEM", "CLASS", "TERMS", "SHIPMETH", "PAYMETH", "PRICELEVEL", "TIMEACT"}

    ''' <summary>
    ''' Fills the column ignore rows: the headings (cboIgnoreColumn, cboRepaceColumn) with every
    ''' heading the program reads, and the record types (cboIgnoreColumnType). Texts already set stay.
    ''' Returns False when the headings are not known yet.
    ''' </summary>
    Private Function LoadIgnoreCols(Optional ByRef pOutReason As String = "") As Boolean
        Dim Headings As New List(Of String)
        pOutReason = ""
        Try
            If IIFNamesAR Is Nothing Then
                pOutReason = "Headings not set up"
                Return False
            End If
            For Each h As String In IIFNamesAR
                If h <> "" AndAlso Not Headings.Contains(h) Then Headings.Add(h)
            Next
            For i As Integer = 0 To cboIgnoreColumn.Count - 1
                FillCombo(cboIgnoreColumn(i), Headings)
                FillCombo(cboIgnoreColumnType(i), IgnoreColumnTypes)
                If i < cboRepaceColumn.Count Then FillCombo(cboRepaceColumn(i), Headings)
            Next
            LoadIgnoreCols = True
        Catch ex As Exception
            pOutReason = "Load Ignore Cols Err=" & Err.Number & " " & ex.Message
            If MyTesting Then Stop
        End Try
        fnDebug("Load Ignore Cols Exit " & LoadIgnoreCols & " " & pOutReason, 5)
    End Function

    Private Shared Sub FillCombo(ByVal pCbo As ComboBox, ByVal pItems As IEnumerable(Of String))
        Dim Keep As String = pCbo.Text
        pCbo.Items.Clear()
        For Each s As String In pItems
            pCbo.Items.Add(s)
        Next
        If Keep <> "" AndAlso pCbo.Items.Contains(Keep) Then pCbo.Text = Keep
    End Sub

    ''' <summary>
    ''' Sets up the run over several companies: with file mapping on and a companies file named
    ''' (txtFileMappingFFn), the file is read into the companies arrays (Diamond edition). Returns
    ''' False when the file cannot be used; retB holds a cancel.
    ''' </summary>
    Private Function DoMultiCompanySetup(Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = ""
        Try
            If Not chkFileMappingEnabled.Checked OrElse Trim(txtFileMappingFFn.Text) = "" Then Return True
            If thisPV < pvDiamond Then
                pOutReason = pvLevelsAR(pvDiamond) & " Edition required for the companies file"
                WriteLog("INFO" & vbTab & vbTab & vbTab & pOutReason, False)
                Return True
            End If
            ThisCompaniesNdx = -9
            DoMultiCompanySetup = FileMapLoadCompaniesFile(True, pOutReason)
        Catch ex As Exception
            pOutReason = "Do Multi Company Setup Err=" & Err.Number & " " & ex.Message
            If MyTesting Then Stop
        End Try
        fnDebug("Do Multi Company Setup Exit " & DoMultiCompanySetup & " " & pOutReason & " Companies=" & CompaniesNdx, 5)
    End Function

    ''' <summary>
    ''' Lists the company's currencies (CurrencyNameAR) in cboCurrency; the one shown stays when it
    ''' is still listed, else the first is shown.
    ''' </summary>
    Private Sub PopulateCBOCurrency()
        Dim Keep As String = cboCurrency.Text
        cboCurrency.Items.Clear()
        If CurrencyNameAR IsNot Nothing Then
            For Each c As String In CurrencyNameAR
                If c <> "" AndAlso Not cboCurrency.Items.Contains(c) Then cboCurrency.Items.Add(c)
            Next
        End If
        If Keep <> "" AndAlso cboCurrency.Items.Contains(Keep) Then
            cboCurrency.Text = Keep
        ElseIf cboCurrency.Items.Count > 0 Then
            cboCurrency.SelectedIndex = 0
        End If
        fnDebug("Populate CBO Currency Exit Count=" & cboCurrency.Items.Count, 5)
    End Sub

End Class
