' Builds an Intuit QuickBooks Online Invoice object from plain string and flag arguments,
' resolving names to Ids through Data Service queries, and sends it to the service only when the
' line-test flag is set. Control runs top to bottom through one function: context setup, customer
' and project resolution, header fields, tax detail, memo and email, class, shipping, addresses,
' department, terms and custom fields, then either an early successful exit or a single test line
' and an Add call. Every lookup shares the context theContext, whose Include list is set here and
' carries into the helper queries. Option Compare Text makes the = and <> string tests in this
' file case-insensitive.
Option Compare Text

Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.Security
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Exception

Partial Public Class QBAPIV3Cl
    Private Shared u As Integer

    ''' <summary>
    ''' Returns True either once the header is fully populated with pDoLineTest False, or once the
    ''' service accepts the test invoice; every other path returns False with the cause in
    ''' pOutReason. The built invoice comes back through pOutInvoice, and project resolution can
    ''' fill pOutInCustomerRet, pOutInCustId and pOutIsProject. The early Return statements for a
    ''' missing customer, a bad transaction date and a class failure skip the exit log written at
    ''' TheExit, while the other failures jump to it.
    ''' </summary>
    Public Shared Function QBAPIInvoiceAddSub(ByRef pOutInvoice As Intuit.Ipp.Data.Invoice, pCustId As String, Optional pName As String = Nothing, Optional pTxnDate As String = Nothing, Optional pDocNum As String = Nothing, Optional pDoLineTest As Boolean = False,
                                                         Optional pPrivateNote As String = Nothing, Optional pCustomerMemo As String = Nothing, Optional pBillAddrAR() As String = Nothing, Optional pShipAddrAR() As String = Nothing, Optional pClass As String = Nothing, Optional pClassId As String = Nothing, Optional pDueDate As String = Nothing,
                                                         Optional pShipMethod As String = Nothing, Optional pShipDate As String = Nothing, Optional pTrackingNum As String = "", Optional pPrintStatus As String = "", Optional pEmailStatus As String = "",
                                                         Optional pAccntRec As String = Nothing, Optional pAutoDoc As Boolean = False,
                                                         Optional pEmailAddr As String = Nothing, Optional pUseEmailByDefault As Boolean = True,
                                                         Optional pDepartment As String = Nothing, Optional pDepartmentID As String = Nothing, Optional pTerms As String = Nothing, Optional pTermsID As String = Nothing,
                                                         Optional pTaxCode As String = Nothing, Optional pTaxCodeID As String = Nothing, Optional pTaxAmt As Decimal = 0, Optional pTaxLetQBODo As Boolean = False, Optional pDoTax As Boolean = True,
                                                         Optional pDiscountCode As String = Nothing, Optional pDiscountCodeID As String = Nothing, Optional pDiscountAmt As String = Nothing, Optional pApplyTaxAfterDiscount As Boolean = False,
                                                         Optional pTemplate As String = "", Optional pTemplateListId As String = "", Optional pOutId As String = "", Optional ByRef pOutSyncToken As String = "", Optional pGlobalTaxCalculation As GlobalTaxCalculationEnum = GlobalTaxCalculationEnum.NotApplicable, Optional pAllowDupDocNum As Boolean = False,
                                                         Optional pIncludeQueryParam As List(Of String) = Nothing,
                                                         Optional pCFAR() As String = Nothing, Optional pAllowOnlineACHPayment As Object = Nothing, Optional pAllowOnlineCreditCardPayment As Object = Nothing, Optional pProjectID As String = "", Optional ByRef pOutInCustomerRet As Intuit.Ipp.Data.Customer = Nothing, Optional ByRef pOutInCustId As String = "", Optional ByRef pOutIsProject As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean

        ' did first holds the customer index from GetCustomerNdx, then serves as the custom field
        ' loop counter.
        Dim did As Integer = 0
        Dim DT As Date
        Dim myDueDate As Date
        Dim ss As String = ""
        Dim str1 As String = ""
        Dim sErr As String = ""
        Dim sHouse As String = ""
        Dim bOK As Boolean = False
        Dim s11 As ReferenceType
        Dim CFN() As String
        Dim TaxTab As String
        Dim s As String = ""

        Dim service As DataService = Nothing
        Dim MyContext As ServiceContext = Nothing

        Dim TmpStr As String = ""
        Dim LocalTxnDate As String = ""
        Dim LocalEmailAddr As String = ""
        Dim LocalTrackingNum As String = ""
        Dim LocalShipDate As String = ""

        ' The ByRef outputs are cleared first so that a failure does not report values the caller
        ' passed in.
        pOutReason = ""
        pOutIsProject = False
        pOutId = ""
        pOutSyncToken = ""


        Try

            Dim s3 As String

            Dim MyTaxCodeQs As QueryService(Of TaxCode)
            Dim aTaxCode As TaxCode

            s = "AB API Invoice Add Sub Entered " & pName & " Project ID=" & pProjectID & " DocNum=" & pDocNum
            Call fnDebug(s, 5, False, True, True, False, False)

            ' When no context exists yet, QBAPIHouseKeeper is asked to build one; if it fails, the
            ' function leaves with False and its reason. All later queries run against theContext.
            If theContext Is Nothing Then
                If QBAPIHouseKeeper(TmpStr, LocalTxnDate, LocalEmailAddr, LocalTrackingNum, LocalShipDate, MyContext, service, False, Nothing, pOutReason) = False Then
                    GoTo TheExit
                End If
            End If
            MyContext = theContext

            MyTaxCodeQs = New QueryService(Of Intuit.Ipp.Data.TaxCode)(theContext)
            aTaxCode = Nothing
            s3 = Nothing


            'this might not be necessary if it were done on the front end but the original newer apps were failing without it
            'at least this version of the API wrapper is built to insure that we pass it as needed in the lower level funcs
            If pAllowDupDocNum OrElse pIncludeQueryParam IsNot Nothing Then
                ' With only pAllowDupDocNum set, a new list holding just allowduplicatedocnum
                ' becomes the Include list. A caller-supplied list is used exactly as given, so it
                ' must already contain that entry if duplicates are wanted.
                If pIncludeQueryParam Is Nothing Then
                    pIncludeQueryParam = New List(Of String)
                    pIncludeQueryParam.Add("allowduplicatedocnum")
                    theContext.Include = pIncludeQueryParam
                Else
                    theContext.Include = pIncludeQueryParam 'should follow throughout subs called from here
                End If
            End If

            ' Either a customer Id or a name is required. A Nothing name also compares equal to
            ' the empty string here.
            If String.IsNullOrEmpty(pCustId) AndAlso pName = "" Then
                pOutReason = "Invoice Customer is missing "
                Return bOK
            End If

            Dim sCustName As String = pCustId
            Dim aCust As Customer = Nothing
            ' Without an Id, the customer is looked up by name and the first result's Id becomes
            ' the reference value.
            If String.IsNullOrEmpty(sCustName) Then
                Dim cust = QBAPICustomerQuerySub(pName, Nothing, Nothing, "", "", "", 0, Date.MinValue, Date.MinValue, False, False, Date.MinValue, "")
                aCust = cust(0)
                sCustName = aCust.Id
            End If

            ' The invoice is created fresh on each call, replacing whatever object the caller
            ' passed in.
            pOutInvoice = New Invoice
            pOutInvoice.CustomerRef = New ReferenceType
            pOutInvoice.CustomerRef.name = pName
            pOutInvoice.CustomerRef.Value = sCustName

            ' Project resolution runs only when projects are enabled, no project Id was given, no
            ' customer object was supplied, and the name holds a colon-separated path.
            If ProjectsEnabled = True Then
                If pProjectID = "" Then
                    ' pOutInCustomerRet is non-project-CustomerRet
                    If pOutInCustomerRet Is Nothing Then
                        ' but only look it up if not supplied (may have been in project code)
                        sAR = pName.Split(CChar(":"))
                        ' Example: pName "Smith:Kitchen" splits to {"Smith","Kitchen"}. The last
                        ' part goes to str1, the blanked array joins to "Smith:", and trimming one
                        ' character leaves sHouse "Smith".
                        If sAR.Length > 1 Then
                            str1 = sAR.Last
                            sAR(sAR.Length - 1) = ""
                            sHouse = Join(sAR, ":")
                            sHouse = Left(sHouse, sHouse.Length - 1)

                            'check for housename existence 
                            '*****homegrown hack read/write to same thing

                            did = GetCustomerNdx(pName, True, False, "", True, "", "", pOutInCustomerRet, "", "", False, "", pOutIsProject, pOutReason)
                            If did > -1 AndAlso CustomerCollection IsNot Nothing AndAlso CustomerCollection.Count > did Then
                                '**customercoll has TWO entries for each customer, first full detail, project next with batch
                                pOutInCustomerRet = CType(CustomerCollection.Item(did + 1), Customer) 'gets the "project"
                                ' The project's Id becomes the ProjectRef value, the house name
                                ' replaces pName, and the parent customer's Id is returned in
                                ' pOutInCustId.
                                pProjectID = pOutInCustomerRet.Id
                                pName = sHouse
                                pOutInCustId = pOutInCustomerRet.ParentRef.Value

                            Else
                                ' A missing project is only logged, and the invoice continues
                                ' without a ProjectRef.
                                str1 = "QB API Common Sales Add Sub Project not found " & pOutReason
                                Call fnDebug(str1, 5, False, True, True, False, False)
                            End If
                        End If
                    End If
                End If

            End If

            If pProjectID <> "" Then
                pOutInvoice.ProjectRef = New Intuit.Ipp.Data.ReferenceType()
                pOutInvoice.ProjectRef.Value = pProjectID
            End If

            ' These are Objects so that Nothing can mean leave the server default alone. Any
            ' supplied value is converted with CBool and its Specified flag is set so the SDK
            ' serializes it.
            If pAllowOnlineACHPayment IsNot Nothing Then
                pOutInvoice.AllowOnlineACHPayment = CBool(pAllowOnlineACHPayment)
                pOutInvoice.AllowOnlineACHPaymentSpecified = True
            End If
            If pAllowOnlineCreditCardPayment IsNot Nothing Then
                pOutInvoice.AllowOnlineCreditCardPayment = CBool(pAllowOnlineCreditCardPayment)
                pOutInvoice.AllowOnlineCreditCardPaymentSpecified = True
            End If

            If pDocNum IsNot Nothing Then
                ' DocNumber is passed through QBTrunc with a limit of 21 characters. An empty
                ' string is still passed on; only Nothing skips this step.
                pOutInvoice.DocNumber = QBTrunc(pDocNum, 21, False, "")
            End If
            If aIsNotNil(pTxnDate) = True Then
                ' Date.TryParse uses the current culture, so the accepted formats depend on the
                ' machine's settings. A bad transaction date returns False at once.
                If Date.TryParse(pTxnDate, DT) Then
                    pOutInvoice.TxnDate = DT
                    pOutInvoice.TxnDateSpecified = True
                Else
                    pOutReason = "Invalid TxnDate " & pTxnDate
                    pOutReason = "Invalid date " & pTxnDate
                    Return bOK
                End If
            End If

            ' An empty or Nothing due date is skipped. An unparseable one is also appended to
            ' lblMsg_Text before the function exits with False.
            If pDueDate <> "" Then
                If Date.TryParse(pDueDate, myDueDate) Then
                    pOutInvoice.DueDate = myDueDate
                    pOutInvoice.DueDateSpecified = True
                Else
                    pOutReason = "Invalid Due date " & pDueDate
                    lblMsg_Text &= pOutReason
                    GoTo TheExit
                End If
            End If

            ' NotApplicable is the default meaning not given, so the tax calculation mode is sent
            ' only when the caller picked another value.
            If pGlobalTaxCalculation <> GlobalTaxCalculationEnum.NotApplicable Then
                pOutInvoice.GlobalTaxCalculation = pGlobalTaxCalculation
                pOutInvoice.GlobalTaxCalculationSpecified = True
            End If

            '*************************************
            '* 2021 reversed order of tax vs line
            '* now must do tax first 

            TaxTab = ""
            Dim myTxnTaxDetail As New TxnTaxDetail
            ' Tax detail is built before the lines. Because pDoTax defaults to True, this runs
            ' unless the caller turns it off and passes no tax amount.
            If pTaxAmt <> 0 OrElse pDoTax = True Then
                myTxnTaxDetail = QBAPITaxLineAdd(pTaxCode, pTaxCodeID, "", "", False, pOutReason)
                If myTxnTaxDetail IsNot Nothing Then 'don't crush the default Tax calc on the Company
                    pOutInvoice.TxnTaxDetail = myTxnTaxDetail

                Else
                    ' A Nothing result with a "not found" reason aborts the invoice with False.
                    ' Any other failure falls through and leaves the company's default tax setting
                    ' in effect.
                    If pOutReason <> "" Then
                        If pOutReason.ToLower.Contains("not found") Then
                            GoTo TheExit
                        End If
                    End If
                End If
            End If

            If String.IsNullOrEmpty(pPrivateNote) = False Then pOutInvoice.PrivateNote = pPrivateNote
            If String.IsNullOrEmpty(pCustomerMemo) = False Then
                If pOutInvoice.CustomerMemo Is Nothing Then pOutInvoice.CustomerMemo = New MemoRef
                pOutInvoice.CustomerMemo.Value = pCustomerMemo
            End If


            ' BillEmail is always attached, even when no address is found and it stays empty.
            pOutInvoice.BillEmail = New Intuit.Ipp.Data.EmailAddress


            ' With no address given and defaulting on, the address is looked up with pCustId as
            ' passed, and any lookup message lands in pOutReason.
            If pEmailAddr = "" AndAlso pUseEmailByDefault = True Then
                pEmailAddr = GetEmailFromCustomerId(pCustId, pOutReason)
            End If
            If pEmailAddr <> "" Then
                pOutInvoice.BillEmail.Address = pEmailAddr
            End If

            TmpStr = pClassId
            ' pClassId wins when it is supplied; otherwise the class is queried by name and the
            ' first match's Id is used. No match leaves TmpStr empty, so no ClassRef is set.
            If String.IsNullOrEmpty(pClass) = False OrElse String.IsNullOrEmpty(pClassId) = False Then
                If String.IsNullOrEmpty(pClassId) = True Then
                    Dim tmpQBClassAr As List(Of Intuit.Ipp.Data.[Class]) = QBAPIClassQuerySub(pClass, Nothing, Nothing, "", Nothing, Nothing, Nothing, False, "")
                    If tmpQBClassAr IsNot Nothing AndAlso tmpQBClassAr.Count > 0 Then
                        TmpStr = tmpQBClassAr(0).Id
                    End If
                End If
            End If

            ' Any exception while setting the class reference returns False immediately, with the
            ' class name, Id and any inner message in pOutReason.
            Try
                If String.IsNullOrEmpty(TmpStr) = False Then
                    pOutInvoice.ClassRef = New ReferenceType
                    pOutInvoice.ClassRef.Value = TmpStr
                    QBSetValRN(pOutInvoice.ClassRef, pClass, False, "") 'no handling of Text field
                End If
            Catch ex As Exception
                pOutReason = " Invoice / Class failed class=" & pClass & "id=" & pClassId & " " & ex.Message & " " & If(ex.InnerException IsNot Nothing, ex.InnerException.Message, "")
                Return bOK
            End Try


            ' The ship method text is used as both the name and the value of the reference.
            If String.IsNullOrEmpty(pShipMethod) = False Then
                pOutInvoice.ShipMethodRef = New Intuit.Ipp.Data.ReferenceType()
                pOutInvoice.ShipMethodRef.name = pShipMethod
                pOutInvoice.ShipMethodRef.Value = pShipMethod
            End If

            If aIsNotNil(pShipDate) = True Then
                ' An unparseable ship date exits with False through TheExit.
                If Date.TryParse(pShipDate, DT) = True Then
                    pOutInvoice.ShipDate = DT
                    pOutInvoice.ShipDateSpecified = True
                Else
                    pOutReason = "Invalid Ship Date " & pShipDate
                    pOutReason = "Invalid ShipDate " & pShipDate
                    GoTo TheExit
                End If
            End If

            ' WhereAt records the current step as a label that tells which address was being
            ' built.
            WhereAt = "Do pOutInvoice Bill addr"
            If pBillAddrAR IsNot Nothing Then
                pOutInvoice.BillAddr = DoCommonAddr(pBillAddrAR)
            End If
            WhereAt = "Do Invoice Ship addr"
            If pShipAddrAR IsNot Nothing Then
                pOutInvoice.ShipAddr = DoCommonAddr(pShipAddrAR)
            End If

            'the only Bill field not an object
            QBSetVal(pOutInvoice.TrackingNum, QBTrunc(pTrackingNum, 30, False, ""), False, False, False, True, False, -4, "")

            'Dept / Location
            Dim DeptId As String = Nothing
            ' Department follows the class pattern: the supplied Id is used, or else a name query
            ' with single quotes escaped by a backslash, limited to one result.
            If String.IsNullOrEmpty(pDepartment) = False OrElse String.IsNullOrEmpty(pDepartmentID) = False Then
                DeptId = pDepartmentID
                If String.IsNullOrEmpty(DeptId) = True Then
                    'need a query from the name
                    ss = "SELECT * FROM Department WHERE Name = '" & pDepartment.Replace("'", "\'") & "' MaxResults 1"
                    Dim DeptQs As QueryService(Of Department) = New QueryService(Of Department)(theContext)
                    Dim aDept As Department
                    ' If no department matches, reading Id from the Nothing result throws inside
                    ' this Try. Only pOutReason is set, and the invoice goes on without a
                    ' DepartmentRef.
                    Try
                        aDept = DeptQs.ExecuteIdsQuery(ss).FirstOrDefault()
                        DeptId = aDept.Id
                    Catch ex As Exception
                        pOutReason = " Dept/loc query failed " & ex.Message
                    End Try
                End If

                If String.IsNullOrEmpty(DeptId) = False Then
                    pOutInvoice.DepartmentRef = New ReferenceType()
                    pOutInvoice.DepartmentRef.Value = DeptId
                End If
            End If

            Dim TermsId As String = Nothing
            ' Terms resolve like departments, but a name with no match stops the invoice with
            ' "Term not found". A query exception only records its message, and the invoice
            ' continues without terms.
            If String.IsNullOrEmpty(pTerms) = False OrElse String.IsNullOrEmpty(pTermsID) = False Then
                TermsId = pTermsID
                If String.IsNullOrEmpty(TermsId) = True Then
                    ss = "SELECT * FROM Term WHERE Name = '" & pTerms.Replace("'", "\'") & "' MaxResults 1"
                    Dim TermsQs As QueryService(Of Term) = New QueryService(Of Term)(theContext)
                    Dim aTerms As Term
                    Try
                        aTerms = TermsQs.ExecuteIdsQuery(ss).FirstOrDefault()
                        If aTerms Is Nothing Then
                            pOutReason = "Term not found " & pTerms
                            GoTo TheExit
                        End If
                        TermsId = aTerms.Id
                    Catch ex As Exception
                        pOutReason = " Invoice Terms query failed " & ex.Message
                    End Try
                End If

                If String.IsNullOrEmpty(TermsId) = False Then
                    pOutInvoice.SalesTermRef = New ReferenceType()
                    pOutInvoice.SalesTermRef.Value = TermsId
                    ' The name is added beside the Id only when a terms name was given.
                    If pTerms <> "" Then
                        pOutInvoice.SalesTermRef.name = pTerms
                    End If
                End If
            End If

            'Custom Fields
            If pCFAR IsNot Nothing Then
                ' Each entry is "Name<Tab>Value" or just a value, and its array position plus one
                ' becomes DefinitionId. Example: {"Color"&vbTab&"Red", "", "42"} gives slot 0 Id 1
                ' Color/Red, leaves slot 1 Nothing, and gives slot 2 Id 3 with value 42.
                If pCFAR.Length > 0 Then
                    Dim NewCFAL As New List(Of CustomField)
                    Dim NewCFA As CustomField()
                    ReDim NewCFA(pCFAR.Length - 1)

                    For did = 0 To pCFAR.Length - 1
                        Dim aNewCF As New CustomField
                        If pCFAR(did) <> "" Then
                            CFN = pCFAR(did).Split(CChar(vbTab))
                            ' Tab-separated parts beyond the second are ignored.
                            If CFN.Length >= 2 Then
                                aNewCF.DefinitionId = CStr(did + 1)
                                aNewCF.Name = CFN(0)
                                aNewCF.AnyIntuitObject = CFN(1)
                                aNewCF.Type = Intuit.Ipp.Data.CustomFieldTypeEnum.StringType
                                NewCFAL.Add(aNewCF)
                                NewCFA(did) = aNewCF
                            Else
                                If CFN.Length = 1 Then
                                    aNewCF.DefinitionId = CStr(did + 1)
                                    ' we don't have the Name (descrip) just the value
                                    aNewCF.AnyIntuitObject = CFN(0)
                                    aNewCF.Type = Intuit.Ipp.Data.CustomFieldTypeEnum.StringType
                                    NewCFAL.Add(aNewCF)
                                    NewCFA(did) = aNewCF
                                End If
                            End If
                        End If
                    Next
                    ' The array always has one slot per input entry, so it is assigned whenever
                    ' pCFAR is non-empty, blank slots included.
                    If NewCFA IsNot Nothing Then
                        If NewCFA.Count > 0 Then
                            pOutInvoice.CustomField = NewCFA
                        End If
                    End If
                End If
            End If

            ' Without the line test the function succeeds here, leaving the header-only invoice in
            ' pOutInvoice; nothing is sent to the service.
            If Not pDoLineTest Then
                bOK = True
                GoTo TheExit
            End If

            ' In test mode the item named Test is fetched and used for one fixed line.
            Dim servicesI As QueryService(Of Intuit.Ipp.Data.Item) = New QueryService(Of Intuit.Ipp.Data.Item)(theContext)
            ss = "Select * From Item StartPosition 1 MaxResults 1"
            ss = "Select * From Item Where Name='Test'  MaxResults 1"
            Dim oneItem As Intuit.Ipp.Data.Item = servicesI.ExecuteIdsQuery(ss).FirstOrDefault()
            did = 3

            '***********************************
            '* Required so much
            Dim LineList As List(Of Line) = New List(Of Line)()

            Dim salesLine3 As New Line()
            Dim salesLine11 As New SalesItemLineDetail()
            Dim LineNum As Integer = 0

            ' Amount is Qty times UnitPrice: 4 × 25 = 100.
            salesLine3.Amount = CDec(100)
            salesLine3.AmountSpecified = True
            salesLine3.Description = "line 1"
            salesLine3.DetailType = Intuit.Ipp.Data.LineDetailTypeEnum.SalesItemLineDetail
            salesLine3.DetailTypeSpecified = True
            salesLine11.Qty = CDec(4)
            salesLine11.QtySpecified = True
            salesLine11.ItemRef = New ReferenceType With {.name = oneItem.Name, .Value = oneItem.Id}
            salesLine11.AnyIntuitObject = CDec(25)
            ' ItemElementName tells the serializer that AnyIntuitObject holds the unit price.
            salesLine11.ItemElementName = ItemChoiceType.UnitPrice
            ' The line uses the tax code value TAX.
            salesLine11.TaxCodeRef = New ReferenceType With {.Value = "TAX"}

            salesLine3.AnyIntuitObject = salesLine11
            LineList.Add(salesLine3)
            pOutInvoice.Line = LineList.ToArray()

            ' Errors from Add are caught here, so the service message becomes pOutReason and False
            ' is returned through the normal exit log.
            Try
                Dim y As Invoice = service.Add(pOutInvoice)
                bOK = (y IsNot Nothing)
                If bOK Then
                    pOutReason = "Invoice created OK "
                    pOutId = pOutInvoice.Id
                    pOutSyncToken = pOutInvoice.SyncToken
                Else
                    pOutReason = "Invoice could not be created "
                End If
            Catch ex As Exception
                did = 3
                str1 = ex.Source
                pOutReason = ex.Message
            End Try

        Catch ex As System.Exception
            ' Unexpected errors store the number and message in Ern and Erd and build a reason
            ' that includes any inner exception. The code then breaks into the debugger when
            ' MyTesting is on and reports through DoErrorsNoReturn with a yes/no continue prompt,
            ' after which control falls to TheExit and False is returned.
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "AB API Invoice Add Sub Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then
                pOutReason &= " " & ex.InnerException.Message
            End If
            TmpStr = Microsoft.VisualBasic.Right(ex.StackTrace, 10)

            If MyTesting Then
                Diagnostics.Debugger.Break()
            End If
            DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Hit YES to continue, NO to terminate", vbYesNo, vbNo, False, False, True, 1, True, Nothing)

        End Try
' This common exit logs the outcome and reason through fnDebug and returns bOK.
TheExit:
        s = "AB API Invoice Add Sub Exit " & bOK & " " & pOutReason
        Call fnDebug(s, 5, False, True, True, False, False)
        Return bOK
    End Function


End Class
