Imports System.IO

''' <summary>The language engine on the shipped lexicon (FanSelector.db3: English 3, French 1, Portuguese 2).</summary>
Public Class LanguageTests

    <Fact>
    Public Sub TextsFollowTheChosenLanguage()
        Dim Title As New LangText("langProgramTitle", "ElteDor Product Selector (GIFan)")

        clsLanguageEngine.InitialiseLanguageEngine(1)
        Assert.Equal("Sélecteur de produits ElteDor (GIFan)", Title.Text)

        clsLanguageEngine.InitialiseLanguageEngine(3)
        Assert.Equal("ElteDor Product Selector (GIFan)", Title.ToString())
        ' A key the lexicon lacks shows the design text.
        Assert.Equal("Untitled Project", New LangText("dlgNotInLexicon", "Untitled Project").Text)
    End Sub

    <Fact>
    Public Sub TechnicalSheetTitlesTheSpeedOfAVariableDrive()
        ' A variable drive's speed line is titled by frmTechnical's key of its interpolation title (langHz).
        For Each Language As Integer In {1, 2, 3}
            clsLanguageEngine.InitialiseLanguageEngine(Language)
            Assert.Equal("Hz", clsLanguageEngine.Lang("frmTechnical.langHz", "+|+"))
        Next
    End Sub

    <Fact>
    Public Sub ExportedLexiconImportsBackUnchanged()
        Dim File As String = Path.Combine(Path.GetTempPath(), "fanselector-lexicon-" & Guid.NewGuid().ToString("N") & ".xml")
        Try
            clsLanguageEngine.CreateLanguageExport(New Object() {}, File)
            Assert.Contains("Worksheet", IO.File.ReadAllText(File))

            clsLanguageEngine.ImportLanguages(File)

            clsLanguageEngine.InitialiseLanguageEngine(1)
            Assert.Equal("Pression statique", clsLanguageEngine.Lang("langChartStaticPressure"))
            clsLanguageEngine.InitialiseLanguageEngine(2)
            Assert.Equal("Caudal", clsLanguageEngine.Lang("langChartVolumeFlow"))
        Finally
            IO.File.Delete(File)
            clsLanguageEngine.InitialiseLanguageEngine(3)
        End Try
    End Sub

End Class
