Public NotInheritable Class splSplash

#Region " Fields "
#End Region

#Region " Methods "

    ''' <summary>
    ''' An empty assembly Title falls back to the assembly name.
    ''' </summary>
    Private Sub splGarverel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If (My.Application.Info.Title <> "") Then
            ApplicationTitle.Text = My.Application.Info.Title
        Else
            ApplicationTitle.Text = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        ' Version.Text must already hold a format template with placeholders for major, minor,
        ' build and revision, and the formatted result overwrites that template.
        Version.Text = String.Format(Version.Text, My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build, My.Application.Info.Version.Revision)
        Copyright.Text = My.Application.Info.Copyright
    End Sub
#End Region

End Class
