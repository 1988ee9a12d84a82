' Fills the fan-group navigation bar for a chosen fan range, derives the smoke-venting and
' selection-method lookups from the ticked groups, and runs a fan selection from the form's
' inputs. SetupFanGroups builds the bar and then calls UpdateDynamicLookups, which rebuilds the
' shared FanGroups list from items whose SmallImageIndex is 1. It then queries the SQLite database
' with one positional placeholder per id. DoSelection copies the inputs and the same ticked ids
' into SelectionInformation and calls ElteDor.Selection. The ElteDor events then feed
' ResultInformation, which OnFanSelectionComplete attaches to the selection before recording it
' and sorting the result tree.
Imports Drabetec.Cheetah2
Imports Drabetec.Cheetah2.ElteDor
Imports Drabetec.Cheetah2.SelectionInformation
Imports C1.Win.C1Report
Imports System.Text
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraNavBar
Imports System.IO
Imports Drabetec.Cheetah2.ElteDor.ElteDorDataSetTableAdapters
Imports Drabetec.Cheetah2.Tools
Imports Drabetec.Cheetah2.Tools.AirDistributionCalculator.clsOffsetCalculator
Imports System.ComponentModel
Imports Mono.Data.Sqlite

Partial Public Class frmFanSelection
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Rebuilds the bar from scratch: one header per sub-category of the range that has at least
    ''' one fan group, and one item per fan group with its id in Tag. An item starts ticked (image
    ''' 1) only if its id is already in FanGroups. Ticks therefore survive a range change for ids
    ''' the new range also has, and the closing UpdateDynamicLookups call drops ids that are no
    ''' longer on the bar.
    ''' </summary>
    Public Sub SetupFanGroups(ByVal Range As ElteDorDataSet.tFanRangesRow)
        navFanGroups.Groups.Clear()
        navFanGroups.Items.Clear()

        Dim nGroup As NavBarGroup
        Dim nItem As DevExpress.XtraNavBar.NavBarItem

        Using da As New tFanSubCategoriesTableAdapter
            Using dt As New ElteDorDataSet.tFanSubCategoriesDataTable()
                Using dp As New tFanGroupsTableAdapter
                    Using RangeGroup As New ElteDorDataSet.tFanGroupsDataTable

                        da.FillByFanRangeId(dt, Range.fFanRangeId)

                        For Each Categorie As ElteDorDataSet.tFanSubCategoriesRow In dt

                            ' The same table is reused for every sub-category, so it is emptied
                            ' first; without this, rows from earlier sub-categories would be added
                            ' again under this one.
                            RangeGroup.Clear()
                            dp.FillByFanRangeIdFanSubCategoriesId(RangeGroup, Range.fFanRangeId, Categorie.fFanSubCategoriesId)

                            ' Sub-categories with no fan groups in this range get no header at
                            ' all.
                            If RangeGroup.Count > 0 Then
                                nGroup = New NavBarGroup(Categorie.fFanSubCategories)
                                nGroup.GroupStyle = NavBarGroupStyle.LargeIconsList
                                For Each RangeGr As ElteDorDataSet.tFanGroupsRow In RangeGroup
                                    nItem = New DevExpress.XtraNavBar.NavBarItem(RangeGr.fFanGroup)
                                    navFanGroups.Items.Add(nItem)
                                    nGroup.ItemLinks.Add(New NavBarItemLink(nItem))
                                    nGroup.Expanded = True
                                    ' FanGroups still holds the previous selection at this point;
                                    ' it is rebuilt from these images at the end of
                                    ' SetupFanGroups.
                                    nItem.SmallImageIndex = If(FanGroups.Contains(RangeGr.fFanGroupId), 1, 0)
                                    nItem.Tag = RangeGr.fFanGroupId
                                    AddHandler nItem.LinkClicked, AddressOf FanGroup_LinkClicked
                                Next
                                navFanGroups.Groups.Add(nGroup)
                            End If

                        Next

                    End Using
                End Using
            End Using
        End Using
        UpdateDynamicLookups()
    End Sub
    ''' <summary>
    ''' Refreshes the smoke-venting and selection-method boxes so they offer only what the ticked
    ''' fan groups allow. FanGroups is rebuilt first because both queries take their placeholder
    ''' list and parameter values from it.
    ''' </summary>
    Private Sub UpdateDynamicLookups()
        Dim query As String = "SELECT DISTINCT tHeader.fSmokeSpillID, tHeader.fSmokeSpillID AS fSmokeSpill FROM tHeader WHERE (tHeader.fFanGroupId IN (@FanGroups))"
        FanGroups.Clear()
        For x As Integer = 0 To navFanGroups.Items.Count - 1
            Dim item As NavBarItem = navFanGroups.Items(x)
            If item.SmallImageIndex = 1 Then
                FanGroups.Add(item.Tag)
            End If
        Next
        ' One placeholder per selected id. For three ids, ss becomes "?,?,?", so the query reads
        ' IN (?,?,?). With no ids, ss stays empty.
        Dim ss = ""
        For z As Integer = 0 To FanGroups.Count - 1
            If z = 0 Then
                ss = "?"
            Else
                ss += ",?"
            End If
        Next
        query = query.Replace("@FanGroups", ss)

        ' Each adapter gets its own new connection, which Fill opens and closes around the query.
        Using da As New SqliteDataAdapter(query, New SqliteConnection(My.Settings.ElteDorConnectionString))
            For Each FanGroupId As Object In FanGroups
                ' The parameters have no name, so they bind in the order added, matching the
                ' placeholders left to right; ids are passed as strings.
                da.SelectCommand.Parameters.AddWithValue("", CStr(FanGroupId))
            Next

            ' The query aliases the id as fSmokeSpill, so until the loop below the display column
            ' holds the raw id.
            Dim dt As New ElteDorDataSet.tSmokeSpillDataTable
            da.Fill(dt)
            ' The box shows each id's text (fSmokeSpill), as the selection method's list below does.
            For Each row As ElteDorDataSet.tSmokeSpillRow In dt
                row("fSmokeSpill") = clsLanguageEngine.Lang(row.fSmokespillId, "+|+")
            Next

            With cmbSmokeVenting.Properties
                .DataSource = Nothing
                .Columns.Clear()
                .DataSource = dt

                Dim SmokeId As String = ""
                If dt.Count > 0 Then
                    ' Defaults the box to the first returned id, or to an empty string when no
                    ' tHeader row matches the selected groups.
                    SmokeId = dt(0).fSmokespillId
                End If

                .DisplayMember = "fSmokeSpill"
                .ValueMember = "fSmokeSpillId"
                ' Sizes the drop-down to show every row without scrolling.
                .DropDownRows = dt.Count
                Dim li As LookUpColumnInfo
                li = New LookUpColumnInfo("fSmokeSpill")
                li.Visible = True
                .Columns.Add(li)
                li = New LookUpColumnInfo("fSmokeSpillId")
                li.Visible = False
                .Columns.Add(li)
                .ShowHeader = False
                .ShowFooter = False
                .PopupWidth = 50
                .PopupFormMinSize = New System.Drawing.Size(50, 30)
                cmbSmokeVenting.EditValue = SmokeId

            End With
        End Using


        ' Builds one row per control method, with type 0, 1 and 2 for the three description keys.
        ' MIN across the selected groups means a method survives only if no selected group has its
        ' flag at 0. For example, with two groups whose fVAV is 1 and 0, MIN is 0 and the
        ' smVariableAirVolume row is dropped.
        Dim sb As New StringBuilder

        sb.AppendLine("SELECT * FROM (")
        sb.AppendLine("SELECT 'smVariableAirVolume' AS fDescription, MIN(fVAV) AS fEnabled, 0 AS fInterceptionType FROM tFanGroups WHERE fFanGroupId IN (@FanGroups)")
        sb.AppendLine("UNION")
        sb.AppendLine("SELECT 'smConstantAirVolume' AS fDescription, MIN(fCAV) AS fEnabled, 1 AS fInterceptionType FROM tFanGroups WHERE fFanGroupId IN (@FanGroups)")
        sb.AppendLine("UNION")
        sb.AppendLine("SELECT 'smConstantAirPressure' AS fDescription, MIN(fCAP) AS fEnabled, 2 AS fInterceptionType FROM tFanGroups WHERE fFanGroupId IN (@FanGroups)")
        sb.AppendLine(") WHERE fEnabled <> 0")
        sb.AppendLine("ORDER BY fInterceptionType")

        ' Reuses the placeholder string from the first query; the IN list occurs once in each
        ' union branch.
        query = sb.ToString.Replace("@FanGroups", ss)

        Using da As New SqliteDataAdapter(query, New SqliteConnection(My.Settings.ElteDorConnectionString))
            ' The IN list appears three times in the union query, and OLE DB binds "?" drabetecers
            ' by position, so the full set of ids is added once per occurrence, in the same order
            ' each time.
            For i As Integer = 1 To 3
                For Each FanGroupId As Object In FanGroups
                    da.SelectCommand.Parameters.AddWithValue("", CStr(FanGroupId))
                Next
            Next

            Dim dt As New DataTable
            da.Fill(dt)

            ' Walks backwards so that removing a row does not shift the rows still to be visited.
            ' Rows whose flag is null (MIN over no matching groups) or false are removed; the rest
            ' get their description key translated.
            For x As Integer = dt.Rows.Count - 1 To 0 Step -1
                Dim row As DataRow = dt.Rows(x)
                If Not IsDBNull(row("fEnabled")) AndAlso row("fEnabled") Then
                    row("fDescription") = clsLanguageEngine.Lang(row("fDescription"), "+|+")
                Else
                    dt.Rows.Remove(row)
                End If
            Next

            With cmbSelectionMethod.Properties
                .DataSource = Nothing
                .Columns.Clear()
                .DataSource = dt
                .DisplayMember = "fDescription"
                .ValueMember = "fInterceptionType"
                .DropDownRows = dt.Rows.Count
                Dim li As LookUpColumnInfo
                li = New LookUpColumnInfo("fDescription")
                li.Visible = True
                .Columns.Add(li)
                li = New LookUpColumnInfo("fInterceptionType")
                li.Visible = False
                .Columns.Add(li)
                .ShowHeader = False
                .ShowFooter = False
                .PopupWidth = 50
                .PopupFormMinSize = New System.Drawing.Size(50, 30)
                ' Preselects the method whose fInterceptionType is 0.
                cmbSelectionMethod.EditValue = 0
            End With
        End Using


    End Sub

    ''' <summary>
    ''' Runs a selection for all three select buttons. The UI is locked while it runs. Every early
    ''' Exit Sub on bad input still passes through Finally, which hides the busy panel and
    ''' re-enables input, but it skips the result-button update after the Try.
    ''' </summary>
    Private Sub DoSelection() Handles btnSelect2.Click, btnSelect.ItemClick, btnSelectDefault.Click
        Try

            Cursor = Cursors.WaitCursor
            btnSelect.Enabled = False
            pnlInput.Enabled = False

            If frmMain.User.GetUserField("fShowDebug", False) Then
                frmDebug.lstDebug.Items.Clear()
                frmDebug.Fans.Clear()
            End If

            ' Lets pending paint messages run so the disabled controls are redrawn before the
            ' selection call.
            Application.DoEvents()

            ClearResultGrid()

            trResults.Focus()
            ' Centres the busy panel horizontally and puts its top edge at half the form height.
            ' For a 1000-wide form and a 300-wide panel, X is 500 - 150 = 350.
            pnlSelectingFans.Location = New System.Drawing.Point((Me.Size.Width / 2) - (pnlSelectingFans.Width / 2), (Me.Size.Height / 2))
            pnlSelectingFans.Show()

            ' Emptied here because OnFanUnSelected appends to it for each reported fan.
            ResultInformation.Clear()

            With SelectionInformation

                Try
                    .Volume = CDbl(calVolume.Text)
                    .Pressure = calPressure.EditValue

                    ' A zero volume is refused like unparsable text; CDbl throws on non-numeric
                    ' input, and the Catch shows the same message.
                    If .Volume = 0 Then
                        MessageBox.Show(dlgPleaseCheckDuty.Text)
                        Exit Sub
                    End If

                Catch ex As Exception
                    MessageBox.Show(dlgPleaseCheckDuty.Text)
                    Exit Sub
                End Try

                .VolumeType = 0
                .VolumeUnit = cmbVolumeUnit.EditValue
                .PressureUnit = cmbPressureUnit.EditValue

                .PressureType = cmbPressureType.EditValue
                .PowerUnit = frmMain.User.GetUserField("fPowerUnit", 0)
                .VelocityUnit = frmMain.User.GetUserField("fVelocityUnit", 0)

                Try
                    .Conditions.OperatingTemperature = calTemp.EditValue

                Catch ex As Exception
                    MessageBox.Show(dlgPleaseCheckTemperature.Text)
                    Exit Sub
                End Try
                .Conditions.TemperatureUnit = frmMain.User.GetUserField("fTempUnit", 0)

                Try
                    .Conditions.Altitude = calAltitude.EditValue
                Catch ex As Exception
                    MessageBox.Show(dlgPleaseCheckAltitude.Text)
                    Exit Sub
                End Try
                .Conditions.AltitudeUnit = 0

                .DriveType = Constants.DriveType.Indirect

                ' A later Select Case on the same index assigns Hertz again for indices 0 to 2.
                If cmbHertz.SelectedIndex = 0 Then
                    .Hertz = Constants.Hertz.Hz50
                Else
                    .Hertz = Constants.Hertz.Hz60
                End If

                Try
                    .ServiceFactor = 0
                Catch ex As Exception
                    MessageBox.Show(dlgPleaseCheckServiceFactor.Text)
                    Exit Sub
                End Try

                .MinimumDuty = frmMain.User.GetUserField("fMinimumDuty", 80) 'Percent
                .MaximumDuty = frmMain.User.GetUserField("fMaximumDuty", 120) 'Percent
                .MaximumTipSpeed = 0

                If frmMain.User.GetUserField("fPitchMode", 0) Then
                    .SelectionType = Constants.SelectionType.Pitch
                Else
                    .SelectionType = Constants.SelectionType.Simple
                End If

                .InterpolationType = Constants.InterpolationType.Polynomial
                .PitchAngleStepping = 0

                .FanType = Constants.FanType.Centrifugal

                .SoundDistance = frmMain.User.GetUserField("fDistance", 3) 'Meter
                .SoundDistanceUnit = frmMain.User.GetUserField("fAltitudeUnit", 0)
                .SoundPropergation = 8 'Everything

                Select Case cmbVoltage.SelectedIndex
                    Case 0 : .MotorVoltage = 0
                    Case 1 : .MotorVoltage = 230
                    Case 2 : .MotorVoltage = 400
                End Select

                ' Index 0 gives -1, and 1 and 2 give 50 and 60. For these three indices this
                ' replaces the enum value set above.
                Select Case cmbHertz.SelectedIndex
                    Case 0 : .Hertz = -1
                    Case 1 : .Hertz = 50
                    Case 2 : .Hertz = 60
                End Select

                ' Index 2 maps to three phases, not 2.
                Select Case cmbPhase.SelectedIndex
                    Case 0 : .Phase = 0
                    Case 1 : .Phase = 1
                    Case 2 : .Phase = 3
                End Select

                .SmokeVentingId = cmbSmokeVenting.EditValue

                .Reference = txtReference.Text

                .EnergyCost = frmMain.User.GetUserField("fEnergyCost", 0.12)       '€/kWh
                .WorkingHoursPerDay = frmMain.User.GetUserField("fWorkingHours", 8)     'Hours per day
                .WorkingDaysPerYear = frmMain.User.GetUserField("fWorkingDays", 250)     'Days per year

                .InterceptionType = cmbSelectionMethod.EditValue
                .SpeedControlId = cmbSpeedControl.EditValue

                ' The variable-drive option counts only while its checkbox is visible, so a ticked
                ' but hidden box is ignored.
                .VariableDrive = chkVariableDrive.Visible AndAlso chkVariableDrive.Checked

                ' Collects the ticked groups as they stand at the moment of the click, using the
                ' same image rule as UpdateDynamicLookups.
                FanGroups.Clear()
                Dim NavGroupItem As NavBarItem
                For x As Integer = 0 To navFanGroups.Items.Count - 1
                    NavGroupItem = navFanGroups.Items(x)
                    If NavGroupItem.SmallImageIndex = 1 Then
                        FanGroups.Add(NavGroupItem.Tag)
                    End If
                Next

                .FanGroups = FanGroups
                .ResultInfo = Nothing


                ' Locking of multi-duty curves follows whether the second duty point is in use.
                SelectionInformation.LockSelectedCurveMultiDuties = SelectionInformation.UseSecondDutyPoint

                If SelectionInformation.UseSecondDutyPoint Then

                    Dim Volume2 As Double = -1
                    Dim Pressure2 As Double = -1

                    ' Acts only when both second-duty fields parse. It removes every duty point
                    ' except the active one and then adds the new point, so repeated runs keep
                    ' just one extra point. If either field fails to parse, the existing duty
                    ' points are left as they are.
                    If Double.TryParse(calVolume2.Text, Volume2) AndAlso Double.TryParse(calPressure2.Text, Pressure2) Then
                        SelectionInformation.Advanced.DutyPoints.RemoveAll(Function(d) (Not d Is SelectionInformation.Advanced.ActiveDutyPoint))
                        SelectionInformation.Advanced.AddDutyPoint(New DutyPoint() With {.Volume = CDbl(calVolume2.Text), .Pressure = CDbl(calPressure2.Text), .ShowChartPoint = True, .SeparateSystemCurve = True})
                    End If

                End If

                ' The outcome is delivered through the ElteDor events handled below, which fill
                ' ResultInformation and sort the result tree.
                ElteDor.Selection(SelectionInformation, _SelectedFeatures, True)

            End With

        Finally
            pnlSelectingFans.Hide()
            pnlInput.Enabled = True
            btnSelect.Enabled = True
            Cursor = Cursors.Default
        End Try

        ' The technical-sheet and add-to-project buttons appear only when the tree holds results.
        If trResults.Nodes.Count > 0 Then
            btnShowTech.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
            btnAddToProject.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
        Else
            btnShowTech.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
            btnAddToProject.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        End If

    End Sub

    ''' <summary>
    ''' Handles the end-of-selection event. ResultInformation, filled by OnFanUnSelected since
    ''' DoSelection cleared it, is attached before SelectionInformation is serialized, so the
    ''' recorded metric includes the per-fan results.
    ''' </summary>
    Public Sub OnFanSelectionComplete(ByVal ResultCount As Integer) Handles ElteDor.OnFanSelectionComplete

        trResults.ClearSorting()
        trResults.BestFitColumns()

        SelectionInformation.ResultInfo = ResultInformation

        Metrics.Record(Metrics.ElementType.Selection, Helpers.SerializeToString(SelectionInformation), -1)

        ' With no results, only a message is shown and the tree keeps its cleared sorting.
        If ResultCount = 0 Then
            XtraMessageBox.Show(dlgNoResultsFound.Text, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else

            trResults.BeginSort()

            ' Sorts ascending by minimum actual consumption when a second point was added,
            ' otherwise by size. Both cases are bracketed by BeginSort and EndSort so the tree
            ' re-sorts once.
            If secondPointAdded Then
                colActualConsumptionMin.SortOrder = SortOrder.Ascending
            Else
                trResults.Columns("colSize").SortOrder = SortOrder.Ascending
            End If
            trResults.EndSort()

            ' After sorting, the first node is the smallest size or the lowest consumption.
            trResults.FocusedNode = trResults.Nodes.FirstNode

        End If
    End Sub

    ''' <summary>
    ''' Records each fan reported by this event in ResultInformation, with its selection volume,
    ''' pressure and power plus its rejection and selection results; Cancel is never set. In debug
    ''' mode, the debug window is shown if hidden and receives the fan and a line with its
    ''' description and rejection text.
    ''' </summary>
    Private Sub OnFanUnSelected(ByVal Fan As ElteDorFan, ByRef Cancel As Boolean) Handles ElteDor.OnFanUnSelected


        ' Add Fan To ResultInformation
        ResultInformation.Add(New ResultInformation() With {.SKU = Fan.Description, _
                                                             .FanGroup = Fan.FanGroupId, _
                                                             .ActualVolume = Fan.SelectionVolume, _
                                                             .ActualPressure = Fan.SelectionPressure, _
                                                             .ActualPower = Fan.SelectionPower, _
                                                             .RejectionResult = Fan.RejectionResult, _
                                                             .RejectionText = Fan.RejectionText, _
                                                             .SelectionResult = Fan.SelectionResult})


        ' Debug
        If frmMain.User.GetUserField("fShowDebug", False) Then
            If frmDebug.Visible = False Then
                frmDebug.Show()
            End If

            frmDebug.Fans.Add(Fan)
            frmDebug.lstDebug.Items.Add(Fan.Description & " " & Fan.RejectionText)
        End If
    End Sub


End Class
