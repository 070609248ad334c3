''' <summary>
''' Plain holder with no validation. Unlike IppRealmOAuthProfile it is not marked Serializable.
''' </summary>
Public Class Oauth2Profile

    Public Property Realmid() As String
        Get
            Return _Realmid
        End Get
        Set(value As String)
            _Realmid = value
        End Set
    End Property
    ''' <summary>
    ''' Each backing field starts as Nothing until its property is first set.
    ''' </summary>
    Private _Realmid As String
    Public Property CompanyName() As String
        Get
            Return _CompanyName
        End Get
        Set(value As String)
            _CompanyName = value
        End Set
    End Property
    Private _CompanyName As String
    ''' <summary>
    ''' sData is kept as an opaque string, stored without parsing, trimming or null checks.
    ''' </summary>
    Public Property sData() As String
        Get
            Return _sData
        End Get
        Set(value As String)
            _sData = value
        End Set
    End Property
    Private _sData As String
End Class
