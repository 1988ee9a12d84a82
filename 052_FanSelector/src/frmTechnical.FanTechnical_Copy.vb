' Fills the technical-information table from the selected fan (myFan) and its active motor, and
' rebuilds a sound-spectrum table when the fan has a breakout spectrum. The toolbar handlers open
' the specification page, show the drawing, change chart options, and copy the technical rows,
' chart, drawing, dimensions and performance points to the clipboard. myFan is the state they all
' share. ProcessDimensions loads the drawing file name and the dimension list into myFan and the
' form. It runs before the drawing tab is shown and before either drawing or dimensions are
' copied, so copies always use freshly loaded data. The chart handlers write into the fan's
' ChartOptions and then call CreateChart.
Imports System.Runtime.InteropServices
Imports System.Text
Imports FanSelector.EnumHelper
Imports Drabetec.Cheetah2.Fan
Imports Drabetec.Cheetah2.Tools
Imports Drabetec.Cheetah2
Imports Drabetec.Cheetah2.ElteDor

Partial Public Class frmTechnical
    Inherits System.Windows.Forms.Form

    Public Sub UpdateFanTechnical()
        Try
            ' Layout is suspended here and resumed in the Finally block, so the table resumes
            ' layout even if a cast or conversion below throws. There is no Catch, so the
            ' exception still reaches the caller.
            Me.tblTechInfo.SuspendLayout()

            Me.lblFanModelValue.Text = myFan.Description
            ' A null or empty reference is shown as "-" rather than a blank cell.
            Me.lblItemLocationValue.Text = If(String.IsNullOrEmpty(myFan.Reference), "-", myFan.Reference)

            ' The speed row has three display modes chosen by InterpolationTitle, compared
            ' case-insensitively: constant-pressure, any other non-empty title, or no title.
            If myFan.InterpolationTitle.ToUpperInvariant = "LANGCONSTANTPRESSURE" Then
                Me.lblFanSpeed.Text = If(myFan.SelectionRPM > 0, langFanSpeed.ToString, clsLanguageEngine.Lang(myFan.InterpolationTitle, "+|+"))
                ' Math.Round uses banker's rounding by default, so 1449.6 shows as 1450 and 1450.5
                ' also shows as 1450, followed by the translated rpm text.
                Me.lblFanSpeedValue.Text = String.Format("{0} " + langRPM.ToString, Math.Round(myFan.SelectionRPM))
            ElseIf Not String.IsNullOrEmpty(myFan.InterpolationTitle) Then
                ' For other interpolation titles the caption is looked up under the key prefixed
                ' with "frmTechnical.". The value is the pitch angle with up to two decimals plus
                ' InterpolationUnit, e.g. 12.5 becomes "12.5" and 30 becomes "30".
                Me.lblFanSpeed.Text = clsLanguageEngine.Lang("frmTechnical." & myFan.InterpolationTitle, "+|+")
                Me.lblFanSpeedValue.Text = myFan.SelectionPitchAngle.ToString("0.##") & myFan.InterpolationUnit
            Else
                Me.lblFanSpeed.Text = Me.langFanSpeed.Text
                ' A positive SelectionSpeed2 marks a two-speed selection, and both speeds are
                ' shown as "low / high".
                If myFan.SelectionSpeed2 > 0 Then
                    Me.lblFanSpeedValue.Text = String.Format("{0} / {1} " + langRPM.ToString, Math.Round(myFan.SelectionSpeed), Math.Round(myFan.SelectionSpeed2))
                Else
                    ' A SelectionSpeed of -1 means there is no speed figure, so the pitch angle is
                    ' shown with one decimal and a "V" suffix instead, e.g. 6.5 becomes "6.5V".
                    Me.lblFanSpeedValue.Text = If(myFan.SelectionSpeed <> -1, _
                                                  String.Format("{0} " + langRPM.ToString, Math.Round(myFan.SelectionSpeed)), _
                                                  String.Format("{0:F1}V", myFan.SelectionPitchAngle))
                End If
            End If
            ' Second-duty values greater than zero switch this row and the ones below to the
            ' "first / second" form; zero or negative shows only the first value.
            If myFan.SelectionVelocity2 > 0 Then
                Me.lblOutletVelocityValue.Text = String.Format("{0} / {1}", _
                                                               Conversion.VelocityToString(myFan.SelectionVelocity, myFan.SelectionInformation.VelocityUnit), _
                                                               Conversion.VelocityToString(myFan.SelectionVelocity2, myFan.SelectionInformation.VelocityUnit, True))
            Else
                Me.lblOutletVelocityValue.Text = Conversion.VelocityToString(myFan.SelectionVelocity, myFan.SelectionInformation.VelocityUnit, True)
            End If

            If myFan.SelectionVolume2 > 0 Then
                Me.lblActualDutyValue.Text = String.Format("{0} @ {1} (" & clsLanguageEngine.Lang(Conversion.PressureTypeToString(CType(myFan, Fan).SelectionInformation.PressureType), "+|+") & ")", Conversion.VolumeToString(myFan.SelectionVolume, myFan.SelectionInformation.VolumeUnit, True), Conversion.PressureToString(myFan.SelectionPressure, myFan.SelectionInformation.PressureUnit, True))
            Else
                Me.lblActualDutyValue.Text = String.Format("{0} @ {1} (" & clsLanguageEngine.Lang(Conversion.PressureTypeToString(CType(myFan, Fan).SelectionInformation.PressureType), "+|+") & ")", Conversion.VolumeToString(myFan.SelectionVolume, myFan.SelectionInformation.VolumeUnit, True), Conversion.PressureToString(myFan.SelectionPressure, myFan.SelectionInformation.PressureUnit, True))
            End If

            ' Without a second duty, a dynamic pressure of zero or below is shown as "-".
            If myFan.SelectionDynamicPressure2 > 0 Then
                Me.lblOutletDynamicPressureValue.Text = String.Format("{0} / {1}", _
                                                                                 Conversion.PressureToString(CType(myFan, Fan).SelectionDynamicPressure, CType(myFan, Fan).SelectionInformation.PressureUnit), _
                                                                                 Conversion.PressureToString(myFan.SelectionDynamicPressure2, CType(myFan, Fan).SelectionInformation.PressureUnit, True))
            Else
                Me.lblOutletDynamicPressureValue.Text = If(CType(myFan, Fan).SelectionDynamicPressure > 0, _
                                                           Conversion.PressureToString(CType(myFan, Fan).SelectionDynamicPressure, CType(myFan, Fan).SelectionInformation.PressureUnit, True), _
                                                           "-")
            End If

            ' SFP is formatted with two decimals, e.g. 1.234 becomes "1.23 kW/m3/s".
            If myFan.SelectionSpecificFanPower2 > 0 Then
                Me.lblSFPValue.Text = String.Format("{0} / {1} kW/m3/s", myFan.SelectionSpecificFanPower.ToString("f2"), myFan.SelectionSpecificFanPower2.ToString("f2"))
            Else
                Me.lblSFPValue.Text = myFan.SelectionSpecificFanPower.ToString("f2") & " kW/m3/s"
            End If

            ' The requested duty comes from SelectionInformation.Volume and Pressure, the user's
            ' input. The actual duty above comes from the fan's Selection* values, so the two rows
            ' can differ.
            Me.lblRequestedDutyValue.Text = String.Format("{0} @ {1} (" & clsLanguageEngine.Lang(Conversion.PressureTypeToString(CType(myFan, Fan).SelectionInformation.PressureType), "+|+") & ")", Conversion.VolumeToString(CType(myFan, Fan).SelectionInformation.Volume, CType(myFan, Fan).SelectionInformation.VolumeUnit, True), Conversion.PressureToString(CType(myFan, Fan).SelectionInformation.Pressure, CType(myFan, Fan).SelectionInformation.PressureUnit, True))

            ' DynamicPressureFactor is treated as pascals and converted to the selection's
            ' pressure unit before formatting. A value of zero or below shows "-".
            Me.lblKFactorLossValue.Text = If(CType(myFan, Fan).SelectionInformation.DynamicPressureFactor > 0, Conversion.PressureToString(Conversion.ChangePressureUnit(CType(myFan, Fan).SelectionInformation.DynamicPressureFactor, Constants.PressureUnit.Pascal, CType(myFan, Fan).SelectionInformation.PressureUnit), CType(myFan, Fan).SelectionInformation.PressureUnit, True), "-")

            ' DirectCast throws if the active motor is not a ElteDorMotor; Nothing passes through
            ' and is handled below.
            Dim motor As ElteDorMotor = DirectCast(CType(myFan, Fan).Motors.ActiveMotor, ElteDorMotor)
            ' DirectCast throws InvalidCastException when SelectionInformation is another type.
            ' That exception leaves the method after the Finally block has resumed layout.
            Dim info As ElteDorSelectionInformation = DirectCast(CType(myFan, Fan).SelectionInformation, ElteDorSelectionInformation)

            ' When there is no active motor, the motor rows are not touched and keep whatever text
            ' they had before.
            If Not motor Is Nothing Then
                Me.lblCRMCodeValue.Text = motor.CRM
                ' A positive Poles2 is treated as a two-speed motor, so current, rated power and
                ' consumption are shown as pairs. The current row shows "-" only when the first
                ' full-load current is not positive.
                If motor.Poles2 > 0 Then
                    If motor.FullLoadCurrent > 0 Then
                        Me.lblFLCValue.Text = String.Format("{0} / {1} {2}", motor.FullLoadCurrent, motor.FullLoadCurrent2, langAmps.ToString)
                    Else
                        Me.lblFLCValue.Text = "-"
                    End If
                    Me.lblMaxMotorConsumptionValue.Text = String.Format("{0} / {1}", Conversion.PowerToString(motor.RatedPower), Conversion.PowerToString(motor.RatedPower2, , True))
                    Me.lblMotorConsumptionValue.Text = String.Format("{0} / {1}", Conversion.PowerToString(myFan.SelectionInputPower, CType(myFan, Fan).SelectionInformation.PowerUnit), Conversion.PowerToString(myFan.SelectionPower2, CType(myFan, Fan).SelectionInformation.PowerUnit, True))
                Else
                    If motor.FullLoadCurrent > 0 Then
                        Me.lblFLCValue.Text = motor.FullLoadCurrent & " " & langAmps.ToString
                    Else
                        Me.lblFLCValue.Text = "-"
                    End If
                    ' With more than one curve, maximum consumption shows the selection's peak
                    ' power instead of the motor's rated power.
                    If CType(myFan, Fan).Curves.Count > 1 Then
                        Me.lblMaxMotorConsumptionValue.Text = Conversion.PowerToString(myFan.SelectionPeakPower, , True)
                    Else
                        Me.lblMaxMotorConsumptionValue.Text = Conversion.PowerToString(motor.RatedPower, , True)
                    End If
                    Me.lblMotorConsumptionValue.Text = Conversion.PowerToString(myFan.SelectionInputPower, CType(myFan, Fan).SelectionInformation.PowerUnit, True)
                End If
                ' For example, a 220–240 V, 50 Hz, single-phase motor produces "220-240 <volts> 50
                ' <Hz> 1 <phase>", using the form's language strings for the units.
                Me.lblElectricalSupplyValue.Text = String.Format("{0}-{1} " + langVolts.ToString + " {2} " + langHz.ToString + " {3} " + langPhase.ToString, motor.MinimumVoltage, motor.MaximumVoltage, motor.Hertz, motor.Phase)
                Me.lblStartTypeValue.Text = clsLanguageEngine.Lang(motor.StartTypeId, "+|+")
                Me.lblMotorWindingValue.Text = clsLanguageEngine.Lang(motor.WindingId, "+|+")
                ' An EnclosureId of "-1" means no enclosure and is shown as "-" instead of being
                ' sent for translation.
                Me.lblMotorEnclosureValue.Text = If(motor.EnclosureId = "-1", "-", clsLanguageEngine.Lang(motor.EnclosureId, "+|+"))
            End If

            Me.lblOperatingConditionsValue.Text = String.Format("{0}", Conversion.DensityToString(CType(myFan, Fan).SelectionInformation.Conditions.CalculatedDensity, CType(myFan, Fan).SelectionInformation.Conditions.DensityUnit, True))
            ' info is used without a Nothing check, so SelectionInformation must be a
            ' ElteDorSelectionInformation here.
            Me.lblSmokeVentingValue.Text = clsLanguageEngine.Lang(info.SmokeVentingId, "+|+")
            ' In ElteDor mode the ERP row is hidden by passing its table row to
            ' LayoutRangeVisible. In any other mode the ERP text is filled in.
            If My.Forms.frmMain.ProgramMode = FanSelector.frmMain.eProgramMode.ElteDor Then
                LayoutRangeVisible(tblTechInfo.GetPositionFromControl(lblERPValue).Row, 0, False)
            Else
                Me.lblERPValue.Text = myFan.ERP
            End If
            ' The curve certification row is hidden in every mode, and its value is reset to "-".
            LayoutRangeVisible(tblTechInfo.GetPositionFromControl(lblCurveCertification).Row, 0, False)
            Me.lblCurveCertificationValue.Text = "-"
            If Not CType(myFan, Fan).BreakoutSpectrum Is Nothing Then
                ' Disposing a WinForms control removes it from its parent's Controls collection,
                ' so this loop shrinks the collection until it is empty. Clear then follows before
                ' the styles are rebuilt.
                While Me.tblSoundInfo.Controls.Count > 0
                    Me.tblSoundInfo.Controls(0).Dispose()
                End While
                Me.tblSoundInfo.Controls.Clear()
                Me.tblSoundInfo.RowStyles.Clear()
                Me.tblSoundInfo.ColumnStyles.Clear()
                Me.tblSoundInfo.RowCount = 1
                ' Eleven columns hold the row label plus ten values: eight octave bands, the
                ' overall level and a unit cell. This matches the ten-entry header array below.
                Me.tblSoundInfo.ColumnCount = 11

                Dim spectrum As SoundSpectrum

                AddSoundRowArray(Me.tblSoundInfo, langHz.ToString, New String() {"63", "125", "250", "500", "1k", "2k", "4k", "8k", langOverall.ToString, ""}, FontStyle.Underline)

                ' Each spectrum is calculated at the selected speed. When the calculation returns
                ' Nothing, that row is skipped and the remaining rows still appear.
                spectrum = CType(myFan, Fan).BreakoutSpectrum.CalculateSpectrum(Constants.SoundUnit.Linear, myFan.SelectionSpeed)
                If Not spectrum Is Nothing Then
                    ' Indices 0–7 of dB line up with the 63 Hz to 8 kHz header columns. The
                    ' overall level is calculated in the same unit as the row.
                    AddSoundRowArray(Me.tblSoundInfo, "Lwi(Lin)", New String() {CheckAndRoundSound(spectrum.dB(0)), _
                                                            CheckAndRoundSound(spectrum.dB(1)), _
                                                            CheckAndRoundSound(spectrum.dB(2)), _
                                                            CheckAndRoundSound(spectrum.dB(3)), _
                                                            CheckAndRoundSound(spectrum.dB(4)), _
                                                            CheckAndRoundSound(spectrum.dB(5)), _
                                                            CheckAndRoundSound(spectrum.dB(6)), _
                                                            CheckAndRoundSound(spectrum.dB(7)), _
                                                            CheckAndRoundSound(spectrum.Overall(Constants.SoundUnit.Linear)), "dB"}, FontStyle.Regular)
                End If

                spectrum = CType(myFan, Fan).BreakoutSpectrum.CalculateSpectrum(Constants.SoundUnit.dbA, myFan.SelectionSpeed)
                If Not spectrum Is Nothing Then
                    AddSoundRowArray(Me.tblSoundInfo, "Lwi(A)", New String() {CheckAndRoundSound(spectrum.dB(0)), _
                                                            CheckAndRoundSound(spectrum.dB(1)), _
                                                            CheckAndRoundSound(spectrum.dB(2)), _
                                                            CheckAndRoundSound(spectrum.dB(3)), _
                                                            CheckAndRoundSound(spectrum.dB(4)), _
                                                            CheckAndRoundSound(spectrum.dB(5)), _
                                                            CheckAndRoundSound(spectrum.dB(6)), _
                                                            CheckAndRoundSound(spectrum.dB(7)), _
                                                            CheckAndRoundSound(spectrum.Overall(Constants.SoundUnit.dbA)), "dB(A)"}, FontStyle.Regular)
                End If

                ' The sound-pressure row also uses the selection's sound distance and unit, with
                ' the spherical directivity constant.
                spectrum = CType(myFan, Fan).BreakoutSpectrum.CalculateSpectrum(Constants.SoundUnit.dBA_Distance, myFan.SelectionSpeed, myFan.SelectionInformation.SoundDistance, myFan.SelectionInformation.SoundDistanceUnit, SoundSpectrum.eDirectivityConstant.sphere)
                If Not spectrum Is Nothing Then
                    AddSoundRowArray(Me.tblSoundInfo, "Lpi(A)", New String() {CheckAndRoundSound(spectrum.dB(0)), _
                                                            CheckAndRoundSound(spectrum.dB(1)), _
                                                            CheckAndRoundSound(spectrum.dB(2)), _
                                                            CheckAndRoundSound(spectrum.dB(3)), _
                                                            CheckAndRoundSound(spectrum.dB(4)), _
                                                            CheckAndRoundSound(spectrum.dB(5)), _
                                                            CheckAndRoundSound(spectrum.dB(6)), _
                                                            CheckAndRoundSound(spectrum.dB(7)), _
                                                            CheckAndRoundSound(spectrum.Overall(Constants.SoundUnit.dBA_Distance)), "dB(A)"}, FontStyle.Regular)
                End If

                ' The footnote row states the distance and unit and whether free-field or room
                ' conditions apply. It passes Nothing as its value array, so it carries only the
                ' label text.
                AddSoundRowArray(Me.tblSoundInfo, String.Format("* " + langSoundPressure.ToString + " {0}{1}, {2}", CType(myFan, Fan).SelectionInformation.SoundDistance, Conversion.DistanceUnitToString(CType(myFan, Fan).SelectionInformation.SoundDistanceUnit), IIf(CType(myFan, Fan).SelectionInformation.SoundPropergation = Constants.SoundPropagationType.FreeField, langFreeField.ToString, langRoomConditions.ToString)), Nothing, FontStyle.Italic)

                ' The sound section is shown only when a breakout spectrum exists. Otherwise it is
                ' hidden, and the old table contents stay in place but out of view.
                Me.laySoundInfo.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always

            Else
                Me.laySoundInfo.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            End If
            ' SetupSecondDutyPoint runs inside the Try block, so it completes before the table
            ' layout resumes.
            SetupSecondDutyPoint()
        Finally

            Me.tblTechInfo.ResumeLayout()
        End Try

    End Sub

    Private Sub btnSpecification_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSpecification.ItemClick
        ' The specification page is only loaded when the user is online. ElteDor mode uses
        ' SpecificationURL and other modes use SpecificationURL_PT, and the specification tab is
        ' then selected.
        If My.Forms.frmMain.User.Online Then
            If My.Forms.frmMain.ProgramMode = FanSelector.frmMain.eProgramMode.ElteDor Then
                Me.webSpecification.Navigate(myFan.SpecificationURL)
            Else
                Me.webSpecification.Navigate(myFan.SpecificationURL_PT)
            End If
            Me.tcTechScreen.SelectedTabPage = Me.tpSpecification
        Else
            MessageBox.Show(dlgNeedConnected.ToString, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub
    Private Sub cmbChartType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Chart types 0 and 1 reset the scale to index 0 and lock the scale combo; type 2 unlocks
        ' it. Any other index leaves ChartType unchanged but still redraws the chart.
        Select Case cmbChartType.SelectedIndex
            Case 0
                CType(myFan, Fan).ChartOptions.ChartType = Constants.ChartType.BasicPerformance
                cmbChartScale.SelectedIndex = 0
                cmbChartScale.Enabled = False
            Case 1
                CType(myFan, Fan).ChartOptions.ChartType = Constants.ChartType.IsoEfficiency
                cmbChartScale.SelectedIndex = 0
                cmbChartScale.Enabled = False
            Case 2
                CType(myFan, Fan).ChartOptions.ChartType = Constants.ChartType.CustomisedIso
                cmbChartScale.Enabled = True
        End Select

        CreateChart()
    End Sub

    Private Sub cmbChartScale_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The combo index is cast straight to ScaleType, so the order of the combo's items must
        ' match the enum's numeric values.
        CType(myFan, Fan).ChartOptions.ScaleType = CType(cmbChartScale.SelectedIndex, Constants.ScaleType)
        CreateChart()
    End Sub

    Public Sub ProcessDimensions()
        ' A new DataLayer and a new Selection are created on each call. The Selection's Connection
        ' is used to fill myFan's drawing file name and dimension list.
        Dim fl As New Drabetec.Cheetah2.ElteDor.DataLayer
        Dim fs As New Drabetec.Cheetah2.ElteDor.Selection
        Dim con = fs.Connection

        fl.GetDrawingAndDimensions(con, myFan)

        ' The drawing is expected at "Drawings\emf\<DrawingEMF>" under the application's base
        ' directory. If the file is missing, ImageLocation is cleared, which btnCopyDrawing checks
        ' to stop early, and a message is shown even when called from a copy handler.
        If IO.File.Exists(String.Format(AppDomain.CurrentDomain.BaseDirectory + "Drawings\emf\{0}", myFan.DrawingEMF)) Then
            Me.imgDrawing.ImageLocation = String.Format(AppDomain.CurrentDomain.BaseDirectory + "Drawings\emf\{0}", myFan.DrawingEMF)
        Else
            Me.imgDrawing.ImageLocation = ""
            MessageBox.Show(Me.dlgNoDrawingFound.Text)
        End If

        ' Dimensions are laid out as a single ListView row: the first value becomes the item text
        ' and each later value a sub-item, with one 48-pixel column per dimension. For example,
        ' A=100 and B=200 give columns A and B and the row "100 | 200".
        Dim lvItem As New ListViewItem, bFirst As Boolean = True

        ' ListView.Clear removes both columns and items, so repeated calls do not pile up columns.
        Me.lstDimensions.Clear()

        Dim dim_ As Drabetec.Cheetah2.Dimension
        For i As Integer = 0 To myFan.DrawingDimensions.Count - 1
            dim_ = myFan.DrawingDimensions.Item(i)
            If bFirst Then
                lvItem.Text = dim_.Value
                bFirst = False
            Else
                lvItem.SubItems.Add(dim_.Value)
            End If
            lstDimensions.Columns.Add(clsLanguageEngine.Lang("dim" & dim_.Key, dim_.Key)).Width = 48
        Next
        ' The item is added even when there are no dimensions. In that case Items.Count is 1 but
        ' there are no columns, which btnCopyDimensions handles by building an empty string.
        lstDimensions.Items.Add(lvItem)
    End Sub

    Private Sub btnDrawing_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnDrawing.ItemClick
        Try
            Me.Cursor = Cursors.WaitCursor

            ProcessDimensions()

            Me.tcTechScreen.SelectedTabPage = Me.tpDrawing
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnCopyTechnical_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnCopyTechnical.ItemClick

        Dim oSB As New StringBuilder
        Dim oDescription As Control
        Dim oData As Control
        Dim sDescription As String
        Dim sData As String
        ' Each table row becomes one "description<TAB>value" line, taken from columns 0 and 1. A
        ' row is skipped when either control exists but is hidden, for example a row hidden by
        ' LayoutRangeVisible. A missing control contributes an empty string.
        For i As Integer = 0 To Me.tblTechInfo.RowCount - 1
            oDescription = Me.tblTechInfo.GetControlFromPosition(0, i)
            oData = Me.tblTechInfo.GetControlFromPosition(1, i)
            If Not oDescription Is Nothing Then
                If Not oDescription.Visible Then Continue For
                sDescription = oDescription.Text
            Else
                sDescription = ""
            End If
            If Not oData Is Nothing Then
                If Not oData.Visible Then Continue For
                sData = oData.Text
            Else
                sData = ""
            End If
            oSB.AppendLine(sDescription & vbTab & sData)
        Next
        Clipboard.SetText(oSB.ToString)
        MessageBox.Show(dlgTechCopied.Text)
    End Sub
    Private Sub btnCopyChart_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnCopyChart.ItemClick
        Me.chtPerformance.Copy(False)
        MessageBox.Show(dlgPerfChtCopied.Text)
    End Sub
    Private Sub btnCopyDrawing_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnCopyDrawing.ItemClick
        ' ProcessDimensions runs first so ImageLocation reflects the current fan. An empty
        ' location means no drawing file was found, and nothing is copied.
        ProcessDimensions()
        If String.IsNullOrEmpty(Me.imgDrawing.ImageLocation) Then Exit Sub
        ' The metafile is built from the EMF file path and placed on the clipboard through the
        ' form's window handle.
        ClipboardMetafileHelper.PutEnhMetafileOnClipboard(Me.Handle, New System.Drawing.Imaging.Metafile(Me.imgDrawing.ImageLocation))
        MessageBox.Show(dlgDrawingCopied.Text)
    End Sub
    Private Sub btnCopyDimensions_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnCopyDimensions.ItemClick
        ProcessDimensions()
        Dim sb As New StringBuilder

        ' ProcessDimensions always adds one item, so this check returns only if that call adds
        ' none.
        If lstDimensions.Items.Count = 0 Then Exit Sub

        ' Column 0 pairs with the item's Text, and every later column pairs with the sub-item at
        ' the same index. The sub-item count check skips columns that have no matching value.
        For intCount As Integer = 0 To lstDimensions.Columns.Count - 1
            If intCount = 0 Then
                sb.AppendLine(lstDimensions.Columns(intCount).Text + vbTab + lstDimensions.Items(0).Text)
            Else
                If lstDimensions.Items(0).SubItems.Count > intCount Then
                    sb.AppendLine(lstDimensions.Columns(intCount).Text + vbTab + lstDimensions.Items(0).SubItems(intCount).Text)
                End If

            End If
        Next
        ' When there are no columns, nothing is written, so the clipboard is left unchanged and no
        ' message appears.
        If Not String.IsNullOrEmpty(sb.ToString) Then
            Clipboard.SetText(sb.ToString)
            MessageBox.Show(dlgDimensionsCopied.Text)
        End If
    End Sub
    Private Sub btnCopyPerformancePoints_ItemClick(ByVal sender As System.Object, ByVal ee As DevExpress.XtraBars.ItemClickEventArgs) Handles btnCopyPerformancePoints.ItemClick

        Dim sb As New StringBuilder
        Dim curve As Drabetec.Cheetah2.Curve
        ' The header has eight tab-separated columns. Each data line below writes its eight values
        ' in the same order: point number, pitch, speed, volume, pressure, power, efficiency, SFP.
        sb.AppendLine("ID" + vbTab + "PA" + vbTab + "N" + vbTab + "Q" + vbTab + "Ps" + vbTab + "Pr" + vbTab + "S.Eff" + vbTab + "Pd")
        Dim volume As Double, pressure As Double, power As Double, efficiency As Double, sfp As Double, strPitch As String

        For i As Integer = 0 To CType(myFan, Fan).Curves.Count - 1
            curve = CType(myFan, Fan).Curves.Item(i)
            ' A pitch angle of zero or below is written as "-".
            If curve.PitchAngle1 > 0 Then
                strPitch = curve.PitchAngle1
            Else
                strPitch = "-"
            End If
            ' Point numbers restart at 1 for each curve, so two curves of three points give lines
            ' numbered 1, 2, 3, 1, 2, 3 under one header.
            For iPoint As Integer = 0 To curve.Volume.Length - 1
                volume = curve.Volume(iPoint)
                pressure = curve.Pressure(iPoint)
                power = curve.Power(iPoint)

                ' The raw curve volume, pressure and power, together with efficiency and sfp, are
                ' passed to Charting.ScalePerformance. The line below writes out whatever those
                ' variables hold after the call.
                Charting.ScalePerformance(CType(myFan, Fan), curve, volume, pressure, power, efficiency, sfp, 1, 1, 1, 0, 0, -1, -1, False)
                ' Here + binds tighter than &, so iPoint + 1 is added as a number before
                ' concatenation. Every line uses the fan's single selected speed rather than a
                ' per-curve speed.
                sb.AppendLine(iPoint + 1 & vbTab & strPitch & vbTab & CType(myFan, Fan).SelectionSpeed & vbTab & volume & vbTab & pressure & vbTab & power & vbTab & efficiency & vbTab & sfp)
            Next

        Next
        Clipboard.SetText(sb.ToString)
        MessageBox.Show(dlgPerformancePointsCopied.Text)
    End Sub

End Class
