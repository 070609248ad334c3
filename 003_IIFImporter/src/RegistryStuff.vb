Imports Microsoft.Win32

''' <summary>
''' The registry calls of the program, by the root key numbers it passes (&amp;H80000000 classes
''' root, &amp;H80000001 current user, &amp;H80000002 local machine, &amp;H80000003 users), through
''' Microsoft.Win32.Registry. Key paths are below the root, with or without a trailing "\".
''' </summary>
Module RegistryStuff

    Private Const ERROR_SUCCESS As Integer = 0
    Private Const ERROR_FILE_NOT_FOUND As Integer = 2
    Private Const REG_SZ As Integer = 1
    Private Const REG_DWORD As Integer = 4

    Private Function RootKey(ByVal pRoot As Integer) As RegistryKey
        Select Case pRoot
            Case &H80000000 : Return Registry.ClassesRoot
            Case &H80000001 : Return Registry.CurrentUser
            Case &H80000002 : Return Registry.LocalMachine
            Case &H80000003 : Return Registry.Users
        End Select
        Return Nothing
    End Function

    Private Function KeyPath(ByVal pKey As String) As String
        Return Trim(pKey).Trim("\"c)
    End Function

    ''' <summary>
    ''' The value pValueName of the key as text, or pDefault when the key or the value is not
    ''' there. With pQuiet False a failure is written to the debug log.
    ''' </summary>
    Public Function regQuery_A_Key(ByVal pRoot As Integer, ByVal pKey As String, ByVal pValueName As String,
                                   Optional ByVal pQuiet As Boolean = True, Optional ByVal pDefault As Object = Nothing) As String
        Dim Dflt As String = If(pDefault Is Nothing, "", CStr(pDefault))
        Try
            Using k As RegistryKey = RootKey(pRoot)?.OpenSubKey(KeyPath(pKey))
                If k Is Nothing Then Return Dflt
                Dim v As Object = k.GetValue(pValueName)
                If v Is Nothing Then Return Dflt
                Return CStr(v)
            End Using
        Catch ex As Exception
            If Not pQuiet Then fnDebug("reg Query A Key Err " & pKey & "\" & pValueName & " " & ex.Message, 5, False, True, True, False, "")
            Return Dflt
        End Try
    End Function

    ''' <summary>
    ''' Writes pValue as pValueName of the key, making the key when it is not there. pType is
    ''' REG_SZ (1) or REG_DWORD (4). Returns True when written.
    ''' </summary>
    Public Function regCreate_Key_Value(ByVal pRoot As Integer, ByVal pKey As String, ByVal pValueName As String,
                                        ByVal pValue As Object, Optional ByVal pType As Integer = REG_SZ) As Boolean
        Try
            Using k As RegistryKey = RootKey(pRoot).CreateSubKey(KeyPath(pKey))
                If pType = REG_DWORD Then
                    k.SetValue(pValueName, CInt(pValue), RegistryValueKind.DWord)
                Else
                    k.SetValue(pValueName, CStr(pValue), RegistryValueKind.String)
                End If
            End Using
            Return True
        Catch ex As Exception
            fnDebug("reg Create Key Value Err " & pKey & "\" & pValueName & " " & ex.Message, 5, False, True, True, False, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deletes the value pValueName of the key. Returns True when it is gone.
    ''' </summary>
    Public Function regDelete_Sub_Key(ByVal pRoot As Integer, ByVal pKey As String, ByVal pValueName As String) As Boolean
        Try
            Using k As RegistryKey = RootKey(pRoot).OpenSubKey(KeyPath(pKey), True)
                If k IsNot Nothing Then k.DeleteValue(pValueName, False)
            End Using
            Return True
        Catch ex As Exception
            fnDebug("reg Delete Sub Key Err " & pKey & "\" & pValueName & " " & ex.Message, 5, False, True, True, False, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deletes the key pSubKey below pKey with all it holds. Returns True when it is gone.
    ''' </summary>
    Public Function regDelete_A_Key(ByVal pRoot As Integer, ByVal pKey As String, ByVal pSubKey As String) As Boolean
        Try
            Using k As RegistryKey = RootKey(pRoot).OpenSubKey(KeyPath(pKey), True)
                If k IsNot Nothing Then k.DeleteSubKeyTree(KeyPath(pSubKey), False)
            End Using
            Return True
        Catch ex As Exception
            fnDebug("reg Delete A Key Err " & pKey & "\" & pSubKey & " " & ex.Message, 5, False, True, True, False, "")
            Return False
        End Try
    End Function

    Public Function regDoes_Key_Exist(ByVal pRoot As Integer, ByVal pKey As String) As Boolean
        Try
            Using k As RegistryKey = RootKey(pRoot)?.OpenSubKey(KeyPath(pKey))
                Return k IsNot Nothing
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' ERROR_SUCCESS when the key is there, ERROR_FILE_NOT_FOUND when not. pOutHandle gets the
    ''' root number back, the one the other calls here take.
    ''' </summary>
    Public Function RegOpenKey(ByVal pRoot As Integer, ByVal pKey As String, ByRef pOutHandle As Integer) As Integer
        If Not regDoes_Key_Exist(pRoot, pKey) Then Return ERROR_FILE_NOT_FOUND
        pOutHandle = pRoot
        Return ERROR_SUCCESS
    End Function

    ''' <summary>
    ''' Deletes the key pKey with all it holds: ERROR_SUCCESS when it is gone.
    ''' </summary>
    Public Function RegDeleteKey(ByVal pRoot As Integer, ByVal pKey As String) As Integer
        Try
            If regDoes_Key_Exist(pRoot, pKey) Then RootKey(pRoot).DeleteSubKeyTree(KeyPath(pKey))
            Return ERROR_SUCCESS
        Catch ex As Exception
            fnDebug("Reg Delete Key Err " & pKey & " " & ex.Message, 5, False, True, True, False, "")
            Return ERROR_FILE_NOT_FOUND
        End Try
    End Function

End Module
