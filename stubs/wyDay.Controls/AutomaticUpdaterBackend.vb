' Stand-in for wyDay's AutomaticUpdaterBackend, which drives a separate updater program and an update
' server that are not to be had here. It holds only the members that clsDistribution calls: a check
' records its date and finds the service up to date; nothing is downloaded, extracted or installed.

Public Enum UpdateType
    Automatic
End Enum

Public Enum UpdateStepOn
    [Nothing]
    UpdateReadyToInstall
End Enum

Public Class FailArgs
    Inherits EventArgs

    Public Property ErrorTitle As String
    Public Property ErrorMessage As String
End Class

Public Class AutomaticUpdaterBackend
    Implements IDisposable

    Public Event DownloadingFailed As EventHandler(Of FailArgs)
    Public Event ExtractingFailed As EventHandler(Of FailArgs)
    Public Event CheckingFailed As EventHandler(Of FailArgs)
    Public Event UpdateFailed As EventHandler(Of FailArgs)
    Public Event ReadyToBeInstalled As EventHandler
    Public Event UpdateSuccessful As EventHandler
    Public Event BeforeDownloading As EventHandler
    Public Event BeforeExtracting As EventHandler
    Public Event UpToDate As EventHandler

    Public Property GUID As String
    Public Property UpdateType As UpdateType
    Public Property ServiceName As String
    Public ReadOnly Property ClosingForInstall As Boolean
    Public ReadOnly Property LastCheckDate As DateTime
    Public ReadOnly Property UpdateStepOn As UpdateStepOn = UpdateStepOn.Nothing

    Public Sub Initialize()
    End Sub

    Public Sub AppLoaded()
    End Sub

    Public Sub ForceCheckForUpdate()
        _LastCheckDate = DateTime.Now
        RaiseEvent UpToDate(Me, EventArgs.Empty)
    End Sub

    Public Sub InstallNow()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
