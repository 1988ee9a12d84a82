' Translates the text of forms and reports by reading their fields through reflection and swapping
' each Text or Caption for a word looked up in a shared lexicon table. It also moves that lexicon
' to and from spreadsheet files. InitialiseLanguageEngine must fill Lexicon first; Lang and
' ProcessLanguage then read it. LoopFormControls supplies the objects that both ProcessLanguage
' and CreateLanguageExport walk, and ExceptionsList filters them. Every lookup key has the form
' "OwnerTypeName.ControlName". The export builds one DataTable that CreateWorkbook transforms with
' an embedded stylesheet, and ImportLanguages reads an XML workbook back and replaces every stored
' lexicon and label row.
Imports DevExpress.XtraBars
Imports DevExpress.XtraLayout
Imports System.Reflection
Imports DevExpress.XtraEditors
Imports System.IO
Imports System.Xml


Public Class clsLanguageEngine

  ''' <summary>
  ''' Rows for the single language loaded by InitialiseLanguageEngine, matched on fDesktopLabel by
  ''' Lang. Until it is filled it is empty, so Lang returns its default text.
  ''' </summary>
  Public Shared Lexicon As New dsLanguages.GetLanguagesDataTable
  ''' <summary>
  ''' Base64 text of an XSLT stylesheet. CreateWorkbook decodes it and loads it to transform the
  ''' export DataSet into the output file.
  ''' </summary>
  Private Const ExcelXSL As String = "PD94bWwgdmVyc2lvbj0iMS4wIiBlbmNvZGluZz0iVVRGLTgiPz4NCjx4c2w6c3R5bGVzaGVldCB2ZXJzaW9uPSIxLjAiDQogICAgeG1sbnM9InVybjpzY2hlbWFzLW1pY3Jvc29mdC1jb206b2ZmaWNlOnNwcmVhZHNoZWV0Ig0KICAgIHhtbG5zOnhzbD0iaHR0cDovL3d3dy53My5vcmcvMTk5OS9YU0wvVHJhbnNmb3JtIiANCiB4bWxuczptc3hzbD0idXJuOnNjaGVtYXMtbWljcm9zb2Z0LWNvbTp4c2x0Ig0KIHhtbG5zOnVzZXI9InVybjpteS1zY3JpcHRzIg0KIHhtbG5zOm89InVybjpzY2hlbWFzLW1pY3Jvc29mdC1jb206b2ZmaWNlOm9mZmljZSINCiB4bWxuczp4PSJ1cm46c2NoZW1hcy1taWNyb3NvZnQtY29tOm9mZmljZTpleGNlbCINCiB4bWxuczpzcz0idXJuOnNjaGVtYXMtbWljcm9zb2Z0LWNvbTpvZmZpY2U6c3ByZWFkc2hlZXQiID4NCjx4c2w6dGVtcGxhdGUgbWF0Y2g9Ii8iPg0KICA8eHNsOnByb2Nlc3NpbmctaW5zdHJ1Y3Rpb24gbmFtZT0ibXNvLWFwcGxpY2F0aW9uIj4NCiAgICBwcm9naWQ9IkV4Y2VsLlNoZWV0Ig0KICA8L3hzbDpwcm9jZXNzaW5nLWluc3RydWN0aW9uPg0KICA8V29ya2Jvb2sgeG1sbnM9InVybjpzY2hlbWFzLW1pY3Jvc29mdC1jb206b2ZmaWNlOnNwcmVhZHNoZWV0Ig0KICAgIHhtbG5zOm89InVybjpzY2hlbWFzLW1pY3Jvc29mdC1jb206b2ZmaWNlOm9mZmljZSINCiAgICB4bWxuczp4PSJ1cm46c2NoZW1hcy1taWNyb3NvZnQtY29tOm9mZmljZTpleGNlbCINCiAgICB4bWxuczpzcz0idXJuOnNjaGVtYXMtbWljcm9zb2Z0LWNvbTpvZmZpY2U6c3ByZWFkc2hlZXQiDQogICAgeG1sbnM6aHRtbD0iaHR0cDovL3d3dy53My5vcmcvVFIvUkVDLWh0bWw0MCI+DQogICAgPFN0eWxlcz4NCiAgICAgIDxTdHlsZSBzczpJRD0iRGVmYXVsdCIgc3M6TmFtZT0iTm9ybWFsIj4NCiAgICAgICAgPEFsaWdubWVudCBzczpWZXJ0aWNhbD0iQm90dG9tIi8+DQogICAgICAgIDxCb3JkZXJzLz4NCiAgICAgICAgPEZvbnQgc3M6Rm9udE5hbWU9IkNhbGlicmkiIHg6RmFtaWx5PSJTd2lzcyIgc3M6U2l6ZT0iMTEiIHNzOkNvbG9yPSIjMDAwMDAwIi8+DQogICAgICAgIDxJbnRlcmlvci8+DQogICAgICAgIDxOdW1iZXJGb3JtYXQvPg0KICAgICAgICA8UHJvdGVjdGlvbi8+DQogICAgICA8L1N0eWxlPg0KICAgICAgPFN0eWxlIHNzOklEPSJzNzEiPg0KICAgICAgICA8Rm9udCBzczpGb250TmFtZT0iQ2FsaWJyaSIgeDpGYW1pbHk9IlN3aXNzIiBzczpTaXplPSIxMSIgc3M6Q29sb3I9IiMwMDAwMDAiDQogICAgICAgICBzczpCb2xkPSIxIi8+DQogICAgICAgIDxJbnRlcmlvciBzczpDb2xvcj0iI0VCRjFERSIgc3M6UGF0dGVybj0iU29saWQiLz4NCiAgICAgIDwvU3R5bGU+DQogICAgPC9TdHlsZXM+DQogICAgPHhzbDphcHBseS10ZW1wbGF0ZXMvPg0KICA8L1dvcmtib29rPg0KPC94c2w6dGVtcGxhdGU+DQo8eHNsOnRlbXBsYXRlIG1hdGNoPSIvKiI+DQogIDxXb3Jrc2hlZXQ+DQogIDx4c2w6YXR0cmlidXRlIG5hbWU9InNzOk5hbWUiPg0KICA8eHNsOnZhbHVlLW9mIHNlbGVjdD0ibG9jYWwtbmFtZSgvKi8qKSIvPg0KICA8L3hzbDphdHRyaWJ1dGU+DQogICAgPFRhYmxlIHg6RnVsbENvbHVtbnM9IjEiIHg6RnVsbFJvd3M9IjEiPg0KICAgICAgPENvbHVtbiBzczpXaWR0aD0iMTAwIi8+DQogICAgICA8Q29sdW1uIHNzOldpZHRoPSIxMDAiLz4NCiAgICAgIDxDb2x1bW4gc3M6V2lkdGg9IjEwMCIvPg0KICAgICAgPENvbHVtbiBzczpXaWR0aD0iMTAwIi8+DQogICAgICA8Q29sdW1uIHNzOldpZHRoPSIxMDAiLz4NCiAgICAgIDxSb3c+DQogICAgICAgIDx4c2w6Zm9yLWVhY2ggc2VsZWN0PSIqW3Bvc2l0aW9uKCkgPSAxXS8qIj4NCiAgICAgICAgICA8Q2VsbCBzczpTdHlsZUlEPSJzNzEiPjxEYXRhIHNzOlR5cGU9IlN0cmluZyI+DQogICAgICAgICAgPHhzbDp2YWx1ZS1vZiBzZWxlY3Q9ImxvY2FsLW5hbWUoKSIvPg0KICAgICAgICAgIDwvRGF0YT48L0NlbGw+DQogICAgICAgIDwveHNsOmZvci1lYWNoPg0KICAgICAgPC9Sb3c+DQogICAgICA8eHNsOmFwcGx5LXRlbXBsYXRlcy8+DQogICAgPC9UYWJsZT4NCiAgPC9Xb3Jrc2hlZXQ+DQo8L3hzbDp0ZW1wbGF0ZT4NCjx4c2w6dGVtcGxhdGUgbWF0Y2g9Ii8qLyoiPg0KICA8Um93Pg0KICAgIDx4c2w6YXBwbHktdGVtcGxhdGVzLz4NCiAgPC9Sb3c+DQo8L3hzbDp0ZW1wbGF0ZT4NCjx4c2w6dGVtcGxhdGUgbWF0Y2g9Ii8qLyovKiI+DQogIDxDZWxsPjxEYXRhIHNzOlR5cGU9IlN0cmluZyI+DQogICAgPHhzbDp2YWx1ZS1vZiBzZWxlY3Q9Ii4iLz4NCiAgPC9EYXRhPjwvQ2VsbD4NCjwveHNsOnRlbXBsYXRlPg0KPC94c2w6c3R5bGVzaGVldD4="

  ''' <summary>
  ''' When True, Lang returns the key itself rather than a translation, so processed screens show
  ''' their lookup keys.
  ''' </summary>
  Public Shared ShowLabels As Boolean = False

  ''' <summary>
  ''' UpdateForms sets this back to False.
  ''' </summary>
  Public Shared LanguageUpdate As Boolean = False


#Region " Export Lexicon to Workbook "

  ''' <summary>
  ''' XmlDataDocument exposes the DataSet as XML: the DataSet name becomes the root, each row
  ''' becomes an element named after its table, and each column becomes a child element. The
  ''' stylesheet is applied to that view.
  ''' </summary>
  Private Shared Sub CreateWorkbook(ByVal ds As DataSet, ByVal Filename As String)
    Dim xmlDoc As System.Xml.XmlDataDocument = New System.Xml.XmlDataDocument(ds)
    Dim xslt As System.Xml.Xsl.XslTransform = New System.Xml.Xsl.XslTransform()
    ' The stylesheet bytes come from the Base64 constant, and the position is reset so the reader
    ' starts at the first byte.
    Dim ms As System.IO.MemoryStream = New IO.MemoryStream(System.Convert.FromBase64String(ExcelXSL))
    ms.Position = 0
    Dim reader As New System.Xml.XmlTextReader(ms)
    xslt.Load(reader, Nothing, Nothing)
    ' FileMode.Create overwrites any existing file of that name.
    Dim writer As New IO.FileStream(Filename, IO.FileMode.Create)
    xslt.Transform(xmlDoc, Nothing, writer, Nothing)
    writer.Close()
    writer.Dispose()
  End Sub

#End Region

#Region " Import Lexicon from Workbook "

  ''' <summary>
  ''' Reads a SpreadsheetML workbook into ds, one String-typed DataTable per ss:Worksheet, named
  ''' from ss:Name. The first row supplies the column names and the remaining rows supply the data.
  ''' </summary>
  Private Shared Sub ImportLanguagesXML(ByVal ds As DataSet, ByVal Filename As String)
    Dim xmlDoc As XmlDocument = New XmlDocument
    Dim xmlFile As New FileStream(Filename, FileMode.Open, FileAccess.Read, FileShare.Read)
    Dim xmlReader As New XmlTextReader(xmlFile)
    ' With DTDs prohibited, a file that carries a DOCTYPE makes Load throw instead of processing
    ' it.
    xmlReader.DtdProcessing = DtdProcessing.Prohibit
    Try
      xmlDoc.Load(xmlReader)
    Finally
      xmlReader.Close()
      xmlFile.Close()
    End Try

    Dim ns As New XmlNamespaceManager(xmlDoc.NameTable)
    ns.AddNamespace("o", "urn:schemas-microsoft-com:office:office")
    ns.AddNamespace("x", "urn:schemas-microsoft-com:office:excel")
    ns.AddNamespace("ss", "urn:schemas-microsoft-com:office:spreadsheet")

    For Each xmlWorksheetNode As Xml.XmlNode In xmlDoc.DocumentElement.SelectNodes("ss:Worksheet", ns)
      ' A worksheet with no ss:Name attribute throws a NullReferenceException here, and a repeated
      ' sheet name makes Tables.Add throw.
      Dim dt As New DataTable(xmlWorksheetNode.Attributes("ss:Name").Value)
      ds.Tables.Add(dt)
      Dim xmlRows As Xml.XmlNodeList = xmlWorksheetNode.SelectNodes("ss:Table/ss:Row", ns)
      ' A sheet with no rows still adds a table, but with no columns and no rows.
      If xmlRows.Count > 0 Then
        Dim RowCount As Integer = 0
        For Each xmlCol As Xml.XmlNode In xmlRows(0).SelectNodes("ss:Cell/ss:Data", ns)
          ' Each header cell becomes a String column. Under DataColumnCollection rules an empty
          ' header gets a default name, and a repeated header throws.
          dt.Columns.Add(xmlCol.InnerText, GetType(String))
        Next
        RowCount += 1
        ' RowCount is 1 here, so row 0 (the header) is never read as data.
        For j As Integer = RowCount To xmlRows.Count - 1
          Dim dr As DataRow = dt.NewRow
          Dim xmlCells As Xml.XmlNodeList = xmlRows(j).SelectNodes("ss:Cell", ns)
          Dim ColumnIndex As Integer = 0
          For k As Integer = 0 To xmlCells.Count - 1
            Dim xmlCell As Xml.XmlNode = xmlCells(k)
            ' SpreadsheetML leaves out empty cells and gives the next present cell a 1-based
            ' ss:Index. Jumping to that index keeps later values in their columns. For example,
            ' cells in columns 1 and 3 arrive as two nodes, the second with ss:Index="3", so
            ' ColumnIndex becomes 2.
            If xmlCell.Attributes("ss:Index") IsNot Nothing Then
              ColumnIndex = Integer.Parse(xmlCell.Attributes("ss:Index").Value) - 1
            End If
            Dim c As Xml.XmlNode = xmlCell.SelectSingleNode("ss:Data", ns)
            ' A cell beyond the header width, or one with no Data element, is skipped and its
            ' column stays DBNull. ColumnIndex still advances, so the position stays right.
            If ColumnIndex < dt.Columns.Count AndAlso c IsNot Nothing Then
              dr(ColumnIndex) = c.InnerText
            End If
            ColumnIndex += 1
          Next
          dt.Rows.Add(dr)
        Next
      End If
    Next

  End Sub

#End Region

  ''' <summary>
  ''' Only a ".XML" extension (in any case) reaches a parser. Any other extension leaves ds empty,
  ''' and the database is then left untouched. Only the first sheet is used: its column 0 is unused,
  ''' "ComponentName" gives the key, and columns from index 2 on are matched to languages by header.
  ''' </summary>
  Public Shared Sub ImportLanguages(ByVal Filename As String)

    Dim ds As New DataSet
    Dim FileExtension As String = New FileInfo(Filename).Extension.ToUpper()

    Select Case FileExtension
      Case ".XML"
        ImportLanguagesXML(ds, Filename)
      Case ".XLS", ".XLSX"
    End Select

    ' The existing lexicon is deleted only when a sheet was actually read.
    If ds.Tables.Count > 0 Then
      Dim dtLanguages As New dsLanguages.tLexiconLanguageDataTable
      Using TaLanguages As New dsLanguagesTableAdapters.tLexiconLanguageTableAdapter
        TaLanguages.Fill(dtLanguages)
      End Using
      Using Ta As New dsLanguagesTableAdapters.tLexiconTableAdapter
        ' Both stored tables are emptied because the rebuild numbers every key from 1 again.
        Ta.DeleteAll()
      End Using
      Using Ta As New dsLanguagesTableAdapters.tLexiconLabelsTableAdapter
        Ta.DeleteAll()
      End Using

      Dim dtLang As New dsLanguages.tLexiconDataTable
      Dim dtLangLabels As New dsLanguages.tLexiconLabelsDataTable
      ' WordKey starts at 1 and rises once per sheet row, just like fKey = i + 1, so each label
      ' row and its translations share one number. For example, sheet row 0 gets label key 1 and
      ' word key 1.
      Dim WordKey As Integer = 1

      For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
        Dim dr As DataRow = ds.Tables(0).Rows(i)
        Dim drLabel As dsLanguages.tLexiconLabelsRow = dtLangLabels.NewtLexiconLabelsRow
        drLabel.fKey = i + 1
        drLabel.fWordKey = WordKey
        ' A sheet without a "ComponentName" column throws here.
        drLabel.fDesktopLabel = dr("ComponentName").ToString.Trim
        dtLangLabels.AddtLexiconLabelsRow(drLabel)
        For j As Integer = 2 To ds.Tables(0).Columns.Count - 1
          ' A blank or null translation cell adds no lexicon row, so Lang falls back to its
          ' default for that language.
          If dr.IsNull(j) = False AndAlso String.IsNullOrEmpty(dr(j)) = False Then
            ' A header is used only when exactly one language has that fExportColumnName. A match
            ' on none or on several leaves CountryKey at -1 and the column is skipped. Quotes are
            ' doubled to keep the filter valid.
            Dim arr() As DataRow = dtLanguages.Select("fExportColumnName = '" & ds.Tables(0).Columns(j).ColumnName.Replace("'", "''") & "'")
            Dim CountryKey As Integer = -1
            If arr.Length = 1 Then
              CountryKey = arr(0).Item("fLanguageKey")
            End If
            If CountryKey > -1 Then
              Dim drLang As dsLanguages.tLexiconRow = dtLang.NewtLexiconRow
              drLang.fWordKey = WordKey
              drLang.fWord = dr(j).ToString.Trim
              drLang.fCountryKey = CountryKey
              dtLang.AddtLexiconRow(drLang)
            End If
          End If
        Next
        WordKey += 1
      Next
      ' Update inserts every row added above, translations first and labels after.
      Using Ta As New dsLanguagesTableAdapters.tLexiconTableAdapter()
        Ta.Update(dtLang)
      End Using
      Using Ta As New dsLanguagesTableAdapters.tLexiconLabelsTableAdapter()
        Ta.Update(dtLangLabels)
      End Using

    End If
  End Sub



  ''' <summary>
  ''' Builds one export row per translatable field of each passed object. Each row holds the key,
  ''' the current Caption or Text, and one column per language. Matched lexicon rows are removed
  ''' from dt, so the second pass below adds only the stored labels that no passed object produced.
  ''' </summary>
  Public Shared Sub CreateLanguageExport(ByVal FormsAndReports As Object(), ByVal Filename As String)

    Dim xlDS As New DataSet("LanguageExport")
    Dim xlDT As New DataTable("LanguageTable")
    Dim xlDR As DataRow
    Dim LanguageKeys As New List(Of Integer)

    With xlDT.Columns
      .Add("ComponentName")
      .Add("DesignText")

      Using TaLanguages As New dsLanguagesTableAdapters.tLexiconLanguageTableAdapter
        Using dtLang As New dsLanguages.tLexiconLanguageDataTable
          TaLanguages.Fill(dtLang)
          For i As Integer = 0 To dtLang.Count - 1
            ' The language columns follow the order of LanguageKeys, so column k belongs to
            ' LanguageKeys(k - 2).
            .Add(dtLang(i).fExportColumnName)
            LanguageKeys.Add(dtLang(i).fLanguageKey)
          Next
        End Using
      End Using
    End With

    Dim dt As New dsLanguages.tLexiconDataTable
    Using TaLang As New dsLanguagesTableAdapters.tLexiconTableAdapter
      TaLang.FillByAll(dt)
    End Using

    Dim InstanceObject As Object
    Dim objects As List(Of Object) = New List(Of Object)
    Dim objectType As Type
    Dim prop As PropertyInfo
    Dim ControlName As String
    Dim ControlText As String
    Dim obj As Object

    For i As Integer = 0 To FormsAndReports.Length - 1
      InstanceObject = FormsAndReports(i)
      objects.Clear()
      clsLanguageEngine.LoopFormControls(InstanceObject, objects)

      For j As Integer = 0 To objects.Count - 1
        obj = objects(j)
        objectType = obj.GetType
        prop = objectType.GetProperty("Name")
        If prop IsNot Nothing Then
          Dim propValue As String = prop.GetValue(obj, Nothing)

          ' Unnamed objects, and types that ExceptionsList rejects, are left out of the export.
          If propValue <> "" AndAlso ExceptionsList(objectType.Name) Then
            ControlText = ""
            ' Caption takes priority over Text. A Nothing value compares equal to "" in VB, so an
            ' object with neither property set drops out at the next test.
            prop = objectType.GetProperty("Caption")
            If prop IsNot Nothing Then
              ControlText = prop.GetValue(obj, Nothing)
            Else
              prop = objectType.GetProperty("Text")
              If prop IsNot Nothing Then
                ControlText = prop.GetValue(obj, Nothing)
              End If
            End If

            ' Objects whose text is empty or equal to their own name are not exported.
            If ControlText <> "" And ControlText <> propValue Then
              xlDR = xlDT.NewRow
              xlDR("ComponentName") = InstanceObject.GetType.Name & "." & propValue
              xlDR("DesignText") = ControlText
              For k As Integer = 2 To xlDT.Columns.Count - 1
                ' The first stored translation for this key and language fills the cell. It is
                ' then removed from dt, so the second pass does not list it again.
                Dim arr() As dsLanguages.tLexiconRow = dt.Select("fCountryKey = " & LanguageKeys(k - 2) & " AND fDesktopLabel = '" & InstanceObject.GetType.Name & "." & propValue & "'")
                If arr.Length > 0 Then
                  xlDR(k) = arr(0).fWord
                  dt.RemovetLexiconRow(arr(0))
                Else
                  xlDR(k) = String.Empty
                End If
              Next
              xlDT.Rows.Add(xlDR)
            End If
          End If
        End If
      Next
    Next

    ' A row is emitted only when fDesktopLabel differs from the previous row's. Leftover rows that
    ' share a label therefore collapse into one export row only when they sit next to each other
    ' in dt. ComponentName and DesignText both hold the key, since no live object supplied design
    ' text.
    Dim fDesktopLabel As String = String.Empty
    Dim FirstIndex As Integer
    For Each r As dsLanguages.tLexiconRow In dt
      If r.fDesktopLabel <> fDesktopLabel Then
        xlDR = xlDT.NewRow
        xlDR("ComponentName") = r.fDesktopLabel
        xlDR("DesignText") = r.fDesktopLabel
        Dim LabelFilter As String = r.fDesktopLabel
        If LabelFilter.Contains("'") Then
          LabelFilter = LabelFilter.Replace("'", "''")
        End If
        Dim arr() As dsLanguages.tLexiconRow = dt.Select("fDesktopLabel = '" & LabelFilter & "'")
        For j As Integer = 0 To arr.Length - 1
          For i As Integer = 0 To LanguageKeys.Count - 1
            ' Language cells not yet filled are set to empty strings instead of DBNull.
            If TypeOf xlDR(i + 2) Is System.DBNull Then
              xlDR(i + 2) = String.Empty
            End If
            ' FirstIndex finds the language column for this translation. For example, with
            ' LanguageKeys {3, 7} and fCountryKey 7, FirstIndex is 1 and the word goes into column
            ' 3.
            If LanguageKeys(i) = arr(j).fCountryKey Then
              FirstIndex = i
            End If
          Next
          xlDR(FirstIndex + 2) = arr(j).fWord
        Next
        xlDT.Rows.Add(xlDR)
        fDesktopLabel = r.fDesktopLabel
      End If
    Next

    xlDS.Tables.Add(xlDT)
    CreateWorkbook(xlDS, Filename)
  End Sub


  ''' <summary>
  ''' Applies the loaded lexicon to an object's fields, using the key "TypeName.ControlName". The
  ''' default "" means a missing key leaves the existing text unchanged. When both Text and Caption
  ''' exist, both are set.
  ''' </summary>
  Public Shared Sub ProcessLanguage(ByVal FormOrReport As Object)
    Dim objectType As Type
    Dim Controls As New List(Of Object)
    Dim prop As PropertyInfo
    Dim ControlName As String
    Dim ControlText As String

    LoopFormControls(FormOrReport, Controls)
    For Each O As Object In Controls
      objectType = O.GetType
      prop = objectType.GetProperty("Name")

      If prop IsNot Nothing Then
        Dim propValue As String = prop.GetValue(O, Nothing)
        If propValue <> "" AndAlso ExceptionsList(objectType.Name) Then
          ' With ShowLabels True, Lang returns the key, so every eligible control displays its own
          ' key.
          ControlText = Lang(FormOrReport.GetType.Name & "." & propValue, "")
          If ControlText <> "" Then
            prop = objectType.GetProperty("Text")
            If prop IsNot Nothing Then
              prop.SetValue(O, ControlText, Nothing)
            End If
            prop = objectType.GetProperty("Caption")
            If prop IsNot Nothing Then
              prop.SetValue(O, ControlText, Nothing)
            End If
          End If
        End If
      End If
    Next
  End Sub

  ''' <summary>
  ''' An id of 0 or more is stored in My.Settings.Language and then loaded. The default of -1 loads
  ''' whichever language is already saved.
  ''' </summary>
  Public Shared Sub InitialiseLanguageEngine(Optional ByVal LanguageId As Integer = -1)
    Using Ta As New dsLanguagesTableAdapters.GetLanguagesTableAdapter
      If LanguageId > -1 Then
        My.Settings.Language = LanguageId
      End If
      Ta.Fill(Lexicon, If(LanguageId > -1, LanguageId, My.Settings.Language))
    End Using
  End Sub

  ''' <summary>
  ''' Uses reflection to call a public UpdateLanguages method on each open form that has one. Invoke
  ''' passes no arguments, so that method must take no parameters.
  ''' </summary>
  Public Shared Sub UpdateForms()
    Dim oType As Type
    Dim m As MethodInfo
    Dim f As Form

    For i As Integer = 0 To Application.OpenForms.Count - 1
      ' The count is checked again on every pass because an invoked method may close forms and
      ' shrink Application.OpenForms.
      If i < Application.OpenForms.Count Then

        f = Application.OpenForms(i)
        m = f.GetType.GetMethod("UpdateLanguages")
        If m IsNot Nothing Then
          m.Invoke(f, Nothing)
        End If
      End If
      LanguageUpdate = False
    Next
  End Sub

  ''' <summary>
  ''' Collects every non-null instance field value, public or not, that reflection returns for the
  ''' object's runtime type. Callers skip the values with no Name property, and they build keys from
  ''' the object's Name, not from the field's name.
  ''' </summary>
  Public Shared Sub LoopFormControls(ByVal ParentForm As Object, ByRef objects As List(Of Object))

    Dim t As Object
    Dim flds As System.Reflection.FieldInfo() =
        ParentForm.GetType().GetFields(BindingFlags.IgnoreCase Or
                                       BindingFlags.Instance Or
                                       BindingFlags.Public Or
                                       BindingFlags.NonPublic)
    For Each fld As System.Reflection.FieldInfo In flds
      t = fld.GetValue(ParentForm)
      If t IsNot Nothing Then
        objects.Add(t)
      End If
    Next
  End Sub


  ''' <summary>
  ''' "+|+" marks that no default was given, and the key itself then becomes the default. For
  ''' example, Lang("Form1.Button1") with no matching row returns "Form1.Button1", while
  ''' Lang("Form1.Button1", "") returns "". ShowLabels is checked before anything else.
  ''' </summary>
  Public Shared Function Lang(ByVal LanguageId As String, Optional ByVal DefaultText As String = "+|+") As String
    If ShowLabels Then
      Return LanguageId
    End If
    If DefaultText = "+|+" Then DefaultText = LanguageId

    ' A Nothing key and an empty key compare equal here, so both return the default.
    If LanguageId = CType(Nothing, String) Then
      Return DefaultText
    End If

    ' Quotes in the key are doubled to keep the filter valid. When several rows match, the first
    ' one wins.
    Dim arr() As DataRow = Lexicon.Select("fDesktopLabel = '" & LanguageId.Replace("'", "''") & "'")
    If arr.Length > 0 Then
      Return arr(0)("fWord")
    Else
      Return DefaultText
    End If
  End Function

  ''' <summary>
  ''' Returns False for the listed type names, so those controls are neither exported nor
  ''' retranslated, and True for every other name. The match is on the exact simple type name, so a
  ''' derived type with a different name returns True.
  ''' </summary>
  Public Shared Function ExceptionsList(ByVal ControlType As String) As Boolean
    Select Case ControlType
      Case "LookUpEdit"
        Return False
      Case "GridLookUpEdit"
        Return False
      Case "PanelControl"
        Return False
      Case "ComboBoxEdit"
        Return False
      Case "ImageComboBoxEdit"
        Return False
      Case "TextEdit"
        Return False
      Case "PictureEdit"
        Return False
      Case "WebBrowser"
        Return False
      Case "VTLScrollBar"
        Return False
      Case "HTLScrollBar"
        Return False
      Case "TextBoxMaskBox"
        Return False
      Case "HScrollBar"
        Return False
      Case Else
        Return True
    End Select
  End Function

End Class
