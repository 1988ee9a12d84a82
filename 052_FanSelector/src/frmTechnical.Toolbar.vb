' Drives the technical screen's toolbar and text for the currently shown fan, kept in myFan.
' UpdateLanguages translates the form and, when a fan is loaded, puts translated chart labels on
' it before reprocessing it. The toolbar buttons either change the visible tab page, hand the fan
' to the project form, or build a print preview covering the technical, chart and drawing pages.
' AddSoundRowArray fills a TableLayoutPanel one row per call.
Imports Drabetec.Cheetah2.ElteDor
Imports MatrixBase.Cheetah2.Extensions
Imports System.Windows.Forms
Imports C1.C1Report
Imports Drabetec.Cheetah2
Imports DXF.Cheetah2
Imports DXF.Cheetah2.Entities
Imports DXF.Cheetah2.Tables

Partial Public Class frmTechnical
    Inherits System.Windows.Forms.Form

    Public Overloads Sub UpdateLanguages()
        clsLanguageEngine.ProcessLanguage(Me)

        ' Before any fan is loaded only the form's own text is translated.
        If Not myFan Is Nothing Then
            myFan.ChartOptions.LangInputPowerLabel = clsLanguageEngine.Lang("langChartPowerInput", "+|+")
            myFan.ChartOptions.LangPowerLabel = clsLanguageEngine.Lang("langChartPowerOutput", "+|+")
            myFan.ChartOptions.LangVolumeAxis = clsLanguageEngine.Lang("langChartVolumeFlow", "+|+")
            myFan.ChartOptions.LangStaticPressureLabel = clsLanguageEngine.Lang("langChartStaticPressure", "+|+")
        
            ' Runs after the labels are set, so the fan is reprocessed with the new language's
            ' chart text.
            ProcessFan(myFan)
        End If
    End Sub

    Private Sub frmTechnical_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        UpdateLanguages()
        ' Tab headers are hidden, so pages change only through the toolbar buttons.
        Me.tcTechScreen.ShowTabHeader = DevExpress.Utils.DefaultBoolean.False
        Me.tcTechScreen.SelectedTabPage = Me.tpTechInfo
    End Sub

    Private Sub btnBack_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBack.ItemClick
        ' From any other page Back first returns to the info page. Only on the info page does it
        ' hide the form, which keeps the instance for reuse.
        If Not Me.tcTechScreen.SelectedTabPage.Equals(Me.tpTechInfo) Then
            Me.tcTechScreen.SelectedTabPage = Me.tpTechInfo
        Else
            Me.Hide()
        End If
    End Sub

    Private Sub btnAddToProject_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnAddToProject.ItemClick
        Try
            Me.Cursor = Cursors.WaitCursor

            Metrics.Record(Metrics.ElementType.FanAddedToProject, Me.myFan.Description, -1)
            clsGlobal.SwitchForm(frmProject)
            frmProject.AddFan(myFan)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnPrint_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnPrint.ItemClick
        Dim printTypes As New List(Of clsReportManager.PrintType)
        printTypes.Add(clsReportManager.PrintType.Technical)
        printTypes.Add(clsReportManager.PrintType.Chart)
        printTypes.Add(clsReportManager.PrintType.Drawing)

        Metrics.Record(Metrics.ElementType.Print, Me.myFan.Description, -1)
        Dim report As clsReportManager = New clsReportManager(Me.myFan, printTypes)
        clsLanguageEngine.ProcessLanguage(report)

        ' The preview is disposed once its modal dialog closes.
        Using preview As New frmPrintPreview()
            preview.C1PrintPreviewControl1.Document = report.GenerateReports
            preview.ShowDialog()
        End Using
    End Sub

    Private Sub btnTechnical_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnTechnical.ItemClick
        Me.tcTechScreen.SelectedTabPage = Me.tpTechInfo
    End Sub

    Private Sub AddSoundRowArray(ByRef table As System.Windows.Forms.TableLayoutPanel, ByVal key As String, ByVal value As String(), ByVal Style As Drawing.FontStyle)
        ' Each call writes into row RowCount - 1 and then increments RowCount, so the next call
        ' fills a fresh row.
        table.RowStyles.Add(New System.Windows.Forms.RowStyle(SizeType.Absolute, 14))

        Dim lbl As System.Windows.Forms.Label

        If Not key Is Nothing Then
            lbl = New System.Windows.Forms.Label
            lbl.Text = key : lbl.AutoSize = True
            table.Controls.Add(lbl, 0, table.RowCount - 1)
            ' A key with no values becomes a heading: a smaller font spanning every column. With
            ' values, the key stays in column 0.
            If value Is Nothing Then
                lbl.Font = New Drawing.Font("Tahoma", 6.5, Style)
                table.SetColumnSpan(lbl, table.ColumnCount)
            Else
                lbl.Font = New Drawing.Font("Tahoma", 7.8, Style)
            End If
        End If

        If Not value Is Nothing Then
            ' Value i goes to column i + 1. For example, three strings fill columns 1 to 3, and an
            ' empty array adds no value labels.
            For i As Integer = 0 To value.Length - 1
                lbl = New System.Windows.Forms.Label
                lbl.Font = New Drawing.Font("Tahoma", 7.8, Style)
                lbl.Text = value(i)
                lbl.AutoSize = True

                table.Controls.Add(lbl, i + 1, table.RowCount - 1)
            Next
        End If
        table.RowCount += 1
    End Sub
End Class
