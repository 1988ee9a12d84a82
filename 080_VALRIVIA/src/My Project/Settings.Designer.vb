'------------------------------------------------------------------------------
' VALRIVIA's own settings (My.Settings), written where the project's Settings.settings was missing.
' A host program overrides them in its .config file, section VALRIVIA.My.MySettings.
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

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ''' <summary>Contents of the current licence file (LicenceFile.SaveToSettings/LoadFromSettings).</summary>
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

        ''' <summary>GUIDs of licences the licence server refused.</summary>
        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""utf-16""?>" & vbCrLf & "<ArrayOfString xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" />")>
        Public Property LF_Invalidated() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("LF_Invalidated"), Global.System.Collections.Specialized.StringCollection)
            End Get
            Set(value As Global.System.Collections.Specialized.StringCollection)
                Me("LF_Invalidated") = value
            End Set
        End Property

        ''' <summary>Address of the licence server (validation.aspx, distribution.aspx, changes.aspx).</summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("http://licencing.vendor.example/")>
        Public ReadOnly Property LF_ServerURL() As String
            Get
                Return CType(Me("LF_ServerURL"), String)
            End Get
        End Property

        ''' <summary>Address of the support tracker's API (clsExceptionReporter).</summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("https://support.example/api.svc")>
        Public ReadOnly Property ER_ServiceURL() As String
            Get
                Return CType(Me("ER_ServiceURL"), String)
            End Get
        End Property

        ''' <summary>Service account of the support tracker's API (clsExceptionReporter).</summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("exceptionhandler@support.example")>
        Public ReadOnly Property ER_Username() As String
            Get
                Return CType(Me("ER_Username"), String)
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("YOUR_PASSWORD")>
        Public ReadOnly Property ER_Password() As String
            Get
                Return CType(Me("ER_Password"), String)
            End Get
        End Property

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

        ''' <summary>0 every start, 1 daily, 2 weekly, 3 monthly, 4 never (clsWU).</summary>
        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("1")>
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
        Friend ReadOnly Property Settings() As Global.VALRIVIA.My.MySettings
            Get
                Return Global.VALRIVIA.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
