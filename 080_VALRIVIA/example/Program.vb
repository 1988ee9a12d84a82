Imports System.IO

''' <summary>
''' Starts the three stand-ins on 127.0.0.1 (the addresses App.config gives VALRIVIA), hooks the
''' exception reporter and opens the example window.
''' Run: mono VALRIVIA.Example.exe [--auto]   (--auto presses the reporter's Send button itself)
''' </summary>
Module Program
    Public Const LicenceServerAddress As String = "http://127.0.0.1:8781/"
    Public Const UpdateServiceAddress As String = "http://127.0.0.1:8782/"
    Public Const TrackerAddress As String = "http://127.0.0.1:8783/api.svc"

    Public LicenceServer As LicenceServer.LicenceServer
    Public Tracker As SupportTracker.TrackerHost
    Public Reporter As VALRIVIA.clsExceptionReporter

    Sub Main(args() As String)
        Dim folder As String = My.Application.Info.DirectoryPath

        ' After the restart button the previous instance may still hold the ports for a moment.
        For attempt As Integer = 1 To 20
            If Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties().GetActiveTcpListeners().All(Function(ep) ep.Port < 8781 OrElse ep.Port > 8783) Then Exit For
            Threading.Thread.Sleep(500)
        Next
        LicenceServer = New LicenceServer.LicenceServer(LicenceServerAddress)
        LicenceServer.Start()
        Dim updates As New WebUpdateService.UpdateService(UpdateServiceAddress, Path.Combine(folder, "updates"))
        updates.Start()
        Tracker = New SupportTracker.TrackerHost(TrackerAddress, Path.Combine(folder, "reports"))
        Tracker.Start()

        ' As the Visual Basic application framework does, so My.User names the logged-in user.
        AppDomain.CurrentDomain.SetPrincipalPolicy(Security.Principal.PrincipalPolicy.WindowsPrincipal)
        ' Made before any window, as a host program does: it reports exceptions nothing catches.
        Reporter = New VALRIVIA.clsExceptionReporter()

        Application.EnableVisualStyles()
        Application.Run(New ExampleForm(args.Contains("--auto")))

        Tracker.Stop()
        updates.Stop()
        LicenceServer.Stop()
    End Sub
End Module
