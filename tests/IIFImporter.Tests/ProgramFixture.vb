Imports System.Threading
Imports System.Windows.Forms
Imports IIFImporter

''' <summary>
''' The program set up inside the test process by its own start code, once for the process (its
''' state lives in VB modules): a temp folder stands in for the all-users and public profiles (ALLUSERSPROFILE, Public),
''' so the working folder ProdPath is {Dir}/Documents/LorveTor/IIFImporter/ and the trial file lands
''' in {Dir}; the SDK stand-in keeps its companies in {Dir}/store (IPP_STANDIN_STORE); MainMod, the
''' start frmMain_Load runs, fills the module globals. Every dialog the code shows from then on is
''' answered (Cancel, else No, else OK; Yes where No would end the program) and its text kept in
''' Dialogs. Tests that use it: Implements IClassFixture(Of ProgramFixture).
''' </summary>
Public Class ProgramFixture
    Public Shared ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "iifprog" & Guid.NewGuid().ToString("N"))
    Public Shared ReadOnly Dialogs As New List(Of String)
    ' What the start showed, and whether it ended connected: frmMain is shown once, as the program does.
    Public Shared StartDialogs As String
    Public Shared StartConnected As Boolean
    Private Shared Started As Boolean

    Public Sub New()
        If Started Then Return
        Started = True
        Directory.CreateDirectory(Dir)
        Environment.SetEnvironmentVariable("ALLUSERSPROFILE", Dir)
        Environment.SetEnvironmentVariable("Public", Dir)
        Environment.SetEnvironmentVariable("IPP_STANDIN_STORE", Path.Combine(Dir, "store"))
        Dim Answerer As New Thread(AddressOf AnswerDialogs)
        Answerer.IsBackground = True
        Answerer.Start()
        MainMod()
        ' The runner's own arguments, which MainMod took as the command line, are none of the program's.
        MyCommand = "" : ArgAR = {""} : ArgCnt = 0
        FormMain.Show()
        Application.DoEvents()
        StartDialogs = String.Join(vbLf, Dialogs)
        StartConnected = QBOpened
    End Sub

    ' Answers each modal form the code shows, on the form's own thread.
    Private Shared Sub AnswerDialogs()
        Do
            Thread.Sleep(300)
            Try
                For Each F As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If F.Modal AndAlso F.IsHandleCreated AndAlso F.Visible Then F.BeginInvoke(New Action(Sub() Answer(F)))
                Next
            Catch ex As InvalidOperationException
            End Try
        Loop
    End Sub

    Private Shared Sub Answer(F As Form)
        If Not F.Visible Then Return
        ' Mono's message box paints its text, kept in the field msgbox_text.
        Dim Field = F.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim Text As String = F.GetType().Name & ": " & F.Text & " " & If(Field?.GetValue(F), "") & " " & String.Join(" ", AllControls(F).Select(Function(C) C.Text))
        Dialogs.Add(Text)
        Dim Buttons = AllControls(F).OfType(Of Button)().ToList()
        Dim Order() As String = If(Text.Contains("NO to terminate"), {"Yes"}, {"Cancel", "No", "OK"})
        For Each Name As String In Order
            Dim B = Buttons.FirstOrDefault(Function(X) X.Text.Replace("&", "") = Name)
            If B IsNot Nothing Then B.PerformClick() : Return
        Next
        F.Close()
    End Sub

    Private Shared Function AllControls(C As Control) As IEnumerable(Of Control)
        Return C.Controls.Cast(Of Control).SelectMany(Function(X) {X}.Concat(AllControls(X)))
    End Function
End Class
