' Resolves names to platform record Ids, stores and reloads the OAuth profile as an encrypted
' file, copies caller values onto an Employee record, and provides small debugging helpers. The
' profile methods share TheFFn, OAuthProfileFFn, TheCyberKey and _ippRealmOAuthProfile. A path
' saved by saveProfileToDisk is remembered in OAuthProfileFFn, and readProfileFromDisk tries that
' path first, so a save followed by a read uses the same file. Option Compare Text makes the = and
' <> string tests here case-insensitive, but StartsWith and Contains still compare by exact case.
Option Compare Text

Imports System.Xml.Serialization
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.QueryFilter


Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' Each of the six lookups runs only when a name is given and its Id output is still empty, so
    ''' an Id the caller already has is kept and not queried again. Only the first match is used. A
    ''' lookup that fails does not stop the others; it adds a message to pOutReason, and the
    ''' function returns True only if no message was added. Example: customer found, vendor "Acme"
    ''' missing gives "Vendor not found Acme/ //" and False. Only customer, vendor and employee hand
    ''' back their full records.
    ''' </summary>
    Public Shared Function getQBIds(ByRef pOutCustomerId As String, ByRef pOutVendorId As String, ByRef pOutEmployeeId As String,
                                    ByRef pOutItemId As String, ByRef pOutClassId As String, ByRef pOutDepartmentId As String,
                                    Optional ByVal pCustomer As String = Nothing, Optional ByVal pVendor As String = Nothing,
                                    Optional ByVal pEmployee As String = Nothing, Optional ByVal pItem As String = Nothing,
                                    Optional ByVal pClass As String = Nothing, Optional ByVal pDepartment As String = Nothing,
                                    Optional ByRef pOutCustomerRet As Customer = Nothing,
                                    Optional ByRef pOutVendorRet As Vendor = Nothing,
                                    Optional ByRef pOutEmployeeRet As Employee = Nothing,
                                    Optional ByRef pOutReason As String = "") As Boolean
        Dim T As Boolean = Nothing
        Dim theCustomerLrObj As List(Of Customer)
        Dim theVendorLrObj As List(Of Vendor)
        Dim theEmployeeLrObj As List(Of Employee)
        Dim theItemLrObj As List(Of Item)
        Dim theClassLrObj As List(Of [Class])
        Dim theDepartmentLrObj As List(Of Department)

        ' The record outputs are cleared first, so a record stays Nothing whenever its Id was
        ' supplied by the caller or its lookup failed.
        pOutReason = ""
        pOutCustomerRet = Nothing
        pOutVendorRet = Nothing
        pOutEmployeeRet = Nothing
        If pCustomer <> "" AndAlso pOutCustomerId = "" Then
            theCustomerLrObj = QBAPICustomerQuerySub(pCustomer, Nothing, Nothing, "", "", "", 0, Nothing, Nothing, False, False, Nothing, "")
            If theCustomerLrObj IsNot Nothing AndAlso theCustomerLrObj.Count > 0 Then
                pOutCustomerId = theCustomerLrObj(0).Id
                pOutCustomerRet = theCustomerLrObj(0)
            Else
                pOutReason &= "Cutomer not found " & pCustomer & "/" & pOutCustomerId & " //"
            End If
        End If
        If pVendor <> "" AndAlso pOutVendorId = "" Then
            theVendorLrObj = QBAPIVendorQuerySub(pVendor, Nothing, "", "", "", "", "", "", Nothing, "")
            If theVendorLrObj IsNot Nothing AndAlso theVendorLrObj.Count > 0 Then
                pOutVendorId = theVendorLrObj(0).Id
                pOutVendorRet = theVendorLrObj(0)
            Else
                pOutReason &= "Vendor not found " & pVendor & "/" & pOutVendorId & " //"
            End If
        End If
        If pEmployee <> "" AndAlso pOutEmployeeId = "" Then
            theEmployeeLrObj = QBAPIEmployeeQuerySub(pEmployee, "", "", Nothing, "", "")
            If theEmployeeLrObj IsNot Nothing AndAlso theEmployeeLrObj.Count > 0 Then
                pOutEmployeeId = theEmployeeLrObj(0).Id
                pOutEmployeeRet = theEmployeeLrObj(0)
            Else
                pOutReason &= "Employee not found " & pEmployee & "/" & pOutEmployeeId & " //"
            End If
        End If
        If pItem <> "" AndAlso pOutItemId = "" Then
            ' The item query's many fixed arguments, including the negative enum casts, are passed
            ' unchanged to QBAPIItemQuerySub.
            theItemLrObj = QBAPIItemQuerySub(pItem, Nothing, "", False, CType(-1, ItemTypeEnum), "", Nothing, True, True, False,
                                             CType(-4, ENMatchCriterion), "", "", False, "", False, Nothing, 0, -33, CType(-3, ItemTypeEnum),
                                             Nothing, Nothing, False, "", "", "", "", "", "", "", "", "", "", False, "", "")
            If theItemLrObj IsNot Nothing AndAlso theItemLrObj.Count > 0 Then
                pOutItemId = theItemLrObj(0).Id
            Else
                pOutReason &= "Item not found " & pItem & "/" & pOutItemId & " //"
            End If
        End If
        If pClass <> "" AndAlso pOutClassId = "" Then
            theClassLrObj = QBAPIClassQuerySub(pClass, Nothing, Nothing, "", Nothing, Nothing, Nothing, False, "")
            If theClassLrObj IsNot Nothing AndAlso theClassLrObj.Count > 0 Then
                pOutClassId = theClassLrObj(0).Id
            Else
                pOutReason &= "Class not found " & pClass & "/" & pOutClassId & " //"
            End If
        End If
        If pDepartment <> "" AndAlso pOutDepartmentId = "" Then
            theDepartmentLrObj = QBAPIDepartmentQuerySub(pDepartment, Nothing, "", "", Nothing, "")
            If theDepartmentLrObj IsNot Nothing AndAlso theDepartmentLrObj.Count > 0 Then
                pOutDepartmentId = theDepartmentLrObj(0).Id
            Else
                pOutReason &= "Department not found " & pDepartment & "/" & pOutDepartmentId & " //"
            End If
        End If
        ' With Option Compare Text, a Nothing reason also compares equal to "", although every
        ' path above sets it to at least "".
        T = (pOutReason = "")
        fnDebug("Get QuickBooks Ids Exit " & CStr(T) & " " & pOutReason, 5, False, True, True, False, False)
        Return T
    End Function

    ''' <summary>
    ''' The cached TheRestProfile is returned when it is set, and also when theContext exists even
    ''' if the cache is Nothing. A fresh profile is fetched from IppRealmOAuthProfile only when both
    ''' are absent.
    ''' </summary>
    Public Shared Function GetMyRestProfile() As IppRealmOAuthProfile
        Dim T As IppRealmOAuthProfile
        T = TheRestProfile
        If T IsNot Nothing OrElse theContext IsNot Nothing Then
            Return T
        End If
        T = IppRealmOAuthProfile.GetRestProfile()
        Return T
    End Function

    ''' <summary>
    ''' The path is chosen in this order: pFFn, then the remembered OAuthProfileFFn, then
    ''' ProdPathGlobal &amp; OAuthProfileFn. File.Create truncates any existing file. Exceptions are
    ''' not caught here, so they reach the caller, and the function result is set True only after
    ''' the write.
    ''' </summary>
    Public Shared Function saveProfileToDisk(Optional ByVal pFFn As String = "", Optional ByVal pDontSaveNameBol As Boolean = False,
                                             Optional ByRef pOutOAuthFn As String = "", Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = ""
        pOutOAuthFn = ""
        TheFFn = ProdPathGlobal & OAuthProfileFn
        If pFFn <> "" Then
            TheFFn = pFFn
        ElseIf OAuthProfileFFn <> "" Then
            TheFFn = OAuthProfileFFn
        End If
        ' The chosen path is remembered after the write, unless pDontSaveNameBol is set or the
        ' path holds "~~~", so later saves and readProfileFromDisk use the same file.
        Using fileStream As IO.FileStream = IO.File.Create(TheFFn)
            Dim TheSerializer As New XmlSerializer(_ippRealmOAuthProfile.GetType)
            Dim stringWriter As New IO.StringWriter()
            TheSerializer.Serialize(stringWriter, _ippRealmOAuthProfile)
            Dim profileText As String = stringWriter.ToString
            ' The XML text of the profile is encrypted with TheCyberKey, and readProfileFromDisk
            ' must use the same key to read it back.
            Dim EncryptedProfileText As String = StringCipher.Encrypt(stringWriter.ToString(), TheCyberKey)
            profileText = ""
            ' Each .NET char is two bytes, so a 10-char encrypted string becomes a 20-byte array.
            ' BlockCopy writes the raw in-memory UTF-16 code units, which is the form
            ' readProfileFromDisk reads back with Encoding.Unicode on little-endian machines.
            Dim bytesQBoProfileText(EncryptedProfileText.Length * 2 - 1) As Byte
            System.Buffer.BlockCopy(EncryptedProfileText.ToCharArray, 0, bytesQBoProfileText, 0, bytesQBoProfileText.Length)
            fileStream.Write(bytesQBoProfileText, 0, bytesQBoProfileText.Length)
            If pDontSaveNameBol = False AndAlso TheFFn.Contains("~~~") = False Then
                OAuthProfileFFn = TheFFn
            End If
            pOutOAuthFn = TheFFn
            ' On success pOutReason carries the profile's expiration time rather than an error.
            pOutReason = "Expiration Date=" & CStr(_ippRealmOAuthProfile.expirationDateTime)
            saveProfileToDisk = True
        End Using
        fnDebug("save Profile to disk " & CStr(saveProfileToDisk) & " " & pOutReason & " " & pOutOAuthFn, 5, False, True, True, False, False)
        Return saveProfileToDisk
    End Function

    ''' <summary>
    ''' Writes the same encrypted UTF-16 form as saveProfileToDisk, but always to ProdPathGlobal
    ''' &amp; OAuthProfileFn. It returns no status and does not record the path.
    ''' </summary>
    Public Shared Sub saveProfileToDiskOld()
        Using fileStream As IO.FileStream = IO.File.Create(ProdPathGlobal & OAuthProfileFn)
            Dim TheSerializer As New XmlSerializer(_ippRealmOAuthProfile.GetType)
            Dim stringWriter As New IO.StringWriter()
            TheSerializer.Serialize(stringWriter, _ippRealmOAuthProfile)
            Dim EncryptedProfileText As String = StringCipher.Encrypt(stringWriter.ToString(), TheCyberKey)
            Dim bytesQBoProfileText(EncryptedProfileText.Length * 2 - 1) As Byte
            System.Buffer.BlockCopy(EncryptedProfileText.ToCharArray, 0, bytesQBoProfileText, 0, bytesQBoProfileText.Length)
            fileStream.Write(bytesQBoProfileText, 0, bytesQBoProfileText.Length)
        End Using
    End Sub


    ''' <summary>
    ''' Copies the caller's values onto pEmployee in place and returns True when every step
    ''' completes. It returns False early on an unrecognised Active value or a Terms name that
    ''' cannot be found. Any exception is reported through DoErrorsNoReturn and also gives False.
    ''' pOutReason can also carry a warning on success, such as a truncated company name.
    ''' </summary>
    Public Shared Function QBAPIEmployeeAddModCommonSub(ByRef pEmployee As Employee, ByVal pName As String,
                                                        Optional ByVal pLName As String = Nothing, Optional ByVal pFName As String = Nothing, Optional ByVal pMName As String = Nothing,
                                                        Optional ByVal pTitle As String = "", Optional ByVal pSuffix As String = "",
                                                        Optional ByVal pDisplayName As String = "", Optional ByVal pDisplayNameOnCheck As String = "",
                                                        Optional ByVal pCompany As String = Nothing, Optional ByVal pSSn As String = "", Optional ByVal pParent As String = Nothing,
                                                        Optional ByVal pParentId As String = Nothing, Optional ByVal pPhone As String = Nothing,
                                                        Optional ByVal pPhoneAlt As String = Nothing, Optional ByVal pPhoneMobile As String = Nothing, Optional ByVal pFax As String = Nothing,
                                                        Optional ByVal pAddrAR() As String = Nothing, Optional ByVal pEmail As String = Nothing, Optional ByVal pWeb As String = Nothing,
                                                        Optional ByVal pActive As String = Nothing, Optional ByVal pContact As String = Nothing, Optional ByVal pContactAlt As String = Nothing,
                                                        Optional ByVal pNotes As String = Nothing, Optional ByVal pPaymentMethod As String = Nothing, Optional ByVal pPaymentMethodId As String = Nothing,
                                                        Optional ByVal pTerms As String = Nothing, Optional ByVal pTermsId As String = Nothing, Optional ByVal pDeliveryMethod As String = Nothing,
                                                        Optional ByVal pResaleNum As String = Nothing, Optional ByVal pAccntNo As String = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        Dim TheTrunced As String = Nothing
        Dim T As Boolean = Nothing

        Dim theHomePhone As TelephoneNumber
        Dim theTermsId As String
        Dim theTempObj As Object
        Dim theEmailAddress As EmailAddress
        Dim theQuerySvr As QueryService(Of Term)
        Dim theTermsSrObj As Term
        Dim TheErr2 As String = Nothing
        pOutReason = ""

        Try
            With pEmployee
                ' The display name goes through an Object temporary for QBSetVal and is cast back
                ' with CStr before it is stored.
                theTempObj = .DisplayName
                QBSetVal(theTempObj, pName, False, False, False, True, False, -4, "")
                .DisplayName = CStr(theTempObj)
                ' The family name is cut to 25 characters with QBTrunc, while the given and middle
                ' names are stored as passed.
                pEmployee.FamilyName = QBTrunc(pLName, 25, False, "")
                pEmployee.GivenName = pFName
                pEmployee.MiddleName = pMName
                pEmployee.Title = pTitle
                pEmployee.Suffix = pSuffix
                If pDisplayNameOnCheck <> "" Then
                    ' Only the first letter counts, case-insensitively: "yes", "True" or "1" set B
                    ' to True, and any other non-empty text sets it False.
                    B = pDisplayNameOnCheck.ToUpper.StartsWith("T") OrElse pDisplayNameOnCheck.ToUpper.StartsWith("Y") OrElse pDisplayNameOnCheck.ToUpper.StartsWith("1")
                    QBGetVal(.PrintOnCheckName, B, False, False, False)
                End If
                ' Len of Nothing is 0, so a null company passes through. A 120-char name keeps its
                ' first 100 chars and records a warning, but the method goes on.
                If Len(pCompany) > 100 Then
                    TheTrunced = Left(pCompany, 100)
                    pOutReason = "Employee Company name > max of " & CStr(100) & " being truncated from " & pCompany & " to " & TheTrunced
                    pCompany = TheTrunced
                End If
                .CompanyName = pCompany
                ' When given, the address array must have at least 17 entries: slots 0 to 4 are
                ' street lines and 13 to 16 are city, region code, postal code and country. Slots
                ' 5 to 12 are not read here.
                If pAddrAR IsNot Nothing Then
                    pEmployee.PrimaryAddr = New PhysicalAddress
                    pEmployee.PrimaryAddr.Line1 = pAddrAR(0)
                    pEmployee.PrimaryAddr.Line2 = pAddrAR(1)
                    pEmployee.PrimaryAddr.Line3 = pAddrAR(2)
                    pEmployee.PrimaryAddr.Line4 = pAddrAR(3)
                    pEmployee.PrimaryAddr.Line5 = pAddrAR(4)
                    pEmployee.PrimaryAddr.City = pAddrAR(13)
                    pEmployee.PrimaryAddr.CountrySubDivisionCode = pAddrAR(14)
                    pEmployee.PrimaryAddr.PostalCode = pAddrAR(15)
                    pEmployee.PrimaryAddr.Country = pAddrAR(16)
                End If
                theHomePhone = New TelephoneNumber
                ' All four phone objects are replaced on every call, even when the input is empty,
                ' and each number is limited to 21 characters.
                .PrimaryPhone = New TelephoneNumber
                .PrimaryPhone.FreeFormNumber = Left(pPhone, 21)
                .AlternatePhone = New TelephoneNumber
                .AlternatePhone.FreeFormNumber = Left(pPhoneAlt, 21)
                .Mobile = New TelephoneNumber
                .Mobile.FreeFormNumber = Left(pPhoneMobile, 21)
                .Fax = New TelephoneNumber
                .Fax.FreeFormNumber = Left(pFax, 21)
                With pEmployee

                    theTempObj = .SSN
                    QBSetVal(theTempObj, pSSn, False, False, False, True, False, -4, "")
                    .SSN = CStr(theTempObj)

                    If aIsNotNil(pWeb) Then
                        .WebAddr = New WebSiteAddress
                        If pWeb.ToLower.StartsWith("http://") = False AndAlso pWeb.ToLower.StartsWith("https://") = False Then
                            pWeb = "http://" & pWeb
                        End If
                        .WebAddr.URI = pWeb
                    End If
                    If String.IsNullOrEmpty(pActive) = False Then
                        TheTrunced = pActive.ToUpper
                        ' First letter decides, case-insensitively: "Active", "Yes" or "True" give
                        ' True, "Inactive", "No" or "False" give False. Anything else, such as
                        ' "Maybe", returns at once with T still False, so the exit debug line is
                        ' skipped.
                        If TheTrunced.StartsWith("A") OrElse TheTrunced.StartsWith("Y") OrElse TheTrunced.StartsWith("T") Then
                            .Active = True
                        ElseIf TheTrunced.StartsWith("I") OrElse TheTrunced.StartsWith("N") OrElse TheTrunced.StartsWith("F") Then
                            .Active = False
                        Else
                            pOutReason = Convert.ToString("Invalid Active ") & pActive
                            Return T
                        End If
                    End If
                    theTermsId = Nothing
                    If String.IsNullOrEmpty(pTerms) = False OrElse String.IsNullOrEmpty(pTermsId) = False Then
                        ' A supplied pTermsId is used directly; only when it is empty is the Term
                        ' looked up by name.
                        theTermsId = pTermsId
                        If String.IsNullOrEmpty(theTermsId) Then
                            WhereAt = "QBCMCS SELEECT "
                            ' Single quotes in the name are escaped as \' for the query text, and
                            ' MaxResults 1 limits the result to one Term.
                            TheTrunced = Convert.ToString("SELECT * FROM Term WHERE Name = '") & pTerms.Replace("'", "\'") & "' MaxResults 1"
                            theQuerySvr = New QueryService(Of Term)(theContext)
                            WhereAt = "QBCMCS TRY TERMS RESUME"
                            theTermsSrObj = theQuerySvr.ExecuteIdsQuery(TheTrunced).FirstOrDefault
                            WhereAt = "QBCMCS TRY TERMS RESUME After"
                            If theTermsSrObj Is Nothing Then
                                pOutReason = "Terms not found in " & AccntAp & " terms=" & pTerms
                                ' Jumps past T = True to L0, so a Terms name that is not found
                                ' gives False while the exit line is still logged.
                                GoTo L0
                            End If
                            theTermsId = theTermsSrObj.Id
                        End If
                    End If
                    If String.IsNullOrEmpty(pEmail) = False Then
                        theEmailAddress = New EmailAddress
                        theEmailAddress.Address = pEmail
                        pEmployee.PrimaryEmailAddr = theEmailAddress
                    End If
                End With
            End With
            T = True

        Catch ex As Exception
            ' T is still False here, because a Boolean set to Nothing starts as False. The stack
            ' trace is added to the reason only when MyTesting is set.
            Ern = Err.Number : Erd = ex.Message
            pOutReason = "QBAP Employee Mod Common Sub Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            TheErr2 = Right(ex.StackTrace, 20)
            If MyTesting AndAlso ex.StackTrace IsNot Nothing Then
                pOutReason &= " " & ex.StackTrace.ToString
            End If
            If MyTesting Then
                Stop
            End If
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason,
                             "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        End Try
L0:
        fnDebug("QBAP Employee Mod Common Sub exit " & CStr(T) & " " & pOutReason, 5, False, True, True, False, False)
        Return T
    End Function

    ''' <summary>
    ''' Instance method, unlike the shared save routines. If the requested or remembered file does
    ''' not exist, it falls back to ProdPathGlobal &amp; OAuthProfileFn before the existence check
    ''' that reports failure. The file is read as UTF-16, decrypted with TheCyberKey and
    ''' deserialized. Nothing is returned when a check fails or an exception is thrown, and
    ''' pOutReason holds the cause.
    ''' </summary>
    Public Function readProfileFromDisk(Optional ByVal pFFn As String = "", Optional ByRef pOutReason As String = "") As IppRealmOAuthProfile
        Dim theRetVal As Integer
        Dim theOutMsg As String = ""
        Dim T As IppRealmOAuthProfile = Nothing

        Try
            If pFFn <> "" Then
                TheFFn = pFFn
            Else
                TheFFn = OAuthProfileFFn
            End If
            If IO.File.Exists(TheFFn) = False Then
                TheFFn = ProdPathGlobal & OAuthProfileFn
            End If
            ' This check catches an empty path only if ProdPathGlobal & OAuthProfileFn is also
            ' empty, because the fallback above has already been applied.
            If TheFFn = "" Then
                pOutReason = "No The FFn "
                GoTo L0
            End If
            If IO.File.Exists(TheFFn) = False Then
                pOutReason = "File not found " & TheFFn
                GoTo L0
            End If
            Dim theProfileInText As String = IO.File.ReadAllText(TheFFn, System.Text.Encoding.Unicode)
            If theProfileInText.Length = 0 Then
                pOutReason = "Profile len = 0 "
                GoTo L0
            End If
            Dim theDecryptedProfileText As String = StringCipher.Decrypt(theProfileInText, TheCyberKey)
            Dim stringReader As New IO.StringReader(theDecryptedProfileText)
            Dim theSerializer2 As New XmlSerializer((New IppRealmOAuthProfile).GetType)
            T = DirectCast(theSerializer2.Deserialize(stringReader), IppRealmOAuthProfile)
        Catch ex As Exception
            pOutReason = ex.Message
            Dim TheErr2 As String = "read Profile From Disk Err=" & ex.Message
            fnDebug(TheErr2, 5, False, True, True, False, False)
        End Try
L0:
        theOutMsg = " is nothing "
        If T IsNot Nothing Then
            theOutMsg = " is something "
        End If
        fnDebug("Read Profile from Disk Exit " & pOutReason & " " & TheFFn, 5, False, True, True, False, False)

        Return T
    End Function

    Public Shared Function aIsNothingOrEmptyOldCL3(ByVal pListOf As Object) As Boolean
        ' Uses a late-bound count, so it returns True for Nothing or for any object whose count is
        ' 0. An object with no count member fails at run time.
        aIsNothingOrEmptyOldCL3 = If(pListOf Is Nothing OrElse pListOf.count = 0, True, False)
    End Function

    ''' <summary>
    ''' Returns the last dot-separated part of the object's ToString. An object that does not
    ''' override ToString gives its full type name, so "Intuit.Ipp.Data.Customer" becomes
    ''' "Customer". Text without a dot, or a Nothing object, gives "".
    ''' </summary>
    Public Shared Function GetIppObjType(ByVal pObj As Object) As String
        Dim TheObjType As String = ""
        If pObj IsNot Nothing Then
            Dim theObjPaths() As String = Split(pObj.ToString, ".")
            If theObjPaths.Length > 1 Then
                TheObjType = theObjPaths(theObjPaths.Length - 1)
            End If
        End If
        Return TheObjType
    End Function

    ''' <summary>
    ''' Writes pObj as XML to pFFn through XmlSerializeObj2String and returns True. Any error goes
    ''' to L0, which records Ern and Erd and returns False.
    ''' </summary>
    Public Shared Function XMLDeb(ByVal pObj As Object, Optional ByVal pFFn As String = "Z:\Temp\XMLDeb.xml",
                                  Optional ByRef pOutReason As String = "") As Boolean
        Dim TheOut As String = ""
        On Error GoTo L0
        TheOut = XmlSerializeObj2String(pObj, pFFn, "")
        Return True
L0:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "QXMLDeb Err=" & Ern & " " & Erd
        If MyTesting Then
            L = 0
            ' When MyTesting is set, the debugger stops here. Because L is 0, Resume Next then
            ' continues at the line after the failing call, so the function returns True after the
            ' break.
            Stop : If L = 0 Then Resume Next
            If L = 1 Then Return False
            If L = 2 Then Resume Next
        End If
        Return False
    End Function

End Class
