' Keeps shared state and helpers for talking to QuickBooks Online through the Intuit IPP .NET SDK:
' a shared ServiceContext, parallel caches of employees, items and tax codes, and enums for
' matching, paid status, item types and field length limits. TaxServiceAddSub creates a tax code
' through the global tax service and appends the result to the tax-code caches. aqbEntityQuerySub
' resolves a name by trying customers, then vendors, then employees. QBTrunc, GetAccntLastNameNo
' and GetItemXNdxFromId clip strings to field limits, split account paths and reverse-look-up item
' IDs. Failures come back through an optional ByRef reason string and are logged through fnDebug,
' and Option Compare Text makes = and <> comparisons case-insensitive.
Option Compare Text
Imports BRIRORO.CommonAPIStuff
Imports QBCommonStubs
Imports BRIRORO.CommonStubNew
Imports BRIRORO.OAuthStuff

Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports System.Web
Imports System.Web.ApplicationServices
Partial Public Class QBAPIV3Cl
    Public Shared MyTesting As Boolean
    Public Shared Vendor As String
    ''' <summary>
    ''' Parallel arrays: the entry at a given index in EmployeeIDAR and in EmployeeSyncTokenAR
    ''' belong to the same employee, which is how aqbEntityQuerySub reads both with the index
    ''' GetEmployeeNdx returns.
    ''' </summary>
    Public Shared EmployeeIDAR As String()
    Public Shared EmployeeSyncTokenAR As String()

    ''' <summary>
    ''' Parallel item cache: GetItemXNdxFromId finds an ID in ItemXIDAR and reads the name at the
    ''' same index in ItemXNameAR, so both arrays must stay aligned and equally long.
    ''' </summary>
    Public Shared ItemXNameAR As String()
    Public Shared ItemXIDAR As String()
    ''' <summary>
    ''' Parallel tax-code cache grown by TaxServiceAddSub at the shared TaxCodeNdx position; codes
    ''' are stored upper-cased and IDs at the matching index.
    ''' </summary>
    Public Shared TaxCodeAR As String()
    Public Shared TaxCodeIDAR As String()
    ''' <summary>
    ''' When True, QBTrunc hands every string back unchanged and sets no reason.
    ''' </summary>
    Public Shared GeneralTruncNotSupported As Boolean

    ''' <summary>
    ''' Shared SDK context used by TaxServiceAddSub; it must be set before that call, and its
    ''' message serialization format is switched temporarily during it.
    ''' </summary>
    Public Shared theContext As ServiceContext
#Region "Enums"
    ''' <summary>
    ''' Values are mcStartsWith=0, mcContains=1, mcEndsWith=2 and mcNone=-1; None and StartMatch are
    ''' only aliases of those.
    ''' </summary>
    Public Enum ENMatchCriterion
        mcStartsWith
        mcContains
        mcEndsWith
        mcNone = -1
        None = mcNone
        StartMatch = mcStartsWith
    End Enum
    ''' <summary>
    ''' Many names share three underlying values (0 all, 1 paid, 2 unpaid), so converting a value
    ''' back to text gives only one of its aliases.
    ''' </summary>
    Public Enum enPaidStatus
        psAll
        psPaidOnly
        psNotPaidOnly
        None = psAll
        All = psAll
        PaidStatusNotset = psAll
        cTSAll = psAll
        Paid = psPaidOnly
        PaidOnly = psPaidOnly
        Unpaid = psNotPaidOnly
        UnpaidOnly = psNotPaidOnly
    End Enum


    ''' <summary>
    ''' Each name carries the SDK ItemTypeEnum value, so a value converts directly to the SDK item
    ''' type by casting.
    ''' </summary>
    Public Enum qbxmlNamesT
        ItemInventoryAssembly = ItemTypeEnum.Assembly
        ItemInventory = ItemTypeEnum.Inventory
        ItemNonInventory = ItemTypeEnum.NonInventory
        ItemService = ItemTypeEnum.Service
        ItemDiscount = ItemTypeEnum.Discount
        ItemGroup = ItemTypeEnum.Group
        ItemSalesTaxGroup = ItemTypeEnum.TaxGroup
        ItemSalesTax = ItemTypeEnum.Tax
        ItemPayment = ItemTypeEnum.Payment
        ItemOtherCharge = ItemTypeEnum.OtherCharge
        ItemSubtotal = ItemTypeEnum.Subtotal
        ItemFixedAsset = ItemTypeEnum.FixedAsset
    End Enum
    Public Enum kindOfData
        kAll
    End Enum
    Public Enum SubClassEnum
        VendorCreditAddr
        VendorCreditShipToAddr
    End Enum

    ''' <summary>
    ''' Character limits per field; several members share a value (for example Names, AccountName
    ''' and SKU are all 100), so ToString on a value cannot tell which field it came from.
    ''' </summary>
    Public Enum QBOFldMaxLen
        Names = 100
        AccountName = 100
        AccountDesc = 100
        AddrLine = 500
        AddrZip = 31
        AddrOther = 255
        ClassName = 100
        DocNo = 21
        FamilyName = 25
        GivenName = 25
        MiddleName = 25
        CompanyName = 50
        DisplayName = 500
        PaymentMethodName = 31
        PrintOnCheckName = 110
        Phone = 21
        Suffix = 10
        Notes = 2000
        ResaleNo = 15
        SKU = 100
        ItemDesc = 4000
        TrackingNum = 30
        TrackingNumTrue = 31
        CustomFlds = 31
        SSn = 100
    End Enum

#End Region


#Region "Tax Service v4"
    ''' <summary>
    ''' Returns True only when AddTaxCode returns an object; all ByRef outputs are cleared first, so
    ''' on any failure they stay empty and pOutReason carries the message. A non-numeric pTaxRate
    ''' makes CDec throw, which lands in the Catch.
    ''' </summary>
    Public Shared Function TaxServiceAddSub(pTaxRate As String,
                                            pTaxAgencyId As String,
                                            pTaxCode As String,
                                            Optional ByRef pOutInTaxCodeID As String = "" _
                                            , Optional pTaxApplicableOn As String = "Sales" _
                                    , Optional ByRef pOutRetObj As TaxService = Nothing _
                                            , Optional pTaxRateName As String = "TaxRateName" _
                                            , Optional ByRef pOutSyncToken As String = "" _
                                            , Optional ByRef pOutReason As String = "") As Boolean

        Dim myTaxCodeService As TaxService = New TaxService
        Dim myList As List(Of TaxRateDetails)
        Dim myTaxSvc As Intuit.Ipp.GlobalTaxService.GlobalTaxService
        Dim myTaxRateDetailsAR As TaxRateDetails()
        Dim saveRequestFmt, saveResponseFmt As Object
        Dim myTaxRateObj As TaxRateDetails
        Dim fnRetc As Boolean
        Try
            myList = New List(Of TaxRateDetails)
            myTaxSvc = New Intuit.Ipp.GlobalTaxService.GlobalTaxService(theContext)
            pOutInTaxCodeID = ""
            pOutSyncToken = ""
            pOutRetObj = Nothing
            pOutReason = ""

            ReDim myTaxRateDetailsAR(0)
            myTaxRateDetailsAR(0) = New TaxRateDetails

            myTaxCodeService.TaxCode = pTaxCode
            myTaxRateDetailsAR(0).RateValue = CDec(pTaxRate)
            myTaxRateDetailsAR(0).RateValueSpecified = True
            myTaxRateDetailsAR(0).TaxAgencyId = pTaxAgencyId
            myTaxRateDetailsAR(0).TaxRateName = pTaxRateName
            myTaxCodeService.TaxRateDetails = myTaxRateDetailsAR

            'XML APPARENTLY DOESN'T WORK WITH ADD TAX CODE
            With theContext.IppConfiguration.Message
                ' The current formats are saved so they can be put back after the call; the Catch
                ' restores them only when saveRequestFmt was set, meaning the failure happened
                ' after this point.
                saveRequestFmt = .Request.SerializationFormat
                saveResponseFmt = .Response.SerializationFormat
                .Request.SerializationFormat = Intuit.Ipp.Core.Configuration.SerializationFormat.Json
                .Response.SerializationFormat = Intuit.Ipp.Core.Configuration.SerializationFormat.Json
            End With


            ' TaxRateDetails is reassigned here from the list, so this single-entry array is what
            ' AddTaxCode actually sends.
            myTaxRateObj = New TaxRateDetails
            myTaxRateObj.TaxRateName = pTaxRateName
            myTaxRateObj.RateValue = CDec(pTaxRate)
            myTaxRateObj.RateValueSpecified = True
            myTaxRateObj.TaxAgencyId = pTaxAgencyId
            myList.Add(myTaxRateObj)
            myTaxCodeService.TaxRateDetails = myList.ToArray

            'FROM:https://help.developer.intuit.com/s/article/Sales-Tax-with-QuickBooks-Online-V3-NET-SDK-Code-Walkthrough

            pOutRetObj = myTaxSvc.AddTaxCode(myTaxCodeService)


            ' theContext is shared, so without this restore every later SDK call would keep using
            ' JSON.
            With theContext.IppConfiguration.Message 'go back to notmal 
                .Request.SerializationFormat = saveRequestFmt
                .Response.SerializationFormat = saveResponseFmt
            End With


            fnRetc = (pOutRetObj Is Nothing) = False


            If fnRetc = True Then
                Dim myTestAmt As Boolean = 10 > 10 'this will never be true
                If myTestAmt = True Then
                    Dim ix As Integer
                    ix = -33
                    CheckTaxCodeBounds(myTestAmt, ix, 10, -33, False, False, pOutReason)

                Else
                    ' ReDim Preserve grows each array to TaxCodeNdx+1 slots; for example with
                    ' TaxCodeNdx=3 both arrays get length 4, the new code and ID go to index 3 and
                    ' the counter becomes 4.
                    ReDim Preserve TaxCodeAR(TaxCodeNdx)
                    TaxCodeAR(TaxCodeNdx) = pOutRetObj.TaxCode.ToUpper
                    ReDim Preserve TaxCodeIDAR(TaxCodeNdx)
                    TaxCodeIDAR(TaxCodeNdx) = pOutRetObj.Id
                    TaxCodeNdx = TaxCodeNdx + 1


                End If
            End If

        Catch ex As Exception
            If saveRequestFmt IsNot Nothing Then
                With theContext.IppConfiguration.Message
                    .Request.SerializationFormat = saveRequestFmt
                    .Response.SerializationFormat = saveResponseFmt
                End With
            End If
            ' The reason joins the outer message with the inner exception's message when one
            ' exists.
            pOutReason = "Tax Service Add Sub Err=" & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            ' Breaks into the debugger only when MyTesting is set.
            If MyTesting = True Then Stop : Stop
        End Try


        ' The ID and SyncToken are copied after the Try, so callers get them only when a tax code
        ' object came back.
        If fnRetc Then
            pOutInTaxCodeID = pOutRetObj.Id
            pOutSyncToken = pOutRetObj.SyncToken
        End If

        Dim DebugMsg As String
        DebugMsg = "Tax Service Add Sub Exit " & fnRetc & " " & pOutReason & " Rate=" & pTaxRate _
            & " AgentId=" & pTaxAgencyId _
            & " TaxCode=" & pTaxCode _
            & " CodeId=" & pOutInTaxCodeID _
            & " RateName=" & pTaxRateName

        fnDebug(DebugMsg)
        Return fnRetc
    End Function

#End Region

    ''' <summary>
    ''' Left keeps the first pMaxLen characters and Right the last: "ABCDEFG" with 5 gives "ABCDE",
    ''' or "CDEFG" when pTruncRight is True. Shorter strings come back whole, a reason is set and
    ''' logged only when the input was longer, and a negative pMaxLen makes Left or Right throw,
    ''' which is not caught here.
    ''' </summary>
    Public Shared Function QBTrunc(pS As String, pMaxLen As Integer, Optional pTruncRight As Boolean = False,
                      Optional ByRef pOutReason As String = "") As String
        pOutReason = ""

        If GeneralTruncNotSupported Then Return pS

        If Len(pS) > pMaxLen Then
            pOutReason = "Truncation " & pS & " of length=" & Len(pS)
        End If

        If pTruncRight = True Then
            pS = Right(pS, pMaxLen)
            ' Only right truncation adds the kept tail to the reason; left truncation reports just
            ' the original and its length.
            If pOutReason <> "" Then
                pOutReason &= " Right to " & pS & " maxlen=" & pMaxLen
            End If
        Else
            pS = Left(pS, pMaxLen)
        End If

        If pOutReason <> "" Then
            Dim DebugMsg As String
            DebugMsg = "QB Trunc Exit reason=" & pOutReason
            fnDebug(DebugMsg, 5, False, True, True, False, False)
        End If


        Return pS
    End Function


#Region "Entity Query"

    ''' <summary>
    ''' The first kind that matches wins, in the order customer, vendor, employee; pOutTypeStr names
    ''' that kind, and the function returns True exactly when it is non-empty.
    ''' </summary>
    Public Shared Function aqbEntityQuerySub(Optional pName As String = "",
                                           Optional pListID As String = "",
                                           Optional pMatchCriterion As String = "",
                                            Optional ByRef pOutObj As Object = Nothing,
                                            Optional ByRef pOutTypeV As Object = Nothing,
                                            Optional ByRef pOutTypeStr As String = "",
                                            Optional ByRef pOutEditSequence As String = "",
                                            Optional ByRef pOutId As String = "",
                                            Optional pDoReverseAlso As Boolean = False,
                                            Optional pIsOrigCustNm As Boolean = True,
                                            Optional ByRef pOutName As String = "",
                                            Optional ByRef pOutNdx As Integer = Nothing,
                                            Optional ByRef pCol As Collection = Nothing,
                                            Optional ByRef pOutIsProject As Boolean = False,
                                            Optional ByRef pOutReason As String = "") As Boolean

        pOutReason = ""
        pOutIsProject = False
        Dim fnRetc As Boolean
        Dim lErr As String
        Dim t As String
        Try
            t = "aqb entity Query Sub entered " & pName
            fnDebug(t, 5, False, True, True, False, False)

            pOutObj = Nothing
            pOutTypeV = ""
            pOutTypeStr = ""
            ' -33 is a not-found marker; every lookup below counts an index above -1 as a hit.
            pOutNdx = -33
            pOutEditSequence = ""
            pOutId = ""
            pIsOrigCustNm = False
            pOutName = ""

            ' pOutEditSequence is not passed here, and the SyncToken copy below sits in the Else
            ' branch, so a customer hit returns it empty.
            pOutNdx = GetCustomerNdx(pName, True, False, "", True, pOutId, "", pOutObj, pOutName, "", False, "", pOutIsProject, pOutReason)

            If pOutNdx > -1 Then
                pOutTypeStr = "Customer"
            Else
                pOutNdx = GetVendorNdx(pName, False, True, pOutId, pOutEditSequence, pOutObj, "", pOutName, pOutReason)
                If pOutNdx > -1 Then
                    pOutTypeStr = "Vendor"
                    If pOutObj Is Nothing = False Then
                        ' A vendor hit is also registered through AddVendorToArray; a reason
                        ' containing "already in" counts as success and is cleared, while any
                        ' other failure is reported but does not change the True result.
                        If AddVendorToArray(pOutObj, True, True, -3, pOutReason) Then

                        Else
                            If pOutReason.Contains("already in") Then
                                pOutReason = ""
                            Else
                                pOutReason = "Failed to add Vendor " & pName & " to array and colletion " & pOutReason
                            End If

                        End If
                    End If

                Else
                    pOutNdx = GetEmployeeNdx(pName, False, True, pOutObj, "", "", "", pOutName, "", False, False, pOutReason)
                    If pOutNdx > -1 Then
                        pOutTypeStr = "Employee"
                        ' The ID and SyncToken come from the parallel employee arrays at the found
                        ' index; if an object also came back, the block below overwrites them from
                        ' that object.
                        pOutId = EmployeeIDAR(pOutNdx)
                        pOutEditSequence = EmployeeSyncTokenAR(pOutNdx)
                    End If

                End If

                ' pOutObj is typed Object, so Id and SyncToken are resolved late-bound at run time
                ' and throw into the Catch if the object lacks them.
                If pOutNdx > -1 AndAlso pOutObj Is Nothing = False Then
                    pOutId = pOutObj.Id
                    pOutEditSequence = pOutObj.SyncToken
                End If

            End If
            'end of else section

            fnRetc = pOutTypeStr <> ""
            If fnRetc = True Then
            Else
                'if fnretc=false then out of name list i.e. further processng(is an error for inventory )
                pOutReason = "Not found " & pName
            End If

        Catch ex As Exception
            pOutReason = "aqb Entity Query Sub  Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            If MyTesting = True Then Stop
            ' Builds a tab-separated CRITICAL line with the current input counter and name, then
            ' DoErrorsNoReturn shows it with a Yes/No prompt to continue or stop.
            lErr = "CRITICAL" & vbTab _
         & InCntWorkingOn & vbTab _
         & TheName & vbTab _
         & pOutReason

            DoErrorsNoReturn(pOutReason, lErr, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)

        End Try
        t = "aqb Entity Query Sub Exit " & fnRetc & " " & pOutReason & " name=" & pName & " Type=" & pOutTypeStr
        fnDebug(t, 5, False, True, True, False, False)
        Return fnRetc
    End Function

#End Region

    ''' <summary>
    ''' Returns the number and name of the last segment of a colon-separated account path whose
    ''' segments look like number·name, for example "6000 · Expenses : 6100 · Rent" yields "6100"
    ''' and "Rent". Each early Exit Function returns False with a reason, and Ern/Erd are reset so
    ''' they hold only this call's error.
    ''' </summary>
    Public Shared Function GetAccntLastNameNo(pAccnt As String,
                                              ByRef pOutLastNo As String,
                                              ByRef pOutLastName As String,
                                              Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = ""
        pOutLastNo = ""
        pOutLastName = ""
        Ern = 0
        Erd = ""
        Try
            pAccnt = Trim(pAccnt)
            If pAccnt = "" Then
                pOutReason = "Account blank"
                Exit Function
            End If

            If pAccnt.Contains("·") = False Then
                pOutReason = "No Spec char"
                Exit Function
            End If
            ' These replacements remove one space on each side of the separators, making "6000 ·
            ' Expenses : 6100 · Rent" into "6000·Expenses:6100·Rent" before splitting.
            pAccnt = Replace(Replace(pAccnt, " :", ":"), ": ", ":")
            pAccnt = Replace(Replace(pAccnt, " ·", "·"), "· ", "·")

            Dim arAll() As String
            arAll = Split(pAccnt, ":")
            Dim arLast() As String
            Dim LastAll As String
            LastAll = arAll.Last()
            arLast = Split(LastAll, "·")
            ' A last segment without a dot, or with a second dot inside the name, gives a part
            ' count other than 2 and is rejected.
            If arLast.Length <> 2 Then
                pOutReason = "Last not with separator"
                Exit Function
            End If
            pOutLastNo = Trim(arLast(0))
            pOutLastName = Trim(arLast(1))
            Return True

        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "Get Accnt Last Name No Err=" & Err.Number & " " & ex.Message
            If Not ex.InnerException Is Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            Dim lErr As String
            lErr = Right(ex.StackTrace, 20)
            If MyTesting = True Then Stop
            fnDebug(pOutReason, 5, False, True, True, False, False)

        End Try

    End Function

    ''' <summary>
    ''' Returns -20 when the cache is missing or empty or the ID is absent, otherwise the index with
    ''' its name. Array.IndexOf uses exact, case-sensitive equality, so Option Compare Text does not
    ''' apply to the ID match.
    ''' </summary>
    Function GetItemXNdxFromId(pID As String,
                               Optional ByRef pOutItemName As String = "",
                               Optional ByRef pOutReason As String = "") As Integer

        Dim fnRetn As Integer = -20 ' 10/6/14
        Dim FoundNdx As Integer
        pOutReason = ""
        pOutItemName = ""
        If ItemXIDAR Is Nothing Then
            pOutReason = "ItemXIdAR is nothing"
        ElseIf ItemXIDAR.Length = 0 Then
            pOutReason = "ItemXIdAR is empty"
        Else
            FoundNdx = Array.IndexOf(ItemXIDAR, pID)
            If FoundNdx < 0 Then
                pOutReason = "Not Found "
            Else
                fnRetn = FoundNdx
                pOutItemName = ItemXNameAR(FoundNdx)
            End If
        End If

        Return fnRetn
    End Function

End Class

''' <summary>
''' Bundles a type label, an object and an array of SDK Line records as private fields.
''' </summary>
Public Class MsgSet
    Private Type As String
    Private AddObj As Object
    Private LineAR() As Intuit.Ipp.Data.Line
End Class
