Imports Mono.Data.Sqlite

' The table adapters of dsLanguages, over the fan database (My.Settings.ElteDorConnectionString).
Namespace dsLanguagesTableAdapters

    ''' <summary>
    ''' Each operation opens its own connection from the ElteDorConnectionString setting and
    ''' disposes it before returning, so no connection is held between calls.
    ''' </summary>
    Public MustInherit Class LanguageAdapterBase
        Inherits Global.System.ComponentModel.Component

        ''' <summary>When True (the default) a Fill empties the table first.</summary>
        Public Property ClearBeforeFill As Boolean = True

        ''' <summary>
        ''' Returns an already open connection, which the caller owns and must dispose.
        ''' </summary>
        Protected Function Connect() As SqliteConnection
            Dim conn As New SqliteConnection(My.Settings.ElteDorConnectionString)
            conn.Open()
            Return conn
        End Function

        Protected Function FillTable(ByVal table As DataTable, ByVal sql As String, ByVal ParamArray values() As Object) As Integer
            Using conn = Connect(), cmd As New SqliteCommand(sql, conn)
                For i As Integer = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, values(i))
                Next
                ' The table is cleared only after the connection has opened, so a failed connect
                ' leaves the old rows in place.
                If ClearBeforeFill Then table.Clear()
                Using da As New SqliteDataAdapter(cmd)
                    Return da.Fill(table)
                End Using
            End Using
        End Function

        ''' <summary>
        ''' Returns the number of rows the statement affected.
        ''' </summary>
        Protected Function Execute(ByVal sql As String) As Integer
            Using conn = Connect(), cmd As New SqliteCommand(sql, conn)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>Inserts the table's added rows (the given columns), then accepts them.</summary>
        Protected Function InsertRows(ByVal table As DataTable, ByVal target As String, ByVal ParamArray columns() As String) As Integer
            ' Only rows in the Added state are written, and modified or deleted rows are skipped.
            ' For columns fWordKey and fWord into tLexicon, the statement is INSERT INTO tLexicon
            ' (fWordKey, fWord) VALUES (@fWordKey, @fWord).
            Dim count As Integer = 0
            Using conn = Connect(), tx = conn.BeginTransaction()
                ' The table and column names are placed into the SQL text itself, and each column
                ' name must also be a column of the DataTable, since row(c) reads it.
                Dim sql As String = String.Format("INSERT INTO {0} ({1}) VALUES ({2})", target, String.Join(", ", columns), String.Join(", ", columns.Select(Function(c) "@" & c)))
                For Each row As DataRow In table.Rows
                    If row.RowState <> DataRowState.Added Then Continue For
                    Using cmd As New SqliteCommand(sql, conn, tx)
                        For Each c In columns
                            cmd.Parameters.AddWithValue("@" & c, row(c))
                        Next
                        count += cmd.ExecuteNonQuery()
                    End Using
                Next
                ' If any insert throws, Commit is never reached and the transaction is disposed
                ' uncommitted, so no row of the batch is kept and AcceptChanges is skipped.
                tx.Commit()
            End Using
            ' Marks every row Unchanged, so a later Update does not insert the same rows twice.
            table.AcceptChanges()
            Return count
        End Function
    End Class

    Public Class tLexiconLanguageTableAdapter
        Inherits LanguageAdapterBase

        Public Function Fill(ByVal dataTable As dsLanguages.tLexiconLanguageDataTable) As Integer
            Return FillTable(dataTable, "SELECT fLanguageKey, fLanguage, fExportColumnName, fFlag, fLanguageCode FROM tLexiconLanguage ORDER BY fLanguageKey")
        End Function

        Public Function GetData() As dsLanguages.tLexiconLanguageDataTable
            Dim dt As New dsLanguages.tLexiconLanguageDataTable
            Fill(dt)
            Return dt
        End Function

        ''' <summary>The language code (html folder) of a language key.</summary>
        Public Function GetLanguage(ByVal LanguageKey As Integer) As String
            ' ExecuteScalar gives Nothing for an unknown key, which Convert.ToString turns into an
            ' empty string.
            Using conn = Connect(), cmd As New SqliteCommand("SELECT fLanguageCode FROM tLexiconLanguage WHERE fLanguageKey = @key", conn)
                cmd.Parameters.AddWithValue("@key", LanguageKey)
                Return Convert.ToString(cmd.ExecuteScalar())
            End Using
        End Function
    End Class

    Public Class tLexiconTableAdapter
        Inherits LanguageAdapterBase

        ''' <summary>Every word with its label, grouped by label.</summary>
        Public Function FillByAll(ByVal dataTable As dsLanguages.tLexiconDataTable) As Integer
            ' The inner join drops any word whose fWordKey has no label.
            Return FillTable(dataTable, "SELECT w.fKey, w.fWordKey, w.fWord, w.fCountryKey, l.fDesktopLabel FROM tLexicon w INNER JOIN tLexiconLabels l ON w.fWordKey = l.fWordKey ORDER BY l.fDesktopLabel, w.fCountryKey")
        End Function

        ''' <summary>
        ''' With no WHERE clause, every row of tLexicon is deleted, and the result is the count
        ''' removed.
        ''' </summary>
        Public Function DeleteAll() As Integer
            Return Execute("DELETE FROM tLexicon")
        End Function

        Public Function Update(ByVal dataTable As dsLanguages.tLexiconDataTable) As Integer
            ' Writes only new rows and leaves fKey out of the insert.
            Return InsertRows(dataTable, "tLexicon", "fWordKey", "fWord", "fCountryKey")
        End Function
    End Class

    Public Class tLexiconLabelsTableAdapter
        Inherits LanguageAdapterBase

        Public Function DeleteAll() As Integer
            Return Execute("DELETE FROM tLexiconLabels")
        End Function

        Public Function Update(ByVal dataTable As dsLanguages.tLexiconLabelsDataTable) As Integer
            ' Unlike the lexicon insert, fKey is written here too.
            Return InsertRows(dataTable, "tLexiconLabels", "fKey", "fWordKey", "fDesktopLabel")
        End Function
    End Class

    ''' <summary>The words of one language, by screen key.</summary>
    Public Class GetLanguagesTableAdapter
        Inherits LanguageAdapterBase

        Public Function Fill(ByVal dataTable As dsLanguages.GetLanguagesDataTable, ByVal LanguageKey As Integer) As Integer
            ' Labels with no word in the given language produce no row.
            Return FillTable(dataTable, "SELECT l.fDesktopLabel, w.fWord FROM tLexiconLabels l INNER JOIN tLexicon w ON l.fWordKey = w.fWordKey WHERE w.fCountryKey = @p0", LanguageKey)
        End Function
    End Class

End Namespace
