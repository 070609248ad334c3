Imports System.Windows.Forms
Imports IIFImporter

''' <summary>
''' The start on a clean machine: frmMain_Load (through MainMod's globals) runs the trial set-up,
''' offers the connect dialog, and with it cancelled leaves frmMain loaded in trial mode.
''' </summary>
Public Class StartTests
    Implements IClassFixture(Of ProgramFixture)

    <Fact>
    Public Sub FirstRunLoadsFrmMainAsTrialWithTheConnectDialogAndNoError()
        Assert.True(FormMain.Visible)
        Assert.Equal("Double Click to explore Working Folder=" & ProdPath, FormMain.lblWorkingFolder.Text)
        Assert.True(pvTrial)
        Assert.True(thisPV > 0, "thisPV=" & thisPV)
        Assert.NotEmpty(Directory.GetFiles(PublicPath, "*.sys"))
        Assert.True(FormMain.SSTab1.TabPages.Count > 0)
        Dim D As String = ProgramFixture.StartDialogs
        Assert.Contains("Trial", D)
        Assert.Contains("frmQBConnectDist", D)
        Assert.DoesNotContain("Err", D)
        Assert.False(ProgramFixture.StartConnected)
    End Sub

    ' The version query of a connected start goes through a WebBrowser, which has no engine under Mono:
    ' the check ends at once with no update instead of waiting out its two minutes.
    <Fact>
    Public Sub UpdateCheckEndsAtOnceWhenTheQueryCannotLoad()
        Dim Watch = Diagnostics.Stopwatch.StartNew()
        Assert.True(FormProductUpdate.ProductUpdateRequestVer("", False, ""))
        Assert.False(FormProductUpdate.ProductUpdateCheckIfThereIsUpdate(""))
        Assert.True(Watch.Elapsed.TotalSeconds < 30, Watch.Elapsed.ToString())
    End Sub
End Class
