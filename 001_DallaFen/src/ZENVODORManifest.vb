''' <summary>
''' Describes one manifest entry: a numeric ID, a file name, an integer action code and a version
''' kept as text. The fields are plain backing stores; the ID and the action default to 0 and the
''' strings to Nothing, and no setter validates or converts its value.
''' </summary>
Public Class ZENVODORManifest
    Private m_ID As Integer
    Private m_FileName As String
    Private m_FileAction As Integer
    Private m_FileVersion As String

    Public Property ID As Integer
        Get
            Return m_ID
        End Get
        Set(value As Integer)
            m_ID = value
        End Set
    End Property

    Public Property FileName As String
        Get
            Return m_FileName
        End Get
        Set(value As String)
            m_FileName = value
        End Set
    End Property

    Public Property FileAction As Integer
        Get
            Return m_FileAction
        End Get
        Set(value As Integer)
            m_FileAction = value
        End Set
    End Property

    Public Property FileVersion As String
        Get
            Return m_FileVersion
        End Get
        Set(value As String)
            m_FileVersion = value
        End Set
    End Property
End Class
