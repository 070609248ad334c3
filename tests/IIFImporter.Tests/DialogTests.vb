Imports System.Windows.Forms
Imports IIFImporter

''' <summary>
''' A settings dialog (frmFTPSettings, from frmMain's Edit menu) ended by its own button gives
''' frmMain back: Mono re-enables the forms a dialog disabled only when the dialog closes.
''' </summary>
Public Class DialogTests
    Implements IClassFixture(Of ProgramFixture)

    <Fact>
    Public Sub SettingsDialogEndedByItsOwnButtonLeavesFrmMainEnabled()
        FormMain.Show()
        Dim F = IIFImporter.My.MyProject.Forms.frmFTPSettings
        Dim Ended As EventHandler = Sub() F.BeginInvoke(New Action(Sub() F.cmdReturn.PerformClick()))
        AddHandler F.Shown, Ended
        FormMain.FTPSettingToolStripMenuItem.PerformClick()
        RemoveHandler F.Shown, Ended
        Assert.False(F.Visible)
        Assert.True(FormMain.Enabled)
    End Sub

    ' The idle logoff countdown, shown as frmMain's tmrLogoff shows it, ended by Keep Logged In stops
    ' ticking, so it can't run out unseen and log off.
    <Fact>
    Public Sub IdleLogoffCountdownEndedByKeepLoggedInStopsTicking()
        Dim F = IIFImporter.My.MyProject.Forms.frmTimerLogoff
        Dim Idle As Integer = TimerIdleLogoff
        Dim Ended As EventHandler = Sub() F.BeginInvoke(New Action(Sub() F.cmdKeepLoggedIn.PerformClick()))
        AddHandler F.Shown, Ended
        F.Logical_Form_Load()
        F.ShowDialog()
        RemoveHandler F.Shown, Ended
        TimerIdleLogoff = Idle
        Assert.False(F.Timer1.Enabled)
    End Sub
End Class
