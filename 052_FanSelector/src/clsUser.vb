Imports System.Data.SqlClient
Imports System.ServiceModel
Imports System.Net
Imports System.Reflection
Imports System.Net.Mail
Imports System.IO
Imports System.Security.Cryptography
''' <summary>
''' Holds the current user's record as a single data row. The row is cached locally as XML and
''' refreshed through the user web service, and open forms are notified of changes by reflection.
''' </summary>
Public Class clsUser

    ''' <summary>
    ''' This is the one row of the tUsers table, read from the local file by Load or returned by the
    ''' service on login. It stays Nothing until one of these succeeds.
    ''' </summary>
    Public UserRow As DataRow
    Public Online As Boolean
    Public Authenticated As Boolean
    Public IsProxy As Boolean
    Public ProxyUsername As String
    Public ProxyPassword As String
    ''' <summary>
    ''' CheckProxy, Login and Save all make their service calls through this single client.
    ''' </summary>
    Public UserService As FanSelector.UserService.UserServiceSoapClient = New FanSelector.UserService.UserServiceSoapClient
    ''' <summary>
    ''' Returns True only when the named setting resolves to a value that is not Nothing. Any
    ''' exception from the lookup, such as an unknown setting name, counts as absent.
    ''' </summary>
    Private Function SettingExists(ByVal Name As String) As Boolean
        Try
            If My.Settings.Item(Name) IsNot Nothing Then
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Probes the service with an empty GetUser call to learn whether the proxy demands
    ''' credentials. The first pass uses the stored settings, and each later pass asks through
    ''' frmProxyLogin. The loop ends on success, which stores the working credentials in settings,
    ''' on cancel, or on any protocol error whose status is not 407. Other exceptions are swallowed
    ''' so startup continues.
    ''' </summary>
    Public Sub CheckProxy()
        Try
            If WebRequest.DefaultWebProxy IsNot Nothing Then 'proxy may be set in app.config
                If SettingExists("ProxyUsername") Then ProxyUsername = My.Settings.ProxyUsername
                If SettingExists("ProxyPassword") Then ProxyPassword = My.Settings.ProxyPassword
                If Not String.IsNullOrEmpty(ProxyUsername) Then
                    WebRequest.DefaultWebProxy.Credentials = New NetworkCredential(ProxyUsername, ProxyPassword)
                End If
                IsProxy = True
            End If
            Dim retry As Boolean = True
            Dim first As Boolean = True
            Do While retry
                ' This is skipped on the first pass so that stored credentials are tried before
                ' the user is prompted.
                If Not first Then
                    If frmProxyLogin.ShowDialog = Windows.Forms.DialogResult.OK Then
                        ProxyUsername = frmProxyLogin.Username
                        ProxyPassword = frmProxyLogin.Password
                        WebRequest.DefaultWebProxy.Credentials = New NetworkCredential(ProxyUsername, ProxyPassword)
                    Else
                        ' After a cancel, the probe below still runs once more with the old
                        ' credentials before the loop exits.
                        retry = False
                    End If
                End If
                Try
                    UserService.GetUser("", "")
                    My.Settings.ProxyUsername = ProxyUsername
                    My.Settings.ProxyPassword = ProxyPassword
                    retry = False
                Catch ex As ProtocolException
                    Dim response As HttpWebResponse = Nothing
                    ' The status comes from the HttpWebResponse inside the WebException. Without
                    ' one the code becomes 0, which ends the loop like any status other than 407.
                    If TypeOf ex.InnerException Is WebException Then response = TryCast(CType(ex.InnerException, WebException).Response, HttpWebResponse)
                    Dim code As HttpStatusCode = If(response IsNot Nothing, response.StatusCode, CType(0, HttpStatusCode))
                    If code <> HttpStatusCode.ProxyAuthenticationRequired Then retry = False
                End Try
                first = False
            Loop
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The order matters here. Load restores the cached row so that Login can retry it silently,
    ''' and CheckProxy sets proxy credentials before any other service call. With RTAutoStartup set,
    ''' login and the form refresh are skipped. Any failure is shown to the user and the application
    ''' exits.
    ''' </summary>
    Public Sub New()
        Try
            Load()
            CheckProxy()
            If Not My.Application.RTAutoStartup Then
                Login()
                UpdateUser()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Application.Exit()
        End Try
    End Sub

    ''' <summary>
    ''' Looks up a method named UpdateUser by reflection on every open form and invokes it with no
    ''' arguments, so those forms can refresh anything that depends on the user.
    ''' </summary>
    Public Sub UpdateUser()
        Dim mi As MethodInfo
        For Each frm As Form In Application.OpenForms
            mi = frm.GetType.GetMethod("UpdateUser")
            If mi IsNot Nothing Then
                mi.Invoke(frm, Nothing)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns DefaultValue when there is no row, no such column, a DBNull value, or a value that
    ''' is empty as a string. Otherwise it returns the raw column value.
    ''' </summary>
    Public Function GetUserField(ByVal Field As String, Optional ByVal DefaultValue As Object = Nothing)
        If UserRow IsNot Nothing AndAlso UserRow.Table.Columns.IndexOf(Field) > -1 AndAlso Not UserRow.IsNull(Field) Then
            If String.IsNullOrEmpty(UserRow.Item(Field)) Then
                Return DefaultValue
            Else
                Return UserRow.Item(Field)
            End If
        Else
            Return DefaultValue
        End If
    End Function

    ''' <summary>
    ''' A missing column is added first, so writing a new field name never fails. The change stays
    ''' in memory until Save.
    ''' </summary>
    Public Function SetUserField(ByVal Field As String, ByVal Value As Object)
        If UserRow.Table.Columns.IndexOf(Field) = -1 Then
            UserRow.Table.Columns.Add(Field)
        End If
        UserRow.Item(Field) = Value
    End Function

    ''' <summary>
    ''' With a cached row and no Force, the stored fUsername and fPassword are revalidated silently,
    ''' and a service error is treated as offline use with Authenticated still True. If that check
    ''' does not return exactly one row, or Force is set, or no row exists, the login dialog is
    ''' shown. The typed password is MD5-hashed and Base64-encoded before it is sent. Choosing
    ''' Ignore returns True without changing UserRow.
    ''' </summary>
    Public Function Login(Optional ByVal Force As Boolean = False) As Boolean
        If (Not Force) And UserRow IsNot Nothing Then
            If My.Application.RTAutoStartup Then
                Return True
            End If
            Try
                Dim ds As DataSet = UserService.GetUser(UserRow.Item("fUsername"), UserRow.Item("fPassword"))
                ' Only exactly one row counts as a match. Zero or several rows fall through to the
                ' dialog.
                If ds IsNot Nothing AndAlso ds.Tables("tUsers") IsNot Nothing AndAlso ds.Tables("tUsers").Rows.Count = 1 Then
                    UserRow = ds.Tables("tUsers").Rows(0)
                    Metrics.Record(Metrics.ElementType.LoggedIn, Nothing, UserRow.Item("fUserId"))
                    Online = True
                    Authenticated = True
                    ' Passing True writes only the local XML cache and does not send the row back
                    ' to the service.
                    Save(True)
                    UpdateUser()
                    Return True
                End If
            Catch ex As Exception
                Online = False
                Authenticated = True
                UpdateUser()
                Metrics.Record(Metrics.ElementType.LoggedIn, Nothing, UserRow.Item("fUserId"))
                Return True
            End Try
        End If
        Using frm As New frmAccountLogin
            Dim dr As DialogResult = frm.ShowDialog
            If dr = System.Windows.Forms.DialogResult.OK Then
                Dim ds As DataSet
                Using provider As New MD5CryptoServiceProvider
                    ds = UserService.GetUser(frm.txtEmailAddress.Text, Convert.ToBase64String(provider.ComputeHash(System.Text.Encoding.Default.GetBytes(frm.txtPassword.Text))))
                End Using
                If ds IsNot Nothing AndAlso ds.Tables("tUsers") IsNot Nothing AndAlso ds.Tables("tUsers").Rows.Count = 1 Then
                    UserRow = ds.Tables("tUsers").Rows(0)
                    Metrics.Record(Metrics.ElementType.LoggedIn, Nothing, UserRow.Item("fUserId"))
                    Authenticated = True
                    Online = True
                    Save(True)
                    UpdateUser()
                    Return True
                Else
                    MessageBox.Show("Incorrect Username or Password")
                End If
            ElseIf dr = System.Windows.Forms.DialogResult.Ignore Then
                Return True
            End If
        End Using
        Return False
    End Function

    ''' <summary>
    ''' Writes the whole DataSet that owns UserRow to user.fau under the application data folder,
    ''' creating the folder when needed. Unless LocalOnly is set, it also sends the DataSet to the
    ''' service and ignores any error there, so the local copy still stands. UserRow must be set
    ''' before calling this.
    ''' </summary>
    Public Sub Save(ByVal LocalOnly As Boolean)
        Dim AppData As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        Dim Directory As String = AppData & "\Contoso Software\Northwind Ventilation\"
        If Not System.IO.Directory.Exists(Directory) Then
            System.IO.Directory.CreateDirectory(Directory)
        End If
        Dim FN As String = Directory & "user.fau"
        UserRow.Table.DataSet.WriteXml(FN)
        If Not LocalOnly Then
            Try
                UserService.UpdateUser(UserRow.Table.DataSet)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Reads user.fau if it exists and adopts its tUsers row only when there is exactly one.
    ''' Otherwise UserRow is left unchanged.
    ''' </summary>
    Public Sub Load()
        Dim AppData As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        Dim Directory As String = AppData & "\Contoso Software\Northwind Ventilation\"
        If Not System.IO.Directory.Exists(Directory) Then
            System.IO.Directory.CreateDirectory(Directory)
        End If
        Dim FN As String = Directory & "user.fau"
        If System.IO.File.Exists(FN) Then
            Dim ds As New DataSet
            ds.ReadXml(FN)
            If ds.Tables("tUsers") IsNot Nothing AndAlso ds.Tables("tUsers").Rows.Count = 1 Then
                UserRow = ds.Tables("tUsers").Rows(0)
            End If
        End If
    End Sub

End Class
