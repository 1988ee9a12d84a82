''' <summary>
''' A print-options dialog that applies language processing on load and enables the Continue button
''' only while at least one of four section checkboxes is checked or disabled.
''' </summary>
Public Class frmPrintOptions

    Private Sub frmPrintOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        clsLanguageEngine.ProcessLanguage(Me)
        ' Runs the shared handler once so the button matches the initial checkbox states; the
        ' handler never reads e, so passing Nothing is harmless.
        chkPrintTechnical_CheckedChanged(sender, Nothing)
    End Sub

    Private Sub chkPrintTechnical_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPrintTechnical.CheckedChanged, chkSummary.CheckedChanged, chkSoundDesign.CheckedChanged, chkIsolator.CheckedChanged
        ' A disabled checkbox counts as satisfied, so the button stays enabled if any option is
        ' disabled; it is disabled only when all four are enabled and unchecked.
        Dim blnEnable As Boolean = (chkPrintTechnical.Checked = True Or chkPrintTechnical.Enabled = False) Or _
                                    (chkSummary.Checked = True Or chkSummary.Enabled = False) Or _
                                    (chkIsolator.Checked = True Or chkIsolator.Enabled = False) Or _
                                    (chkSoundDesign.Checked = True Or chkSoundDesign.Enabled = False)

        btnContinue.Enabled = blnEnable
    End Sub

End Class
