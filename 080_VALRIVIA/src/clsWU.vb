Imports System.IO

Partial Public Class clsWU
    ''' <summary>
    ''' Kept after the update closes when a restart is pending, so Application_Closing can still
    ''' confirm it.
    ''' </summary>
    Private _WebUpdate As WebUpdate.Automation
    ''' <summary>
    ''' Set when a restart was requested but put off; Application_Closing then confirms the restart
    ''' at exit.
    ''' </summary>
    Private _UpdateOnQuit As Boolean = False
    Private _Identity As String = "" ' Optional/Development purposes
    ''' <summary>
    ''' The RestartMessage setter restores this same text when given Nothing.
    ''' </summary>
    Private _RestartMessage As String = String.Format("Updates have been downloaded that require the application to restart.{0}{0}Restart the application now?", vbCrLf)
    ''' <summary>
    ''' Filled once by the constructor from the Settings argument or My.Settings; the WU_ entries
    ''' read from it override the defaults below.
    ''' </summary>
    Private ReadOnly _Settings As System.Configuration.ApplicationSettingsBase = Nothing
    Private ReadOnly _ServiceURL As String = "http://webupdate.example/"
    Private ReadOnly _ProfileKey As String = ""
    Private ReadOnly _Username As String = ""
    Private ReadOnly _Password As String = ""
    Private ReadOnly _Debug As Boolean = False

    Public RestartApplicationOnManualUpdate As Boolean = False

    Public Property Identity As String
        Set(value As String)
            If value Is Nothing Then value = ""
            ' Nothing becomes an empty string and the value is trimmed; the constructor's Identity
            ' argument skips both steps.
            _Identity = value.Trim
        End Set
        Get
            Return _Identity
        End Get
    End Property

    Public Property RestartMessage As String
        Set(value As String)
            If value Is Nothing Then value = String.Format("Updates have been downloaded that require the application to restart.{0}{0}Restart the application now?", vbCrLf)
            _RestartMessage = value
        End Set
        Get
            Return _RestartMessage
        End Get
    End Property

    ''' <summary>
    ''' Runs the whole start-up sequence: removes a leftover wuproxy.exe, hooks application exit,
    ''' loads the WU_ settings, applies the arguments, then may call Update at once.
    ''' </summary>
    Sub New(Optional ByVal Identity As String = Nothing, Optional ByVal Settings As System.Configuration.ApplicationSettingsBase = Nothing, Optional ByVal Debug As Boolean = False, Optional ByVal ProfileKey As String = Nothing)
        Try
            ' Any failure to delete the leftover file is ignored so construction continues.
            IO.File.Delete(Path.Combine(My.Application.Info.DirectoryPath, "wuproxy.exe"))
        Catch

        End Try

        ' Hooking exit here lets Application_Closing confirm a restart that was put off until the
        ' program quits.
        AddHandler Application.ApplicationExit, AddressOf Application_Closing

        If Settings Is Nothing Then
            _Settings = My.Settings
        Else
            _Settings = Settings
        End If

        ' Each WU_ setting replaces its default only when it exists and is non-empty;
        ' SettingExists absorbs the error for settings the class does not define.
        If SettingExists("WU_ServiceURL") = True AndAlso String.IsNullOrEmpty(_Settings("WU_ServiceURL")) = False Then
            _ServiceURL = _Settings("WU_ServiceURL") ' Select WU server to use. 
        End If

        ' //// //// //// //// //// ////
        ' Profile Key can be found on the update service's profiles page
        ' //// //// //// //// //// ////
        If SettingExists("WU_ProfileKey") = True AndAlso String.IsNullOrEmpty(_Settings("WU_ProfileKey")) = False Then
            _ProfileKey = _Settings("WU_ProfileKey").Trim
        End If

        If SettingExists("WU_Username") = True AndAlso String.IsNullOrEmpty(_Settings("WU_Username")) = False Then
            _Username = _Settings("WU_Username") ' Service username
        End If

        If SettingExists("WU_Password") = True AndAlso String.IsNullOrEmpty(_Settings("WU_Password")) = False Then
            _Password = _Settings("WU_Password") ' Service password
        End If

        ' Arguments are applied after the settings, so a non-Nothing Identity or ProfileKey wins
        ' over the stored value.
        If Identity IsNot Nothing Then _Identity = Identity ' Optional/Development purposes
        If ProfileKey IsNot Nothing Then
            _ProfileKey = ProfileKey
        End If
        _Debug = Debug

        ' Auto Update
        If SettingExists("WU_UpdateMode") = True And SettingExists("WU_LastUpdate") = True Then
            Select Case _Settings("WU_UpdateMode")
                Case 0 ' Every start
                    Update("", False)
                Case 1 ' Daily
                    If _Settings("WU_LastUpdate").AddDays(1) <= Date.Now Then
                        Update("", False)
                    End If
                Case 2 ' Weekly
                    If _Settings("WU_LastUpdate").AddDays(7) <= Date.Now Then
                        Update("", False)
                    End If
                Case 3 ' Monthly
                    If _Settings("WU_LastUpdate").AddDays(30) <= Date.Now Then
                        Update("", False)
                    End If
                Case 4
                    ' Never, do not update
            End Select
        End If
    End Sub

    <Obsolete("Use New([Identity[, Settings[, Debug[, ProfileKey]]]])")>
    Sub New(ByVal Settings As System.Configuration.ApplicationSettingsBase, Optional ByVal Debug As Boolean = False, Optional ByVal Identity As String = Nothing)
        Try
            IO.File.Delete(Path.Combine(My.Application.Info.DirectoryPath, "wuproxy.exe"))
        Catch

        End Try

        AddHandler Application.ApplicationExit, AddressOf Application_Closing

        If Settings Is Nothing Then
            _Settings = My.Settings
        Else
            _Settings = Settings
        End If

        If SettingExists("WU_ServiceURL") = True AndAlso String.IsNullOrEmpty(_Settings("WU_ServiceURL")) = False Then
            _ServiceURL = _Settings("WU_ServiceURL") ' Select WU server to use. 
        End If

        ' //// //// //// //// //// ////
        ' Profile Key can be found on the update service's profiles page
        ' //// //// //// //// //// ////
        If SettingExists("WU_ProfileKey") = True AndAlso String.IsNullOrEmpty(_Settings("WU_ProfileKey")) = False Then
            _ProfileKey = _Settings("WU_ProfileKey").Trim
        End If

        If SettingExists("WU_Username") = True AndAlso String.IsNullOrEmpty(_Settings("WU_Username")) = False Then
            _Username = _Settings("WU_Username") ' Service username
        End If

        If SettingExists("WU_Password") = True AndAlso String.IsNullOrEmpty(_Settings("WU_Password")) = False Then
            _Password = _Settings("WU_Password") ' Service password
        End If

        If Identity IsNot Nothing Then _Identity = Identity ' Optional/Development purposes
        _Debug = Debug

        ' Auto Update
        If SettingExists("WU_UpdateMode") = True And SettingExists("WU_LastUpdate") = True Then
            Select Case _Settings("WU_UpdateMode")
                Case 0 ' Every start
                    Update("", False)
                Case 1 ' Daily
                    If _Settings("WU_LastUpdate").AddDays(1) <= Date.Now Then
                        Update("", False)
                    End If
                Case 2 ' Weekly
                    If _Settings("WU_LastUpdate").AddDays(7) <= Date.Now Then
                        Update("", False)
                    End If
                Case 3 ' Monthly
                    If _Settings("WU_LastUpdate").AddDays(30) <= Date.Now Then
                        Update("", False)
                    End If
                Case 4
                    ' Never, do not update
            End Select
        End If
    End Sub


    Private Sub Application_Closing()
        ' Runs only when a restart was put off. The executable path is passed only when
        ' RestartApplicationOnManualUpdate is set, otherwise an empty path; any exception is
        ' ignored.
        If _UpdateOnQuit = True Then
            Try
                If RestartApplicationOnManualUpdate Then
                    _WebUpdate.ConfirmRestartRequest(Application.ExecutablePath, String.Empty)
                Else
                    _WebUpdate.ConfirmRestartRequest("", String.Empty)
                End If

            Catch ex As Exception
                ' No need to restart
            End Try
        End If
    End Sub

    Private Sub _WebUpdate_OnRequestRestart()
        ' OnRequestRestartEvent is Nothing while no handler is attached. With a handler, the host
        ' is told and the restart waits for exit; without one, the user is asked.
        If OnRequestRestartEvent IsNot Nothing Then
            RaiseEvent OnRequestRestart()
            _UpdateOnQuit = True
        Else
            Try
                ' Brings the first open form forward so the message box is seen; with no open
                ' forms the index throws, and the error is ignored.
                Application.OpenForms(0).Activate()
            Catch ex As Exception

            End Try

            ' Yes confirms the restart with this executable and exits now; No puts it off until
            ' the application quits.
            If Windows.Forms.MessageBox.Show(_RestartMessage, "WebUpdate:", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                _WebUpdate.ConfirmRestartRequest(Application.ExecutablePath, String.Empty)
                Application.Exit()
            Else
                _UpdateOnQuit = True
            End If
        End If
    End Sub

    Private Sub _WebUpdate_OnClose()
        ' WasUpdated is True when at least one file was updated.
        RaiseEvent OnComplete(_WebUpdate.UpdatedFiles.Count > 0)

        ' When a restart is pending the object is kept, since Application_Closing still needs it.
        If _WebUpdate IsNot Nothing AndAlso _UpdateOnQuit = False Then
            _WebUpdate = Nothing
        End If
    End Sub

    Private Function SettingExists(ByVal Name As String) As Boolean
        Try
            ' A name the settings class does not define throws, and a stored Nothing fails the
            ' test; both report False.
            If _Settings(Name) IsNot Nothing Then
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Raised instead of the built-in prompt when a handler is attached; the restart then runs at
    ''' application exit.
    ''' </summary>
    Public Event OnRequestRestart()
    Public Event OnComplete(ByVal WasUpdated As Boolean)
End Class
