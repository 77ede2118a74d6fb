Imports System.IO

''' <summary>
''' Appends each message as one line to the log file in the service's folder
''' </summary>
Friend Module Logging
    Private Const LogFileName As String = "ZENVODORServiceUpdater.log"

    Public Sub LogDebug(AppCode As clsDistribution.SVCCODE, Message As String)
        LogInfo(AppCode, New LogSettings With {.Message = Message, .MessageDateTime = Now, .MessageType = "DEBUG"})
    End Sub

    Public Sub LogInfo(AppCode As clsDistribution.SVCCODE, Settings As LogSettings)
        Dim svcPath As String = basCommon.GetServiceEXEPath(AppCode)
        Directory.CreateDirectory(svcPath)
        File.AppendAllText($"{svcPath}{LogFileName}", $"{Settings.MessageDateTime:yyyy-MM-dd HH:mm:ss} {Settings.MessageType} {Settings.Message}{vbCrLf}")
    End Sub
End Module
