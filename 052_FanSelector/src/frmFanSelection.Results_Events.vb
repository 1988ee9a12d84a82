' Fills and drives the results tree of the fan-selection form. Each fan raised through
' ElteDor.OnFanSelected is recorded in ResultInformation and appended as one unbound row, with
' formatted strings or "-" placeholders in its cells and the fan object kept in the node Tag.
' Toolbar, double-click and context-menu handlers read that Tag back to show technical data, add
' to a project or print ErP debug output. The load handler fills the unit and speed-controller
' lookups from table adapters, then calls UpdateLanguages and ResetInputs. The secondPointAdded
' flag, flipped by ToggleSecondDutyPoint, controls the second duty-point tab, the two consumption
' columns and how many duty points are kept; the Perrenoud import turns it on before filling the
' inputs and running DoSelection.
Imports Drabetec.Cheetah2

Partial Public Class frmFanSelection
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs for every OnFanSelected event raised by ElteDor and produces one grid row per event.
    ''' Cancel is never assigned here, so this handler never asks the event source to stop.
    ''' </summary>
    Private Sub OnFanSelected(ByVal Fan As Drabetec.Cheetah2.ElteDor.ElteDorFan, ByRef Cancel As Boolean) Handles ElteDor.OnFanSelected

        ' The fan's actual values are added to ResultInformation before any grid work, so the
        ' entry exists even if formatting a cell below throws.
        ResultInformation.Add(New Drabetec.Cheetah2.SelectionInformation.ResultInformation With
                              {.SKU = Fan.Description, _
                               .FanGroup = Fan.FanGroupId, _
                               .ActualVolume = Fan.SelectionVolume, _
                               .ActualPressure = Fan.SelectionPressure, _
                               .ActualPower = Fan.SelectionPower, _
                               .RejectionResult = Fan.RejectionResult, _
                               .RejectionText = Fan.RejectionText, _
                               .SelectionResult = Fan.SelectionResult})

        Try
            ' These Begin calls are paired with the End calls in Finally, so the tree is repainted
            ' and the unbound load is closed even when a cell assignment throws.
            trResults.BeginUpdate()
            trResults.BeginUnboundLoad()
            Dim Node As DevExpress.XtraTreeList.Nodes.TreeListNode = Nothing
            ' With no node data and a Nothing parent, the new row is added at root level; the tree
            ' is flat, one row per fan.
            Node = trResults.AppendNode(Nothing, Node)
            Node.SetValue(colModel, Fan.Description)
            ' Math.Round uses banker's rounding, so 87.6 becomes 88 and 86.5 becomes 86.
            Node.SetValue(colDuty, Math.Round(Fan.SelectionDuty))
            ' The active motor is cast to ElteDorMotor. Any other motor type throws
            ' InvalidCastException here and at the rating cells below.
            Node.SetValue(colProductNumber, If(Fan.Motors.ActiveMotor IsNot Nothing, CType(Fan.Motors.ActiveMotor, ElteDor.ElteDorMotor).CRM, "-"))
            ' The speed cell takes one of three forms. With a positive second speed it shows both
            ' values, e.g. 1449.6 and 960.2 give "1450 / 960". Otherwise it shows the RPM with no
            ' decimals. Failing both, it falls back to the speed or the pitch angle.
            If Fan.SelectionSpeed2 > 0 Then
                Node.SetValue(colSpeed, String.Format("{0} / {1}", _
                                                      Math.Round(Fan.SelectionSpeed), _
                                                      Math.Round(Fan.SelectionSpeed2)))
            Else
                If Fan.SelectionRPM > 0 Then
                    Node.SetValue(colSpeed, Fan.SelectionRPM.ToString("0"))
                Else
                    ' A speed of -1 switches to the pitch angle with up to two decimals plus
                    ' InterpolationUnit. IIf evaluates both branches, so the pitch-angle string is
                    ' built even when the rounded speed is shown.
                    Node.SetValue(colSpeed, IIf(Fan.SelectionSpeed <> -1, Math.Round(Fan.SelectionSpeed), Fan.SelectionPitchAngle.ToString("0.##") & Fan.InterpolationUnit))
                End If

            End If
            ' A positive second power shows "input / second" power, both formatted by
            ' PowerToString in the selection's power unit. Otherwise the input power is shown, or
            ' "-" when it is zero or negative.
            If Fan.SelectionPower2 > 0 Then
                Node.SetValue(colPower, String.Format("{0} / {1}", _
                                                      Drabetec.Cheetah2.Conversion.PowerToString(Fan.SelectionInputPower, Fan.SelectionInformation.PowerUnit, False), _
                                                      Drabetec.Cheetah2.Conversion.PowerToString(Fan.SelectionPower2, Fan.SelectionInformation.PowerUnit, False)))
            Else
                Node.SetValue(colPower, IIf(Fan.SelectionInputPower > 0, Drabetec.Cheetah2.Conversion.PowerToString(Fan.SelectionInputPower, Fan.SelectionInformation.PowerUnit, False), "-"))
            End If

            ' With no active motor the rating cell is left unset rather than given "-". Otherwise
            ' the cast motor's rated power, or both rated powers, are formatted like the power
            ' cell.
            If Fan.Motors.ActiveMotor IsNot Nothing Then
                If Fan.Motors.ActiveMotor.RatedPower2 > 0 Then
                    Node.SetValue(colRating, String.Format("{0} / {1}", _
                                                           Drabetec.Cheetah2.Conversion.PowerToString(CType(Fan.Motors.ActiveMotor, ElteDor.ElteDorMotor).RatedPower, Fan.SelectionInformation.PowerUnit, False), _
                                                           Drabetec.Cheetah2.Conversion.PowerToString(CType(Fan.Motors.ActiveMotor, ElteDor.ElteDorMotor).RatedPower2, Fan.SelectionInformation.PowerUnit, False)))
                Else
                    Node.SetValue(colRating, IIf(CType(Fan.Motors.ActiveMotor, ElteDor.ElteDorMotor).RatedPower > 0, Drabetec.Cheetah2.Conversion.PowerToString(CType(Fan.Motors.ActiveMotor, ElteDor.ElteDorMotor).RatedPower, Fan.SelectionInformation.PowerUnit, False), "-"))
                End If
            End If

            If Fan.BreakoutSpectrum IsNot Nothing Then
                ' The overall A-weighted level comes from the breakout spectrum at the selection
                ' speed. CInt rounds that speed, e.g. 1449.6 to 1450. The distance comes from user
                ' field fDistance (default 3) and the unit from fAltitudeUnit (default meter),
                ' with spherical directivity.
                Dim splOverall As Double = Fan.BreakoutSpectrum.CalculateSpectrum(Drabetec.Cheetah2.Constants.SoundUnit.dBA, CInt(Fan.SelectionSpeed), CDbl(frmMain.User.GetUserField("fDistance", 3)), CType(frmMain.User.GetUserField("fAltitudeUnit", Drabetec.Cheetah2.Constants.DistanceUnit.Meter), Drabetec.Cheetah2.Constants.DistanceUnit), Drabetec.Cheetah2.SoundSpectrum.eDirectivityConstant.Spherical).Overall(Drabetec.Cheetah2.Constants.SoundUnit.dBA)
                ' Because And evaluates both sides, both checks always run. Infinite levels and
                ' levels of 10 dBA or less show "-"; others get one decimal, e.g. 54.27 becomes
                ' 54.3.
                If Not Double.IsInfinity(splOverall) And splOverall > 10 Then
                    Node.SetValue(colSoundLevel, Math.Round(splOverall, 1))
                Else
                    Node.SetValue(colSoundLevel, "-")
                End If
            Else
                Node.SetValue(colSoundLevel, "-")
            End If

            ' Specific fan power uses two decimals, e.g. "1.23 / 0.98" when a second value exists.
            ' A single value of zero or less shows "-".
            If Fan.SelectionSpecificFanPower2 > 0 Then
                Node.SetValue(colSFP, String.Format("{0} / {1}", Fan.SelectionSpecificFanPower.ToString("f2"), Fan.SelectionSpecificFanPower2.ToString("f2")))
            Else
                Node.SetValue(colSFP, IIf(Fan.SelectionSpecificFanPower > 0, Fan.SelectionSpecificFanPower.ToString("f2"), "-"))
            End If
            ' Both efficiencies are shown with one decimal, and values of zero or less appear as
            ' "-".
            Node.SetValue(colTotalEfficiency, IIf(Fan.SelectionTotalEfficiency > 0, Fan.SelectionTotalEfficiency.ToString("f1"), "-"))
            Node.SetValue(colStaticEfficiency, IIf(Fan.SelectionStaticEfficiency > 0, Fan.SelectionStaticEfficiency.ToString("f1"), "-"))

            ' Velocity follows the same pair-or-single pattern as power, formatted by
            ' VelocityToString in the selection's velocity unit.
            If Fan.SelectionVelocity2 > 0 Then
                Node.SetValue(colVelocity, String.Format("{0} / {1}", _
                                                         Drabetec.Cheetah2.Conversion.VelocityToString(Fan.SelectionVelocity, Fan.SelectionInformation.VelocityUnit, _
                                                                                                      False, -1), _
                                                         Drabetec.Cheetah2.Conversion.VelocityToString(Fan.SelectionVelocity2, Fan.SelectionInformation.VelocityUnit, _
                                                                                                      False, -1)))
            Else
                Node.SetValue(colVelocity, IIf(Fan.SelectionVelocity > 0, Drabetec.Cheetah2.Conversion.VelocityToString(Fan.SelectionVelocity, Fan.SelectionInformation.VelocityUnit, False, -1), "-"))
            End If

            ' The ERP value is written as is; the load handler hides this column in Default
            ' program mode.
            Node.SetValue(colERP, Fan.ERP)

            ' With a second duty point, the active point's input power goes to the Max column and
            ' DutyPoints(1) to the Min column, both rounded to two decimals. DutyPoints must hold
            ' at least two entries here or the index throws.
            If secondPointAdded Then
                Dim activeNode = Fan.SelectionInformation.Advanced.ActiveDutyPoint

                Dim otherNode As DutyPoint
                otherNode = Fan.SelectionInformation.Advanced.DutyPoints(1)

                Node.SetValue(colActualConsumptionMax, Math.Round(activeNode.SelectionData.SelectionInputPower, 2))
                Node.SetValue(colActualConsumptionMin, Math.Round(otherNode.SelectionData.SelectionInputPower, 2))
            End If


            ' Tag carries the fan object. GridToTechnical, the ErP debug item and
            ' ToggleSecondDutyPoint read it back and treat it as a ElteDorFan.
            Node.Tag = Fan
        Finally
            trResults.EndUnboundLoad()
            trResults.EndUpdate()
            ' DoEvents lets the grid repaint between successive fan events, so rows appear while
            ' the selection is still running; other queued input is also processed at this point.
            Application.DoEvents()
        End Try
    End Sub

    ''' <summary>
    ''' The toolbar button and a double-click on the tree both go through GridToTechnical.
    ''' </summary>
    Private Sub btnShowTech_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnShowTech.ItemClick
        GridToTechnical()
    End Sub


    Private Sub trResults_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles trResults.DoubleClick
        GridToTechnical()
    End Sub


    Private Sub btnSelectDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DoSelection()
    End Sub

    ''' <summary>
    ''' Clearing hides the technical and add-to-project buttons only when rows existed. On an
    ''' already empty grid, button visibility is left as it was.
    ''' </summary>
    Public Sub ClearResultGrid()
        If trResults.Nodes.Count > 0 Then
            trResults.Nodes.Clear()
            btnShowTech.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
            btnAddToProject.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        End If


    End Sub

    Private Sub btnAddToProject_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnAddToProject.ItemClick
        GridToProject()
    End Sub



    Private Sub trResults_NodeCellStyle(ByVal sender As System.Object, ByVal e As DevExpress.XtraTreeList.GetCustomNodeCellStyleEventArgs) Handles trResults.NodeCellStyle

    End Sub

    ''' <summary>
    ''' Toggles the clicked item's small image between indexes 0 and 1; any other index is reset to
    ''' 0.
    ''' </summary>
    Private Sub FanGroup_LinkClicked(ByVal sender As Object, ByVal e As DevExpress.XtraNavBar.NavBarLinkEventArgs)
        Dim Group As DevExpress.XtraNavBar.NavBarItem = CType(sender, DevExpress.XtraNavBar.NavBarItem)
        If Group.SmallImageIndex = 0 Then
            Group.SmallImageIndex = 1
        Else
            Group.SmallImageIndex = 0
        End If
    End Sub

    Private Sub frmFanSelection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both result actions start hidden when the form loads.
        btnShowTech.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        btnAddToProject.Visibility = DevExpress.XtraBars.BarItemVisibility.Never

        ' Each volume editor gets its own freshly loaded tUnits table filtered to "VOLUME".
        ' DropDownRows equals the row count, so the popup lists every unit without scrolling. Text
        ' is displayed while the hidden id column supplies the bound value.
        For Each cmb As DevExpress.XtraEditors.LookUpEdit In {cmbVolumeUnit, cmbVolumeUnit2}
            With cmb.Properties
                .DataSource = Nothing
                .Columns.Clear()

                ' The Using block disposes only the adapter; the returned table stays bound as the
                ' DataSource.
                Using dt As New ElteDor.ElteDorDataSetTableAdapters.tUnitsTableAdapter
                    Dim Data As ElteDor.ElteDorDataSet.tUnitsDataTable = dt.GetDataByUnitType("VOLUME")
                    .DataSource = Data
                    .DropDownRows = Data.Count
                End Using

                .DisplayMember = "fUnitText"
                .ValueMember = "fUnitId"
                Dim columnInfoDescription As New DevExpress.XtraEditors.Controls.LookUpColumnInfo("fUnitText")
                columnInfoDescription.Visible = True
                .Columns.Add(columnInfoDescription)
                Dim columnInfoId As New DevExpress.XtraEditors.Controls.LookUpColumnInfo("fUnitId")
                columnInfoId.Visible = False
                .Columns.Add(columnInfoId)

                .ShowHeader = False
                .ShowFooter = False
                .PopupWidth = 50
                .PopupFormMinSize = New Size(50, 30)
            End With
        Next

        ' Same setup as the volume editors, but each pressure editor loads units of type
        ' "PRESSURE".
        For Each cmb As DevExpress.XtraEditors.LookUpEdit In {cmbPressureUnit, cmbPressureUnit2}
            With cmb.Properties
                .DataSource = Nothing
                .Columns.Clear()

                Using dt As New ElteDor.ElteDorDataSetTableAdapters.tUnitsTableAdapter
                    Dim Data As ElteDor.ElteDorDataSet.tUnitsDataTable = dt.GetDataByUnitType("PRESSURE")
                    .DataSource = Data
                    .DropDownRows = Data.Count
                End Using

                .DisplayMember = "fUnitText"
                .ValueMember = "fUnitId"
                Dim columnInfoDescription As New DevExpress.XtraEditors.Controls.LookUpColumnInfo("fUnitText")
                columnInfoDescription.Visible = True
                .Columns.Add(columnInfoDescription)
                Dim columnInfoId As New DevExpress.XtraEditors.Controls.LookUpColumnInfo("fUnitId")
                columnInfoId.Visible = False
                .Columns.Add(columnInfoId)

                .ShowHeader = False
                .ShowFooter = False
                .PopupWidth = 50
                .PopupFormMinSize = New Size(50, 30)
            End With
        Next

        ' The single pressure-type editor is set up the same way from "PRESSURETYPE" rows.
        With cmbPressureType.Properties
            .DataSource = Nothing
            .Columns.Clear()

            Using dt As New ElteDor.ElteDorDataSetTableAdapters.tUnitsTableAdapter
                Dim Data As ElteDor.ElteDorDataSet.tUnitsDataTable = dt.GetDataByUnitType("PRESSURETYPE")
                .DataSource = Data
                .DropDownRows = Data.Count
            End Using

            .DisplayMember = "fUnitText"
            .ValueMember = "fUnitId"
            Dim columnInfoDescription As New DevExpress.XtraEditors.Controls.LookUpColumnInfo("fUnitText")
            columnInfoDescription.Visible = True
            .Columns.Add(columnInfoDescription)
            Dim columnInfoId As New DevExpress.XtraEditors.Controls.LookUpColumnInfo("fUnitId")
            columnInfoId.Visible = False
            .Columns.Add(columnInfoId)

            .ShowHeader = False
            .ShowFooter = False
            .PopupWidth = 50
            .PopupFormMinSize = New Size(50, 30)
        End With

        ' The speed-controller list comes from its own table, displaying fSpeedControllerType and
        ' binding fSpeedControllerTypeId.
        With cmbSpeedControl.Properties
            .DataSource = Nothing
            .Columns.Clear()

            Using dt As New ElteDor.ElteDorDataSetTableAdapters.tSpeedControllerTypeTableAdapter
                Dim Data As ElteDor.ElteDorDataSet.tSpeedControllerTypeDataTable = dt.GetData
                .DataSource = Data
                .DropDownRows = Data.Count
            End Using

            .DisplayMember = "fSpeedControllerType"
            .ValueMember = "fSpeedControllerTypeId"
            Dim columnInfoDescription As New DevExpress.XtraEditors.Controls.LookUpColumnInfo("fSpeedControllerType")
            columnInfoDescription.Visible = True
            .Columns.Add(columnInfoDescription)
            Dim columnInfoId As New DevExpress.XtraEditors.Controls.LookUpColumnInfo("fSpeedControllerTypeId")
            columnInfoId.Visible = False
            .Columns.Add(columnInfoId)

            .ShowHeader = False
            .ShowFooter = False
            .PopupWidth = 50
            .PopupFormMinSize = New Size(50, 30)
        End With
        ' This handler is attached in code after the data source is set, not through Handles, so
        ' it runs on later value changes.
        AddHandler cmbSpeedControl.EditValueChanged, AddressOf cmbSpeedControl_Properties_EditValueChanged

        ' The ERP column is hidden in Default program mode and otherwise keeps its designer
        ' visibility.
        If frmMain.ProgramMode = Drabetec.Cheetah2.Constants.ProgramMode.Default Then
            colERP.Visible = False
        End If

        ' Language texts and input defaults are applied only after every lookup has its data
        ' source.
        UpdateLanguages()
        ResetInputs()
    End Sub

    ''' <summary>
    ''' Sets up the shared frmAccessories for features with this form's fan groups, selection
    ''' information and selected features, then shows it modally.
    ''' </summary>
    Private Sub btnAccessories_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnAccessories.ItemClick
        frmAccessories.AccessoryType = "Feature"
        frmAccessories.FanGroups = FanGroups
        frmAccessories.SelectionInformation = SelectionInformation
        frmAccessories.SelectedAccessories = _SelectedFeatures
        frmAccessories.ShowDialog()
    End Sub

    Private Sub ShowErPDebugToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowErPDebugToolStripMenuItem.Click

        ' Does nothing without a focused row. The Tag is converted implicitly to ElteDorFan, and
        ' the cursor is reset in Finally whether or not the debug output succeeds.
        If trResults.FocusedNode IsNot Nothing Then
            Try
                Dim Fan As Drabetec.Cheetah2.ElteDor.ElteDorFan = trResults.FocusedNode.Tag
                MessageBox.Show(Fan.ErPOutput.ShowDebug(Fan))
            Finally
                Me.Cursor = Cursors.Default
            End Try
        End If
    End Sub

    Private Sub trResults_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trResults.MouseUp
        Dim Grid As DevExpress.XtraTreeList.TreeList = CType(sender, DevExpress.XtraTreeList.TreeList)
        ' The context menu opens only for a plain right-click, with no modifier keys, while the
        ' tree is in Regular state.
        If (e.Button = Windows.Forms.MouseButtons.Right And Control.ModifierKeys = Keys.None And Grid.State = DevExpress.XtraTreeList.TreeListState.Regular) Then

            Dim Position As Point = Grid.PointToClient(Control.MousePosition)
            Dim HitInfo As DevExpress.XtraTreeList.TreeListHitInfo = Grid.CalcHitInfo(Position)

            ' Only a cell or a row indicator counts as a hit. That row is focused first, so menu
            ' items such as ErP debug act on the row under the pointer.
            If HitInfo.HitInfoType = DevExpress.XtraTreeList.HitInfoType.Cell Or HitInfo.HitInfoType = DevExpress.XtraTreeList.HitInfoType.RowIndicator Then
                Grid.FocusedNode = HitInfo.Node
                Me.ContextMenuStripGrid.Show(Grid, Position)
            End If
        End If
    End Sub
    Private Sub cmbSpeedControl_Properties_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The variable-drive checkbox is visible only when the selected speed-controller id equals
        ' 1.
        chkVariableDrive.Visible = (cmbSpeedControl.EditValue = 1)
    End Sub

    Private Sub btnBack_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBack.ItemClick
        ' Hiding rather than closing keeps the form and its inputs and results for the next time
        ' it is shown.
        Me.Hide()
    End Sub

    Private Sub ClearResultGrid(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbHertz.EditValueChanged, calPressure.EditValueChanged, calVolume.EditValueChanged, cmbVolumeUnit.EditValueChanged, cmbPressureUnit.EditValueChanged

    End Sub


    ''' <summary>
    ''' Flips secondPointAdded and brings the tab, SelectionInformation.UseSecondDutyPoint, the tab
    ''' caption and the consumption columns in line with it. Turning it off also clears the
    ''' second-point inputs and trims duty points from the selection and from each listed fan.
    ''' </summary>
    Public Sub ToggleSecondDutyPoint()
        secondPointAdded = Not secondPointAdded

        tabDutyPoint2.PageVisible = secondPointAdded

        SelectionInformation.UseSecondDutyPoint = secondPointAdded

        tabDutyPoint1.Text = If(secondPointAdded, langMaxPointRt.ToString, langMaxPointNoRt.ToString)

        colActualConsumptionMax.Visible = secondPointAdded
        colActualConsumptionMin.Visible = secondPointAdded

        If colActualConsumptionMax.Visible AndAlso colActualConsumptionMin.Visible Then
            ' The consumption columns are placed right after the duty column. For example, with
            ' the duty column at index 2, Min goes to 3 and Max to 4.
            colActualConsumptionMin.VisibleIndex = colDuty.VisibleIndex + 1
            colActualConsumptionMax.VisibleIndex = colDuty.VisibleIndex + 2
        End If


        If Not secondPointAdded Then
            calVolume2.Text = ""
            calPressure2.Text = ""

            With SelectionInformation.Advanced
                ' The form's selection loses index 1 only when it holds exactly two points, while
                ' each fan loses index 1 whenever it holds more than one. A three-point list is
                ' kept whole here but trimmed to two on a fan.
                If .DutyPoints.Count = 2 Then
                    .DutyPoints.Remove(.DutyPoints(1))
                End If
            End With

            If trResults.Nodes.Count > 0 Then
                For Each Node As DevExpress.XtraTreeList.Nodes.TreeListNode In trResults.Nodes
                    ' Every row's Tag must hold an ElteDorFan for this loop to read its duty
                    ' points.
                    Dim Fan As ElteDor.ElteDorFan = Node.Tag

                    With Fan.SelectionInformation.Advanced
                        If .DutyPoints.Count > 1 Then
                            .DutyPoints.Remove(.DutyPoints(1))
                        End If
                    End With
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Splits the text on semicolons and returns silently, changing nothing, if fewer than 12
    ''' fields exist. Field 11 fills the first volume, field 10 the second volume and field 5 both
    ''' pressure inputs. The raw text is stored in PerrenoudTextData before DoSelection runs.
    ''' </summary>
    Public Sub ImportPerrenoud(ByVal fileContents As String)
        Dim vals() = fileContents.Split(";")
        If vals.Length < 12 Then
            Return
        End If

        Dim secondVolume = vals(10)
        Dim volume = vals(11)
        Dim secondPress = vals(5)

        ' The second point is switched on before its inputs are written. Toggling when it is
        ' already on would turn it off and blank calVolume2 and calPressure2.
        If Not secondPointAdded Then
            ToggleSecondDutyPoint()
        End If

        calVolume.Text = volume
        calPressure.Text = secondPress

        calVolume2.Text = secondVolume
        calPressure2.Text = secondPress

        SelectionInformation.PerrenoudTextData = fileContents

        DoSelection()
    End Sub

    Private Sub lnkSecondDutyPoint_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        ToggleSecondDutyPoint()
    End Sub

    Private Sub bbiImportPerrenoud_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiImportPerrenoud.ItemClick
        ' Only .txt files are offered. A cancelled dialog or a missing file returns without
        ' importing, and the whole file is read before ImportPerrenoud parses it.
        Using dia As New OpenFileDialog
            dia.Filter = "Text Documents|*.txt"
            If dia.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
                Return
            End If

            If Not IO.File.Exists(dia.FileName) Then
                Return
            End If


            Dim contents As String

            Using sr As New IO.StreamReader(dia.FileName)
                contents = sr.ReadToEnd()
            End Using

            ImportPerrenoud(contents)
        End Using

    End Sub

    ''' <summary>
    ''' False until the first Shown call reposts the handler. The reposted call sees True and does
    ''' the actual work.
    ''' </summary>
    Private ShownQueued As Boolean = False
    Private Sub frmFanSelection_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Mono raises Shown inside Show(), before the caller's next lines (ResetInputs); .NET raises it
        ' afterwards from the message queue. Queue it so both run in the .NET order.
        If Not ShownQueued Then ShownQueued = True : BeginInvoke(New EventHandler(AddressOf frmFanSelection_Shown), sender, e) : Return
        ' An automatic startup import runs only when RTAutoStartup is set, RTHandled is false and
        ' the import path is non-empty and exists. The variable drive is checked before importing.
        If My.Application.RTAutoStartup AndAlso Not RTHandled Then
            If My.Application.RTImportFileLocation.Length > 0 AndAlso IO.File.Exists(My.Application.RTImportFileLocation) Then
                Dim contents As String

                Using sr As New IO.StreamReader(My.Application.RTImportFileLocation)
                    contents = sr.ReadToEnd()
                End Using

                chkVariableDrive.Checked = True
                ImportPerrenoud(contents)
            End If
        ElseIf secondPointAdded Then
            ' Without a startup import, a second duty point left on from earlier is switched off,
            ' so the form opens with a single point.
            ToggleSecondDutyPoint()
        End If
    End Sub

    Private Sub DoSelection(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.ItemClick, btnSelectDefault.Click, btnSelect2.Click

    End Sub

    Private Sub btnToggleMinMax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToggleMinMax.Click
        ' Toggling from this button follows the same path as the link label and ImportPerrenoud.
        ToggleSecondDutyPoint()
    End Sub
End Class
