Imports System.Diagnostics
Imports System.Net
Imports IIFImporter
Imports Intuit.Ipp.Data

''' <summary>
''' The program as ProgramFixture starts it, with what frmMain_Load sets up before an import (the
''' settings forms and control lists), and the sign-in service stand-in (stubs/SignInService) on a
''' free port with one user and one company of the SDK stand-in (its own store folder). Each test
''' connects the way the program does after a sign-in (QBOpenIt).
''' </summary>
Public Class ImportSession
    Inherits ProgramFixture
    Implements IDisposable

    Public ReadOnly Store As String = Path.Combine(Dir, "importstore")
    Private ReadOnly Server As Process

    Public Sub New()
        Dim Port As Integer
        Dim L As New Sockets.TcpListener(IPAddress.Loopback, 0)
        L.Start() : Port = CType(L.LocalEndpoint, IPEndPoint).Port : L.Stop()
        File.WriteAllText(Path.Combine(Dir, "users.json"), "{""Users"":[{""Email"":""t@example.com"",""Password"":""t"",""Companies"":[{""Name"":""Test Co"",""RealmId"":""4620816365"",""AccessToken"":""tok"",""AccessSecret"":""sec""}]}]}")
        Dim Exe As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "SignInService", "bin", "Release", "SignInService.exe"))
        Server = Process.Start(New ProcessStartInfo("mono", """" & Exe & """ " & Port & " """ & Path.Combine(Dir, "users.json") & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Server.StandardOutput.ReadLine()
        OAuth2URL = "http://127.0.0.1:" & Port & "/"
        Oauth2user = "t@example.com"
        FormSettingsBase.Logical_Form_Load()
        FormSettings.Logical_Form_Load()
        FormInternal.Logical_Form_Load()
        FormListMappings.Logical_Form_Load()
        FormMain.PopulateListOFs()
        FormMain.optStopOnNone.Checked = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Server.HasExited Then Server.Kill()
    End Sub
End Class

Public Class ImportTests
    Implements IClassFixture(Of ImportSession), IDisposable

    Private ReadOnly S As ImportSession
    Private ReadOnly Edition As Short

    Public Sub New(pS As ImportSession)
        S = pS
        Environment.SetEnvironmentVariable("IPP_STANDIN_STORE", S.Store)
        ' The edition a purchase would give (receive payments need it); the run stays a trial,
        ' so the trial's row limit is in force.
        Edition = thisPV : thisPV = pvGold
        Dim Reason As String = ""
        Assert.True(QBOpenIt(False, False, True, False, Reason), Reason)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        QBClose(False, "", "")
        thisPV = Edition
    End Sub

    ' Imports the lines as a file of the given extension through PreDoIt; returns the log.
    Private Function Import(pExt As String, ParamArray pLines() As String) As String
        Dim FFn As String = Path.Combine(ProgramFixture.Dir, "in" & Guid.NewGuid().ToString("N") & "." & pExt)
        File.WriteAllLines(FFn, pLines)
        ' PreDoIt takes the files selected in the file list before FileToImport.
        FormMain.filIIF.ClearSelected()
        FileToImport = FFn
        Dim Reason As String = ""
        FormMain.PreDoIt(Reason)
        Return Reason
    End Function

    ' What the company holds of one kind, asked through the service as the program asks it.
    Private Function Query(Of T)(pKind As String, pDocNumber As String) As T
        Return New Intuit.Ipp.QueryFilter.QueryService(Of T)(BRIRORO.QBAPIV3Cl.theContext).ExecuteIdsQuery("Select * From " & pKind & " Where DocNumber = '" & pDocNumber & "'").Single()
    End Function

    ' The run's log so far (the program keeps it open).
    Private Function LogText() As String
        CloseErrLog()
        Using F As New FileStream(TheErrFFN, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), Rd As New StreamReader(F)
            Return Rd.ReadToEnd()
        End Using
    End Function

    Private Const T As String = vbTab
    ' The accounts, a customer, a vendor and an item, then the transaction headers.
    Private Shared ReadOnly Lists() As String = {
        "!ACCNT" & T & "NAME" & T & "ACCNTTYPE",
        "ACCNT" & T & "Accounts Receivable" & T & "AR",
        "ACCNT" & T & "Accounts Payable" & T & "AP",
        "ACCNT" & T & "Sales" & T & "INC",
        "ACCNT" & T & "Supplies" & T & "EXP",
        "ACCNT" & T & "Checking" & T & "BANK",
        "!CUST" & T & "NAME" & T & "BADDR1",
        "CUST" & T & "Acme Stores" & T & "1 Main St",
        "!VEND" & T & "NAME",
        "VEND" & T & "Paper Mill",
        "!INVITEM" & T & "NAME" & T & "INVITEMTYPE" & T & "ACCNT" & T & "PRICE",
        "INVITEM" & T & "Widget" & T & "SERV" & T & "Sales" & T & "25",
        "!TRNS" & T & "TRNSTYPE" & T & "DATE" & T & "ACCNT" & T & "NAME" & T & "AMOUNT" & T & "DOCNUM" & T & "MEMO",
        "!SPL" & T & "TRNSTYPE" & T & "DATE" & T & "ACCNT" & T & "NAME" & T & "AMOUNT" & T & "DOCNUM" & T & "MEMO" & T & "INVITEM" & T & "QNTY" & T & "PRICE",
        "!ENDTRNS"}
    Private Shared ReadOnly Headers() As String = Lists.Skip(12).ToArray()

    Private Shared Function Invoice(pNo As String, pItem As String) As String()
        Return {"TRNS" & T & "INVOICE" & T & "03/01/2024" & T & "Accounts Receivable" & T & "Acme Stores" & T & "50" & T & pNo & T & "",
                "SPL" & T & "INVOICE" & T & "03/01/2024" & T & "Sales" & T & "" & T & "-50" & T & pNo & T & "" & T & pItem & T & "-2" & T & "25",
                "ENDTRNS"}
    End Function

    ' A credit memo of 50.00 for two Widgets.
    Private Shared Function CreditMemo(pNo As String, pCust As String, pDate As String) As String()
        Return {"TRNS" & T & "CREDIT MEMO" & T & pDate & T & "Accounts Receivable" & T & pCust & T & "-50" & T & pNo & T & "",
                "SPL" & T & "CREDIT MEMO" & T & pDate & T & "Sales" & T & "" & T & "50" & T & pNo & T & "" & T & "Widget" & T & "2" & T & "25",
                "ENDTRNS"}
    End Function

    <Fact>
    Public Sub IifListsAndTransactionsReachTheCompany()
        Dim R As String = Import("iif", Lists.Concat(Invoice("1001", "Widget")).Concat({
            "TRNS" & T & "BILL" & T & "03/02/2024" & T & "Accounts Payable" & T & "Paper Mill" & T & "-40" & T & "B-1" & T & "",
            "SPL" & T & "BILL" & T & "03/02/2024" & T & "Supplies" & T & "" & T & "40" & T & "B-1" & T & "",
            "ENDTRNS",
            "TRNS" & T & "GENERAL JOURNAL" & T & "03/03/2024" & T & "Checking" & T & "" & T & "100" & T & "JE-1" & T & "",
            "SPL" & T & "GENERAL JOURNAL" & T & "03/03/2024" & T & "Sales" & T & "" & T & "-100" & T & "JE-1" & T & "",
            "ENDTRNS"}).ToArray())
        Dim Log As String = LogText()
        Assert.True(R = "" AndAlso Not Log.Contains("ERROR") AndAlso Not Log.Contains("CRITICAL"), R & Log)
        Assert.Equal(50D, Query(Of Invoice)("Invoice", "1001").TotalAmt)
        Assert.Equal("Paper Mill", Query(Of Bill)("Bill", "B-1").VendorRef.name)
        Assert.Equal(2, Query(Of JournalEntry)("JournalEntry", "JE-1").Line.Length)
        ' The results window shows each added row on its tab.
        Dim Shown = Function(L As Windows.Forms.ListView) L.Items.Cast(Of Windows.Forms.ListViewItem)().Select(Function(I) I.SubItems(7).Text).ToList()
        With IIFImporter.My.MyProject.Forms.frmImportResults
            Assert.True(.Visible)
            Assert.Contains(Shown(.lvwTrans), Function(M) M.Contains("RefNo=JE-1"))
            Assert.Contains(Shown(.lvwTrans), Function(M) M.Contains("RefNo=B-1"))
            Assert.Contains(Shown(.lvwCustomers), Function(M) M.Contains("Name=Acme Stores"))
            Assert.Contains(Shown(.lvwVendors), Function(M) M.Contains("Name=Paper Mill"))
            Assert.Contains(Shown(.lvwAccounts), Function(M) M.Contains("Name=Checking"))
        End With
    End Sub

    ' A payment file of a later run is applied to the invoice and the bill an earlier run imported.
    <Fact>
    Public Sub PaymentsAreAppliedToAnImportedInvoiceAndBill()
        Import("iif", Lists.Concat(Invoice("2001", "Widget")).Concat({
            "TRNS" & T & "BILL" & T & "03/02/2024" & T & "Accounts Payable" & T & "Paper Mill" & T & "-40" & T & "B-7" & T & "",
            "SPL" & T & "BILL" & T & "03/02/2024" & T & "Supplies" & T & "" & T & "40" & T & "B-7" & T & "",
            "ENDTRNS"}).ToArray())
        Dim R As String = Import("iif", Headers.Concat({
            "TRNS" & T & "PAYMENT" & T & "03/05/2024" & T & "Checking" & T & "Acme Stores" & T & "50" & T & "P-1" & T & "",
            "SPL" & T & "PAYMENT" & T & "03/05/2024" & T & "Accounts Receivable" & T & "Acme Stores" & T & "-50" & T & "2001" & T & "",
            "ENDTRNS",
            "TRNS" & T & "BILLPMT" & T & "03/06/2024" & T & "Checking" & T & "Paper Mill" & T & "-40" & T & "777" & T & "",
            "SPL" & T & "BILLPMT" & T & "03/06/2024" & T & "Accounts Payable" & T & "Paper Mill" & T & "40" & T & "B-7" & T & "",
            "ENDTRNS"}).ToArray())
        Dim Log As String = LogText()
        Assert.True(R = "" AndAlso Not Log.Contains("ERROR") AndAlso Not Log.Contains("CRITICAL"), R & Log)
        Assert.Equal(50D, Query(Of Payment)("Payment", "P-1").TotalAmt)
        Assert.Equal(0D, Query(Of Invoice)("Invoice", "2001").Balance)
        Assert.Equal(0D, Query(Of Bill)("Bill", "B-7").Balance)
    End Sub
    ' Accounts from a CSV file whose column names frmListMappings maps to the IIF names, after a
    ' transaction file of the same run.
    <Fact>
    Public Sub CsvAccountsAreImportedThroughTheColumnMappings()
        Import("iif", Lists.Concat(Invoice("6001", "Widget")).ToArray())
        FormMain.cboInputType.Text = "Accounts"
        FormListMappings.chkRepActiveAccnt.Checked = True
        FormListMappings.txtRepListAccnt(0).Text = "Account Name" : FormListMappings.cboRepAccnt(0).Text = "NAME"
        FormListMappings.txtRepListAccnt(1).Text = "Kind" : FormListMappings.cboRepAccnt(1).Text = "ACCNTTYPE"
        Dim R As String
        Try
            R = Import("csv", "Account Name,Kind", "Travel,EXP", """Meals, Staff"",EXP")
        Finally
            FormMain.cboInputType.Text = "IIF"
        End Try
        Dim Log As String = LogText()
        Assert.True(R = "" AndAlso Not Log.Contains("ERROR") AndAlso Not Log.Contains("CRITICAL"), R & Log)
        Dim Found = New Intuit.Ipp.QueryFilter.QueryService(Of Account)(BRIRORO.QBAPIV3Cl.theContext).ExecuteIdsQuery("Select * From Account").Where(Function(a) a.AccountType = AccountTypeEnum.Expense).Select(Function(a) a.Name).ToList()
        Assert.Contains("Travel", Found)
        Assert.Contains("Meals, Staff", Found)
    End Sub
    ' Vendors from a CSV file whose column "Co" two vendor mapping rows name, the second with a
    ' drop-down name the import doesn't know (CUSTFLD4): the vendor goes in with no error.
    <Fact>
    Public Sub AVendorColumnMappedTwiceWithOneUnknownTargetIsStillMapped()
        Dim R As String
        FormMain.cboInputType.Text = "Vendors"
        FormListMappings.chkRepActiveVendors.Checked = True
        FormListMappings.txtRepListVendor(0).Text = "Co" : FormListMappings.cboRepVendor(0).Text = "NAME"
        FormListMappings.txtRepListVendor(1).Text = "Co" : FormListMappings.cboRepVendor(1).Text = "CUSTFLD4"
        Try
            R = Import("csv", "Co", "Twice Mapped Supply")
        Finally
            FormMain.cboInputType.Text = "IIF"
            FormListMappings.chkRepActiveVendors.Checked = False
            FormListMappings.txtRepListVendor(0).Text = "" : FormListMappings.cboRepVendor(0).Text = ""
            FormListMappings.txtRepListVendor(1).Text = "" : FormListMappings.cboRepVendor(1).Text = ""
        End Try
        Dim Log As String = LogText()
        Assert.True(R = "" AndAlso Not Log.Contains("ERROR"), R & Log)
        Assert.True(New Intuit.Ipp.QueryFilter.QueryService(Of Vendor)(BRIRORO.QBAPIV3Cl.theContext).ExecuteIdsQuery("Select * From Vendor Where DisplayName = 'Twice Mapped Supply'").Any(), Log)
    End Sub
    ' Rows the code refuses are reported and left out while the rest of the file goes in: an
    ' unknown account (accounts not added when missing), a document number already in the
    ' company (option: error), a record of no known type.
    <Fact>
    Public Sub RefusedRowsAreReportedAndTheRestIsImported()
        FormMain.optDupReceivablesErr.Checked = True
        FormMain.chkQBIIFSimulation.Checked = False
        Dim R As String = Import("iif", Lists.Concat({
            "TRNS" & T & "BILL" & T & "03/02/2024" & T & "Accounts Payable" & T & "Paper Mill" & T & "-40" & T & "B-9" & T & "",
            "SPL" & T & "BILL" & T & "03/02/2024" & T & "Nowhere" & T & "" & T & "40" & T & "B-9" & T & "",
            "ENDTRNS"}).Concat(Invoice("4001", "Widget")).Concat(Invoice("4001", "Widget")).Concat({
            "BOGUS" & T & "x",
            "TRNS" & T & "GENERAL JOURNAL" & T & "03/03/2024" & T & "Checking" & T & "" & T & "100" & T & "JE-9" & T & "",
            "SPL" & T & "GENERAL JOURNAL" & T & "03/03/2024" & T & "Sales" & T & "" & T & "-100" & T & "JE-9" & T & "",
            "ENDTRNS"}).ToArray())
        FormMain.chkQBIIFSimulation.Checked = True
        Dim Log As String = LogText()
        Dim Errs As String() = Log.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(l) l.Contains(vbTab & "ERROR" & vbTab)).ToArray()
        Assert.True(Errs.Any(Function(l) l.Contains("Nowhere")), Log)
        Assert.True(Errs.Any(Function(l) l.Contains("Duplicate") AndAlso l.Contains("4001")), Log)
        Assert.Contains("Unknown Line Type BOGUS", Log)
        Assert.Empty(New Intuit.Ipp.QueryFilter.QueryService(Of Bill)(BRIRORO.QBAPIV3Cl.theContext).ExecuteIdsQuery("Select * From Bill Where DocNumber = 'B-9'"))
        Assert.Equal(50D, Query(Of Invoice)("Invoice", "4001").TotalAmt)
        Assert.Equal(2, Query(Of JournalEntry)("JournalEntry", "JE-9").Line.Length)
    End Sub

    ' HTTP download and import (File menu, frmHTTPSettings' address) against a local HTTP server,
    ' with the edition the HTTP jobs need: a file the server lacks is reported as a failure; one it
    ' has is imported, with the summary on the status line.
    <Fact>
    Public Sub HttpDownloadAndImportReportsAMissingFileAndImportsAPresentOne()
        Dim Web As String = Path.Combine(ProgramFixture.Dir, "web" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(Web, "out"))
        File.WriteAllLines(Path.Combine(Web, "je.iif"), Lists.Take(6).Concat(Headers).Concat({
            "TRNS" & T & "GENERAL JOURNAL" & T & "03/03/2024" & T & "Checking" & T & "" & T & "100" & T & "JE-W" & T & "",
            "SPL" & T & "GENERAL JOURNAL" & T & "03/03/2024" & T & "Sales" & T & "" & T & "-100" & T & "JE-W" & T & "",
            "ENDTRNS"}).ToArray())
        Dim L As New Sockets.TcpListener(IPAddress.Loopback, 0)
        L.Start() : Dim Port As Integer = CType(L.LocalEndpoint, IPEndPoint).Port : L.Stop()
        Dim Server As Process = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-m http.server " & Port & " --bind 127.0.0.1 --directory """ & Web & """") With {.UseShellExecute = False, .RedirectStandardError = True})
        Server.BeginErrorReadLine()
        Dim H As frmHTTPSettings = IIFImporter.My.MyProject.Forms.frmHTTPSettings
        H.Logical_Form_Load(0, "")
        Dim Saved() As String = {H.txtBaseURL.Text, H.txtHTTPOutPath.Text, H.txtHTTPOutFn.Text, FileToImport}
        Try
            thisPV = pvPlatinum
            H.txtHTTPOutPath.Text = Path.Combine(Web, "out")
            H.txtHTTPOutFn.Text = ""
            For i As Integer = 1 To 50
                Try
                    Using C As New Sockets.TcpClient("127.0.0.1", Port)
                    End Using
                    Exit For
                Catch ex As Sockets.SocketException
                    Threading.Thread.Sleep(100)
                End Try
            Next
            H.txtBaseURL.Text = "http://127.0.0.1:" & Port & "/missing.iif"
            FormMain.HTTPDownloadAndImportToolStripMenuItem.PerformClick()
            Assert.Contains("(404)", FormMain.lblMsg.Text)
            H.txtBaseURL.Text = "http://127.0.0.1:" & Port & "/je.iif"
            FormMain.HTTPDownloadAndImportToolStripMenuItem.PerformClick()
            Assert.StartsWith("Import complete, Files=1, errs=0", FormMain.lblMsg.Text)
            Assert.Equal(2, Query(Of JournalEntry)("JournalEntry", "JE-W").Line.Length)
        Finally
            Server.Kill()
            H.txtBaseURL.Text = Saved(0) : H.txtHTTPOutPath.Text = Saved(1) : H.txtHTTPOutFn.Text = Saved(2) : FileToImport = Saved(3)
        End Try
    End Sub

    ' Two invoices of one file for two customers the file adds: each goes to its own customer.
    <Fact>
    Public Sub EachInvoiceOfAFileGoesToItsOwnCustomer()
        Dim R As String = Import("iif", {"!CUST" & T & "NAME", "CUST" & T & "Alpha Co", "CUST" & T & "Beta LLC"}.Concat(Lists).Concat({
            "TRNS" & T & "INVOICE" & T & "03/01/2024" & T & "Accounts Receivable" & T & "Alpha Co" & T & "100" & T & "V3INV1" & T & "",
            "SPL" & T & "INVOICE" & T & "03/01/2024" & T & "Sales" & T & "" & T & "-100" & T & "V3INV1" & T & "" & T & "Widget" & T & "-4" & T & "25",
            "ENDTRNS",
            "TRNS" & T & "INVOICE" & T & "03/02/2024" & T & "Accounts Receivable" & T & "Beta LLC" & T & "150" & T & "V3INV2" & T & "",
            "SPL" & T & "INVOICE" & T & "03/02/2024" & T & "Sales" & T & "" & T & "-150" & T & "V3INV2" & T & "" & T & "Widget" & T & "-6" & T & "25",
            "ENDTRNS"}).ToArray())
        Assert.True(R = "", R & LogText())
        Assert.Equal("Alpha Co", Query(Of Invoice)("Invoice", "V3INV1").CustomerRef.name)
        Assert.Equal("Beta LLC", Query(Of Invoice)("Invoice", "V3INV2").CustomerRef.name)
    End Sub
    ' Two payments of one file from customers with no open invoice: each is added as its own.
    <Fact>
    Public Sub EachPaymentOfAFileIsAddedForItsOwnCustomer()
        Dim R As String = Import("iif", {"!ACCNT" & T & "NAME" & T & "ACCNTTYPE", "ACCNT" & T & "Undeposited Funds" & T & "OCASSET",
            "!CUST" & T & "NAME", "CUST" & T & "Gamma Inc", "CUST" & T & "Delta Co"}.Concat(Headers).Concat({
            "TRNS" & T & "PAYMENT" & T & "03/05/2024" & T & "Undeposited Funds" & T & "Gamma Inc" & T & "30" & T & "PG-1" & T & "",
            "SPL" & T & "PAYMENT" & T & "03/05/2024" & T & "Accounts Receivable" & T & "Gamma Inc" & T & "-30" & T & "I-901" & T & "",
            "ENDTRNS",
            "TRNS" & T & "PAYMENT" & T & "03/06/2024" & T & "Undeposited Funds" & T & "Delta Co" & T & "45" & T & "PD-1" & T & "",
            "SPL" & T & "PAYMENT" & T & "03/06/2024" & T & "Accounts Receivable" & T & "Delta Co" & T & "-45" & T & "I-902" & T & "",
            "ENDTRNS"}).ToArray())
        Assert.True(R = "", R & LogText())
        Assert.Equal("Gamma Inc", Query(Of Payment)("Payment", "PG-1").CustomerRef.name)
        Assert.Equal(45D, Query(Of Payment)("Payment", "PD-1").TotalAmt)
        Assert.Equal("Delta Co", Query(Of Payment)("Payment", "PD-1").CustomerRef.name)
    End Sub
    ' A "Payments Received listing" PDF adds its payment for the customer it names, as it is named.
    <Fact>
    Public Sub APdfPaymentGoesToTheCustomerItNames()
        Import("iif", {"!ACCNT" & T & "NAME" & T & "ACCNTTYPE", "ACCNT" & T & "Undeposited Funds" & T & "OCASSET"}.Concat(Lists).ToArray())
        Dim Pdf As New UglyToad.PdfPig.Writer.PdfDocumentBuilder()
        Dim Font = Pdf.AddStandard14Font(UglyToad.PdfPig.Fonts.Standard14Fonts.Standard14Font.Helvetica)
        Dim Page = Pdf.AddPage(UglyToad.PdfPig.Content.PageSize.Letter)
        Page.AddText("Payments Received listing", 11, New UglyToad.PdfPig.Core.PdfPoint(50, 750), Font)
        Page.AddText("03/07/24 P100 PDF-1 30.00 Acme Stores", 11, New UglyToad.PdfPig.Core.PdfPoint(50, 730), Font)
        FileToImport = Path.Combine(ProgramFixture.Dir, "in" & Guid.NewGuid().ToString("N") & ".pdf")
        File.WriteAllBytes(FileToImport, Pdf.Build())
        FormMain.filIIF.ClearSelected()
        Dim R As String = ""
        FormMain.PreDoIt(R)
        Assert.True(R = "", R & LogText())
        Assert.Equal("Acme Stores", Query(Of Payment)("Payment", "PDF-1").CustomerRef.name)
    End Sub
    ' A name with the wildcard that starts two customers' names, answered "continue using the
    ' first": the invoice goes to the first customer found, not to another customer of the company.
    <Fact>
    Public Sub AWildcardNameOfTwoCustomersGoesToTheFirstOfThem()
        Import("iif", Lists.Concat({"!CUST" & T & "NAME", "CUST" & T & "Zeta North", "CUST" & T & "Zeta South"}).ToArray())
        thisPV = pvDiamond
        FormMain.txtNameWildCards.Text = "*"
        Try
            Import("iif", Headers.Concat(Invoice("WC-1", "Widget").Select(Function(L) L.Replace("Acme Stores", "Zeta*"))).ToArray())
        Finally
            FormMain.txtNameWildCards.Text = ""
        End Try
        Assert.StartsWith("Zeta ", Query(Of Invoice)("Invoice", "WC-1").CustomerRef.name)
    End Sub
    ' An item whose COGS account is missing, with accounts added when missing (the default): the
    ' account is added as a Cost of Goods Sold account.
    <Fact>
    Public Sub AMissingCogsAccountOfAnItemIsAddedAsCostOfGoodsSold()
        Import("iif", Lists.Take(6).Concat({
            "!INVITEM" & T & "NAME" & T & "INVITEMTYPE" & T & "ACCNT" & T & "COGSACCNT" & T & "PRICE",
            "INVITEM" & T & "Gadget" & T & "SERV" & T & "Sales" & T & "Gadget Costs" & T & "5"}).ToArray())
        Assert.Equal(AccountTypeEnum.CostofGoodsSold, New Intuit.Ipp.QueryFilter.QueryService(Of Account)(BRIRORO.QBAPIV3Cl.theContext).ExecuteIdsQuery("Select * From Account Where Name = 'Gadget Costs'").Single().AccountType)
    End Sub
    ' A check's payee address (ADDR1 to ADDR5 of its TRNS line) is sent a line for each field:
    ' the second field once, and the fifth kept.
    <Fact>
    Public Sub ACheckSendsEachLineOfThePayeeAddressOnce()
        Dim R As String = Import("iif", Lists.Take(12).Concat({
            "!TRNS" & T & "TRNSTYPE" & T & "DATE" & T & "ACCNT" & T & "NAME" & T & "AMOUNT" & T & "DOCNUM" & T & "ADDR1" & T & "ADDR2" & T & "ADDR3" & T & "ADDR4" & T & "ADDR5",
            Lists(13), Lists(14),
            "TRNS" & T & "CHECK" & T & "03/04/2024" & T & "Checking" & T & "Paper Mill" & T & "-30" & T & "CK-1" & T & "Paper Mill" & T & "1 Mill Rd" & T & "Suite 5" & T & "" & T & "Springfield",
            "SPL" & T & "CHECK" & T & "03/04/2024" & T & "Supplies" & T & "" & T & "30" & T & "CK-1" & T & "",
            "ENDTRNS"}).ToArray())
        Assert.True(R = "", R & LogText())
        Dim A As PhysicalAddress = Query(Of Purchase)("Purchase", "CK-1").RemitToAddr
        Assert.Equal({"Paper Mill", "1 Mill Rd", "Suite 5", "Springfield"}, {A.Line1, A.Line2, A.Line3, A.Line4})
    End Sub
    ' A journal entry whose amount is mistyped (debit 0.00, credit 12.50) does not balance: the
    ' service refuses it, so the row is logged as an error and nothing is stored.
    <Fact>
    Public Sub AnUnbalancedJournalEntryIsLoggedAsAnErrorAndNotStored()
        Import("iif", Lists.Concat({
            "TRNS" & T & "GENERAL JOURNAL" & T & "03/03/2024" & T & "Checking" & T & "" & T & "12x.50" & T & "JE-X" & T & "",
            "SPL" & T & "GENERAL JOURNAL" & T & "03/03/2024" & T & "Sales" & T & "" & T & "-12.50" & T & "JE-X" & T & "",
            "ENDTRNS"}).ToArray())
        Dim Log As String = LogText()
        Assert.True(Log.Split({vbCrLf, vbLf}, StringSplitOptions.None).Any(Function(l) l.Contains(vbTab & "ERROR" & vbTab) AndAlso l.Contains("JE-X")), Log)
        Assert.Empty(New Intuit.Ipp.QueryFilter.QueryService(Of JournalEntry)(BRIRORO.QBAPIV3Cl.theContext).ExecuteIdsQuery("Select * From JournalEntry Where DocNumber = 'JE-X'"))
    End Sub
    ' An invoice for no customer after another invoice of the file is logged as an error and not
    ' stored, also not under the invoice before it; its Redo file keeps all its lines, so once
    ' mended there it is imported with its line.
    <Fact>
    Public Sub AnInvoiceForNoCustomerIsNotStoredUnderTheOneBeforeIt()
        Dim Refused() As String = Invoice("7002", "Widget").Select(Function(L) L.Replace("Acme Stores", "")).ToArray()
        Import("iif", Lists.Concat(Invoice("7001", "Widget")).Concat(Refused).ToArray())
        Assert.Single(New Intuit.Ipp.QueryFilter.QueryService(Of Invoice)(BRIRORO.QBAPIV3Cl.theContext).ExecuteIdsQuery("Select * From Invoice Where DocNumber = '7001'"))
        Dim Redo() As String = File.ReadAllLines(RedoFFN)
        Assert.Equal(Refused, Redo.Skip(Redo.Length - 3))
        Import("iif", Redo.Select(Function(L) L.Replace(Refused(0), Invoice("7002", "Widget")(0))).ToArray())
        Assert.Equal(50D, Query(Of Invoice)("Invoice", "7002").TotalAmt)
        Assert.Contains("Customer name is missing", LogText())
    End Sub

    ' An invoice line with a price in cents and no amount is worth price times quantity.
    <Fact>
    Public Sub AnInvoiceLineWithNoAmountTakesThePriceInCents()
        Import("iif", Lists.Concat(Invoice("7101", "Widget").Select(Function(L) L.Replace("-50" & T & "7101" & T & "" & T & "Widget" & T & "-2" & T & "25", "" & T & "7101" & T & "" & T & "Widget" & T & "-2" & T & "12.50"))).ToArray())
        Assert.Equal(25D, Query(Of Invoice)("Invoice", "7101").TotalAmt)
    End Sub
    ' An estimate and a credit memo to print but not to send are not marked for e-mail.
    <Fact>
    Public Sub ToPrintWithoutToSendDoesNotMarkForEmail()
        Import("iif", Lists.Take(12).Concat({Lists(12) & T & "TOPRINT" & T & "ToSend", Lists(13), Lists(14),
            "TRNS" & T & "ESTIMATE" & T & "03/01/2024" & T & "Accounts Receivable" & T & "Acme Stores" & T & "50" & T & "E-P" & T & "" & T & "Y" & T & "N",
            "SPL" & T & "ESTIMATE" & T & "03/01/2024" & T & "Sales" & T & "" & T & "-50" & T & "E-P" & T & "" & T & "Widget" & T & "-2" & T & "25",
            "ENDTRNS"}).Concat(CreditMemo("CM-P", "Acme Stores", "03/06/2024").Select(Function(L) If(L.StartsWith("TRNS"), L & T & "Y" & T & "N", L))).ToArray())
        Assert.Equal(EmailStatusEnum.NotSet, Query(Of Estimate)("Estimate", "E-P").EmailStatus)
        Assert.Equal(EmailStatusEnum.NotSet, Query(Of CreditMemo)("CreditMemo", "CM-P").EmailStatus)
    End Sub
    ' A customer first met on an invoice takes the ship-to country of the invoice's line.
    <Fact>
    Public Sub ACustomerAddedFromAnInvoiceTakesTheShipToCountry()
        Import("iif", Lists.Take(12).Concat({Lists(12) & T & "SADDR1" & T & "SCOUNTRY", Lists(13), Lists(14)}).Concat(Invoice("7201", "Widget").Select(Function(L) If(L.StartsWith("TRNS"), L.Replace("Acme Stores", "Omega Farms") & T & "9 Farm Ln" & T & "Canada", L))).ToArray())
        Assert.Equal("Canada", New Intuit.Ipp.QueryFilter.QueryService(Of Customer)(BRIRORO.QBAPIV3Cl.theContext).ExecuteIdsQuery("Select * From Customer Where DisplayName = 'Omega Farms'").Single().ShipAddr?.Country)
    End Sub
    ' Credit memos with the Auto apply option, after a payment file of the run, are added and
    ' each applied to its own customer's invoice.
    <Fact>
    Public Sub AnAutoAppliedCreditMemoIsAppliedToTheInvoice()
        Import("iif", {"!CUST" & T & "NAME", "CUST" & T & "Kappa Ltd", "CUST" & T & "Lambda Co", "CUST" & T & "Mu Inc"}.Concat(Lists).Concat({
            "TRNS" & T & "INVOICE" & T & "03/01/2024" & T & "Accounts Receivable" & T & "Kappa Ltd" & T & "200" & T & "CMI-1" & T & "",
            "SPL" & T & "INVOICE" & T & "03/01/2024" & T & "Sales" & T & "" & T & "-200" & T & "CMI-1" & T & "" & T & "Widget" & T & "-8" & T & "25",
            "ENDTRNS",
            "TRNS" & T & "INVOICE" & T & "03/02/2024" & T & "Accounts Receivable" & T & "Mu Inc" & T & "100" & T & "CMI-2" & T & "",
            "SPL" & T & "INVOICE" & T & "03/02/2024" & T & "Sales" & T & "" & T & "-100" & T & "CMI-2" & T & "" & T & "Widget" & T & "-4" & T & "25",
            "ENDTRNS",
            "TRNS" & T & "PAYMENT" & T & "03/05/2024" & T & "Checking" & T & "Lambda Co" & T & "30" & T & "CMP-1" & T & "",
            "SPL" & T & "PAYMENT" & T & "03/05/2024" & T & "Accounts Receivable" & T & "Lambda Co" & T & "-30" & T & "X-1" & T & "",
            "ENDTRNS"}).ToArray())
        FormMain.optCMApplyAuto.Checked = True
        Dim R As String
        Try
            R = Import("iif", Headers.Concat(CreditMemo("CM-1", "Kappa Ltd", "03/06/2024")).Concat(CreditMemo("CM-5", "Mu Inc", "03/06/2024")).Concat(CreditMemo("CM-2", "Lambda Co", "03/06/2024")).ToArray())
        Finally
            FormMain.optCMApplyDont.Checked = True
        End Try
        Dim Log As String = LogText()
        Assert.True(R = "" AndAlso Not Log.Contains("ERROR") AndAlso Not Log.Contains("CRITICAL"), R & Log)
        Assert.Equal(0D, Query(Of CreditMemo)("CreditMemo", "CM-1").Balance)
        Assert.Equal(150D, Query(Of Invoice)("Invoice", "CMI-1").Balance)
        ' A memo for a second customer reduces that customer's own invoice.
        Assert.Equal(50D, Query(Of Invoice)("Invoice", "CMI-2").Balance)
        ' One for a customer with no open invoice is added unapplied, for its own amount; with
        ' "Don't create if Error" it is reported and not added, while one that finds its invoice is.
        Assert.Equal(50D, Query(Of CreditMemo)("CreditMemo", "CM-2").Balance)
        FormMain.optCMApplyAuto.Checked = True
        FormMain.chkCMADontCreateIfErr.Checked = True
        Try
            Import("iif", Headers.Concat(CreditMemo("CM-3", "Lambda Co", "03/07/2024")).Concat(CreditMemo("CM-4", "Kappa Ltd", "03/07/2024")).ToArray())
        Finally
            FormMain.chkCMADontCreateIfErr.Checked = False
            FormMain.optCMApplyDont.Checked = True
        End Try
        ' Reported once.
        Assert.Equal(2, Split(LogText(), "No Matching Customer Invoices found for this customer, Cust=Lambda Co").Length)
        Assert.Empty(New Intuit.Ipp.QueryFilter.QueryService(Of CreditMemo)(BRIRORO.QBAPIV3Cl.theContext).ExecuteIdsQuery("Select * From CreditMemo Where DocNumber = 'CM-3'"))
        Assert.Equal(100D, Query(Of Invoice)("Invoice", "CMI-1").Balance)
    End Sub

    ' A credit card charge is reported in the log with its amount, as the other transactions are.
    <Fact>
    Public Sub ACreditCardChargeIsLoggedWithItsAmount()
        Import("iif", {"!ACCNT" & T & "NAME" & T & "ACCNTTYPE", "ACCNT" & T & "Visa" & T & "CCARD"}.Concat(Lists).Concat({
            "TRNS" & T & "CREDIT CARD" & T & "03/04/2024" & T & "Visa" & T & "Paper Mill" & T & "-40" & T & "CC-1" & T & "",
            "SPL" & T & "CREDIT CARD" & T & "03/04/2024" & T & "Supplies" & T & "" & T & "40" & T & "CC-1" & T & "",
            "ENDTRNS"}).ToArray())
        Dim Log As String = LogText()
        Assert.True(Log.Split({vbCrLf, vbLf}, StringSplitOptions.None).Any(Function(l) l.Contains("RefNo=CC-1") AndAlso l.Contains("Amt=40")), Log)
    End Sub
    ' An employee whose line has no phone, fax or mobile column is added.
    <Fact>
    Public Sub AnEmployeeWithNoPhoneIsAdded()
        Dim R As String = Import("iif", "!EMP" & T & "NAME", "EMP" & T & "Nora Quill")
        Assert.True(R = "" AndAlso Not LogText().Contains("CRITICAL"), R & LogText())
        Assert.Equal("Nora", New Intuit.Ipp.QueryFilter.QueryService(Of Employee)(BRIRORO.QBAPIV3Cl.theContext).ExecuteIdsQuery("Select * From Employee Where DisplayName = 'Nora Quill'").Single().GivenName)
    End Sub

    ' File > Process Companies (Diamond edition) twice in one session, with a companies file of one
    ' folder for the company, whose imported file is then taken away: each run imports the folder's
    ' new file, and the Import tab's file list keeps its pattern.
    <Fact>
    Public Sub ProcessCompaniesImportsTheNewFilesOfASecondRun()
        Dim Folder As String = Path.Combine(ProgramFixture.Dir, "co" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        File.WriteAllText(ProdPath & FormMain.txtFileMappingFFn.Text, Folder & T & "Test Co" & T & "4620816365" & vbCrLf)
        FormMain.txtPattern.Text = "*.iif"
        thisPV = pvDiamond
        For Each Name As String In {"Run One Co", "Run Two Co"}
            Dim FFn As String = Path.Combine(Folder, Name & ".iif")
            File.WriteAllLines(FFn, {"!CUST" & T & "NAME", "CUST" & T & Name})
            FormMain.ProcessCompaniesToolStripMenuItem.PerformClick()
            Assert.Contains(Name, File.ReadAllText(Path.Combine(S.Store, "4620816365", "Customer.json")))
            File.Delete(FFn)
        Next
        Assert.Equal("*.iif", FormMain.filIIF.Pattern)
    End Sub

    ' Class lines, in a company that tracks classes: classes already there are passed over, and a
    ' sub-class after them is still added under its new parent.
    <Fact>
    Public Sub ASubClassAfterClassesAlreadyThereIsAdded()
        Dim Service As New Intuit.Ipp.DataService.DataService(BRIRORO.QBAPIV3Cl.theContext)
        Dim Prefs As Preferences = New Intuit.Ipp.QueryFilter.QueryService(Of Preferences)(BRIRORO.QBAPIV3Cl.theContext).ExecuteIdsQuery("Select * From Preferences").Single()
        Prefs.AccountingInfoPrefs.ClassTrackingPerTxn = True : Prefs.AccountingInfoPrefs.ClassTrackingPerTxnSpecified = True
        Prefs = Service.Update(Prefs)
        QBClose(False, "", "")
        Dim Reason As String = ""
        Assert.True(QBOpenIt(False, False, True, False, Reason), Reason)
        FormMain.chkDoClass.Checked = True
        Try
            Import("iif", "!CLASS" & T & "NAME", "CLASS" & T & "Admin", "CLASS" & T & "Admin", "CLASS" & T & "Admin", "CLASS" & T & "East:Rent")
        Finally
            FormMain.chkDoClass.Checked = False
            Prefs.AccountingInfoPrefs.ClassTrackingPerTxn = False
            Service.Update(Prefs)
        End Try
        Dim Found = New Intuit.Ipp.QueryFilter.QueryService(Of [Class])(BRIRORO.QBAPIV3Cl.theContext).ExecuteIdsQuery("Select * From Class").Select(Function(c) c.Name).ToList()
        Assert.Contains("East", Found)
        Assert.True(Found.Contains("Rent"), LogText())
    End Sub

    ' A vendor of a later list file with 1099 set is changed to a 1099 vendor.
    <Fact>
    Public Sub AChangedVendorTakesThe1099OfTheFile()
        Import("iif", "!VEND" & T & "NAME" & T & "1099", "VEND" & T & "Kilo Supply" & T & "N")
        Dim R As String = Import("iif", "!VEND" & T & "NAME" & T & "1099", "VEND" & T & "Kilo Supply" & T & "Y")
        Assert.True(R = "", R & LogText())
        Assert.True(New Intuit.Ipp.QueryFilter.QueryService(Of Vendor)(BRIRORO.QBAPIV3Cl.theContext).ExecuteIdsQuery("Select * From Vendor Where DisplayName = 'Kilo Supply'").Single().Vendor1099)
    End Sub
    ' A credit memo line with no item and a price takes the item set for blank items.
    <Fact>
    Public Sub ACreditMemoLineWithNoItemTakesTheItemForBlankItems()
        Import("iif", Lists)
        FormSettings.cboItemBlank.Text = "Widget"
        Try
            Import("iif", Headers.Concat(CreditMemo("CM-B", "Acme Stores", "03/06/2024").Select(Function(L) L.Replace(T & "Widget" & T, T & T))).ToArray())
        Finally
            FormSettings.cboItemBlank.Text = ""
        End Try
        Assert.Equal("Widget", CType(Query(Of CreditMemo)("CreditMemo", "CM-B").Line(0).AnyIntuitObject, SalesItemLineDetail).ItemRef?.name)
    End Sub

    ' An export from a date leaves out what is older: deposits and time activities by
    ' transaction date, sales receipts by create and by transaction date. A receipt with no
    ' customer is exported too.
    <Fact>
    Public Sub AnExportFromADateLeavesOutOlderOnes()
        Dim Svc = BRIRORO.QBAPIV3Cl.TheDataService, Jan As Date = #1/5/2024#, Mar As Date = #3/5/2024#, Reason As String = ""
        Dim L = Function() {New Line With {.Amount = 1D, .AmountSpecified = True}}
        Dim Dep = {Svc.Add(New Deposit With {.TxnDate = Jan, .TxnDateSpecified = True, .Line = L()}).Id, Svc.Add(New Deposit With {.TxnDate = Mar, .TxnDateSpecified = True, .Line = L()}).Id}
        Dim Tim = {Svc.Add(New TimeActivity With {.TxnDate = Jan, .TxnDateSpecified = True}).Id, Svc.Add(New TimeActivity With {.TxnDate = Mar, .TxnDateSpecified = True}).Id}
        Svc.Add(New SalesReceipt With {.Line = L(), .CustomerRef = New ReferenceType With {.Value = Svc.Add(New Customer With {.DisplayName = "Walk In"}).Id}})
        DoQueriesM.pDoExport = True : FormMainDelExp.txtDefaultOutFn.Text = "exp_%type%.csv"
        Try
            DoExportDeposits(",", #3/1/2024#) : DoExportTimeActivity(",", #3/1/2024#)
            Svc.Add(New SalesReceipt With {.Line = L()})
            Assert.True(CBool(DoExportSalesReceipts(",", pOutReason:=Reason)), Reason)
            Assert.False(CBool(DoQuerySalesReceipts(",", Nothing, Today.AddDays(1), Nothing, "", "|", Reason)), Reason)
            Assert.False(CBool(DoQuerySalesReceipts(",", Today.AddDays(1), Nothing, Nothing, "", "|", Reason)), Reason)
        Finally
            DoQueriesM.pDoExport = False
        End Try
        For Each K In {("Deposit", Dep), ("TimeActivities", Tim)}
            Dim Ids = File.ReadAllLines(OSCommon.DataPath & "exp_" & K.Item1 & ".csv").Skip(1).Select(Function(R) R.Split(","c)(1)).ToList()
            Assert.Contains(K.Item2(1), Ids) : Assert.DoesNotContain(K.Item2(0), Ids)
        Next
    End Sub

    ' An invoice export or query from a create date leaves out the older invoices; one "starting
    ' with" a text keeps to the invoices and sales receipts of customers whose names start so.
    <Fact>
    Public Sub AnExportFromACreateDateOrStartingWithANameKeepsToIt()
        Dim Svc = BRIRORO.QBAPIV3Cl.TheDataService, Reason As String = ""
        Dim L = Function() {New Line With {.Amount = 1D, .AmountSpecified = True}}
        Dim C = {"Yankee Hotel", "Other Hotel"}.Select(Function(N) New ReferenceType With {.Value = Svc.Add(New Customer With {.DisplayName = N}).Id}).ToArray()
        Dim Inv = C.Select(Function(R) Svc.Add(New Invoice With {.CustomerRef = R, .Line = L()}).Id).ToArray()
        Dim Sr = C.Select(Function(R) Svc.Add(New SalesReceipt With {.CustomerRef = R, .Line = L()}).Id).ToArray()
        Dim Keeps = Sub(pDone As Object, pKind As String, pIds As String())
                        Assert.True(CBool(pDone), Reason)
                        Dim Ids = File.ReadAllLines(OSCommon.DataPath & "exp_" & pKind & ".csv").Skip(1).Select(Function(R) R.Split(","c)(1)).ToList()
                        Assert.Contains(pIds(0), Ids) : Assert.DoesNotContain(pIds(1), Ids)
                    End Sub
        DoQueriesM.pDoExport = True : FormMainDelExp.txtDefaultOutFn.Text = "exp_%type%.csv"
        Try
            Assert.False(CBool(DoExportInvoices(",", pFromCreateDateTime:=Today.AddDays(1), pOutReason:=Reason)), Reason)
            Assert.False(CBool(DoQueryInvoices(",", pFromCreateDateTime:=Today.AddDays(1), pOutReason:=Reason)), Reason)
            Keeps(DoExportInvoices(",", pDoStartingWith:="yankee", pOutReason:=Reason), "Invoice", Inv)
            Keeps(DoQueryInvoices(",", pDoStartingWith:="yankee", pOutReason:=Reason), "Invoice", Inv)
            Keeps(DoExportSalesReceipts(",", pDoStartingWith:="yankee", pOutReason:=Reason), "SalesReceipt", Sr)
            Keeps(DoQuerySalesReceipts(",", pDoStartingWith:="yankee", pOutReason:=Reason), "SalesReceipt", Sr)
        Finally
            DoQueriesM.pDoExport = False
        End Try
    End Sub

    ' The first File > Process Companies of a session, not concurrent, with a companies file that
    ' names the open company in other letters (so it is not found there), runs from its first row.
    <Fact>
    Public Sub ProcessCompaniesStartsAtTheFirstRowWhenTheOpenCompanyIsNotListed()
        Dim Folder As String = Path.Combine(ProgramFixture.Dir, "co" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        File.WriteAllText(ProdPath & FormMain.txtFileMappingFFn.Text, Folder & T & "TEST CO" & T & "4620816365" & vbCrLf)
        File.WriteAllLines(Path.Combine(Folder, "a.iif"), {"!CUST" & T & "NAME", "CUST" & T & "Unlisted Run Co"})
        FormMain.txtPattern.Text = "*.iif"
        thisPV = pvDiamond
        MultipleQBCompanies.ThisCompaniesNdx = -9
        FormMain.chkMultipleCompaniesConcurrant.Checked = False
        Try
            FormMain.ProcessCompaniesToolStripMenuItem.PerformClick()
        Finally
            FormMain.chkMultipleCompaniesConcurrant.Checked = True
        End Try
        Assert.Contains("Unlisted Run Co", File.ReadAllText(Path.Combine(S.Store, "4620816365", "Customer.json")))
    End Sub

    ' File > Process Companies with a companies row whose folder is a bare name: the folder is the
    ' one of that name beside the IIF folder, and its file is imported.
    <Fact>
    Public Sub ProcessCompaniesFindsABareFolderNameBesideTheIifFolder()
        Dim Name As String = "co" & Guid.NewGuid().ToString("N"), WasLabel As String = FormMain.labIIFFolder.Text
        Directory.CreateDirectory(Path.Combine(ProgramFixture.Dir, Name))
        File.WriteAllText(ProdPath & FormMain.txtFileMappingFFn.Text, Name & T & "Test Co" & T & "4620816365" & vbCrLf)
        File.WriteAllLines(Path.Combine(ProgramFixture.Dir, Name, "a.iif"), {"!CUST" & T & "NAME", "CUST" & T & "Bare Folder Co"})
        FormMain.txtPattern.Text = "*.iif"
        FormMain.labIIFFolder.Text = ProgramFixture.Dir & "\iif"
        thisPV = pvDiamond
        Try
            FormMain.ProcessCompaniesToolStripMenuItem.PerformClick()
        Finally
            FormMain.labIIFFolder.Text = WasLabel
        End Try
        Assert.Contains("Bare Folder Co", File.ReadAllText(Path.Combine(S.Store, "4620816365", "Customer.json")))
    End Sub

    ' Auto applied credit memos: one whose split names an open invoice is applied to that invoice,
    ' not the oldest; with "matching amounts first", one equal to a balance pays that invoice.
    <Fact>
    Public Sub ACreditMemoIsAppliedToTheInvoiceItNamesOrOfItsAmount()
        Import("iif", Lists.Concat(Invoice("XI-1", "Widget")).Concat(Invoice("XI-2", "Widget")).Select(Function(L) L.Replace("Acme Stores", "Xi Co")).ToArray())
        FormMain.optCMApplyAuto.Checked = True
        Try
            Import("iif", Headers.Concat(CreditMemo("CMX-1", "Xi Co", "03/06/2024").Select(Function(L) If(L.StartsWith("SPL"), L.Replace("CMX-1", "XI-2"), L))).ToArray())
            Assert.Equal(0D, Query(Of Invoice)("Invoice", "XI-2").Balance)
            FormMain.chkCMMultiDoMatchingAmtsFirst.Checked = True
            Import("iif", Headers.Concat(CreditMemo("CMX-2", "Xi Co", "03/07/2024")).ToArray())
        Finally
            FormMain.chkCMMultiDoMatchingAmtsFirst.Checked = False
            FormMain.optCMApplyDont.Checked = True
        End Try
        Assert.Equal(0D, Query(Of Invoice)("Invoice", "XI-1").Balance)
    End Sub

    ' A payment whose amount is mistyped is logged as an error and not stored with amount zero.
    <Fact>
    Public Sub APaymentWithAMistypedAmountIsNotStored()
        Import("iif", {"!ACCNT" & T & "NAME" & T & "ACCNTTYPE", "ACCNT" & T & "Undeposited Funds" & T & "OCASSET"}.Concat(Lists).Concat({
            "TRNS" & T & "PAYMENT" & T & "03/05/2024" & T & "Undeposited Funds" & T & "Acme Stores" & T & "4x5" & T & "PX-1" & T & "",
            "SPL" & T & "PAYMENT" & T & "03/05/2024" & T & "Accounts Receivable" & T & "Acme Stores" & T & "-45" & T & "I-903" & T & "",
            "ENDTRNS"}).ToArray())
        Assert.Contains("ERROR", LogText())
        Assert.Empty(New Intuit.Ipp.QueryFilter.QueryService(Of Payment)(BRIRORO.QBAPIV3Cl.theContext).ExecuteIdsQuery("Select * From Payment Where DocNumber = 'PX-1'"))
    End Sub
End Class
