Imports System.Drawing

''' <summary>How one curve is drawn on the chart.</summary>
<Serializable()>
Public Class CurveChartOptions
    Public LineDashGap As Single
    Public LineDashLength As Single
    Public LineWidth As Single = 2
    Public LineColor As Color = Color.Empty
End Class

''' <summary>
''' One performance curve of a fan: the test points (Test*), the same resampled along volume
''' (Volume, Pressure, Power, InputPower, RPM, dB), and the result of the last interception
''' (Intercept*). Volumes are in m³/s, pressures in Pa, powers in W.
''' </summary>
<Serializable()>
Public Class Curve
    ''' <summary>What a curve stands for: a test curve, or the best-efficiency line of a variable-drive selection.</summary>
    Public Enum TypeOfCurve
        Standard = 0
        vdBestEfficiency = 1
    End Enum

    Public CurveType As TypeOfCurve = TypeOfCurve.Standard
    Public Index As Integer
    Public CurveId As Double
    Public PitchAngle1 As Double
    Public Reference As String = ""
    Public Colour As Color = Color.Blue
    Public Speed As Double
    Public Diameter As Double
    Public SinglePower As Single
    Public InletArea As Double
    Public PowerInput As Boolean

    Public PowerCurve As Boolean
    Public InputPowerCurve As Boolean
    Public RPMCurve As Boolean
    Public SoundCurve As Boolean

    Public TestVolume() As Double
    Public TestPressure() As Double
    Public TestPower() As Double
    Public TestInputPower() As Double
    Public TestRPM() As Double
    Public TestdB() As Double

    Public Volume() As Double
    Public Pressure() As Double
    Public Power() As Double
    Public InputPower() As Double
    Public RPM() As Double
    Public dB() As Double

    Public ChartOptions As New CurveChartOptions

    Public InterceptOK As Boolean
    Public InterceptVolume As Double
    Public InterceptPressure As Double
    Public InterceptPower As Double
    Public InterceptInputPower As Double
    Public InterceptRPM As Double
    ''' <summary>Intercepted volume as a percentage of the design volume.</summary>
    Public InterceptDuty As Double
    ''' <summary>Intercepted pressure as a percentage of the design pressure.</summary>
    Public InterceptPressureDuty As Double
End Class

''' <summary>The curves of a fan, lowest pitch (or speed) first; SelectedCurve is the one the fan is selected on.</summary>
<Serializable()>
Public Class Curves
    Public Curves As New List(Of Curve)
    Public SelectedCurve As Curve

    Public Sub Add(ByVal Curve As Curve)
        Curve.Index = Curves.Count
        Curves.Add(Curve)
    End Sub

    Public Sub Clear()
        Curves.Clear()
        SelectedCurve = Nothing
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return Curves.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal index As Integer) As Curve
        Get
            Return Curves(index)
        End Get
    End Property
End Class

''' <summary>
''' Natural cubic spline through the points (x ascending). Outside the x range the end values are
''' held.
''' </summary>
Public Class CubicSpline
    Private ReadOnly x() As Double
    Private ReadOnly y() As Double
    Private ReadOnly m() As Double

    Public Sub New(ByVal xValues() As Double, ByVal yValues() As Double)
        Dim n As Integer = xValues.Length
        x = CType(xValues.Clone(), Double())
        y = CType(yValues.Clone(), Double())
        ReDim m(n - 1)
        If n < 3 Then Return
        ' Tridiagonal system for the second derivatives, zero at both ends.
        Dim u(n - 1) As Double
        For i As Integer = 1 To n - 2
            Dim sig As Double = (x(i) - x(i - 1)) / (x(i + 1) - x(i - 1))
            Dim p As Double = sig * m(i - 1) + 2.0
            m(i) = (sig - 1.0) / p
            u(i) = (y(i + 1) - y(i)) / (x(i + 1) - x(i)) - (y(i) - y(i - 1)) / (x(i) - x(i - 1))
            u(i) = (6.0 * u(i) / (x(i + 1) - x(i - 1)) - sig * u(i - 1)) / p
        Next
        m(n - 1) = 0.0
        For k As Integer = n - 2 To 0 Step -1
            m(k) = m(k) * m(k + 1) + u(k)
        Next
    End Sub

    Public Function getValue(ByVal xValue As Double) As Double
        Dim n As Integer = x.Length
        If n = 0 Then Return 0
        If n = 1 OrElse xValue <= x(0) Then Return y(0)
        If xValue >= x(n - 1) Then Return y(n - 1)
        Dim lo As Integer = 0, hi As Integer = n - 1
        Do While hi - lo > 1
            Dim k As Integer = (hi + lo) \ 2
            If x(k) > xValue Then hi = k Else lo = k
        Loop
        Dim h As Double = x(hi) - x(lo)
        Dim a As Double = (x(hi) - xValue) / h
        Dim b As Double = (xValue - x(lo)) / h
        Return a * y(lo) + b * y(hi) + ((a ^ 3 - a) * m(lo) + (b ^ 3 - b) * m(hi)) * h * h / 6.0
    End Function

    ''' <summary>
    ''' Resamples the spline at count evenly spaced x values from the first to the last point; the
    ''' y values are limited to minY..maxY.
    ''' </summary>
    Public Sub getValues(ByVal count As Integer, ByRef xValues() As Double, ByRef yValues() As Double, ByVal minY As Double, ByVal maxY As Double)
        ReDim xValues(count - 1)
        ReDim yValues(count - 1)
        Dim first As Double = x(0), last As Double = x(x.Length - 1)
        For i As Integer = 0 To count - 1
            xValues(i) = If(count = 1, first, first + (last - first) * i / (count - 1))
            yValues(i) = Math.Min(Math.Max(getValue(xValues(i)), minY), maxY)
        Next
    End Sub
End Class

''' <summary>Curves between two measured curves of a variable-pitch (or variable-voltage) fan.</summary>
Public Class Interpolation

    ''' <summary>
    ''' The curve at PitchAngle between Curve2 (lower pitch) and Curve1 (higher pitch): every
    ''' resampled point is blended in proportion to where the pitch lies between the two.
    ''' </summary>
    Public Shared Function InterpolateCurve(ByVal Curve1 As Curve, ByVal Curve2 As Curve, ByVal PitchAngle As Double, ByVal InterpolationType As Constants.InterpolationType) As Curve
        Dim f As Double = 0
        If Curve1.PitchAngle1 <> Curve2.PitchAngle1 Then f = (PitchAngle - Curve2.PitchAngle1) / (Curve1.PitchAngle1 - Curve2.PitchAngle1)
        Dim NewCurve As New Curve With {
            .Index = Curve1.Index,
            .CurveId = PitchAngle,
            .PitchAngle1 = PitchAngle,
            .Reference = PitchAngle.ToString(),
            .Speed = Curve1.Speed,
            .Diameter = Curve1.Diameter,
            .InletArea = Curve1.InletArea,
            .PowerInput = Curve1.PowerInput,
            .PowerCurve = Curve1.PowerCurve And Curve2.PowerCurve,
            .InputPowerCurve = Curve1.InputPowerCurve And Curve2.InputPowerCurve,
            .RPMCurve = Curve1.RPMCurve And Curve2.RPMCurve,
            .SoundCurve = Curve1.SoundCurve And Curve2.SoundCurve}
        NewCurve.Volume = Blend(Curve2.Volume, Curve1.Volume, f)
        NewCurve.Pressure = Blend(Curve2.Pressure, Curve1.Pressure, f)
        NewCurve.Power = Blend(Curve2.Power, Curve1.Power, f)
        NewCurve.InputPower = Blend(Curve2.InputPower, Curve1.InputPower, f)
        NewCurve.RPM = Blend(Curve2.RPM, Curve1.RPM, f)
        NewCurve.dB = Blend(Curve2.dB, Curve1.dB, f)
        Return NewCurve
    End Function

    Private Shared Function Blend(ByVal Low() As Double, ByVal High() As Double, ByVal f As Double) As Double()
        If Low Is Nothing OrElse High Is Nothing Then Return Nothing
        Dim n As Integer = Math.Min(Low.Length, High.Length)
        Dim Result(n - 1) As Double
        For i As Integer = 0 To n - 1
            Result(i) = Low(i) + (High(i) - Low(i)) * f
        Next
        Return Result
    End Function
End Class
