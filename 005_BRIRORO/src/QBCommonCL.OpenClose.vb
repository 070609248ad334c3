' Opens, queries and closes a QuickBooks Online connection through the Intuit IPP SDK, keeping the
' live context, data service and OAuth profile in fields that are copied into shared members of
' QBAPIV3Cl. QBOpen has to succeed before the query methods can work. On a first call it loads the
' profile, runs QBAPIV3Cl.QBAPIHouseKeeper and fills the supported quantity item types; on later
' calls it only re-copies the shared context and sets the serialization format. CompanyQuerySub
' opens first, then reads Company and CompanyInfo records and turns their name-value pairs into
' string flags on QBAPIV3Cl. QBClose clears all of this state and resets QBOpened, so the next
' QBOpen runs the full path again; Option Compare Text makes = comparisons on strings
' case-insensitive.
Option Compare Text
Imports System.Web
Imports DevDefined.OAuth
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Partial Public Class QBCommonCL ' where QBO interfacing code is to move to
    ''' <summary>
    ''' Instance of QBAPIV3Cl used for its instance members (SupQtyTypesAR, QBAPIQBClose, ClearAll,
    ''' encryptedRealmProfile); most connection state lives in QBAPIV3Cl's shared members instead.
    ''' </summary>
    Public aQB As QBAPIV3Cl = New QBAPIV3Cl
    ''' <summary>
    ''' When False, QBOpen reads the OAuth profile from disk and passes True as the desktop flag to
    ''' QBAPIHouseKeeper.
    ''' </summary>
    Public ThisIsAWebApp As Boolean = False
    ''' <summary>
    ''' Copied into ProdPathGlobal on every QBOpen that gets past the country check, and by
    ''' GetQBPreferences when the global is still empty.
    ''' </summary>
    Public ProdPath As String = ""
    Private lblMsgText As String = ""
    Public RequestMsgSetTempXML As String = ""

    Public iRepFName As Integer = 1
    Public TheItemTaxListID As String = ""
    Public TheItemTaxDesc As String = ""

    Public JournalEntryAdd As JournalEntry = New JournalEntry 'boy is this a COMPLICATED LIST : JournalEntryLineList
    Public ORJournalLine As JournalEntryLineDetail = New JournalEntryLineDetail

    Public ItemNameIfListID(1) As String
    Public ItemNameIfItemXPtr(1) As Integer

    Public DoingQBOE As Boolean = True
    Public DoingSDK As Boolean = True
    Public DescAR(20) As String
    Public QBOEOECon As String = "OE"
    Public cAppName As String = cAppNameOldCon
    Public ENConnection As Object = Nothing ' this is for OE only
    Public UsePaymentMethod As String = ""
    Public DataExtMaxLen As Short = 30
    Public Response As Object
    Public BillAdd As Intuit.Ipp.Data.Bill = New Intuit.Ipp.Data.Bill
    Public QBCompanyName As String = ""
    Public ResponseMsgSet As Object

    ''' <summary>
    ''' Returns True when the connection is usable. If QBOpened is already set, it takes a short
    ''' path that re-shares the existing context and returns without re-authenticating. Otherwise it
    ''' runs the housekeeper and records the outcome in QBOpened at the end. pFormat is applied only
    ''' on the short path.
    ''' </summary>
    Public Function QBOpen(Optional ByRef pHowOpen As String = "",
                           Optional ByRef pCloseIfNoQB As Boolean = True,
                           Optional ByRef pUnAttended As Boolean = False,
                           Optional ByRef pCompFile As String = "",
                           Optional ByRef pQuick As Boolean = False,
                           Optional pClear As Boolean = True,
                           Optional pFormat As String = "XML",
                           Optional ByRef pOutReason As String = "") As Boolean
        QBOpen = False
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim k As Integer = 0
        Dim l As Integer = 0
        Dim m As Integer = 0
        Dim CompanyName As String = ""
        Dim EntityFullName As String = ""
        Dim Addr1 As String = ""
        Dim Country As String = ""

        Try
            ' The shared country is rewritten from NZ to CA before anything else, so every later
            ' use in this class and in the log lines sees CA.
            If QBAPIV3Cl.QBCountry = "NZ" Then QBAPIV3Cl.QBCountry = "CA"
            Dim SupportsStoneEdge As Boolean = False
            MyTestingGlobal = QBAPIV3Cl.MyTesting
            isSandBoxGbl = QBAPIV3Cl.IsSandbox
            ProdPathGlobal = ProdPath
            ' This is the short path. It exits before the final QBOpened assignment, so the flag
            ' stays True and QBAPIHouseKeeper is not called again.
            If QBOpened Then
                fnDebug("QuickBooks Open Entered (Already marked Open) ", 5, False, True, True, False, False)
                ' ReDim (33) gives 34 elements, and it runs only when the array is missing, so
                ' existing counts and amounts survive repeated opens.
                If TheCountsAR Is Nothing Then ReDim TheCountsAR(33)
                If TheAmtsAR Is Nothing Then ReDim TheAmtsAR(33)
                QBAPIV3Cl.theContext = theContext
                QBAPIV3Cl.TheDataService = TheDataService
                QBAPIV3Cl.TheRestProfile = TheRestProfile

                ' This is filled only when missing, and only with three types. The array has slots
                ' 0 to 5, so the other three keep the enum's default value. The full path below
                ' fills five.
                If aQB.SupQtyTypesAR Is Nothing Then
                    ReDim aQB.SupQtyTypesAR(5)
                    aQB.SupQtyTypesAR(i) = ItemTypeEnum.Group
                    i += 1
                    aQB.SupQtyTypesAR(i) = ItemTypeEnum.Service
                    i += 1
                    aQB.SupQtyTypesAR(i) = ItemTypeEnum._Inventory
                    i += 1
                End If

                ' Only the first letter is checked, so "JSON" selects Json and the default "XML"
                ' selects Xml. StartsWith is a method call and stays case-sensitive despite Option
                ' Compare Text, so "json" matches neither branch and leaves the current format
                ' unchanged.
                If pFormat.StartsWith("J") Then
                    theContext.IppConfiguration.Message.Request.SerializationFormat = Intuit.Ipp.Core.Configuration.SerializationFormat.Json
                    theContext.IppConfiguration.Message.Response.SerializationFormat = Intuit.Ipp.Core.Configuration.SerializationFormat.Json
                ElseIf pFormat.StartsWith("X") Then
                    theContext.IppConfiguration.Message.Request.SerializationFormat = Intuit.Ipp.Core.Configuration.SerializationFormat.Xml
                    theContext.IppConfiguration.Message.Response.SerializationFormat = Intuit.Ipp.Core.Configuration.SerializationFormat.Xml
                End If

                QBOpen = True
                Exit Function
            End If
            ' A desktop run loads the saved realm profile; when none is found,
            ' setManageConnectionToConnect is called before the housekeeper runs.
            If Not ThisIsAWebApp Then
                _IppRealmOAuthProfile = readProfileFromDisk("", "")
                If _IppRealmOAuthProfile Is Nothing Then Call setManageConnectionToConnect()
            End If

            Dim EntityType As String = ""
            Dim Region As String = ""
            Dim CompanySubId As String = ""

            ' The current context, data service and profile are shared with QBAPIV3Cl before the
            ' housekeeper runs. On failure the function returns False with pOutReason as the
            ' housekeeper left it, and skips the QBOpened assignment.
            QBAPIV3Cl.theContext = theContext
            QBAPIV3Cl.TheDataService = TheDataService
            QBAPIV3Cl._ippRealmOAuthProfile = _IppRealmOAuthProfile
            If Not QBAPIV3Cl.QBAPIHouseKeeper(CompanyName,
                                            EntityFullName,
                                            Addr1,
                                            Country,
                                            Region,
                                            theContext,
                                            TheDataService,
                                            Not ThisIsAWebApp,
                                            _IppRealmOAuthProfile,
                                            pOutReason) Then
                Exit Function
            End If
            ' The result is set to True here, before the remaining setup. An exception in the
            ' later steps is reported by the Catch but does not set it back to False.
            QBOpen = True

            fnDebug("QuickBooks Open Entered Country=" & QBAPIV3Cl.QBCountry & ", opened=" & QBOpened & "//" & pQuick & "//" & pClear, 5, False, True, True, False, False)

            Dim QBCompFileLocal As String

            QBCompFileLocal = QBCompFile
            If Not pCompFile = "" Then QBCompFileLocal = pCompFile

            ' i is reset because the short path may not have run. Five types fill slots 0 to 4,
            ' and slot 5 keeps the default value.
            i = 0
            ReDim aQB.SupQtyTypesAR(5)
            aQB.SupQtyTypesAR(i) = ItemTypeEnum.Group
            i += 1
            aQB.SupQtyTypesAR(i) = ItemTypeEnum.Service
            i += 1
            aQB.SupQtyTypesAR(i) = ItemTypeEnum._Inventory
            i += 1
            aQB.SupQtyTypesAR(i) = ItemTypeEnum.NonInventory
            i += 1
            aQB.SupQtyTypesAR(i) = ItemTypeEnum.Other
            i += 1

            If Not QBOpened Then WhereAt = "QuickBooks Online - Not"
        Catch ex As Exception
            ' The reason combines the error number, the message, any inner message and the stack
            ' trace. It is passed both as the message and inside a tab-separated CRITICAL record.
            pOutReason = "QBOpen Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason &= " " & ex.InnerException.Message
            If ex.StackTrace IsNot Nothing Then pOutReason &= " " & ex.StackTrace.ToString
            Call DoErrorsNoReturn(pOutReason,
                                  "CRITICAL" & vbTab &
                                  InCntWorkingOn & vbTab &
                                  TheName & vbTab &
                                  pOutReason,
                                  "Hit YES to continue, NO to terminate",
                                  4,
                                  7,
                                  False, False, True, 1, True, Nothing)
        End Try
        ' Storing the result here makes the next call take the short path after a successful open.
        QBOpened = QBOpen
        Call fnDebug("QuickBooks Open " & QBOpen & " Inventory Site=" & IsInventorySitesSupported, 5, False, True, True, False, False)
        Exit Function
    End Function

    ''' <summary>
    ''' Calls QBOpen first and returns False when it fails. It succeeds when the Company query
    ''' returns at least one record: QBGetCompanyRet picks one, and its name and Id are stored here
    ''' and in QBAPIV3Cl. The first CompanyInfo record, if present, then supplies subscription and
    ''' feature flags.
    ''' </summary>
    Public Function CompanyQuerySub(Optional ByRef pOutCompanyRetList As List(Of Company) = Nothing,
                                    Optional ByRef pOutCompanyRet As Company = Nothing,
                                    Optional ByRef pOutCompanyName As String = "",
                                    Optional ByRef pOutCompanyInfoRet As CompanyInfo = Nothing,
                                    Optional ByRef pOutCompanyInfoRetList As List(Of CompanyInfo) = Nothing,
                                    Optional ByRef pOutCompanyInfoNameValueDict As Generic.Dictionary(Of String, String) = Nothing,
                                    Optional ByRef pOutReason As String = "") As Boolean
        Dim ErrMsg As String = ""

        Dim i As Integer
        Dim IsOK As Boolean
        ' The accumulator is reset to its prefix on each call, so the pairs appended below do not
        ' pile up across calls.
        QBAPIV3Cl.TheCompanyInfoValuesStr = " Company Info="
        On Error GoTo L1
        QBCompanyName = ""
        ' These three outputs are cleared so a failed or partial query leaves them Nothing. The
        ' Company outputs are overwritten only by the query itself.
        pOutCompanyInfoRet = Nothing
        pOutCompanyInfoRetList = Nothing
        pOutCompanyInfoNameValueDict = Nothing
        If QBOpen(pOutReason:=pOutReason) Then
            If True Then
                CompanyRetList = QBAPIV3Cl.QBAPICompanyQuerySub(Nothing,
                                                                Nothing,
                                                                True,
                                                                Nothing,
                                                                "",
                                                                "",
                                                                pOutReason)
                pOutCompanyRetList = CompanyRetList
                IsOK = Not CompanyRetList Is Nothing AndAlso CompanyRetList.Count > 0
                If IsOK Then
                    pOutCompanyRet = QBGetCompanyRet(CompanyRetList,
                                                     pOutCompanyName,
                                                     pOutReason)
                    QBCompanyName = pOutCompanyName
                    QBAPIV3Cl.QBCompanyName = QBCompanyName
                    QBAPIV3Cl.QBCompanyID = pOutCompanyRet.Id
                    pOutCompanyInfoRetList = QBAPIV3Cl.QBAPICompanyInfoQuerySub(Nothing,
                                                                                Nothing,
                                                                                "",
                                                                                "",
                                                                                pOutReason)
                    If Not aIsNothingOrEmpty(pOutCompanyInfoRetList, "") Then
                        pOutCompanyInfoRet = pOutCompanyInfoRetList(0)
                        If Not pOutCompanyInfoRet.NameValue Is Nothing AndAlso
                            pOutCompanyInfoRet.NameValue.Length > 0 Then
                            pOutCompanyInfoNameValueDict = New Generic.Dictionary(Of String, String)
                            For Each NameValue As NameValue In pOutCompanyInfoRet.NameValue
                                ' Pairs with an empty name or value are left out. A repeated name
                                ' makes Dictionary.Add throw, which sends control to L1.
                                If Not NameValue.Name = "" AndAlso Not NameValue.Value = "" Then
                                    pOutCompanyInfoNameValueDict.Add(NameValue.Name, NameValue.Value)
                                    QBAPIV3Cl.TheCompanyInfoValuesStr &= NameValue.Name & "=" & NameValue.Value & "|"
                                Else
                                    i = i
                                End If
                            Next
                            If Not pOutCompanyInfoNameValueDict Is Nothing AndAlso pOutCompanyInfoNameValueDict.Count > 0 Then
                                ' Item throws KeyNotFoundException when a key is absent, which
                                ' also ends up at L1. The flags are stored as Boolean.ToString
                                ' text: a status of "TRIAL" (or "trial", under Option Compare
                                ' Text) gives QBOIsTrial "True" and QBOIsExpired "False".
                                QBAPIV3Cl.ItemCategorySupported = pOutCompanyInfoNameValueDict.Item("ItemCategoriesFeature").ToString
                                QBAPIV3Cl.QBOSubscriptionStatus = pOutCompanyInfoNameValueDict.Item("SubscriptionStatus").ToString
                                Dim IsYesNo As Boolean = pOutCompanyInfoNameValueDict.Item("SubscriptionStatus") = "TRIAL"
                                QBAPIV3Cl.QBOIsTrial = IsYesNo.ToString
                                IsYesNo = pOutCompanyInfoNameValueDict.Item("SubscriptionStatus") = "EXPIRED"
                                QBAPIV3Cl.QBOIsExpired = IsYesNo.ToString
                            End If
                        End If
                    End If


                End If
            End If

        End If
        ' IsOK is still False when QBOpen fails, so the function reports False without querying.
        CompanyQuerySub = IsOK

t1:
        ' This is the common exit for both success and handled errors. It logs the realm, the
        ' country, the accumulated CompanyInfo pairs and the chosen company name and Id.
        ErrMsg = "Company Query Sub Exit " & IsOK & " " & pOutReason & " RealmId=" & QBAPIV3Cl.TheRealmID & " Country=" & QBAPIV3Cl.QBCountry &
                 QBAPIV3Cl.TheCompanyInfoValuesStr & " Name/id=" & pOutCompanyName & "/" & QBAPIV3Cl.QBCompanyID
        fnDebug(ErrMsg, 5, False, True, True, False, False)
        Exit Function
' The error number is logged in decimal and in hex; for example, 91 appears as "91 hex(5B)".
L1: Ern = Err.Number : Erd = Err.Description
        Msg = "Company Query SubErr " & Ern & " hex(" & Hex(Ern) & ") " & Erd
        If DoingQBOE = True Then Msg = Msg & " QuickBooks Online=" & cAppName & " AaaTeXSSI YOUR_APP_ID"
        ErrMsg = Msg & "--" & QBAPIV3Cl.QBCountry
        fnDebug(ErrMsg, 5, False, True, True, False, False)
        ' In testing mode, Stop breaks into the debugger. Because ResumeMode is 0 at this point,
        ' Resume then retries the failing statement.
        If QBAPIV3Cl.MyTesting Then
            Dim IsHandled As Boolean = False
            Dim ResumeMode As Integer = 0
            Stop
            If ResumeMode = 0 Then Resume
            If ResumeMode = 1 Then Resume t1
            If ResumeMode = 2 Then Resume Next
        End If
        ' Otherwise, execution resumes at t1 and skips the assignment of IsOK to the result. The
        ' function therefore returns False, with this message in pOutReason.
        pOutReason = Msg
        Resume t1
    End Function

    ''' <summary>
    ''' This method does not call QBOpen. It returns True only when the preferences query returns
    ''' records and QBAPIV3Cl.ThePreferences is set, and it copies ThePreferences into
    ''' PreferencesRet whatever the outcome.
    ''' </summary>
    Public Function GetQBPreferences(Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = ""
        GetQBPreferences = False
        PreferencesRet = Nothing
        fnDebug("Get QB Preferences Entered ", 5, False, True, True, False, False)
        If ProdPathGlobal = "" Then ProdPathGlobal = ProdPath
        Dim prefList As List(Of Preferences)
        prefList = QBAPIV3Cl.QBAPIPreferencesQuerySub(Nothing,
                                                      Nothing,
                                                      pOutReason)

        GetQBPreferences = Not prefList Is Nothing AndAlso prefList.Count > 0 AndAlso Not QBAPIV3Cl.ThePreferences Is Nothing
        PreferencesRet = QBAPIV3Cl.ThePreferences
        fnDebug("Get QuickBooks Preferences Exit " & GetQBPreferences & " " & pOutReason & " Can do CC=" & bCanDoCC & " RealmId=" & QBAPIV3Cl.TheRealmID, 5, False, True, True, False, False)
        Exit Function
    End Function

    ''' <summary>
    ''' aQB.QBAPIQBClose runs first, then the optional profile-file delete, then the state reset. If
    ''' an error occurs before the reset, control goes to L1 and QBOpened is not cleared.
    ''' </summary>
    Public Sub QBClose(Optional pDeleteProfileFile As Boolean = False,
                       Optional ByRef pOutReason As String = "")
        Dim ErrMsg As String = ""
        Const ProcName As String = "CloseQuickBooks"

        On Error GoTo L1
        pOutReason = ""
        Dim IsOK As Boolean
        Dim ErrDescrip As String
        fnDebug("QuickBooks Close Entered Profile FFn=" & QBAPIV3Cl.OAuthProfileFFn & " delete=" & pDeleteProfileFile, 5, False, True, True, False, False)
        aQB.QBAPIQBClose(pDeleteProfileFile, pOutReason)
        ' The file is deleted before OAuthProfileFFn is blanked below, because the path is needed
        ' to find the file.
        If pDeleteProfileFile Then
            If QBAPIV3Cl.OAuthProfileFFn <> "" Then
                If IO.File.Exists(QBAPIV3Cl.OAuthProfileFFn) Then
                    Kill(QBAPIV3Cl.OAuthProfileFFn)
                    fnDebug("QuickBooks Close Profile deleted " & QBAPIV3Cl.OAuthProfileFFn, 5, False, True, True, False, False)
                End If
            End If
        End If
        ' From here on, errors are ignored, so each reset is attempted even if an earlier one
        ' fails.
        On Error Resume Next
        theContext = Nothing
        TheDataService = Nothing
        QBAPIV3Cl.theContext = Nothing
        QBAPIV3Cl.TheDataService = Nothing
        QBAPIV3Cl.OAuthProfileFFn = ""
        QBAPIV3Cl.OAuthProfileFn = ""
        aQB.encryptedRealmProfile = ""
        _IppRealmOAuthProfile = Nothing
        ' The shared copy is kept in step with the cleared local profile, so QBAPIV3Cl no longer
        ' holds the old realm.
        QBAPIV3Cl._ippRealmOAuthProfile = _IppRealmOAuthProfile
        QBCompanyName = ""
        QBAPIV3Cl.QBCompanyName = ""
        aQB.ClearAll()
        IsOK = True
        ErrMsg = "QuickBooks Close Exit " & IsOK & " " & pOutReason & " Delete Profile=" & pDeleteProfileFile
        fnDebug(ErrMsg, 5, False, True, True, False, False)
        ' With the flag cleared, the next QBOpen runs the full housekeeper path instead of the
        ' short path.
        QBOpened = False
        Exit Sub
L1: Ern = Err.Number : Erd = Err.Description
        pOutReason = "QuickBooks Close Err=" & Ern & " " & Erd
        If QBAPIV3Cl.MyTesting Then
            ' In testing mode this value is 0 when Stop breaks, so Resume retries the failing
            ' statement. Outside testing, the error is only logged, and QBOpened and the shared
            ' state are left as they were.
            L = 0
            Stop
            If L = 0 Then Resume
            If L = 1 Then Exit Sub
            If L = 2 Then Resume Next
        End If
        fnDebug(pOutReason, 5, False, True, True, False, False)
    End Sub

    ''' <summary>
    ''' Returns at once when ResponseMsgSet is Nothing. Any error goes to LocalErr, which stores the
    ''' message in pOutReason and reports it.
    ''' </summary>
    Public Sub ParseCompanyQueryRs(ByRef ResponseMsgSet As Company,
                                   ByRef Country As String,
                                   Optional ByRef pOutReason As String = "")
        Dim Response As Object
        Dim ResponseL As List(Of Object)
        Dim yys As Short
        fnDebug("Parse Company QueryRs Entered ", 5, False, True, True, False, False)
        On Error GoTo LocalErr
        If ResponseMsgSet Is Nothing Then Exit Sub
        ResponseL = Nothing
        If ResponseL Is Nothing Then Exit Sub
        For yys = 0 To ResponseL.Count - 1
            If Response.StatusCode = 0 Then
                If Not Response.Detail Is Nothing Then
                    CompanyRet = Response.Detail
                    ParseCompanyRet(CompanyRet, Country, "")
                End If
            End If
        Next
        Exit Sub
' In testing mode, Stop breaks and Resume retries the failing statement. Otherwise the message is
' passed to DoErrorsNoReturn as a tab-separated ERROR record, with the same yes/no continue prompt
' that QBOpen uses.
LocalErr: Ern = Err.Number : Erd = Err.Description
        Msg = "Parse Company Query Sub Err=" & Ern & " " & Erd
        If QBAPIV3Cl.MyTesting Then
            Stop
            Resume
        End If
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
    End Sub
End Class
