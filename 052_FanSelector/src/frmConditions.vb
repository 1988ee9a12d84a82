' A dialog for editing operating temperature and altitude, each with a unit, and for showing the
' air density computed from them by Conditions.ComputeDensity. The user may instead type a density
' override. Setting the Conditions property loads the values into the form's own instance and its
' controls. Later edits to temperature or altitude recompute the density while no override is set,
' and a unit change converts the shown value in place. Apply and Close end the dialog with OK or
' Cancel.
Imports Drabetec.Cheetah2
Imports Drabetec.Cheetah2.Constants

Public Class frmConditions

    'conditions used
    Private _Conditions As New Conditions With {.RelativeHumidity = 0, .cTestDensity = 1.2, .cTestTemperature = 20, .StandardDensity = 1.2}

    ''' <summary>
    ''' Zero means no override; any other value stops UpdateCalculatedDensity from recomputing.
    ''' </summary>
    Private calcDensityOverride As Single = 0

    Property Conditions() As Conditions
        Get
            Return _Conditions
        End Get
        Set(ByVal Value As Conditions)
            ' Values are read first because the control events fired below write the text boxes
            ' back into _Conditions.
            Dim temperature As Object = Value.OperatingTemperature
            Dim altitude As Object = Value.Altitude
            _Conditions.OperatingTemperature = Value.OperatingTemperature
            _Conditions.Altitude = Value.Altitude
            _Conditions.TemperatureUnit = Value.TemperatureUnit
            _Conditions.AltitudeUnit = Value.AltitudeUnit
            _Conditions.CalculatedDensityOverride = Value.CalculatedDensityOverride
            calcDensityOverride = CSng(_Conditions.CalculatedDensityOverride)
            ' The unit is stored before the combo index is set, so the combo handler converts from
            ' the new unit to itself and leaves the text unchanged.
            cmbTemperature.SelectedIndex = _Conditions.TemperatureUnit
            cmbAltitude.SelectedIndex = _Conditions.AltitudeUnit
            txtTemp.EditValue = temperature
            txtAltitude.EditValue = altitude
            If calcDensityOverride > 0 Then txtCalculatedDensity.EditValue = _Conditions.CalculatedDensityOverride
            ' As on leaving the density box: an override bolds the label, none recomputes the density.
            txtCalculatedDensity_Leave(Me, EventArgs.Empty)
        End Set
    End Property

    Public Sub ResetConditions()
    End Sub

    ''' <summary>
    ''' Copies the text boxes and unit indexes into Conditions and shows ComputeDensity(True). An
    ''' empty box keeps the previous value.
    ''' </summary>
    Private Sub UpdateCalculatedDensity()
        With Conditions
            .RelativeHumidity = 0
            If calcDensityOverride = 0 Then
                .DensityUnit = DensityUnit.kg_m3
                If txtTemp.Text.Length > 0 Then
                    .OperatingTemperature = CDbl(txtTemp.Text)
                End If
                .TemperatureUnit = cmbTemperature.SelectedIndex
                If txtAltitude.Text.Length > 0 Then
                    .Altitude = CDbl(txtAltitude.Text)
                End If
                .AltitudeUnit = cmbAltitude.SelectedIndex
                txtCalculatedDensity.EditValue = .ComputeDensity(True)
            End If
        End With
    End Sub

    Private Sub txtTemp_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTemp.EditValueChanged, txtAltitude.EditValueChanged
        UpdateCalculatedDensity()
    End Sub

    ''' <summary>
    ''' Runs on every keystroke, so the override tracks the typed text. Clearing the box sets it
    ''' back to zero, and leaving the box then recomputes the density.
    ''' </summary>
    Private Sub txtCalculatedDensity_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCalculatedDensity.KeyUp
        If txtCalculatedDensity.Text.Length > 0 Then
            calcDensityOverride = CSng(txtCalculatedDensity.Text)
            Conditions.CalculatedDensityOverride = CDbl(txtCalculatedDensity.Text)
        Else
            calcDensityOverride = 0
            Conditions.CalculatedDensityOverride = 0
        End If
    End Sub

    Private Sub txtCalculatedDensity_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCalculatedDensity.Leave
        If calcDensityOverride > 0 Then
            lblCalculatedDensity.Font = New Font(lblCalculatedDensity.Font, FontStyle.Bold)
        Else
            lblCalculatedDensity.Font = New Font(lblCalculatedDensity.Font, FontStyle.Regular)
            UpdateCalculatedDensity()
        End If
    End Sub

    ''' <summary>
    ''' Converts from the unit still held in Conditions to the new selection, then records that
    ''' selection. In the other order the conversion would do nothing.
    ''' </summary>
    Private Sub cmbTemp_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTemperature.SelectedIndexChanged

        If txtTemp.Text <> "" Then
            txtTemp.EditValue = Drabetec.Cheetah2.Conversion.ChangeTemperatureUnit(CDbl(txtTemp.EditValue), Conditions.TemperatureUnit, cmbTemperature.SelectedIndex)
            Conditions.TemperatureUnit = cmbTemperature.SelectedIndex
        End If


    End Sub

    ''' <summary>
    ''' Same in-place conversion for altitude, using the stored unit as the source.
    ''' </summary>
    Private Sub cmbAltitude_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAltitude.SelectedIndexChanged

        If txtAltitude.Text <> "" Then
            txtAltitude.EditValue = Drabetec.Cheetah2.Conversion.ChangeDistanceUnit(CDbl(txtAltitude.EditValue), Conditions.AltitudeUnit, cmbAltitude.SelectedIndex)
            Conditions.AltitudeUnit = cmbAltitude.SelectedIndex
        End If

    End Sub

    ''' <summary>
    ''' Setting DialogResult closes a form shown with ShowDialog.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
