' Builds a QuickBooks Online Bill from loosely typed string parameters, resolves each named
' reference (AP account, vendor, department, terms, tax) to its Id through lookup helpers, and
' then either stops with the built bill or posts it with one fixed test line. The method works on
' the shared theContext and TheDataService, creating them through QBAPIHouseKeeper when absent,
' and reads the shared arrays VendorFNAR, VendorIDAR and TermNameAR by the row indexes the lookup
' helpers return. Failures set pOutReason and either return at once or jump to ExitPt, so True
' comes back only through BillSucc. Option Compare Text makes every string comparison here
' case-insensitive.
Option Compare Text
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Exception

Partial Public Class QBAPIV3Cl

    ''' <summary>
    ''' The caller's pBill is replaced by a new Bill and stays filled with whatever was set before a
    ''' failure. The result is True in two cases: when pDoLineTest is False and every requested
    ''' reference resolved, or when the service Add returns an object.
    ''' </summary>
    Public Shared Function QBAPIBillAddSub(ByRef pBill As Bill,
                                            Optional ByVal pVendorId As String = Nothing,
                                           Optional pVendor As String = Nothing,
                                            Optional ByVal pTxnDate As String = Nothing,
                                            Optional ByVal pDocNum As String = Nothing,
                                            Optional pShipDate As String = Nothing,
                                           Optional pDoLineTest As Boolean = False,
                                           Optional ByVal pPrivateNote As String = Nothing,
                                           Optional pVendorMemo As String = Nothing,
                                           Optional ByVal pBillAddrAR() As String = Nothing,
                                          Optional pShipAddrAR() As String = Nothing,
                                          Optional pClass As String = Nothing,
                                          Optional pClassID As String = Nothing,
                                            Optional pDueDate As String = Nothing,
                                               Optional pShipMethod As String = Nothing,
                                          Optional pShipMethodID As String = Nothing,
                                            Optional ByVal pPrintStatus As String = Nothing,
                                            Optional ByVal pEmailStatus As String = Nothing,
                                          Optional pAccntAccPay As String = Nothing,
                                             Optional pAccntAccPayId As String = Nothing,
                                             Optional pAutoDoc As Boolean = False,
                                             Optional pEmailAddr As String = Nothing,
                                           Optional pUseEmailByDefault As Boolean = True,
                                            Optional pDepartment As String = Nothing,
                                               Optional pDepartmentID As String = Nothing,
                                            Optional pTerms As String = Nothing,
                                               Optional pTermsID As String = Nothing,
                                            Optional pTaxCode As String = Nothing,
                                               Optional pTaxCodeID As String = Nothing,
                                            Optional pTaxAmt As Decimal = 0.0,
                                            Optional pDoTax As Boolean = True,
                                            Optional pDiscountCode As String = Nothing,
                                               Optional pDiscountCodeID As String = Nothing,
                                               Optional pDiscountAmt As String = Nothing,
                                            Optional pCust As String = Nothing,
                                            Optional pCustId As String = Nothing,
                                             Optional ByVal pApplyTaxAfterDiscount As Boolean = False,
                                            Optional pTotalAmt As String = "",
                                          Optional pAllowDupDocNum As Boolean = False,
                                          Optional pIncludeQueryParam As List(Of String) = Nothing,
                                            Optional ByRef pOutReason As String = "") As Boolean
        Dim iRow As Integer = 0
        Dim pDueDateDT As DateTime
        Dim uVendor As Intuit.Ipp.Data.Vendor
        Dim sSelectStatement As String = ""
        Dim BillSucc As Boolean = False
        Dim FoundIndexAR As List(Of Intuit.Ipp.Data.Account)
        Dim TmpStr As String
        Dim Realm As String = ""
        Dim Token As String = ""
        Dim pQBCompanyName As String = ""
        Dim TokenSecret As String = ""
        Dim outReason As String = ""
        ' allOK is assigned only at ExitPt, so every early Return hands back False.
        Dim allOK As Boolean = False ' return value 
        Dim theTerm As Term
        Dim theContextLocal As ServiceContext = Nothing
        Dim TheDataServiceLocal As Intuit.Ipp.DataService.DataService = Nothing
        Dim CompanyCurrency As ReferenceType
        Dim VendorTrunc As String

        ' VendorTrunc becomes VendorRef.Value. It starts as the caller's id and is later replaced
        ' by the resolved id.
        VendorTrunc = pVendorId

        pOutReason = ""
        ' When the shared context is missing, the housekeeper is asked to build it, and a failure
        ' returns with its reason. In both branches the locals are then copied from the shared
        ' fields.
        If theContext Is Nothing = True Then
            If QBAPIHouseKeeper(Realm, Token, TokenSecret, pQBCompanyName, outReason, theContextLocal, TheDataServiceLocal, False, Nothing, pOutReason) = False Then
                Return False
            End If
        End If
        theContextLocal = theContext
        TheDataServiceLocal = TheDataService
        Dim TaxCodeService2 As QueryService(Of Intuit.Ipp.Data.TaxCode) = New QueryService(Of Intuit.Ipp.Data.TaxCode)(theContextLocal)
        Dim TaxCodeOnly As Intuit.Ipp.Data.TaxCode = Nothing
        Dim taxCodeQuery As String = Nothing

        pBill = New Bill() ' Initialize a Bill 
        ' A caller-supplied include list is used as it stands, so the duplicate flag adds nothing
        ' to it. The list is set on the shared context and is not reset here, so it carries over
        ' to later calls that use the same context.
        If (pAllowDupDocNum = True) OrElse (pIncludeQueryParam IsNot Nothing) Then
            If (pIncludeQueryParam Is Nothing) Then
                pIncludeQueryParam = New List(Of String)
                pIncludeQueryParam.Add("allowduplicatedocnum")
                theContext.Include = pIncludeQueryParam
            Else
                theContext.Include = pIncludeQueryParam
            End If
        End If

        Dim SpecTaxLineDetails As TxnTaxDetail

        ' In VB a Nothing string compares equal to "", so these tests treat null and empty alike.
        ' When only a name is given, the account is looked up and the Id of the first match
        ' becomes APAccountRef.Value.
        If (pAccntAccPay <> "") OrElse (pAccntAccPayId <> "") Then
            If (pAccntAccPayId = "") Then
                FoundIndexAR = QBAPIAccountQuerySub("", pAccntAccPay, Nothing, Nothing, Nothing,
                      Nothing, Nothing, "", "", False, True, Nothing, "true", pOutReason)
                If CommonStubNew.aIsNothingOrEmpty(FoundIndexAR, "") = True Then

                    pOutReason = "Bill AP account not found " & pAccntAccPay
                    GoTo ExitPt
                End If
                pAccntAccPayId = FoundIndexAR(0).Id
                pBill.APAccountRef = New ReferenceType()
                pBill.APAccountRef.Value = pAccntAccPayId
                QBSetVal(pBill.APAccountRef.name, pAccntAccPay, False, False, False, True, False, -4, "")
            End If

        End If
        Try 'Find vendor in QB and attach it to the bill 
            ' The vendor is required. Unlike the later failures, this one returns directly, with
            ' the same False result.
            If String.IsNullOrEmpty(pVendor) AndAlso String.IsNullOrEmpty(pVendorId) Then
                pOutReason = " PO Vendor is missing"
                Return allOK
            End If
            uVendor = Nothing
            If pVendor <> "" OrElse VendorTrunc <> "" Then
                ' GetVendorNdx returns a row into VendorFNAR/VendorIDAR, with a negative value
                ' meaning not found, and may also fill uVendor. The caller's name and id are then
                ' replaced by the stored full name and id.
                iRow = GetVendorNdx(pVendor, False, True, "", "", uVendor, pVendorId, "", pOutReason)
                If iRow < 0 Then
                    pOutReason = "Vendor not found " & pVendor & "/" & pVendorId
                    GoTo ExitPt
                Else
                    pVendor = VendorFNAR(iRow) 'verified full name vendor target
                    pVendorId = VendorIDAR(iRow) 'target VendorId
                    VendorTrunc = pVendorId
                    If uVendor IsNot Nothing Then
                        ' A vendor is rejected only when Active is explicitly specified and False.
                        ' A vendor whose Active flag is unspecified is accepted.
                        If uVendor.ActiveSpecified Then
                            If uVendor.Active = False Then
                                pOutReason = "Vendor " & pVendor & " Id=" & pVendorId & " deleted (not active) "
                                GoTo ExitPt
                            End If
                        End If


                        ' When a vendor object came back, its own Id takes precedence over the id
                        ' from VendorIDAR.
                        VendorTrunc = uVendor.Id
                        If pVendor = "" Then
                            pVendor = uVendor.DisplayName
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' The IdsException message is appended only when the inner exception carries at least
            ' one nested exception.
            pOutReason = "AB API BIll Add sub Err=" & ex.Message & vbCrLf
            Dim ex2 As IdsException
            ex2 = ex.InnerException
            If (ex2 IsNot Nothing) AndAlso ex2.InnerExceptions IsNot Nothing AndAlso ex2.InnerExceptions.Count > 0 Then
                pOutReason = pOutReason & vbCrLf & ex2.Message
            End If
            Return allOK
        End Try

        pBill.VendorRef = New ReferenceType() 'Bill Vendor 
        pBill.VendorRef.name = pVendor
        pBill.VendorRef.Value = VendorTrunc
        If pDocNum <> "" Then
            ' The document number is passed through QBTrunc with a limit of 21 before being
            ' stored.
            pBill.DocNumber = QBTrunc(pDocNum, 21, False, "")
        End If
        If pTxnDate <> "" Then 'Do txdate
            ' IsDate guards DateTime.Parse so that Parse is not reached with text it cannot read.
            ' Both use the current culture's date formats.
            If (IsDate(pTxnDate) = False) Then
                pOutReason = "Invalid bill txndate " & pTxnDate
                GoTo ExitPt
            End If
            pBill.TxnDate = DateTime.Parse(pTxnDate)
            pBill.TxnDateSpecified = True
        End If
        If pDueDate <> "" Then 'Do DueDate
            ' The due date uses TryParse instead, and on failure the reason is also appended to
            ' the shared lblMsg_Text.
            If DateTime.TryParse(pDueDate, pDueDateDT) = False Then
                pOutReason = "Invalid Due date " & pDueDate
                CommonStubNew.lblMsg_Text &= pOutReason
                GoTo ExitPt
            Else
                pBill.DueDate = pDueDateDT
                pBill.DueDateSpecified = True
            End If
        End If ' end of If pDueDate <> "" Then
        If pTotalAmt <> "" Then ' Do bill total 
            ' TryParse writes straight into the TotalAmt property. For example, "125.50" stores
            ' 125.50 and marks it specified, while "12x" leaves through ExitPt with False.
            If Decimal.TryParse(pTotalAmt, pBill.TotalAmt) = False Then
                pOutReason = "Total Amount not valid " & pTotalAmt
                GoTo ExitPt
            End If
            pBill.TotalAmtSpecified = True
        End If

        ''' tax handling 
        SpecTaxLineDetails = New TxnTaxDetail

        ' pDoTax defaults to True, so tax detail is attempted by default. A Nothing result aborts
        ' only when the reason contains "not found". Otherwise the bill goes on without tax
        ' detail, and pOutReason may keep that text even when the method succeeds.
        If (pTaxAmt <> 0) OrElse (pDoTax = True) Then
            SpecTaxLineDetails = QBAPITaxLineAdd(pTaxCode, pTaxCodeID, "", "", False, pOutReason)
            If SpecTaxLineDetails IsNot Nothing Then
                pBill.TxnTaxDetail = SpecTaxLineDetails
            Else
                If pOutReason <> "" Then
                    If pOutReason.ToLower.Contains("not found") = True Then
                        GoTo ExitPt
                    End If
                End If

            End If
        End If


        If String.IsNullOrEmpty(pPrivateNote) = False Then
            pBill.PrivateNote = pPrivateNote
        End If
        If String.IsNullOrEmpty(pVendorMemo) = False Then
            pBill.Memo = pVendorMemo
        End If
        ' WhereAt holds a progress marker in shared state, overwritten as each stage is reached.
        CommonStubNew.WhereAt = "Do pBill pBill addr"

        CommonStubNew.WhereAt = "Do pBill Ship addr"

        ' DoCommonAddr turns the address array into the bill's ship address.
        If pShipAddrAR IsNot Nothing Then
            pBill.ShipAddr = DoCommonAddr(pShipAddrAR)
        End If ' end of If pShipAddrAR IsNot Nothing Then

        Dim deptID As String = Nothing
        ' A given department id is used directly. Otherwise QBAPIDepartmentQuerySub first confirms
        ' the name exists, and a second query takes the first exact name match. A failed second
        ' query leaves deptID empty, so no DepartmentRef is set, and processing continues with
        ' pOutReason filled.
        If String.IsNullOrEmpty(pDepartment) = False OrElse String.IsNullOrEmpty(pDepartmentID) = False Then
            deptID = pDepartmentID
            If (String.IsNullOrEmpty(deptID) = True) Then
                Dim HoldDepartmentQB As List(Of Intuit.Ipp.Data.Department) = QBAPIDepartmentQuerySub(pDepartment, Nothing, "", "", Nothing, "")
                If HoldDepartmentQB Is Nothing OrElse HoldDepartmentQB.Count < 1 Then
                    pOutReason = "Department/Location not found " & pDepartment
                    Return allOK
                Else 'first lets look up the department requested 
                    ' Apostrophes are escaped for the query text, so North's is sent as
                    ' 'North\'s'.
                    sSelectStatement = Convert.ToString("SELECT * FROM Department WHERE Name = '") & pDepartment.Replace("'", "\'") & "' MaxResults 1"

                    Dim DepartmentService2 As QueryService(Of Intuit.Ipp.Data.Department) = New QueryService(Of Intuit.Ipp.Data.Department)(theContextLocal)
                    Dim theDepartmentObj As Intuit.Ipp.Data.Department = Nothing
                    Try
                        theDepartmentObj = DepartmentService2.ExecuteIdsQuery(sSelectStatement).FirstOrDefault()
                        ' When no row matches, FirstOrDefault gives Nothing and reading .Id
                        ' throws. The Catch below handles that, leaving deptID unset.
                        deptID = theDepartmentObj.Id
                    Catch ex As Exception
                        pOutReason = " Dept/loc query failed " & ex.Message
                    End Try
                End If

            End If
            If String.IsNullOrEmpty(deptID) = False Then
                pBill.DepartmentRef = New Intuit.Ipp.Data.ReferenceType() 'departmentref has same type as classRef 
                pBill.DepartmentRef.Value = deptID
            End If
        End If
        Dim Termid2 As String = Nothing 'QB TermId values here 

        If String.IsNullOrEmpty(pTerms) = False OrElse String.IsNullOrEmpty(pTermsID) = False Then
            Termid2 = pTermsID
            ' GetTermNdx may fill Termid2 and theTerm by reference. A negative row means not
            ' found, and a found row supplies the term's full name from TermNameAR.
            iRow = GetTermNdx(pTerms, Termid2, False, True, theTerm, pOutReason)
            If iRow < 0 Then
                pOutReason = "Term not found " & pTerms
                GoTo ExitPt
            Else
                pTermsID = Termid2
                pTerms = TermNameAR(iRow)  ' proper full name of term
            End If
            CommonStubNew.WhereAt = "Terms Found"
            ' When the lookup returned a term object but no id, the object's Id is used.
            If theTerm IsNot Nothing AndAlso Termid2 = "" Then
                Termid2 = theTerm.Id
            End If
            If String.IsNullOrEmpty(Termid2) = False Then
                pBill.SalesTermRef = New ReferenceType()
                pBill.SalesTermRef.Value = Termid2 'value is the Id 
            End If
        End If

        ' With pDoLineTest False, header resolution alone counts as success: True is returned and
        ' pBill holds the built bill, but nothing is sent to the service.
        If pDoLineTest = False Then
            BillSucc = True
            GoTo ExitPt 'Only used to add a dummy line after a data error to skip over the line with the data error
        End If

        Dim pItemQuerySvc As QueryService(Of Intuit.Ipp.Data.Item)
        Dim qbItem As Intuit.Ipp.Data.Item
        pItemQuerySvc = New QueryService(Of Intuit.Ipp.Data.Item)(theContextLocal)
        sSelectStatement = "Select * From Item StartPosition 1 MaxResults 1"
        ' The second assignment replaces the first, so the effective query selects the item named
        ' Test. qbItem is read below without a null check, so that item must exist or the
        ' exception reaches the caller.
        sSelectStatement = "Select * From Item Where Name='Test'  MaxResults 1" 'Just to populate the items qbref 
        qbItem = pItemQuerySvc.ExecuteIdsQuery(sSelectStatement).FirstOrDefault()
        'found Test item, now make a line
        Dim iCount As Integer = 3
        Dim tLines As New List(Of Line)() 'an array of lines as we may have more than one line total
        Dim tLine As New Line() ' Initialize a Line 
        Dim tLineDetail As New SalesItemLineDetail() 'item line detail for the line 
        Dim iDTIdx As Integer = 0 ' line item detail index 
        ' The values agree with each other: Qty 4 at UnitPrice 25 gives the Amount of 100.
        tLine.Amount = 100D
        tLine.AmountSpecified = True
        tLine.Description = "line 1"
        tLine.DetailType = LineDetailTypeEnum.SalesItemLineDetail
        tLine.DetailTypeSpecified = True
        tLineDetail.Qty = 4
        tLineDetail.QtySpecified = True
        tLineDetail.ItemRef = New ReferenceType() 'itemref 
        tLineDetail.ItemRef.name = qbItem.Name
        tLineDetail.ItemRef.Value = qbItem.Id
        ' The unit price is carried in the choice field AnyIntuitObject, and ItemElementName tells
        ' the serializer which choice it holds.
        tLineDetail.AnyIntuitObject = CDec(25)
        tLineDetail.ItemElementName = ItemChoiceType.UnitPrice

        tLineDetail.TaxCodeRef = New ReferenceType() 'taxcode ref
        ' The tax code reference is fixed to the value "TAX" rather than taken from pTaxCode.
        tLineDetail.TaxCodeRef.Value = "TAX"

        tLine.AnyIntuitObject = tLineDetail
        tLines.Add(tLine) ' Add the above line to current list 
        ' The Line array is replaced by this single-line list.
        pBill.Line = tLines.ToArray
        'Add the bill to QB 
        Try
            ' The object returned by Add is only null-checked. pBill is not replaced with it, so
            ' any values the service assigns are not copied back to the caller's bill.
            Dim theAddBill As Bill = TheDataServiceLocal.Add(pBill)
            If theAddBill IsNot Nothing Then ' the add succeeded
                BillSucc = True
                CommonStubNew.WhereAt = "Bill created OK "

            Else
                pOutReason = "Bill could not be created "
            End If

        Catch ex As Exception
            pOutReason = "AB API Bill Add Sub=" & ex.Message & vbCrLf
            Dim ex2 As IdsException
            ex2 = ex.InnerException
            If (ex2 IsNot Nothing) AndAlso ex2.InnerExceptions IsNot Nothing AndAlso ex2.InnerExceptions.Count > 0 Then
                pOutReason = pOutReason & vbCrLf & ex2.Message
            End If
            Return allOK
        End Try ' End of Try

' Every GoTo arrives here, and all of them except the pDoLineTest shortcut come with BillSucc
' still False.
ExitPt:

        allOK = BillSucc
        Return allOK
    End Function

End Class
