' The language DataSet: the lexicon (words per language), its labels (the screen keys) and the languages,
' read from and written to the fan database (tables tLexicon, tLexiconLabels, tLexiconLanguage).
<Global.System.Serializable(), Global.System.ComponentModel.DesignerCategory("code")>
Partial Public Class dsLanguages
    Inherits Global.System.Data.DataSet

    Public ReadOnly Property tLexiconLanguage As tLexiconLanguageDataTable
        Get
            Return CType(Me.Tables("tLexiconLanguage"), tLexiconLanguageDataTable)
        End Get
    End Property

    Public ReadOnly Property tLexicon As tLexiconDataTable
        Get
            Return CType(Me.Tables("tLexicon"), tLexiconDataTable)
        End Get
    End Property

    Public ReadOnly Property tLexiconLabels As tLexiconLabelsDataTable
        Get
            Return CType(Me.Tables("tLexiconLabels"), tLexiconLabelsDataTable)
        End Get
    End Property

    Public ReadOnly Property GetLanguages As GetLanguagesDataTable
        Get
            Return CType(Me.Tables("GetLanguages"), GetLanguagesDataTable)
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.DataSetName = "dsLanguages"
        Me.Tables.Add(New tLexiconLanguageDataTable())
        Me.Tables.Add(New tLexiconDataTable())
        Me.Tables.Add(New tLexiconLabelsDataTable())
        Me.Tables.Add(New GetLanguagesDataTable())
    End Sub

    <Global.System.Serializable()>
    Partial Public Class tLexiconLanguageDataTable
        Inherits Global.System.Data.TypedTableBase(Of tLexiconLanguageRow)

        Public Sub New()
            Me.TableName = "tLexiconLanguage"
            Me.Columns.Add(New Global.System.Data.DataColumn("fLanguageKey", GetType(Integer)))
            Me.Columns.Add(New Global.System.Data.DataColumn("fLanguage", GetType(String)))
            Me.Columns.Add(New Global.System.Data.DataColumn("fExportColumnName", GetType(String)))
            Me.Columns.Add(New Global.System.Data.DataColumn("fFlag", GetType(String)))
            Me.Columns.Add(New Global.System.Data.DataColumn("fLanguageCode", GetType(String)))
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As tLexiconLanguageRow
            Get
                Return CType(Me.Rows(index), tLexiconLanguageRow)
            End Get
        End Property

        Public Function NewtLexiconLanguageRow() As tLexiconLanguageRow
            Return CType(Me.NewRow(), tLexiconLanguageRow)
        End Function

        Public Sub AddtLexiconLanguageRow(ByVal row As tLexiconLanguageRow)
            Me.Rows.Add(row)
        End Sub

        Public Sub RemovetLexiconLanguageRow(ByVal row As tLexiconLanguageRow)
            Me.Rows.Remove(row)
        End Sub

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New tLexiconLanguageDataTable()
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New tLexiconLanguageRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(tLexiconLanguageRow)
        End Function
    End Class

    Partial Public Class tLexiconLanguageRow
        Inherits Global.System.Data.DataRow

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property fLanguageKey() As Integer
            Get
                Return CType(Me("fLanguageKey"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("fLanguageKey") = value
            End Set
        End Property

        Public Property fLanguage() As String
            Get
                Return CType(Me("fLanguage"), String)
            End Get
            Set(ByVal value As String)
                Me("fLanguage") = value
            End Set
        End Property

        Public Property fExportColumnName() As String
            Get
                Return CType(Me("fExportColumnName"), String)
            End Get
            Set(ByVal value As String)
                Me("fExportColumnName") = value
            End Set
        End Property

        Public Property fFlag() As String
            Get
                Return CType(Me("fFlag"), String)
            End Get
            Set(ByVal value As String)
                Me("fFlag") = value
            End Set
        End Property

        Public Property fLanguageCode() As String
            Get
                Return CType(Me("fLanguageCode"), String)
            End Get
            Set(ByVal value As String)
                Me("fLanguageCode") = value
            End Set
        End Property
    End Class

    <Global.System.Serializable()>
    Partial Public Class tLexiconDataTable
        Inherits Global.System.Data.TypedTableBase(Of tLexiconRow)

        Public Sub New()
            Me.TableName = "tLexicon"
            Me.Columns.Add(New Global.System.Data.DataColumn("fKey", GetType(Integer)))
            Me.Columns.Add(New Global.System.Data.DataColumn("fWordKey", GetType(Integer)))
            Me.Columns.Add(New Global.System.Data.DataColumn("fWord", GetType(String)))
            Me.Columns.Add(New Global.System.Data.DataColumn("fCountryKey", GetType(Integer)))
            Me.Columns.Add(New Global.System.Data.DataColumn("fDesktopLabel", GetType(String)))
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As tLexiconRow
            Get
                Return CType(Me.Rows(index), tLexiconRow)
            End Get
        End Property

        Public Function NewtLexiconRow() As tLexiconRow
            Return CType(Me.NewRow(), tLexiconRow)
        End Function

        Public Sub AddtLexiconRow(ByVal row As tLexiconRow)
            Me.Rows.Add(row)
        End Sub

        Public Sub RemovetLexiconRow(ByVal row As tLexiconRow)
            Me.Rows.Remove(row)
        End Sub

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New tLexiconDataTable()
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New tLexiconRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(tLexiconRow)
        End Function
    End Class

    Partial Public Class tLexiconRow
        Inherits Global.System.Data.DataRow

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property fKey() As Integer
            Get
                Return CType(Me("fKey"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("fKey") = value
            End Set
        End Property

        Public Property fWordKey() As Integer
            Get
                Return CType(Me("fWordKey"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("fWordKey") = value
            End Set
        End Property

        Public Property fWord() As String
            Get
                Return CType(Me("fWord"), String)
            End Get
            Set(ByVal value As String)
                Me("fWord") = value
            End Set
        End Property

        Public Property fCountryKey() As Integer
            Get
                Return CType(Me("fCountryKey"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("fCountryKey") = value
            End Set
        End Property

        Public Property fDesktopLabel() As String
            Get
                Return CType(Me("fDesktopLabel"), String)
            End Get
            Set(ByVal value As String)
                Me("fDesktopLabel") = value
            End Set
        End Property
    End Class

    <Global.System.Serializable()>
    Partial Public Class tLexiconLabelsDataTable
        Inherits Global.System.Data.TypedTableBase(Of tLexiconLabelsRow)

        Public Sub New()
            Me.TableName = "tLexiconLabels"
            Me.Columns.Add(New Global.System.Data.DataColumn("fKey", GetType(Integer)))
            Me.Columns.Add(New Global.System.Data.DataColumn("fWordKey", GetType(Integer)))
            Me.Columns.Add(New Global.System.Data.DataColumn("fDesktopLabel", GetType(String)))
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As tLexiconLabelsRow
            Get
                Return CType(Me.Rows(index), tLexiconLabelsRow)
            End Get
        End Property

        Public Function NewtLexiconLabelsRow() As tLexiconLabelsRow
            Return CType(Me.NewRow(), tLexiconLabelsRow)
        End Function

        Public Sub AddtLexiconLabelsRow(ByVal row As tLexiconLabelsRow)
            Me.Rows.Add(row)
        End Sub

        Public Sub RemovetLexiconLabelsRow(ByVal row As tLexiconLabelsRow)
            Me.Rows.Remove(row)
        End Sub

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New tLexiconLabelsDataTable()
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New tLexiconLabelsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(tLexiconLabelsRow)
        End Function
    End Class

    Partial Public Class tLexiconLabelsRow
        Inherits Global.System.Data.DataRow

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property fKey() As Integer
            Get
                Return CType(Me("fKey"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("fKey") = value
            End Set
        End Property

        Public Property fWordKey() As Integer
            Get
                Return CType(Me("fWordKey"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("fWordKey") = value
            End Set
        End Property

        Public Property fDesktopLabel() As String
            Get
                Return CType(Me("fDesktopLabel"), String)
            End Get
            Set(ByVal value As String)
                Me("fDesktopLabel") = value
            End Set
        End Property
    End Class

    <Global.System.Serializable()>
    Partial Public Class GetLanguagesDataTable
        Inherits Global.System.Data.TypedTableBase(Of GetLanguagesRow)

        Public Sub New()
            Me.TableName = "GetLanguages"
            Me.Columns.Add(New Global.System.Data.DataColumn("fDesktopLabel", GetType(String)))
            Me.Columns.Add(New Global.System.Data.DataColumn("fWord", GetType(String)))
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As GetLanguagesRow
            Get
                Return CType(Me.Rows(index), GetLanguagesRow)
            End Get
        End Property

        Public Function NewGetLanguagesRow() As GetLanguagesRow
            Return CType(Me.NewRow(), GetLanguagesRow)
        End Function

        Public Sub AddGetLanguagesRow(ByVal row As GetLanguagesRow)
            Me.Rows.Add(row)
        End Sub

        Public Sub RemoveGetLanguagesRow(ByVal row As GetLanguagesRow)
            Me.Rows.Remove(row)
        End Sub

        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New GetLanguagesDataTable()
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New GetLanguagesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(GetLanguagesRow)
        End Function
    End Class

    Partial Public Class GetLanguagesRow
        Inherits Global.System.Data.DataRow

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property fDesktopLabel() As String
            Get
                Return CType(Me("fDesktopLabel"), String)
            End Get
            Set(ByVal value As String)
                Me("fDesktopLabel") = value
            End Set
        End Property

        Public Property fWord() As String
            Get
                Return CType(Me("fWord"), String)
            End Get
            Set(ByVal value As String)
                Me("fWord") = value
            End Set
        End Property
    End Class

End Class
