''' <summary>
''' A text shown to the user, looked up in the lexicon by key on every read (so it follows a
''' language change), with the English design text when the lexicon has none.
''' </summary>
Public Class LangText
    Public ReadOnly Key As String
    Public ReadOnly DefaultText As String

    Public Sub New(ByVal Key As String, ByVal DefaultText As String)
        Me.Key = Key
        Me.DefaultText = DefaultText
    End Sub

    Public ReadOnly Property Text As String
        Get
            Return clsLanguageEngine.Lang(Key, DefaultText)
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Text
    End Function
End Class

''' <summary>
''' Language keys of tLexiconLanguage that the program names in code.
''' </summary>
Public Enum enumLanguage
    Eng = 3
End Enum
