Imports Drabetec.Cheetah2
Imports Drabetec.Cheetah2.ElteDor
Imports System.Text
Imports Mono.Data.Sqlite

Public Class frmAccessories

    Public SelectedAccessories As Accessories
    Public SelectionInformation As ElteDorSelectionInformation
    ''' <summary>
    ''' Collection of fan groups (i.e. HXHDT, HXHCB etc...)
    ''' </summary>
    Public FanGroups As ArrayList
    Public AccessoryType As String

    Private _QtyColumn As DevExpress.XtraGrid.Columns.GridColumn
    Private _AccessoriesData As ElteDorDataSet.tAccessoryDataTable
    Private _FanGroupsCSV As String

    Public dlgMissingImage As New LangText("dlgMissingImage", "Missing image : ")
    Public dlgNoImage As New LangText("dlgNoImage", "No image for ")

    Private Sub frmAccessories_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetupFeaturesGrid()
        UpdateLanguages()
    End Sub
    Public Sub UpdateLanguages()
        clsLanguageEngine.ProcessLanguage(Me)
    End Sub
    Private Sub SetupFeaturesGrid()

        Dim EvacuationTemperature As Double = Conversion.ChangeTemperatureUnit(SelectionInformation.Conditions.OperatingTemperature, SelectionInformation.Conditions.TemperatureUnit, Constants.TemperatureUnit.Celsius)
        Dim i As Integer
        Dim SB As StringBuilder

        'ElteDor has changed the way they describe accessories they now want the options to be Fan Groups based. i.e. Selecting 
        'HXHDT200 will give different available options than HXHTT200 . It will also show the options for HXHDT200 and HXHTT200
        'The quantites are shared though for each accessory because it applies to the fan itself not the fan group. if you have
        'HXHDT200 Qty 2 and you wanted to add an additional HXHTT200 then you would only have 1 available since 1 of them would be
        'part of the inital HXHDT200. This becomes complicated when an manualy addeded an option with a quantity to a fan. Then
        'when you create a new fan with a different option you see all of the options but you cant really do anything about the fact 
        'that there  is  already one used so the quantities are off.
        '
        'This is why we have started using the Quantity box to determine if they are included or not in the standards.

        'Build back the CSV from the Array to save rewritting the query.
        If Not FanGroups Is Nothing Then
            ' This joins the groups with commas, for example HXHDT and HXHCB become "HXHDT,HXHCB".
            ' If FanGroups is Nothing or empty, _FanGroupsCSV stays Nothing and the IN list is
            ' empty.
            For i = 0 To FanGroups.Count - 1
                If i = 0 Then
                    _FanGroupsCSV = FanGroups(i)
                Else
                    _FanGroupsCSV += "," & FanGroups(i)
                End If
            Next
        End If

        SB = New StringBuilder

        SB.AppendLine("SELECT DISTINCT tAncillaryDescriptions.fDescription, tAncillaryDescriptions.fLanguageId, tAncillaryDescriptions.fSilencer, tAncillaryDescriptions.fImageFile, tAncillaryDescriptions.fSetQty, tAncillaries.fDescriptionId, tAncillaries.fFeature, tAncillaries.fQtyBox,tAncillaries.fGroup")
        SB.AppendLine("FROM ((tAncillaries INNER JOIN tAncillaryDescriptions ON tAncillaries.fDescriptionId = tAncillaryDescriptions.fRecId)")
        SB.AppendLine("INNER JOIN tFanGroups ON tAncillaries.fGroup = tFanGroups.fFanGroupId)")
        ' fMaxTemp is compared with the temperature converted to Celsius. The test is strict, so
        ' an option whose fMaxTemp equals the temperature is left out, and a NULL fMaxTemp means
        ' no limit.
        SB.AppendLine("WHERE (tAncillaries.fMaxTemp > ? OR tAncillaries.fMaxTemp IS NULL) AND (tFanGroups.fFanGroupId IN ({0})) AND tAncillaryDescriptions.COMPILE = True AND tAncillaries.COMPILE = True")
        SB.AppendLine("ORDER BY tAncillaries.fDescriptionId, tAncillaries.fGroup")

        ' The group list is written into the SQL text through {0}, and the single "?" is filled by
        ' the one positional drabetecer. Any literal braces added to this SQL must be doubled for
        ' String.Format.
        Using da As New SqliteDataAdapter(String.Format(SB.ToString, _FanGroupsCSV), My.Settings.ElteDorConnectionString)
            da.SelectCommand.Parameters.AddWithValue("", EvacuationTemperature)
            _AccessoriesData = New ElteDorDataSet.tAccessoryDataTable
            da.Fill(_AccessoriesData)
            ' Added without a type, so fQty holds strings. The check editor's "1"/"0", the "0"
            ' test in the recommendations, and the "> 0" test in Save all depend on this.
            _AccessoriesData.Columns.Add("fQty")
            For i = 0 To _AccessoriesData.Count - 1
                Dim qty As Integer = 0
                If Not SelectedAccessories Is Nothing Then
                    For j As Integer = 0 To SelectedAccessories.Count - 1
                        ' The first saved accessory whose DescriptionId matches fDescription gives
                        ' the quantity. Rows for the same description in several groups all get
                        ' that one quantity.
                        If DirectCast(SelectedAccessories.Item(j), ElteDor.ElteDorAccessory).DescriptionId = _AccessoriesData.Item(i).fDescription Then
                            qty = SelectedAccessories(j).Quantity
                            Exit For
                        End If
                    Next
                End If
                _AccessoriesData(i).Item("fQty") = qty
            Next

            gcFeatures.DataSource = _AccessoriesData

        End Using

        ' The column is added only once.
        If _QtyColumn Is Nothing Then
            _QtyColumn = gvFeatures.Columns.Add
            _QtyColumn.FieldName = "fQty"
            ' Integer.MaxValue puts the Qty column after every visible column.
            _QtyColumn.VisibleIndex = Integer.MaxValue
            _QtyColumn.Caption = "Qty"
            _QtyColumn.UnboundType = DevExpress.Data.UnboundColumnType.Integer
            _QtyColumn.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            _QtyColumn.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center

        End If

    End Sub

    Private Sub gvFeatures_CustomRowCellEdit(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs) Handles gvFeatures.CustomRowCellEdit
        If e.Column.FieldName = "fQty" Then
            ' A NULL fQtyBox counts as False, so the cell shows a tick box. Otherwise it shows a
            ' spin box from 0 to 999.
            If Not CBool(If(TypeOf gvFeatures.GetRowCellValue(e.RowHandle, "fQtyBox") Is DBNull, False, gvFeatures.GetRowCellValue(e.RowHandle, "fQtyBox"))) Then
                ' Only the grid's default text editor is replaced, so an editor already assigned
                ' is kept.
                If TypeOf e.RepositoryItem Is DevExpress.XtraEditors.Repository.RepositoryItemTextEdit Then
                    Dim newCombo As New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
                    newCombo.ValueChecked = "1"
                    newCombo.ValueUnchecked = "0"

                    ' Posting on every change writes fQty into the table at once, so Save sees the
                    ' value even while the cell is still being edited.
                    AddHandler newCombo.EditValueChanged, AddressOf postData
                    e.RepositoryItem = newCombo
                End If

            Else
                If TypeOf e.RepositoryItem Is DevExpress.XtraEditors.Repository.RepositoryItemTextEdit Then
                    Dim newCombo As New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
                    newCombo.MinValue = 0
                    newCombo.MaxValue = 999
                    newCombo.AllowNullInput = DevExpress.Utils.DefaultBoolean.False
                    AddHandler newCombo.EditValueChanged, AddressOf postData
                    e.RepositoryItem = newCombo
                End If


            End If
        End If
    End Sub

    Private rowHandle As Integer = -1
    Private Sub gvFeatures_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvFeatures.CustomDrawCell
        If e.RowHandle = rowHandle Then
            e.Appearance.BackColor = Color.LightGray
        Else
            e.Appearance.BackColor = Color.Transparent
        End If
    End Sub

    Private lastRowHandle As Integer = -1
    Private Sub gvFeatures_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gvFeatures.MouseMove
        ' The previous row is repainted first so its highlight clears.
        gvFeatures.InvalidateRow(rowHandle)
        Dim info As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo
        info = gvFeatures.CalcHitInfo(e.Location)
        If info.InRowCell Then
            rowHandle = info.RowHandle
            gvFeatures.InvalidateRow(rowHandle)
            ' The picture is reloaded only when the hovered row changes.
            If rowHandle <> lastRowHandle Then
                Dim row As ElteDorDataSet.tAccessoryRow = gvFeatures.GetDataRow(rowHandle)
                Dim oldImage As Image = imgAccessory.Image
                If Not row.IsfImageFileNull Then
                    Dim path As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Images/Accessories/" & row.fImageFile)
                    If IO.File.Exists(path) Then
                        Using loaded As Image = Image.FromFile(path)
                            imgAccessory.Image = New Bitmap(loaded)
                        End Using
                    Else
                        imgAccessory.Image = Nothing
                        imgAccessory.Properties.NullText = dlgMissingImage.ToString & path
                    End If
                Else
                    imgAccessory.Image = Nothing
                    imgAccessory.Properties.NullText = dlgNoImage.ToString & row.fDescription
                End If
                If oldImage IsNot Nothing Then oldImage.Dispose()
            End If
        Else
            ' With no row hovered, nothing is highlighted, and entering the same row again reloads
            ' its picture.
            rowHandle = -1
        End If

        lastRowHandle = rowHandle
    End Sub

    Private Sub postData(ByVal sender As Object, ByVal e As EventArgs)
        gvFeatures.PostEditor()
    End Sub

    Private Sub btnSave_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSave.ItemClick

        ' SelectedAccessories must be set before Save, because it is cleared and rebuilt from rows
        ' with a positive quantity.
        Me.SelectedAccessories.Clear()

        For Each row As ElteDor.ElteDorDataSet.tAccessoryRow In _AccessoriesData
            If row.Item("fQty") > 0 Then
                SelectedAccessories.Add(New Drabetec.Cheetah2.ElteDor.ElteDorAccessory With {.DescriptionId = row.fDescription, .Description = row.fDescription, .Quantity = row.Item("fQty")})
            End If

        Next

        ' The form is hidden rather than closed, so the caller can still read SelectedAccessories.
        Me.Hide()
    End Sub

    Private Sub btnCancel_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnCancel.ItemClick
        ' Cancel leaves SelectedAccessories as it was.
        Me.Hide()
    End Sub

    Private Sub btnRecommendedAccessories_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnRecommendedAccessories.ItemClick

        Dim SQL As New System.Text.StringBuilder
        SQL.AppendLine("SELECT * FROM tAccessoryAutomation")
        ' This uses the same group list that was built when the grid was set up.
        SQL.AppendLine("WHERE (fFanGroupId IN ({0})) AND COMPILE = True")

        Using da As New SqliteDataAdapter(String.Format(SQL.ToString, _FanGroupsCSV), My.Settings.ElteDorConnectionString)
            Using tAccessoryAutomation As New ElteDor.ElteDorDataSet.tAccessoryAutomationDataTable
                da.Fill(tAccessoryAutomation)
                For Each AutoRow As ElteDorDataSet.tAccessoryAutomationRow In tAccessoryAutomation
                    For Each Row As ElteDorDataSet.tAccessoryRow In _AccessoriesData
                        ' Only rows still at "0" are ticked, so quantities already entered are
                        ' kept. Exit For means each automation row sets just the first matching
                        ' row.
                        If Row.fDescription = AutoRow.fAccessoryID And Row.Item("fQty") = "0" Then
                            Row.Item("fQty") = "1"
                            Exit For
                        End If
                    Next
                Next
            End Using
        End Using

    End Sub
End Class
