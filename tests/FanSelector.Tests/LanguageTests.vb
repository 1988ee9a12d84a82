Imports System.IO

' The program's windows share one GDI+ and fontconfig, which can't draw on two test threads at once.
''' <summary>The language engine on the shipped lexicon (FanSelector.db3: English 3, French 1, Portuguese 2).</summary>
<Collection("Windows")>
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

    <Fact>
    Public Sub ImportSkipsACellPastTheLastLanguage()
        ' A row that leaves its translations empty and holds a note in column G: the workbook writes that cell with ss:Index="7".
        Dim Sheet As Xml.XmlDocument = ExportedLexicon()
        Dim Row As Xml.XmlElement = Sheet.CreateElement("Row", SpreadsheetNs)
        Sheet.SelectSingleNode("//*[local-name()='Table']").AppendChild(Row)
        AddCell(Row, "langTranslatorNote")
        AddCell(Row, "Note")
        AddCell(Row, "Checked by the translator").Attributes.Append(Sheet.CreateAttribute("ss", "Index", SpreadsheetNs)).Value = "7"
        ImportBack(Sheet)
    End Sub

    <Fact>
    Public Sub ImportSkipsAHeaderWithAnApostrophe()
        ' An extra column "Translator's notes" matches no language: its words are left out and the others imported.
        Dim Sheet As Xml.XmlDocument = ExportedLexicon()
        Dim Rows As Xml.XmlNodeList = Sheet.SelectNodes("//*[local-name()='Row']")
        AddCell(Rows(0), "Translator's notes")
        AddCell(Rows(1), "Checked")
        ImportBack(Sheet)
    End Sub

    Private Const SpreadsheetNs As String = "urn:schemas-microsoft-com:office:spreadsheet"

    Private Shared Function ExportedLexicon() As Xml.XmlDocument
        Dim File As String = Path.GetTempFileName()
        Try
            clsLanguageEngine.CreateLanguageExport(New Object() {}, File)
            Dim Sheet As New Xml.XmlDocument
            Sheet.Load(File)
            Return Sheet
        Finally
            IO.File.Delete(File)
        End Try
    End Function

    Private Shared Function AddCell(ByVal Row As Xml.XmlNode, ByVal Text As String) As Xml.XmlElement
        Dim Cell As Xml.XmlElement = Row.OwnerDocument.CreateElement("Cell", SpreadsheetNs)
        Dim Data As Xml.XmlElement = Row.OwnerDocument.CreateElement("Data", SpreadsheetNs)
        Data.InnerText = Text
        Cell.AppendChild(Data)
        Row.AppendChild(Cell)
        Return Cell
    End Function

    Private Shared Sub ImportBack(ByVal Sheet As Xml.XmlDocument)
        Dim File As String = Path.Combine(Path.GetTempPath(), "fanselector-lexicon-" & Guid.NewGuid().ToString("N") & ".xml")
        Try
            Sheet.Save(File)
            clsLanguageEngine.ImportLanguages(File)
            clsLanguageEngine.InitialiseLanguageEngine(1)
            Assert.Equal("Pression statique", clsLanguageEngine.Lang("langChartStaticPressure"))
        Finally
            IO.File.Delete(File)
            clsLanguageEngine.InitialiseLanguageEngine(3)
        End Try
    End Sub

    <Fact>
    Public Sub ConsumptionCaptionsNameThePowerUnitOfTheSelection()
        ' The demo user saved with no power unit (the service being out of reach, the program starts on it offline):
        ' the selection computes in kW, fPowerUnit's default, so the two captions say kW.
        Dim Home As String = Path.Combine(Path.GetTempPath(), "fanselector-" & Guid.NewGuid().ToString("N"))
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Home)
        Dim Folder As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Contoso Software\Northwind Ventilation\"
        Directory.CreateDirectory(Folder)
        Try
            Dim Saved As New Data.DataSet("Users")
            Saved.Tables.Add("tUsers").Columns.AddRange({New Data.DataColumn("fUserId"), New Data.DataColumn("fUsername"), New Data.DataColumn("fPassword")})
            Saved.Tables(0).Rows.Add(1, "demo@fanselector.example", "/gHOKn+6yPr67XyYKgTiKQ==")
            Saved.WriteXml(Folder & "user.fau")
            Using Window As New frmFanSelection, Ranges As New Drabetec.Cheetah2.ElteDor.ElteDorDataSet.tFanRangesDataTable
                ' As the products screen hands the window its range before it shows it.
                Call New Drabetec.Cheetah2.ElteDor.ElteDorDataSetTableAdapters.tFanRangesTableAdapter().FillByProgramModeProfile(Ranges, "FRANCE")
                Window.SetupFanGroups(Ranges(0))
                Window.Show()
                Dim Results = CType(Window.Controls.Find("trResults", True).Single(), DevExpress.XtraTreeList.TreeList)
                Assert.EndsWith("(kW)", Results.Columns("Max Point Actual Consumption").Caption)
                Assert.EndsWith("(kW)", Results.Columns("Min Point Actual Consumption").Caption)
            End Using
        Finally
            Directory.Delete(Home, True)
        End Try
    End Sub

End Class
