Imports System.Xml.Serialization

''' <summary>
''' Groups the settings for one location into a flat set of read/write properties. It does no
''' checking, so each value is kept exactly as assigned, including Nothing or empty strings, and
''' callers must validate before use. Unlike LogSettings, it carries no Serializable attribute.
''' </summary>
Public Class PTLocationSettings

    ''' <summary>
    ''' All string fields default to Nothing until a caller assigns them, so reading an unset
    ''' property gives Nothing, not an empty string.
    ''' </summary>
    Private m_LocCode As String
    Private m_LocKey As String
    Private m_CompanyCode As String
    Private m_ValidationKey As String
    Private m_ZENVODORServiceEndpoint As String
    Private m_ZENVODORServiceUserID As String
    Private m_ZENVODORServicePassword As String
    Private m_Scope As String
    Private m_PTServiceEndpoint As String
    Private m_TokenURL As String
    Private m_ShopMailURL As String
    ''' <summary>
    ''' The value is stored verbatim; the class does not parse the connection string or open it, so
    ''' a malformed value only fails where it is used.
    ''' </summary>
    Private m_DBConnectionString As String
    ''' <summary>
    ''' This is independent of ShopMailURL; the class does not tie the two together or check that
    ''' one is set when the other is.
    ''' </summary>
    Private m_ShopMailReferenceID As String
    Private m_PTClientID As String
    Private m_PTClientSecret As String
    Private m_CustomerLocID As String
    ''' <summary>
    ''' This is the only numeric field. As a Double it defaults to 0 and accepts negative,
    ''' fractional or NaN values, since the setter applies no range check.
    ''' </summary>
    Private m_TokenRefreshInterval As Double

    ''' <summary>
    ''' Each property below passes straight through to its matching m_ field, with no side effects,
    ''' so a get after a set returns the same reference.
    ''' </summary>
    Public Property LocCode As String
        Get
            Return m_LocCode
        End Get
        Set(value As String)
            m_LocCode = value
        End Set
    End Property

    Public Property LocKey As String
        Get
            Return m_LocKey
        End Get
        Set(value As String)
            m_LocKey = value
        End Set
    End Property

    Public Property CompanyCode As String
        Get
            Return m_CompanyCode
        End Get
        Set(value As String)
            m_CompanyCode = value
        End Set
    End Property

    Public Property ValidationKey As String
        Get
            Return m_ValidationKey
        End Get
        Set(value As String)
            m_ValidationKey = value
        End Set
    End Property

    Public Property ZENVODORServiceEndpoint As String
        Get
            Return m_ZENVODORServiceEndpoint
        End Get
        Set(value As String)
            m_ZENVODORServiceEndpoint = value
        End Set
    End Property

    Public Property ZENVODORServiceUserID As String
        Get
            Return m_ZENVODORServiceUserID
        End Get
        Set(value As String)
            m_ZENVODORServiceUserID = value
        End Set
    End Property

    Public Property ZENVODORServicePassword As String
        Get
            Return m_ZENVODORServicePassword
        End Get
        Set(value As String)
            m_ZENVODORServicePassword = value
        End Set
    End Property

    Public Property Scope As String
        Get
            Return m_Scope
        End Get
        Set(value As String)
            m_Scope = value
        End Set
    End Property

    Public Property PTServiceEndpoint As String
        Get
            Return m_PTServiceEndpoint
        End Get
        Set(value As String)
            m_PTServiceEndpoint = value
        End Set
    End Property

    Public Property TokenURL As String
        Get
            Return m_TokenURL
        End Get
        Set(value As String)
            m_TokenURL = value
        End Set
    End Property

    Public Property ShopMailURL As String
        Get
            Return m_ShopMailURL
        End Get
        Set(value As String)
            m_ShopMailURL = value
        End Set
    End Property

    Public Property DBConnectionString As String
        Get
            Return m_DBConnectionString
        End Get
        Set(value As String)
            m_DBConnectionString = value
        End Set
    End Property

    Public Property ShopMailReferenceID As String
        Get
            Return m_ShopMailReferenceID
        End Get
        Set(value As String)
            m_ShopMailReferenceID = value
        End Set
    End Property

    Public Property PTClientID As String
        Get
            Return m_PTClientID
        End Get
        Set(value As String)
            m_PTClientID = value
        End Set
    End Property

    Public Property PTClientSecret As String
        Get
            Return m_PTClientSecret
        End Get
        Set(value As String)
            m_PTClientSecret = value
        End Set
    End Property

    Public Property CustomerLocID As String
        Get
            Return m_CustomerLocID
        End Get
        Set(value As String)
            m_CustomerLocID = value
        End Set
    End Property

    ''' <summary>
    ''' Returns whatever was last assigned. With no assignment the result is 0, so callers that use
    ''' it as an interval need to handle that case.
    ''' </summary>
    Public Property TokenRefreshInterval As Double
        Get
            Return m_TokenRefreshInterval
        End Get
        Set(value As Double)
            m_TokenRefreshInterval = value
        End Set
    End Property

End Class
