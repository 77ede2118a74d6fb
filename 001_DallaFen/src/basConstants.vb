''' <summary>
''' Holds one module-level string field, _callingprocess, shared by all code in the project and
''' readable or writable without qualification.
''' </summary>
Module basConstants
    Public _callingprocess As String
End Module
