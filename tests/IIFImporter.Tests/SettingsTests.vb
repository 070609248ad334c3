Imports IIFImporter

''' <summary>
''' The settings job: the save Close (Save Settings) runs (SaveSettings) after a start whose connect
''' dialog was cancelled, so frmMain_Load ended before LoadOtherForms; the ini is written and read back,
''' with the column mappings (frmListMappings), the company files (frmQBFiles) and the price decimals.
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
        SaveSettings()
        Assert.True(My.Computer.FileSystem.FileExists(iniFFn), iniFFn)
        Assert.False(My.Computer.FileSystem.FileExists(iniFFn & "~"))
        FormSettings.txtBankForced.Text = ""
        FormMain.txtPattern.Text = ""
        FormListMappings._txtRepListVendor_0.Text = "" : FormListMappings._cboRepVendor_0.SelectedIndex = -1
        FormQBFiles._txtQBCode_0.Text = ""
        FormSettingsBase.txtWordingPriceDecimals.Text = ""
        Assert.True(ReadIni(FormSettings, False, False, Nothing, True, ""))
        Assert.True(ReadIni(FormMain, False, False, Nothing, True, ""))
        Assert.True(ReadIni(FormListMappings, False, False, Nothing, True, ""))
        Assert.True(ReadIni(FormQBFiles, False, False, Nothing, True, ""))
        Assert.True(ReadIni(FormSettingsBase, False, False, Nothing, True, ""))
        Assert.Equal("Forced Bank", FormSettings.txtBankForced.Text)
        Assert.Equal("*.csv", FormMain.txtPattern.Text)
        Assert.Equal("Vendor Name", FormListMappings._txtRepListVendor_0.Text)
        Assert.Equal("NAME", FormListMappings._cboRepVendor_0.Text)
        Assert.Equal("DC1", FormQBFiles._txtQBCode_0.Text)
        Assert.Equal("4", FormSettingsBase.txtWordingPriceDecimals.Text)
        FormListMappings._txtRepListVendor_0.Text = "" : FormListMappings._cboRepVendor_0.SelectedIndex = -1
        FormQBFiles._txtQBCode_0.Text = ""
        FormSettingsBase.txtWordingPriceDecimals.Text = Decs
    End Sub
End Class
