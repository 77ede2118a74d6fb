Option Explicit On

Imports System
Imports System.Net
Imports System.IO
Imports System.Web.Script.Serialization
Imports System.Text
Imports Newtonsoft
Imports Newtonsoft.Json
Imports System.Timers
Imports wyDay
Imports System.Environment
Imports System.Security
Imports System.Security.AccessControl
Imports System.Security.Principal

Public Class clsDistribution
    Implements IDisposable

    Private Const ObjectName = "clsDistribution"

    ''' <summary>
    ''' Selects which service an instance manages. AppCode, GetAuthHeader and
    ''' ValidateServiceLocation branch on it, and NEXADMIN matches none of their cases: it leaves
    ''' the directory and service name unset, yields an empty credential and makes validation return
    ''' False.
    ''' </summary>
    Public Enum SVCCODE
        DOCSVC = 0
        EMSSVC = 1
        PTSVC = 2
        NEXADMIN = 3
    End Enum

#Region "Events"

    Public Event UpdateTransStatus(Action As String)
    Public Event UpdateCompleted()
    ''' <summary>
    ''' Raised once per DownloadMSIPackage call when the WebClient finishes. SetupFilePath is the
    ''' file name given to that call, or Nothing when the download failed or was cancelled.
    ''' </summary>
    Public Event DownloadCompleted(AppCode As String, SetupFilePath As String)
    ''' <summary>
    ''' Forwards each WebClient progress report unchanged, with the WebClient as sender.
    ''' </summary>
    Public Event ProgressChanged(ByVal sender As Object, ByVal e As DownloadProgressChangedEventArgs)
#End Region

#Region "Properties"

    ''' <summary>
    ''' Gates the update cycle, since OnUpdateTimedEvent does nothing while this is zero or
    ''' negative. Every status message sent to the ServiceTicker endpoint carries it.
    ''' </summary>
    Public ZENVODORCustomerLocID As Integer

    Private _appCode As SVCCODE
    ''' <summary>
    ''' Setting this also derives _serviceDirectory and _serviceName, so assign it before calling
    ''' SetupProgramData or starting updates, which read those fields.
    ''' </summary>
    Property AppCode As SVCCODE
        Get
            Return Me._appCode
        End Get
        Set(value As SVCCODE)
            Try

                Me._appCode = value
                ' Paths are built from _rootDirectory as it stands at assignment, so a later
                ' change to _rootDirectory does not rebuild them. For example, PTSVC gives
                ' "<root>ZENVODOR_PartsTraderSvc\" and the service name "ZENVODOR_PartsTraderSvc".
                Select Case Me._appCode
                    Case SVCCODE.DOCSVC : _serviceDirectory = $"{_rootDirectory}ZENVODOR_DocSvc\" : _serviceName = "NXDocSvc"
                    Case SVCCODE.EMSSVC : _serviceDirectory = $"{_rootDirectory}ZENVODOR_EMSSvc\" : _serviceName = "NEXEMSSvc"
                    Case SVCCODE.PTSVC : _serviceDirectory = $"{_rootDirectory}ZENVODOR_PartsTraderSvc\" : _serviceName = "ZENVODOR_PartsTraderSvc"
                End Select

            Catch ex As Exception

            End Try
        End Set
    End Property


    ''' <summary>
    ''' Points into the machine-wide common application data folder and ends in a backslash, so
    ''' AppCode can append a subfolder name with no separator.
    ''' </summary>
    Public _rootDirectory As String = $"{Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)}\Sample Vendor Inc\"
    ''' <summary>
    ''' This and _serviceName stay Nothing until AppCode is given one of the first three codes.
    ''' </summary>
    Public _serviceDirectory As String
    Public _admintoolDirectory As String = $"{_rootDirectory}\ZENVODORAdminTools"
    Public _serviceName As String

#End Region

#Region "Distribution"

    ''' <summary>
    ''' Created by UpdateTimer and disposed in Dispose. Its Elapsed handler runs on thread-pool
    ''' threads, not on the caller's thread.
    ''' </summary>
    Private _tmrUpdate As System.Timers.Timer

    ''' <summary>
    ''' If returns the fallback address only when the ServicesAPI setting is absent (Nothing); an
    ''' empty setting is used as it is. Every endpoint below is appended to this base after a slash.
    ''' </summary>
    Private _baseAddress As String = If(Configuration.ConfigurationManager.AppSettings("ServicesAPI"), "https://api.example/ServicesAPI")
    ''' <summary>
    ''' Replaced by a fresh instance on each OnUpdateTimedEvent run.
    ''' </summary>
    Public gUpdater As wyDay.Controls.AutomaticUpdaterBackend
    ''' <summary>
    ''' Carried from DownloadMSIPackage to its completion handler. A second download started before
    ''' the first completes overwrites it, so both completions then report the later name.
    ''' </summary>
    Private _setupFileName As String

#End Region

    ''' <summary>
    ''' Fetches the manifest list for the current AppCode as raw response text. An HTTP error or
    ''' timeout yields an empty string, and other failures are rethrown.
    ''' </summary>
    Public Function GetManifestList() As String
        Try

            ' An enum interpolates as its name, so for PTSVC the URL ends in
            ' "/ManifestList/PTSVC".
            Dim url As String = $"{_baseAddress}/ManifestList/{AppCode}"

            Dim requestUri As New Uri(url)
            Dim authHeader As String = GetAuthHeader()

            Return GetMethodUsingHeaderAuth(requestUri.ToString, authHeader)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds the "user:password" pair that the request helpers Base64-encode into a Basic
    ''' Authorization header. PTSVC's pair first goes through basEncryptDecrypt.DecryptString, while
    ''' the other two codes use literal values.
    ''' </summary>
    Private Function GetAuthHeader() As String
        Try

            Select Case _appCode
                Case SVCCODE.DOCSVC
                    Return $"{"YOUR_API_USER"}:{"YOUR_API_PASSWORD"}"
                Case SVCCODE.EMSSVC
                    Return $"{"YOUR_API_USER"}:{"YOUR_API_PASSWORD"}"
                Case SVCCODE.PTSVC
                    Return $"{basEncryptDecrypt.DecryptString("ENCRYPTED_API_USER", basEncryptDecrypt.EncryptionString)}:{basEncryptDecrypt.DecryptString("ENCRYPTED_API_PASSWORD", basEncryptDecrypt.EncryptionString)}"
                ' NEXADMIN lands here, and the helpers then send an Authorization header with an
                ' empty credential.
                Case Else
                    Return ""
            End Select

        Catch ex As Exception
            ' Any failure, such as one from decryption, also yields an empty pair instead of an
            ' exception.
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Asks the API whether CustKey is valid for the current service. When the reply is not blank,
    ''' it installs the connection-string XML and settings JSON into the folder
    ''' basCommon.GetServiceEXEPath returns. It returns True only after every file step completes,
    ''' and False for a blank reply; any parsing or file exception is rethrown.
    ''' </summary>
    Public Function ValidateServiceLocation(CustKey As String) As Boolean
        Try

            Dim Method As String = String.Empty
            Dim AuthHeader As String = String.Empty
            Dim AuthResponse As String = String.Empty
            Dim IsLocationValid As Boolean = False

            Select Case AppCode
                Case SVCCODE.DOCSVC

                    Dim svcPath As String = basCommon.GetServiceEXEPath(SVCCODE.DOCSVC)
                    Method = "validatedocservice"
                    AuthHeader = GetAuthHeader()

                    Dim url As String = $"{_baseAddress}/{Method}/{CustKey}"

                    Dim requestUri As New Uri(url)

                    ' DOCSVC and EMSSVC validate by a POST with no body. PostMethodUsingAuth turns
                    ' any failure into an empty string, which the next check treats as an invalid
                    ' location.
                    AuthResponse = PostMethodUsingAuth(requestUri.ToString, AuthHeader)

                    If AuthResponse Is Nothing Or String.IsNullOrWhiteSpace(AuthResponse) Then
                        IsLocationValid = False
                    Else
                        ' The reply's ConnectionString and ServiceSettings members hold Base64
                        ' text, and the connection strings arrive as a compressed archive.
                        Dim files As ServicesFiles = JsonConvert.DeserializeObject(Of ServicesFiles)(AuthResponse)

                        If Not IO.Directory.Exists(svcPath) Then
                            IO.Directory.CreateDirectory(svcPath)
                        End If

                        ''Write to xml files
                        Dim connStringFile As String = $"{svcPath}\ZENVODORConnectionStrings.zip"

                        ' Decodes the connection-string payload into a temporary archive beside
                        ' the final XML.
                        basCommon.ConvertFromBase64String(files.ConnectionString, connStringFile)


                        Dim compFile As New FileInfo(connStringFile)
                        Logging.LogDebug(AppCode, $"DecompressFile {connStringFile}")
                        ' DecompressFile returns the path of the extracted file, which is then
                        ' renamed to the fixed XML name.
                        Dim newXMLFile As String = basCompression.DecompressFile(compFile)
                        Dim connfilePath As String = $"{svcPath}\ZENVODORConnectionStrings.xml"
                        ' File.Move throws when the destination exists, so the old XML goes first;
                        ' between these steps the folder briefly has no connection-string file.
                        If File.Exists(connfilePath) Then
                            File.Delete(connfilePath)
                        End If

                        File.Move(newXMLFile, connfilePath)

                        Logging.LogDebug(AppCode, $"Remove {connStringFile}")
                        File.Delete(connStringFile) ''Delete the compress file

                        ' The settings file name differs per service: ZENVODORDocSvcSettings.json
                        ' here, NEXEMSSvcSettings.json in the EMSSVC branch.
                        basCommon.ConvertFromBase64String(files.ServiceSettings, $"{svcPath}\ZENVODORDocSvcSettings.json")

                        IsLocationValid = True
                    End If

                ' Same steps as DOCSVC against the validateemsservice endpoint; only the settings
                ' file name differs.
                Case SVCCODE.EMSSVC

                    Dim svcPath As String = basCommon.GetServiceEXEPath(SVCCODE.EMSSVC)
                    Method = "validateemsservice"
                    AuthHeader = GetAuthHeader()

                    Dim url As String = $"{_baseAddress}/{Method}/{CustKey}"

                    Dim requestUri As New Uri(url)

                    AuthResponse = PostMethodUsingAuth(requestUri.ToString, AuthHeader)

                    If AuthResponse Is Nothing Or String.IsNullOrWhiteSpace(AuthResponse) Then
                        IsLocationValid = False
                    Else
                        Dim files As ServicesFiles = JsonConvert.DeserializeObject(Of ServicesFiles)(AuthResponse)

                        If Not IO.Directory.Exists(svcPath) Then
                            IO.Directory.CreateDirectory(svcPath)
                        End If

                        Dim connStringFile As String = $"{svcPath}\ZENVODORConnectionStrings.zip"

                        basCommon.ConvertFromBase64String(files.ConnectionString, connStringFile)


                        Dim compFile As New FileInfo(connStringFile)
                        Logging.LogDebug(AppCode, $"DecompressFile {connStringFile}")
                        Dim newXMLFile As String = basCompression.DecompressFile(compFile)
                        Dim connfilePath As String = $"{svcPath}\ZENVODORConnectionStrings.xml"
                        If File.Exists(connfilePath) Then
                            File.Delete(connfilePath)
                        End If

                        File.Move(newXMLFile, connfilePath)

                        Logging.LogDebug(AppCode, $"Remove {connStringFile}")
                        File.Delete(connStringFile) ''Delete the compress file

                        ''Write Settings to json file
                        basCommon.ConvertFromBase64String(files.ServiceSettings, $"{svcPath}\NEXEMSSvcSettings.json")

                        IsLocationValid = True
                    End If
                Case SVCCODE.PTSVC

                    Dim svcPath As String = basCommon.GetServiceEXEPath(SVCCODE.PTSVC)
                    Method = "ValidateCustomerLocationKey"
                    AuthHeader = GetAuthHeader()

                    Dim url As String = $"{_baseAddress}/{Method}/{CustKey}"

                    Dim requestUri As New Uri(url)

                    ' Unlike the other two codes, PTSVC validates with a GET, where only a
                    ' WebException becomes an empty reply.
                    AuthResponse = GetMethodUsingHeaderAuth(requestUri.ToString, AuthHeader)

                    If AuthResponse Is Nothing Or String.IsNullOrWhiteSpace(AuthResponse) Then
                        IsLocationValid = False
                    Else
                        ' Here the Base64 archive is in DBConnectionString, and the whole reply
                        ' doubles as the settings file below.
                        Dim locSettings As PTLocationSettings = JsonConvert.DeserializeObject(Of PTLocationSettings)(AuthResponse)

                        If Not IO.Directory.Exists(svcPath) Then
                            IO.Directory.CreateDirectory(svcPath)
                        End If
                        Dim connStringFile As String = $"{svcPath}\ZENVODORConnectionStrings.zip"

                        basCommon.ConvertFromBase64String(locSettings.DBConnectionString, connStringFile)


                        Dim compFile As New FileInfo(connStringFile)
                        Logging.LogDebug(AppCode, $"DecompressFile {connStringFile}")
                        Dim newXMLFile As String = basCompression.DecompressFile(compFile)
                        Dim connfilePath As String = $"{svcPath}\ZENVODORConnectionStrings.xml"
                        If File.Exists(connfilePath) Then
                            File.Delete(connfilePath)
                        End If

                        File.Move(newXMLFile, connfilePath)

                        Logging.LogDebug(AppCode, $"Remove {connStringFile}")
                        File.Delete(connStringFile) ''Delete the compress file


                        ' False overwrites any existing file, and the raw reply text, not just the
                        ' parsed members, becomes NEXPTSvcSettings.json.
                        Using stwrtr As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter($"{svcPath}\NEXPTSvcSettings.json", False)
                            stwrtr.WriteLine(AuthResponse)
                        End Using

                        IsLocationValid = True
                    End If
            End Select

            Return IsLocationValid

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends a GET with Basic auth and returns the body as text. The pair is ASCII-encoded, then
    ''' Base64-encoded, so "a:b" becomes "Basic YTpi"; non-ASCII characters turn into "?" first.
    ''' </summary>
    Private Function GetMethodUsingHeaderAuth(Geturl As String, AuthHeader As String) As String
        Try
            Dim httpReq As HttpWebRequest
            httpReq = CType(WebRequest.Create(Geturl), HttpWebRequest)

            Dim authEncoded As String = Convert.ToBase64String(Encoding.ASCII.GetBytes(AuthHeader))
            Dim authInfo = $"Basic {authEncoded}"
            httpReq.Headers(HttpRequestHeader.Authorization) = authInfo

            ' Timeout is in milliseconds, so 86,400,000 ms is 24 hours.
            httpReq.Timeout = 86400000
            Using response As WebResponse = httpReq.GetResponse()
                Return (New StreamReader(response.GetResponseStream)).ReadToEnd
            End Using

        Catch ex As System.Net.WebException
            ' Only WebException maps to an empty string; it covers error statuses, name-resolution
            ' failures and timeouts. A malformed URL throws UriFormatException from
            ' WebRequest.Create, and that reaches the caller.
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' POSTs with Basic auth and no body and returns the response text, or an empty string on any
    ''' exception, error statuses included.
    ''' </summary>
    Public Function PostMethodUsingAuth(URL As String, AuthHeader As String) As String
        Try
            Dim request As HttpWebRequest = CType(HttpWebRequest.Create(URL), HttpWebRequest)
            request.Method = "POST"
            Dim authEncoded As String = Convert.ToBase64String(Encoding.ASCII.GetBytes(AuthHeader))
            Dim authInfo = $"Basic {authEncoded}"
            request.Headers(HttpRequestHeader.Authorization) = authInfo
            ' With no body to write, a zero Content-Length lets GetResponse send the request
            ' without a request stream being opened.
            request.ContentLength = 0

            Dim response As HttpWebResponse = request.GetResponse()

            Using reader As New StreamReader(response.GetResponseStream())
                Return reader.ReadToEnd
            End Using

        Catch ex As Exception
            Return ""

        End Try
    End Function
    ''' <summary>
    ''' POSTs Content as a UTF-8 JSON body with Basic auth and returns the response text, or an
    ''' empty string on any failure.
    ''' </summary>
    Public Function PostMethodUsingAuthWObject(URL As String, AuthHeader As String, Content As String) As String
        Try
            Dim request As HttpWebRequest = CType(HttpWebRequest.Create(URL), HttpWebRequest)
            request.Method = "POST"
            Dim authEncoded As String = Convert.ToBase64String(Encoding.ASCII.GetBytes(AuthHeader))
            Dim authInfo = $"Basic {authEncoded}"
            request.Headers(HttpRequestHeader.Authorization) = authInfo
            Dim contentBytes As Byte() = Encoding.UTF8.GetBytes(Content)
            ' Length counts encoded bytes, not characters: "é" is one character but two UTF-8
            ' bytes. It must be set before GetRequestStream.
            request.ContentLength = contentBytes.Length
            request.ContentType = "application/json; charset=utf-8"

            ' Closing the request stream completes the body, and GetResponse below relies on it
            ' being closed first.
            Using requestStream As Stream = request.GetRequestStream()
                requestStream.Write(contentBytes, 0, contentBytes.Length)
            End Using

            Dim response As HttpWebResponse = request.GetResponse()

            Using reader As New StreamReader(response.GetResponseStream())
                Return reader.ReadToEnd
            End Using

        Catch ex As Exception
            Return ""

        End Try
    End Function


    ''' <summary>
    ''' Sends a status message to the ServiceTicker endpoint and ignores the reply. Because the POST
    ''' helper swallows errors, a failed report does not interrupt the updater handlers.
    ''' </summary>
    Private Sub CallServiceTicker(Message As ServiceStatusMessage)
        PostMethodUsingAuthWObject($"{_baseAddress}/ServiceTicker", GetAuthHeader(), JsonConvert.SerializeObject(Message))
    End Sub

    ''' <summary>
    ''' Creates the directory that AppCode chose and grants the Everyone group full control. If
    ''' AppCode is unset, the path is Nothing and CreateDirectory throws; the empty catch hides that
    ''' along with any ACL error.
    ''' </summary>
    Public Sub SetupProgramData()
        Try
            If Not System.IO.Directory.Exists(Me._serviceDirectory) Then System.IO.Directory.CreateDirectory(Me._serviceDirectory)
            Dim dInfo As DirectoryInfo = New DirectoryInfo(Me._serviceDirectory)

            ''For now make it full control
            Dim dSecurity As DirectorySecurity = dInfo.GetAccessControl

            ' ObjectInherit and ContainerInherit pass the rule to files and subfolders.
            ' NoPropagateInherit stops it at direct children.
            dSecurity.AddAccessRule(New FileSystemAccessRule(New SecurityIdentifier(WellKnownSidType.WorldSid, Nothing), FileSystemRights.FullControl, InheritanceFlags.ObjectInherit Or InheritanceFlags.ContainerInherit, PropagationFlags.NoPropagateInherit, AccessControlType.Allow))
            ' Until SetAccessControl writes it back, the rule exists only in the in-memory copy.
            dInfo.SetAccessControl(dSecurity)


        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Starts an asynchronous download of URL to FileName and returns at once, reporting through
    ''' ProgressChanged and DownloadCompleted. An exception thrown while starting is swallowed, and
    ''' no event follows it.
    ''' </summary>
    Public Sub DownloadMSIPackage(URL As String, FileName As String)
        Try

            Me._setupFileName = FileName


            Using client As New WebClient()
                AddHandler client.DownloadFileCompleted, AddressOf Client_DownloadFileCompleted

                AddHandler client.DownloadProgressChanged, AddressOf Client_DownloadProgressChanged

                ''Handlers go on first: with no synchronization context the download can end before this returns
                client.DownloadFileAsync(New Uri(URL), FileName)
            End Using

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Client_DownloadFileCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs)

        ''A failed or cancelled download reports no setup file
        RaiseEvent DownloadCompleted(Me._appCode, If(e.Error Is Nothing AndAlso Not e.Cancelled, Me._setupFileName, Nothing))

    End Sub

    Private Sub Client_DownloadProgressChanged(sender As Object, e As DownloadProgressChangedEventArgs)
        RaiseEvent ProgressChanged(sender, e)
    End Sub

#Region "Automatic Updates"
    ''This will run automatic updates
    ''1. App is loaded everyhour to check for updates

    Public Sub UpdateTimer()

        Try

            ' 3,600,000 ms is 60 × 60 × 1000, one hour. AutoReset defaults to True, so Elapsed
            ' repeats until disposal, and the first run comes an hour after this call.
            _tmrUpdate = New Timers.Timer(3600000)
            ' OnUpdateTimedEvent takes no parameters; VB's relaxed delegate conversion still lets
            ' it handle Elapsed.
            AddHandler _tmrUpdate.Elapsed, AddressOf OnUpdateTimedEvent
            _tmrUpdate.Enabled = True

        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Runs the same cycle as the timer at once, on the caller's thread.
    ''' </summary>
    Public Sub ProcessManualUpdate()

        OnUpdateTimedEvent()

    End Sub

    ''' <summary>
    ''' Runs one update cycle: it reports startup, rebuilds the updater, then forces a check if the
    ''' last one is over a day old. The whole cycle is skipped while ZENVODORCustomerLocID is not
    ''' positive, and exceptions are swallowed so the timer keeps firing.
    ''' </summary>
    Public Sub OnUpdateTimedEvent()
        Try

            If ZENVODORCustomerLocID > 0 Then

                ' Sent on every cycle, so with the hourly timer the API gets a startup message
                ' each hour, not only at service start.
                CallServiceTicker(New ServiceStatusMessage With {.ZENVODORCustomerLocID = ZENVODORCustomerLocID, .AppCode = _appCode.ToString, .MessageType = MessageType.ServiceStartup, .Message = "Service started successfully"})


            Else
                Exit Sub

            End If

            If gUpdater IsNot Nothing Then gUpdater.Dispose()
            gUpdater = Nothing

            ' The GUID ties updater state to the service, for example "NXDocSvc-Update" for
            ' DOCSVC. ServiceName names the service the backend manages.
            gUpdater = New wyDay.Controls.AutomaticUpdaterBackend With {.GUID = $"{Me._serviceName}-Update", .UpdateType = wyDay.Controls.UpdateType.Automatic, .ServiceName = Me._serviceName}


            ' Handlers are attached before Initialize and AppLoaded, so events raised during those
            ' calls are not missed. The four failure events share one handler.
            AddHandler gUpdater.DownloadingFailed, AddressOf auBackend_FailHandler
            AddHandler gUpdater.ExtractingFailed, AddressOf auBackend_FailHandler
            AddHandler gUpdater.CheckingFailed, AddressOf auBackend_FailHandler
            AddHandler gUpdater.UpdateFailed, AddressOf auBackend_FailHandler
            AddHandler gUpdater.ReadyToBeInstalled, AddressOf auBackend_ReadyToBeInstalled
            AddHandler gUpdater.UpdateSuccessful, AddressOf auBackend_UpdateSuccessful
            AddHandler gUpdater.BeforeDownloading, AddressOf auBackend_BeforeDownloading
            AddHandler gUpdater.BeforeExtracting, AddressOf auBackend_BeforeExtracting
            AddHandler gUpdater.UpToDate, AddressOf auBackend_UpToDate


            gUpdater.Initialize()
            gUpdater.AppLoaded()

            ' When ClosingForInstall is set, an install is already under way, so no new check is
            ' forced.
            If Not gUpdater.ClosingForInstall Then
                CheckEveryNumOfDays(1)
            End If


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Forces a check only when more than NumOfDays have passed since LastCheckDate and the updater
    ''' is idle. With 1, a check 23 hours ago gives 0.96 days and is skipped, while 25 hours ago
    ''' gives about 1.04 and a check starts.
    ''' </summary>
    Private Sub CheckEveryNumOfDays(NumOfDays As Integer)

        If (Date.Now - gUpdater.LastCheckDate).TotalDays > NumOfDays AndAlso gUpdater.UpdateStepOn = wyDay.Controls.UpdateStepOn.[Nothing] Then
            gUpdater.ForceCheckForUpdate()

        End If

    End Sub


    ''' <summary>
    ''' Installs only if the backend still reports UpdateReadyToInstall. Unlike the other handlers,
    ''' this one has no Try, so an exception here returns to the updater that raised the event.
    ''' </summary>
    Private Sub auBackend_ReadyToBeInstalled(sender As Object, e As EventArgs)

        If gUpdater.UpdateStepOn = wyDay.Controls.UpdateStepOn.UpdateReadyToInstall Then
            Logging.LogInfo(_appCode, New LogSettings With {.Source = "", .ID = "", .Message = "Autoupdate status: Update ready to be installed.", .MessageDateTime = Now, .MessageType = "INFO"})
            CallServiceTicker(New ServiceStatusMessage With {.ZENVODORCustomerLocID = ZENVODORCustomerLocID, .AppCode = _appCode.ToString, .MessageType = MessageType.ReadyToBeInstalled, .Message = "Update is ready to be installed"})

            gUpdater.InstallNow()
        End If


    End Sub

    Private Sub auBackend_UpdateSuccessful(sender As Object, e As EventArgs)
        Try
            Logging.LogInfo(_appCode, New LogSettings With {.Source = "", .ID = "", .Message = "Autoupdate status: Update installed.", .MessageDateTime = Now, .MessageType = "INFO"})
            CallServiceTicker(New ServiceStatusMessage With {.ZENVODORCustomerLocID = ZENVODORCustomerLocID, .AppCode = _appCode.ToString, .MessageType = MessageType.UpdateSuccessful, .Message = "Update successful"})

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' This handler and the next two share one pattern: log locally, then send the matching
    ''' MessageType to ServiceTicker, swallowing any failure.
    ''' </summary>
    Private Sub auBackend_BeforeDownloading(sender As Object, e As EventArgs)
        Try
            Logging.LogInfo(_appCode, New LogSettings With {.Source = "", .ID = "", .Message = "Autoupdate status: Starting download.", .MessageDateTime = Now, .MessageType = "INFO"})
            CallServiceTicker(New ServiceStatusMessage With {.ZENVODORCustomerLocID = ZENVODORCustomerLocID, .AppCode = _appCode.ToString, .MessageType = MessageType.BeforeDownloading, .Message = "Starting download process"})

        Catch ex As Exception

        End Try
    End Sub

    Private Sub auBackend_BeforeExtracting(sender As Object, e As EventArgs)
        Try
            Logging.LogInfo(_appCode, New LogSettings With {.Source = "", .ID = "", .Message = "Autoupdate status: Extracting download.", .MessageDateTime = Now, .MessageType = "INFO"})
            CallServiceTicker(New ServiceStatusMessage With {.ZENVODORCustomerLocID = ZENVODORCustomerLocID, .AppCode = _appCode.ToString, .MessageType = MessageType.BeforeExtracting, .Message = "Starting extract process"})

        Catch ex As Exception

        End Try
    End Sub

    Private Sub auBackend_UpToDate(sender As Object, e As EventArgs)
        Try
            Logging.LogInfo(_appCode, New LogSettings With {.Source = "", .ID = "", .Message = "Autoupdate status: service up-to-date", .MessageDateTime = Now, .MessageType = "INFO"})
            CallServiceTicker(New ServiceStatusMessage With {.ZENVODORCustomerLocID = ZENVODORCustomerLocID, .AppCode = _appCode.ToString, .MessageType = MessageType.UpToDate, .Message = "Service update-to-date."})

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shared by the four failure events. The local log gets the title and message with type ERROR,
    ''' while the ticker message carries only ErrorMessage.
    ''' </summary>
    Private Sub auBackend_FailHandler(ByVal sender As Object, ByVal e As wyDay.Controls.FailArgs)
        Try
            Logging.LogInfo(_appCode, New LogSettings With {.Source = "", .ID = "", .Message = $"Autoupdate failure: {e.ErrorTitle} - {e.ErrorMessage}", .MessageDateTime = Now, .MessageType = "ERROR"})
            CallServiceTicker(New ServiceStatusMessage With {.ZENVODORCustomerLocID = ZENVODORCustomerLocID, .AppCode = _appCode.ToString, .MessageType = MessageType.UpdateFailed, .Message = e.ErrorMessage})

        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "IDisposable Support"
    Private disposedValue As Boolean

    ''' <summary>
    ''' Detaching handlers before disposing gUpdater drops the backend's references to this object's
    ''' methods. disposedValue is set even when disposing is False, so a later Dispose(True) skips
    ''' the cleanup.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then

                If Me._tmrUpdate IsNot Nothing Then Me._tmrUpdate.Dispose()
                If Me.gUpdater IsNot Nothing Then
                    RemoveHandler gUpdater.DownloadingFailed, AddressOf auBackend_FailHandler
                    RemoveHandler gUpdater.ExtractingFailed, AddressOf auBackend_FailHandler
                    RemoveHandler gUpdater.CheckingFailed, AddressOf auBackend_FailHandler
                    RemoveHandler gUpdater.UpdateFailed, AddressOf auBackend_FailHandler
                    RemoveHandler gUpdater.ReadyToBeInstalled, AddressOf auBackend_ReadyToBeInstalled
                    RemoveHandler gUpdater.UpdateSuccessful, AddressOf auBackend_UpdateSuccessful
                    RemoveHandler gUpdater.BeforeDownloading, AddressOf auBackend_BeforeDownloading
                    RemoveHandler gUpdater.BeforeExtracting, AddressOf auBackend_BeforeExtracting
                    RemoveHandler gUpdater.UpToDate, AddressOf auBackend_UpToDate

                    Me.gUpdater.Dispose()


                End If
            End If
        End If
        Me.disposedValue = True

    End Sub

#End Region


    ''' <summary>
    ''' Forwards to Dispose(True), and calls after the first do nothing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)


    End Sub

End Class
