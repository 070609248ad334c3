''' <summary>
''' Declares an empty class with no members, holding no state or behaviour.
''' </summary>
Public Class QBOAPIV3
End Class
