' Loads and looks up QuickBooks Online tax codes and tax rates through the Intuit IPP SDK query
' service, keeping them in shared lists, parallel name and id arrays and collections of this
' partial class. QBAPITaxRateQuerySub and QBAPITaxCodeQuerySub build a query by id, by fully
' qualified name or by name, or they fetch all records; the fetch-all paths append each active
' record to the shared arrays at the running TaxRateNdx or TaxCodeNdx. LoadTaxRates resets the
' rate and code lists, runs the fetch-all rate query and sorts active rates into zero and non-zero
' groups. GetTaxCodeNdx and GetTaxRateNdx search those arrays; only the code lookup can fall back
' to a single-record query and append the result. QBAPITaxAgencyAddSub creates a tax agency
' through the data service, and Option Compare Text makes the "=" and "<>" string tests here
' case-insensitive.
Option Compare Text
Imports System.Web
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.Core
Partial Public Class QBAPIV3Cl

#Region "GlobalData"

#End Region    ' Global Data

#Region "Globals"
#End Region     ' Globals

#Region "Load TaxCode And AndAlso Rate List"
    ''' <summary>
    ''' A US company gets True at once unless pDoUS is set; otherwise the result stays False unless
    ''' at least one rate passes the active test in the loop. On an exception the handler fills
    ''' pOutReason and the function returns whatever the flag held at that point.
    ''' </summary>
    Public Shared Function LoadTaxRates(Optional pDoUS As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        '
        'Purpose:   Loads Tax Code AndAlso Rates
        '
        Dim Ndx As Integer
        Dim LOStep As Integer
        Dim TheTaxRteEx As Intuit.Ipp.Data.TaxRate
        Dim TheTaxCodeNm As String = ""
        Dim TempStr As String = ""
        pOutReason = ""

        Try
            ' Under Option Compare Text a stored country of "us" also takes this early exit.
            If pDoUS = False AndAlso QBCountry = "US" Then Return True
            '
            ' Create List Object
            '
            TaxCodeLO = New List(Of Intuit.Ipp.Data.TaxCode)
            ' Only the rate lists get entries in this method; the code lists are recreated empty
            ' here and left that way.
            TaxCodeZeroLO = New List(Of Intuit.Ipp.Data.TaxCode)
            TaxCodeNonZeroLO = New List(Of Intuit.Ipp.Data.TaxCode)
            TaxCodeZeroNameLO = New List(Of String)
            TaxCodeNonZeroNameLO = New List(Of String)
            TaxCodeZeroIdLO = New List(Of Integer)
            TaxCodeNoneZeroIdLO = New List(Of Integer)
            TaxCodeIdLO = New List(Of Integer)

            TaxRateLO = New List(Of Intuit.Ipp.Data.TaxRate)
            TaxRateZeroLO = New List(Of Intuit.Ipp.Data.TaxRate)
            TaxRateNonZeroLO = New List(Of Intuit.Ipp.Data.TaxRate)
            TaxRateZeroNameLO = New List(Of String)
            TaxRateNonZeroNameLO = New List(Of String)
            TaxRateZeroIdLO = New List(Of Integer)
            TaxRateNonZeroIdLO = New List(Of Integer)
            TaxRateIDLo = New List(Of Integer)

            '
            ' Get the Tax Rates from QB
            '
            TaxRateLO = QBAPITaxRateQuerySub(pOutReason:=pOutReason)
            ' The query sub is called with no name or id, so it runs the fetch-all query and
            ' returns only active rates. TaxRateLO is replaced by that list, so the empty list
            ' created above is discarded.
            For Each TheTaxRteEx In TaxRateLO
                TaxRateIDLo.Add(TheTaxRteEx.Id)
                ' Every returned id goes into TaxRateIDLo, but a rate is split further only when
                ' ActiveSpecified and Active are both True and RateValueSpecified is set. A rate
                ' without a specified value lands in neither the zero lists nor the non-zero
                ' lists.
                If TheTaxRteEx.ActiveSpecified = True AndAlso TheTaxRteEx.Active = True Then
                    LoadTaxRates = True
                    TheTaxCodeNm = TheTaxRteEx.Name
                    If TheTaxRteEx.RateValueSpecified = True Then
                        ' Example: a rate of 5 goes to the three non-zero lists and a rate of 0 to
                        ' the three zero lists. Name, object and id are added in step, so one
                        ' index addresses the same rate in each list of a group.
                        If TheTaxRteEx.RateValue <> 0 Then
                            TaxRateNonZeroNameLO.Add(TheTaxCodeNm)
                            TaxRateNonZeroLO.Add(TheTaxRteEx)
                            TaxRateNonZeroIdLO.Add(TheTaxRteEx.Id)
                            TempStr = "Load Tax Code AndAlso Rates Non Rate Zero name=" & TheTaxCodeNm & " id=" & TheTaxRteEx.Id & " Rate=" & TheTaxRteEx.RateValue
                            CommonStubNew.fnDebug(TempStr, 5, False, True, True, False, False)
                        Else
                            TaxRateZeroNameLO.Add(TheTaxCodeNm)
                            TaxRateZeroLO.Add(TheTaxRteEx)
                            TaxRateZeroIdLO.Add(TheTaxRteEx.Id)
                            TempStr = "Load Tax Code AndAlso Rates Rate Zero name=" & TheTaxCodeNm & " id=" & TheTaxRteEx.Id & " Rate=" & TheTaxRteEx.RateValue
                            CommonStubNew.fnDebug(TempStr, 5, False, True, True, False, False)
                        End If
                    End If
                Else
                    LOStep = LOStep
                End If
            Next
        Catch ex As Exception
            ' The stack trace is appended and the debugger stops only when MyTesting is True.
            pOutReason = "Load Tax Rates Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            If MyTesting = True AndAlso ex.StackTrace IsNot Nothing Then pOutReason = pOutReason & " " & ex.StackTrace.ToString
            If MyTesting = True Then Stop
            CommonStubNew.DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & CommonStubNew.InCntWorkingOn & vbTab & CommonStubNew.TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        End Try
        TempStr = ""
        TheTaxCodeNm = ""
        ' Each count is checked for Nothing, so the exit log still runs when the try block failed
        ' before or during list creation.
        If TaxRateLO IsNot Nothing Then TempStr = " TaxRates Cnt=" & TaxRateLO.Count & " "
        If TaxRateZeroNameLO IsNot Nothing Then TempStr = TempStr & " TaxRateZeroName cnt=" & TaxRateZeroNameLO.Count
        If TaxRateNonZeroNameLO IsNot Nothing Then TempStr = TempStr & " TaxRateNonZeroName cnt=" & TaxRateNonZeroNameLO.Count
        CommonStubNew.fnDebug("Load Tax Rates Exit " & LoadTaxRates & " " & pOutReason & TempStr & TempStr, 5, False, True, True, False, False)
    End Function
    ''' <summary>
    ''' Returns a zero-based index into TaxCodeAR and TaxCodeIDAR. It returns -34 when name and id
    ''' are both blank, or when the array is missing and pDoQuery is False, and -1 from
    ''' Array.IndexOf on a plain miss. The search tries the exact id, then the exact name, then the
    ''' upper-cased name, then a case-insensitive scan.
    ''' </summary>
    Public Shared Function GetTaxCodeNdx(ByVal pName As String,
                    Optional ByVal pDoQuery As Boolean = False, Optional ByVal pId As String = "", Optional ByRef pOutReason As String = "") As Integer
        '
        'Purpose;   To find ndx of tax Code given name
        '
        Dim ZeroNdx As Integer = 0
        Dim NameInst As String = ""
        Dim NameInstU As String = ""
        Dim FndNdx As Integer = -34
        Dim outtaxCode As Intuit.Ipp.Data.TaxCode
        pOutReason = ""
        ' Trimming makes " Tax " and "Tax" find the same entry, and an all-space name counts as
        ' blank in the check below.
        pName = Trim(pName)

        If pName = "" AndAlso pId = "" Then
            pOutReason = "Name / id blank"
            GoTo LeaveFunc
        End If
        ' With pDoQuery True a missing array does not stop the lookup, so the search below needs
        ' TaxCodeAR to exist by the time it runs.
        If TaxCodeAR Is Nothing AndAlso pDoQuery = False Then
            pOutReason = "Array nothing "
            GoTo LeaveFunc
        End If
        '
        ' Check Array bounds via ID Or Name
        '
        Call CheckTaxCodeBounds(False, 10, 10, -33, False, False, "")
        ' An id match wins and skips the name search entirely.
        If pId <> "" Then
            FndNdx = Array.IndexOf(TaxCodeIDAR, pId)
            If FndNdx > -1 Then GoTo LeaveFunc
        End If
        ' Array.IndexOf uses Equals, which is case-sensitive and ignores Option Compare Text. The
        ' fetch-all query stores names upper-cased, so a retry with the upper-cased name follows,
        ' then a loop where "=" is case-insensitive. Example: "gst" misses on the exact search and
        ' finds "GST" on the retry.
        FndNdx = Array.IndexOf(TaxCodeAR, pName)
        NameInstU = pName.ToUpper

        If FndNdx < 0 Then FndNdx = Array.IndexOf(TaxCodeAR, NameInstU)
        If FndNdx < 0 Then
            For ZeroNdx = 0 To TaxCodeAR.Length - 1
                NameInst = UCase(TaxCodeAR(ZeroNdx))
                If NameInstU = NameInst Then FndNdx = ZeroNdx : Exit For
            Next
        End If
        '
        ' If Not in Array do a Query AndAlso add it if it exists
        '
        If FndNdx < 0 AndAlso pDoQuery = False Then GoTo LeaveFunc
        ' On a miss with pDoQuery set, a single-record query by id or name runs. The first
        ' result's id and the upper-cased pName, not the name QuickBooks returned, are written at
        ' slot TaxCodeNdx, and the record is appended to TaxCodeCollection.
        If FndNdx < 0 Then
            Dim taxCodeList As List(Of Intuit.Ipp.Data.TaxCode) = QBAPITaxCodeQuerySub(pName, pId, pOutReason)
            If CommonStubNew.aIsNothingOrEmpty(taxCodeList, "") = True Then
                pOutReason = "Tax Code Not found in QuickBooks " & pName
                GoTo LeaveFunc
            End If
            '
            ' Set the Array boundaries
            '
            Call CheckTaxCodeBounds(False, 10, 10, -33, False, False, "")
            '
            ' Add the QB Object to the Array AndAlso the Name UpperCase
            '
            TaxCodeAR(TaxCodeNdx) = (pName).ToUpper
            TaxCodeIDAR(TaxCodeNdx) = taxCodeList.Item(0).Id
            '
            ' Add the Collection entry with the outobject AndAlso then increment the ndx
            '
            If TaxCodeCollection Is Nothing Then TaxCodeCollection = New Collection
            TaxCodeCollection.Add(taxCodeList.Item(0))
            ' FndNdx is not changed after the add, so this call still returns the negative miss
            ' value; a later lookup finds the new entry at the old TaxCodeNdx.
            TaxCodeNdx += 1
        End If

LeaveFunc:
        CommonStubNew.fnDebug("Get Tax Code Ndx Exit " & FndNdx & " " & pOutReason, 5, False, True, True, False, False)
        Return FndNdx
    End Function
    ''' <summary>
    ''' Searches TaxRateNmAR in the same order as the code lookup, without the id step or trimming,
    ''' and runs no query, so a miss returns -1. -34 means a blank name or a missing array, and only
    ''' those two cases set pOutReason, which is not cleared first.
    ''' </summary>
    Public Shared Function GetTaxRateNdx(ByVal pName As String,
                    Optional ByVal pDoQuery As Boolean = False, Optional ByRef pOutReason As String = "") As Integer
        '
        'Purpose;   To find ndx of tax Rate given name
        '
        Dim ZeroNdx As Integer = 0
        Dim NameInst As String = ""
        Dim NameInstU As String = ""
        Dim FndNdx As Integer = -34
        If pName = "" Then pOutReason = "Name blank" : GoTo LeaveFunc
        If TaxRateNmAR Is Nothing Then pOutReason = "Array nothing " : GoTo LeaveFunc
        FndNdx = Array.IndexOf(TaxRateNmAR, pName)
        NameInstU = pName.ToUpper

        If FndNdx < 0 Then FndNdx = Array.IndexOf(TaxRateNmAR, NameInstU)
        If FndNdx < 0 Then
            For ZeroNdx = 0 To TaxRateNmAR.Length - 1
                NameInst = UCase(TaxRateNmAR(ZeroNdx))
                If NameInstU = NameInst Then FndNdx = ZeroNdx : Exit For
            Next
        End If
        If FndNdx < 0 AndAlso pDoQuery = False Then GoTo LeaveFunc
        If FndNdx < 0 Then
            ZeroNdx = ZeroNdx
        End If
LeaveFunc:
        Return FndNdx
    End Function

    ''' <summary>
    ''' No name and no id fetches up to 1000 codes; otherwise the id, a fully qualified name (one
    ''' containing ":") or a plain name selects at most one. Single-record calls only return the
    ''' record and leave the shared arrays alone, while the fetch-all call also appends each active
    ''' code to TaxCodeCollection, TaxCodeAR and TaxCodeIDAR.
    ''' </summary>
    Public Shared Function QBAPITaxCodeQuerySub(Optional ByVal pName As String = "",
                    Optional ByVal pId As String = Nothing, Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.TaxCode)
        '
        'Purpose:   Bring back Tax Code from QB Opt ID
        '
        Dim p_QBId As Integer = 0
        Dim p_QBName As String = pId
        Dim Query As String = Nothing
        Dim TheTaxArPar As String
        Dim TaxArStr As String = ""
        Dim outTaxCodeLO As New List(Of Intuit.Ipp.Data.TaxCode)
        Dim service As New QueryService(Of Intuit.Ipp.Data.TaxCode)(theContext)
        Dim taxcodes As Object = Nothing
        Dim taxCodeObj As Object = Nothing
        Dim TaxCodeNm As String
        Dim ndx As Integer = 0
        Dim z As Integer
        Dim OutTaxCode As Intuit.Ipp.Data.TaxCode
        Dim TempStr, S As String
        Dim ZeroNdx As Integer
        Dim TaxCodeInList As List(Of Intuit.Ipp.Data.TaxCode)
        Dim CodeIDLo As List(Of Integer)
        Try
            ' A first call starts the parallel arrays at six slots, indexes 0 to 5, and TaxCodeNdx
            ' is the next free slot in both.
            If TaxCodeAR Is Nothing Then
                ReDim TaxCodeAR(5)
                ReDim TaxCodeIDAR(5)
            End If
            If TaxCodeCollection Is Nothing Then TaxCodeCollection = New Collection
            TempStr = "AB API Tax Code Query Sub Entered " & pName & "/" & pId
            CommonStubNew.fnDebug(TempStr, 5, False, True, True, False, False)

            ' pId defaults to Nothing, and VB string comparison treats Nothing as equal to "", so
            ' leaving it out is the same as passing a blank.
            If pName = "" AndAlso pId = "" Then
                Query = "SELECT * FROM TaxCode  " &
                    "MaxResults 1000 "
                If ThisIsAWebApp = True Then

                End If
            ElseIf pId <> "" Then
                Query = "SELECT * FROM TaxCode " &
                    "WHERE Id = '" & CommonStubNew.EscapeQBOFld(pId) & "' MaxResults 1"
            ElseIf pName.Contains(":") = True Then
                Query = "SELECT * FROM TaxCode " &
                    "WHERE FullyQualifiedName = '" & CommonStubNew.EscapeQBOFld(pName) & "' MaxResults 1"
            Else
                Query = "SELECT * FROM TaxCode " &
                    "WHERE Name = '" & CommonStubNew.EscapeQBOFld(pName) & "' MaxResults 1"
            End If
            OutTaxCode = Nothing
            TaxCodeInList = Nothing
            '
            ' Query the DB for the Tax Code Sub Name passed in which will only bring one back OR bring em all back
            '
            If pName <> "" OrElse pId <> "" Then
                ' FirstOrDefault yields Nothing when no code matches; the list then stays empty
                ' and pOutReason records the miss.
                OutTaxCode = service.ExecuteIdsQuery(Query).FirstOrDefault()
                If OutTaxCode IsNot Nothing Then
                    outTaxCodeLO.Add(OutTaxCode)
                Else
                    pOutReason = "Tax Code not found " & pName & "/" & pId
                End If
            Else
                taxcodes = service.ExecuteIdsQuery(Query)
                If taxcodes IsNot Nothing Then
                    ' The arrays and collection are not cleared here, so this call's records are
                    ' appended after any entries already present.
                    ndx = 0
                    TaxArStr = ""
                    ' Each active code advances both TaxCodeNdx, its slot in the shared arrays,
                    ' and ndx, its position in the returned list. An inactive code advances
                    ' neither.
                    For Each OutTaxCode In taxcodes
                        If OutTaxCode.Active = True Then
                            TaxCodeCollection.Add(OutTaxCode)

                            ' The default indexes record ndx, the position in this call's returned
                            ' list, which equals the array slot only when TaxCodeNdx started at
                            ' zero.
                            If OutTaxCode.Name.ToUpper = TaxCodeTaxDefault.ToUpper Then
                                TaxCodeTaxDefaultNdx = ndx
                            ElseIf OutTaxCode.Name.ToUpper = TaxCodeNonDefault.ToUpper Then
                                TaxCodeNonDefaultNdx = ndx
                            End If
                            ' Growth example: from six slots, the seventh active code finds
                            ' TaxCodeNdx 6 >= 6, and both arrays are resized to indexes 0 to 11
                            ' with existing entries kept.
                            If TaxCodeNdx >= TaxCodeAR.Length Then
                                ReDim Preserve TaxCodeAR(TaxCodeNdx + 5)
                                ReDim Preserve TaxCodeIDAR(TaxCodeNdx + 5)
                            End If
                            TaxCodeAR(TaxCodeNdx) = OutTaxCode.Name.ToUpper
                            TaxCodeIDAR(TaxCodeNdx) = OutTaxCode.Id
                            outTaxCodeLO.Add(OutTaxCode)
                            TaxArStr &= OutTaxCode.Name & " id=" & OutTaxCode.Id & " hidden=" & OutTaxCode.Hidden & " status=" & OutTaxCode.status & " Grp=" & OutTaxCode.TaxGroup & "|||"
                            ' For a tax group the trailing "|||" is cut off, which is three
                            ' characters. Each rate reference's name and value is appended and the
                            ' separator is added back; this only shapes the debug text.
                            If OutTaxCode.TaxGroup = True Then
                                TaxArStr = Left(TaxArStr, TaxArStr.Length - 3)
                                For ZeroNdx = 0 To OutTaxCode.SalesTaxRateList.TaxRateDetail.Count - 1
                                    TaxArStr &= " Rate=" & OutTaxCode.SalesTaxRateList.TaxRateDetail(ZeroNdx).TaxRateRef.name & "/" & OutTaxCode.SalesTaxRateList.TaxRateDetail(ZeroNdx).TaxRateRef.Value
                                Next
                                TaxArStr &= "|||"
                            End If
                            TaxCodeNdx += 1
                            ndx += 1
                        Else
                            ZeroNdx = ZeroNdx
                        End If

                    Next
                    CommonStubNew.fnDebug("Taxcodes=" & TaxArStr, 5, False, True, True, False, False)
                    '
                    ' TrimArray To ndx
                    '
                    ReDim Preserve TaxCodeAR(TaxCodeNdx)
                    ReDim Preserve TaxCodeIDAR(TaxCodeNdx)
                End If
            End If

            If OutTaxCode IsNot Nothing Then
            End If

            ' The array contents are flattened into TaxArStr only for the exit log, replacing the
            ' per-code text built above.
            If TaxCodeAR IsNot Nothing Then
                TaxArStr = ""
                For Each TheTaxArPar In TaxCodeAR
                    TaxArStr &= TheTaxArPar & "|||"
                Next
            End If

            If outTaxCodeLO IsNot Nothing AndAlso outTaxCodeLO.Count = 0 Then
                ZeroNdx = ZeroNdx
            End If

        Catch ex As Exception
            CommonStubNew.Ern = Err.Number
            CommonStubNew.Erd = ex.Message
            pOutReason = "AB API Tax Code Query Sub Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            Dim S5 As String = Right(ex.StackTrace, 10)
            If MyTesting = True Then Stop
            CommonStubNew.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & CommonStubNew.InCntWorkingOn & vbTab & CommonStubNew.TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        End Try
        S = " none "
        ' outTaxCodeLO is created at declaration and never reassigned, so the log shows its count.
        ' After an error it holds whatever was collected before the failure.
        If outTaxCodeLO IsNot Nothing Then S = " cnt=" & outTaxCodeLO.Count
        CommonStubNew.fnDebug("AB API Tax Code Query Sub exit " & S & " ndx=" & TaxCodeNdx & " codes=" & TaxArStr, 5, False, True, True, False, False)
        Return outTaxCodeLO
    End Function


    ''' <summary>
    ''' Uses the same query selection as the code query but against TaxRate, keeping the MaxResults
    ''' clause in S7 and appending it once; a fetch-all asks for up to 1000 rates. The fetch-all
    ''' path appends each active rate to TaxRateCollection and to the name, id and value arrays at
    ''' TaxRateNdx.
    ''' </summary>
    Public Shared Function QBAPITaxRateQuerySub(Optional ByVal pName As String = "",
                    Optional ByVal pId As String = Nothing, Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.TaxRate)
        '
        'Purpose:   Bring back Tax Rate list from QB Opt ID
        '

        Dim p_QBId As Integer = 0

        Dim p_QBName As String = pId
        Dim Query As String = Nothing
        Dim TheTaxRateNm As String
        Dim TaxRateStr As String = ""
        Dim RateStr As String = ""
        Dim outTaxRateLO As New List(Of Intuit.Ipp.Data.TaxRate)
        Dim service As New QueryService(Of Intuit.Ipp.Data.TaxRate)(theContext)
        Dim taxRates As Object = Nothing
        Dim taxRateObj As Object = Nothing
        Dim ZeroNdx As Integer = 0
        Dim ndx As Integer = 0
        Dim z As Integer
        Dim OutTaxRate As Intuit.Ipp.Data.TaxRate
        Dim S7 As String = " MaxResults 1000"

        Try
            Call CheckTaxRateBounds(True, 10, 20, -33, False, False, pOutReason)
            If TaxRateNmAR Is Nothing Then Call CheckTaxRateBounds(False, 20, 20, -33, False, False, "")
            If TaxRateCollection Is Nothing Then TaxRateCollection = New Collection

            If pName = "" AndAlso pId = "" Then
                Query = "SELECT * FROM TaxRate "
                If ThisIsAWebApp = True Then

                End If
            ElseIf pId <> "" Then
                Query = "SELECT * FROM TaxRate " &
                    "WHERE Id = '" & CommonStubNew.EscapeQBOFld(pId) & "' "
                S7 = " MaxResults 1 "
            ElseIf pName.Contains(":") = True Then
                Query = "SELECT * FROM TaxRate " &
                    "WHERE FullyQualifiedName = '" & CommonStubNew.EscapeQBOFld(pName) & "' "
                S7 = " MaxResults 1 "
            Else
                Query = "SELECT * FROM TaxRate " &
                    "WHERE Name = '" & CommonStubNew.EscapeQBOFld(pName) & "' "
                S7 = " MaxResults 1 "
            End If
            If S7 <> "" Then Query &= S7
            OutTaxRate = Nothing
            If TaxRateNmAR Is Nothing Then Call CheckTaxRateBounds(True, 30, 20, -33, False, False, pOutReason)
            ' A single lookup adds its result even when FirstOrDefault returns Nothing, so the
            ' returned list then holds one Nothing entry that callers must check.
            If pName <> "" OrElse pId <> "" Then OutTaxRate = service.ExecuteIdsQuery(Query).FirstOrDefault()
            If pName <> "" OrElse pId <> "" Then outTaxRateLO.Add(OutTaxRate)

            If pName = "" AndAlso pId = "" Then
                taxRates = service.ExecuteIdsQuery(Query)
                If taxRates IsNot Nothing Then
                    TaxRateStr = ""
                    RateStr = ""
                    ndx = 0
                    For Each OutTaxRate In taxRates
                        If OutTaxRate.Active = True Then
                            TaxRateCollection.Add(OutTaxRate)
                            Call CheckTaxRateBounds(False, 20, 20, -33, False, False, pOutReason)
                            TaxRateNmAR(TaxRateNdx) = OutTaxRate.Name.ToUpper
                            TaxRateIdAR(TaxRateNdx) = OutTaxRate.Id
                            ' QBGetVal writes the rate's text into RateStr. The value array is set
                            ' only when that text is non-empty, and the slot is otherwise left
                            ' untouched.
                            QBGetVal(OutTaxRate.RateValue, RateStr, False, False, False)
                            If RateStr <> "" Then TaxRateValAR(TaxRateNdx) = CDec(RateStr)
                            TaxRateStr &= OutTaxRate.Name & " id=" & OutTaxRate.Id & " Rate=" & RateStr & "|||"
                            outTaxRateLO.Add(OutTaxRate)
                            TaxRateNdx += 1
                            ndx += 1
                        Else
                            ZeroNdx = ZeroNdx
                        End If
                    Next
                    CommonStubNew.fnDebug("Taxrates=" & TaxRateStr, 5, False, True, True, False, False)
                End If
            End If

            If OutTaxRate IsNot Nothing Then
            End If

        Catch ex As Exception
            CommonStubNew.Ern = Err.Number
            CommonStubNew.Erd = ex.Message
            pOutReason = "AB API Tax Rate Query Sub Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            Dim S5 As String = Right(ex.StackTrace, 10)
            If MyTesting = True Then Stop
            CommonStubNew.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & CommonStubNew.InCntWorkingOn & vbTab & CommonStubNew.TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        End Try

        If outTaxRateLO IsNot Nothing Then
            ' RateStr still holds the last rate's text, so the count is appended after it in the
            ' exit log.
            RateStr &= outTaxRateLO.Count
        Else
            RateStr = QBAPIV3Cl.DeliverMethodNoneCon
        End If
        CommonStubNew.fnDebug("QB API Tax Rate Query Sub Exit Count=" & RateStr & " " & pOutReason, 5, False, True, True, False, False)
        Return outTaxRateLO
    End Function

    Public Shared Function QBAPITaxAgencyAddSub(ByVal pTaxAgencyName As String, Optional ByRef pOutTaxAgencyID As String = "", Optional ByRef pOutTaxAgency As Intuit.Ipp.Data.TaxAgency = Nothing,
                                Optional ByRef pOutSyncToken As String = "", Optional ByRef pOutReason As String = "") As Boolean
        '
        'Purpose:   To Add a Tax Agency to QB
        '
        pOutReason = ""
        pOutTaxAgencyID = ""
        pOutSyncToken = ""
        pOutTaxAgency = Nothing
        Dim TheTaxAgency As New Intuit.Ipp.Data.TaxAgency
        ' Only DisplayName and FullyQualifiedName are set on the new agency.
        TheTaxAgency.DisplayName = pTaxAgencyName
        TheTaxAgency.FullyQualifiedName = pTaxAgencyName
        Try
            ' The returned record carries the Id and SyncToken QuickBooks assigned. The SyncToken
            ' is what QuickBooks Online expects on a later update of that agency.
            pOutTaxAgency = TheDataService.Add(Of Intuit.Ipp.Data.TaxAgency)(TheTaxAgency)
            If pOutTaxAgency IsNot Nothing Then
                pOutTaxAgencyID = pOutTaxAgency.Id
                pOutSyncToken = pOutTaxAgency.SyncToken
            End If
        Catch ex As Exception
            ' On failure the out values keep the blanks set at the top of the method.
            pOutReason = "QB API Tax Agency Add sub Err=" & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & ex.InnerException.Message
            If MyTesting = True Then Stop
            Return False
        End Try
        ' Returns False when the add raises an error. Check pOutReason or an empty
        ' pOutTaxAgencyID as well.
        Return True

    End Function

#End Region 'Load TaxCode AndAlso Rate list functions

End Class
