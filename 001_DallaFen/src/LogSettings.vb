Imports System.Xml.Serialization

''' <summary>
''' Plain holder for one log record, marked Serializable so it can go through .NET serialization;
''' every setter stores its value unchanged, with no validation.
''' </summary>
<Serializable()>
Public Class LogSettings
    ''' <summary>
    ''' String fields start as Nothing until they are set.
    ''' </summary>
    Private m_Source As String
    Private m_ID As String
    Private m_Message As String
    Private m_MessageType As String
    ''' <summary>
    ''' This is a value type, so it defaults to DateTime.MinValue, not Nothing, when no time is
    ''' assigned.
    ''' </summary>
    Private m_MessageDateTime As DateTime

    Public Property Source As String
        Get
            Return m_Source
        End Get
        Set(value As String)
            m_Source = value
        End Set
    End Property

    Public Property ID As String
        Get
            Return m_ID
        End Get
        Set(value As String)
            m_ID = value
        End Set
    End Property

    Public Property Message As String
        Get
            Return m_Message
        End Get
        Set(value As String)
            m_Message = value
        End Set
    End Property

    ''' <summary>
    ''' This is free text, unlike the typed MessageType property on ServiceStatusMessage.
    ''' </summary>
    Public Property MessageType As String
        Get
            Return m_MessageType
        End Get
        Set(value As String)
            m_MessageType = value
        End Set
    End Property

    Public Property MessageDateTime As DateTime
        Get
            Return m_MessageDateTime
        End Get
        Set(value As DateTime)
            m_MessageDateTime = value
        End Set
    End Property
End Class
