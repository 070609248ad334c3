''' <summary>
''' Stores the chosen application mode in one read-write property backed by a private field. Desktop
''' is zero, so a bitwise And test on AppMode can never detect it, and a new instance starts in
''' Desktop mode.
''' </summary>
Public Class QbConfig

    <Flags()>
    Public Enum AppMode
        Desktop = 0
        Console = 1
        WindowsPhone = 2
    End Enum

    Private m_OauthUserAuthUrl As String

    Public Property SelectedMode As IIFImporter.QbConfig.AppMode

        Get
            Return m_SelectedMode
        End Get
        Set(ByVal Value As IIFImporter.QbConfig.AppMode)
            m_SelectedMode = Value
        End Set

    End Property

    Private m_SelectedMode As IIFImporter.QbConfig.AppMode

End Class
