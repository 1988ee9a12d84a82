Imports System.Configuration
Imports System.IO
Imports Xunit

''' <summary>
''' Runs the three stand-ins on 127.0.0.1 for the tests of collection "StandIns" and points
''' VALRIVIA's settings at them.
''' </summary>
Public Class StandIns
    Implements IDisposable

    ''' <summary>
    ''' The ports are fixed, so two test runs cannot hold these servers at the same time.
    ''' </summary>
    Public Const LicenceServerAddress As String = "http://127.0.0.1:18781/"
    Public Const UpdateServiceAddress As String = "http://127.0.0.1:18782/"
    Public Const TrackerAddress As String = "http://127.0.0.1:18783/api.svc"

    Public ReadOnly LicenceServer As New LicenceServer.LicenceServer(LicenceServerAddress)
    ''' <summary>
    ''' The GUID in the name gives each run its own update folder, which Dispose deletes with its
    ''' contents.
    ''' </summary>
    Public ReadOnly UpdateFolder As String = Path.Combine(Path.GetTempPath(), "valrivia-tests-updates-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly UpdateService As WebUpdateService.UpdateService
    Public ReadOnly Tracker As New SupportTracker.TrackerHost(TrackerAddress)

    Public Sub New()
        Directory.CreateDirectory(UpdateFolder)
        ' The service is created only after its folder exists, as it is given that folder's path.
        UpdateService = New WebUpdateService.UpdateService(UpdateServiceAddress, UpdateFolder)
        LicenceServer.Start()
        UpdateService.Start()
        Tracker.Start()
        ' The settings are pointed at the servers only after they have started, so VALRIVIA's
        ' calls during the tests go to them.
        SetSetting("LF_ServerURL", LicenceServerAddress)
        SetSetting("WU_ServiceURL", UpdateServiceAddress)
        SetSetting("WU_UpdateMode", 4)
        SetSetting("ER_ServiceURL", TrackerAddress)
    End Sub

    ''' <summary>Sets one of VALRIVIA's own settings (My.Settings) for this test run.</summary>
    Public Shared Sub SetSetting(name As String, value As Object)
        ' VALRIVIA's My.Settings class is Friend, so it is reached by reflection through the
        ' assembly that holds LicenceFile; Default is shared, hence GetValue(Nothing).
        Dim settingsType As Type = GetType(VALRIVIA.LicenceFile).Assembly.GetType("VALRIVIA.My.MySettings")
        Dim settings = CType(settingsType.GetProperty("Default").GetValue(Nothing), ApplicationSettingsBase)
        ' Only the in-memory value changes, as Save is never called.
        settings(name) = value
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The servers stop in the reverse order of their start, then the update folder is removed.
        Tracker.Stop()
        UpdateService.Stop()
        LicenceServer.Stop()
        Directory.Delete(UpdateFolder, True)
    End Sub
End Class

''' <summary>
''' The collection name ties every class marked "StandIns" to one StandIns instance, created before
''' the first of them and disposed after the last.
''' </summary>
<CollectionDefinition("StandIns")>
Public Class StandInsCollection
    Implements ICollectionFixture(Of StandIns)
End Class
