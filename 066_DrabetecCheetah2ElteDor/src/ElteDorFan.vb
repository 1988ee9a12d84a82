' Holds the catalogue, drawing, energy and motor data for one fan on top of Fan, and derives
' duty-point values for the active motor's second speed. Each property ending in 2 works out a
' speed ratio from the active motor and scales the base selection value by fan-law powers of that
' ratio. Volume, velocity and speed scale by the ratio itself, pressures by its square, and power
' by its cube. These properties return -1 when there is no active motor or Poles2 is not positive.
' SelectionSpecificFanPower2 is built on SelectionPower2 and SelectionVolume2. The constructor
' swaps in the ElteDor selection information and sets the chart colours and layout.
Imports System.Drawing

<Serializable()> _
Public Class ElteDorFan
    Inherits Fan

    Public DrawingEMF As String
    Public DrawingDXF As String
    Public RTControl As Boolean
    Public FanGroupId As String
    Public CurveSetId As String
    Public SoundSpectrumId As String
    Public MotorID As String
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, unlike the other ID fields.
    ''' </summary>
    Public MotorDriveID As String = ""

    Public DesignSpeed As Integer
    Public ImpellerDesign As String

    Public FanStyle As String
    Public FanClass As String
    Public Poles As Integer
    Public FanJ As Single
    Public FanShaft As Integer
    ''' <summary>
    ''' Both flags start True for a new instance.
    ''' </summary>
    Public Standard As Boolean = True
    Public RecommendedOperatingRange As Boolean = True
    Public DriveLoss As Double


    Public FanDimensionId As String
    Public TenderTextLanguageId As String
    Public DrawingDimensions As New DrawingDimensions
    Public PowerInput As Boolean
    Public Accessories As New Accessories

    Public FormOfRunningId As Integer
    Public InstallationTypeId As String
    Public SpecificationURL As String
    Public SpecificationURL_PT As String


    ''' <summary>
    ''' Starts at enum value 0 until a caller assigns a type.
    ''' </summary>
    Public ERPFanType As EnergyCalculation.ErPImpellerType = 0
    Public ERP As String
    Public KWh As Double
    Public KWhPerYear As Double
    Public KWhCostPerYear As Decimal
    Public Interpolation As Boolean
    Public InterpolationUnit As String = String.Empty
    Public InterpolationTitle As String = String.Empty
    Public InterpolationStep As Double

    Public FanPhase As Integer = 0

    Public VelsariaTextData As String = ""

    Public UsingVFD As Boolean = False 'VFD= Variable Frequency Drive
    ''' <summary>
    ''' The speed ratio prefers the rated speeds: RatedSpeed 1450 and RatedSpeed2 725 give 0.5, so a
    ''' volume of 2.0 becomes 1.0. When RatedSpeed2 is not positive, the pole ratio is used instead.
    ''' The ElseIf test always holds at that point, since the outer check already needs Poles2 &gt;
    ''' 0. For example, Poles 4 and Poles2 8 also give 0.5.
    ''' </summary>
    Public Overloads ReadOnly Property SelectionVolume2() As Double
        Get
            If Not Motors.ActiveMotor Is Nothing AndAlso Motors.ActiveMotor.Poles2 > 0 Then
                Dim _speedratio As Double
                If Motors.ActiveMotor.RatedSpeed2 > 0 Then
                    _speedratio = CDbl(Motors.ActiveMotor.RatedSpeed2) / CDbl(Motors.ActiveMotor.RatedSpeed)
                ElseIf Motors.ActiveMotor.Poles2 > 0 Then
                    _speedratio = CDbl(Motors.ActiveMotor.Poles) / CDbl(Motors.ActiveMotor.Poles2)
                End If

                Return SelectionVolume * _speedratio

            Else : Return -1
            End If
        End Get
    End Property

    ''' <summary>
    ''' Pressure scales with the square of the speed ratio, so at a ratio of 0.5 a static pressure
    ''' of 400 becomes 100.
    ''' </summary>
    Public Overloads ReadOnly Property SelectionStaticPressure2() As Double
        Get
            If Not Motors.ActiveMotor Is Nothing AndAlso Motors.ActiveMotor.Poles2 > 0 Then
                Dim _speedratio As Double
                If Motors.ActiveMotor.RatedSpeed2 > 0 Then
                    _speedratio = CDbl(Motors.ActiveMotor.RatedSpeed2) / CDbl(Motors.ActiveMotor.RatedSpeed)
                ElseIf Motors.ActiveMotor.Poles2 > 0 Then
                    _speedratio = CDbl(Motors.ActiveMotor.Poles) / CDbl(Motors.ActiveMotor.Poles2)
                End If

                Return SelectionStaticPressure * _speedratio ^ 2
            Else : Return -1
            End If
        End Get
    End Property

    ''' <summary>
    ''' Uses the same squared scaling as the static pressure, with -1 when no second speed is
    ''' available.
    ''' </summary>
    Public Overloads ReadOnly Property SelectionTotalPressure2() As Double
        Get
            If Not Motors.ActiveMotor Is Nothing AndAlso Motors.ActiveMotor.Poles2 > 0 Then
                Dim _speedratio As Double
                If Motors.ActiveMotor.RatedSpeed2 > 0 Then
                    _speedratio = CDbl(Motors.ActiveMotor.RatedSpeed2) / CDbl(Motors.ActiveMotor.RatedSpeed)
                ElseIf Motors.ActiveMotor.Poles2 > 0 Then
                    _speedratio = CDbl(Motors.ActiveMotor.Poles) / CDbl(Motors.ActiveMotor.Poles2)
                End If

                Return SelectionTotalPressure * _speedratio ^ 2
            Else : Return -1
            End If
        End Get
    End Property

    ''' <summary>
    ''' Dynamic pressure also scales with the square of the ratio, so 0.5 turns 80 into 20.
    ''' </summary>
    Public Overloads ReadOnly Property SelectionDynamicPressure2() As Double
        Get
            If Not Motors.ActiveMotor Is Nothing AndAlso Motors.ActiveMotor.Poles2 > 0 Then
                Dim _speedratio As Double
                If Motors.ActiveMotor.RatedSpeed2 > 0 Then
                    _speedratio = CDbl(Motors.ActiveMotor.RatedSpeed2) / CDbl(Motors.ActiveMotor.RatedSpeed)
                ElseIf Motors.ActiveMotor.Poles2 > 0 Then
                    _speedratio = CDbl(Motors.ActiveMotor.Poles) / CDbl(Motors.ActiveMotor.Poles2)
                End If

                Return SelectionDynamicPressure * _speedratio ^ 2
            Else : Return -1
            End If
        End Get
    End Property

    ''' <summary>
    ''' Power scales with the cube of the ratio, so at 0.5 a power of 2.0 becomes 0.25.
    ''' SelectionSpecificFanPower2 relies on this -1 sentinel.
    ''' </summary>
    Public Overloads ReadOnly Property SelectionPower2() As Double
        Get
            If Not Motors.ActiveMotor Is Nothing AndAlso Motors.ActiveMotor.Poles2 > 0 Then
                Dim _speedratio As Double
                If Motors.ActiveMotor.RatedSpeed2 > 0 Then
                    _speedratio = CDbl(Motors.ActiveMotor.RatedSpeed2) / CDbl(Motors.ActiveMotor.RatedSpeed)
                ElseIf Motors.ActiveMotor.Poles2 > 0 Then
                    _speedratio = CDbl(Motors.ActiveMotor.Poles) / CDbl(Motors.ActiveMotor.Poles2)
                End If
                Return SelectionPower * _speedratio ^ 3
            Else : Return -1
            End If
        End Get
    End Property

    ''' <summary>
    ''' Velocity scales linearly with the ratio, in the same way as volume.
    ''' </summary>
    Public Overloads ReadOnly Property SelectionVelocity2() As Double
        Get
            If Not Motors.ActiveMotor Is Nothing AndAlso Motors.ActiveMotor.Poles2 > 0 Then

                Dim _speedratio As Double
                If Motors.ActiveMotor.RatedSpeed2 > 0 Then
                    _speedratio = CDbl(Motors.ActiveMotor.RatedSpeed2) / CDbl(Motors.ActiveMotor.RatedSpeed)
                ElseIf Motors.ActiveMotor.Poles2 > 0 Then
                    _speedratio = CDbl(Motors.ActiveMotor.Poles) / CDbl(Motors.ActiveMotor.Poles2)
                End If

                Return SelectionVelocity * _speedratio

            Else : Return -1
            End If
        End Get
    End Property

    ''' <summary>
    ''' Speed scales linearly, so at ratio 0.5 a speed of 1450 gives 725.
    ''' </summary>
    Public Overloads ReadOnly Property SelectionSpeed2() As Double
        Get
            If Not Motors.ActiveMotor Is Nothing AndAlso Motors.ActiveMotor.Poles2 > 0 Then

                Dim _speedratio As Double
                If Motors.ActiveMotor.RatedSpeed2 > 0 Then
                    _speedratio = CDbl(Motors.ActiveMotor.RatedSpeed2) / CDbl(Motors.ActiveMotor.RatedSpeed)
                ElseIf Motors.ActiveMotor.Poles2 > 0 Then
                    _speedratio = CDbl(Motors.ActiveMotor.Poles) / CDbl(Motors.ActiveMotor.Poles2)
                End If

                Return SelectionSpeed * _speedratio

            Else : Return -1
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gives power divided by the assumed motor efficiency and by the volume in cubic metres per
    ''' second. The -1 from SelectionPower2 carries through the guard, so this property returns -1
    ''' whenever no second speed exists.
    ''' </summary>
    Public Overloads ReadOnly Property SelectionSpecificFanPower2() As Double
        Get
            If SelectionPower2 > 0 Then
                Dim _motoreff As Single

                ' A 0.8 efficiency is assumed when the first curve does not give input power. An
                ' empty Curves collection falls to 1.0. Example: 0.25 / 0.8 / 0.5 m³/s = 0.625.
                If Curves.Count > 0 AndAlso Not Curves.Item(0).PowerInput Then
                    _motoreff = 0.8
                Else : _motoreff = 1.0
                End If

                ' Only the volume is converted to m³/s, so the result stays in whatever power unit
                ' SelectionPower uses.
                Return SelectionPower2 / _motoreff / Conversion.ChangeVolumeUnit(SelectionVolume2, _
                       SelectionInformation.VolumeUnit, Constants.VolumeUnit.cmps)
            Else
                Return -1
            End If
        End Get
    End Property

    ''' <summary>
    ''' Each fan gets its own ErP compliance output object.
    ''' </summary>
    Public ErPOutput As New EnergyCalculation.clsErPComplianceOutput

    Public Sub New()
        MyBase.New()

        ' This is set after MyBase.New, so the ElteDor type replaces whatever the base
        ' constructor assigned.
        Me.SelectionInformation = New ElteDorSelectionInformation
        ' Pressure, power, input power, SFP and the selected duty point share one blue. The
        ' requested duty point and the system curve share one red, and efficiency is pure red.
        With ChartOptions
            .ColorPressure = Color.FromArgb(255, 8, 125, 184)
            .ColorPower = Color.FromArgb(255, 8, 125, 184)
            .ColorInputPower = Color.FromArgb(255, 8, 125, 184)
            .ColorEfficiency = Color.FromArgb(255, 255, 0, 0)

            .ColorDynamic = Color.FromArgb(255, 255, 153, 0)
            .ColorSystem = Color.FromArgb(255, 238, 52, 37)
            .ColorSound = Color.FromArgb(255, 0, 0, 255)
            .ColorSFP = Color.FromArgb(255, 8, 125, 184)
            .ColorDutyPointRequested = Color.FromArgb(255, 238, 52, 37)
            .ColorDutyPointSelected = Color.FromArgb(255, 8, 125, 184)
            .ColorMaxSpeed = Color.Pink
            .ChartType = 4
            ' The pane list and the proportions are appended as given. Any entries the base
            ' constructor already put in these lists stay ahead of them.
            .CustomCombinedPaneList.AddRange(New Constants.ChartType() {1, 9, 0})
            .CustomCombinedProportions.AddRange(New Single() {1, 2})

            ' These flags set how SFP and the curve labels are drawn for this fan type, and turn
            ' off chart scaling.
            .LimitSFPByMinumumVolume = True
            .ShowPitchAngleLabels = False
            .ShowCurveReferenceLabels = True
            .ShowCurveReferenceLabelsAllCurves = False
            .PitchAngleLabelFormat = ""
            .ScaleChart = False
        End With

    End Sub

End Class
