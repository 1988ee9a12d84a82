''' <summary>
''' Lists the fans the selection rejected, with the reason (shown when the user profile has fShowDebug).
''' </summary>
Public Class frmDebug

    Public Fans As New List(Of Drabetec.Cheetah2.Fan)

    Private Sub frmDebug_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Hidden, not closed, so the next selection run can show it again.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

End Class
