Imports Mono.Data.Sqlite

''' <summary>
''' One id/text list read from the fan database (first column the id, second the text or language id).
''' </summary>
Public Class LookUp
    Public ReadOnly Name As String
    Public ReadOnly Items As New Dictionary(Of String, String)

    Public Sub New(ByVal Name As String, ByVal Connection As SqliteConnection, ByVal Sql As String)
        Me.Name = Name
        Using cmd As New SqliteCommand(Sql, Connection)
            Using reader = cmd.ExecuteReader()
                While reader.Read()
                    Items(Convert.ToString(reader(0))) = Convert.ToString(reader(1))
                End While
            End Using
        End Using
    End Sub

    ''' <summary>The text of an id, or the id itself when the list has none.</summary>
    Public Function Text(ByVal Id As Object) As String
        Dim value As String = Nothing
        If Id IsNot Nothing AndAlso Items.TryGetValue(Convert.ToString(Id), value) Then Return value
        Return Convert.ToString(Id)
    End Function
End Class

''' <summary>
''' The lookup lists, by name.
''' </summary>
Public Class LookUps
    Inherits List(Of LookUp)

    Default Public Overloads ReadOnly Property Item(ByVal Name As String) As LookUp
        Get
            Return Find(Function(l) l.Name = Name)
        End Get
    End Property
End Class
