' Login dialog that fills a language picker with flag images from the language table and
' preselects the saved language. It enables login only when both account fields hold text, opens
' the registration and password-reset pages in the browser, and returns Ignore when registration
' is skipped. The language-change handler is attached only after loading, so the preselection at
' load does not reinitialise the language engine.
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Utils

Public Class frmAccountLogin

    Public Sub UpdateLanguages()
        clsLanguageEngine.ProcessLanguage(Me)
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkRegister.LinkClicked
        ' The mode parameter is "FAP" only in that program mode, otherwise "FA". The language key
        ' comes from the row stored as the selected item's value.
        Process.Start("https://accounts.example/register?mode=" & If(My.Settings.ProgramMode = FanSelector.frmMain.eProgramMode.ElteDorPortugal, "FAP", "FA") & "&lang=" & cmbLanguage.SelectedValue.fLanguageKey)
    End Sub

    Private Sub AccountFields_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEmailAddress.TextChanged, txtPassword.TextChanged
        ' Both fields must be non-empty; an empty email or password keeps the button disabled.
        btnLogin.Enabled = Not String.IsNullOrEmpty(txtEmailAddress.Text) And Not String.IsNullOrEmpty(txtPassword.Text)
    End Sub

    Private Sub frmAccountWizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        UpdateLanguages()

        Using tla As New dsLanguagesTableAdapters.tLexiconLanguageTableAdapter
            Using dt As New dsLanguages.tLexiconLanguageDataTable
                Try
                    ' If the fill fails, the message is shown and loading goes on with an empty
                    ' table, which leaves the picker empty.
                    tla.Fill(dt)
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try

                Dim imageList As New DevExpress.Utils.ImageCollection
                ' The collection is not in a Using block because the picker keeps using it, so it
                ' is disposed together with the form.
                AddHandler Me.Disposed, Sub(s, ev) imageList.Dispose()
                imageList.ImageSize = New Size(48, 48)

                Try
                    cmbLanguage.BeginUpdate()

                    cmbLanguage.ImageList = imageList
                    cmbLanguage.Items.Clear()

                    ' Exactly one image is added per row, with a placeholder when no flag file
                    ' exists, so image index x always matches item x; for example, if row 2 has no
                    ' flag, row 3 still gets its own flag.
                    For x As Integer = 0 To dt.Count - 1
                        If IO.File.Exists(AppDomain.CurrentDomain.BaseDirectory & "Images\Flags\" & dt(x).fFlag) Then
                            ' The image is copied into a new Bitmap so the flag file is not left
                            ' locked once the loaded image is disposed.
                            Using flagImg As Image = Image.FromFile(AppDomain.CurrentDomain.BaseDirectory & "Images\Flags\" & dt(x).fFlag)
                                imageList.AddImage(New Bitmap(flagImg))
                            End Using
                        Else
                            imageList.AddImage(My.Resources.noimage)
                        End If
                        cmbLanguage.Items.Add((New DevExpress.XtraEditors.Controls.ImageListBoxItem(dt(x), x)))
                        If dt(x).fLanguageKey = My.Settings.Language Then cmbLanguage.SelectedIndex = x
                    Next
                Finally
                    cmbLanguage.EndUpdate()
                End Try

            End Using
        End Using

        ' Sets the login button's starting state from the fields as they are at load.
        AccountFields_TextChanged(Nothing, Nothing)

        AddHandler cmbLanguage.SelectedValueChanged, AddressOf cmbLanguage_SelectedIndexChanged
    End Sub

    Private Sub lnkForgottenPassword_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkForgottenPassword.LinkClicked
        System.Diagnostics.Process.Start("https://accounts.example/forgotten_password")
    End Sub

    Private Sub cmbLanguage_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If cmbLanguage.SelectedValue IsNot Nothing Then
            'set the current language
            clsLanguageEngine.InitialiseLanguageEngine(CType(cmbLanguage.SelectedValue, dsLanguages.tLexiconLanguageRow).fLanguageKey)

            'update the forms to the selected language
            clsLanguageEngine.UpdateForms()
        End If
    End Sub

    Private Sub lnkSkipReg_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSkipReg.LinkClicked
        ' On a form shown with ShowDialog, setting this closes it and returns Ignore to the
        ' caller.
        Me.DialogResult = Windows.Forms.DialogResult.Ignore
    End Sub
End Class
