''' <summary>
''' Checks a T with Validate and connects it through Connect, which fills the by-reference
''' QbResponse.
''' </summary>
Friend Interface IConnect(Of T)
    Function Validate(objectType As T) As Boolean
    Sub Connect(objectType As T, ByRef response As QbResponse)
End Interface
