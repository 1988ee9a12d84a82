''' <summary>
''' Submits usage metric items to a SOAP service, each on its own BackgroundWorker, so recording
''' never blocks the caller. Items whose submission throws are collected in a shared list under a
''' lock. The list is saved to a file in the user's application-data folder when the application
''' exits. The shared constructor runs before the first use of the class: it sets the proxy, reloads
''' the saved list and resends it, then registers the exit handler.
''' </summary>
Public Class Metrics
    ''' <summary>
    ''' A single client is shared by every worker, so it can be called from several threads at once.
    ''' </summary>
    Private Shared ReadOnly MetricsService As New FanSelector.MetricsService.MetricDataCollectionSoapClient
    ''' <summary>
    ''' Built from the application-data folder, company name and product name, with a trailing
    ''' separator; it is combined with File for every read and write.
    ''' </summary>
    Private Shared ReadOnly Path = String.Format("{0}\{1}\{2}\", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), Application.CompanyName, Application.ProductName)
    Private Shared ReadOnly File = "mdata.dat"

    ''' <summary>
    ''' Holds the items whose submission failed. Workers add to it and the resend loop empties it;
    ''' both are guarded by _failedLock.
    ''' </summary>
    Private Shared _failedMetrics As New List(Of FanSelector.MetricsService.MetricItem)
    Private Shared ReadOnly _failedLock As New Object

    Shared Sub New()
        Dim swb = MetricsService.Endpoint.Binding
        ' This cast requires the configured endpoint binding to be a BasicHttpBinding; any other
        ' binding makes the shared constructor throw.
        CType(swb, System.ServiceModel.BasicHttpBinding).UseDefaultWebProxy = True


        If Not System.Net.WebRequest.DefaultWebProxy Is Nothing Then
            'If these settings exists, then overwrite proxy settings using defaults pased to the proxy

            Dim _proxyUsername As String = ""
            Dim _proxyPassword As String = ""

            If SettingExists("ProxyUsername") Then
                _proxyUsername = My.Settings.ProxyUsername
            End If

            If SettingExists("ProxyPassword") Then
                _proxyPassword = My.Settings.ProxyPassword
            End If

            ' Credentials are applied only when the system has a default proxy and the username
            ' setting is non-empty; an empty password is still passed along.
            If Not String.IsNullOrEmpty(_proxyUsername) Then
                'As long as the username has been set, we should be safe to create these settings and override IE's settings

                'Specifying credentials as below will generally cause those credentials to be passed to the target proxy 
                System.Net.WebRequest.DefaultWebProxy.Credentials = New System.Net.NetworkCredential(_proxyUsername, _proxyPassword)
            End If
        End If

        ' Loading must come before resending so the saved items are queued again. After the resend
        ' the list holds only failures from this run.
        DeserialiseFailedData()
        ResendUnsentData()

        ' Saves whatever is still unsent when the application exits, so it is retried on the next
        ' start.
        AddHandler Application.ApplicationExit, Sub()
                                                    SerializeFailedData()
                                                End Sub
    End Sub

    ''' <summary>
    ''' Returns right away. Success is not reported back; a failed submission only shows up as an
    ''' entry in the failed list.
    ''' </summary>
    Public Shared Sub Record(ByVal metricItem As FanSelector.MetricsService.MetricItem)
        Dim bgw As New System.ComponentModel.BackgroundWorker()
        AddHandler bgw.DoWork, Sub() SendMetricsToWorker(metricItem)
        bgw.RunWorkerAsync()
    End Sub

    Public Shared Sub Record(ByVal elementType As ElementType, ByVal data As Object, Optional ByVal overrideUserId As Integer = -1)
        Try
            ' Stamps the item with the local time and the caller's element type and payload.
            Dim sendMetric As New FanSelector.MetricsService.MetricItem With {.DateTime = DateTime.Now, .ElementType = elementType, .MessageType = FanSelector.MetricsService.MessageType.DrabetecMetrics, .XMLData = data}

            'Sometimes we'll need to override the userId
            If overrideUserId = -1 Then
                sendMetric.UserId = frmMain.User.GetUserField("fUserId", -1)
            Else
                sendMetric.UserId = overrideUserId
            End If

            Dim bgw As New System.ComponentModel.BackgroundWorker
            AddHandler bgw.DoWork, Sub() SendMetricsToWorker(sendMetric)
            bgw.RunWorkerAsync()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Always returns True. A failure is recorded by re-queuing the item, not through the return
    ''' value.
    ''' </summary>
    Private Shared Function SendMetricsToWorker(ByRef metricItem As FanSelector.MetricsService.MetricItem) As Boolean
        Try
            MetricsService.SubmitMetric(metricItem)
        Catch ex As Exception
            SyncLock _failedLock
                _failedMetrics.Add(metricItem)
            End SyncLock
        End Try
        Return True
    End Function

    Public Shared Sub SerializeFailedData()
        Try
            If Not System.IO.Directory.Exists(Path) Then
                System.IO.Directory.CreateDirectory(Path)
            End If

            ' The old file is deleted first because OpenWrite does not truncate, so a shorter list
            ' would otherwise leave stale bytes from a longer earlier file. An empty list is still
            ' written.
            If System.IO.File.Exists(System.IO.Path.Combine(Path, File)) Then
                System.IO.File.Delete(System.IO.Path.Combine(Path, File))
            End If

            Using fs As System.IO.FileStream = System.IO.File.OpenWrite(System.IO.Path.Combine(Path, File))
                Dim serializer As New System.Runtime.Serialization.DataContractSerializer(GetType(List(Of FanSelector.MetricsService.MetricItem)))
                SyncLock _failedLock
                    serializer.WriteObject(fs, _failedMetrics)
                End SyncLock

                fs.Flush()
            End Using
        Catch ex As Exception
            'Don't want to interupt the end user, we'll try again at a later time
        End Try
    End Sub

    Public Shared Sub DeserialiseFailedData()
        Try
            If Not System.IO.Directory.Exists(Path) Then
                System.IO.Directory.CreateDirectory(Path)
            End If

            If System.IO.File.Exists(System.IO.Path.Combine(Path, File)) Then
                Dim serializer As New System.Runtime.Serialization.DataContractSerializer(GetType(List(Of FanSelector.MetricsService.MetricItem)))
                Using fs As System.IO.FileStream = System.IO.File.Open(System.IO.Path.Combine(Path, File), IO.FileMode.Open)
                    ' Replaces the list with the file's contents. If reading fails, the previous
                    ' list is kept.
                    _failedMetrics = CType(serializer.ReadObject(fs), List(Of FanSelector.MetricsService.MetricItem))
                End Using
            Else
                _failedMetrics = New List(Of FanSelector.MetricsService.MetricItem)
            End If
        Catch ex As Exception
            'Don't want to interupt the end user, we'll try again at a later time
        End Try
    End Sub

    Public Shared Sub ResendUnsentData()
        Try
            SyncLock _failedLock
                ' Walks backwards so each RemoveAt leaves the indexes still to visit unchanged.
                ' Each item goes to a new worker; one that fails again waits for this lock and is
                ' added back once the loop releases it.
                For i As Integer = _failedMetrics.Count - 1 To 0 Step -1
                    Record(_failedMetrics.Item(i))
                    _failedMetrics.RemoveAt(i)
                Next
            End SyncLock
        Catch ex As Exception
            'Don't want to interupt the end user, we'll try again at a later time
        End Try
    End Sub

    Private Shared Function SettingExists(ByVal Name As String) As Boolean
        Try
            ' Looking up a name that is not a defined setting throws, which is reported as False,
            ' as is a setting whose value is Nothing.
            If My.Settings(Name) IsNot Nothing Then
                Return True
            End If
        Catch
            Return False
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Each member has an explicit number, so reordering the members does not change the value
    ''' carried in a metric item.
    ''' </summary>
    Enum ElementType
        LoggedIn = 0
        LoggedOut = 1
        FanView = 2
        FanAddedToProject = 3
        FanRemovedFromProject = 4
        ProjectCreated = 5
        ProjectSaved = 6
        ProjectOpened = 7
        Selection = 8
        PrintProject = 9
        Print = 10
    End Enum

End Class
