Imports System.Reflection
Imports IIFImporter

''' <summary>
''' The settings job: the save Close (Save Settings) runs (SaveSettings) after a start whose connect
''' dialog was cancelled, so frmMain_Load ended before LoadOtherForms; the ini is written and read back,
''' with the column mappings (frmListMappings), the company files (frmQBFiles), the price decimals, which
''' the settings form's read at a start (Logical_Form_Load, after MainMod set 5) applies, and date-times
''' in the 12 o'clock hours, with a time picker's time, and a multi-select list's added item.
''' </summary>
Public Class SettingsTests
    Implements IClassFixture(Of ProgramFixture)

    <Fact>
    Public Sub SaveAfterACancelledConnectWritesTheIniThatReadsBack()
        Assert.False(ProgramFixture.StartConnected)
        FormSettings.txtBankForced.Text = "Forced Bank"
        FormMain.txtPattern.Text = "*.csv"
        FormListMappings._txtRepListVendor_0.Text = "Vendor Name" : FormListMappings._cboRepVendor_0.Text = "NAME"
        FormQBFiles._txtQBCode_0.Text = "DC1"
        Dim Decs As String = FormSettingsBase.txtWordingPriceDecimals.Text
        FormSettingsBase.txtWordingPriceDecimals.Text = "4"
        Dim WasDecs As Integer = QBPriceDecs, WasFormat As String = FormatPrice, WasCulture = Globalization.CultureInfo.CurrentCulture
        ' Date-times are saved in the regional format, as on a US machine "12/15/2026 12:07:49 AM".
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        FormMain.dtpInventoryStart.Value = #12/15/2026 12:07:49 AM# : FormSettingsBase.dtpCacheLastQDateNew.Value = #12/15/2026 12:07:49 PM#
        FormMain.dtpScanCM.Format = Windows.Forms.DateTimePickerFormat.Time : FormMain.dtpScanCM.Value = #12/15/2026 2:30:00 PM#
        SaveSettings()
        Assert.True(My.Computer.FileSystem.FileExists(iniFFn), iniFFn)
        Assert.False(My.Computer.FileSystem.FileExists(iniFFn & "~"))
        FormSettings.txtBankForced.Text = ""
        FormMain.txtPattern.Text = ""
        FormListMappings._txtRepListVendor_0.Text = "" : FormListMappings._cboRepVendor_0.SelectedIndex = -1
        FormQBFiles._txtQBCode_0.Text = ""
        FormSettingsBase.txtWordingPriceDecimals.Text = "" : QBPriceDecs = 5
        FormMain.dtpInventoryStart.Value = Today : FormSettingsBase.dtpCacheLastQDateNew.Value = Today : FormMain.dtpScanCM.Value = Today
        ' A multi-select list's line with no bracket name adds its value as an item, which is the one selected.
        Dim Lst As New Windows.Forms.ListBox With {.Tag = "lstSettingsTest", .SelectionMode = Windows.Forms.SelectionMode.MultiExtended}
        Lst.Items.Add("First") : FormMain.Controls.Add(Lst)
        Dim Ctls As Collection = CtlCollectionAR.First(Function(c) c IsNot Nothing AndAlso c.Count > 0 AndAlso c(1) Is FormMain)
        Ctls.Add(Lst)
        Dim Lines As List(Of String) = File.ReadAllLines(iniFFn).ToList()
        Lines.Insert(Lines.IndexOf("[frmMain]") + 1, "lstSettingsTest=Added")
        File.WriteAllLines(iniFFn, Lines)
        Assert.True(ReadIni(FormSettings, False, False, Nothing, True, ""))
        Assert.True(ReadIni(FormMain, False, False, Nothing, True, ""))
        Assert.True(ReadIni(FormListMappings, False, False, Nothing, True, ""))
        Assert.True(ReadIni(FormQBFiles, False, False, Nothing, True, ""))
        ' The settings form reads the ini as at a start (frmMain's load), its once-a-run flag cleared.
        GetType(frmSettingsBase).GetField("iniRead", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(FormSettingsBase, False)
        FormSettingsBase.Logical_Form_Load()
        Assert.Equal("Forced Bank", FormSettings.txtBankForced.Text)
        Assert.Equal("*.csv", FormMain.txtPattern.Text)
        Assert.Equal("Vendor Name", FormListMappings._txtRepListVendor_0.Text)
        Assert.Equal("NAME", FormListMappings._cboRepVendor_0.Text)
        Assert.Equal("DC1", FormQBFiles._txtQBCode_0.Text)
        Assert.Equal("4", FormSettingsBase.txtWordingPriceDecimals.Text)
        Assert.Equal(4S, QBPriceDecs) : Assert.Equal("0.00##", FormatPrice)
        Assert.Equal(#12/15/2026 12:07:49 AM#, FormMain.dtpInventoryStart.Value)
        Assert.Equal(#12/15/2026 12:07:49 PM#, FormSettingsBase.dtpCacheLastQDateNew.Value)
        Assert.Equal(New TimeSpan(14, 30, 0), FormMain.dtpScanCM.Value.TimeOfDay)
        Assert.False(Lst.GetSelected(0)) : Assert.True(Lst.GetSelected(1))
        Ctls.Remove(Ctls.Count) : FormMain.Controls.Remove(Lst)
        FormMain.dtpScanCM.Format = Windows.Forms.DateTimePickerFormat.Custom
        FormListMappings._txtRepListVendor_0.Text = "" : FormListMappings._cboRepVendor_0.SelectedIndex = -1
        FormQBFiles._txtQBCode_0.Text = ""
        FormSettingsBase.txtWordingPriceDecimals.Text = Decs : QBPriceDecs = WasDecs : FormatPrice = WasFormat
        Threading.Thread.CurrentThread.CurrentCulture = WasCulture
    End Sub
End Class
