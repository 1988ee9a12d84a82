''' <summary>
''' Dialog that clsExceptionReporter fills with report text and shows modally; only a Yes result
''' sends the report.
''' </summary>
Class frmExceptionReporter

End Class
