Imports System.IO
Imports VALRIVIA

''' <summary>
''' The example's window: a WUPanel banner above a log. On Shown it checks an expired example
''' licence against the (refusing) licence server, opens the activation wizard on it, starts an
''' update check and, a few seconds later, throws an exception for the reporter.
''' </summary>
Public Class ExampleForm
    Inherits Form

    ' The example's own licence key: it has nothing to do with any product's key.
    Private Const ExampleKey As String = "VALRIVIA-EXAMPLE-KEY"

    Private ReadOnly _Auto As Boolean
    Private ReadOnly _Log As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical, .Dock = DockStyle.Fill, .Font = New Font(FontFamily.GenericMonospace, 9)}
    Private ReadOnly _Banner As New WUPanel With {.Dock = DockStyle.Top, .Height = 60}
    Private WithEvents _Status As New Label With {.Dock = DockStyle.Bottom, .Height = 20, .Text = "VALRIVIA example: licence, update, exception report"}
    Private _WU As clsWU
    Private _ThrowOnPaint As Boolean = False
    Private ReadOnly _Pending As New System.Collections.Concurrent.ConcurrentQueue(Of String)
    Private WithEvents _PendingTimer As New Timer With {.Interval = 500, .Enabled = True}

    Public Sub New(auto As Boolean)
        _Auto = auto
        Text = "VALRIVIA example"
        Size = New Size(760, 480)
        StartPosition = FormStartPosition.Manual
        Location = New Point(10, 10)
        Controls.Add(_Log)
        Controls.Add(_Banner)
        Controls.Add(_Status)
        AddHandler Program.Tracker.Tracker.IssueChanged, AddressOf Tracker_IssueChanged
    End Sub

    Private Sub Log(line As String)
        Console.WriteLine(line)
        _Log.AppendText(line & Environment.NewLine)
    End Sub

    Private Sub ExampleForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Log("Stand-ins: licence server " & LicenceServerAddress & ", update service " & UpdateServiceAddress & ", tracker " & TrackerAddress)

        ' 1. Licence: an example licence that expired on 13 January 2020, checked against the licence server.
        Dim lic As New LicenceFile(ExampleKey, LicenceFile.LockLevels.MACHINE) With {.ValidUntil = New Date(2020, 1, 13)}
        lic.Items.Add("Feature", New LicenceFile.ItemObject("Example"))
        lic.LoadLicenceFile(lic.GenerateLicenceFile())
        Log(String.Format("Licence {0}: file valid {1}, expired {2}, IsValid {3}", lic.LicenceGUID, lic.IsFileValid(), lic.IsExpired(), lic.IsValid()))
        Log(String.Format("Online validation: {0}; invalidated by the server: {1}", lic.ValidateOnline(), lic.IsInvalidated()))

        Dim wizard As New frmLicenceActivation() With {.LicenceFile = lic, .StartPosition = FormStartPosition.Manual, .Location = New Point(Left, Bottom + 10)}
        AddHandler wizard.Shown, Sub() Log(String.Format("Activation wizard: request status {0}", lic.RequestStatus))
        wizard.Show(Me)

        ' 2. Update: the installed data file is version 1; the update service holds version 2.
        File.WriteAllText(Path.Combine(My.Application.Info.DirectoryPath, "example-data.txt"), "VALRIVIA example data, version 1 (installed)" & vbLf)
        _WU = New clsWU()
        _Banner.WU = _WU
        AddHandler _WU.OnRequestRestart, Sub() _Pending.Enqueue("Update: downloaded " & String.Join(", ", UpdatedFilesText()) & "; restart banner shown")
        AddHandler _WU.OnComplete, Sub(updated) _Pending.Enqueue("Update run complete, updated: " & updated)
        _WU.Update("", False)

        ' 3. Exception: three seconds later the status line's next paint throws, so no Try catches
        ' it and Application.ThreadException opens the reporter.
        Dim boom As New Timer With {.Interval = 3000}
        AddHandler boom.Tick, Sub()
                                  boom.Stop()
                                  Log("Throwing an exception for the reporter")
                                  If _Auto Then PressSendSoon()
                                  _ThrowOnPaint = True
                                  _Status.Invalidate()
                              End Sub
        boom.Start()
    End Sub

    Private Sub Status_Paint(sender As Object, e As PaintEventArgs) Handles _Status.Paint
        If Not _ThrowOnPaint Then Return
        _ThrowOnPaint = False
        Throw New InvalidOperationException("Example exception for the VALRIVIA exception reporter")
    End Sub

    Private Function UpdatedFilesText() As String()
        Return Directory.GetFiles(Path.Combine(My.Application.Info.DirectoryPath, "WebUpdate.staging"), "*", SearchOption.AllDirectories).Select(Function(f) Path.GetFileName(f)).ToArray()
    End Function

    ' With --auto the reporter's default button (Send) is pressed after three seconds.
    Private Sub PressSendSoon()
        Dim press As New Timer With {.Interval = 3000}
        AddHandler press.Tick, Sub()
                                   press.Stop()
                                   For Each f As Form In Application.OpenForms
                                       If f.Text = Program.Reporter.FormTitle AndAlso f.AcceptButton IsNot Nothing Then
                                           Log("--auto: pressing " & CType(f.AcceptButton, Button).Text)
                                           f.AcceptButton.PerformClick()
                                           Exit For
                                       End If
                                   Next
                               End Sub
        press.Start()
    End Sub

    ' Called on the tracker's service thread while the reporter waits for its answer: the line
    ' is queued and the window's timer writes it (as are the update's lines, from its worker).
    Private Sub Tracker_IssueChanged(issue As SupportTracker.Issue)
        Dim attachments As String = String.Join(", ", issue.Attachments.Select(Function(a) String.Format("{0} ({1} bytes)", a.Key, a.Value.Length)))
        _Pending.Enqueue(String.Format("Tracker received issue {0} ""{1}"" from {2}: tags [{3}], {4} comment(s), attachments [{5}]", issue.Id, issue.Title, issue.ReportedBy, String.Join(", ", issue.Tags), issue.Comments.Count, attachments))
    End Sub

    Private Sub Pending_Tick(sender As Object, e As EventArgs) Handles _PendingTimer.Tick
        Dim line As String = Nothing
        While _Pending.TryDequeue(line)
            Log(line)
        End While
    End Sub
End Class
