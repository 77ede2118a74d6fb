Imports System.Configuration
Imports System.IO
Imports System.Threading
Imports Newtonsoft.Json
Imports Xunit

' Runs against the stand-in Services API (stubs/services_api.py), started by run-tests.sh.
Public Class DistributionTests
    ''' <summary>
    ''' The location key the API accepts; its settings are expected to contain SAMPLE01.
    ''' </summary>
    Private Const SampleKey As String = "SAMPLE-LOCATION-KEY"

    ''' <summary>
    ''' Deletes the service directory and everything under it, so each test sees only the files its
    ''' own calls write.
    ''' </summary>
    Private Shared Function NewDistribution(Code As clsDistribution.SVCCODE) As clsDistribution
        Dim dist As New clsDistribution With {.AppCode = Code}
        If Directory.Exists(dist._serviceDirectory) Then Directory.Delete(dist._serviceDirectory, True)
        Return dist
    End Function

    <Fact>
    Public Sub ValidateServiceLocation_WritesEachServicesFiles()
        ' Each service code has its own settings file name, while the connection strings XML name
        ' is shared by all three.
        Dim expected As New Dictionary(Of clsDistribution.SVCCODE, String) From {
            {clsDistribution.SVCCODE.DOCSVC, "ZENVODORDocSvcSettings.json"},
            {clsDistribution.SVCCODE.EMSSVC, "NEXEMSSvcSettings.json"},
            {clsDistribution.SVCCODE.PTSVC, "NEXPTSvcSettings.json"}}
        For Each pair In expected
            Using dist = NewDistribution(pair.Key)
                Assert.True(dist.ValidateServiceLocation(SampleKey))
                ' Paths are joined by plain concatenation, so _serviceDirectory must end with a
                ' directory separator.
                Dim xml As String = File.ReadAllText(dist._serviceDirectory & "ZENVODORConnectionStrings.xml")
                Assert.Contains("<connectionStrings>", xml)
                ' Only the unpacked XML may remain, with no ZENVODORConnectionStrings.zip left
                ' beside it.
                Assert.False(File.Exists(dist._serviceDirectory & "ZENVODORConnectionStrings.zip"))
                Assert.Contains("SAMPLE01", File.ReadAllText(dist._serviceDirectory & pair.Value))
            End Using
        Next
    End Sub

    <Fact>
    Public Sub ValidateServiceLocation_UnknownKeyIsFalseAndWritesNothing()
        ' An unknown key must give False before anything is written, checked for two codes.
        For Each code In {clsDistribution.SVCCODE.DOCSVC, clsDistribution.SVCCODE.PTSVC}
            Using dist = NewDistribution(code)
                Assert.False(dist.ValidateServiceLocation("NO-SUCH-KEY"))
                Assert.False(File.Exists(dist._serviceDirectory & "ZENVODORConnectionStrings.xml"))
            End Using
        Next
    End Sub

    <Fact>
    Public Sub GetManifestList_ReturnsTheServicesManifest()
        Using dist As New clsDistribution With {.AppCode = clsDistribution.SVCCODE.EMSSVC}
            ' The manifest is a JSON array, and for EMSSVC it must hold exactly one entry, for
            ' NEXEMSSvc.exe.
            Dim manifest = JsonConvert.DeserializeObject(Of List(Of ZENVODORManifest))(dist.GetManifestList())
            Assert.Equal("NEXEMSSvc.exe", Assert.Single(manifest).FileName)
        End Using
    End Sub

    ''' <summary>
    ''' The ticker file named by SERVICES_API_TICKER holds one JSON message per line. The filter
    ''' compares IDs as text, for example 1001 against "1001".
    ''' </summary>
    Private Shared Function TickerMessages(LocID As Integer) As List(Of ServiceStatusMessage)
        Return File.ReadAllLines(Environment.GetEnvironmentVariable("SERVICES_API_TICKER")).
            Select(Function(line) JsonConvert.DeserializeObject(Of ServiceStatusMessage)(line)).
            Where(Function(m) m.ZENVODORCustomerLocID = LocID.ToString).ToList
    End Function

    <Fact>
    Public Sub ProcessManualUpdate_ReportsStartupAndUpToDate()
        ' Next gives 100000 to 999998, since its upper bound is exclusive; a fresh ID keeps
        ' messages from earlier runs in the shared ticker file from matching.
        Dim locID As Integer = New Random().Next(100000, 999999)
        Using dist = NewDistribution(clsDistribution.SVCCODE.PTSVC)
            dist.ZENVODORCustomerLocID = locID
            dist.ProcessManualUpdate()
            ' Exactly two messages are expected, in file order: ServiceStartup, then UpToDate.
            Assert.Equal("ServiceStartup UpToDate", String.Join(" ", TickerMessages(locID).Select(Function(m) m.MessageType)))
            ' The log line is timestamp, type and message, so Contains checks only the type and
            ' message.
            Assert.Contains("INFO Autoupdate status: service up-to-date", File.ReadAllText(dist._serviceDirectory & "ZENVODORServiceUpdater.log"))
        End Using
        Using dist = NewDistribution(clsDistribution.SVCCODE.PTSVC)
            ' With ID 0, no ticker message is posted and gUpdater stays Nothing.
            dist.ZENVODORCustomerLocID = 0
            dist.ProcessManualUpdate()
            Assert.Empty(TickerMessages(0))
            Assert.Null(dist.gUpdater)
        End Using
    End Sub

    <Fact>
    Public Sub SetupProgramDataAndDownloadMSIPackage_SaveTheSetup()
        Using dist = NewDistribution(clsDistribution.SVCCODE.DOCSVC)
            dist.SetupProgramData()
            Assert.True(Directory.Exists(dist._serviceDirectory))

            Dim setupFile As String = Path.Combine(dist._serviceDirectory, "setup.msi")
            ' Completion arrives asynchronously, so the handlers signal these events and the test
            ' waits on them.
            Dim completed As New ManualResetEventSlim
            Dim reported As String = Nothing
            AddHandler dist.DownloadCompleted, Sub(AppCode, SetupFilePath)
                                                   reported = SetupFilePath
                                                   completed.Set()
                                               End Sub
            Dim progressed As New ManualResetEventSlim
            ' Signals only on a report that shows every byte received.
            AddHandler dist.ProgressChanged, Sub(sender, e) If e.BytesReceived = e.TotalBytesToReceive Then progressed.Set()
            dist.DownloadMSIPackage($"{ConfigurationManager.AppSettings("ServicesAPI")}/Setup/DOCSVC", setupFile)
            Assert.True(completed.Wait(20000))
            Assert.True(progressed.Wait(20000))
            Assert.Equal(setupFile, reported)
            ' The downloaded body ends with a bare line feed.
            Assert.Equal("Placeholder setup package for DOCSVC" & vbLf, File.ReadAllText(setupFile))

            ' Reset makes the next wait block until the second download ends. reported still holds
            ' the first path, so the Null check proves the failed download reported Nothing.
            completed.Reset()
            ' This request is expected to fail, yet DownloadCompleted still fires.
            dist.DownloadMSIPackage($"{ConfigurationManager.AppSettings("ServicesAPI")}/Setup/NEXADMIN", setupFile)
            Assert.True(completed.Wait(20000))
            Assert.Null(reported)
        End Using
    End Sub
End Class
