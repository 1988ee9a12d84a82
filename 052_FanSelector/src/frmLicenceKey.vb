''' <summary>
''' Licence dialog that shows this machine's identifier so the user can send it away, and imports a
''' returned licence file. The caller must set Licence before showing the form, since Load reads the
''' identifier from it. A file that passes validation has its contents saved to settings, and the
''' form closes with OK. French captions are applied on load, and the two flag pictures switch the
''' language.
''' </summary>
Public Class frmLicenceKey

    ''' <summary>
    ''' Must be assigned before the form loads; both the identifier display and the file import go
    ''' through this object.
    ''' </summary>
    Public Licence As LicenceFile

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmLicenceKey_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        txtMachineID.Text = Licence.MachineID()

        ' Calls the French handler directly so the form always opens in French until the English
        ' flag is clicked.
        picFrench_Click(picFrench, New System.EventArgs)

    End Sub

    Private Sub btnMachineIDCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMachineIDCopy.Click

        ' TextBox.Copy copies only the selected text, so the whole identifier is selected first.
        txtMachineID.SelectAll()
        txtMachineID.Copy()

        MessageBox.Show("Your Unique Code has been copied to the clipboard.")

    End Sub

    Private Sub btnLicence_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLicence.Click

        Using dialog As New Windows.Forms.OpenFileDialog
            dialog.CheckPathExists = True
            dialog.DefaultExt = "lic"
            dialog.DereferenceLinks = True
            dialog.Filter = "Licence Files (*.lic)|*.lic"
            dialog.FilterIndex = 0
            dialog.ShowHelp = False
            dialog.Title = "Open LicenceFile:"
            ' Cancelling the file picker leaves this form open with nothing changed.
            If dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                Licence.LoadLicenceFile(dialog.FileName)
                'Validate it.
                If Licence.IsValid(Nothing) Then
                    ' Only a file that passes IsValid is persisted, and settings are saved at once
                    ' so the licence survives a restart.
                    My.Settings.Item("LF_Licence") = Licence.Contents
                    My.Settings.Save()
                    ' An OK result tells the caller a valid licence was accepted, unlike Cancel
                    ' from the quit button.
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    Me.Close()
                Else
                    ' The form stays open after a rejected file, so the user can pick another one.
                    MessageBox.Show("Not Valid")
                End If
            End If
        End Using

    End Sub

    Private Sub picFrench_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picFrench.Click

        lblLicenceStatement.Text = "Merci d'avoir installé le Sélecteur de ventilateur. Afin de pouvoir utiliser ce logiciel vous devez obtenir une licence de votre représentant." & vbCrLf & vbCrLf & "Veuillez renvoyer votre code d'identification unique afin de recevoir votre fichier licence."
        lblYourUniqueKey.Text = "Votre Clé d'Identification"
        btnMachineIDCopy.Text = "Copier dans le presse-papier"
        btnLicence.Text = "Charger un fichier Licence"
        btnCancel.Text = "Quitter"

    End Sub

    Private Sub picEnglish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picEnglish.Click

        lblLicenceStatement.Text = "Thank you for installing the Fan Selector. To use this software you must obtain a licence key file from your representative." & vbCrLf & vbCrLf & "Please send your unique identifier to receive an appropriate licence file back."
        lblYourUniqueKey.Text = "Your Unique Key"
        btnMachineIDCopy.Text = "Copy to clipboard"
        btnLicence.Text = "Import Licence File"
        btnCancel.Text = "Cancel"

    End Sub

End Class
