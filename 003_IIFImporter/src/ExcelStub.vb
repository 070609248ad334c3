''' <summary>
''' Keeps a shared Row counter starting at zero; CloseSS always returns True.
''' </summary>
Module ExcelStub
    Public Row As Integer = 0
    Public Function CloseSS() As Boolean
        Return True
    End Function
End Module
