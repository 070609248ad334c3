' Option Compare Text makes string comparisons here case-insensitive, so the country test further
' down matches "US" and "us" alike. ParseCompanyRet copies the fields of a QuickBooks Company
' record into class-level fields (name, main and legal addresses, phone, fax, email) and logs each
' one. ItemCategoryQuerySub asks QBAPIV3Cl for items of type "Category" and, on an unfiltered
' call, appends each result to four parallel lists held on QBAPIV3Cl. Both routines report
' failures through pOutReason and DoErrorsNoReturn instead of throwing to the caller.
Option Compare Text

Imports System.Web
Imports System.Web.Configuration
Imports DevDefined.OAuth.Framework
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Exception

Partial Public Class QBCommonCL



    ''' <summary>
    ''' Results go into class-level fields, not return values. A field is only assigned when its
    ''' source value is non-null, so a missing value leaves whatever an earlier call stored. Country
    ''' is never assigned in this body, and pOutReason is only set on an unhandled error.
    ''' </summary>
    Private Sub ParseCompanyRet(ByRef pCompanyRet As Intuit.Ipp.Data.Company,
                                ByRef Country As String, Optional ByRef pOutReason As String = "")

        Dim lcQBCountry As String

        Dim lcCompanyCountry As String

        Dim lcCompanyAddr4 As String
        Dim lcCompanyAddr2 As String
        Dim lcCompanyAddr1 As String
        Dim lcCompanyAddr3 As String
        Dim lcCity As String
        Dim lcPostalCode As String
        Dim lccountry As String

        Dim lcDebug As String

        Dim TEmail As String
        Dim TWebSite As String
        Dim TEmployerId As String

        lcDebug = "Parse Company Ret Entered "
        fnDebug(lcDebug, 5, False, True, True, False, False)

        ' WhereAt records the current stage so the error message built in PCRErrTrap names where
        ' the failure happened.
        WhereAt = "PCR, Enter "
        On Error GoTo PCRErrTrap

        ' A null record returns at once, leaving every class field unchanged.
        If pCompanyRet Is Nothing Then Exit Sub

        If Not pCompanyRet.CompanyName Is Nothing Then
            QBCompanyName = pCompanyRet.CompanyName
        End If

        WhereAt = "PCR, Before Cust ar"

        If Not pCompanyRet.LegalName Is Nothing Then
            CompanyLegalName = pCompanyRet.LegalName
        End If

        WhereAt = "PCR, Line "

        If Not pCompanyRet.CompanyAddr Is Nothing Then
            If Not pCompanyRet.CompanyAddr.Line1 Is Nothing Then
                CompanyAddr1 = pCompanyRet.CompanyAddr.Line1
            End If
            If Not pCompanyRet.CompanyAddr.Line2 Is Nothing Then
                CompanyAddr2 = pCompanyRet.CompanyAddr.Line2
            End If
            If Not pCompanyRet.CompanyAddr.Line3 Is Nothing Then
                CompanyAddr3 = pCompanyRet.CompanyAddr.Line3
            End If
            If Not pCompanyRet.CompanyAddr.Line4 Is Nothing Then
                CompanyAddr4 = pCompanyRet.CompanyAddr.Line4
            End If
            If Not pCompanyRet.CompanyAddr.City Is Nothing Then
                CompanyCity = pCompanyRet.CompanyAddr.City
            End If

            ' The state read is wrapped in Resume Next. CompanyState is cleared first, so if the
            ' read raises, the field stays empty rather than keeping a previous company's state.
            On Error Resume Next
            ' Note: Not sure why, but only the employee setups, doesn't get exceptions in INR unless it's ignored
            ' Not sure why though, maybe a timing thing.
            CompanyState = ""
            CompanyState = pCompanyRet.CompanyAddr.CountrySubDivisionCode
            ' Restores the normal trap before the remaining address fields are read.
            On Error GoTo PCRErrTrap
            If Not pCompanyRet.CompanyAddr.PostalCode Is Nothing Then
                CompanyPostalCode = pCompanyRet.CompanyAddr.PostalCode
            End If
            If Not pCompanyRet.CompanyAddr.Country Is Nothing Then
                CompanyCountry = pCompanyRet.CompanyAddr.Country
            End If

        End If

        WhereAt = "PCR, Legal Line "

        If Not pCompanyRet.LegalAddr Is Nothing Then
            If Not pCompanyRet.LegalAddr.Line1 Is Nothing Then
                CompanyLegalAddr1 = pCompanyRet.LegalAddr.Line1
            End If
            If Not pCompanyRet.LegalAddr.Line2 Is Nothing Then
                CompanyLegalAddr2 = pCompanyRet.LegalAddr.Line2
            End If
            If Not pCompanyRet.LegalAddr.Line3 Is Nothing Then
                CompanyLegalAddr3 = pCompanyRet.LegalAddr.Line3
            End If
            If Not pCompanyRet.LegalAddr.Line4 Is Nothing Then
                CompanyLegalAddr4 = pCompanyRet.LegalAddr.Line4
            End If
            If Not pCompanyRet.LegalAddr.City Is Nothing Then
                CompanyLegalCity = pCompanyRet.LegalAddr.City
            End If

            ' Both legal subdivision fields are cleared before QBGetVal runs. That way a failure
            ' in that call, which Resume Next skips over, leaves them empty instead of stale.
            CompanyLegalProvince = "" ' Not sure if this is the right thing?
            CompanyLegalState = ""
            On Error Resume Next
            QBGetVal(pCompanyRet.LegalAddr.CountrySubDivisionCode, CompanyLegalState, False, False, False)
            On Error GoTo PCRErrTrap
            ' The province is copied from whatever CompanyLegalState holds after QBGetVal, so the
            ' two fields always end up equal.
            CompanyLegalProvince = CompanyLegalState

            If Not pCompanyRet.LegalAddr.PostalCode Is Nothing Then
                CompanyLegalPostalCode = pCompanyRet.LegalAddr.PostalCode
            End If
            If Not pCompanyRet.LegalAddr.Country Is Nothing Then
                ' Only the legal-address country goes into a local; no class-level legal country
                ' field is set here.
                lcCompanyCountry = pCompanyRet.LegalAddr.Country
            End If

        End If

        WhereAt = "PCR, Line For Cust "
        ' A second pass over CompanyAddr fills locals rather than class fields. These locals
        ' appear only in the "ForCustomer" debug lines at the end.
        If Not pCompanyRet.CompanyAddr Is Nothing Then
            If Not pCompanyRet.CompanyAddr.Line1 Is Nothing Then
                lcCompanyAddr1 = pCompanyRet.CompanyAddr.Line1
            End If
            If Not pCompanyRet.CompanyAddr.Line2 Is Nothing Then
                lcCompanyAddr2 = pCompanyRet.CompanyAddr.Line2
            End If
            If Not pCompanyRet.CompanyAddr.Line3 Is Nothing Then
                lcCompanyAddr3 = pCompanyRet.CompanyAddr.Line3
            End If
            If Not pCompanyRet.CompanyAddr.Line4 Is Nothing Then
                lcCompanyAddr4 = pCompanyRet.CompanyAddr.Line4
            End If
            If Not pCompanyRet.CompanyAddr.City Is Nothing Then
                lcCity = pCompanyRet.CompanyAddr.City
            End If
            If Not pCompanyRet.CompanyAddr.PostalCode Is Nothing Then
                lcPostalCode = pCompanyRet.CompanyAddr.PostalCode
            End If
            If Not pCompanyRet.CompanyAddr.Country Is Nothing Then
                lccountry = pCompanyRet.CompanyAddr.Country
            End If
        End If

        WhereAt = "PCR, Phone "

        If Not pCompanyRet.PrimaryPhone Is Nothing Then

            CompanyPhone = pCompanyRet.PrimaryPhone.FreeFormNumber
        End If

        If Not pCompanyRet.Fax Is Nothing Then
            CompanyFax = pCompanyRet.Fax.FreeFormNumber
        End If

        If Not pCompanyRet.Email Is Nothing Then
            CompanyEmail = pCompanyRet.Email.Address
        End If

        If Not pCompanyRet.Email Is Nothing Then
            TEmail = ""
            TEmail = pCompanyRet.Email.Address
        End If

        If Not pCompanyRet.WebSite Is Nothing Then
            TWebSite = ""
            TWebSite = pCompanyRet.WebSite.URI.ToString()
        End If

        ' The employer id is read only when QBAPIV3Cl reports a US company file. The CA branch
        ' does nothing.
        lcQBCountry = QBAPIV3Cl.QBCountry

        If lcQBCountry = "CA" Then
            'ignore this for now
        End If

        If lcQBCountry = "US" Then
            If Not pCompanyRet.EmployerId Is Nothing Then
                TEmployerId = pCompanyRet.EmployerId
            End If
        End If

        WhereAt = "PCR, Data Ext "

        ' From here to the exit, each error from the logging calls is skipped, so a failing debug
        ' write cannot send control to PCRErrTrap.
        On Error Resume Next

        lcDebug = "PCR - Company Legal Name=" & CompanyLegalName
        fnDebug(lcDebug, 5, False, True, False, False, False)

        lcDebug = "PCR - CompanyAddr1=" & CompanyAddr1
        fnDebug(lcDebug, 5, False, False, False, False, False)
        lcDebug = "PCR - CompanyAddr2=" & CompanyAddr2
        fnDebug(lcDebug, 5, False, False, False, False, False)
        lcDebug = "PCR - CompanyAddr3=" & CompanyAddr3
        fnDebug(lcDebug, 5, False, False, False, False, False)
        lcDebug = "PCR - CompanyAddr4=" & CompanyAddr4
        fnDebug(lcDebug, 5, False, False, False, False, False)

        lcDebug = "PCR - CompanyCity=" & CompanyCity
        fnDebug(lcDebug, 5, False, False, False, False, False)

        lcDebug = "PCR - CompanyState=" & CompanyState
        fnDebug(lcDebug, 5, False, False, False, False, False)
        lcDebug = "PCR - CompanyPostalCode=" & CompanyPostalCode
        fnDebug(lcDebug, 5, False, False, False, False, False)
        lcDebug = "PCR - CompanyCountry=" & CompanyCountry
        fnDebug(lcDebug, 5, False, False, False, False, False)


        lcDebug = "PCR - CompanyLegalAddr1=" & CompanyLegalAddr1
        fnDebug(lcDebug, 5, False, False, False, False, False)
        lcDebug = "PCR - CompanyLegalAddr2=" & CompanyLegalAddr2
        fnDebug(lcDebug, 5, False, False, False, False, False)
        lcDebug = "PCR - CompanyLegalAddr3=" & CompanyLegalAddr3
        fnDebug(lcDebug, 5, False, False, False, False, False)
        lcDebug = "PCR - CompanyLegalAddr4=" & CompanyLegalAddr4
        fnDebug(lcDebug, 5, False, False, False, False, False)
        lcDebug = "PCR - CompanyLegalCity=" & CompanyLegalCity
        fnDebug(lcDebug, 5, False, False, False, False, False)

        lcDebug = "PCR - CompanyLegalProvince=" & CompanyLegalProvince
        fnDebug(lcDebug, 5, False, False, False, False, False)

        lcDebug = "PCR - CompanyLegalState=" & CompanyLegalState
        fnDebug(lcDebug, 5, False, False, False, False, False)

        lcDebug = "PCR - CompanyLegalPostalCode=" & CompanyLegalPostalCode
        fnDebug(lcDebug, 5, False, False, False, False, False)

        lcDebug = "PCR - CompanyPhone=" & CompanyPhone
        fnDebug(lcDebug, 5, False, False, False, False, False)
        lcDebug = "PCR - CompanyFax=" & CompanyFax
        fnDebug(lcDebug, 5, False, False, False, False, False)
        lcDebug = "PCR - CompanyEmail=" & CompanyEmail
        fnDebug(lcDebug, 5, False, False, False, False, False)

        lcDebug = "PCR - CompanyForCustomerEmail=" & TEmail
        fnDebug(lcDebug, 5, False, False, False, False, False)

        lcDebug = "PCR - CompanyLineForCustomerLine1=" & lcCompanyAddr1
        fnDebug(lcDebug, 5, False, False, False, False, False)
        lcDebug = "PCR - CompanyLineForCustomerLine2=" & lcCompanyAddr2
        fnDebug(lcDebug, 5, False, False, False, False, False)
        lcDebug = "PCR - CompanyLineForCustomerLine3=" & lcCompanyAddr3
        fnDebug(lcDebug, 5, False, False, False, False, False)
        lcDebug = "PCR - CompanyLineForCustomerLine4=" & lcCompanyAddr4
        fnDebug(lcDebug, 5, False, False, False, False, False)
        lcDebug = "PCR - CompanyLineForCustomerCity=" & lcCity
        fnDebug(lcDebug, 5, False, False, False, False, False)
        lcDebug = "PCR - CompanyLineForCustomerPostalCode=" & lcPostalCode
        fnDebug(lcDebug, 5, False, False, False, False, False)
        lcDebug = "PCR - CompanyLineForCustomerCountry=" & lccountry
        fnDebug(lcDebug, 5, False, False, True, False, False)

        lcDebug = "Parse Company Ret Exit"
        fnDebug(lcDebug, 5, False, True, True, False, False)
        ' Exit Sub keeps the normal path from falling through into the error handler below.
        Exit Sub

PCRErrTrap:

        ' Err.Number and Err.Description are copied into the shared Ern and Erd fields. Msg
        ' combines them with WhereAt, e.g. "Parse Company Ret Err=438 ... PCR, Phone ".
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Parse Company Ret Err=" & Ern & " " & Erd & " " & WhereAt

        ' In testing mode, error 438 or qbErrNotInVer is skipped. Any other error halts at Stop,
        ' and Resume then retries the statement that failed.
        If QBAPIV3Cl.MyTesting Then
            If Ern = 438 Or Ern = qbErrNotInVer Then
                Resume Next
            End If
            Stop
            Resume
        End If

        ' Error 438 (object does not support the property or method) and qbErrNotInVer skip the
        ' failing statement and continue parsing. The trailing note ties this to the employer-id
        ' read.
        If Ern = 438 Or Ern = qbErrNotInVer Then 'TEmployer  
            Resume Next
        End If

        ' Any other error ends the parse at this point. The message goes back through pOutReason
        ' and to DoErrorsNoReturn, and fields not yet copied keep their previous values.
        pOutReason = Msg
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)

    End Sub

    ''' <summary>
    ''' Returns True when the category query yields at least one item. A non-empty pName is passed
    ''' to the query as a filter. pOutItemLO receives the query's list, and pOutReason receives the
    ''' reason text from QBAPIV3Cl.QBAPIItemQuerySub.
    ''' </summary>
    Public Function ItemCategoryQuerySub(Optional pName As String = "",
                                         Optional ByRef pOutItemLO As List(Of Intuit.Ipp.Data.Item) = Nothing,
                                         Optional ByRef pOutReason As String = "") As Boolean

        pOutReason = ""
        Dim lcFound As Boolean
        Dim lcCats As String = ""
        Dim lcDebug As String

        Try
            lcDebug = "Item Category Query Sub Entered " & pName
            fnDebug(lcDebug, 5, False, True, True, False, False)

            ' The literal "Category" is passed as the item type, and pOutReason is handed on ByRef
            ' so the query can fill it.
            pOutItemLO = QBAPIV3Cl.QBAPIItemQuerySub(pName, Nothing, "", False, 1, "Category", Nothing, True, True, False, -4, "", "", False, "", False, Nothing, 0, -33, -3, Nothing, Nothing, False, "", "", "", "", "", "", "", "", "", "", False, "", pOutReason)

            ' A null list and an empty list both count as not found, and that result is what the
            ' function returns.
            lcFound = pOutItemLO IsNot Nothing AndAlso pOutItemLO.Count > 0

            ' The shared lists are filled only on an unfiltered call, so a lookup by name never
            ' adds to them. Entries are appended to whatever the lists already hold.
            If lcFound AndAlso pName = "" Then
                For Each lcItem As Intuit.Ipp.Data.Item In pOutItemLO
                    QBAPIV3Cl.ItemXCategoryObjLO.Add(lcItem)
                    QBAPIV3Cl.ItemXCategoryFNLO.Add(lcItem.FullyQualifiedName)
                    QBAPIV3Cl.ItemXCategoryNameLO.Add(lcItem.Name)
                    ' The four lists stay index-aligned: position n in each refers to the same
                    ' item. CInt turns an Id such as "12" into 12. A non-numeric Id raises inside
                    ' the loop, after the other three lists have already received that item.
                    QBAPIV3Cl.ItemXCategoryIDLO.Add(CInt(lcItem.Id))
                    ' lcCats collects one "CatFN=full / name" line per category, only for the exit
                    ' debug message.
                    lcCats = lcCats & "CatFN=" & lcItem.FullyQualifiedName & " / " & lcItem.Name & " "
                    lcCats &= vbCrLf
                Next
            End If

        Catch ex As Exception
            ' If the exception comes after lcFound is set, for example inside the loop, the
            ' function still returns True. Only the inner exception's message is appended to
            ' pOutReason.
            Ern = Err.Number
            Erd = ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            ' The last ten characters of the stack trace are logged to hint at where the failure
            ' occurred.
            Dim lcLine As String = Right(ex.StackTrace, 10)
            lcDebug = "Item Category Query Sub Err = " & Err.Number & " " & ex.Message & " Line=" & lcLine
            fnDebug(lcDebug, 5, False, True, True, False, False)
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", 4, 7, False, False, True, 1, True, Nothing)
        End Try

        ' This exit log runs on both the success and the error path, since it follows the Try
        ' block.
        lcDebug = "Item Category Query Sub Exit Reason=" & pOutReason & " Cats " & lcCats
        fnDebug(lcDebug, 5, False, True, True, False, False)

        Return lcFound
    End Function

End Class
