'------------------------------------------------------------------------------
' FanSelector's own settings (My.Settings), written where the project's Settings.settings was missing.
' app.config (FanSelector.exe.config) overrides them, and also carries the settings of 066 and VALRIVIA.
'------------------------------------------------------------------------------

Option Strict On
Option Explicit On

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "16.0.0.0"),
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

#Region "My.Settings Auto-Save Functionality"
        Private Shared addedHandler As Boolean
        Private Shared addedHandlerLockObject As New Object

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Private Shared Sub AutoSaveSettings(sender As Global.System.Object, e As Global.System.EventArgs)
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub
#End Region

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
                Return defaultInstance
            End Get
        End Property

        ''' <summary>The fan database (SQLite, beside the program; built from ..\data\*.sql).</summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString),
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=|DataDirectory|FanSelector.db3")>
        Public ReadOnly Property ElteDorConnectionString() As String
            Get
                Return CType(Me("ElteDorConnectionString"), String)
            End Get
        End Property

        ''' <summary>tLexiconLanguage key of the program language (3 = English).</summary>
        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("3")>
        Public Property Language() As Integer
            Get
                Return CType(Me("Language"), Integer)
            End Get
            Set(value As Integer)
                Me("Language") = value
            End Set
        End Property

        ''' <summary>User name sent to the update service.</summary>
        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("Not Logged In")>
        Public Property Identity() As String
            Get
                Return CType(Me("Identity"), String)
            End Get
            Set(value As String)
                Me("Identity") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ProxyUsername() As String
            Get
                Return CType(Me("ProxyUsername"), String)
            End Get
            Set(value As String)
                Me("ProxyUsername") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ProxyPassword() As String
            Get
                Return CType(Me("ProxyPassword"), String)
            End Get
            Set(value As String)
                Me("ProxyPassword") = value
            End Set
        End Property

        ''' <summary>frmMain.eProgramMode at start (0 ElteDor, 1 ElteDor Portugal).</summary>
        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property ProgramMode() As Integer
            Get
                Return CType(Me("ProgramMode"), Integer)
            End Get
            Set(value As Integer)
                Me("ProgramMode") = value
            End Set
        End Property

        ''' <summary>True until the settings of an earlier version have been upgraded once.</summary>
        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property UpgradeSettings() As Boolean
            Get
                Return CType(Me("UpgradeSettings"), Boolean)
            End Get
            Set(value As Boolean)
                Me("UpgradeSettings") = value
            End Set
        End Property

        ''' <summary>Contents of the licence file (frmLicenceKey, VALRIVIA.LicenceFile).</summary>
        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property LF_Licence() As String
            Get
                Return CType(Me("LF_Licence"), String)
            End Get
            Set(value As String)
                Me("LF_Licence") = value
            End Set
        End Property

        ''' <summary>Update service (clsWU).</summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("http://webupdate.example/")>
        Public ReadOnly Property WU_ServiceURL() As String
            Get
                Return CType(Me("WU_ServiceURL"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property WU_ProfileKey() As String
            Get
                Return CType(Me("WU_ProfileKey"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property WU_Username() As String
            Get
                Return CType(Me("WU_Username"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public ReadOnly Property WU_Password() As String
            Get
                Return CType(Me("WU_Password"), String)
            End Get
        End Property

        ''' <summary>0 every start, 1 daily, 2 weekly, 3 monthly, 4 manually (clsWU, frmConfiguration).</summary>
        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property WU_UpdateMode() As Integer
            Get
                Return CType(Me("WU_UpdateMode"), Integer)
            End Get
            Set(value As Integer)
                Me("WU_UpdateMode") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("2000-01-01")>
        Public Property WU_LastUpdate() As Date
            Get
                Return CType(Me("WU_LastUpdate"), Date)
            End Get
            Set(value As Date)
                Me("WU_LastUpdate") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.FanSelector.My.MySettings
            Get
                Return Global.FanSelector.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
