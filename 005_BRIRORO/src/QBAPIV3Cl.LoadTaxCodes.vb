' Keeps shared exchange-rate storage sized, queries Intuit IPP items, and loads tax rates and tax
' codes into shared lists. CheckExchangeRateBounds creates, grows or releases four parallel
' exchange-rate arrays that share one index. QBAPIItemQuerySubOld turns an id, a name or caller
' SQL into an IDS query and can store each result through AddItemToARandCollection.
' LoadTaxCodeAndRates runs LoadTaxRates and then LoadTaxCodes, because LoadTaxCodes looks up every
' rate in TaxRateLO and TaxRateIDLo. Errors go back through Msg or pOutReason and the DoErrors
' reporters.
Option Compare Text
Option Explicit On
Option Strict Off

#Region "Imports"

Imports System.ComponentModel
Imports System.Security.Cryptography.X509Certificates
Imports System.Web
Imports System.Xml.Serialization
Imports DevDefined.OAuth.Framework
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Utility
Imports MeldeRen.Common
Imports Intuit.Ipp.GlobalTaxService
#End Region

Partial Public Class QBAPIV3Cl

#Region "Atts REM"

#Region "first class order attr's"

#End Region

#Region "Item var's REM"

    ''' <summary>
    ''' Returns True unless an error is raised. The first call, or pNew, creates the arrays with
    ''' upper bound pInitVal (so pInitVal+1 slots), resets both indexes, and replaces the rate list
    ''' and dictionary. Later calls grow the arrays only when needed.
    ''' </summary>
    Public Shared Function CheckExchangeRateBounds(Optional ByRef pNew As Boolean = False, Optional ByRef pInitVal As Integer = 50, Optional ByRef pIncrVal As Integer = 20, Optional ByRef pVal As Integer = -33, Optional ByRef pForceReDim As Boolean = False, Optional ByVal pMakeNothing As Boolean = False) As Boolean

        Dim newParam As Integer
        Dim thecheckval As Integer

        CheckExchangeRateBounds = True

        Msg = ""

        On Error GoTo ErrorHandler

        ' The default pVal of -33 means the current ExchangeRateNdx is checked. Any positive pVal
        ' is checked instead.
        thecheckval = ExchangeRateNdx
        If pVal > 0 Then thecheckval = pVal

        If pNew OrElse ExchangeRateSourceCodeAR Is Nothing Then
            ExchangeRateNdx = 0
            ThisExchangeRateNdx = -9
            newParam = pInitVal

            ReDim ExchangeRateSourceCodeAR(newParam)
            ReDim ExchangeRateRateDecAR(newParam)
            ReDim ExchangeRateAsOfDateAR(newParam)
            ReDim ExchangeRateKeyAR(newParam)

            ExchangeRateLO = New List(Of Intuit.Ipp.Data.ExchangeRate)
            ExchangeRateDict = New Dictionary(Of String, Double)

        Else

            ' Growth starts once the index reaches the upper bound, so the last slot is never
            ' written before a resize. Example: UBound 50 and index 50 give newParam 70, so the
            ' arrays become 0..70 and keep their old values.
            If thecheckval >= UBound(ExchangeRateSourceCodeAR) OrElse pForceReDim Then

                newParam = thecheckval + pIncrVal
                ' With pForceReDim, the new bound is exactly the checked value, so the arrays can
                ' shrink. ReDim Preserve then drops every element above that bound.
                If pForceReDim OrElse thecheckval > newParam Then newParam = thecheckval

                ' When a forced resize uses a pVal below the current index, the index is pulled
                ' back to match. Example: pVal 10 and ExchangeRateNdx 25 give an index of 10 and
                ' arrays of 0..10.
                If pForceReDim AndAlso pVal > 0 AndAlso pVal < ExchangeRateNdx Then ExchangeRateNdx = pVal

                ReDim Preserve ExchangeRateSourceCodeAR(newParam)
                ReDim Preserve ExchangeRateRateDecAR(newParam)
                ReDim Preserve ExchangeRateAsOfDateAR(newParam)
                ReDim Preserve ExchangeRateKeyAR(newParam)

            End If

        End If

        ' Runs after the sizing step, so freshly created or grown arrays are released too.
        ' ExchangeRateLO is left as it is. The value -999 in ThisExchangeRateNdx marks the
        ' released state.
        If pMakeNothing Then

            If ExchangeRateSourceCodeAR IsNot Nothing Then ReDim ExchangeRateSourceCodeAR(-1)
            If ExchangeRateRateDecAR IsNot Nothing Then ReDim ExchangeRateRateDecAR(-1)
            If ExchangeRateAsOfDateAR IsNot Nothing Then ReDim ExchangeRateAsOfDateAR(-1)
            If ExchangeRateDict IsNot Nothing Then ExchangeRateDict.Clear()
            If ExchangeRateKeyAR IsNot Nothing Then ReDim ExchangeRateKeyAR(-1)

            ExchangeRateSourceCodeAR = Nothing
            ExchangeRateRateDecAR = Nothing
            ExchangeRateAsOfDateAR = Nothing
            ExchangeRateDict = Nothing
            ExchangeRateKeyAR = Nothing

            ThisExchangeRateNdx = -999

        End If

        Exit Function

ErrorHandler:

        Ern = Err.Number
        Erd = Err.Description

        Msg = "Check ExchangeRate Bounds Err=" & Ern & " " & Erd

        ' L is set to 0 before Stop, so the default is to retry the failing line. Changing L in
        ' the debugger to 1 or 2 skips the line or returns False.
        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Resume Next
            If L = 2 Then Return False
        End If

        DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        Return False

    End Function
#End Region

#Region "Item's LO's & Index's"

#End Region

#Region "Tax Code and Rate LO's"

#End Region

#Region "Item qbo collections"

#End Region

#End Region

#Region "Item Sub's & Functions"

#Region "Querys"
    ''' <summary>
    ''' Builds an IDS query from pId, pName or the caller's pSQL and runs it through a QueryService
    ''' bound to theContext. It returns the matching Items in a list. With pAddToARAndCollection
    ''' set, each kept item is also passed to AddItemToARandCollection.
    ''' </summary>
    Public Shared Function QBAPIItemQuerySubOld(pName As String, Optional pId As String = Nothing, Optional pSQL As String = "", Optional pFirstOrDefault As Boolean = False, Optional pType As Intuit.Ipp.Data.ItemTypeEnum = Nothing, Optional ByRef pCol As Microsoft.VisualBasic.Collection = Nothing, Optional pDoAddColBol As Boolean = True, Optional pDoCol As Boolean = True, Optional pClearBaseCols As Boolean = False, Optional pMatchCriteria As ENMatchCriterion = -4, Optional pNameStartsWith As String = "", Optional pNameEndsWith As String = "", Optional pSubnameMatch As Boolean = False, Optional pForceClearColBase As Boolean = False, Optional pOrTypeAR() As Intuit.Ipp.Data.ItemTypeEnum = Nothing, Optional ByRef pOutCnt As Integer = 0, Optional ByRef pOutItemNdx As Integer = -33, Optional ByRef pOutOrType As Intuit.Ipp.Data.ItemTypeEnum = -3, Optional ByRef pOutObj As Intuit.Ipp.Data.Item = Nothing, Optional ByRef pOutOrObj As Intuit.Ipp.Data.Item = Nothing, Optional pAddToARAndCollection As Boolean = False, Optional ByRef pOutReason As String = "") As List(Of Intuit.Ipp.Data.Item)

        Dim thisRetObj As String = Nothing
        Dim qboLO As New List(Of Intuit.Ipp.Data.Item)

        Dim CheckField As String
        Dim thisId As String = pId
        Dim thisSQL As String = pSQL
        Dim itemSvc As Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.Item) = New Intuit.Ipp.QueryFilter.QueryService(Of Intuit.Ipp.Data.Item)(theContext)

        Dim qboQueryRetV As Object = Nothing
        Dim qboQueryRetObj As Object = Nothing
        Dim thislimit As String = QBOGetLimit


        On Error GoTo ErrorHandler

        pOutReason = ""

        ' Every out parameter is reset first, so a call that finds nothing never shows results
        ' from an earlier call.
        pOutItemNdx = 0
        pOutOrType = -3
        pOutCnt = 0

        pOutObj = Nothing
        pOutOrObj = Nothing


        Dim doingColBol As Boolean
        ' Evaluates to False only when pDoCol and pDoAddColBol are both False, a name or id is
        ' given, and no pCol is passed.
        doingColBol = If((Not pDoCol AndAlso Not pDoAddColBol) AndAlso (pName <> "" OrElse pId <> ""), False, True) OrElse Not pCol Is Nothing

        ' A full-list query (no name and no id), or an explicit clear, empties the item collection
        ' and every per-type collection. This stops a reload from adding items twice.
        If (pClearBaseCols OrElse (pName = "" AndAlso pId = "")) AndAlso doingColBol Then
            ItemCollection = New Microsoft.VisualBasic.Collection

            CollectionClear(ItemCollection)
            CollectionClear(ItemInventoryAssemblyCollection)
            CollectionClear(ItemInventoryCollection)
            CollectionClear(ItemNonInventoryCollection)
            CollectionClear(ItemServiceCollection)
            CollectionClear(ItemOtherChargeCollection)
            CollectionClear(ItemGroupCollection)
            CollectionClear(ItemDiscountCollection)
            CollectionClear(ItemPaymentCollection)
            CollectionClear(ItemSalesTaxCollection)
            CollectionClear(ItemSalesTaxGroupCollection)
        End If

        ' Caller SQL is used as given, apart from the MaxResults suffix. Otherwise an id takes
        ' priority over a name.
        If thisSQL = "" Then

            thislimit = QBOGetLimit
            pFirstOrDefault = True
            If pName = "" AndAlso pId = "" Then

                thisSQL = "SELECT * FROM Item "
                thislimit = QBOGetLimit
                pFirstOrDefault = False
                If ThisIsAWebApp Then
                Else
                End If

            Else

                ' An id lookup needs at most one row, so the limit is 1 and only the first result
                ' is kept.
                If pId <> "" Then
                    thisSQL = "SELECT * FROM Item WHERE Id = '" & EscapeQBOFld(pId) & "'  "
                    thislimit = "1"
                    pFirstOrDefault = True

                Else
                    ' For "Parent:Child", only the last segment "Child" can go in the query.
                    ' Several items can share that leaf name, so the full limit is used and the
                    ' loop below keeps only the rows whose FullyQualifiedName matches pName,
                    ' ignoring case.
                    If pName.Contains(":") Then
                        sAR = pName.Split(":"c)
                        thisSQL = "SELECT * FROM Item WHERE Name = '" & EscapeQBOFld(sAR(sAR.Length - 1)) & "'  "
                        thislimit = QBOGetLimit
                        pFirstOrDefault = False
                    Else
                        If pName <> "" Then
                            thisSQL = "SELECT * FROM Item WHERE Name = '" & EscapeQBOFld(pName) & "' "
                            thislimit = "1"
                            pFirstOrDefault = True
                        Else

                            thisSQL = "SELECT * FROM Item  MaxResults "
                            thislimit = QBOGetLimit
                            pFirstOrDefault = False

                        End If

                    End If

                End If

            End If

        Else


        End If
        ' added bec if you have max and first records it errors thislimit
        If thislimit <> "" Then thisSQL &= " MaxResults " & thislimit & " "

        ' Runs before any result is stored, ahead of the AddItemToARandCollection calls that write
        ' at ItemXndx.
        Call CheckItemXBounds(False, 200, 100, -33, False, False, "")

        qboQueryRetObj = Nothing

        Dim thisRec As Intuit.Ipp.Data.Item = Nothing

        ' Single-row lookups take only the first result. The list then holds one item, or none.
        If pFirstOrDefault Then

            thisRec = itemSvc.ExecuteIdsQuery(thisSQL).FirstOrDefault

            If Not thisRec Is Nothing Then

                qboLO.Add(thisRec)

                pOutObj = thisRec
                pOutOrObj = thisRec

                If pAddToARAndCollection Then

                    ' A failed add ends the query early only when the shared RetB is 2 afterwards.
                    ' Otherwise the list is still returned.
                    If Not AddItemToARandCollection(thisRec.Name, thisRec, thisRec.Type, Nothing, ItemXndx, True, ItemCollection, False, pOutReason) Then
                        If RetB = 2 Then
                            Return qboLO
                        End If
                    End If

                End If

            End If

        Else

            qboQueryRetV = itemSvc.ExecuteIdsQuery(thisSQL)

            Dim pNameU As String = UCase(pName)

            ' Every row is added unless pName has a colon. pOutObj and pOutOrType end up
            ' describing the last row that was kept.
            For Each thisRec In qboQueryRetV

                If Not thisRec Is Nothing Then

                    If pName <> "" AndAlso pName.Contains(":") Then
                        If pNameU = thisRec.FullyQualifiedName.ToUpper() Then
                            qboLO.Add(thisRec)
                            pOutObj = thisRec
                            pOutOrObj = thisRec
                            pOutOrType = thisRec.Type
                        End If
                    Else
                        qboLO.Add(thisRec)
                        pOutObj = thisRec
                        pOutOrObj = thisRec
                        pOutOrType = thisRec.Type
                    End If

                    ' Uses the same test as the filter above, so with a colon name only the rows
                    ' whose full name matches are stored.
                    If pAddToARAndCollection AndAlso (Not (pName <> "" AndAlso pName.Contains(":")) OrElse pNameU = thisRec.FullyQualifiedName.ToUpper()) Then
                        If Not AddItemToARandCollection(thisRec.Name, thisRec, thisRec.Type, Nothing, ItemXndx, True, ItemCollection, False, pOutReason) Then
                            If RetB = 2 Then
                                Return qboLO
                            End If
                        End If
                    End If

                End If

            Next
        End If

        ' Both out objects end up holding the same item on every successful path.
        pOutOrObj = pOutObj

        Return qboLO

' Outside testing mode, Exit Function returns the function's unassigned value, Nothing. Callers
' have to check pOutReason rather than rely on an empty list.
ErrorHandler:

        Ern = Err.Number
        Erd = Err.Description

        pOutReason = "AB API Item Query Sub Exit " & Ern & " " & Erd

        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Return qboLO
            If L = 2 Then Resume Next
        End If


        Exit Function

    End Function

#End Region

#Region "Tax Codes and Rates"

    ''' <summary>
    ''' Returns True only when both loaders succeed. It stops at the first loader that returns
    ''' False, and that loader's pOutReason is passed back. Rates must load first, because the code
    ''' loader reads TaxRateLO.
    ''' </summary>
    Public Shared Function LoadTaxCodeAndRates(Optional pDoUS As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean

        Dim thisRetObj As String = ""

        On Error GoTo ErrorHandler

        pOutReason = ""

        If LoadTaxRates(pDoUS, pOutReason) Then


        Else
            ' Exit Function here returns False, the default for a Boolean that was never assigned.
            Exit Function
        End If

        If LoadTaxCodes(pDoUS, pOutReason) Then


        Else
            Exit Function
        End If

        Return True

' After the error is reported, Resume L1 brings control here, so the function exits with False.
L1:
        Exit Function

ErrorHandler:

        Ern = Err.Number
        Erd = Err.Description

        pOutReason = "Load Tax Codes err=" & Ern & " " & Erd & vbCrLf & WhereAt

        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Return False
            If L = 2 Then Resume Next
        End If

        ' Unlike the other reporters in this class, this prompt also offers Cancel, to stop the
        ' whole process.
        DoErrorsNoReturnStd(pOutReason, "ERROR", "Hit YES to continue, NO to terminate, Cancel to STOP process", vbYesNoCancel, vbNo, False, False, True, 1, True, Nothing)

        Resume L1

    End Function

    ''' <summary>
    ''' Rebuilds TaxCodeLO and its zero-rate and non-zero-rate lists from a full tax-code query.
    ''' Each active code is sorted by the value of each rate it references. With no error, the
    ''' result is still False if no active code has rate details.
    ''' </summary>
    Public Shared Function LoadTaxCodes(Optional pDoUS As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean

        Dim thisRetObj As String = Nothing
        Dim thisTC As String = ""
        Dim outStr As String = ""

        Dim thisTCAsDataTable As Data.DataTable

        Dim thisNameS As String = Nothing

        Dim thisSQLQBO As String = Nothing

        Dim insertedIdx As Long


        Dim a As Integer
        Dim aStr As String

        Dim b As Integer
        Dim bStr As String

        Dim c As Integer
        Dim [cStr] As String

        Dim e As Integer
        Dim eStr As String

        Dim t As Integer

        Dim inCnt As Integer
        Dim inCntStr As String

        Dim m As Integer

        Dim p As Integer

        Dim v As String

        Dim aBol As Boolean

        Dim i As Integer
        Dim thisName As String = ""

        Dim thisId As Integer
        Dim thisZeroBol As Boolean

        Dim thisMsg As String = ""

        pOutReason = ""

        Try

            ' Tax rates must already be loaded. Exit Try skips the work and leaves the result
            ' False, with pOutReason explaining why.
            If TaxRateLO Is Nothing Then
                pOutReason = "Tax Rates is empty "
                Exit Try
            End If

            pOutReason = ""

            ' A US company without pDoUS returns True before the lists are rebuilt, so any lists
            ' from earlier loads stay as they were. The summary log below is skipped too.
            If Not pDoUS AndAlso QBCountry = "US" Then Return True

            ' The lists are created fresh on each call, so running it again replaces earlier
            ' results instead of adding to them.
            TaxCodeLO = New List(Of Intuit.Ipp.Data.TaxCode)
            TaxCodeZeroLO = New List(Of Intuit.Ipp.Data.TaxCode)
            TaxCodeNonZeroLO = New List(Of Intuit.Ipp.Data.TaxCode)

            TaxCodeZeroNameLO = New List(Of String)
            TaxCodeNonZeroNameLO = New List(Of String)

            TaxCodeZeroIdLO = New List(Of Integer)
            TaxCodeNoneZeroIdLO = New List(Of Integer)

            TaxCodeIdLO = New List(Of Integer)

            ' An empty name asks QBAPITaxCodeQuerySub for every tax code.
            TaxCodeLO = QBAPITaxCodeQuerySub("", Nothing, pOutReason)

            For Each thisTaxCode In TaxCodeLO

                TaxCodeIdLO.Add(thisTaxCode.Id)

                thisName = thisTaxCode.Name

                ' Holds the detail count, or -4 when the code has no rate details. It is
                ' overwritten inside the loop.
                i = -4

                If thisTaxCode.SalesTaxRateList.TaxRateDetail IsNot Nothing Then
                    i = thisTaxCode.SalesTaxRateList.TaxRateDetail.Count
                End If

                ' Only codes with Active both specified and True, and with a detail list, are
                ' sorted. Inactive codes still appear in TaxCodeLO and TaxCodeIdLO.
                If thisTaxCode.ActiveSpecified AndAlso thisTaxCode.Active AndAlso thisTaxCode.SalesTaxRateList.TaxRateDetail IsNot Nothing Then
                    For Each thisTaxRateDetail In thisTaxCode.SalesTaxRateList.TaxRateDetail

                        thisName = thisTaxRateDetail.TaxRateRef.name

                        i = thisTaxRateDetail.TaxRateRef.Value

                        ' Looks up the rate by position, so TaxRateIDLo and TaxRateLO must hold
                        ' the same rates in the same order. An id that is missing gives -1,
                        ' TaxRateLO(-1) throws, and the Catch sets the result to False.
                        m = TaxRateIDLo.IndexOf(i)

                        Dim thisTaxRate As Intuit.Ipp.Data.TaxRate = TaxRateLO(m)

                        ' Set as soon as any rate detail of an active code is reached. A failure
                        ' after that point is caught below and returns False, with pOutReason
                        ' carrying the error text.
                        LoadTaxCodes = True

                        ' A rate with no value specified goes into neither list. A code is added
                        ' once per rate detail, so a code that uses a 5% rate and a 0% rate
                        ' appears in both lists.
                        If thisTaxRate.RateValueSpecified Then

                            If thisTaxRate.RateValue <> 0 Then
                                TaxCodeNonZeroNameLO.Add(thisName)
                                TaxCodeNonZeroLO.Add(thisTaxCode)
                                ' The id lists store the rate's Id, not the tax code's Id.
                                TaxCodeNoneZeroIdLO.Add(thisTaxRate.Id)

                                thisMsg = "Load Tax Code AndAlso Rates Non Zero Code name=" & thisName & "/" & thisTaxRate.Name & " id=" & thisTaxRate.Id & " Rate=" & thisTaxRate.RateValue
                                Call fnDebug(thisMsg, 5, False, True, True, False, False)
                            Else
                                TaxCodeZeroNameLO.Add(thisName)
                                TaxCodeZeroLO.Add(thisTaxCode)
                                TaxCodeZeroIdLO.Add(thisTaxRate.Id)

                                thisMsg = "Load Tax Code AndAlso Rates Code Zero name=" & thisName & "/" & thisTaxRate.Name & " id=" & thisTaxRate.Id & " Rate=" & thisTaxRate.RateValue
                                Call fnDebug(thisMsg, 5, False, True, True, False, False)
                            End If

                        End If

                        ' D is shared, and after the loop it holds the TaxOnTaxOrder of the last
                        ' detail that specified one.
                        If thisTaxRateDetail.TaxOnTaxOrderSpecified Then
                            D = thisTaxRateDetail.TaxOnTaxOrder
                        End If

                    Next

                Else
                    i = i

                End If

            Next

        Catch ex As Exception

            Ern = Err.Number
            Erd = ex.Message

            ' pOutReason combines the error number, the message and any inner message, and is then
            ' shown by DoErrorsNoReturn.
            LoadTaxCodes = False
            pOutReason = "Load Tax Code Err=" & Err.Number & " " & ex.Message

            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            Dim stackTail As String = Right(ex.StackTrace, 20)

            If MyTesting Then Stop

            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)

        End Try

        ' The summary is logged after success and after errors alike. Every count is guarded
        ' because any of the lists can be Nothing when the function leaves early.
        thisName = ""
        outStr = ""

        If TaxCodeLO IsNot Nothing Then thisName = " TaxCodes Cnt=" & TaxCodeLO.Count & " "
        If TaxCodeZeroNameLO IsNot Nothing Then thisName &= " TaxCodeZeroName cnt=" & TaxCodeZeroNameLO.Count
        If TaxCodeNonZeroNameLO IsNot Nothing Then thisName &= " TaxCodeNonZeroName cnt=" & TaxCodeNonZeroNameLO.Count
        If TaxRateLO IsNot Nothing Then outStr = " TaxRates Cnt=" & TaxRateLO.Count & " "
        If TaxRateZeroNameLO IsNot Nothing Then outStr &= " TaxRateZeroName cnt=" & TaxRateZeroNameLO.Count
        If TaxRateNonZeroNameLO IsNot Nothing Then outStr &= " TaxRateNonZeroName cnt=" & TaxRateNonZeroNameLO.Count

        thisMsg = "Load Tax Codes Exit " & LoadTaxCodes & " " & pOutReason & thisName & outStr
        Call fnDebug(thisMsg, 5, False, True, True, False, False)

    End Function

#End Region

#End Region

End Class
