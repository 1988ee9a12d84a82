' Main window of the product selector, built around an MDI client area. On load it reads the
' database version, removes the sunken border of the MDI client, applies the language texts, and
' refreshes the user status, mode and logo. It then loads lookups, creates the web updater, and
' either opens a project file named on the command line or shows the products screen. Menu
' handlers swap child screens through clsGlobal.SwitchForm or show dialogs. UpdateUser also writes
' the user's identity and language back into My.Settings, which the updater later reads.
Imports VALRIVIA
Imports DevExpress.XtraBars

Public Class frmMain

    Public Enum eProgramMode
        ElteDor = 0
        ElteDorPortugal = 1
    End Enum
    ''' <summary>
    ''' Shared copy of the user's fShowDebug value, set in frmMain_Load after the updater is
    ''' created, so other code can read it without a reference to this form.
    ''' </summary>
    Public Shared sUserShowDebug As Boolean = False
    Public User As New clsUser
    ''' <summary>
    ''' Nothing until frmMain_Load assigns it.
    ''' </summary>
    Public WebUpdate As clsWU
    ''' <summary>
    ''' Stays Nothing if the version query throws, because that error is swallowed; the caption then
    ''' shows an empty value after "Database:".
    ''' </summary>
    Public DatabaseVersion As String
    Public langProgramTitle As New LangText("langProgramTitle", "ElteDor Product Selector (GIFan)")
    ''' <summary>
    ''' Starting mode from settings; UpdateUser overwrites it from the user's fMode field.
    ''' </summary>
    Public ProgramMode As eProgramMode = My.Settings.ProgramMode
    Private dlgMustBeLoggedIn As New LangText("dlgMustBeLoggedIn", "You must be logged in to use the ElteDor Product Selector")
    Private dlgMustBePartOfDomain As New LangText("dlgMustBePartOfDomain", "You must be joined to an authorised domain.")

    ''' <summary>
    ''' Re-texts the controls and title, then calls UpdateUser to rebuild the user-dependent label
    ''' and captions.
    ''' </summary>
    Public Sub UpdateLanguages()
        clsLanguageEngine.ProcessLanguage(Me)
        Me.Text = langProgramTitle.Text
        UpdateUser()
    End Sub

    Public Sub UpdateUser()
        If User.Authenticated = True Then
            ' A missing full name gives "User" as the name; an offline user with no name shows
            ' "User  - Offline", with two spaces because " " is joined before " - ".
            lblUserStatus.Text = User.GetUserField("fFullName", "User") & " " & " - " & If(User.Online, "Online", "Offline")
            ' Upper-casing makes "fap" match too. A missing fMode gives "FA", and any unknown
            ' value falls back to ElteDor with the French logo.
            Select Case User.GetUserField("fMode", "FA").ToString.ToUpper
                Case "FAP"
                    ProgramMode = eProgramMode.ElteDorPortugal
                    imgLogo.Image = My.Resources.eltedorportugal_pt
                Case "FA"
                    ProgramMode = eProgramMode.ElteDor
                    imgLogo.Image = My.Resources.eltedor_fr
                Case Else
                    ProgramMode = eProgramMode.ElteDor
                    imgLogo.Image = My.Resources.eltedor_fr
            End Select
        Else
            lblUserStatus.Text = User.GetUserField("fFullName", "User") & " " & " - " & If(User.Online, "Online", "Offline")
            Select Case User.GetUserField("fMode", "FA").ToString.ToUpper
                Case "FAP"
                    ProgramMode = eProgramMode.ElteDorPortugal
                    imgLogo.Image = My.Resources.eltedorportugal_pt
                Case "FA"
                    ProgramMode = eProgramMode.ElteDor
                    imgLogo.Image = My.Resources.eltedor_fr
                Case Else
                    ProgramMode = eProgramMode.ElteDor
                    imgLogo.Image = My.Resources.eltedor_fr
            End Select
        End If
        lblVersion.Caption = String.Format("Version: {0} (Database: {1})", My.Application.Info.Version.ToString, DatabaseVersion)

        ' Identity falls back to "Not Logged In"; frmMain_Load passes this setting to clsWU, so
        ' UpdateUser must run before the updater is created.
        My.Settings.Identity = User.GetUserField("fUsername", "Not Logged In")
        My.Settings.Language = User.GetUserField("fProgramLanguage", 3)

    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            Dim windowsIdentity() As String = System.Security.Principal.WindowsIdentity.GetCurrent().Name.Split(New Char() {"\"c})
            If (windowsIdentity.Length = 0 OrElse windowsIdentity(0).ToLower <> "dom_examplesite") And My.Settings.ProgramMode <> eProgramMode.ElteDorPortugal Then
                'Not working on company laptop, just switch off
            End If

            Try
                ' A failing query is caught and ignored, so an unreachable database does not stop
                ' startup.
                Using tad As Drabetec.Cheetah2.ElteDor.ElteDorDataSetTableAdapters.tVersionTableAdapter = New Drabetec.Cheetah2.ElteDor.ElteDorDataSetTableAdapters.tVersionTableAdapter
                    DatabaseVersion = tad.GetVersion
                End Using
            Catch ex As Exception
            End Try


            ' Removes the sunken client edge from the MDI area before any child screen is shown.
            SetBevel(False)
            clsLanguageEngine.InitialiseLanguageEngine(-1)
            UpdateLanguages()
            UpdateUser()
            clsGlobal.GetLookUps()

            Dim sShow As Boolean = False
            ' Defaults to False when the user has no fShowDebug field; CBool converts whatever
            ' value is stored.
            Dim val As Object = User.GetUserField("fShowDebug", False)
            If CBool(val) Then
                ' Users with the debug flag get a different update application id than everyone
                ' else.
                WebUpdate = New clsWU(My.Settings.Identity, My.MySettings.Default, sShow, "YOUR-DEBUG-UPDATE-APP-ID")
            Else
                WebUpdate = New clsWU(My.Settings.Identity, My.MySettings.Default, sShow, "YOUR-UPDATE-APP-ID")
            End If
            sUserShowDebug = CBool(val)

            ' Exactly one argument is treated as a file path; with none or several, startup falls
            ' through to the products screen.
            If My.Application.CommandLineArgs.Count = 1 Then
                'we want to load a project.
                Dim document As String = My.Application.CommandLineArgs(0)
                If (IO.File.Exists(document)) Then
                    Dim file As New IO.FileInfo(document)
                    Dim extension As String = file.Extension
                    ' The comparison is case-sensitive, so a file ending in ".FAP" does not match
                    ' and the products screen opens instead.
                    If (extension = ".fap" OrElse extension = ".fac") Then
                        ' A project file is no RT import: the products screen goes behind the project,
                        ' for its Back button, without starting the RT selection.
                        My.Application.RTAutoStartup = False
                        clsGlobal.SwitchForm(frmProducts)
                        clsGlobal.SwitchForm(frmProject)

                        frmProject.OpenProject(document.Replace("""", ""))
                        ' Leaving here skips the final SwitchForm(frmProducts), which would
                        ' otherwise bring the products screen in front of the opened project.
                        Exit Sub
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Application.Exit()
            Exit Sub
        End Try

        clsGlobal.SwitchForm(frmProducts)

    End Sub

    Private Sub BarButtonItem9_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnConfiguration.ItemClick
        ' The Using block disposes the dialog once its modal loop closes; setting Owner keeps it
        ' above the main window.
        Using frm As New frmConfiguration
            frm.Owner = Me
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub btnNewProject_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnNewProject.ItemClick
        clsGlobal.SwitchForm(frmProject)
    End Sub

    Private Sub btnOpenProject_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnOpenProject.ItemClick
        Dim OpenFileDialog1 As OpenFileDialog = New OpenFileDialog()
        ' Limits the picker to the two project extensions that the command-line path also accepts.
        OpenFileDialog1.Filter = "ElteDor Project Files (*.fac *.fap)|*.fac;*.fap;"
        OpenFileDialog1.RestoreDirectory = True
        OpenFileDialog1.FileName = ""
        ' The project screen is switched to and loaded only when the user confirms a file.
        If (OpenFileDialog1.ShowDialog() = DialogResult.OK) Then
            clsGlobal.SwitchForm(frmProject)
            frmProject.OpenProject(OpenFileDialog1.FileName)
        End If

    End Sub

    Private Sub btnExit_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnExit.ItemClick
        Me.Close()
    End Sub

    Private Sub btnUpdate_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnUpdate.ItemClick
        WebUpdate.Update("", True)
    End Sub

    Private Sub btnAccountLogin_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnAccountLogin.ItemClick
        User.Login(True)
    End Sub

    ''' <summary>
    ''' Index into the window's extended style value for GetWindowLong and SetWindowLong.
    ''' </summary>
    Private Const GWL_EXSTYLE As Integer = (-20)

    ''' <summary>
    ''' Extended style bit that draws the sunken 3D border around a window's client area.
    ''' </summary>
    Private Const WS_EX_CLIENTEDGE As Integer = &H200

    Private Declare Function GetWindowLong Lib "user32.dll" Alias _
      "GetWindowLong" (ByVal hWnd As IntPtr, ByVal nIndex As Integer) As Integer

    Private Declare Function SetWindowLong Lib "user32.dll" Alias _
      "SetWindowLong" (ByVal hWnd As IntPtr, ByVal nIndex As Integer, _
      ByVal dwNewLong As Integer) As Integer

    ''' <summary>
    ''' Finds the first MdiClient among the form's controls, reads its extended style, and sets or
    ''' clears WS_EX_CLIENTEDGE. For example, a style of &amp;H300 with show False becomes &amp;H300
    ''' And Not &amp;H200 = &amp;H100. It writes the style back and returns True. It returns False
    ''' when no MdiClient exists.
    ''' </summary>
    Public Function SetBevel(ByVal show As Boolean) As Boolean
        ' user32 exists only on Windows; elsewhere the MDI client keeps its own border.
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then Return False
        For Each ctl As Control In Me.Controls
            If TypeOf ctl Is MdiClient Then
                Dim windowLong As Integer

                windowLong = GetWindowLong(ctl.Handle, GWL_EXSTYLE)
                If show Then
                    windowLong = windowLong Or WS_EX_CLIENTEDGE
                Else
                    windowLong = windowLong And Not WS_EX_CLIENTEDGE
                End If

                SetWindowLong(ctl.Handle, GWL_EXSTYLE, windowLong)

                ' Windows caches a window's frame, so the changed style is not drawn until
                ' SWP_FRAMECHANGED forces a recalculation. The other flags keep the size,
                ' position, Z order and activation unchanged.
                SetWindowPos(CType(ctl, MdiClient).Handle, IntPtr.Zero, 0, 0, 0, 0, SWP_NOSIZE Or SWP_NOMOVE Or SWP_NOZORDER Or SWP_NOACTIVATE Or SWP_FRAMECHANGED Or SWP_NOOWNERZORDER)
                Return True
            End If
        Next

        Return False
    End Function


    <Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="SetWindowPos", ExactSpelling:=True)> _
    Private Shared Function SetWindowPos(ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal X As Int32, ByVal Y As Int32, ByVal cx As Int32, ByVal cy As Int32, ByVal uFlags As UInteger) As Int32
    End Function

    ''' <summary>
    ''' SetWindowPos flag bits; SetBevel uses six of them.
    ''' </summary>
    Private Const SWP_NOSIZE As UInteger = &H1

    Private Const SWP_NOMOVE As UInteger = &H2

    Private Const SWP_NOZORDER As UInteger = &H4

    Private Const SWP_NOREDRAW As UInteger = &H8

    Private Const SWP_NOACTIVATE As UInteger = &H10

    Private Const SWP_FRAMECHANGED As UInteger = &H20

    Private Const SWP_SHOWWINDOW As UInteger = &H40

    Private Const SWP_HIDEWINDOW As UInteger = &H80

    Private Const SWP_NOCOPYBITS As UInteger = &H100

    Private Const SWP_NOOWNERZORDER As UInteger = &H200

    Private Const SWP_NOSENDCHANGING As UInteger = &H400

End Class
