Public Class ServicesFiles
    ''' <summary>
    ''' Base64 of the gzip-compressed connection strings XML
    ''' </summary>
    Public Property ConnectionString As String
    ''' <summary>
    ''' Base64 of the service's settings JSON
    ''' </summary>
    Public Property ServiceSettings As String
End Class
