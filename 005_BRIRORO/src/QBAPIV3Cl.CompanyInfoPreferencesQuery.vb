' Reads company settings from QuickBooks Online through the Intuit query service and caches what
' it finds in shared fields of QBAPIV3Cl. The company info query returns CompanyInfo rows. When it
' is given no id or name, it also records the country, company name and id. The preferences query
' must run before GetCustomFldNdx. It clears and rebuilds the shared custom field arrays:
' customer, vendor, and a combined list with a type and field number per entry. It also sets the
' multicurrency, class, department and account number flags. GetCustomFldNdx then resolves a
' custom field caption to its slot in those arrays. Option Compare Text makes every string = and
' <> in this file case-insensitive.
Option Compare Text

Imports DevDefined.OAuth.Consumer
Imports DevDefined.OAuth.Framework
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.DataService

Partial Public Class QBAPIV3Cl

    'NOTE: SOME OF THESE THINGS ARE SHARED as they are carrying state between the sessions and thus us avoiding calls to QBO which are really slow

    Shared Function QBAPICompanyInfoQuerySub(Optional ByVal pName As String = Nothing, Optional ByVal pId As String = Nothing, Optional ByRef pOutCompanyName As String = "", Optional ByRef pOutID As String = "", Optional ByRef pOutReason As String = "") As List(Of CompanyInfo)

        'NOTE: No customer support here - is always by ID or dns name - vectorized query also not supported as yet.
        Dim SQL As String = Nothing
        ' Returns the matching CompanyInfo rows. An id or name lookup that finds nothing or fails
        ' returns an empty list. A failure while fetching all rows returns Nothing. In every case
        ' pOutReason carries the error text.
        Dim atOffset = pId
        Dim sNames As String = Nothing
        Dim sReason As String = ""
        Dim TheCompanyInfoList As New List(Of CompanyInfo)
        Dim TheCompanyInfo As CompanyInfo = Nothing
        ' The outputs are cleared here because only the fetch-all path fills them; id and name
        ' lookups return them empty.
        pOutCompanyName = ""
        pOutID = ""

        fnDebug("QB API Company Info Query Sub Entered " & pName & "/" & pId, 5, False, True, True, False, False)
        ' In this branch the session is set up first, and the query below then runs.
        If Not ThisIsAWebApp AndAlso _ippRealmOAuthProfile Is Nothing Then 'WebConnector does not maintain state
            ' Web runs, and runs that already hold a realm profile, reuse the shared theContext as
            ' it stands. Any reason written by the setup can be overwritten by a later query
            ' failure.
            QBAPIHouseKeeper(TheRealmID, accessToken, accessTokenSecret, consumerKey, consumerSecret, theContext, TheDataService, True, Nothing, pOutReason)
        End If

            ' Create query service
            Dim querySvc = New QueryService(Of CompanyInfo)(theContext)

            Dim eachResponse = Nothing
            Dim result = Nothing
            Try
                ' Under VB string rules a Nothing argument compares equal to "", so the Nothing
                ' defaults count as empty. An id wins over a name when both are given. Both
                ' lookups cap at 2 rows, but only the first row is kept below.
                If pId <> "" Then
                    SQL = Convert.ToString("SELECT * FROM CompanyInfo WHERE Id = '") & EscapeQBOFld(pId) & "' MaxResults 2"
                Else
                    If pName <> "" Then
                        SQL = Convert.ToString("SELECT * FROM CompanyInfo WHERE Name = '") & EscapeQBOFld(pName) & "'"
                        SQL = SQL + " MaxResults 2"
                    Else
                        If pName = "" AndAlso pId = "" Then 'If they don't ask for someting specific then they want it all
                            SQL = "SELECT * FROM CompanyInfo  MaxResults 1000 "

                            ' The fetch-all query runs inside this Try, so any failure on this
                            ' path returns Nothing instead of a list.
                            eachResponse = querySvc.ExecuteIdsQuery(SQL)

                            If eachResponse IsNot Nothing Then
                                ' For Each reuses the outer TheCompanyInfo, so after the loop it
                                ' holds the last row, and that row feeds QBCountry and the outputs
                                ' below. With no rows it stays Nothing, reading Country throws,
                                ' and the Catch returns Nothing.
                                For Each TheCompanyInfo In eachResponse
                                    TheCompanyInfoList.Add(TheCompanyInfo)
                                Next
                            End If

                            QBCountry = TheCompanyInfo.Country

                            pOutCompanyName = TheCompanyInfo.CompanyName
                            pOutID = TheCompanyInfo.Id
                            sReason = ""
                            ' The pairs are joined only for the debug log; two pairs A=1 and B=2
                            ' give "A=1,B=2,".
                            For Each nv In TheCompanyInfo.NameValue
                                sNames &= nv.Name & "=" & nv.Value & ","
                            Next
                            fnDebug("NameValues=" & sNames, 5, False, True, True, False, False)
                            ' Skips the single-row query below, which would otherwise rerun the
                            ' same SQL and add its first row to the list a second time.
                            GoTo GETITSOUT
                        End If
                    End If
                End If
            Catch ex As Exception
                pOutReason = "abapi CompanyInfo query failed " & ex.Message
                If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
                ' Stop breaks into the debugger only when MyTesting is set.
                If QBAPIV3Cl.MyTesting Then
                    Stop
                End If
                Return Nothing

            End Try
            Try
                ' Id and name lookups run here, outside the first Try. A failure only records the
                ' reason with the SQL text, and the empty list is still returned.
                Dim singleResponse As CompanyInfo = querySvc.ExecuteIdsQuery(SQL).FirstOrDefault()
                If singleResponse IsNot Nothing Then TheCompanyInfoList.Add(singleResponse)
            Catch ex As Exception
                pOutReason = "abapi CompanyInfo query failed " & ex.Message & " SQL=" & SQL
            End Try
GETITSOUT:

        sNames = "Nothinng"
        ' The list is created above and never reassigned, so this branch always runs and logs the
        ' count.
        If TheCompanyInfoList IsNot Nothing Then sNames = " Cnt=" & TheCompanyInfoList.Count
        fnDebug("AB API CompanyInfo Query Sub Exit " & sNames & " " & pOutReason & " Company/id=" & pOutCompanyName & "/" & pOutID, 5, False, True, True, False, False)

        Return TheCompanyInfoList
    End Function

    ''' <summary>
    ''' Maps a custom field caption to its slot in the arrays filled by QBAPIPreferencesQuerySub.
    ''' pType "C" searches customer fields, "V" searches vendor fields, and "" searches the combined
    ''' list. Those arrays must already be allocated, because Array.IndexOf throws on a Nothing
    ''' array. Any other pType returns -9.
    ''' </summary>
    Shared Function GetCustomFldNdx(pCFName As String, Optional pType As String = "C", Optional ByRef pOutType As String = "", Optional ByRef pOutNo As Integer = -3, Optional ByRef pOutReason As String = "") As Integer

        GetCustomFldNdx = -9 'just to get it to compile so we dont have to set it in every true path below

        ' The callers' defaults are replaced at once: pOutNo -4 and an empty pOutType mean no
        ' case-insensitive loop match set them.
        pOutReason = "" : pOutType = "" : pOutNo = -4

        If pType = "C" Then
            ' An exact match returns the slot, which is the field number minus one, and leaves
            ' pOutReason "" and pOutNo -4. A case-insensitive match sets pOutType to the type
            ' and pOutNo to the slot. No match returns -1.
            GetCustomFldNdx = Array.IndexOf(CustFld4CustAR, pCFName)
            ' Array.IndexOf compares with Equals, which is case-sensitive, so a caption in
            ' different casing only matches in the loop below. There Option Compare Text makes the
            ' test case-insensitive.
            If GetCustomFldNdx < 0 Then 'try upcase one last time
                pCFName = UCase(pCFName)
                For iCFNdx = 0 To CustFld4CustAR.Length - 1
                    If pCFName = UCase(CustFld4CustAR(iCFNdx)) Then
                        GetCustomFldNdx = iCFNdx
                        pOutType = "C" : pOutNo = iCFNdx : Return GetCustomFldNdx
                    End If
                Next
            End If
        ElseIf pType = "V" Then
            ' Works the same way as the customer branch over the vendor array; the slot is the
            ' vendor field number minus one, and pOutType becomes "V".
            GetCustomFldNdx = Array.IndexOf(CustFld4VendAR, pCFName)
            If GetCustomFldNdx < 0 Then 'try upcase one last time
                pCFName = UCase(pCFName)
                For iCFNdx = 0 To CustFld4VendAR.Length - 1
                    If pCFName = UCase(CustFld4VendAR(iCFNdx)) Then
                        GetCustomFldNdx = iCFNdx
                        pOutType = "V" : pOutNo = iCFNdx : Return GetCustomFldNdx
                    End If
                Next
            End If
        ElseIf pType = "" Then
            ' In the combined list the index is the order in which fields were appended, not a
            ' field number. For that reason the loop always runs, so even an exact match fills
            ' pOutType and pOutNo from the parallel arrays. Example: if sales field 2 "Region" was
            ' stored first and vendor field 1 "Terms" second, "terms" returns 1 with pOutType "V"
            ' and pOutNo 1.
            GetCustomFldNdx = Array.IndexOf(CustFldAR, pCFName)
            pCFName = UCase(pCFName)
            For iCFNdx = 0 To CustFldAR.Length - 1
                If pCFName = UCase(CustFldAR(iCFNdx)) Then
                    GetCustomFldNdx = iCFNdx
                    pOutType = CustFldTypeAR(iCFNdx)
                    pOutNo = CustFldNoAR(iCFNdx)
                    Return GetCustomFldNdx
                End If
            Next
        End If

        ' With no match this is the -1 from Array.IndexOf.
        Return GetCustomFldNdx
    End Function
    ''' <summary>
    ''' Fetches the Preferences rows, keeps the first as the shared ThePreferences, and rebuilds the
    ''' custom field arrays and feature flags from it. Unlike the company info query it does no
    ''' session setup, so theContext must already exist. It returns the list, or Nothing when a step
    ''' outside the inner Try blocks throws. In that case pOutReason holds WhereAt, which names the
    ''' last step reached.
    ''' </summary>
    Shared Function QBAPIPreferencesQuerySub(Optional ByVal pName As String = Nothing, Optional ByVal pId As String = Nothing, Optional ByRef pOutReason As String = "") As List(Of Preferences)
        'NOTE: No customer support here - is always by ID or dns name - vectorized query also not supported as yet.  Just get "the" one and ignore the other
        Dim atNotes = ""

        Dim sCustFldCaption = ""
        Dim sCustFldID = ""
        Dim sCustFldName = ""
        Dim sCustFldValue = ""
        Dim sNm As String = ""
        Dim sNames As String = ""


        Dim iCFNo As Integer
        Dim j As Integer
        Dim SQL As String = Nothing
        Dim atOffset = pId
        Dim sReason As String
        Dim thePreferencesList As New List(Of Preferences)
        Dim eachPreference As Object

        '20190721 production issues "abapi PaymentQuerySub failed Input string was not in a correct format." on ExecutionRequest(Of QueryResponse)(request, requestParameters)
        'Thus reducing any polling/quering to a minimum here and in reporting etc
        cfNdx = 0 : cf4Cndx = 0
        ' Clearing the arrays first means that a failure before the ReDim below leaves them
        ' Nothing, and GetCustomFldNdx then throws. cfNdx and cf4Cndx restart at 0, so the
        ' combined list is rebuilt from its first slot.
        CustFld4CustAR = Nothing : CustFldAR = Nothing : CustFld4VendAR = Nothing : CustFldTypeAR = Nothing : CustFldNoAR = Nothing

        CustFld4CustQBONameAR = Nothing : CustFld4CustInUseAR = Nothing : CustFld4CustQBONameAR = Nothing


        pOutReason = ""

        'NOTE: No customer support here - is always by ID or dns name - vectorized query also not supported as yet.

        ' Create query service
        Dim querySvc = New QueryService(Of Preferences)(theContext)

        Dim eachResponse = Nothing
        Dim result = Nothing
        Try
            Dim EntryMsg As String = "QB API Preferences Query Sub Entered name=" & pName & " id=" & pId
            fnDebug(EntryMsg, 5, False, True, True, False, False)
            If pId <> "" Then
                SQL = "SELECT * FROM Preferences WHERE Id = '" & EscapeQBOFld(pId) & "' MaxResults 2"
            Else
                If pName <> "" Then
                    SQL = "SELECT * FROM Preferences WHERE Name = '" & EscapeQBOFld(pName) & "'"
                    SQL = SQL + " MaxResults 2"
                Else
                    If pName = "" AndAlso pId = "" Then 'If they don't ask for someting specific then they want it all
                        SQL = "SELECT * FROM Preferences  MaxResults 1000 "
                    End If
                End If
            End If

                        ' Every branch runs this one fetch inside the outer Try, so a failure on
                        ' any of them returns Nothing.
                        eachResponse = querySvc.ExecuteIdsQuery(SQL)

                        If eachResponse IsNot Nothing Then
                            For Each eachPreference In eachResponse
                                thePreferencesList.Add(eachPreference)
                            Next
                        End If

                        ' Only the first row is used. An empty result makes this index throw into
                        ' the outer Catch, so the Count test below always passes when it is
                        ' reached.
                        ThePreferences = thePreferencesList(0)
                        ' The WhereAt markers only label steps; they are reported in pOutReason to
                        ' show where a failure happened.
                        WhereAt = " Pref 16106 "

                        If thePreferencesList IsNot Nothing AndAlso thePreferencesList.Count > 0 Then
                            WhereAt = " Pref 16108 "
                            j = CustFldsMax - 1
                            ' Each array gets CustFldsMax slots, 0 to CustFldsMax-1. The per-type
                            ' arrays are indexed by field number minus one. CustFldAR,
                            ' CustFldTypeAR and CustFldNoAR are filled in append order through
                            ' cfNdx. ReDim without Preserve discards any entries left from an
                            ' earlier call.
                            ReDim CustFldUserAR(j), CustFld4CustQBONameAR(j), CustFld4CustInUseAR(j), CustFld4CustAR(j), CustFldAR(CustFldsMax - 1), CustFld4VendAR(j), CustFldTypeAR(CustFldsMax - 1), CustFldNoAR(CustFldsMax - 1)

                            'NOTE: The below order makes a diffference as the "query" updates fldnduxar().  Also, leave the IF TRUE in here
                            'I dont understand why in the world they chose to use Booleans for custom fields in prefs instead of just using Arrays, thusly will have to do "by index" here instead
                            'so lets just go with the first one and leave the others rather than make something better....
                            ' we want to come back here again if second custom fld is on and ignore the first - look at debug print for prefs values to understand this
                            'New Preferences Scheme - doing this one way dont work
                            'We got Prefs 0 and 1 in the output of above And the wrong one from versus what we want in QBU

                            WhereAt = " Pref 16113 "

                            ' B is set True right before the test, so this block always runs.
                            B = True
                            If B Then
                                WhereAt = " Pref 16116 "
                                ' Each value is logged only when its Specified flag is set, since
                                ' the bare Boolean reads False when the service left it out.
                                If ThePreferences.VendorAndPurchasesPrefs.AutomaticBillPaymentSpecified Then fnDebug("ThePrefs Auto Apply Bill Payments=" & ThePreferences.VendorAndPurchasesPrefs.AutomaticBillPayment, 5, False, False, False, False, False)

                                If ThePreferences.SalesFormsPrefs.AutoApplyPaymentsSpecified Then fnDebug("ThePrefs Auto Apply Payments=" & ThePreferences.SalesFormsPrefs.AutoApplyPayments, 5, False, False, False, False, False)
                                If ThePreferences.SalesFormsPrefs.AutoApplyCreditSpecified Then fnDebug("ThePrefs Auto Apply Credits=" & ThePreferences.SalesFormsPrefs.AutoApplyCredit, 5, False, False, False, False, False)

                                WhereAt = " Pref 16120 "


                                fnDebug("QB API Preferences Query Sub - doing Sales ", 5, False, True, True, False, False)

                                ' This block needs both group 0 (Booleans) and group 1 (Strings).
                                ' With only one group, just the logging pass after this block
                                ' runs.
                                If ThePreferences.SalesFormsPrefs.CustomField IsNot Nothing AndAlso ThePreferences.SalesFormsPrefs.CustomField.Length > 1 Then
                                    WhereAt = " Pref 16123 "
                                    If ThePreferences.SalesFormsPrefs Is Nothing Then
                                        fnDebug("QB API Preferences Query Sub - Sales Forms Prefs is nothing ", 5, False, True, True, False, False)
                                    Else
                                        fnDebug("QB API Preferences Query Sub - Sales Forms Prefs length=" & ThePreferences.SalesFormsPrefs.CustomField.Length, 5, False, True, True, False, False)
                                    End If
                                    ' This pass over group 0 only logs; it changes no shared
                                    ' state.
                                    For j = 0 To ThePreferences.SalesFormsPrefs.CustomField(0).CustomField.Length - 1
                                        WhereAt = " Pref 16127 " & j
                                        sCustFldID = ThePreferences.SalesFormsPrefs.CustomField(0).CustomField(j).AnyIntuitObject
                                        sCustFldValue = ThePreferences.SalesFormsPrefs.CustomField(0).CustomField(j).DefinitionId
                                        sCustFldName = ThePreferences.SalesFormsPrefs.CustomField(0).CustomField(j).Name
                                        sCustFldCaption = ThePreferences.SalesFormsPrefs.CustomField(0).CustomField(j).ToString
                                        ' The field number is the last character of Name read by
                                        ' Val. A name ending in "3" gives 3; a name ending in a
                                        ' letter gives 0.
                                        iCFNo = Val(Right(sCustFldName, 1)) : j = j
                                        fnDebug("ThePrefs CustomFld (Booleans) " & j & "=" & sCustFldCaption & "/" & sCustFldID & "/" & sCustFldValue & "/" & sCustFldName, 5, False, False, False, False, False)

                                    Next
                                    j = j
                                    WhereAt = " Pref 16146 "
                                    ' The entries in group 1 carry the captions that become the
                                    ' lookup names for GetCustomFldNdx.
                                    For j = 0 To ThePreferences.SalesFormsPrefs.CustomField(1).CustomField.Length - 1
                                        WhereAt = " Pref 16146 " & j
                                        sCustFldID = ThePreferences.SalesFormsPrefs.CustomField(1).CustomField(j).AnyIntuitObject
                                        sCustFldValue = ThePreferences.SalesFormsPrefs.CustomField(1).CustomField(j).DefinitionId
                                        sCustFldName = ThePreferences.SalesFormsPrefs.CustomField(1).CustomField(j).Name
                                        iCFNo = Val(Right(sCustFldName, 1))

                                        Try
                                            ' Date-type fields are passed over and never enter any
                                            ' array.
                                            If ThePreferences.SalesFormsPrefs.CustomField(1).CustomField(j).Type = CustomFieldTypeEnum.DateType Then
                                                j = j
                                            Else
                                                ' When the value is just the field number as text,
                                                ' such as "2" for field 2, only the field's Name is
                                                ' kept, in CustFld4CustQBONameAR at slot 1.
                                                ' Otherwise an active caption goes to CustFld4CustAR
                                                ' at slot iCFNo-1 and is appended to the combined
                                                ' arrays with type "C". EndsWith is not governed by
                                                ' Option Compare Text.
                                                If sCustFldID = CStr(iCFNo) Then
                                                    CustFld4CustQBONameAR(iCFNo - 1) = sCustFldName
                                                ElseIf Not sCustFldID.EndsWith("(inactive)") Then
                                                    CustFld4CustAR(iCFNo - 1) = sCustFldID
                                                    CustFldAR(cfNdx) = sCustFldID : CustFldTypeAR(cfNdx) = "C" : CustFldNoAR(cfNdx) = iCFNo
                                                    ' Both counters advance together so the next
                                                    ' customer caption takes the next combined slot.
                                                    cf4Cndx += 1S : cfNdx += 1S

                                                Else
                                                    fnDebug("ThePrefs Skipping inactive custom field " & sCustFldID, 5, False, True, True, False, False)

                                                End If
                                            End If
                                        Catch ex As Exception
                                            pOutReason = "abapi Preferences on Sales Pref (thePreferences.SalesFormsPrefs.CustomField(1).CustomField(i).Type) failed " & ex.Message & " Where=" & WhereAt
                                            ' Any failure here, for example iCFNo 0 giving slot
                                            ' -1, or a field number above CustFldsMax, abandons
                                            ' the remaining sales fields. It also skips the second
                                            ' Booleans log pass and jumps to the vendor step.
                                            ' Fields already stored stay in the arrays.
                                            GoTo SHORTOUT
                                        End Try
                                        WhereAt = " Pref 16172"


                                        fnDebug("ThePrefs CustomFld (Strings) " & j & "=" & sCustFldCaption & "/" & sCustFldID & "/" & sCustFldValue & "/" & sCustFldName, 5, False, False, False, False, False)

                                    Next
                                End If
                                WhereAt = " Pref 16183 "
                                ' This pass also runs when only group 0 exists; it only logs.
                                If ThePreferences.SalesFormsPrefs.CustomField IsNot Nothing AndAlso ThePreferences.SalesFormsPrefs.CustomField.Length > 0 Then
                                For j = 0 To ThePreferences.SalesFormsPrefs.CustomField(0).CustomField.Length - 1
                                    WhereAt = " Pref 16183 " & j
                                    sCustFldID = ThePreferences.SalesFormsPrefs.CustomField(0).CustomField(j).AnyIntuitObject
                                    sCustFldValue = ThePreferences.SalesFormsPrefs.CustomField(0).CustomField(j).DefinitionId
                                    sCustFldName = ThePreferences.SalesFormsPrefs.CustomField(0).CustomField(j).Name
                                    sCustFldCaption = ThePreferences.SalesFormsPrefs.CustomField(0).CustomField(j).ToString
                                    iCFNo = Val(Right(sCustFldName, 1))
                                    fnDebug("ThePrefs CustomFld (Booleans) " & j & "=" & sCustFldCaption & "/" & sCustFldID & "/" & sCustFldValue & "/" & sCustFldName, 5, False, False, False, False, False)

                                Next
                                End If
                                j = j

' Reached both by falling through and by the GoTo from the sales Catch.
SHORTOUT:
                                WhereAt = " Pref 16199 Vendors "
                                fnDebug("QB API Preferences Query Sub - doing Vendors ", 5, False, True, True, False, False)
                                Try
                                    ' Vendor captions come from group 1 of POCustomField. If that
                                    ' group is absent, the exception is caught below and the
                                    ' method still goes on to the currency and accounting flags.
                                    For j = 0 To ThePreferences.VendorAndPurchasesPrefs.POCustomField(1).CustomField.Length - 1
                                        WhereAt = " Pref 16199 Vendors " & j
                                        sCustFldID = ThePreferences.VendorAndPurchasesPrefs.POCustomField(1).CustomField(j).AnyIntuitObject
                                        sCustFldValue = ThePreferences.VendorAndPurchasesPrefs.POCustomField(1).CustomField(j).DefinitionId
                                        sCustFldName = ThePreferences.VendorAndPurchasesPrefs.POCustomField(1).CustomField(j).Name
                                        iCFNo = Val(Right(sCustFldName, 1))

                                        WhereAt = " Pref 16209 Vendors "
                                        If ThePreferences.VendorAndPurchasesPrefs.POCustomField(1).CustomField(j).Type = CustomFieldTypeEnum.DateType Then
                                            j = j
                                        Else
                                            ' A value equal to the field number is passed over
                                            ' without storing anything, unlike the sales path,
                                            ' which keeps the Name. Active captions go to
                                            ' CustFld4VendAR at slot iCFNo-1 and are appended
                                            ' after the customer entries. So with three customer
                                            ' captions stored, the first vendor caption takes
                                            ' combined index 3.
                                            If sCustFldID = CStr(iCFNo) Then
                                            ElseIf Not sCustFldID.EndsWith("(inactive)") Then
                                                CustFld4VendAR(iCFNo - 1) = sCustFldID
                                                CustFldAR(cfNdx) = sCustFldID : CustFldTypeAR(cfNdx) = "V" : CustFldNoAR(cfNdx) = iCFNo

                                                cf4VNdx += 1S : cfNdx += 1S

                                            Else
                                                fnDebug("ThePrefs Skipping inactive custom field " & sCustFldID, 5, False, True, True, False, False)

                                            End If
                                        End If

                                        fnDebug("ThePrefs Vendor CustomFld (Strings) " & j & "=" & sCustFldCaption & "/" & sCustFldID & "/" & sCustFldValue & "/" & sCustFldName, 5, False, False, False, False, False)

                                    Next
                                Catch ex As Exception
                                    ' This replaces any reason already set by the sales step.
                                    pOutReason = "abapi Preferences on Vendor Pref (ThePreferences.VendorAndPurchasesPrefs.POCustomField(1).CustomField.Length) failed " & ex.Message & " Where=" & WhereAt
                                End Try
                            End If
                            WhereAt = " Pref 16237 "

                        End If
                        fnDebug("QB API Preferences Query Sub - After Vendors ", 5, False, True, True, False, False)
                        ' IsQBMultiCurrencySupported and QBHomeCurrencyCode are assigned only when
                        ' multicurrency is enabled; otherwise they keep whatever values they held
                        ' before.
                        If ThePreferences.CurrencyPrefs IsNot Nothing Then
                            If ThePreferences.CurrencyPrefs.MultiCurrencyEnabled Then
                                IsQBMultiCurrencySupported = True
                                If ThePreferences.CurrencyPrefs.HomeCurrency IsNot Nothing Then QBHomeCurrencyCode = ThePreferences.CurrencyPrefs.HomeCurrency.Value
                            End If
                        End If

                        If ThePreferences.AccountingInfoPrefs IsNot Nothing Then
                            ' AndAlso binds tighter than OrElse, so this reads as (per-transaction
                            ' specified and on) or (per-line specified and on). With per-line on
                            ' and per-transaction off, ClassSupported is True while
                            ' ClassSupportedOnTxn below is False.
                            ClassSupported = ThePreferences.AccountingInfoPrefs.ClassTrackingPerTxnSpecified AndAlso ThePreferences.AccountingInfoPrefs.ClassTrackingPerTxn OrElse ThePreferences.AccountingInfoPrefs.ClassTrackingPerTxnLineSpecified AndAlso ThePreferences.AccountingInfoPrefs.ClassTrackingPerTxnLine
                            ClassSupportedOnTxn = ThePreferences.AccountingInfoPrefs.ClassTrackingPerTxnSpecified AndAlso ThePreferences.AccountingInfoPrefs.ClassTrackingPerTxn
                            DepartmentSupported = ThePreferences.AccountingInfoPrefs.TrackDepartmentsSpecified AndAlso ThePreferences.AccountingInfoPrefs.TrackDepartments
                            AccountNumbersSupported = ThePreferences.AccountingInfoPrefs.UseAccountNumbers
                        Else
                            fnDebug("QB API Preferences Query Sub - Accounting Info Prefs is nothing", 5, False, True, True, False, False)
                        End If

                        WriteToDebugPreferences("")
                        fnDebug("Classes supported=" & ClassSupported, 5, False, True, True, False, False)
                        fnDebug("Classes supported on txn=" & ClassSupportedOnTxn, 5, False, True, True, False, False)
                        fnDebug("Departments supported=" & DepartmentSupported, 5, False, True, True, False, False)


        Catch ex As Exception
            ' ThePreferences and any partly rebuilt arrays keep whatever was set before the throw.
            pOutReason = "abapi Preferences query failed " & ex.Message & " Where=" & WhereAt
            Return Nothing

        End Try
        atNotes = ""
        If Not aIsNothingOrEmpty(thePreferencesList, "") Then atNotes = " Cnt=" & thePreferencesList.Count
        sNm = "AB API Preference Query Exit " & atNotes & " RealmId=" & TheRealmID & " HomeCurrency=" & QBHomeCurrencyCode
        fnDebug(sNm, 5, False, True, True, False, False)
        ' All fetched rows are returned, although only the first one drove the shared state above.
        Return thePreferencesList

    End Function

End Class
