''' <summary>
''' Lists message kinds numbered 0 through 11; BeforeDownloading is 7 and BeforeExtracting is set to
''' 9, so no member has the value 8.
''' </summary>
Public Enum MessageType
    ServiceStartup
    DownloadingFailed
    ExtractingFailed
    CheckingFailed
    UpdateFailed
    ReadyToBeInstalled
    UpdateSuccessful
    BeforeDownloading
    BeforeExtracting = 9
    UpToDate
    RetrievedSetting
End Enum
