' Builds QuickBooks Online vendor records from loose string arguments and sends new ones to the
' service through the Intuit IPP data service. QBAPIVendorAddSubXX makes sure a shared service
' context exists and hands a fresh Vendor to QBAPIVendorAddModCommonSub. That routine fills in
' names, phones, address, 1099 flag, active state, terms and email, and then QBAPIVendorAddSubXX
' posts the vendor with Add. The fill routine queries theContext for terms and payment methods, so
' the context must be set before it runs. Failures come back as False with a reason in pOutReason
' rather than as exceptions. Option Compare Text makes = and <> string comparisons
' case-insensitive.
Option Compare Text
Option Strict Off
Imports DevDefined.OAuth
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Exception
Imports System.Collections.Generic

Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports Intuit.Ipp.Utility

Partial Public Class QBAPIV3Cl

#Region "Globals"

#End Region

#Region "Vendor"


#Region "Vendor Add/Update"


    ''' <summary>
    ''' Adds one vendor and returns True only when the service hands back the created vendor in
    ''' pOutvendor. Otherwise it returns False and pOutReason says which stage failed.
    ''' </summary>
    Public Shared Function QBAPIVendorAddSubXX(ByRef pOutvendor As Intuit.Ipp.Data.Vendor, ByVal pName As String, Optional pLName As String = Nothing, Optional pFName As String = Nothing, Optional pMName As String = Nothing _
                                , Optional pCompany As String = Nothing, Optional ByVal pParent As String = Nothing, Optional ByVal pParentId As String = Nothing _
                                   , Optional ByVal pPhone As String = Nothing, Optional ByVal pPhoneAlt As String = Nothing, Optional ByVal pPhoneMobile As String = Nothing, Optional ByVal pPhonePager As String = Nothing, Optional ByVal pFax As String = Nothing _
                                   , Optional pBAddrAR As String() = Nothing _
                                   , Optional pOAddrAR As String() = Nothing _
                                   , Optional pEmail As String = Nothing, Optional ByVal pWeb As String = Nothing, Optional pActive As String = Nothing _
                                   , Optional pContact As String = Nothing _
                                   , Optional pContactAlt As String = Nothing, Optional TaxCode As String = Nothing, Optional TaxCodeId As String = Nothing _
                                   , Optional pTaxNumber As String = Nothing, Optional ByVal pNotes As String = Nothing _
                                   , Optional pAccntNo As String = Nothing, Optional pTerms As String = Nothing, Optional pTermsId As String = Nothing, Optional p1099str As String = "" _
                                   , Optional pSparse As Boolean = True _
                               , Optional ByRef pOutReason As String = "") As Boolean


        Dim Indx As Integer = 0, NewAddr As String = ""
        Dim B As Boolean = False

        Dim Realm As String = GetMyRestProfile().RealmId
        Dim myQBDataService As Intuit.Ipp.DataService.DataService = Nothing

        Dim myServiceContext As Intuit.Ipp.Core.ServiceContext = Nothing
        pOutReason = ""
        Dim myVen As New Intuit.Ipp.Data.Vendor
        Dim AccessToken As String = ""
        Dim AccessTokenSecret As String = ""
        Dim ConsumerKey As String = ""
        Dim ConsumerKeySecret As String = ""
        Dim [Cstr] As String = ""
        ' Cleared first so that every False return leaves the caller holding Nothing rather than
        ' an earlier vendor.
        pOutvendor = Nothing


        ' Housekeeping runs only when no shared context exists yet, and only its False result
        ' stops the add here. The Add below goes through the shared TheDataService.
        If theContext Is Nothing Then
            If Not QBAPIHouseKeeper(AccessToken, AccessTokenSecret, ConsumerKey, ConsumerKeySecret, [Cstr], myServiceContext, myQBDataService, False, Nothing, "") Then 'this sub is in another file
                Return B
            End If
        End If

        ' The common sub sets sparse again from the same pSparse and then marks sparseSpecified
        ' True whatever the value.
        myVen.sparse = pSparse
        myVen.sparseSpecified = pSparse
        Dim r As Boolean = QBAPIVendorAddModCommonSub(myVen, pName, pLName, pFName, pMName _
                            , pCompany:=pCompany, pParent:=pParent, pParentId:=pParentId _
                            , pPhone:=pPhone, pPhoneAlt:=pPhoneAlt, pPhonePager:=pPhonePager, pPhoneMobile:=pPhoneMobile _
                            , pFax:=pFax, pBAddrAR:=pBAddrAR _
                            , pEmail:=pEmail, pWeb:=pWeb _
                            , pActive:=pActive, pContact:=pContact, pContactAlt:=pContactAlt _
                            , pNotes:=pNotes _
                            , pAccntNo:=pAccntNo, pTerms:=pTerms, pTermsId:=pTermsId _
                            , pTaxNumber:=pTaxNumber, pTaxCode:=TaxCode, pTaxCodeId:=TaxCodeId _
                            , p1099Str:=p1099str, pSparse:=pSparse _
                            , pOutReason:=pOutReason _
                          )
        ' Keeps the inner reason and prefixes it, so a term miss reads " Add/Mod failed Terms not
        ' found in ...".
        If Not r Then
            pOutReason = " Add/Mod failed " & pOutReason
            Return B
        End If

        Try

            ' B becomes True only if the service returns a non-Nothing vendor. A call that returns
            ' Nothing without throwing still yields False.
            pOutvendor = TheDataService.Add(myVen)
            If Not pOutvendor Is Nothing Then
                B = True
            End If

        Catch ex As Exception
            Dim InnMsg As String = ""
            ' When the inner exception is an IdsException that carries its own list of inner
            ' errors, its message is appended on a new line after the outer message.
            Dim InnEx As Intuit.Ipp.Exception.IdsException = TryCast(ex.InnerException, Intuit.Ipp.Exception.IdsException)
            If (InnEx IsNot Nothing) Then
                If (InnEx.InnerExceptions IsNot Nothing) AndAlso (InnEx.InnerExceptions.Count > 0) Then
                    InnMsg = vbCrLf & InnEx.Message
                End If
            End If
            pOutReason = Convert.ToString(" " & ex.Message) & InnMsg
            QBAPIVendorAddSubXX = B
            Exit Function
        End Try

        QBAPIVendorAddSubXX = B
        Exit Function

    End Function


    ''' <summary>
    ''' Fills an existing Vendor in place from strings. It returns True when every step passes. It
    ''' returns False with pOutReason set on an unrecognised Active value, an unknown terms name or
    ''' any exception. A truncation notice can sit in pOutReason even when the result is True.
    ''' </summary>
    Public Shared Function QBAPIVendorAddModCommonSub(ByRef pVendor As Intuit.Ipp.Data.Vendor, ByVal pName As String, Optional pLName As String = Nothing, Optional pFName As String = Nothing, Optional pMName As String = Nothing _
                            , Optional pTitle As String = "", Optional pSuffix As String = "", Optional pDisplayName As String = "" _
                            , Optional pUseDisplayNameOnChecks As Boolean = False, Optional pPrintOnName As String = "", Optional pCompany As String = Nothing _
                            , Optional ByVal pParent As String = Nothing, Optional ByVal pParentId As String = Nothing, Optional pPhone As String = Nothing _
                            , Optional pPhoneAlt As String = Nothing, Optional pPhonePager As String = Nothing _
                            , Optional pPhoneMobile As String = Nothing, Optional pFax As String = Nothing, Optional pBAddrAR As String() = Nothing _
                            , Optional pEmail As String = Nothing, Optional pWeb As String = Nothing, Optional pActive As String = Nothing, Optional pContact As String = Nothing _
                            , Optional pContactAlt As String = Nothing _
                            , Optional pTaxCode As String = Nothing, Optional pTaxCodeId As String = Nothing, Optional pIsTaxableStr As String = "" _
                            , Optional pNotes As String = Nothing, Optional pIsJob As Boolean = False, Optional pPaymentMethod As String = Nothing _
                            , Optional pPaymentMethodId As String = Nothing, Optional pTerms As String = Nothing _
                            , Optional pTermsId As String = Nothing, Optional pDeliveryMethod As String = Nothing, Optional pTaxNumber As String = Nothing _
                            , Optional pAccntNo As String = Nothing, Optional p1099Str As String = "", Optional pIsOrginizationStr As String = "", Optional pBillRateStr As String = "" _
                            , Optional ByVal pSparse As Boolean = False _
                            , Optional ByRef pOutReason As String = "") As Boolean

        Dim TStr As String = Nothing, Bl As Boolean = False
        pOutReason = ""
        Try

            Dim myPhone As Intuit.Ipp.Data.TelephoneNumber
            Dim myBillAddr As Intuit.Ipp.Data.PhysicalAddress

            Dim myTermRef As String

            fnDebug("qb API Vendor Add Mod Common Sub Entered ", 5, False, True, True, False, False)

            ' DisplayName and FullyQualifiedName are both taken from pName.
            QBSetVal(pVendor.DisplayName, pName, False, False, False, True, False, -4, "")

            QBSetVal(pVendor.FullyQualifiedName, pName, False, False, False, True, False, -4, "")

            pVendor.sparse = pSparse
            pVendor.sparseSpecified = True



            pVendor.Title = pTitle
            ' Name parts are cut to 25 characters by QBTrunc before assignment.
            pVendor.FamilyName = QBTrunc(pLName, 25, False, "")
            pVendor.GivenName = QBTrunc(pFName, 25, False, "")
            pVendor.MiddleName = QBTrunc(pMName, 25, False, "")


            pVendor.Suffix = pSuffix
            pVendor.PrintOnCheckName = pPrintOnName

            ' A company name longer than 100 characters keeps its first 100. For example, a
            ' 120-character name is stored as its first 100 characters. The notice goes into
            ' pOutReason but does not fail the call.
            If Len(pCompany) > 100 Then
                TStr = Left(pCompany, 100)
                pOutReason = "Vendor name > max of " & 100 & " being truncated from " & pCompany & " to " & TStr
                pCompany = TStr
            End If
            pVendor.CompanyName = pCompany

            If aIsNotNil(pIsOrginizationStr) Then
                pVendor.Organization = aIsTrue(pIsOrginizationStr)
                pVendor.OrganizationSpecified = True
            End If


            myPhone = New Intuit.Ipp.Data.TelephoneNumber


            ' Each phone object is created even when its input is empty. Numbers are capped at 21
            ' characters.
            pVendor.PrimaryPhone = New Intuit.Ipp.Data.TelephoneNumber
            pVendor.PrimaryPhone.FreeFormNumber = Left(pPhone, 21)

            pVendor.AlternatePhone = New Intuit.Ipp.Data.TelephoneNumber
            pVendor.AlternatePhone.FreeFormNumber = Left(pPhoneAlt, 21)
            pVendor.Mobile = New Intuit.Ipp.Data.TelephoneNumber
            pVendor.Mobile.FreeFormNumber = Left(pPhoneMobile, 21)
            pVendor.Fax = New Intuit.Ipp.Data.TelephoneNumber
            pVendor.Fax.FreeFormNumber = Left(pFax, 21)

            ' Escape markers in the notes are turned into real control characters before the notes
            ' are stored further down. The combined newline marker is replaced before the single
            ' CR and LF markers.
            pNotes = Replace(pNotes, NLc, vbCrLf)
            pNotes = Replace(pNotes, CRc, vbCr)
            pNotes = Replace(pNotes, LFc, vbLf)
            pNotes = Replace(pNotes, Tabc, vbTab)


            If aIsNotNil(pWeb) Then
                pVendor.WebAddr = New Intuit.Ipp.Data.WebSiteAddress
                If Not pWeb.ToLower.StartsWith("http://") AndAlso Not pWeb.ToLower.StartsWith("https://") Then
                    pWeb = "http://" & pWeb
                End If
                pVendor.WebAddr.URI = pWeb
            End If


            myBillAddr = New Intuit.Ipp.Data.PhysicalAddress

            ' The bill address is replaced only when an address array is given, so an existing
            ' BillAddr survives a call without one.
            If Not pBAddrAR Is Nothing Then
                pVendor.BillAddr = DoCommonAddr(pBAddrAR)

            End If

            pVendor.TaxIdentifier = pTaxNumber
            pVendor.AcctNum = pAccntNo
            ' The flag is upper-cased first. It is true for a value starting with T or Y, or for
            ' exactly "1". Any other non-nil value, such as "N" or "0", sets an explicit False. B
            ' here is the class-level flag, not a local.
            If aIsNotNil(p1099Str) Then
                p1099Str = p1099Str.ToUpper
                B = False
                If p1099Str.StartsWith("T") OrElse p1099Str.StartsWith("Y") OrElse p1099Str = "1" Then
                    B = True
                End If
                pVendor.Vendor1099 = B
                pVendor.Vendor1099Specified = True
            End If

            If aIsNotNil(pBillRateStr) Then
            End If

            ' A payment method Id given directly wins. Otherwise the name is looked up, and its Id
            ' is taken only when exactly one match returns.
            If Not String.IsNullOrEmpty(pPaymentMethod) OrElse Not String.IsNullOrEmpty(pPaymentMethodId) Then
                Dim myPayMethId As String = pPaymentMethodId
                Dim myPayMeth As System.Collections.Generic.List(Of Intuit.Ipp.Data.PaymentMethod) = Nothing
                If String.IsNullOrEmpty(myPayMethId) Then
                    myPayMeth = QBAPIPaymentMethodQuerySub(pPaymentMethod, theContext, Nothing, "")
                End If
                If Not myPayMeth Is Nothing AndAlso myPayMeth.Count = 1 Then
                    myPayMethId = myPayMeth.Item(0).Id
                End If
            End If

            ' Only the first letter counts: A, Y or T mean active, and I, N or F mean inactive, so
            ' "Inactive" gives False. Any other letter returns False at once. An empty value
            ' leaves Active unspecified.
            If Not String.IsNullOrEmpty(pActive) Then
                TStr = pActive.ToUpper
                If TStr.StartsWith("A") OrElse TStr.StartsWith("Y") OrElse TStr.StartsWith("T") Then
                    pVendor.Active = True
                    pVendor.ActiveSpecified = True
                ElseIf TStr.StartsWith("I") OrElse TStr.StartsWith("N") OrElse TStr.StartsWith("F") Then
                    pVendor.Active = False
                    pVendor.ActiveSpecified = True
                Else
                    pOutReason = Convert.ToString("Invalid Active ") + pActive
                    Return Bl
                End If

            End If


            pVendor.Notes = pNotes

            myTermRef = Nothing
            ' A terms Id is used as given. Only a name triggers a query, and a name that is not
            ' found sets the reason and jumps to L1000, which returns False.
            If Not String.IsNullOrEmpty(pTerms) OrElse Not String.IsNullOrEmpty(pTermsId) Then
                myTermRef = pTermsId
                If String.IsNullOrEmpty(myTermRef) Then
                    ' WhereAt records progress so an error report shows how far the terms lookup
                    ' got.
                    WhereAt = "QBCMCS SELEECT "
                    ' Single quotes in the name are escaped as \' for the query text. "Net 30"
                    ' gives SELECT * FROM Term WHERE Name = 'Net 30' MaxResults 1, and
                    ' FirstOrDefault then takes that single row or Nothing.
                    TStr = Convert.ToString("SELECT * FROM Term WHERE Name = '") & Replace(pTerms, "'", "\'") & "' MaxResults 1"
                    Dim myTermService As New QueryService(Of Term)(theContext)
                    WhereAt = "QBCMCS TRY TERMS RESUME"

                    Dim vTerm As Term = myTermService.ExecuteIdsQuery(TStr).FirstOrDefault()
                    WhereAt = "QBCMCS TRY TERMS RESUME After"
                    If vTerm Is Nothing Then
                        pOutReason = "Terms not found in " & AccntAp & " terms=" & pTerms
                        GoTo L1000
                    End If

                    myTermRef = vTerm.Id
                End If
                If Not String.IsNullOrEmpty(myTermRef) Then
                    pVendor.TermRef = New Intuit.Ipp.Data.ReferenceType
                    pVendor.TermRef.Value = myTermRef

                End If
            End If

            ' The email object is attached only for a non-empty address, so an empty input leaves
            ' any existing PrimaryEmailAddr unchanged.
            If Not String.IsNullOrEmpty(pEmail) Then
                Dim myEmail As Intuit.Ipp.Data.EmailAddress = New Intuit.Ipp.Data.EmailAddress
                myEmail.Address = pEmail
                pVendor.PrimaryEmailAddr = myEmail
            End If

            ' Reached only when every step above passed without an early return or jump.
            Bl = True

        Catch ex As Exception
            ' Stores the error number and message in the shared Ern and Erd, builds the reason
            ' with the inner message appended, and stops in the debugger when MyTesting is set. It
            ' then reports through DoErrorsNoReturn, and Bl stays False.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "xxx Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason = pOutReason & " " & ex.InnerException.Message
            End If
            Dim StackTraceStart As String = Right(ex.StackTrace, 10)
            If MyTesting Then
                Stop
            End If
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)

        End Try

L1000:
        ' L1000 is the common exit for success, exceptions and a missed terms lookup, so every
        ' path logs its result before returning.
        fnDebug("QBAP Vendor Add Mod Common Sub exit " & Bl & " " & pOutReason, 5, False, True, True, False, False)    ' see what get set to

        Return Bl

    End Function

    ''' <summary>
    ''' If the target is Nothing, it gets a new ReferenceType, and then its name is set late-bound,
    ''' which Option Strict Off allows. It always returns True.
    ''' </summary>
    Public Shared Function QBSetValRN(ByRef pObj As Object, pDat As String, Optional ByRef pBlanksOK As Boolean = False _
                                    , Optional ByRef pOutReason As String = "") As Boolean
        If pObj Is Nothing Then
            pObj = New Intuit.Ipp.Data.ReferenceType
        End If
        pObj.name = pDat
        Return True
    End Function

    ''' <summary>
    ''' Works like QBSetValRN but sets the reference's value. Any error in the late-bound assignment
    ''' is routed to L1 by On Error.
    ''' </summary>
    Public Shared Sub QBSetValRV(ByRef pObj As Object, ByRef pDat As String _
                                    , Optional ByRef pOutReason As String = "")

        On Error GoTo L1
        If pObj Is Nothing Then
            pObj = New Intuit.Ipp.Data.ReferenceType

        End If
        pObj.value = pDat

        Return

' Records the error in Ern, Erd and pOutReason. Under MyTesting, the Stop lets a debugger set L: 0
' retries the failing line, 1 returns, 2 skips it. Otherwise Resume Next carries on after the
' failing statement.
L1:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "QuickBooks SET VAL RV Err=" & Ern & " " & Erd
        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then
                Resume
            End If
            If L = 1 Then
                Return
            End If
            If L = 2 Then
                Resume Next
            End If
        End If
        Resume Next
    End Sub


#End Region

#End Region


End Class
