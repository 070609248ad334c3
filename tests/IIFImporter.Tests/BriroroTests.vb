Imports BRIRORO
Imports Intuit.Ipp.Data

''' <summary>
''' A company of the SDK stand-in in a temp folder (IPP_STANDIN_STORE), opened the way the program
''' does it: the sign-in profile saved to disk by QBAPIV3Cl and read back by QBCommonCL.QBOpen.
''' Each test gets its own realm and folder.
''' </summary>
Public Class BriroroTests
    Implements IDisposable

    Private ReadOnly Store As String = Path.Combine(Path.GetTempPath(), "brioro" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Com As New QBCommonCL

    Public Sub New()
        Directory.CreateDirectory(Store)
        Environment.SetEnvironmentVariable("IPP_STANDIN_STORE", Store)
        CommonStubNew.ProdPathGlobal = Store & Path.DirectorySeparatorChar
        QBAPIV3Cl.TheCyberKey = "test key"
        OpenNewRealm()
    End Sub

    ' A new realm's profile saved to disk and opened.
    Private Sub OpenNewRealm()
        QBAPIV3Cl._ippRealmOAuthProfile = New IppRealmOAuthProfile With {.realmId = Guid.NewGuid().ToString("N"), .accessToken = "token", .accessSecret = "secret"}
        Dim Reason As String = ""
        Assert.True(QBAPIV3Cl.saveProfileToDisk(Path.Combine(Store, "profile.dat"), False, "", Reason), Reason)
        Com.ProdPath = CommonStubNew.ProdPathGlobal
        Assert.True(Com.QBOpen("", True, False, "", False, True, "XML", Reason), Reason)
    End Sub

    ' QBClose also drops the lists QBAPIV3Cl keeps for the whole process.
    Public Sub Dispose() Implements IDisposable.Dispose
        Com.QBClose(True)
        Directory.Delete(Store, True)
    End Sub

    <Fact>
    Public Sub ListEntriesAreAddedAndFoundAgainByName()
        Dim Reason As String = "", Id As String = "", Found As String = ""
        Dim Cust As Customer = Nothing
        Assert.True(Com.CustomerAddSub("Acme Stores", pOutListID:=Id, pOutReason:=Reason), Reason)
        Assert.True(Com.CustomerQuerySub("Acme Stores", pOutListID:=Found, pOutRet:=Cust, pOutReason:=Reason), Reason)
        Assert.Equal(Id, Found)

        Dim Vend As Vendor = Nothing
        Assert.True(Com.VendorAddSub("Paper Mill", pOutVendor:=Vend, pOutListId:=Id, pOutReason:=Reason), Reason)
        Assert.Equal(Id, QBAPIV3Cl.QBAPIVendorQuerySub("Paper Mill", Nothing, "", "", "", "", "", "", Nothing, Reason).Single().Id)

        Dim Acct As Account = Nothing
        Assert.True(Com.AccountAddSub("Consulting Income", AccountTypeEnum.Income, pOutRetObj:=Acct, pOutListID:=Id, pOutReason:=Reason), Reason)
        Assert.True(QBAPIV3Cl.GetAccountNdx("Consulting Income", True) >= 0)

        Dim Itm As Item = Nothing
        Assert.True(Com.ItemServiceAddSub("Hourly Work", "Work by the hour", "25", "Consulting Income", pOutItemRet:=Itm, pOutId:=Id, pOutReason:=Reason), Reason)
        Assert.True(Com.ItemQuerySub("Hourly Work", pOutObj:=Itm, pOutReason:=Reason), Reason)
        Assert.Equal(Id, Itm.Id)
    End Sub

    ' After a switch to another company (QBClose, then QBOpen of another realm) the accounts,
    ' terms and payment methods of the first are not found by name in the second.
    <Fact>
    Public Sub ListsOfOneCompanyAreNotFoundInTheNext()
        Dim Reason As String = ""
        Assert.True(Com.AccountAddSub("Sales", AccountTypeEnum.Income, pOutReason:=Reason), Reason)
        Assert.True(Com.StandardTermsAddSub("Net 30", "30", pOutReason:=Reason), Reason)
        Assert.True(Com.PaymentMethodAddSub("Cash", pOutReason:=Reason), Reason)
        Assert.True(QBAPIV3Cl.GetAccountNdx("Sales") >= 0 AndAlso QBAPIV3Cl.GetTermNdx("Net 30") >= 0 AndAlso QBAPIV3Cl.GetPaymentMethodNdx("Cash") >= 0)
        Com.QBClose(True)
        OpenNewRealm()
        Assert.True(QBAPIV3Cl.GetAccountNdx("Sales") < 0)
        Assert.True(QBAPIV3Cl.GetTermNdx("Net 30") < 0)
        Assert.True(QBAPIV3Cl.GetPaymentMethodNdx("Cash") < 0)
    End Sub

    ' An item, an income account and a customer to sell to.
    Private Sub AddSaleables()
        Dim Reason As String = ""
        Assert.True(Com.AccountAddSub("Sales", AccountTypeEnum.Income, pOutReason:=Reason), Reason)
        Assert.True(Com.ItemServiceAddSub("Widget", "A widget", "25", "Sales", pOutReason:=Reason), Reason)
        Assert.True(Com.CustomerAddSub("Acme Stores", pOutReason:=Reason), Reason)
    End Sub

    <Fact>
    Public Sub InvoiceLinesReferenceTheItemAndTheServiceTotalsThem()
        AddSaleables()
        Dim Reason As String = ""
        Dim Lines As New List(Of Line)
        Assert.True(Com.InvoiceAddSub("Acme Stores", "2024-03-01", pRefNo:="INV-1001", pOutAddObj:=Com.InvoiceAdd, pOutReason:=Reason), Reason)
        Assert.True(Com.InvoiceLineAddSub("Acme Stores", Lines, "2024-03-01", "", "", "", "Widget", True, "2", "25", "50", "Two widgets", pOutReason:=Reason), Reason)
        Assert.True(Com.InvoiceLineAddSub("Acme Stores", Lines, "2024-03-01", "", "", "", "Widget", True, "1", "40", "40", "A large one", pOutReason:=Reason), Reason)
        ' Sent as the importer sends a built invoice: its lines set, then added through the service.
        Com.InvoiceAdd.Line = Lines.ToArray()
        QBAPIV3Cl.TheDataService.Add(Com.InvoiceAdd)

        Dim Found As Invoice = QBAPIV3Cl.QBAPIInvoiceQuerySub(Nothing, "", "", "", "INV-1001", "", "", "", "", "", "", "", "",
                                                              Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", "", Nothing, Nothing, "", False, False, "", False, Reason).Single()
        Assert.Equal("INV-1001", Found.DocNumber)
        Assert.Equal(90D, Found.TotalAmt)
        Assert.Equal("Widget", CType(Found.Line(0).AnyIntuitObject, SalesItemLineDetail).ItemRef.name)

        ' The same document number again is refused before anything is built.
        Assert.False(Com.InvoiceAddSub("Acme Stores", "2024-03-02", pRefNo:="INV-1001", pOutAddObj:=Com.InvoiceAdd, pOutReason:=Reason))
        Assert.StartsWith("Duplicate Transaction Document", Reason)
    End Sub

    <Fact>
    Public Sub UnknownNamesAndDuplicateNamesAreRefusedWithAReason()
        AddSaleables()
        Dim Reason As String = ""
        Dim Lines As New List(Of Line)
        Assert.True(Com.InvoiceAddSub("Acme Stores", "2024-03-01", pRefNo:="INV-2", pOutAddObj:=Com.InvoiceAdd, pOutReason:=Reason), Reason)
        Assert.False(Com.InvoiceLineAddSub("Acme Stores", Lines, "2024-03-01", "", "", "", "Gadget", True, "1", "5", "5", "", pOutReason:=Reason))
        Assert.Equal("Item Not found Gadget", Reason)
        Assert.Empty(Lines)

        Assert.False(Com.CustomerAddSub("Acme Stores", pOutReason:=Reason))
        Assert.Contains("Duplicate Name", Reason)
    End Sub

    ' A department three levels deep goes in under a two-level parent that is already there.
    <Fact>
    Public Sub DepartmentIsAddedUnderAnExistingTwoLevelParent()
        Dim Reason As String = ""
        QBAPIV3Cl.DepartmentSupported = True
        Assert.True(QBAPIV3Cl.QBAPIDepartmentAddSub("East:North:Store", pOutReason:=Reason), Reason)
        Assert.True(QBAPIV3Cl.QBAPIDepartmentAddSub("East:North:Shop", pOutReason:=Reason), Reason)
    End Sub

    ' A department taken off the lists is no longer found there; an index outside them removes nothing.
    <Fact>
    Public Sub ARemovedDepartmentIsNoLongerInTheLists()
        Dim Reason As String = ""
        QBAPIV3Cl.AddDepartmentToARFromObj(New Department With {.Name = "East", .FullyQualifiedName = "East", .Id = "7"})
        Assert.True(QBAPIV3Cl.RemoveDepartmentEntry(QBAPIV3Cl.GetDepartmentNdx("", "7", False, False), Reason), Reason)
        Assert.True(QBAPIV3Cl.GetDepartmentNdx("", "7", False, False) < 0)
        Assert.False(QBAPIV3Cl.RemoveDepartmentEntry(-1))
    End Sub

    ' A customer's web address that starts with https is stored as given.
    <Fact>
    Public Sub CustomerWebAddressKeepsItsHttpsScheme()
        Dim Reason As String = "", Cust As Customer = Nothing
        Assert.True(Com.CustomerAddSub("Acme Stores", pWeb:="https://acme.example", pOutReason:=Reason), Reason)
        Assert.True(Com.CustomerQuerySub("Acme Stores", pOutRet:=Cust, pOutReason:=Reason), Reason)
        Assert.Equal("https://acme.example", Cust.WebAddr.URI)
    End Sub

    ' The duplicate check of a vendor credit asks for its document number.
    <Fact>
    Public Sub AVendorCreditIsFoundByItsDocumentNumber()
        QBAPIV3Cl.TheDataService.Add(New VendorCredit With {.DocNumber = "VC-1"})
        Dim Reason As String = ""
        Dim Found As List(Of VendorCredit) = QBAPIV3Cl.QBAPIVendorCreditQuerySub(pDocNum:="VC-1", pOutReason:=Reason)
        Assert.True(Found IsNot Nothing AndAlso Found.Single().DocNumber = "VC-1", Reason)
    End Sub

    ' The bill payment import asks for the bills of a vendor by the vendor's name alone.
    <Fact>
    Public Sub BillsAndVendorCreditsAreFoundByTheVendorNameAlone()
        Dim Reason As String = "", Id As String = "", Other As String = ""
        Assert.True(Com.VendorAddSub("Paper Mill", pOutListId:=Id, pOutReason:=Reason), Reason)
        Assert.True(Com.VendorAddSub("Ink Works", pOutListId:=Other, pOutReason:=Reason), Reason)
        QBAPIV3Cl.TheDataService.Add(New Bill With {.DocNumber = "B-1", .VendorRef = New ReferenceType With {.Value = Id}})
        QBAPIV3Cl.TheDataService.Add(New Bill With {.DocNumber = "B-2", .VendorRef = New ReferenceType With {.Value = Other}})
        QBAPIV3Cl.TheDataService.Add(New VendorCredit With {.DocNumber = "VC-1", .VendorRef = New ReferenceType With {.Value = Id}})
        Assert.Equal("B-1", QBAPIV3Cl.QBAPIBillQuerySub(pName:="Paper Mill", pOutReason:=Reason)?.Single().DocNumber)
        Assert.Equal("VC-1", QBAPIV3Cl.QBAPIVendorCreditQuerySub(pName:="Paper Mill", pOutReason:=Reason)?.Single().DocNumber)
    End Sub

    ' The credit memo scan asks for those changed since a day, given as a date and a date and time.
    <Fact>
    Public Sub TheCreditMemoScanFindsACreditMemoChangedToday()
        Dim Reason As String = "", Id As String = ""
        Assert.True(Com.CustomerAddSub("Acme Stores", pOutListID:=Id, pOutReason:=Reason), Reason)
        QBAPIV3Cl.TheDataService.Add(New CreditMemo With {.DocNumber = "CM-1", .CustomerRef = New ReferenceType With {.Value = Id}})
        Assert.True(Com.CreditMemoQuerySub(pFromModDate:=Format(Now, "yyyy-MM-dd"), pFromModTime:=Format(Now, "yyyy-MM-dd HH:mm:ss"), pOutReason:=Reason), Reason)
        Assert.Equal("CM-1", Com.CreditMemoRetList.Single().DocNumber)
    End Sub

    ' An account the lists do not hold yet is found online by its number alone, as the importer
    ' looks up an account name that is a number.
    <Fact>
    Public Sub AnAccountOnlyOnlineIsFoundByNumber()
        Dim Reason As String = ""
        Assert.True(Com.AccountAddSub("Sales", AccountTypeEnum.Income, pOutReason:=Reason), Reason)
        Dim Rent As Account = QBAPIV3Cl.TheDataService.Add(New Account With {.Name = "Rent", .AcctNum = "6100", .AccountType = AccountTypeEnum.Expense, .AccountTypeSpecified = True})
        Dim N As Integer = QBAPIV3Cl.GetAccountNdx("", False, "", True, "6100")
        Assert.True(N >= 0)
        Assert.Equal(Rent.Id, QBAPIV3Cl.AccountIDAR(N))
    End Sub

    ' A bill payment by check, as the importer starts one from a BILLPMT record, carries the
    ' record's document number as its check number.
    <Fact>
    Public Sub BillPaymentByCheckCarriesTheCheckNumber()
        Dim Reason As String = ""
        Assert.True(Com.AccountAddSub("Checking", AccountTypeEnum.Bank, pOutReason:=Reason), Reason)
        Assert.True(Com.AccountAddSub("Accounts Payable", AccountTypeEnum.AccountsPayable, pOutReason:=Reason), Reason)
        Assert.True(Com.VendorAddSub("Paper Mill", pOutReason:=Reason), Reason)
        Dim Pmt As New BillPayment
        Assert.True(QBAPIV3Cl.QBAPIBillPaymentAddSub(Pmt, BillPaymentTypeEnum.Check, "40.00", "Paper Mill", Nothing, "Checking", Nothing, "Accounts Payable", Nothing, Nothing, Nothing, "03/06/2024", "777", False, "", pOutReason:=Reason), Reason)
        Assert.Equal("777", CType(Pmt.AnyIntuitObject, BillPaymentCheck).CheckDetail.CheckNum)
    End Sub

    ' A credit memo added with the to-print and to-email flags (IIF TOPRINT/TOSEND) is marked so.
    <Fact>
    Public Sub CreditMemoSetToPrintAndEmailIsMarkedSo()
        AddSaleables()
        Dim Reason As String = ""
        Dim Memo As CreditMemo = Nothing
        Assert.True(Com.CreditMemoAddSub("Acme Stores", "2024-03-01", pRefNo:="CM-1", pSetToPrint:=True, pSetToEmail:=True, pOutAddObj:=Memo, pOutReason:=Reason), Reason)
        Assert.Equal(PrintStatusEnum.NeedToPrint, Memo.PrintStatus)
        Assert.Equal(EmailStatusEnum.NeedToSend, Memo.EmailStatus)
    End Sub

    ' A vendor credit with a department (location) name, as the vendor credit import passes it,
    ' refers to that department by its id.
    <Fact>
    Public Sub AVendorCreditRefersToItsDepartmentById()
        Dim Reason As String = ""
        Dim VC As VendorCredit = Nothing
        Assert.True(Com.VendorAddSub("Paper Mill", pOutReason:=Reason), Reason)
        Dim DeptId As String = QBAPIV3Cl.TheDataService.Add(New Department With {.Name = "East"}).Id
        Assert.True(Com.VendorCreditAddSub(VC, "Paper Mill", "", "2024-03-01", "VC-1", pDepartment:="East", pDepartmentListId:="", pOutReason:=Reason), Reason)
        Assert.Equal(DeptId, VC.DepartmentRef.Value)
    End Sub

    ' A vendor credit naming a tax code the company does not hold is refused with the reason.
    <Fact>
    Public Sub AVendorCreditWithAnUnknownTaxCodeIsRefused()
        Dim Reason As String = "", VC As VendorCredit = Nothing
        Assert.True(Com.VendorAddSub("Paper Mill", pOutReason:=Reason), Reason)
        Assert.False(QBAPIV3Cl.QBAPIVendorCreditAddSub(VC, Nothing, "Paper Mill", "2024-03-01", "VC-1", pTaxCode:="Luxury", pOutReason:=Reason))
        Assert.Contains("not found Luxury", Reason)
    End Sub

    ' A terms name such as "Net5" with no due days given takes its due days from the name.
    <Fact>
    Public Sub NetTermsWithoutDueDaysTakeThemFromTheName()
        Dim Reason As String = "", T As Term = Nothing
        Assert.True(Com.StandardTermsAddSub("Net5", pOutRetObj:=T, pOutReason:=Reason), Reason)
        Assert.Equal(5, CInt(T.AnyIntuitObjects(0)))
    End Sub

    ' An employee's full name with a trailing space and no last name given still gives the last name.
    <Fact>
    Public Sub EmployeeNamesAreTakenFromAFullNameWithATrailingSpace()
        Dim Reason As String = "", Emp As Employee = Nothing
        Assert.True(Com.EmployeeAddSub(Emp, "John Smith ", pOutReason:=Reason), Reason)
        Assert.Equal("Smith", Emp.FamilyName)
    End Sub

    ' A new sign-in saved over a longer profile file is read back (the old bytes are gone).
    <Fact>
    Public Sub AProfileSavedOverALongerOneIsReadBack()
        Dim Reason As String = "", FFn As String = Path.Combine(Store, "profile.dat")
        QBAPIV3Cl._ippRealmOAuthProfile.accessSecret = New String("s"c, 400)
        Assert.True(QBAPIV3Cl.saveProfileToDisk(FFn, False, "", Reason), Reason)
        QBAPIV3Cl._ippRealmOAuthProfile.accessSecret = "secret"
        Assert.True(QBAPIV3Cl.saveProfileToDisk(FFn, False, "", Reason), Reason)
        Assert.Equal("secret", New QBAPIV3Cl().readProfileFromDisk(FFn, Reason)?.accessSecret)
    End Sub

    ' The deposit export asks for the deposits changed since a date.
    <Fact>
    Public Sub DepositsAreFoundByTheirLastUpdatedDate()
        Dim Reason As String = ""
        QBAPIV3Cl.TheDataService.Add(New Deposit With {.DocNumber = "D-1"})
        Dim Found = QBAPIV3Cl.QBAPIDepositQuerySub("", "", "", "", "", CType(-3, PaymentTypeEnum), "", "", Date.Today.AddDays(-1).ToString("yyyy-MM-dd"), pOutReason:=Reason)
        Assert.True(Found IsNot Nothing, Reason)
        Assert.Equal("D-1", Found.Single().DocNumber)
    End Sub

    ' Estimates and invoices asked for by a list of ids alone come back as just those.
    <Fact>
    Public Sub EstimatesAndInvoicesAreFoundByAnIdListAlone()
        Dim Reason As String = "", Id As String = ""
        Assert.True(Com.CustomerAddSub("Acme Stores", pOutListID:=Id, pOutReason:=Reason), Reason)
        Dim Cust As New ReferenceType With {.Value = Id}
        Dim Est As Estimate = QBAPIV3Cl.TheDataService.Add(New Estimate With {.DocNumber = "E-1", .CustomerRef = Cust})
        QBAPIV3Cl.TheDataService.Add(New Estimate With {.DocNumber = "E-2", .CustomerRef = Cust})
        Dim Inv As Invoice = QBAPIV3Cl.TheDataService.Add(New Invoice With {.DocNumber = "I-1", .CustomerRef = Cust})
        QBAPIV3Cl.TheDataService.Add(New Invoice With {.DocNumber = "I-2", .CustomerRef = Cust})
        Assert.Equal("E-1", QBAPIV3Cl.QBAPIEstimateQuerySub(pIDAR:={Est.Id}, pOutReason:=Reason).Single().DocNumber)
        Assert.Equal("I-1", QBAPIV3Cl.QBAPIInvoiceQuerySub(pIDAR:={Inv.Id}, pOutReason:=Reason).Single().DocNumber)
    End Sub

    ' Estimates asked for by a change date range come back only when changed within it.
    <Fact>
    Public Sub EstimatesAreFoundByTheirLastUpdatedDate()
        Dim Reason As String = "", Id As String = ""
        Assert.True(Com.CustomerAddSub("Acme Stores", pOutListID:=Id, pOutReason:=Reason), Reason)
        QBAPIV3Cl.TheDataService.Add(New Estimate With {.DocNumber = "E-1", .CustomerRef = New ReferenceType With {.Value = Id}})
        Dim Found = QBAPIV3Cl.QBAPIEstimateQuerySub(pModDateTo:=Date.Today.AddDays(-1).ToString("yyyy-MM-dd"), pOutReason:=Reason)
        Assert.True(Found IsNot Nothing, Reason)
        Assert.Empty(Found)
    End Sub

    ' Time activities asked for by a change date and time come back only when changed within them.
    <Fact>
    Public Sub TimeActivitiesAreFoundByTheirLastUpdatedDateAndTime()
        QBAPIV3Cl.TheDataService.Add(New TimeActivity With {.Description = "Work"})
        Dim Reason As String = "", Tomorrow As String = Date.Today.AddDays(1).ToString("yyyy-MM-dd")
        Assert.Empty(QBAPIV3Cl.QBAPITimeActivityQuerySub(pModDateFrom:=Tomorrow, pModTimeFrom:="08:00:00", pOutReason:=Reason))
        Assert.Empty(QBAPIV3Cl.QBAPITimeActivityQuerySub(pModDateTo:=Date.Today.AddDays(-1).ToString("yyyy-MM-dd"), pModTimeTo:="23:00:00", pOutReason:=Reason))
        Assert.Single(QBAPIV3Cl.QBAPITimeActivityQuerySub(pModDateFrom:=Date.Today.ToString("yyyy-MM-dd"), pModTimeFrom:="00:00:00", pModDateTo:=Tomorrow, pModTimeTo:="08:00:00", pOutReason:=Reason))
    End Sub

    ' A payment for a paid invoice, as the import sends it (PAID=Y, "Mark Invoice Paid via
    ' Payment"), is linked to that invoice and pays it.
    <Fact>
    Public Sub APaymentForAPaidInvoicePaysThatInvoice()
        Dim Reason As String = "", Id As String = "", Pmt As Payment = Nothing, Sent As Payment = Nothing
        Assert.True(Com.CustomerAddSub("Acme Stores", pOutListID:=Id, pOutReason:=Reason), Reason)
        Dim Inv As Invoice = QBAPIV3Cl.TheDataService.Add(New Invoice With {.DocNumber = "I-1", .CustomerRef = New ReferenceType With {.Value = Id}, .Line = {New Line With {.Amount = 50D, .AmountSpecified = True}}})
        Assert.True(Com.ReceivePaymentAddSub(Pmt, "", Id, "2024-03-01", "I-1", "50", pAutoApply:="BYTXNID", pTxnID:=Inv.Id, pOutRetObj:=Sent, pDoQBReq:=True, pOutReason:=Reason), Reason)
        Assert.Equal(0D, QBAPIV3Cl.QBAPIInvoiceQuerySub(pId:=Inv.Id, pOutReason:=Reason).Single().Balance)
    End Sub

    ' An item query that excludes one type gives the items of the other types.
    <Fact>
    Public Sub AnItemQueryExcludingATypeGivesTheOtherItems()
        QBAPIV3Cl.TheDataService.Add(New Item With {.Name = "Hourly Work", .Type = ItemTypeEnum.Service, .TypeSpecified = True})
        QBAPIV3Cl.TheDataService.Add(New Item With {.Name = "Box", .Type = ItemTypeEnum.NonInventory, .TypeSpecified = True})
        Dim Reason As String = ""
        Assert.Equal("Box", QBAPIV3Cl.QBAPIItemQuerySub("", pTypeStr:="Service", pTypeNot:=True, pOutReason:=Reason).Single().Name)
    End Sub

    ' A bill payment query whose matches fill more than one page gives them all.
    <Fact>
    Public Sub BillPaymentsBeyondTheFirstPageAreFound()
        For Each DocNum As String In {"BP-1", "BP-2", "BP-3"}
            QBAPIV3Cl.TheDataService.Add(New BillPayment With {.DocNumber = DocNum})
        Next
        Dim Reason As String = ""
        Assert.Equal(3, QBAPIV3Cl.QBAPIBillPaymentQuerySub(pMaxResults:="2", pOutReason:=Reason).Count)
    End Sub

    ' Estimates and invoices asked for by a change date with a time, or by a create date (with or
    ' without a time), come back only when changed or made within those bounds.
    <Fact>
    Public Sub EstimatesAndInvoicesAreFoundByAChangeTimeOrACreateDate()
        Dim Reason As String = "", Id As String = ""
        Dim Yesterday As String = Date.Today.AddDays(-1).ToString("yyyy-MM-dd"), Tomorrow As String = Date.Today.AddDays(1).ToString("yyyy-MM-dd")
        Assert.True(Com.CustomerAddSub("Acme Stores", pOutListID:=Id, pOutReason:=Reason), Reason)
        QBAPIV3Cl.TheDataService.Add(New Estimate With {.DocNumber = "E-1", .CustomerRef = New ReferenceType With {.Value = Id}})
        QBAPIV3Cl.TheDataService.Add(New Invoice With {.DocNumber = "I-1", .CustomerRef = New ReferenceType With {.Value = Id}})
        Assert.Empty(QBAPIV3Cl.QBAPIEstimateQuerySub(pModDateFrom:=Tomorrow, pModTimeFrom:="08:00", pOutReason:=Reason))
        Assert.Empty(QBAPIV3Cl.QBAPIInvoiceQuerySub(pModDateTo:=Yesterday, pModTimeTo:="23:00", pOutReason:=Reason))
        Assert.Empty(QBAPIV3Cl.QBAPIEstimateQuerySub(pCreateDateTo:=Yesterday, pCreateTimeTo:="23:00", pOutReason:=Reason))
        Assert.Empty(QBAPIV3Cl.QBAPIInvoiceQuerySub(pCreateDateFrom:=Tomorrow, pOutReason:=Reason))
        Assert.Equal("I-1", QBAPIV3Cl.QBAPIInvoiceQuerySub(pModDateFrom:=Yesterday, pModTimeFrom:="08:00", pOutReason:=Reason).Single().DocNumber)
    End Sub

    ' A sales tax code found by name comes back with its name in the name list.
    <Fact>
    Public Sub ASalesTaxCodeFoundByNameGivesItsName()
        QBAPIV3Cl.TheDataService.Add(New TaxCode With {.Name = "Tax", .Active = True})
        Dim Names() As String = Nothing, Reason As String = ""
        Assert.True(Com.SalesTaxCodeQuerySub("Tax", pAR:=Names, pOutReason:=Reason), Reason)
        Assert.Equal("Tax", Names(0))
    End Sub

    ' Customer types asked for come back in the caller's list.
    <Fact>
    Public Sub CustomerTypesComeBackInTheCallersList()
        QBAPIV3Cl.TheDataService.Add(New CustomerType With {.Name = "Retail", .Active = True})
        Dim Types As List(Of CustomerType) = Nothing, Reason As String = ""
        Assert.True(Com.CustomerTypeQuerySub("Retail", pOutLO:=Types, pOutReason:=Reason), Reason)
        Assert.Equal("Retail", Types?.Single().Name)
    End Sub

    ' The currencies come back with their ids.
    <Fact>
    Public Sub CurrenciesComeBackWithTheirIds()
        Dim Euro As CompanyCurrency = QBAPIV3Cl.TheDataService.Add(New CompanyCurrency With {.Code = "EUR", .Name = "Euro", .Active = True})
        Dim Ids() As String = Nothing, Reason As String = ""
        Assert.True(Com.CurrencyQuerySub(pOutIDAR:=Ids, pOutReason:=Reason), Reason)
        Assert.Equal(Euro.Id, Ids(0))
    End Sub

    ' Items asked for by a list of ids come back as just those.
    <Fact>
    Public Sub ItemsAreFoundByAnIdListAlone()
        AddSaleables()
        Dim Reason As String = "", Id As String = "", Found As List(Of Item) = Nothing, Col As Collection = Nothing
        Assert.True(Com.ItemServiceAddSub("Gadget", "A gadget", "5", "Sales", pOutId:=Id, pOutReason:=Reason), Reason)
        Assert.True(Com.ItemQuerySub(pListIDAR:={Id}, pOutItemsLO:=Found, pOutReason:=Reason), Reason)
        Assert.Equal("Gadget", Found.Single().Name)
        Assert.True(Com.ItemInventoryQuerySub(pListIDAR:={Id}, pCol:=Col, pOutReason:=Reason), Reason)
        Assert.Equal("Gadget", Col.Cast(Of Item).Single().Name)
        Assert.True(Com.ItemServiceQuerySub(pListIDAR:={Id}, pCol:=Col, pOutReason:=Reason), Reason)
        Assert.Equal("Gadget", Col.Cast(Of Item).Single().Name)
    End Sub

    ' An item service query finds the item by name.
    <Fact>
    Public Sub AnItemServiceQueryFindsTheItemByName()
        AddSaleables()
        Dim Reason As String = "", Col As Collection = Nothing
        Assert.True(Com.ItemServiceQuerySub("Widget", pCol:=Col, pOutReason:=Reason), Reason)
        Assert.Equal("Widget", Col.Cast(Of Item).Single().Name)
    End Sub

    ' Items asked for by a change date and time come back only when changed within them.
    <Fact>
    Public Sub ItemsAreFoundByTheirLastUpdatedDate()
        AddSaleables()
        Dim Reason As String = "", Found As List(Of Item) = Nothing, Before As Date = Now.AddHours(-1)
        Com.ItemQuerySub(pToModDate:=Format(Before, "yyyy-MM-dd"), pToModTime:=Format(Before, "HH:mm:ss"), pOutItemsLO:=Found, pOutReason:=Reason)
        Assert.Empty(Found)
        Assert.True(Com.ItemQuerySub(pFromModDate:=Format(Before, "yyyy-MM-dd"), pFromModTime:=Format(Before, "HH:mm:ss"), pOutItemsLO:=Found, pOutReason:=Reason), Reason)
        Assert.Equal("Widget", Found.Single().Name)
        Dim Col As Collection = Nothing
        Com.ItemInventoryQuerySub(pToModDate:=Format(Before, "yyyy-MM-dd"), pToModTime:=Format(Before, "HH:mm:ss"), pCol:=Col)
        Assert.Empty(Col)
        Assert.True(Com.ItemServiceQuerySub(pToModDate:=Format(Now.AddDays(-1), "yyyy-MM-dd"), pCol:=Col, pOutReason:=Reason), Reason)
        Assert.Empty(Col)
    End Sub

    ' Vendors asked for by a change date alone come back when changed since then.
    <Fact>
    Public Sub VendorsAreFoundByAChangeDateAlone()
        Dim Reason As String = "", Found As Vendor = Nothing
        Assert.True(Com.VendorAddSub("Paper Mill", pOutReason:=Reason), Reason)
        Assert.True(Com.VendorQuerySub(pFromModDate:=Format(Now.AddDays(-1), "yyyy-MM-dd"), pOutRetObj:=Found, pOutReason:=Reason), Reason)
        Assert.Equal("Paper Mill", Found.DisplayName)
    End Sub

    ' With the special-character options checked, the first pass sends the prepared request.
    <Fact>
    Public Sub ARequestWithTheSpecialCharacterOptionsSendsThePreparedRequest()
        Dim Session As New SessionStandIn
        Com.QBSessionManager = Session
        Com.qbDoRequest("Test", pRequestMsgSet:=Session, formSpecialchkRepSpecCharsB4DoChecked:=True, formSpecialchkRepSpecCharsChecked:=True)
        Assert.Equal(Session.ToXMLString(), Session.Sent)
    End Sub

    ' The desktop session manager and its request set in one: keeps the XML it was sent.
    Public Class SessionStandIn
        Public Sent As String = "none"
        Public Function ToXMLString() As String
            Return "<QBXMLMsgsRq/>"
        End Function
        Public Function DoRequestsFromXMLString(pXml As String) As Object
            Sent = pXml
            Return Nothing
        End Function
    End Class
End Class
