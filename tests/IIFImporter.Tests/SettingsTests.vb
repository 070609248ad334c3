Imports IIFImporter

''' <summary>
''' The settings job: the save Close (Save Settings) runs (SaveSettings) after a start whose connect
''' dialog was cancelled, so frmMain_Load ended before LoadOtherForms; the ini is written and read back.
''' </summary>
Public Class SettingsTests
    Implements IClassFixture(Of ProgramFixture)

    <Fact>
    Public Sub SaveAfterACancelledConnectWritesTheIniThatReadsBack()
        Assert.False(ProgramFixture.StartConnected)
        FormSettings.txtBankForced.Text = "Forced Bank"
        FormMain.txtPattern.Text = "*.csv"
        SaveSettings()
        Assert.True(My.Computer.FileSystem.FileExists(iniFFn), iniFFn)
        Assert.False(My.Computer.FileSystem.FileExists(iniFFn & "~"))
        FormSettings.txtBankForced.Text = ""
        FormMain.txtPattern.Text = ""
        Assert.True(ReadIni(FormSettings, False, False, Nothing, True, ""))
        Assert.True(ReadIni(FormMain, False, False, Nothing, True, ""))
        Assert.Equal("Forced Bank", FormSettings.txtBankForced.Text)
        Assert.Equal("*.csv", FormMain.txtPattern.Text)
    End Sub
End Class
