''' <summary>
''' Shared globals, plus a helper that makes sure a string ends with a given suffix.
''' </summary>
Module CommonStub
    Public Const NIL As String = Nothing
    Public Const SP As String = " "
	Public sAR() As String
    Public listOfStr As List(Of String)
    ''' <summary>
    ''' Checked once when the module loads; Or runs both directory checks.
    ''' </summary>
    Public MyTesting As Boolean = My.Computer.FileSystem.DirectoryExists("N:\Accnt\Code") Or My.Computer.FileSystem.DirectoryExists("N:\Accnt\CodeCodePackaging")

    Public Ern As Int64 = 0
    Public Erd As String = NIL
    Public Msg As String = NIL
    Public sarCnt As Integer = 0

    Public Function slashAddBack(ByVal pS As String, Optional pEndWith As String = "/") As String
        ' "a/b" becomes "a/b/", while "a/b/" comes back unchanged.
        If pS.EndsWith(pEndWith) Then Return (pS)
        Return (pS & pEndWith)
    End Function

End Module
