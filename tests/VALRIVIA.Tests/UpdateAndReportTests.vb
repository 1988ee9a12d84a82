Imports System.IO
Imports System.Threading
Imports VALRIVIA
Imports Xunit

<Collection("StandIns")>
Public Class UpdateAndReportTests
    Private ReadOnly _StandIns As StandIns

    Public Sub New(standIns As StandIns)
        _StandIns = standIns
    End Sub

    <Fact>
    Public Sub Update_FindsTheServicesUpdatedFile_AndRequestsARestart()
        ' A GUID in the file name makes the file new to each run, so the service always has
        ' something to offer.
        Dim name As String = "update-" & Guid.NewGuid().ToString("N") & ".txt"
        ' The file goes under the TESTPROFILE subfolder, the same profile name that is given to
        ' clsWU.
        Directory.CreateDirectory(Path.Combine(_StandIns.UpdateFolder, "TESTPROFILE"))
        File.WriteAllText(Path.Combine(_StandIns.UpdateFolder, "TESTPROFILE", name), "version 2")
        Dim restart As New ManualResetEventSlim(False)
        Dim wu As New clsWU(Nothing, Nothing, False, "TESTPROFILE")
        AddHandler wu.OnRequestRestart, Sub() restart.Set()

        wu.Update("", False)

        ' The restart event may come after Update returns, so the test waits up to twenty seconds
        ' for it.
        Assert.True(restart.Wait(TimeSpan.FromSeconds(20)))
    End Sub

    <Fact>
    Public Sub SubmitReport_ReachesTheTracker_WithScreenCapture()
        Dim reporter As New clsExceptionReporter()

        ' The last argument True adds the screen capture, which arrives as the ScreenCapture.png
        ' attachment.
        reporter.SubmitReport("Exception: test", "What happened", Nothing, True)

        ' Single is keyed on the title because the tracker is shared with the other tests in the
        ' collection; each test uses its own title.
        Dim issue As SupportTracker.Issue = _StandIns.Tracker.Tracker.Issues.Values.Single(Function(i) i.Title = "Exception: test")
        Assert.Contains("exception", issue.Tags)
        Assert.Equal("What happened", issue.Comments.Single())
        Assert.Equal("ScreenCapture.png", issue.Attachments.Single().Key)
    End Sub

    <Fact>
    Public Sub SubmitReport_WithAnEmptyPromptTemplate_StillReachesTheTracker()
        ' An empty FormUserInput template must not stop the report from being sent.
        Dim reporter As New clsExceptionReporter() With {.FormUserInput = ""}

        reporter.SubmitReport("Exception: no prompt", "What happened")

        Assert.Single(_StandIns.Tracker.Tracker.Issues.Values, Function(i) i.Title = "Exception: no prompt")
    End Sub
End Class
