''' <summary>
''' Status report holding a location ID, an app code, a message type and message text, all as
''' auto-properties.
''' </summary>
Public Class ServiceStatusMessage
    Public Property ZENVODORCustomerLocID As String
    Public Property AppCode As String
    Public Property MessageType As MessageType
    Public Property Message As String
End Class
