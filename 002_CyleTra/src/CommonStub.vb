''' <summary>
''' Holds shared constants, small string helpers and module-wide variables for error number, error
''' text, message and counts, all reachable from any code in the program.
''' </summary>
Module CommonStub
    Public Const NIL As String = Nothing
    Public Const SP As String = " "
    Public sAR As String()
    ''' <summary>
    ''' Adds pEndWith only when it is missing, so "a/b" becomes "a/b/" and "a/b/" stays the same.
    ''' </summary>
    Public Function slashAddBack(pS As String, Optional pEndWith As String = "/") As String 'kludge, w/o CoreLib
        If pS.EndsWith(pEndWith) Then Return pS
        Return pS & pEndWith
    End Function
    Public Function DecodePSWD(pS As String) As String
        Return pS
    End Function
    Public MyTesting As Boolean = My.Computer.FileSystem.DirectoryExists("N:\Accnt\Code")
    ''' <summary>
    ''' Nothing converts to 0 for numeric types, so Ern and sarCnt start at zero.
    ''' </summary>
    Public Ern As Long = NIL
    Public Erd As String = NIL
    Public Msg As String = NIL
    Public listOfStr As List(Of String)
    Public sarCnt As Integer = NIL
End Module
