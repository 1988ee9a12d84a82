' Stand-in for the outside licence server (http://licencing.vendor.example/), which cannot be had.
' It always refuses: validation.aspx answers "failed to validate", distribution.aspx answers
' "REJECTED" to every licence request and retrieval, changes.aspx sends no change; any other page
' (the client's network check) answers with an empty page.
' Run: mono LicenceServer.exe [prefix, default http://127.0.0.1:8781/]
Imports System.Collections.Generic
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading

Public Class LicenceServer
    Private ReadOnly _Listener As New HttpListener()

    ''' <summary>Page and request body of each POST received, oldest first.</summary>
    Public ReadOnly Received As New List(Of KeyValuePair(Of String, String))

    Public Sub New(Prefix As String)
        _Listener.Prefixes.Add(Prefix)
    End Sub

    Public Sub Start()
        _Listener.Start()
        Dim worker As New Thread(AddressOf Serve) With {.IsBackground = True}
        worker.Start()
    End Sub

    Public Sub [Stop]()
        _Listener.Close()
    End Sub

    Private Sub Serve()
        While _Listener.IsListening
            Dim context As HttpListenerContext
            Try
                context = _Listener.GetContext()
            Catch
                Return
            End Try
            Dim page As String = context.Request.Url.AbsolutePath.Trim("/"c).ToLowerInvariant()
            Dim answer As String = ""
            If context.Request.HttpMethod = "POST" Then
                Using sr As New StreamReader(context.Request.InputStream, Encoding.UTF8)
                    SyncLock Received
                        Received.Add(New KeyValuePair(Of String, String)(page, sr.ReadToEnd()))
                    End SyncLock
                End Using
                Select Case page
                    Case "validation.aspx"
                        answer = "failed to validate"
                    Case "distribution.aspx"
                        answer = "REJECTED"
                End Select
                Console.WriteLine("LicenceServer: {0} -> ""{1}""", page, answer)
            End If
            Dim body() As Byte = Encoding.UTF8.GetBytes(answer)
            context.Response.OutputStream.Write(body, 0, body.Length)
            context.Response.Close()
        End While
    End Sub

    Public Shared Sub Main(args() As String)
        Dim server As New LicenceServer(If(args.Length > 0, args(0), "http://127.0.0.1:8781/"))
        server.Start()
        Console.WriteLine("LicenceServer listening (refuses everything); stop with Ctrl+C")
        Thread.Sleep(Timeout.Infinite)
    End Sub
End Class
