''' <summary>
''' Plain containers that pair a distribution ID and file name with the file's raw bytes. The
''' wrapper groups any number of them in its public files array, which stays Nothing until assigned.
''' </summary>
Public Class PTUpdateFileTransferWrapper
    Public files As PTUpdateFileTransfer()

End Class

''' <summary>
''' Each property only reads or writes its backing field, with no checks. FileObject returns the
''' stored array itself, not a copy.
''' </summary>
Public Class PTUpdateFileTransfer

    Private m_DistID As Int32

    Private m_FileName As String
    Private m_FileObject As Byte()


    Public Property DistID() As Int32
        Get
            Return Me.m_DistID
        End Get
        Set(value As Int32)
            Me.m_DistID = value
        End Set
    End Property

    Public Property FileName() As String
        Get
            Return Me.m_FileName
        End Get
        Set(value As String)
            Me.m_FileName = value
        End Set
    End Property


    Public Property FileObject() As Byte()
        Get
            Return Me.m_FileObject
        End Get
        Set(value As Byte())
            Me.m_FileObject = value
        End Set
    End Property

End Class
