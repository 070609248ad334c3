' Adds and updates QuickBooks Online payment methods through the shared data service, resets the
' class's cached entity lists and lookup values, and loads exchange rates into caches.
' QBAPIExchangeRateQuerySub builds a query from currency codes and dates. It runs the query either
' through the SDK QueryService, page by page, or as a raw REST call. Each rate is stored under a
' code-plus-date key in parallel arrays indexed by ExchangeRateNdx, in ExchangeRateDict and in a
' caller's Collection. GetExchangeRateNdx checks the key array first and calls the query only on a
' miss, then searches the array again. Option Compare Text makes this file's VB string comparisons
' case-insensitive.
Option Compare Text

Imports System.Collections.ObjectModel
Imports DevDefined.OAuth.Framework


Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.GlobalTaxService
Imports Intuit.Ipp.QueryFilter

Imports BRIRORO.QBAPIV3Cl

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Sends a new payment method with only Name set to TheDataService.Add. The object the service
    ''' returns replaces pOutRetObj, so Id and SyncToken come from the service. The result is True
    ''' only when the service returned an object; after an exception rc keeps its default False and
    ''' pOutReason holds the message.
    ''' </summary>
    Public Function qbAPIPaymentMethodAddSub(ByVal pName As String,
            Optional ByRef pOutRetObj As PaymentMethod = Nothing,
            Optional ByRef pOutId As String = "",
            Optional ByRef pOutSyncToken As String = "",
            Optional ByRef pOutReason As String = "") As Boolean

        Dim q As String = ""
        Dim rc As Boolean

        Try
            ' The outputs are cleared first, so a failed add leaves them empty rather than holding
            ' the caller's earlier values.
            pOutId = ""
            pOutSyncToken = ""

            pOutRetObj = New PaymentMethod
            pOutRetObj.Name = pName

            pOutRetObj = TheDataService.Add(pOutRetObj)
            rc = pOutRetObj IsNot Nothing
            If rc Then
                pOutId = pOutRetObj.Id
                pOutSyncToken = pOutRetObj.SyncToken
            End If

        Catch ex As Exception
            ' The reason combines the error number, the exception message and any inner message;
            ' the stack trace is added only when MyTesting is on.
            pOutReason = "Payment Method Add Sub Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            If MyTesting AndAlso ex.StackTrace IsNot Nothing Then
                pOutReason &= " " & ex.StackTrace.ToString()
            End If
            If MyTesting Then
                ' Stops in the debugger only while testing; in normal runs the error is logged and
                ' the method returns False.
                Stop
            End If
            ' DoErrorsNoReturn receives the reason and a tab-separated CRITICAL line that includes
            ' InCntWorkingOn and TheName.
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason)
        End Try

        q = ""
        ' The Id is added to the debug line only on success, because pOutRetObj may be Nothing
        ' after a failed call.
        If rc Then
            q = " Id=" & pOutRetObj.Id
        End If
        fnDebug("Payment Method Add Sub Exit " & rc & " " & pOutReason & " name=" & pName & q)
        Return rc
    End Function

    ''' <summary>
    ''' Sets Active on the caller's own object, so the change is visible to the caller even if the
    ''' update fails. Apart from that, the object is sent to TheDataService.Update as it is, with
    ''' its own Id and SyncToken. The result is True only when the service returned the updated
    ''' object, whose Id and SyncToken are copied out.
    ''' </summary>
    Public Function qbAPIPaymentMethodModSub(ByVal pObj As PaymentMethod,
            Optional ByRef pId As String = "",
            Optional ByVal pSyncToken As String = "0",
            Optional ByVal pActive As Boolean = True,
            Optional ByRef pOutObj As PaymentMethod = Nothing,
            Optional ByRef pOutId As String = "",
            Optional ByRef pOutSyncToken As String = "0",
            Optional ByRef pOutReason As String = "") As Boolean

        Dim q As String = ""
        Dim rc As Boolean

        ' The outputs are cleared before the Try, so the default "0" in pOutSyncToken becomes ""
        ' whenever the update does not succeed.
        pOutObj = Nothing
        pOutId = ""
        pOutSyncToken = ""

        Try
            pObj.Active = pActive
            ' With XmlSerializer-style models, a false ...Specified flag leaves the field out of
            ' the request, so deactivating would not be sent without this line.
            pObj.ActiveSpecified = True
            pOutObj = TheDataService.Update(pObj)
            rc = pOutObj IsNot Nothing
            If rc Then
                pOutId = pOutObj.Id
                pOutSyncToken = pOutObj.SyncToken
            End If

        Catch ex As Exception
            pOutReason = "Payment Method Add Sub Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            If MyTesting AndAlso ex.StackTrace IsNot Nothing Then
                pOutReason &= " " & ex.StackTrace.ToString()
            End If
            If MyTesting Then
                Stop
            End If
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason)
        End Try

        q = ""
        If rc Then
            q = " Id=" & pOutObj.Id
        End If
        fnDebug("Payment Method Add Sub Exit " & rc & " " & pOutReason & " SyncToken=" & pOutSyncToken)
        Return rc
    End Function

    ''' <summary>
    ''' Empties every item-type collection through CollectionClear; ClearAll calls this after it has
    ''' dropped some of the same references.
    ''' </summary>
    Public Sub ClearAllItemCollections()
        CollectionClear(ItemCollection)
        CollectionClear(ItemInventoryAssemblyCollection)
        CollectionClear(ItemInventoryCollection)
        CollectionClear(ItemNonInventoryCollection)
        CollectionClear(ItemServiceCollection)
        CollectionClear(ItemOtherChargeCollection) 'V3 
        CollectionClear(ItemGroupCollection) ' v3 
        CollectionClear(ItemDiscountCollection) 'v3 
        CollectionClear(ItemPaymentCollection) 'v3 
        CollectionClear(ItemSalesTaxCollection) 'v3 
        CollectionClear(ItemSalesTaxGroupCollection) 'v3 
    End Sub

    Private Sub ClearAllAccountCollections()
        CollectionClear(AccountCollection)
    End Sub

    ''' <summary>
    ''' Resets each cached entity group in turn. For each group it first calls that group's
    ''' Check...Bounds routine with the same argument pattern, then sets the collections and lists
    ''' to Nothing. The tax code and tax rate groups also reset their index fields to 0 and their
    ''' default names and ids to fixed values. After this call, each listed cache must be loaded
    ''' again before it is used.
    ''' </summary>
    Public Sub ClearAll()

        CheckAccountBounds(True, -1, 20, -33, False, True, "")
        AccountCollection = Nothing
        AccountsListOf = Nothing
        ClearAllAccountCollections()

        CheckClassBounds(True, -1, 20, -33, False, True)
        ClassCollection = Nothing

        CheckCompanyCurrencyBounds(True, -1, 10, -33, False, True, "")
        ClassCollection = Nothing

        CheckCustomerBounds(True, -1, 100, -33, False, True, "") 'v3
        CustomerCollection = Nothing

        CheckDepartmentBounds(True, -1, 10, -33, False, True, "")
        DepartmentCollection = Nothing

        CheckEmployeeBounds(True, -1, 20, -33, False, True)
        EmployeeCollection = Nothing

        CheckItemXBounds(True, -1, 100, -33, False, True, "")
        ItemCollection = Nothing
        ItemServiceCollection = Nothing
        ItemInventoryAssemblyCollection = Nothing
        ItemNonInventoryCollection = Nothing
        ItemServiceRetList = Nothing
        ItemNonInventoryRetList = Nothing
        ItemInventoryRetList = Nothing
        ItemSalesTaxGroupRetList = Nothing
        ItemSalesTaxRetList = Nothing
        ItemInventoryAssemblyRetList = Nothing
        ItemInventoryAssemblyLineList = Nothing
        ItemSubTotalCollection = Nothing
        BuildAssemblyCollection = Nothing
        ComponentItemLineCollection = Nothing
        ClearAllItemCollections()

        CheckPaymentMethodBounds(True, -1, 10, -33, False, True, "")
        PaymentMethodCollection = Nothing

        TaxCodeCollection = Nothing
        ' The default tax code names and their indexes are reset together, so the indexes do not
        ' point into lists that were just discarded.
        TaxCodeTaxDefault = "TAX"
        TaxCodeNonDefault = "NON"
        TaxCodeNdx = 0
        ThisTaxCodeNdx = 0
        TaxCodeTaxDefaultNdx = 0
        TaxCodeNonDefaultNdx = 0
        TaxCodeLO = Nothing
        TaxCodeZeroLO = Nothing
        TaxCodeNonZeroLO = Nothing
        TaxCodeZeroNameLO = Nothing
        TaxCodeNonZeroNameLO = Nothing
        TaxCodeIdLO = Nothing
        TaxCodeZeroIdLO = Nothing
        TaxCodeNoneZeroIdLO = Nothing

        TaxRateCollection = Nothing
        TaxRateIdAR = Nothing
        TaxRateDefaultId = ""
        TaxRateDefaultNdx = 0
        TaxRateDefaultDbl = 0
        TaxRateLO = Nothing
        TaxRateZeroLO = Nothing
        TaxRateNonZeroLO = Nothing
        TaxRateNonZeroNameLO = Nothing
        TaxRateZeroNameLO = Nothing
        TaxRateIDLo = Nothing
        TaxRateZeroIdLO = Nothing
        TaxRateNonZeroIdLO = Nothing

        CheckTaxCodeBounds(True, -1, 10, -33, False, True, "")
        TaxCodeCollection = Nothing

        CheckTaxRateBounds(True, -1, 20, -33, False, True, "")
        TaxRateCollection = Nothing

        CheckTermBounds(True, -1, 1000, -33, False, True, "")
        TermCollection = Nothing

        CheckVendorBounds(True, -1, 1000, -33, False, True, "")
        VendorNdx = 0
        VendorCollection = Nothing

    End Sub

    ''' <summary>
    ''' Shared function that returns the ExchangeRate rows found. The same keys are also written
    ''' into the shared arrays when pDoArray is set, into ExchangeRateDict when pDoDict is set, and
    ''' into pCol. pOutRetObj receives the first row returned. On the REST path the list holds a
    ''' single Nothing when a rate is found, so callers should test the count rather than the items.
    ''' </summary>
    Public Shared Function QBAPIExchangeRateQuerySub(ByVal pSourceCodeAR() As String, ByVal pAsOfDateAR() As Date,
        Optional ByVal pDoArray As Boolean = True, Optional ByRef pCol As Collection = Nothing,
            Optional ByRef pOutRetObj As ExchangeRate = Nothing,
            Optional ByVal pSQL As String = "", Optional ByVal pDoDict As Boolean = True,
            Optional ByVal pDateGTEQ As Date = Nothing, Optional ByVal pRestCall As Boolean = False, Optional ByRef pOutReason As String = "") As List(Of ExchangeRate)
        Dim j As Integer
        Dim rowNdx As Integer
        Dim k As Integer
        Dim q As String = ""
        Dim rate As String = ""
        Dim SQL As String = "SELECT * FROM ExchangeRate "
        Dim pOut As New List(Of ExchangeRate)
        pOutReason = ""
        Dim pRet As ExchangeRate
        Dim WHERE As String = " WHERE "
        ' The page size comes from QBOGetLimit; it is blanked for custom SQL so that no paging
        ' clauses are appended.
        Dim GLimit As String = QBOGetLimit
        Dim sKey As String
        Dim ss As String

        ' Any runtime error jumps to L1, which sets pOutReason and resumes at L0, so the caller
        ' still gets the rows collected before the error.
        On Error GoTo L1

        Dim myResponse As String = ""

        Dim doDelay As Boolean = False
        Dim QBOExchangeRateQueryService As New QueryService(Of ExchangeRate)(theContext)
        Dim objectPart As Object = Nothing
        ' Custom SQL is used verbatim: doDelay stays False and GLimit is blank, so the query runs
        ' once with no STARTPOSITION or MaxResults.
        If pSQL <> "" Then
            SQL = pSQL
            doDelay = False
            GLimit = ""
        Else
            doDelay = True
            ' With no codes and no dates the query has no filter, and when pDoArray is set the
            ' array cache is reset before loading.
            If (pSourceCodeAR Is Nothing OrElse pSourceCodeAR.Length = 0) AndAlso
                (pAsOfDateAR Is Nothing OrElse pAsOfDateAR.Length = 0) Then
                j = j
                If pDoArray Then
                    CheckExchangeRateBounds(True, 1000, 20, -33, False, False)
                End If
            Else
                If pSourceCodeAR IsNot Nothing AndAlso pSourceCodeAR.Length = 1 Then
                    ' j is still 0 here. Single quotes are escaped as \'. For example, "EUR" gives
                    ' WHERE SourceCurrencyCode ='EUR'.
                    SQL &= WHERE & " SourceCurrencyCode ='" & Replace(pSourceCodeAR(j), "'", "\'") & "' "
                    WHERE = " AND "
                Else
                    If pSourceCodeAR IsNot Nothing AndAlso pSourceCodeAR.Length > 1 Then
                        ' Blank codes are skipped and the trailing comma is removed, so
                        ' {"EUR","","GBP"} gives IN ('EUR','GBP').
                        SQL &= WHERE & " SourceCurrencyCode  IN ("
                        Dim WhereKeep As String = WHERE
                        For j = 0 To pSourceCodeAR.Length - 1
                            If pSourceCodeAR(j) <> "" Then
                                SQL &= "'" & Replace(pSourceCodeAR(j), "'", "\'") & "',"
                                WHERE = ","
                            End If
                        Next j
                        If SQL <> "" AndAlso SQL.EndsWith(",") Then
                            SQL = Left(SQL, SQL.Length - 1)
                        End If
                        SQL &= ") "
                        WHERE = " AND "
                    End If
                End If
            End If
            ' An unset Date equals Nothing (DateTime.MinValue), so any real pDateGTEQ takes
            ' priority and pAsOfDateAR is ignored.
            If pDateGTEQ > Nothing Then
                SQL &= WHERE & " AsOfDate >= '" & Format(pDateGTEQ, "yyyy-MM-dd") & "' "
                WHERE = " AND "
            Else
                If pAsOfDateAR IsNot Nothing AndAlso pAsOfDateAR.Length = 1 Then
                    SQL &= WHERE & " AsOfDate = '" & Format(pAsOfDateAR(0), "yyyy-MM-dd") & "' "
                    WHERE = " AND "
                Else
                    If pAsOfDateAR IsNot Nothing AndAlso pAsOfDateAR.Length > 0 Then
                        SQL &= WHERE & " AsOfDate IN ("
                        ss = ""
                        For j = 0 To pAsOfDateAR.Length - 1
                            ' Unset dates inside the array are skipped, in the same way that blank
                            ' codes are skipped above.
                            If pAsOfDateAR(j) > Nothing Then
                                SQL &= "'" & Format(pAsOfDateAR(j), "yyyy-MM-dd") & "',"
                            End If
                        Next j
                        If SQL.EndsWith(",") Then
                            SQL = Left(SQL, SQL.Length - 1)
                        End If
                        SQL &= ") "
                        WHERE = " AND "
                    End If
                End If
            End If
        End If
        sKey = ""
        ' The REST path scans the response text for the first <Rate> element instead of parsing
        ' XML. The key is built from pSourceCodeAR(0) and pAsOfDateAR(0), so both arrays need at
        ' least one element.
        If pRestCall Then
            Dim q2 As New IPPRestCalls
            myResponse = q2.ExecuteV3RestQuery(TheConsumerKey,
                           TheConsumerSecret,
                           _ippRealmOAuthProfile.accessToken,
                           _ippRealmOAuthProfile.accessSecret,
                           TheRealmID,
                               SQL, "https://quickbooks.api.intuit.com/v3/company/{0}/", "Query", "AgedPayables", "", "", False, pOutReason)
            If myResponse = "" Then
                pOutReason = "Response is blank " & pOutReason
            Else
                j = myResponse.IndexOf("<Rate>")
                If j > 0 Then
                    ' IndexOf is 0-based and Mid is 1-based. For "x<Rate>1.25</Rate>", the tag is
                    ' at 1, so j = 1+6+1 = 8. The next "<" gives k = 11, and Mid(…, 8, 4) returns
                    ' "1.25".
                    j = j + "<Rate>".Length + 1
                    k = myResponse.IndexOf("<", j)
                    If k > j Then
                        rate = Mid(myResponse, j, k - j + 1)
                        sKey = pSourceCodeAR(0) & Format(pAsOfDateAR(0), "yyyy-MM-dd")
                        If pDoArray Then
                            CheckExchangeRateBounds(False, 50, 20, -33, False, False)
                            ExchangeRateKeyAR(ExchangeRateNdx) = sKey
                            ExchangeRateSourceCodeAR(ExchangeRateNdx) = pSourceCodeAR(0)
                            ExchangeRateAsOfDateAR(ExchangeRateNdx) = pAsOfDateAR(0)
                            ExchangeRateRateDecAR(ExchangeRateNdx) = Val(rate)
                            ExchangeRateNdx += 1
                        End If
                        If pDoDict Then
                            ' Dictionary.Add throws if the key already exists, which sends control
                            ' to L1.
                            ExchangeRateDict.Add(sKey, CDec(Val(rate)))
                        End If
                        ' A placeholder is added so that the count shows the rate was found.
                        pOut.Add(Nothing)

                    End If
                End If
            End If
        Else
            ' k is the page size and kk*k + 1 is the start position, which counts from 1. For
            ' example, GLimit "20" gives starts 1, 21, 41.
            k = Val(GLimit) ' 20
            q = ""
            If GLimit <> "" Then
                ' STARTPOSITION is added only to queries built here; MaxResults is added whenever
                ' a page size is set.
                If doDelay Then
                    SQL &= " STARTPOSITION %start% "
                End If
                SQL &= " MaxResults " & GLimit & " "
            End If
            ' The loop ends on an empty page, or after one pass when the query has no
            ' STARTPOSITION to advance.
            For kk = 0 To 99999
                q = SQL.Replace("%start%", Format(kk * k + 1, "0"))
                rate = "AB API Exchange Ratet Query Sub SQL=" & q
                fnDebug(rate)
                ' objectPart is typed Object, so count and the For Each below are late-bound.
                objectPart = QBOExchangeRateQueryService.ExecuteIdsQuery(q, QueryOperationType.query)

                If ((objectPart Is Nothing) OrElse (objectPart.count = 0)) Then
                    Exit For
                End If
                For Each pRet In objectPart
                    If pRet IsNot Nothing Then

                        ' The key uses the same code-plus-yyyy-MM-dd format as the REST path and
                        ' GetExchangeRateNdx, so a three-letter code gives a 13-character key.
                        sKey = pRet.SourceCurrencyCode &
                                   Format(pRet.AsOfDate, "yyyy-MM-dd")
                        pOut.Add(pRet)
                        If pDoArray Then
                            CheckExchangeRateBounds(False, 50, 20, -33, False, False)
                            ' A key already in the array is not stored again. pOutReason records
                            ' the last duplicate seen, but processing continues and the row stays
                            ' in pOut.
                            If Not ExchangeRateKeyAR.Contains(sKey) Then
                                ExchangeRateKeyAR(ExchangeRateNdx) = sKey
                                ExchangeRateSourceCodeAR(ExchangeRateNdx) = pRet.SourceCurrencyCode
                                ExchangeRateRateDecAR(ExchangeRateNdx) = pRet.Rate
                                ExchangeRateAsOfDateAR(ExchangeRateNdx) = pRet.AsOfDate
                                ExchangeRateNdx += 1
                            Else
                                pOutReason = "Array already contains " & sKey
                            End If
                        End If


                        ' pCol is ByRef, so a collection created here is handed back to the
                        ' caller.
                        If pCol Is Nothing Then
                            pCol = New Collection
                        End If
                        If Not pCol.Contains(sKey) Then
                            pCol.Add(pRet, sKey)
                        Else
                            pOutReason = "Key already in collection " & sKey
                        End If

                        If pDoDict Then
                            ' An existing key is left as it is and processing continues.
                            If Not ExchangeRateDict.ContainsKey(sKey) Then
                                ExchangeRateDict.Add(sKey, pRet.Rate)
                            End If
                        End If
                        ' pOutRetObj is set once, to the first row added, and is not changed by
                        ' later rows.
                        If pOut.Count = 1 Then
                            pOutRetObj = pOut.Item(0)
                        End If
                    End If
                    rowNdx = rowNdx + 1


                Next
                If Not q.ToUpper.Contains("STARTPOSITION") Then
                    Exit For
                End If

            Next

        End If
' Shared exit for normal completion and for Resume L0 from the error handler.
L0:
        rate = " none"
        If pOut IsNot Nothing Then
            rate = " cnt=" & pOut.Count
        End If
        fnDebug("QB API Exchange Rat Query Sub Exit " & pOutReason & "  ")
        Return pOut
' In testing, L defaults to 0, so Resume retries the failing statement after Stop; changing L in
' the debugger selects Resume Next or an early return. Outside testing, the message built with
' WhereAt becomes pOutReason.
L1:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "AB API ExchangeRate Add Sub err=" & Ern & " " & Erd & vbCrLf & WhereAt
        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Resume Next
            If L = 2 Then
                Return Nothing
            End If
            If L = 4 Then Resume
        End If
        pOutReason = Msg
        Resume L0

    End Function

    ''' <summary>
    ''' Returns the index of pKey in ExchangeRateKeyAR, or -1. pOutRate receives the cached rate, or
    ''' stays -99 when the rate is not found. pKey must be a three-letter currency code followed by
    ''' a yyyy-MM-dd date, 13 characters in all.
    ''' </summary>
    Public Shared Function GetExchangeRateNdx(ByVal pKey As String, Optional ByRef pOutRate As Decimal = -4D, Optional pIPPRestCall As Boolean = False, Optional ByRef pOutReason As String = "") As Integer

        Dim j As Integer
        Dim code As String = ""
        Dim dtStr As String = ""
        Dim dtStr2 As String = ""
        Dim MyList As List(Of ExchangeRate)

        On Error GoTo L2

        pOutReason = ""
        j = -1
        pOutRate = -99
        WhereAt = "GERndx, " & pKey

        ' A key of any other length is rejected before any lookup; for example, "EUR" alone has
        ' length 3.
        If Len(pKey) <> 13 Then
            pOutReason = "Key (" & Len(pKey) & ") incorrect key=" & pKey
            GoTo L1
        End If

        code = Left(pKey, 3)
        dtStr = Mid(pKey, 4)

        ' The last ten characters must parse as a date, because they become the AsOfDate filter of
        ' the query.
        If Not IsDate(dtStr) Then
            pOutReason = "Key date invalid " & pKey
            GoTo L1
        End If

        ' The caches are created when neither exists, so that the lookups below do not run against
        ' Nothing.
        If ExchangeRateKeyAR Is Nothing AndAlso ExchangeRateDict Is Nothing Then
            CheckExchangeRateBounds(True, 50, 20, -33, False, False)
        End If

        If ExchangeRateKeyAR IsNot Nothing Then
            ' A cache hit returns at once, without calling the service.
            j = Array.IndexOf(ExchangeRateKeyAR, pKey)
            If j >= 0 Then
                pOutRate = ExchangeRateRateDecAR(j)
                GoTo L1
            End If
        End If

        Dim d As Date = CDate(dtStr)
        Dim dAR(0) As Date
        dAR(0) = d
        ' Split turns the code into a one-element array, so the query uses single equality filters
        ' on code and date. pDoArray is True so that new rows reach ExchangeRateKeyAR, which the
        ' second search reads.
        MyList = QBAPIExchangeRateQuerySub(Split(code, " "), dAR, True, ExchangeRateCollection, Nothing, "", True, Nothing, pIPPRestCall, pOutReason)

        ' An empty result means the service has no rate for that code and date, and the function
        ' returns -1.
        If aIsNothingOrEmpty(MyList) Then
            pOutReason = pOutReason & "Not found in " & AccntAp & " key " & pKey
            GoTo L1
        End If

        ' The array is searched again because the query appended any new keys at ExchangeRateNdx.
        j = Array.IndexOf(ExchangeRateKeyAR, pKey)
        If j >= 0 Then
            pOutRate = ExchangeRateRateDecAR(j)
        End If
' Single exit that logs the index and reason for every outcome, including validation failures.
L1:
        dtStr2 = "Get Exchange Rate Ndx Exit " & j & " " & pOutReason & " key=" & pKey
        fnDebug(dtStr2)
        Return j
' Errors resume at L1 with j as it stood, so the caller sees -1 or a partial result together with
' the message in pOutReason.
L2:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "AB API ExchangeRate Add Sub err=" & Ern & " " & Erd & vbCrLf & WhereAt
        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Resume Next
            If L = 2 Then
                Return 0
            End If
            If L = 4 Then Resume
        End If
        pOutReason = Msg
        Resume L1

    End Function


End Class
