Imports System.Drawing

''' <summary>
''' An item that a project or collection holds: identified by its Guid, with a description, a
''' reference and a quantity.
''' </summary>
<Serializable()>
Public Class BaseItem
    Public Guid As String = System.Guid.NewGuid().ToString()
    Public Description As String = ""
    Public Reference As String = ""
    Public Quantity As Integer = 1
    Public Tag As Object
End Class

''' <summary>An item with its position in a CheetahCollection.</summary>
<Serializable()>
Public Class IndexItem
    Inherits BaseItem
    Public Index As Integer
End Class

''' <summary>A serializable list of IndexItems; Add sets each item's Index to its position.</summary>
<Serializable()>
Public Class CheetahCollection
    Inherits CollectionBase

    Public Function Add(ByVal Item As IndexItem) As Integer
        Item.Index = List.Count
        Return List.Add(Item)
    End Function

    Default Public ReadOnly Property Item(ByVal index As Integer) As IndexItem
        Get
            Return DirectCast(List(index), IndexItem)
        End Get
    End Property

    Public Function IndexOf(ByVal Item As IndexItem) As Integer
        Return List.IndexOf(Item)
    End Function

    ''' <summary>Puts the items in the order of their Index (the position each had when added or saved).</summary>
    Public Sub SortByOrder()
        Dim Sorted As List(Of IndexItem) = List.Cast(Of IndexItem)().OrderBy(Function(i) i.Index).ToList()
        List.Clear()
        For Each Item As IndexItem In Sorted
            List.Add(Item)
        Next
    End Sub
End Class

''' <summary>
''' A fan with its performance curves, motors, selection information and the results of the last
''' selection. Selection values are in the units of SelectionInformation (volume, pressure, power).
''' </summary>
<Serializable()>
Public Class Fan
    Inherits IndexItem

    Public SelectionInformation As SelectionInformation = New SelectionInformation
    Public Curves As New Curves
    Public Motors As New Motors
    Public ChartOptions As New FanChartOptions

    Public Diameter As Double
    Public Area As Double
    Public MinimumTemperature As Double
    Public MaximumTemperature As Double
    Public MinimumSpeed As Double
    Public MaximumSpeed As Double

    Public SelectionSpeed As Double
    Public SelectionPeakPower As Double
    Public SelectionVolume As Double
    Public SelectionStaticPressure As Double
    Public SelectionDynamicPressure As Double
    Public SelectionTotalPressure As Double
    Public SelectionPower As Double
    Public SelectionInputPower As Double
    Public SelectionVelocity As Double
    Public SelectionEfficiency As Double
    Public SelectionSpecificFanPower As Double
    Public SelectionPitchAngle As Double
    ''' <summary>The selected volume as a percentage of the curve's free-delivery (wide open) volume.</summary>
    Public SelectionWideOpenVolume As Double
    ''' <summary>How far the selection exceeds the duty, in % (100 = exactly on it).</summary>
    Public SelectionDuty As Double

    ''' <summary>The selected static or total pressure, as SelectionInformation.PressureType asks.</summary>
    Public ReadOnly Property SelectionPressure As Double
        Get
            Return If(SelectionInformation.PressureType = Constants.PressureType.Total, SelectionTotalPressure, SelectionStaticPressure)
        End Get
    End Property

    Public SelectionResult As Constants.SelectionResult = Constants.SelectionResult.NotSelected
    Public RejectionResult As Integer
    Public RejectionText As String = ""

    Public InletSpectrum As SoundSpectrum
    Public OutletSpectrum As SoundSpectrum
    Public BreakoutSpectrum As SoundSpectrum

    Public FanType As Constants.FanType
    Public SKU As String = ""
    ''' <summary>Unit price; a negative price means "on enquiry".</summary>
    Public Price As Double

    ''' <summary>The selected speed in rpm: the selected curve's intercept rpm, else the selection speed.</summary>
    Public ReadOnly Property SelectionRPM As Double
        Get
            If Curves.SelectedCurve IsNot Nothing AndAlso Curves.SelectedCurve.InterceptRPM > 0 Then Return Curves.SelectedCurve.InterceptRPM
            Return SelectionSpeed
        End Get
    End Property

    ''' <summary>The value the curves were interpolated at: the pitch angle for pitch interpolation, else the speed.</summary>
    Public ReadOnly Property InterpolationValue As Double
        Get
            Return If(SelectionInformation.InterpolationType = Constants.InterpolationType.None, SelectionSpeed, SelectionPitchAngle)
        End Get
    End Property

    ''' <summary>What the active duty point was selected at.</summary>
    Public ReadOnly Property SelectionData As SelectionData
        Get
            Return SelectionInformation.Advanced.ActiveDutyPoint.SelectionData
        End Get
    End Property

    ''' <summary>Air power at the total pressure over the shaft power, in %.</summary>
    Public ReadOnly Property SelectionTotalEfficiency As Double
        Get
            Return AirEfficiency(SelectionTotalPressure)
        End Get
    End Property

    ''' <summary>Air power at the static pressure over the shaft power, in %.</summary>
    Public ReadOnly Property SelectionStaticEfficiency As Double
        Get
            Return AirEfficiency(SelectionStaticPressure)
        End Get
    End Property

    Private Function AirEfficiency(ByVal Pressure As Double) As Double
        Dim Info As SelectionInformation = SelectionInformation
        Dim Power As Double = Conversion.ChangePowerUnit(SelectionPower, Info.PowerUnit, Constants.PowerUnit.Watt)
        If Power <= 0 Then Return 0
        Dim Volume As Double = Conversion.ChangeVolumeUnit(SelectionVolume, Info.VolumeUnit, Constants.VolumeUnit.cmps)
        Return Volume * Conversion.ChangePressureUnit(Pressure, Info.PressureUnit, Constants.PressureUnit.Pascal) / Power * 100
    End Function

    ''' <summary>A deep copy (through serialization), with a Guid of its own.</summary>
    Public Function Clone() As Fan
        Using Stream As New IO.MemoryStream
            Dim Formatter As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
            Formatter.Serialize(Stream, Me)
            Stream.Position = 0
            Dim Copy As Fan = DirectCast(Formatter.Deserialize(Stream), Fan)
            Copy.Guid = System.Guid.NewGuid().ToString()
            Return Copy
        End Using
    End Function
End Class

''' <summary>How a fan's chart is drawn: colours of each curve kind, the chart type and pane layout, labels.</summary>
<Serializable()>
Public Class FanChartOptions
    Inherits ChartOptions

    Public ColorPressure As Color = Color.Blue
    Public ColorPower As Color = Color.Blue
    Public ColorInputPower As Color = Color.Blue
    Public ColorEfficiency As Color = Color.Red
    Public ColorDynamic As Color = Color.Orange
    Public ColorSystem As Color = Color.Red
    Public ColorSound As Color = Color.Blue
    Public ColorSFP As Color = Color.Blue
    Public ColorDutyPointRequested As Color = Color.Red
    Public ColorDutyPointSelected As Color = Color.Blue
    Public ColorMaxSpeed As Color = Color.Pink
    Public CustomCombinedPaneList As New List(Of Constants.ChartType)
    Public CustomCombinedProportions As New List(Of Single)
    Public LimitSFPByMinumumVolume As Boolean
    Public ShowPitchAngleLabels As Boolean = True
    Public ShowCurveReferenceLabels As Boolean
    Public ShowCurveReferenceLabelsAllCurves As Boolean
    Public PitchAngleLabelFormat As String = ""
    Public ScaleChart As Boolean = True
    Public CurveReferenceSuffix As String = ""

    Public Shadows Function Clone() As FanChartOptions
        Return DirectCast(MemberwiseClone(), FanChartOptions)
    End Function
End Class

''' <summary>What a chart shows (Constants.ChartType), its scale and sizes, and the texts of its axes and labels.</summary>
<Serializable()>
Public Class ChartOptions
    Public ChartType As Constants.ChartType = Constants.ChartType.PressureVolume
    Public ScaleType As Constants.ScaleType = Constants.ScaleType.Linear
    Public EfficiencyType As Constants.PressureType = Constants.PressureType.Total
    Public ColorSelected As Color = Color.Red
    Public SymbolSize As Single = 7
    Public FontSize As Single = 10
    Public LangVolumeAxis As String = "Volume"
    Public LangPressureAxis As String = "Pressure"
    Public LangStaticPressureLabel As String = "Static pressure"
    Public LangPowerLabel As String = "Shaft power"
    Public LangInputPowerLabel As String = "Input power"
    Public LangEfficiencyAxis As String = "Efficiency"

    Public Function Clone() As ChartOptions
        Return DirectCast(MemberwiseClone(), ChartOptions)
    End Function
End Class

''' <summary>A motor; powers are in kW, speeds in rpm.</summary>
<Serializable()>
Public Class Motor
    Public Property Description As String
    Public Property FrameSize As Double
    Public Property FullLoadCurrent As Double
    Public Property FullLoadCurrent2 As Double
    Public Property Phase As Integer
    Public Property Poles As Integer
    Public Property Poles2 As Integer
    Public Property RatedPower As Double
    Public Property RatedPower2 As Double
    Public Property RatedSpeed As Integer
    Public Property RatedSpeed2 As Integer
    Public Property RatingType As Constants.RatingType
    Public Property MinimumVoltage As Integer
    Public Property MaximumVoltage As Integer
    Public Property RatedHertz As Integer
    Public Property Hertz As Integer
End Class

''' <summary>The motors that suit a fan; ActiveMotor is the one the fan is selected with.</summary>
<Serializable()>
Public Class Motors
    Inherits CollectionBase

    Public ActiveMotor As Motor

    Public Function Add(ByVal Motor As Motor) As Integer
        Return List.Add(Motor)
    End Function

    Default Public ReadOnly Property Item(ByVal index As Integer) As Motor
        Get
            Return DirectCast(List(index), Motor)
        End Get
    End Property

    Protected Overrides Sub OnClear()
        ActiveMotor = Nothing
    End Sub
End Class

''' <summary>An accessory fitted to a fan; KFactor is its pressure-loss coefficient (times the dynamic pressure).</summary>
<Serializable()>
Public Class Accessory
    Inherits BaseItem
    Public SKU As String = ""
    Public KFactor As Double
    ''' <summary>Unit price; a negative price means "on enquiry".</summary>
    Public Price As Double
End Class

<Serializable()>
Public Class Accessories
    Public Accessories As New List(Of Accessory)

    Public Sub Add(ByVal Accessory As Accessory)
        Accessories.Add(Accessory)
    End Sub

    Public Sub Clear()
        Accessories.Clear()
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return Accessories.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal index As Integer) As Accessory
        Get
            Return Accessories(index)
        End Get
    End Property

    ''' <summary>The accessories' loss coefficients added up: the dynamic pressures they cost the fan.</summary>
    Public ReadOnly Property KFactor As Double
        Get
            Return Accessories.Sum(Function(a) a.KFactor)
        End Get
    End Property
End Class

''' <summary>
''' Air conditions; CalculatedDensity is that of moist air at the operating temperature, altitude and
''' humidity, unless CalculatedDensityOverride gives one.
''' </summary>
<Serializable()>
Public Class Conditions
    Public Property OperatingTemperature As Double = 20.0
    Public Property TemperatureUnit As Constants.TemperatureUnit = Constants.TemperatureUnit.Celsius
    Public Property Altitude As Double = 0.0
    Public Property AltitudeUnit As Constants.DistanceUnit = Constants.DistanceUnit.Metre
    Public Property RelativeHumidity As Double = 0.0
    Public Property DensityUnit As Constants.DensityUnit = Constants.DensityUnit.kg_m3
    Public Property CalculatedDensityOverride As Double
    ''' <summary>Density and temperature the fan curves were tested at (kg/m³, °C), and standard air density (kg/m³).</summary>
    Public Property cTestDensity As Double = 1.2
    Public Property cTestTemperature As Double = 20.0
    Public Property StandardDensity As Double = 1.2

    ''' <summary>The density of these conditions; with InDensityUnit, in DensityUnit, else in kg/m³.</summary>
    Public Function ComputeDensity(Optional ByVal InDensityUnit As Boolean = False) As Double
        Dim Density As Double = CalculatedDensity
        If InDensityUnit AndAlso DensityUnit = Constants.DensityUnit.lb_ft3 Then Density *= 0.062428
        Return Density
    End Function

    ''' <summary>In kg/m³; 1.204 for dry air at 20 °C at sea level.</summary>
    Public ReadOnly Property CalculatedDensity As Double
        Get
            If CalculatedDensityOverride > 0 Then Return CalculatedDensityOverride
            Dim t As Double = Conversion.ChangeTemperatureUnit(OperatingTemperature, TemperatureUnit, Constants.TemperatureUnit.Celsius)
            Dim h As Double = Conversion.ChangeDistanceUnit(Altitude, AltitudeUnit, Constants.DistanceUnit.Metre)
            Dim p As Double = 101325.0 * (1 - 0.0000225577 * h) ^ 5.25588
            Dim pv As Double = RelativeHumidity / 100.0 * 610.78 * Math.Exp(17.27 * t / (t + 237.3))
            Return (p - pv) / (287.058 * (t + 273.15)) + pv / (461.495 * (t + 273.15))
        End Get
    End Property
End Class

''' <summary>What the selection's results are computed at for one duty point.</summary>
<Serializable()>
Public Class SelectionData
    Public RejectionResult As Integer
    Public SelectionCurveInterpolationIndex As Integer
    Public SelectionPitchAngle As Double
    Public SelectionVolume As Double
    Public SelectionPressure As Double
    Public SelectionPower As Double
    Public SelectionInputPower As Double
    Public SelectionSpeed As Double
    Public SelectionSpecificFanPower As Double
End Class

''' <summary>A requested duty: volume and pressure in the SelectionInformation units.</summary>
<Serializable()>
Public Class DutyPoint
    Public Volume As Double
    Public Pressure As Double
    ''' <summary>Whether the chart marks this point, and draws a system curve of its own through it.</summary>
    Public ShowChartPoint As Boolean = True
    Public SeparateSystemCurve As Boolean
    Public PreventRecalculation As Boolean
    Public SelectionData As New SelectionData
End Class

''' <summary>The duty points of a selection; ActiveDutyPoint is the one being worked on.</summary>
<Serializable()>
Public Class AdvancedSelection
    Public DutyPoints As New List(Of DutyPoint)
    Public ActiveDutyPoint As DutyPoint

    Public Sub New()
        ActiveDutyPoint = New DutyPoint
        DutyPoints.Add(ActiveDutyPoint)
    End Sub

    Public Sub AddDutyPoint(ByVal DutyPoint As DutyPoint)
        DutyPoints.Add(DutyPoint)
    End Sub
End Class


''' <summary>
''' What the user asks of a selection: the duty (Volume and Pressure are those of the active duty
''' point), the units they are given in, the air conditions and how curves are intercepted.
''' </summary>
<Serializable()>
Public Class SelectionInformation
    Public Property Advanced As New AdvancedSelection
    Public Property Conditions As New Conditions

    Public Property Volume As Double
        Get
            Return Advanced.ActiveDutyPoint.Volume
        End Get
        Set(value As Double)
            Advanced.ActiveDutyPoint.Volume = value
        End Set
    End Property

    Public Property Pressure As Double
        Get
            Return Advanced.ActiveDutyPoint.Pressure
        End Get
        Set(value As Double)
            Advanced.ActiveDutyPoint.Pressure = value
        End Set
    End Property

    Public Property VolumeUnit As Constants.VolumeUnit = Constants.VolumeUnit.CubicMetresPerHour
    Public Property VolumeType As Constants.VolumeType = Constants.VolumeType.Actual
    Public Property PressureUnit As Constants.PressureUnit = Constants.PressureUnit.Pascal
    Public Property PowerUnit As Constants.PowerUnit = Constants.PowerUnit.kW
    Public Property VelocityUnit As Constants.VelocityUnit = Constants.VelocityUnit.mps
    Public Property PressureType As Constants.PressureType = Constants.PressureType.Static
    Public Property SoundPropergation As Constants.SoundPropagationType = Constants.SoundPropagationType.FreeField
    Public Property SoundDistanceUnit As Constants.DistanceUnit = Constants.DistanceUnit.Metre
    ''' <summary>Distance of the sound pressure levels, in SoundDistanceUnit.</summary>
    Public Property SoundDistance As Double = 1.0
    ''' <summary>The duty range a fan may be selected in (% of the requested duty) and the highest blade tip speed (m/s; 0 = any).</summary>
    Public Property MinimumDuty As Double = 80
    Public Property MaximumDuty As Double = 120
    Public Property MaximumTipSpeed As Double
    Public Property InterceptionType As Constants.InterceptionType = Constants.InterceptionType.x_at_Design_Static_Pressure
    Public Property InterpolationType As Constants.InterpolationType = Constants.InterpolationType.None
    Public Property SelectionType As Constants.SelectionType = Constants.SelectionType.Simple
    Public Property DriveType As Constants.DriveType = Constants.DriveType.Direct_Drive
    Public Property PitchAngleStepping As Double
    Public Property PitchSpecified As Double
    Public Property IndexSpecified As Integer
    ''' <summary>Dynamic pressures added to the duty pressure for the fitted accessories (their K factors).</summary>
    Public Property DynamicPressureFactor As Double
    Public Property LockSelectedCurveMultiDuties As Boolean
    Public Property Hertz As Integer
    Public Property Phase As Integer
    Public Property Reference As String = ""
    ''' <summary>What became of each fan of the last selection.</summary>
    Public Property ResultInfo As New List(Of ResultInformation)

    ''' <summary>The outcome of one fan in a selection.</summary>
    <Serializable()>
    Public Class ResultInformation
        Public Property SKU As String
        Public Property FanGroup As String
        Public Property ActualVolume As Double
        Public Property ActualPressure As Double
        Public Property ActualPower As Double
        Public Property RejectionResult As Integer
        Public Property RejectionText As String
        Public Property SelectionResult As Constants.SelectionResult
    End Class
End Class

''' <summary>One named dimension of a fan drawing.</summary>
<Serializable()>
Public Class Dimension
    Public Key As String
    Public Value As String
End Class

''' <summary>The named dimensions of a fan drawing, in the order they were added.</summary>
<Serializable()>
Public Class DrawingDimensions
    Inherits List(Of Dimension)

    Public Overloads Sub Add(ByVal Key As String, ByVal Value As String)
        Add(New Dimension With {.Key = Key, .Value = Value})
    End Sub
End Class
