' Reads up to two command-line arguments at startup and stores them in public fields that other
' code can read: an import file path and an export folder. Before that, it registers the extra
' DevExpress skins and runs a one-time settings upgrade. Any non-empty argument turns on auto
' startup, which switches the language to English.
Imports System.IO

Namespace My

    Partial Friend Class MyApplication

        Public ER As New clsExceptionReporter

        'real time variables
        Public RTAutoStartup As Boolean = False
        Public RTImportFileLocation As String = ""
        Public RTExportFileLocation As String = ""

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            'register the skins
            DevExpress.Skins.SkinManager.Default.RegisterAssembly(GetType(DevExpress.UserSkins.BonusSkins).Assembly)

            'upgrade settings
            If My.Settings.UpgradeSettings = True Then
                My.Settings.Upgrade()
                ' Clearing the flag means later starts skip the upgrade, provided the settings get
                ' saved.
                My.Settings.UpgradeSettings = False
            End If

            'get the command line parameters if any, not elegant but working
            If e.CommandLine.Count > 0 Then
                ' With three or more arguments, nothing is parsed and auto startup stays off.
                If e.CommandLine.Count = 1 Then
                    If Not String.IsNullOrEmpty(e.CommandLine.Item(0)) Then
                        ' Auto startup turns on even when the file is missing, so the import
                        ' location can stay empty.
                        RTAutoStartup = True
                        'check if the file exists
                        If File.Exists(e.CommandLine(0)) Then
                            RTImportFileLocation = e.CommandLine(0)
                        End If
                    End If
                ElseIf e.CommandLine.Count = 2 Then
                    If Not String.IsNullOrEmpty(e.CommandLine.Item(0)) Then
                        RTAutoStartup = True
                        'check if the file exists
                        If File.Exists(e.CommandLine(0)) Then
                            RTImportFileLocation = e.CommandLine(0)
                        End If
                    End If
                    If Not String.IsNullOrEmpty(e.CommandLine.Item(1)) Then
                        RTAutoStartup = True
                        'check if the folder exists
                        If Directory.Exists(e.CommandLine(1)) Then
                            ' If the folder is missing, the export location stays empty but auto
                            ' startup remains on.
                            RTExportFileLocation = e.CommandLine(1)
                        End If
                    End If
                End If
            End If

            'set the language if autostartup
            If RTAutoStartup = True Then
                ' The update flag is raised before the language is forced to English.
                clsLanguageEngine.LanguageUpdate = True
                My.Settings.Language = enumLanguage.Eng
            End If
        End Sub

    End Class

End Namespace
