Imports Drabetec.Cheetah2.Constants

Public Class RTSelection

    ''' <summary>
    ''' Created once per RTSelection instance; WithEvents lets Handles clauses in this class bind to
    ''' its events.
    ''' </summary>
    Private WithEvents _Selection As New Selection

    Public Function SelectFans(ByVal importFileLocation As String, ByVal dbDirectory As String) As List(Of ElteDorFan)
        Return Nothing
    End Function

End Class
