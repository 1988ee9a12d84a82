''' <summary>
''' Shows the report pages set in C1PrintPreviewControl1.Document, with print and zoom.
''' </summary>
Public Class frmPrintPreview

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Using dlg As New PrintDialog
            dlg.Document = C1PrintPreviewControl1.PrintDocument
            ' Printing starts only when the dialog returns OK, and Using disposes the dialog
            ' whether or not anything was printed.
            If dlg.ShowDialog(Me) = DialogResult.OK Then dlg.Document.Print()
        End Using
    End Sub

    Private Sub btnZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoomIn.Click
        ' Zoom in multiplies by 1.25 and zoom out divides by it, so one click each way returns to
        ' the start, e.g. 1.0 to 1.25 and back to 1.0.
        C1PrintPreviewControl1.Zoom *= 1.25
    End Sub

    Private Sub btnZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoomOut.Click
        C1PrintPreviewControl1.Zoom /= 1.25
    End Sub

End Class
