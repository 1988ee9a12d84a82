''' <summary>
''' Finds where a fan's curves meet a duty point. Curves hold volume in m³/s, static pressure in Pa and power in W,
''' at the test density (Conditions.cTestDensity); the duty point is given in the SelectionInformation units and
''' converted first. The curves' pressure and power are met at the duty's density, and a Total duty is met by the
''' static pressure plus the outlet's dynamic pressure.
''' </summary>
Public Class AeroDynamicSelection

    ''' <summary>The duty's density over the curves' test density: the factor on the curves' pressure and power.</summary>
    Private DensityRatio As Double = 1
    ''' <summary>The TotalDutyCoefficient of the fan and duty being selected.</summary>
    Private DynamicPressureCoefficient As Double

    ''' <summary>
    ''' Selects the fan at the duty point (the active one when none is given): the first curve, lowest
    ''' pitch first, that reaches the duty (100 % or more), stepping between that curve and the one
    ''' below when pitch (or a variable drive's speed) interpolation is on. Sets the fan's Selection*
    ''' values and the duty point's SelectionData (its pressure of the duty's PressureType); a fan
    ''' that reaches the duty on no curve is Rejected with code 1000.
    ''' </summary>
    Public Function AerodynamicSelection(ByVal Fan As Fan, ByVal Info As SelectionInformation, Optional ByVal DutyPoint As DutyPoint = Nothing) As Constants.SelectionResult
        If DutyPoint Is Nothing Then DutyPoint = Info.Advanced.ActiveDutyPoint
        Dim Density As Double = Info.Conditions.CalculatedDensity
        DensityRatio = If(Info.Conditions.cTestDensity > 0, Density / Info.Conditions.cTestDensity, 1)
        DynamicPressureCoefficient = TotalDutyCoefficient(Fan, Info)
        Dim Volume As Double = Conversion.ChangeVolumeUnit(DutyPoint.Volume, Info.VolumeUnit, Constants.VolumeUnit.cmps, Info.VolumeType, Constants.VolumeType.Actual, Info.Conditions)
        Dim Pressure As Double = Conversion.ChangePressureUnit(DutyPoint.Pressure, Info.PressureUnit, Constants.PressureUnit.Pascal)
        ' Accessories cost their K factors in dynamic pressure at the fan outlet.
        If Fan.Area > 0 Then Pressure += Info.DynamicPressureFactor * 0.5 * Density * (Volume / Fan.Area) ^ 2

        Dim Selected As Curve = Nothing
        Dim SpeedChange As Boolean
        If Volume > 0 Then
            For Each Curve As Curve In Fan.Curves.Curves
                If (Info.SelectionType = Constants.SelectionType.Pitch OrElse Info.SelectionType = Constants.SelectionType.ISW_NB) AndAlso Info.PitchSpecified <> 0 AndAlso Curve.PitchAngle1 <> Info.PitchSpecified Then Continue For
                Intercept(Info.InterceptionType, Curve, Fan.Curves, Volume, Pressure, SpeedChange)
                If Curve.InterceptOK AndAlso Reached(Info.InterceptionType, Curve) Then
                    Selected = Curve
                    Exit For
                End If
            Next
        End If

        If Selected Is Nothing Then
            Fan.SelectionResult = Constants.SelectionResult.Rejected
            Fan.RejectionResult = 1000
            Fan.RejectionText = "1000 - Duty Point Out Of Range"
            DutyPoint.SelectionData.RejectionResult = 1000
            Return Constants.SelectionResult.Rejected
        End If

        Fan.Curves.SelectedCurve = Selected
        Dim Result As Curve = Selected
        If Info.InterpolationType <> Constants.InterpolationType.None AndAlso Info.InterpolationType <> Constants.InterpolationType.Polynomial _
            AndAlso Info.PitchAngleStepping > 0 AndAlso Selected.Index > 0 Then
            Dim Lower As Curve = Fan.Curves(Selected.Index - 1)
            Dim Pitch As Double = Lower.PitchAngle1 + Info.PitchAngleStepping
            Do While Pitch < Selected.PitchAngle1
                Dim NewCurve As Curve = Interpolation.InterpolateCurve(Selected, Lower, Pitch, Info.InterpolationType)
                Intercept(Info.InterceptionType, NewCurve, Fan.Curves, Volume, Pressure, SpeedChange)
                If NewCurve.InterceptOK AndAlso Reached(Info.InterceptionType, NewCurve) Then
                    Result = NewCurve
                    Exit Do
                End If
                Pitch += Info.PitchAngleStepping
            Loop
        End If

        Fan.SelectionVolume = Conversion.ChangeVolumeUnit(Result.InterceptVolume, Constants.VolumeUnit.cmps, Info.VolumeUnit)
        Fan.SelectionStaticPressure = Conversion.ChangePressureUnit(Result.InterceptPressure, Constants.PressureUnit.Pascal, Info.PressureUnit)
        Dim Velocity As Double = If(Fan.Area > 0, Result.InterceptVolume / Fan.Area, 0)
        Dim DynamicPressure As Double = 0.5 * Density * Velocity ^ 2
        Fan.SelectionVelocity = Velocity
        Fan.SelectionDynamicPressure = Conversion.ChangePressureUnit(DynamicPressure, Constants.PressureUnit.Pascal, Info.PressureUnit)
        Fan.SelectionTotalPressure = Conversion.ChangePressureUnit(Result.InterceptPressure + DynamicPressure, Constants.PressureUnit.Pascal, Info.PressureUnit)
        Fan.SelectionPower = Conversion.ChangePowerUnit(Result.InterceptPower, Constants.PowerUnit.Watt, Info.PowerUnit)
        Fan.SelectionInputPower = Conversion.ChangePowerUnit(Result.InterceptInputPower, Constants.PowerUnit.Watt, Info.PowerUnit)
        ' The most power the curve takes anywhere along it (its shaft power where it has one).
        Dim PeakPower() As Double = If(Result.Power, Result.InputPower)
        Fan.SelectionPeakPower = If(PeakPower Is Nothing, 0, Conversion.ChangePowerUnit(PeakPower.Max() * DensityRatio, Constants.PowerUnit.Watt, Info.PowerUnit))
        Fan.SelectionSpeed = Result.InterceptRPM
        Fan.SelectionPitchAngle = Result.PitchAngle1
        Dim AbsorbedPower As Double = If(Result.InterceptPower > 0, Result.InterceptPower, Result.InterceptInputPower)
        Fan.SelectionEfficiency = If(AbsorbedPower > 0, Result.InterceptVolume * (Result.InterceptPressure + DynamicPressure) / AbsorbedPower * 100, 0)
        Fan.SelectionSpecificFanPower = If(Result.InterceptVolume > 0, If(Result.InterceptInputPower > 0, Result.InterceptInputPower, Result.InterceptPower) / 1000 / Result.InterceptVolume, 0)
        Dim FreeDelivery As Double = Result.Volume(Result.Volume.Length - 1)
        Fan.SelectionWideOpenVolume = If(FreeDelivery > 0, Result.InterceptVolume / FreeDelivery * 100, 0)
        Fan.SelectionDuty = If(Info.InterceptionType = Constants.InterceptionType.x_at_Design_Volume OrElse Info.InterceptionType = Constants.InterceptionType.CAV, Result.InterceptPressureDuty, Result.InterceptDuty)
        Fan.SelectionResult = Constants.SelectionResult.Selected
        Fan.RejectionResult = 0
        Fan.RejectionText = ""

        With DutyPoint.SelectionData
            .RejectionResult = 0
            .SelectionCurveInterpolationIndex = Selected.Index
            .SelectionPitchAngle = Result.PitchAngle1
            .SelectionVolume = Fan.SelectionVolume
            .SelectionPressure = If(Info.PressureType = Constants.PressureType.Total, Fan.SelectionTotalPressure, Fan.SelectionStaticPressure)
            .SelectionPower = Fan.SelectionPower
            .SelectionInputPower = Fan.SelectionInputPower
            .SelectionSpeed = Fan.SelectionSpeed
            .SelectionSpecificFanPower = Fan.SelectionSpecificFanPower
        End With
        Return Constants.SelectionResult.Selected
    End Function

    Private Sub Intercept(ByVal InterceptionType As Constants.InterceptionType, ByVal Curve As Curve, ByVal Curves As Curves, ByVal Volume As Double, ByVal Pressure As Double, ByRef SpeedChange As Boolean)
        Select Case InterceptionType
            Case Constants.InterceptionType.x_at_Design_Volume, Constants.InterceptionType.CAV
                InterceptConstantVolume(Curve, Curves, Volume, Pressure, SpeedChange)
            Case Constants.InterceptionType.x_at_Design_Specific_Pressure, Constants.InterceptionType.CAP
                InterceptConstantPressure(Curve, Curves, Volume, Pressure, SpeedChange)
            Case Else
                InterceptConstantSystem(Curve, Curves, Volume, Pressure, SpeedChange)
        End Select
    End Sub

    ''' <summary>At constant volume the pressure decides; otherwise the volume does.</summary>
    Private Function Reached(ByVal InterceptionType As Constants.InterceptionType, ByVal Curve As Curve) As Boolean
        If InterceptionType = Constants.InterceptionType.x_at_Design_Volume OrElse InterceptionType = Constants.InterceptionType.CAV Then
            Return Curve.InterceptPressureDuty >= 100
        End If
        Return Curve.InterceptDuty >= 100
    End Function

    ''' <summary>
    ''' Where the curve meets the system curve through the duty point (pressure = k·volume²). Not OK
    ''' when the curve lies wholly below or above it.
    ''' </summary>
    Public Sub InterceptConstantSystem(ByVal Curve As Curve, ByVal Curves As Curves, ByVal Volume As Double, ByVal Pressure As Double, ByRef SpeedChange As Boolean)
        SpeedChange = False
        Curve.InterceptOK = False
        If Volume <= 0 OrElse Curve.Volume Is Nothing OrElse Curve.Volume.Length < 2 Then Return
        Dim k As Double = Pressure / (Volume * Volume)
        For i As Integer = 0 To Curve.Volume.Length - 2
            Dim f0 As Double = DutyPressure(Curve, i) - k * Curve.Volume(i) ^ 2
            Dim f1 As Double = DutyPressure(Curve, i + 1) - k * Curve.Volume(i + 1) ^ 2
            If f0 >= 0 AndAlso f1 <= 0 Then
                Dim t As Double = If(f0 = f1, 0, f0 / (f0 - f1))
                SetIntercept(Curve, Curve.Volume(i) + t * (Curve.Volume(i + 1) - Curve.Volume(i)), Volume, Pressure)
                Return
            End If
        Next
    End Sub

    ''' <summary>The curve's pressure at the design volume; not OK outside the curve's volume range.</summary>
    Public Sub InterceptConstantVolume(ByVal Curve As Curve, ByVal Curves As Curves, ByVal Volume As Double, ByVal Pressure As Double, ByRef SpeedChange As Boolean)
        SpeedChange = False
        Curve.InterceptOK = False
        If Curve.Volume Is Nothing OrElse Curve.Volume.Length < 2 Then Return
        If Volume < Curve.Volume(0) OrElse Volume > Curve.Volume(Curve.Volume.Length - 1) Then Return
        SetIntercept(Curve, Volume, Volume, Pressure)
    End Sub

    ''' <summary>The largest volume at which the curve gives the design pressure; not OK when it never does.</summary>
    Public Sub InterceptConstantPressure(ByVal Curve As Curve, ByVal Curves As Curves, ByVal Volume As Double, ByVal Pressure As Double, ByRef SpeedChange As Boolean)
        SpeedChange = False
        Curve.InterceptOK = False
        If Curve.Volume Is Nothing OrElse Curve.Volume.Length < 2 Then Return
        For i As Integer = Curve.Volume.Length - 2 To 0 Step -1
            Dim p0 As Double = DutyPressure(Curve, i), p1 As Double = DutyPressure(Curve, i + 1)
            If p0 >= Pressure AndAlso p1 <= Pressure Then
                Dim t As Double = If(p0 = p1, 0, (p0 - Pressure) / (p0 - p1))
                SetIntercept(Curve, Curve.Volume(i) + t * (Curve.Volume(i + 1) - Curve.Volume(i)), Volume, Pressure)
                Return
            End If
        Next
    End Sub

    ''' <summary>½ρ/A² at the duty's density for a Total duty (the outlet's dynamic pressure over volume²), else 0: what the
    ''' selection, and the chart that draws it, add to the curves' static pressure.</summary>
    Public Shared Function TotalDutyCoefficient(ByVal Fan As Fan, ByVal Info As SelectionInformation) As Double
        Return If(Info.PressureType = Constants.PressureType.Total AndAlso Fan.Area > 0, 0.5 * Info.Conditions.CalculatedDensity / Fan.Area ^ 2, 0)
    End Function

    ''' <summary>The curve's pressure at point i in the duty's terms: static at the duty's density, plus the dynamic pressure for a Total duty.</summary>
    Private Function DutyPressure(ByVal Curve As Curve, ByVal i As Integer) As Double
        Return Curve.Pressure(i) * DensityRatio + DynamicPressureCoefficient * Curve.Volume(i) ^ 2
    End Function

    ''' <summary>The intercept at the duty's density; InterceptPressure is the static pressure, InterceptPressureDuty compares the duty's kind.</summary>
    Private Sub SetIntercept(ByVal Curve As Curve, ByVal AtVolume As Double, ByVal Volume As Double, ByVal Pressure As Double)
        Curve.InterceptOK = True
        Curve.InterceptVolume = AtVolume
        Curve.InterceptPressure = ValueAt(Curve.Volume, Curve.Pressure, AtVolume) * DensityRatio
        Curve.InterceptPower = If(Curve.Power Is Nothing, 0, ValueAt(Curve.Volume, Curve.Power, AtVolume) * DensityRatio)
        Curve.InterceptInputPower = If(Curve.InputPower Is Nothing, 0, ValueAt(Curve.Volume, Curve.InputPower, AtVolume) * DensityRatio)
        Curve.InterceptRPM = If(Curve.RPM Is Nothing, Curve.Speed, ValueAt(Curve.Volume, Curve.RPM, AtVolume))
        Curve.InterceptDuty = If(Volume > 0, AtVolume / Volume * 100, 0)
        Curve.InterceptPressureDuty = If(Pressure > 0, (Curve.InterceptPressure + DynamicPressureCoefficient * AtVolume ^ 2) / Pressure * 100, 0)
    End Sub

    ''' <summary>Linear interpolation in ascending X.</summary>
    Private Shared Function ValueAt(ByVal X() As Double, ByVal Y() As Double, ByVal At As Double) As Double
        Dim n As Integer = Math.Min(X.Length, Y.Length)
        If At <= X(0) Then Return Y(0)
        For i As Integer = 1 To n - 1
            If At <= X(i) Then
                Return Y(i - 1) + (Y(i) - Y(i - 1)) * (At - X(i - 1)) / (X(i) - X(i - 1))
            End If
        Next
        Return Y(n - 1)
    End Function
End Class
