''' <summary>
''' Pairs a file name with a Distributable value held as a string, not a Boolean, so callers must
''' compare its text themselves.
''' </summary>
Public Class ZENVODORManifestFiles

    Private m_FileName As String
    Private m_Distributable As String

    Public Property FileName As String
        Get
            Return m_FileName
        End Get
        Set(value As String)
            m_FileName = value
        End Set
    End Property

    Public Property Distributable As String
        Get
            Return m_Distributable
        End Get
        Set(value As String)
            m_Distributable = value
        End Set
    End Property

End Class
