''' <summary>
''' Holds QuickBooks connection values as plain properties: access token and secret, realm id, data
''' source and an expiration time. Each property reads and writes only its own private field, with
''' no validation or conversion. The string members stay Nothing until they are assigned, and
''' ExpirationDateTime starts at DateTime.MinValue. RealmId and AccessToken match the arguments that
''' QBPRestFunctionNG expects.
''' </summary>
Public Class QbResponse

    Public Property AccessToken As String
        Get
            Return m_AccessToken
        End Get

        Set(ByVal value As String)
            m_AccessToken = value
        End Set
    End Property

    Public Property AccessSecret As String

        Get
            Return m_AccessSecret
        End Get

        Set(ByVal value As String)
            m_AccessSecret = value
        End Set

    End Property

    Public Property RealmId As String

        Get
            Return m_RealmId
        End Get

        Set(ByVal value As String)
            m_RealmId = value
        End Set

    End Property

    Public Property DataSource As String

        Get
            Return m_DataSource
        End Get

        Set(ByVal value As String)
            m_DataSource = value
        End Set

    End Property

    Public Property ExpirationDateTime As DateTime

        Get
            Return m_ExpirationDateTime
        End Get

        Set(ByVal value As DateTime)
            m_ExpirationDateTime = value
        End Set

    End Property

    Private m_AccessToken As String
    Private m_AccessSecret As String
    Private m_RealmId As String
    Private m_DataSource As String
    Private m_ExpirationDateTime As DateTime

End Class
