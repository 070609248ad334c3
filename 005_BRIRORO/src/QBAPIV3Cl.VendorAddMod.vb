' Builds QuickBooks Online objects through the Intuit IPP data service: a payment line with an
' item and an optional class reference, an update of an existing vendor, and a new vendor. Each
' method first calls QBAPIHouseKeeper when the shared theContext is Nothing, and then works
' through the shared theContext and TheDataService. The two vendor methods that take separate
' field values pass them to QBAPIVendorAddModCommonSub before calling Update or Add. The
' object-based update sends the caller's Vendor as it is, changing only its sparse flags. Results
' come back as a Boolean plus ByRef outputs, with failure text in pOutReason, and Option Compare
' Text makes string comparisons in this file case-insensitive.
Option Compare Text


Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Exception


Imports System.Web.ApplicationServices
Imports System.Xml.Serialization

Partial Public Class QBAPIV3Cl
#Region "Transaction Utilities"
#Region "Item Utilities"
    ''' <summary>
    ''' Appends one PaymentLineDetail line to lineAR, taking the item from pItemId, from pItemObj or
    ''' from a name lookup, and then setting the amount and the class. Returns True only when the
    ''' line was added; otherwise pOutReason says why and lineAR is unchanged. The ByRef pItemObj is
    ''' read but never reassigned, because the lookup result goes into a local copy.
    ''' </summary>
    Public Shared Function QBAPIReceivePaymentAddSubLine(ByRef pItemObj As Intuit.Ipp.Data.Item, ByRef lineAR As List(Of Intuit.Ipp.Data.Line), ByVal pItemName As String _
                                                         , Optional ByVal pItemId As String = Nothing _
                                                         , Optional ByVal pDesc As String = Nothing _
                                                         , Optional ByVal pUnitPrice As String = Nothing _
                                                         , Optional ByVal pQty As String = Nothing _
                                                         , Optional ByVal pAmt As String = Nothing _
                                                         , Optional ByVal pRatePercentNotUsed As String = Nothing _
                                                         , Optional ByVal pTaxCode As String = Nothing _
                                                         , Optional ByVal pServiceDate As String = Nothing _
                                                         , Optional ByVal pClass As String = Nothing _
                                                         , Optional ByVal pClassID As String = Nothing _
                                                         , Optional ByVal pMarkUpPercentBase As String = Nothing _
                                                         , Optional ByVal pMarkUpValue As String = Nothing _
                                                         , Optional ByVal pMarkUpPC As String = Nothing _
                                                         , Optional ByVal pMarkUpPriceLevel As String = Nothing _
                                                         , Optional ByRef pOutReason As String = "") As Boolean
        Dim currentCounter As Integer = 0
        Dim tstr As String = ""
        Dim pItemPath As String = ""
        Dim rtnBoolean As Boolean = False
        Dim tDate As Date
        Dim lContext As ServiceContext = Nothing
        Dim lRealCompanyId As String = ""
        Dim lrealmId As String = ""
        Dim lDataService As Intuit.Ipp.DataService.DataService = Nothing
        Dim lCurrOAuthToken As String = ""
        Dim lCurrOAuthSecret As String = ""
        Dim lCurrAppToken As String = ""

        ' QBAPIHouseKeeper runs only when no shared context exists; if it fails, its reason gets a
        ' prefix and the method stops before touching lineAR.
        If theContext Is Nothing Then
            If Not QBAPIHouseKeeper(lRealCompanyId, lrealmId, lCurrOAuthToken, lCurrOAuthSecret, lCurrAppToken, lContext, lDataService, False, Nothing, pOutReason) Then
                pOutReason = "abapi House Keeper Failed " & pOutReason
                Return False
            End If
        End If
        ' From here on the shared theContext and TheDataService are used, not the locals that
        ' QBAPIHouseKeeper filled in, so later steps need the shared pair to be set.
        lContext = theContext
        lDataService = TheDataService
        Dim pItemObjTemp As Intuit.Ipp.Data.Item = pItemObj
        Dim tdecAmtBase As Decimal = 0
        Dim tdecAmt As Decimal = 0
        Dim tdecQty As Decimal = 0
        ' pOutReason also serves as a progress marker: each stage overwrites it, so on success it
        ' holds the last stage's text rather than being empty.
        pOutReason = "Adding purchaseorder Line for item=" & pItemName
        Try

            Dim L As New Intuit.Ipp.Data.Line
            Dim dcd As New Intuit.Ipp.Data.PaymentLineDetail
            ' Item resolution: a query by name runs only when neither an id nor an item object is
            ' given; otherwise pItemId takes precedence over pItemObj. The name clause passes for
            ' any pItemName, even Nothing, because VB treats Nothing as equal to an empty string.
            If String.IsNullOrEmpty(pItemId) AndAlso pItemObjTemp Is Nothing AndAlso ((Not pItemName Is Nothing) OrElse pItemName = "") Then
                Dim pService As New QueryService(Of Intuit.Ipp.Data.Item)(lContext)
                pItemPath = "Test"
                pItemPath = "LongName9012345678901234567890123456789012345678901234567890"
                tstr = "Select * From Item StartPosition 1 MaxResults 1"
                ' Single quotes in the name are escaped with a backslash for the query language;
                ' for example Joe's Parts becomes Joe\'s Parts. MaxResults 1 keeps only the first
                ' match.
                tstr = "Select * From Item WHERE Name = '" & If(pItemName, "").Replace("'", "\'") & "' MaxResults 1"
                pOutReason = "Adding Invoice Line for item=" & pItemName & " SQL=" & tstr
                ' FirstOrDefault gives Nothing when no item has this name; reading its properties
                ' in the next statement then throws, and the outer Catch returns False with the
                ' exception text.
                pItemObjTemp = pService.ExecuteIdsQuery(tstr).FirstOrDefault()
                currentCounter = 3
                dcd.ItemRef = New ReferenceType With {.name = pItemObjTemp.Name,
                     .Value = pItemObjTemp.Id}
            ElseIf Not String.IsNullOrEmpty(pItemId) Then
                ' When an id is supplied, the reference is built without any lookup, so the name
                ' is only a label and is never checked against the id.
                dcd.ItemRef = New ReferenceType With {.name = pItemName,
                         .Value = pItemId}
            ElseIf pItemObjTemp IsNot Nothing Then
                dcd.ItemRef = New ReferenceType With {.name = pItemObjTemp.Name,
                     .Value = pItemObjTemp.Id}
            End If
            WhereAt = "Doing Invoice line add item=" & pItemName & " Have item "
            If Not String.IsNullOrEmpty(pDesc) Then L.Description = pDesc
            ' DetailTypeSpecified must be True or XML serialization leaves DetailType out; Amount
            ' and AmountSpecified below follow the same pairing.
            L.DetailType = Intuit.Ipp.Data.LineDetailTypeEnum.PaymentLineDetail
            L.DetailTypeSpecified = True
            ' Amount rule: an explicit pAmt wins; otherwise the amount is unit price times
            ' quantity, with quantity defaulting to 1. For example, pUnitPrice "12.50" with an
            ' empty pQty gives 12.50 x 1 = 12.50, and pUnitPrice "2.5" with pQty "4" gives 10.
            ' Text that fails to parse counts as 0, so a quantity with no price gives an amount of
            ' 0.
            If String.IsNullOrEmpty(pAmt) Then
                If String.IsNullOrEmpty(pQty) AndAlso String.IsNullOrEmpty(pUnitPrice) Then
                    pOutReason = "No Amount, Price or Qty "
                    Return False
                End If
                If String.IsNullOrEmpty(pQty) Then pQty = "1"  'this is how they default it when not specified by them.... must be some reason 20170407
                Decimal.TryParse(pUnitPrice, tdecAmtBase)
                Decimal.TryParse(pQty, tdecQty)
                tdecAmt = tdecAmtBase * tdecQty
                L.Amount = tdecAmt
                L.AmountSpecified = True
            Else
                ' If pAmt does not parse, Amount stays unspecified and processing moves on to the
                ' class step without returning.
                Dim tOK As Boolean = decimal.TryParse(pAmt, tdecAmt)
                If tOK Then
                    L.Amount = tdecAmt
                    L.AmountSpecified = True
                Else
                    currentCounter = 2
                    pOutReason = "Invalid Amt " & pAmt
                End If
            End If

            pOutReason = "Invoice Do Taxes"
            WhereAt = "Do Markup"


            WhereAt = "Do Class"
            Dim tClassId As String = Nothing
            ' Class rule: pClassID is used as given, and the class is looked up by pClass only
            ' when pClassID is empty. A failed query, or a name with no match (where lClass.Id
            ' throws on Nothing), is caught locally. The line is then still added without a
            ' ClassRef, and pOutReason records the failure.
            If Not String.IsNullOrEmpty(pClass) OrElse Not String.IsNullOrEmpty(pClassID) Then
                tClassId = pClassID
                If String.IsNullOrEmpty(tClassId) Then
                    tstr = "SELECT * FROM Class WHERE Name = '" & If(pClass, "").Replace("'", "\'") & "' MaxResults 1"
                    Dim pServiceClass As New QueryService(Of Intuit.Ipp.Data.Class)(lContext)
                    Try
                        Dim lClass As Intuit.Ipp.Data.Class = pServiceClass.ExecuteIdsQuery(tstr).FirstOrDefault()
                        tClassId = lClass.Id
                    Catch ex2 As Exception
                        pOutReason = " class query failed " & pClass & " " & ex2.Message
                    End Try

                End If
                If Not String.IsNullOrEmpty(tClassId) Then
                    dcd.ClassRef = New ReferenceType
                    dcd.ClassRef.Value = tClassId
                End If
            End If

            ' The detail object is carried in AnyIntuitObject. The line is appended only after
            ' every step above has run, so an earlier Return or exception leaves lineAR untouched.
            L.AnyIntuitObject = dcd
            lineAR.Add(L)
            rtnBoolean = True
        Catch ex As Exception
            tstr = ex.Message
            pOutReason = " Failed to create Tranaction " & tstr
        End Try
        Return rtnBoolean
    End Function

#End Region
#Region "Vendor Utilities"
    ''' <summary>
    ''' Sends the caller's already-filled Vendor as an update and copies the returned Id and
    ''' SyncToken out on success. pOutVendor is cleared first, so it is Nothing whenever the method
    ''' returns False. The sparse assignment changes the caller's pVendor in place.
    ''' </summary>
    Public Shared Function QBAPIVendorModSubFromVendorObj(ByRef pOutVendor As Intuit.Ipp.Data.Vendor, ByRef pVendor As Intuit.Ipp.Data.Vendor _
                                             , Optional ByVal pSparse As Boolean = True _
                                             , Optional ByRef pOutId As String = "" _
                                             , Optional ByRef pOutSyncToken As String = "" _
                                             , Optional ByRef pOutReason As String = "" _
                                             ) As Boolean
        Dim currentCounter As Integer = 0
        Dim tstr As String = ""
        Dim lvRtn As Boolean = False

        Dim pCustomerId As String = GetMyRestProfile.RealmId

        Dim lContext As ServiceContext = Nothing
        Dim lDataService As Intuit.Ipp.DataService.DataService = Nothing

        pOutReason = ""
        Dim lRealCompanyId As String = ""
        Dim lrealmId As String = ""
        Dim lCurrOAuthToken As String = ""
        Dim lCurrOAuthSecret As String = ""
        Dim lCurrAppToken As String = ""
        pOutVendor = Nothing
        ' If QBAPIHouseKeeper fails here, its reason goes into tstr, so the caller gets False with
        ' pOutReason left empty.
        If theContext Is Nothing Then
            If Not QBAPIHouseKeeper(lRealCompanyId, lrealmId, lCurrOAuthToken, lCurrOAuthSecret, lCurrAppToken, lContext, lDataService, False, Nothing, tstr) Then
                Return lvRtn
            End If
        End If
        ' With sparse True the service changes only the properties set on the object; with False,
        ' sparseSpecified is False too, the attribute is left out and a full update is sent. The
        ' object must carry the current Id and SyncToken, because the service rejects an update
        ' made against a stale SyncToken.
        pVendor.sparse = pSparse
        pVendor.sparseSpecified = pSparse
        Try
            pOutVendor = TheDataService.Update(pVendor)
            lvRtn = Not pOutVendor Is Nothing
        Catch exCom As Exception
            Dim tNeedsRealResult As String = ""
            ' The service's detail sits in an IdsException wrapped as the inner exception; its
            ' message is appended only when that exception carries its own list of inner errors.
            Dim lvidsEx As IdsException = TryCast(exCom.InnerException, IdsException)
            If lvidsEx IsNot Nothing AndAlso lvidsEx.InnerExceptions IsNot Nothing AndAlso lvidsEx.InnerExceptions.Count > 0 Then tNeedsRealResult = vbCrLf & lvidsEx.Message
            pOutReason = "AB API Vendor Mod Sub Exit From Vendor obj Err=" & exCom.Message & tNeedsRealResult
            Return lvRtn
        End Try
        ' The caller must keep the returned SyncToken for any further update of this vendor,
        ' because each successful update changes it.
        If lvRtn Then
            pOutSyncToken = pOutVendor.SyncToken
            pOutId = pOutVendor.Id
        End If

        ' This exit trace is written only when Update returned normally; the Catch above returns
        ' without it.
        tstr = "AB API Vendor Mod Sub Exit From Vendor obj " & lvRtn & " " & pOutReason & " Id=" & pOutId & " SyncToken=" & pOutSyncToken
        Call fnDebug(tstr, 5)
        Return lvRtn
    End Function
    ''' <summary>
    ''' Updates the vendor identified by pId and pSyncToken from separate field values. It builds a
    ''' fresh Vendor rather than reading the stored one, so with pSparse True only Id, SyncToken and
    ''' whatever QBAPIVendorAddModCommonSub fills are sent. pOutId echoes pId, and pOutSyncToken
    ''' receives the new token on success.
    ''' </summary>
    Public Shared Function QBAPIVendorModSub(ByVal pId As String, ByVal pSyncToken As String, ByRef pOutVendor As Intuit.Ipp.Data.Vendor _
                                             , ByVal pName As String, Optional ByVal pLName As String = Nothing, Optional ByVal _
                                             pFName As String = Nothing, Optional pMName As String = Nothing, Optional ByVal _
                                             pTitle As String = "", Optional ByVal pSuffix As String = "", Optional pPrintOnName As String = "" _
                                             , Optional ByVal pCompany As String = Nothing, Optional ByVal pParent As String = Nothing _
                                             , Optional ByVal pParentId As String = Nothing, Optional pPhone As String = Nothing, Optional pPhoneAlt As String = Nothing, Optional pPhoneMobile As String = Nothing _
                                             , Optional ByVal pPhonePager As String = Nothing _
                                             , Optional ByVal pFax As String = Nothing _
                                             , Optional ByVal pBAddrAR As String() = Nothing _
                                             , Optional ByVal pOAddrAR As String() = Nothing _
                                             , Optional ByVal pEmail As String = Nothing _
                                              , Optional ByVal pWeb As String = Nothing _
                                              , Optional ByVal pActive As String = Nothing _
                                              , Optional ByVal pContact As String = Nothing _
                                              , Optional ByVal pContactAlt As String = Nothing _
                                              , Optional ByVal TaxCode As String = Nothing _
                                              , Optional ByVal TaxCodeId As String = Nothing _
                                              , Optional ByVal pNotes As String = Nothing _
                                              , Optional ByVal pTaxNumber As String = Nothing _
                                              , Optional ByVal pAccntNo As String = Nothing _
                                              , Optional ByVal pTerms As String = Nothing _
                                              , Optional ByVal pTermsId As String = Nothing _
                                              , Optional ByVal p1099Str As String = "" _
                                             , Optional ByVal pSparse As Boolean = True _
                                             , Optional ByRef pOutId As String = "" _
                                             , Optional ByRef pOutSyncToken As String = "" _
                                             , Optional ByRef pOutReason As String = "" _
                                             ) As Boolean
        Dim currentCounter As Integer = 0
        Dim tstr As String = ""
        Dim lvRtn As Boolean = False

        Dim lContext As ServiceContext = Nothing
        Dim lDataService As Intuit.Ipp.DataService.DataService = Nothing

        pOutReason = ""
        pOutId = pId
        pOutSyncToken = ""
        pOutVendor = Nothing
        Dim lRealCompanyId As String = ""
        Dim lrealmId As String = ""
        Dim lCurrOAuthToken As String = ""
        Dim lCurrOAuthSecret As String = ""
        Dim lCurrAppToken As String = ""
        pOutVendor = Nothing

        Dim lVendor As New Intuit.Ipp.Data.Vendor
        tstr = "QB API Vendor mod Sub Entered "
        Call fnDebug(tstr, 5)
        ' As in the other methods, a QBAPIHouseKeeper failure returns False with its reason left
        ' in tstr rather than in pOutReason.
        If TheContext Is Nothing Then
            If Not QBAPIHouseKeeper(lRealCompanyId, lrealmId, lCurrOAuthToken, lCurrOAuthSecret, lCurrAppToken, lContext, lDataService, False, Nothing, tstr) Then
                Return lvRtn
            End If
        End If
        lVendor = New Intuit.Ipp.Data.Vendor
        lVendor.sparse = pSparse
        lVendor.sparseSpecified = pSparse
        ' Id and SyncToken identify the record and the version being changed; they are set
        ' directly here rather than through the common fill.
        lVendor.Id = pId
        lVendor.SyncToken = pSyncToken

        ' A failure of the common fill only puts " Add/Mod failed" in pOutReason; the update below
        ' is still attempted with whatever fields were set.
        If Not QBAPIVendorAddModCommonSub(lVendor, pName, pLName, pFName, pMName, pTitle, pSuffix, "", False _
                                        , pPrintOnName, pCompany, pParent, pParentId, pPhone, pPhoneAlt, Nothing _
                                        , pPhoneMobile, pFax, pBAddrAR, pEmail, pWeb, pActive, pContact, pContactAlt _
                                        , TaxCode, Nothing, "", pNotes, False, Nothing, Nothing _
                                        , pTerms, pTermsId, Nothing, pTaxNumber, pAccntNo, p1099Str, "", "", pSparse, pOutReason) Then pOutReason = " Add/Mod failed"

        Try
            pOutVendor = TheDataService.Update(lVendor)
            lvRtn = Not pOutVendor Is Nothing
        Catch exCom As Exception
            pOutReason = exCom.Message & " "
            Dim lvidsEx As IdsException = TryCast(exCom.InnerException, IdsException)
            If lvidsEx IsNot Nothing AndAlso lvidsEx.InnerExceptions IsNot Nothing AndAlso lvidsEx.InnerExceptions.Count > 0 Then pOutReason = pOutReason & vbCrLf & lvidsEx.Message
            If Not lVendor Is Nothing Then
                Call fnDebug(pOutReason & vbCrLf & "AB API Vendor Mode Sub Request XML=" & vbCrLf & XmlSerializeObj2String(lVendor, "", ""), 5)
            Else
                Call fnDebug(pOutReason & vbCrLf & "AB API Vendor Mode Sub Add Obj is nothing ", 5)
            End If
            Return lvRtn
        End Try
        ' pOutId is not taken from the response here, because it was already set to pId on entry.
        If lvRtn Then
            pOutSyncToken = pOutVendor.SyncToken
        End If

        tstr = "AB API Vendor Mod Sub Exit " & lvRtn & " " & pOutReason & " Id=" & pOutId & " SyncToken=" & pOutSyncToken
        call fnDebug  (tstr, 5)
        Return lvRtn
    End Function
    ''' <summary>
    ''' status after master comments
    ''' Add/Modify a Vendor add/mod sub
    ''' Does NOT call commit.
    ''' </summary>
    ''' <param name="pName">Name</param>
    ''' <param name="pOutVendor">new object returned from successful add</param>
    ''' <param name="pOutReason">[optional]what went wrong if something</param>
    ''' <returns>did it blend?</returns>
    Public Shared Function QBAPIVendorAddSub(ByVal pName As String, Optional ByVal pDisplayName As String = "", Optional ByVal pLName As String = Nothing, Optional ByVal _
                                             pFName As String = Nothing, Optional pMName As String = Nothing, Optional ByVal _
                                             pTitle As String = "", Optional ByVal pSuffix As String = "", Optional pPrintOnName As String = "" _
                                             , Optional ByVal pCompany As String = Nothing, Optional ByVal pParent As String = Nothing _
                                             , Optional ByVal pParentId As String = Nothing, Optional pPhone As String = Nothing, Optional pPhoneAlt As String = Nothing, Optional pPhoneMobile As String = Nothing _
                                             , Optional ByVal pPhonePager As String = Nothing _
                                             , Optional ByVal pFax As String = Nothing _
                                             , Optional ByVal pBAddrAR As String() = Nothing _
                                             , Optional ByVal pSAddrAR As String() = Nothing _
                                             , Optional ByVal pEmail As String = Nothing _
                                              , Optional ByVal pWeb As String = Nothing _
                                              , Optional ByVal pActive As String = Nothing _
                                              , Optional ByVal pContact As String = Nothing _
                                              , Optional ByVal pContactAlt As String = Nothing _
                                              , Optional ByVal pTaxCode As String = Nothing _
                                              , Optional ByVal pTaxCodeId As String = Nothing _
                                              , Optional ByVal pNotes As String = Nothing _
                                              , Optional ByVal pIsJob As Boolean = False _
                                              , Optional ByVal pBillWithParent As Boolean = False _
                                              , Optional ByVal pPaymentMethod As String = Nothing _
                                              , Optional ByVal pPaymentMethodId As String = Nothing _
                                              , Optional ByVal pTerms As String = Nothing _
                                              , Optional ByVal pTermsId As String = Nothing _
                                              , Optional ByVal pDeliveryMethod As String = Nothing _
                                              , Optional ByVal pTaxNumber As String = Nothing _
                                              , Optional ByVal pAccntNo As String = Nothing _
                                              , Optional ByVal pOpenBalStr As String = "" _
                                              , Optional ByVal pOpenBalDate As Date = Nothing _
                                              , Optional ByVal p1099Str As String = "" _
                                              , Optional ByVal pBillRateStr As String = "" _
                                              , Optional ByVal pLimit As String = "" _
                                              , Optional ByRef pOutVendor As Intuit.Ipp.Data.Vendor = Nothing _
                                              , Optional ByRef pOutId As String = Nothing _
                                              , Optional ByRef pOutSyncToken As String = Nothing _
                                              , Optional ByVal pAddToArray As Boolean = False _
                                              , Optional ByVal pAddToCollection As Boolean = False _
                                              , Optional ByRef pOutReason As String = "") As Boolean
        Dim currentCounter As Integer = 0
        Dim tstr As String = ""
        Dim lvRtn As Boolean = False

        Dim lContext As ServiceContext = Nothing
        Dim lDataService As Intuit.Ipp.DataService.DataService = Nothing

        pOutReason = ""
        pOutId = ""
        pOutSyncToken = ""

        Dim lProfileRealmId As String
        Dim lRealCompanyId As String = ""
        Dim lrealmId As String = ""
        Dim lCurrOAuthToken As String = "", lCurrOAuthSecret As String = "", lCurrAppToken As String = ""

        tstr = "QB API VEndor Add Sub Entered " & pName
        Call fnDebug(tstr, 5)
        ' Everything runs inside one Try, so a failed fill can leave through Exit Try and still
        ' reach the exit trace below with lvRtn False.
        Try
            If ThisIsAWebApp Then
                lProfileRealmId = GetMyRestProfile.RealmId
            End If
            pOutVendor = Nothing
            ' A QBAPIHouseKeeper failure returns from inside the Try, so that path skips the exit
            ' trace and leaves pOutReason empty.
            If theContext Is Nothing Then
                If Not QBAPIHouseKeeper(lRealCompanyId, lrealmId, lCurrOAuthToken, lCurrOAuthSecret, lCurrAppToken, lContext, lDataService, False, Nothing, tstr) Then
                    Return lvRtn
                End If
            End If
            Dim pAddObj As New Intuit.Ipp.Data.Vendor

            ' Unlike the update path, this call passes pIsJob, the payment method, the delivery
            ' method and the bill rate, and passes sparse as False, since a create has no stored
            ' fields to keep.
            If Not QBAPIVendorAddModCommonSub(pAddObj, pName, pLName, pFName, pMName, pTitle, pSuffix, pDisplayName, False _
                                        , pPrintOnName, pCompany, pParent, pParentId, pPhone, pPhoneAlt, Nothing _
                                        , pPhoneMobile, pFax, pBAddrAR, pEmail, pWeb, pActive, pContact, pContactAlt _
                                        , pTaxCode, Nothing, "", pNotes, pIsJob, pPaymentMethod, pPaymentMethodId _
                                        , pTerms, pTermsId, pDeliveryMethod, pTaxNumber, pAccntNo, p1099Str, "", pBillRateStr, False, pOutReason) Then
                pOutReason = " add/mod vendor failed"
                Exit Try
            End If
            Dim tDouble As Decimal
            ' The opening balance is set only when pOpenBalStr passes aIsNotNil. Text that fails
            ' to parse leaves tDouble at 0, so the vendor is created with a zero balance rather
            ' than rejected.
            If aIsNotNil(pOpenBalStr) Then
                Decimal.TryParse(pOpenBalStr, tDouble)
                pAddObj.Balance = tDouble
                pAddObj.BalanceSpecified = True
            End If
            WhereAt = "CAS, TRY ADD "
            ' Add returns the created vendor with its server-assigned Id and first SyncToken,
            ' which are copied to the ByRef outputs.
            pOutVendor = TheDataService.Add(pAddObj)
            lvRtn = Not pOutVendor Is Nothing
            If Not pOutVendor Is Nothing Then
                pOutId = pOutVendor.Id
                pOutSyncToken = pOutVendor.SyncToken
                ' The returned object, not the request object, is handed to AddVendorToArray, so
                ' the stored copy carries the Id and SyncToken.
                If pAddToArray OrElse pAddToCollection Then AddVendorToArray(pOutVendor, True, pAddToCollection, -3, pOutReason)
            End If

        Catch er As Exception
            ' The shared Ern and Erd receive the error number and message, and pOutReason collects
            ' the exception message plus the inner exception's message.
            Ern = Err.Number
            Erd = er.Message
            pOutReason = "AB API Vendor Add Su Err=" & Err.Number & " " & er.Message
            If er.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & er.InnerException.Message
            Dim quickbooksEx As IdsException = TryCast(er, IdsException)

            Dim lx As Object = er
            ' lx is typed Object so that the late-bound call can reach InnerExceptions on the
            ' inner exception, which is declared only as Exception; just the first of those errors
            ' is added.
            If TypeOf er.InnerException Is IdsException AndAlso lx.InnerException.InnerExceptions IsNot Nothing AndAlso lx.InnerException.InnerExceptions.Count > 0 Then pOutReason = pOutReason & " " & lx.InnerException.innerexceptions(0).ToString()
            Dim lastLines As String = Right(er.StackTrace, 10)
            ' When MyTesting is set, an attached debugger stops here before the error is reported.
            If MyTesting Then System.Diagnostics.Debugger.Break()

            ' The reason goes to DoErrorsNoReturn along with a tab-separated record that starts
            ' with ERROR and holds InCntWorkingOn, TheName and the reason.
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)
        End Try
        ' This runs after success, after a failed fill and after a caught exception, so each of
        ' those paths leaves one exit trace with the result, reason, Id and SyncToken.
        tstr = "AB API Vendor Add Sub Exit " & lvRtn & " " & pOutReason & " Id=" & pOutId & " SyncToken=" & pOutSyncToken
        Call fnDebug(tstr, 5)
        Return lvRtn
    End Function
#End Region

#End Region
End Class
