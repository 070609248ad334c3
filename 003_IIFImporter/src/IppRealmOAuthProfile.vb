''' <summary>
''' Serializable lets formatters write the private m_ fields. Renaming them changes the stored form.
''' </summary>
<Serializable()>
Public Class IppRealmOAuthProfile
    ''' <summary>
    ''' The getter and setter pass the value straight through, so Nothing, empty or malformed
    ''' strings are stored and returned exactly as assigned.
    ''' </summary>
    Public Property accessToken() As String
        Get
            Return m_accessToken
        End Get
        Set(value As String)
            m_accessToken = value
        End Set
    End Property
    Private m_accessToken As String
    Public Property accessSecret() As String
        Get
            Return m_accessSecret
        End Get
        Set(value As String)
            m_accessSecret = value
        End Set
    End Property
    ''' <summary>
    ''' This field holds whatever string was last assigned, including Nothing, and a formatter
    ''' writes it under this field name.
    ''' </summary>
    Private m_accessSecret As String
    Public Property realmId() As String
        Get
            Return m_realmId
        End Get
        Set(value As String)
            m_realmId = value
        End Set
    End Property
    ''' <summary>
    ''' realmId and dataSource are free text, and no code here ties them to each other or to the
    ''' token fields.
    ''' </summary>
    Private m_realmId As String
    Public Property dataSource() As String
        Get
            Return m_dataSource
        End Get
        Set(value As String)
            m_dataSource = value
        End Set
    End Property
    Private m_dataSource As String
    ''' <summary>
    ''' Nothing here compares this value with the current time, so an unset value of MinValue is
    ''' earlier than any real date.
    ''' </summary>
    Public Property expirationDateTime() As Date
        Get
            Return m_expirationDateTime
        End Get
        Set(value As Date)
            m_expirationDateTime = value
        End Set
    End Property
    ''' <summary>
    ''' Stays DateTime.MinValue when never set.
    ''' </summary>
    Private m_expirationDateTime As Date

End Class
