''' <summary>
''' Wait window that SubmitReport shows during upload, hides while taking the screen capture, and
''' closes afterwards.
''' </summary>
Class frmExceptionReporterPleaseWait

End Class
