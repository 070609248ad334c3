''' <summary>
''' Declares an empty class with no fields, methods or behaviour.
''' </summary>
Public Class OAuthConnectClswe

End Class
