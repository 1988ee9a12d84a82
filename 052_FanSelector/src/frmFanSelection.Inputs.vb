' Drives the input side of the fan selection form. It resets the duty, unit and electrical inputs
' to defaults taken from the user's stored preferences and recomputes air density whenever
' altitude or temperature changes. It also translates the combo box lists and result column
' captions, and lets other code set a duty point and start a selection. Selected or focused result
' nodes go to the project or technical form, with a metrics record for each fan.
Imports Drabetec.Cheetah2.ElteDor
Imports Drabetec.Cheetah2.Constants
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraNavBar.ViewInfo

Partial Public Class frmFanSelection
    Inherits System.Windows.Forms.Form

    Public Sub ResetInputs()
        Me.cmbVolumeUnit.EditValue = CType(frmMain.User.GetUserField("fVolumeUnit", VolumeUnit.CubicMetresPerHour), Short)
        ' Each second duty point editor copies its first one, so both points start in the same
        ' units and values.
        Me.cmbVolumeUnit2.EditValue = Me.cmbVolumeUnit.EditValue
        Me.cmbPressureUnit.EditValue = CType(frmMain.User.GetUserField("fPressureUnit", PressureUnit.Pascals), Short)
        Me.cmbPressureUnit2.EditValue = Me.cmbPressureUnit.EditValue
        Me.cmbPressureType.EditValue = CType(frmMain.User.GetUserField("fPressureType", PressureType.Total), Short)
        Me.calVolume.Value = 0D
        Me.calVolume2.Value = Me.calVolume.Value
        Me.calPressure.Value = 0D
        Me.calPressure2.Value = Me.calPressure.Value
        Me.cmbHertz.SelectedIndex = 0
        Me.cmbPhase.SelectedIndex = 0
        Me.cmbVoltage.SelectedIndex = 0

        Me.lblTemperatureUnit.Text = Drabetec.Cheetah2.Conversion.TemperatureUnitToString(CType(frmMain.User.GetUserField("fTempUnit", TemperatureUnit.Celsius), TemperatureUnit))
        Me.cmbSpeedControl.EditValue = 1
        Me.chkVariableDrive.Text = Me.langVariableDrive.Text
        ' Both defaults are the same ambient temperature, since 20 °C equals 68 °F. Any other
        ' stored unit leaves calTemp unchanged.
        Select Case frmMain.User.GetUserField("fTempUnit", TemperatureUnit.Celsius)
            Case TemperatureUnit.Celsius
                Me.calTemp.Value = 20
            Case TemperatureUnit.Fahrenheit
                Me.calTemp.Value = 68
        End Select
        Me.lblAltitudeUnit.Text = Drabetec.Cheetah2.Conversion.DistanceUnitToString(CType(frmMain.User.GetUserField("fAltitudeUnit", DistanceUnit.Metres), DistanceUnit))
        Me.calAltitude.Value = 0
        ' The toggle runs only while a second point exists, so a reset removes that point rather
        ' than adding one.
        If Me.secondPointAdded Then
            Me.ToggleSecondDutyPoint()
        End If
    End Sub

    ''' <summary>
    ''' Altitude and temperature edits both land here, including those made by ResetInputs. The
    ''' units are reread from preferences on each run, so the density follows the user's current
    ''' unit settings.
    ''' </summary>
    Private Sub CalculateDensity() Handles _
    calAltitude.EditValueChanged, _
    calTemp.EditValueChanged
        ' The units and values must all be set on the conditions before ComputeDensity runs. Only
        ' then does the density written to calDensity reflect the new inputs.
        With Me.SelectionInformation.Conditions
            .AltitudeUnit = CType(frmMain.User.GetUserField("fAltitudeUnit", DistanceUnit.Metres), DistanceUnit)
            .TemperatureUnit = CType(frmMain.User.GetUserField("fTempUnit", TemperatureUnit.Celsius), TemperatureUnit)
            .Altitude = Me.calAltitude.Value
            .OperatingTemperature = Me.calTemp.Value
            Me.calDensity.Value = .ComputeDensity
        End With
    End Sub

    Public Sub UpdateLanguages()
        clsLanguageEngine.ProcessLanguage(Me)

        ' The unit suffix is appended to whatever caption ProcessLanguage left, so that call must
        ' come first.
        Me.colActualConsumptionMax.Caption = String.Format("{0} ({1})", Me.colActualConsumptionMax.Caption, Drabetec.Cheetah2.Conversion.PowerUnitToString(CType(frmMain.User.GetUserField("fPowerUnit", PowerUnit.kW), PowerUnit)))
        Me.colActualConsumptionMin.Caption = String.Format("{0} ({1})", Me.colActualConsumptionMin.Caption, Drabetec.Cheetah2.Conversion.PowerUnitToString(CType(frmMain.User.GetUserField("fPowerUnit", PowerUnit.kW), PowerUnit)))

        ' Rows in the combo box data sources are rewritten in place, so the boxes show the
        ' translated text with no rebinding.
        With CType(Me.cmbSpeedControl.Properties.DataSource, ElteDorDataSet.tSpeedControllerTypeDataTable)
            For Each row As ElteDorDataSet.tSpeedControllerTypeRow In .Rows
                row.fSpeedControllerType = clsLanguageEngine.Lang(row.fLanguageId, row.fSpeedControllerType)
            Next
        End With

        With CType(Me.cmbSmokeVenting.Properties.DataSource, ElteDorDataSet.tSmokeSpillDataTable)
            For Each row As ElteDorDataSet.tSmokeSpillRow In .Rows
                ' The translated text goes into fSmokeSpill, the field the box shows; fSmokespillId
                ' keeps the id that the selection takes.
                row("fSmokeSpill") = clsLanguageEngine.Lang(row.fSmokespillId, "+|+")
            Next
        End With

        With CType(Me.cmbPressureType.Properties.DataSource, ElteDorDataSet.tUnitsDataTable)
            For Each row As ElteDorDataSet.tUnitsRow In .Rows
                ' Here the unit text itself serves as the lookup key, and the result overwrites
                ' it.
                row.fUnitText = clsLanguageEngine.Lang(row.fUnitText, "+|+")
            Next
        End With

        ' Items are replaced by index, so phase and voltage need at least three items and hertz at
        ' least one.
        Me.cmbPhase.Properties.Items(0) = Me.dlgAny.ToString
        Me.cmbPhase.Properties.Items(1) = Me.dlg1Phase.ToString
        Me.cmbPhase.Properties.Items(2) = Me.dlg3Phase.ToString
        Me.cmbHertz.Properties.Items(0) = Me.dlgAny.ToString
        Me.cmbVoltage.Properties.Items(0) = Me.dlgAny.ToString
        Me.cmbVoltage.Properties.Items(1) = Me.dlg230Volt.ToString
        Me.cmbVoltage.Properties.Items(2) = Me.dlg400Volt.ToString
    End Sub

    ''' <summary>
    ''' Only the first duty point's editors are set. PerformClick then runs the select button's
    ''' handler with these values, as if the user had clicked it.
    ''' </summary>
    Public Sub SetDuty(ByVal volume As Single, ByVal pressure As Single, ByVal volumeunit As VolumeUnit, ByVal pressureunit As PressureUnit, ByVal pressuretype As PressureType)
        Me.calVolume.EditValue = volume
        Me.calPressure.EditValue = pressure
        Me.cmbVolumeUnit.EditValue = volumeunit
        Me.cmbPressureUnit.EditValue = pressureunit
        Me.cmbPressureType.EditValue = pressuretype
        Me.btnSelect.PerformClick()
    End Sub

    ''' <summary>
    ''' Each selected node is recorded and added to the project, and the project form is switched to
    ''' inside the loop. The Finally block restores the arrow cursor even when a cast or call
    ''' throws.
    ''' </summary>
    Private Sub GridToProject()
        Try
            Cursor.Current = Cursors.WaitCursor
            For i = 0 To Me.trResults.Selection.Count - 1
                Dim fan As ElteDorFan
                ' Every selected node's Tag must be a ElteDorFan. Any other object fails at
                ' fan.Description.
                fan = Me.trResults.Selection.Item(i).Tag
                Metrics.Record(Metrics.ElementType.FanAddedToProject, fan.Description, -1)
                frmProject.AddFan(fan)
                clsGlobal.SwitchForm(frmProject)
            Next
        Finally
            Cursor.Current = Cursors.Arrow
        End Try
    End Sub

    Private Sub GridToTechnical()
        ' With no focused node nothing happens, and the cursor is never changed.
        If Me.trResults.FocusedNode Is Nothing Then Exit Sub
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim fan As ElteDorFan
            fan = Me.trResults.FocusedNode.Tag
            Metrics.Record(Metrics.ElementType.FanView, fan.Description, -1)
            frmTechnical.ProcessFan(fan)
            clsGlobal.SwitchForm(frmTechnical)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
End Class
