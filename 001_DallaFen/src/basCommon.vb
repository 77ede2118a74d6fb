Imports System.IO
Imports System.ServiceProcess

Friend Module basCommon

    Private Const ObjectName As String = "basCommon"

    ''' <summary>
    ''' Decodes first, so invalid Base64 returns False before destFile is touched. On success, any
    ''' existing file is deleted and replaced with the decoded bytes, and any exception yields
    ''' False.
    ''' </summary>
    Public Function ConvertFromBase64String(ByVal base64String As String, ByVal destFile As String) As Boolean
        Try
            Dim sBytes As Byte() = Convert.FromBase64String(base64String)
            If File.Exists(destFile) Then File.Delete(destFile)

            Dim fs As New FileStream(destFile, FileMode.Create)
            fs.Write(sBytes, 0, sBytes.Length)
            fs.Close()

            Return True
        Catch ex As Exception
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Checks to see if a file is locked by another process from use
    ''' </summary>
    ''' <param name="file"></param>
    ''' <returns></returns>
    Public Function IsFileLocked(file As FileInfo) As Boolean

        Dim stream As FileStream = Nothing

        Try
            ' FileShare.None makes the open fail if any other handle is open. A missing file also
            ' returns True, because FileNotFoundException is an IOException; non-IO exceptions,
            ' such as access denied, propagate.
            stream = file.Open(FileMode.Open, FileAccess.ReadWrite, FileShare.None)

        Catch ex As IOException
            Return True

        Finally
            If Not stream Is Nothing Then stream.Close()
        End Try

        Return False

    End Function

    ''' <summary>
    ''' There is no As clause, so the function returns an Object holding True or False. Every entry
    ''' is written as an Error under this fixed source in the Application log. Creating the source
    ''' needs admin rights, and a failure only returns False.
    ''' </summary>
    Public Function WriteToEventLog(Entry As String)
        Dim appName As String = "ZENVODORServiceUpdater"
        Dim eventType As EventLogEntryType = EventLogEntryType.[Error]
        Dim logName As String = "Application"

        Dim objEventLog As New System.Diagnostics.EventLog()

        Try
            If Not System.Diagnostics.EventLog.SourceExists(appName) Then
                System.Diagnostics.EventLog.CreateEventSource(appName, logName)
            End If
            objEventLog.Source = appName

            ' create event on local computer 
            objEventLog.WriteEntry(Entry, eventType)
            Return True

        Catch ex As Exception
            Return False

        End Try

    End Function

    Public Sub KillProcessByName(ByVal ProcessName As String)
        If Trim(ProcessName) <> "" Then
            Dim proc As Process

            ' The name is given without the .exe extension. Each match is killed and waited on for
            ' up to 2000 ms, and per-process errors are ignored so the later processes are still
            ' handled.
            For Each proc In Process.GetProcessesByName(ProcessName)
                Try
                    proc.Kill()
                    proc.WaitForExit(2000)
                Catch ex As Exception

                End Try
            Next
        End If
    End Sub

    ''' <summary>
    ''' The folder of the service with this code, the one clsDistribution's AppCode sets
    ''' </summary>
    Public Function GetServiceEXEPath(AppCode As clsDistribution.SVCCODE) As String
        Return New clsDistribution With {.AppCode = AppCode}._serviceDirectory
    End Function

    ''' <summary>
    ''' Doubles single quotes for SQL literals, for example it's becomes it''s; null or whitespace
    ''' input returns an empty string.
    ''' </summary>
    Public Function FixQuotes(szText As String) As String
        If String.IsNullOrWhiteSpace(szText) Then
            FixQuotes = ""
        Else
            FixQuotes = Replace(szText, "'", "''")
        End If
    End Function

End Module
