Imports System.Drawing
Imports System.Drawing.Imaging
Imports ZedGraph

Namespace Tools

    ''' <summary>
    ''' Draws a fan's performance on a ZedGraph control: its curves in the selection's units, the
    ''' requested and selected duty points with their system curves, and the power on the second axis.
    ''' </summary>
    Public Class Charting

        ''' <summary>
        ''' Builds the chart of Options.ChartType (Nothing = the fan's own ChartOptions). A power chart
        ''' (InputPower, Power, Coefficient) gets one pane of power against volume; every other type gets
        ''' the performance pane (tagged ChartType.Performance) of pressure against volume, with the
        ''' selected curve's power on the second axis.
        ''' </summary>
        Public Shared Sub CreateGraph(ByVal Chart As ZedGraphControl, ByVal Fan As Fan, ByVal Options As ChartOptions)
            If Options Is Nothing Then Options = Fan.ChartOptions
            Dim Master As MasterPane = Chart.MasterPane
            Master.PaneList.Clear()
            Master.Title.IsVisible = False

            Dim PowerChart As Boolean = Options.ChartType = Constants.ChartType.InputPower OrElse Options.ChartType = Constants.ChartType.Power OrElse Options.ChartType = Constants.ChartType.Coefficient
            Dim Pane As GraphPane = If(PowerChart, PowerPane(Fan, Options), PerformancePane(Fan, Options))
            Pane.Title.FontSpec.Size = Options.FontSize + 2
            For Each Axis As Axis In New Axis() {Pane.XAxis, Pane.YAxis, Pane.Y2Axis}
                Axis.Title.FontSpec.Size = Options.FontSize
                Axis.Scale.FontSpec.Size = Options.FontSize
                If Options.ScaleType = Constants.ScaleType.Logarithmic AndAlso Axis IsNot Pane.Y2Axis Then Axis.Type = AxisType.Log
            Next
            Pane.Legend.FontSpec.Size = Options.FontSize
            Master.Add(Pane)

            Using g As Graphics = Chart.CreateGraphics()
                Master.SetLayout(g, PaneLayout.SingleColumn)
            End Using
            Chart.AxisChange()
            Chart.Invalidate()
        End Sub

        Private Shared Function PerformancePane(ByVal Fan As Fan, ByVal Options As ChartOptions) As GraphPane
            Dim Info As SelectionInformation = Fan.SelectionInformation
            Dim Pane As New GraphPane With {.Tag = Constants.ChartType.Performance}
            Pane.Title.Text = Fan.Description
            Pane.XAxis.Title.Text = String.Format("{0} ({1})", Options.LangVolumeAxis, Conversion.VolumeUnitToString(Info.VolumeUnit))
            ' The curves stand in the pressure that the selection meets and the duty points hold: at the duty's
            ' density and, for a Total duty, static plus the outlet's dynamic pressure ½ρ(Q/A)².
            Dim Density As Double = Info.Conditions.CalculatedDensity
            Dim DynamicPressureCoefficient As Double = AeroDynamicSelection.TotalDutyCoefficient(Fan, Info)
            Dim PressureLabel As String = If(Info.PressureType = Constants.PressureType.Total, Info.PressureType.ToString() & " " & Options.LangPressureAxis.ToLower(), Options.LangStaticPressureLabel)
            Pane.YAxis.Title.Text = String.Format("{0} ({1})", PressureLabel, Conversion.PressureUnitToString(Info.PressureUnit))
            Pane.Y2Axis.IsVisible = True
            Pane.Y2Axis.Title.Text = String.Format("{0} ({1})", Options.LangPowerLabel, Conversion.PowerUnitToString(Info.PowerUnit))

            Dim FanOptions As FanChartOptions = TryCast(Options, FanChartOptions)
            Dim PressureColour As Color = If(FanOptions IsNot Nothing, FanOptions.ColorPressure, Color.Blue)
            For Each Curve As Curve In Fan.Curves.Curves
                If Curve.Volume Is Nothing Then Continue For
                Dim Selected As Boolean = Curve Is Fan.Curves.SelectedCurve
                AddPerformanceCurve(Pane, Fan, Options, Curve, Curve.Reference, If(Selected, Options.ColorSelected, PressureColour), If(Selected, 2, 1), Selected, DynamicPressureCoefficient, Density)
            Next

            Dim Requested As Color = If(FanOptions IsNot Nothing, FanOptions.ColorDutyPointRequested, Color.Red)
            Dim SelectedColour As Color = If(FanOptions IsNot Nothing, FanOptions.ColorDutyPointSelected, Color.Blue)
            Dim SystemColour As Color = If(FanOptions IsNot Nothing, FanOptions.ColorSystem, Color.Red)
            For Each Duty As DutyPoint In Info.Advanced.DutyPoints
                If Not Duty.ShowChartPoint OrElse Duty.Volume <= 0 Then Continue For
                ' The system curve p = k·Q² through the requested point.
                Dim SystemCurve As New PointPairList
                Dim MaxVolume As Double = Duty.Volume * 1.5
                For n As Integer = 0 To 20
                    Dim q As Double = MaxVolume * n / 20
                    SystemCurve.Add(q, Duty.Pressure * (q / Duty.Volume) ^ 2)
                Next
                Dim SystemLine As LineItem = Pane.AddCurve("", SystemCurve, SystemColour, SymbolType.None)
                SystemLine.Line.Style = Drawing2D.DashStyle.Dot
                ' The selected point is marked first, in front of the requested one it may cover, and
                ' with the curve between two curves that it was selected on (a pitch or a drive's speed).
                With Duty.SelectionData
                    If .SelectionVolume > 0 Then AddPoint(Pane, .SelectionVolume, .SelectionPressure, SelectedColour, Options.SymbolSize)
                    If .SelectionVolume > 0 AndAlso .SelectionCurveInterpolationIndex > 0 AndAlso .SelectionCurveInterpolationIndex < Fan.Curves.Count _
                        AndAlso Fan.Curves(.SelectionCurveInterpolationIndex).PitchAngle1 <> .SelectionPitchAngle Then
                        Dim Curve As Curve = Interpolation.InterpolateCurve(Fan.Curves(.SelectionCurveInterpolationIndex), Fan.Curves(.SelectionCurveInterpolationIndex - 1), .SelectionPitchAngle, Info.InterpolationType)
                        AddPerformanceCurve(Pane, Fan, Options, Curve, .SelectionPitchAngle.ToString("0.##") & If(FanOptions IsNot Nothing, FanOptions.CurveReferenceSuffix, ""), Options.ColorSelected, 2, False, DynamicPressureCoefficient, Density)
                    End If
                End With
                AddPoint(Pane, Duty.Volume, Duty.Pressure, Requested, Options.SymbolSize)
            Next
            Return Pane
        End Function

        ''' <summary>One curve's pressure (and, with WithPower, its power on the second axis) at the duty's density and pressure type.</summary>
        Private Shared Sub AddPerformanceCurve(ByVal Pane As GraphPane, ByVal Fan As Fan, ByVal Options As ChartOptions, ByVal Curve As Curve, ByVal Label As String, ByVal Colour As Color, ByVal Width As Single, ByVal WithPower As Boolean, ByVal DynamicPressureCoefficient As Double, ByVal Density As Double)
            Dim Points As New PointPairList
            Dim PowerPoints As New PointPairList
            For i As Integer = 0 To Curve.Volume.Length - 1
                Dim Volume, Pressure, Power, Efficiency, SFP As Double
                Volume = Curve.Volume(i) : Pressure = Curve.Pressure(i) : Power = If(Curve.Power IsNot Nothing, Curve.Power(i), 0)
                ScalePerformance(Fan, Curve, Volume, Pressure, Power, Efficiency, SFP, 1, 1, 1, 0, DynamicPressureCoefficient * Volume ^ 2, -1, Density, True)
                Points.Add(Volume, Pressure)
                If Power > 0 Then PowerPoints.Add(Volume, Power)
            Next
            Dim Line As LineItem = Pane.AddCurve(If(String.IsNullOrEmpty(Label), "", Label), Points, Colour, SymbolType.None)
            Line.Line.Width = Width
            Line.Line.IsSmooth = True
            Line.Tag = Curve
            If WithPower AndAlso PowerPoints.Count > 0 Then
                Dim PowerLine As LineItem = Pane.AddCurve(Options.LangPowerLabel, PowerPoints, Color.DarkGreen, SymbolType.None)
                PowerLine.IsY2Axis = True
                PowerLine.Line.Style = Drawing2D.DashStyle.Dash
            End If
        End Sub

        Private Shared Function PowerPane(ByVal Fan As Fan, ByVal Options As ChartOptions) As GraphPane
            Dim Info As SelectionInformation = Fan.SelectionInformation
            Dim Input As Boolean = Options.ChartType = Constants.ChartType.InputPower
            Dim Pane As New GraphPane With {.Tag = Options.ChartType}
            Pane.Title.Text = Fan.Description
            Pane.XAxis.Title.Text = String.Format("{0} ({1})", Options.LangVolumeAxis, Conversion.VolumeUnitToString(Info.VolumeUnit))
            Pane.YAxis.Title.Text = String.Format("{0} ({1})", If(Input, Options.LangInputPowerLabel, Options.LangPowerLabel), Conversion.PowerUnitToString(Info.PowerUnit))
            For Each Curve As Curve In Fan.Curves.Curves
                Dim Values() As Double = If(Input AndAlso Curve.InputPower IsNot Nothing, Curve.InputPower, Curve.Power)
                If Values Is Nothing OrElse Curve.Volume Is Nothing Then Continue For
                Dim Points As New PointPairList
                For i As Integer = 0 To Curve.Volume.Length - 1
                    Dim Volume, Pressure, Power, Efficiency, SFP As Double
                    Volume = Curve.Volume(i) : Pressure = Curve.Pressure(i) : Power = Values(i)
                    ScalePerformance(Fan, Curve, Volume, Pressure, Power, Efficiency, SFP, 1, 1, 1, 0, 0, -1, Info.Conditions.CalculatedDensity, True)
                    Points.Add(Volume, Power)
                Next
                Dim Selected As Boolean = Curve Is Fan.Curves.SelectedCurve
                Dim Line As LineItem = Pane.AddCurve(Curve.Reference, Points, If(Selected, Options.ColorSelected, Color.DarkGreen), SymbolType.None)
                Line.Line.Width = If(Selected, 2, 1)
                Line.Tag = Curve
            Next
            Dim SelectedPower As Double = If(Input, Fan.SelectionInputPower, Fan.SelectionPower)
            If Fan.SelectionVolume > 0 AndAlso SelectedPower > 0 Then AddPoint(Pane, Fan.SelectionVolume, SelectedPower, Options.ColorSelected, Options.SymbolSize)
            Return Pane
        End Function

        Private Shared Sub AddPoint(ByVal Pane As GraphPane, ByVal X As Double, ByVal Y As Double, ByVal Colour As Color, ByVal Size As Single)
            Dim Point As LineItem = Pane.AddCurve("", New Double() {X}, New Double() {Y}, Colour, SymbolType.Circle)
            Point.Symbol.Size = Size
            Point.Symbol.Border.Color = Colour
            Point.Symbol.Fill = New Fill(Colour)
            Point.Line.IsVisible = False
        End Sub

        ''' <summary>
        ''' Scales one curve point (m³/s, Pa, W as the curve holds it) by the fan laws: SpeedRatio,
        ''' DensityRatio and SizeRatio multiply the curve's own; VolumeOffset and PressureOffset are
        ''' added after scaling; ToSpeed and ToDensity (when above 0) scale the point from the curve's
        ''' speed and the test density to those. Efficiency (%) and SFP (kW per m³/s) follow from the
        ''' scaled point; with InSelectionUnits the point is given in the selection's units.
        ''' </summary>
        Public Shared Sub ScalePerformance(ByVal Fan As Fan, ByVal Curve As Curve, ByRef Volume As Double, ByRef Pressure As Double, ByRef Power As Double,
                                           ByRef Efficiency As Double, ByRef SFP As Double,
                                           ByVal SpeedRatio As Double, ByVal DensityRatio As Double, ByVal SizeRatio As Double,
                                           ByVal VolumeOffset As Double, ByVal PressureOffset As Double,
                                           ByVal ToSpeed As Double, ByVal ToDensity As Double, ByVal InSelectionUnits As Boolean)
            If ToSpeed > 0 AndAlso Curve.Speed > 0 Then SpeedRatio *= ToSpeed / Curve.Speed
            If ToDensity > 0 Then DensityRatio *= ToDensity / Fan.SelectionInformation.Conditions.cTestDensity
            Volume = Volume * SpeedRatio * SizeRatio ^ 3 + VolumeOffset
            Pressure = Pressure * DensityRatio * SpeedRatio ^ 2 * SizeRatio ^ 2 + PressureOffset
            Power = Power * DensityRatio * SpeedRatio ^ 3 * SizeRatio ^ 5
            Efficiency = If(Power > 0, Volume * Pressure / Power * 100, 0)
            SFP = If(Volume > 0, Power / 1000 / Volume, 0)
            If InSelectionUnits Then
                Dim Info As SelectionInformation = Fan.SelectionInformation
                Volume = Conversion.ChangeVolumeUnit(Volume, Constants.VolumeUnit.cmps, Info.VolumeUnit)
                Pressure = Conversion.ChangePressureUnit(Pressure, Constants.PressureUnit.Pascal, Info.PressureUnit)
                Power = Conversion.ChangePowerUnit(Power, Constants.PowerUnit.Watt, Info.PowerUnit)
            End If
        End Sub
    End Class

    ''' <summary>Puts a metafile on the clipboard (as a picture of it where the Windows clipboard calls are missing).</summary>
    Public Class ClipboardMetafileHelper
        Public Shared Function PutEnhMetafileOnClipboard(ByVal hWnd As IntPtr, ByVal mf As Metafile) As Boolean
            Using Picture As New Bitmap(mf)
                System.Windows.Forms.Clipboard.SetImage(Picture)
            End Using
            Return True
        End Function
    End Class

End Namespace
