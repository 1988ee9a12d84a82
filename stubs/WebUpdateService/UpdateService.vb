' Stand-in for the outside web-update service (http://webupdate.example/), which cannot be had.
' Serves the files of <folder>/<profile key>/ on 127.0.0.1:
'   GET files.aspx?profile=KEY  -> one "relative name<TAB>sha1 hex" line per file
'   GET file.aspx?profile=KEY&name=NAME  -> the file's bytes
' Run: mono WebUpdateService.exe [prefix, default http://127.0.0.1:8782/] [folder, default ./updates]
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text
Imports System.Threading

''' <summary>
''' Answers update requests over HttpListener on one background thread that Start launches: Serve
''' loops on GetContext and hands each request to Answer, which picks the page by the end of the URL
''' path and keeps reads inside the profile's folder. An exception in Answer becomes status 500, and
''' a failing GetContext, as after Stop, ends the loop.
''' </summary>
Public Class UpdateService
    Private ReadOnly _Listener As New HttpListener()
    Private ReadOnly _Folder As String

    Public Sub New(Prefix As String, Folder As String)
        _Listener.Prefixes.Add(Prefix)
        _Folder = Path.GetFullPath(Folder)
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
            Try
                Answer(context)
            Catch ex As Exception
                context.Response.StatusCode = 500
            End Try
            context.Response.Close()
        End While
    End Sub

    Private Sub Answer(context As HttpListenerContext)
        Dim profile As String = If(context.Request.QueryString("profile"), "")
        Dim profileFolder As String = Path.GetFullPath(Path.Combine(_Folder, profile))
        ' Names outside the profile's folder are not served.
        If Not profileFolder.StartsWith(_Folder) OrElse profile.Length = 0 Then
            context.Response.StatusCode = 404
            Return
        End If
        Dim page As String = context.Request.Url.AbsolutePath.Trim("/"c).ToLowerInvariant()
        Dim body() As Byte
        If page.EndsWith("files.aspx") Then
            Dim sb As New StringBuilder()
            If Directory.Exists(profileFolder) Then
                For Each f As String In Directory.GetFiles(profileFolder, "*", SearchOption.AllDirectories)
                    Using sha As New SHA1Managed()
                        sb.AppendFormat("{0}{1}{2}{3}", f.Substring(profileFolder.Length + 1).Replace("\", "/"), vbTab, BitConverter.ToString(sha.ComputeHash(File.ReadAllBytes(f))).Replace("-", ""), vbLf)
                    End Using
                Next
            End If
            Console.WriteLine("WebUpdateService: file list of profile {0} sent", profile)
            body = Encoding.UTF8.GetBytes(sb.ToString())
        ElseIf page.EndsWith("file.aspx") Then
            Dim f As String = Path.GetFullPath(Path.Combine(profileFolder, If(context.Request.QueryString("name"), "")))
            If Not f.StartsWith(profileFolder & Path.DirectorySeparatorChar) OrElse Not File.Exists(f) Then
                context.Response.StatusCode = 404
                Return
            End If
            Console.WriteLine("WebUpdateService: {0} sent", f)
            body = File.ReadAllBytes(f)
        Else
            context.Response.StatusCode = 404
            Return
        End If
        context.Response.OutputStream.Write(body, 0, body.Length)
    End Sub

    Public Shared Sub Main(args() As String)
        Dim service As New UpdateService(If(args.Length > 0, args(0), "http://127.0.0.1:8782/"), If(args.Length > 1, args(1), "updates"))
        service.Start()
        Console.WriteLine("WebUpdateService listening; stop with Ctrl+C")
        Thread.Sleep(Timeout.Infinite)
    End Sub
End Class
