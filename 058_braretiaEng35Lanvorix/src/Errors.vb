''' <summary>
''' Return codes of the workers: 0 for success, otherwise the kind of failure.
''' </summary>
Friend Class Errors
    Public Const mc_ErrorOK As Integer = 0 ''kein Fehler
    Public Const mc_ErrorEC As Integer = 1 ''Fehler bei der Berechnung
    Public Const mc_ErrorBD As Integer = 2 ''Fehler beim Laden der Basisdaten
End Class
