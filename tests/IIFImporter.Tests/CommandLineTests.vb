Imports IIFImporter

''' <summary>
''' The command line as DoCommandArgs reads it, split at "/" into ArgAR as MainMod does; a path is
''' written with "\" (MONO_IOMAP), the case of its names kept.
''' </summary>
Public Class CommandLineTests
    Implements IClassFixture(Of ProgramFixture)

    Private Shared Function Args(pCommand As String) As Boolean
        MyCommand = pCommand : ArgAR = Split(pCommand, "/") : ArgCnt = UBound(ArgAR)
        Dim Reason As String = ""
        Args = DoCommandArgs(False, False, Reason)
        Assert.True(Args, Reason)
    End Function

    <Fact>
    Public Sub FileSwitchAndBarePathNameTheMixedCaseFile()
        Dim FFn As String = Path.Combine(ProgramFixture.Dir, "MixedCase.iif")
        ' What the command line changes, put back at the end: the file list is shared with every test.
        Dim WasCommand As String = MyCommand, WasArgs() As String = ArgAR, WasCnt As Integer = ArgCnt, WasFile As String = FileToImport
        Dim WasPath As String = FormMain.filIIF.Path, WasPattern As String = FormMain.filIIF.Pattern
        Dim WasSelected() As Integer = FormMain.filIIF.SelectedIndices.Cast(Of Integer).ToArray()
        File.WriteAllText(FFn, "")
        Try
            Args("/FILE=" & FFn.Replace("/", "\"))
            Assert.True(File.Exists(FileToImport), FileToImport)
            ' A bare path: the file list moves to the file's folder, showing that file alone.
            FileToImport = ""
            Args(FFn.Replace("/", "\"))
            Assert.Equal({"MixedCase.iif"}, FormMain.filIIF.Items.Cast(Of Object).Select(Function(I) I.ToString()))
            ' A folder and pattern is no file to find: the load imports it.
            Args("Import=" & Path.Combine(ProgramFixture.Dir, "*.iif").Replace("/", "\"))
        Finally
            File.Delete(FFn)
            MyCommand = WasCommand : ArgAR = WasArgs : ArgCnt = WasCnt : FileToImport = WasFile
            FormMain.filIIF.Path = WasPath : FormMain.filIIF.Pattern = WasPattern
            For Each I As Integer In WasSelected : FormMain.filIIF.SetSelected(I, True) : Next
        End Try
    End Sub
End Class
