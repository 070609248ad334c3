Imports System.Windows.Forms
Imports IIFImporter

''' <summary>
''' The Help menu's partner instructions item (mnuConsignPro), clicked through the main form's own
''' code, shows the partners' instructions (frmPartnerInstructions).
''' </summary>
Public Class EventsTests
    Implements IClassFixture(Of ProgramFixture)

    <Fact>
    Public Sub PartnerInstructionsMenuItemShowsThePartnerInstructions()
        FormMain.mnuConsignPro.PerformClick()
        Application.DoEvents()
        Dim Shown = Application.OpenForms.OfType(Of frmPartnerInstructions)().FirstOrDefault()
        Assert.NotNull(Shown)
        Assert.True(Shown.Visible)
        Shown.Close()
    End Sub
End Class
