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
End Class
