' Stand-in for WebUpdate.Automation, the client of the outside web-update service, which cannot be had.
' It asks the update service (see stubs/WebUpdateService) for the file list of a profile, downloads
' each file that is missing or differs from the copy in the target folder into a staging folder,
' raises OnRequestRestart when files were downloaded, and puts them in place on ConfirmRestartRequest.
' Service calls: GET <service>files.aspx?profile=KEY&identity=ID gives one "name<TAB>sha1hex" line
' per file; GET <service>file.aspx?profile=KEY&name=NAME gives the file.
Imports System.Collections.Generic
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography
Imports System.Threading
Imports System.Windows.Forms

Public Class Automation
    Private ReadOnly _ServiceURL As String
    Private ReadOnly _ProfileKey As String
    Private ReadOnly _Identity As String
    Private ReadOnly _Credentials As NetworkCredential
    Private ReadOnly _TargetDirectory As String
    Private ReadOnly _StagingDirectory As String

    ''' <summary>Files (relative names) downloaded by the last check.</summary>
    Public ReadOnly UpdatedFiles As New List(Of String)

    ''' <summary>Raised (on the worker thread) when downloaded files wait for ConfirmRestartRequest.</summary>
    Public Event OnRequestRestart()
    ''' <summary>Raised when the update run is over: nothing to install, an error, or the files are in place.</summary>
    Public Event OnClose()

    Public Sub New(ServiceURL As String, ProfileKey As String, Username As String, Password As String, Identity As String, TargetDirectory As String)
        _ServiceURL = If(ServiceURL.EndsWith("/"), ServiceURL, ServiceURL & "/")
        _ProfileKey = ProfileKey
        _Identity = Identity
        If Not String.IsNullOrEmpty(Username) Then _Credentials = New NetworkCredential(Username, Password)
        _TargetDirectory = TargetDirectory
        _StagingDirectory = Path.Combine(TargetDirectory, "WebUpdate.staging")
    End Sub

    ''' <summary>Checks the service on a worker thread. With ShowUI a message tells when there is nothing to update or the check failed.</summary>
    Public Sub Start(ShowUI As Boolean)
        Dim worker As New Thread(Sub() Run(ShowUI))
        worker.IsBackground = True
        worker.Start()
    End Sub

    Private Sub Run(ShowUI As Boolean)
        Try
            Using client As New WebClient()
                client.Credentials = _Credentials
                Dim list As String = client.DownloadString(String.Format("{0}files.aspx?profile={1}&identity={2}", _ServiceURL, Uri.EscapeDataString(_ProfileKey), Uri.EscapeDataString(_Identity)))
                For Each line As String In list.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                    Dim parts() As String = line.Split(vbTab)
                    If parts.Length < 2 Then Continue For
                    Dim name As String = parts(0)
                    Dim local As String = Path.Combine(_TargetDirectory, name)
                    If File.Exists(local) AndAlso String.Equals(Sha1Hex(File.ReadAllBytes(local)), parts(1), StringComparison.OrdinalIgnoreCase) Then Continue For
                    Dim staged As String = Path.Combine(_StagingDirectory, name)
                    Directory.CreateDirectory(Path.GetDirectoryName(staged))
                    client.DownloadFile(String.Format("{0}file.aspx?profile={1}&name={2}", _ServiceURL, Uri.EscapeDataString(_ProfileKey), Uri.EscapeDataString(name)), staged)
                    UpdatedFiles.Add(name)
                Next
            End Using
        Catch ex As Exception
            If ShowUI Then MessageBox.Show("The update service could not be reached: " & ex.Message, "WebUpdate:")
            RaiseEvent OnClose()
            Return
        End Try

        If UpdatedFiles.Count > 0 Then
            RaiseEvent OnRequestRestart()
        Else
            If ShowUI Then MessageBox.Show("The application is up to date.", "WebUpdate:")
            RaiseEvent OnClose()
        End If
    End Sub

    ''' <summary>Moves the downloaded files into the target folder, then starts RestartPath (if given) with Arguments.</summary>
    Public Sub ConfirmRestartRequest(RestartPath As String, Arguments As String)
        For Each name As String In UpdatedFiles
            Dim target As String = Path.Combine(_TargetDirectory, name)
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            File.Copy(Path.Combine(_StagingDirectory, name), target, True)
        Next
        If Directory.Exists(_StagingDirectory) Then Directory.Delete(_StagingDirectory, True)
        If Not String.IsNullOrEmpty(RestartPath) Then Process.Start(New ProcessStartInfo(RestartPath, Arguments) With {.UseShellExecute = False})
        RaiseEvent OnClose()
    End Sub

    Private Shared Function Sha1Hex(bytes() As Byte) As String
        Using sha As New SHA1Managed()
            Return BitConverter.ToString(sha.ComputeHash(bytes)).Replace("-", "")
        End Using
    End Function
End Class
