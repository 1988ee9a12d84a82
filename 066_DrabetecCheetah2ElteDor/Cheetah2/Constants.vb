' Constants of the Cheetah2 fan-selection framework. Members that the callers spell in several ways
' (m3sec / cmps / CubicMetresPerSecond, Metre / Meter ...) share one value, so they mean the same unit.
Namespace Constants

    Public Enum SelectionResult
        NotSelected = 0
        Selected = 1
        Rejected = 2
    End Enum

    Public Enum SelectionType
        Simple = 0
        Pitch = 1
        ISW_NB = 2
        ISWR_NB = 3
        ISWR_DB = 4
        UHD = 5
        Motor = 6
        MotorDrive = 7
    End Enum

    ''' <summary>How a fan curve is intercepted: along the system curve through the duty point (P = k.Q²),
    ''' at the design volume, or at the design pressure.</summary>
    Public Enum InterceptionType
        x_at_Design_Static_Pressure = 0
        x_at_Design_Volume = 1
        x_at_Design_Specific_Pressure = 2
        VAV = 3
        CAV = 4
        CAP = 5
    End Enum

    Public Enum InterpolationType
        None = 0
        PitchAngle = 1
        PitchAngleInCurve = 2
        X_At_Design_Volume = 3
        X_At_Specified_Volume = 4
        Polynomial = 5
    End Enum

    Public Enum DriveType
        Direct_Drive = 0
        Indirect = 1
    End Enum

    Public Enum VolumeUnit
        cmps = 0
        m3sec = 0
        m3s = 0
        CubicMetresPerSecond = 0
        CubicMetresPerHour = 1
        m3h = 1
        LitresPerSecond = 2
        cfm = 3
    End Enum

    Public Enum VolumeType
        None = 0
        Actual = 1
        Standard = 2
    End Enum

    Public Enum PressureUnit
        Pascal = 0
        Pascals = 0
        mmwg = 1
        inwg = 2
        mbar = 3
    End Enum

    ''' <summary>kw_per_m3_s is kW, named for specific fan power (kW per m³/s) where the power is divided by the volume.</summary>
    Public Enum PowerUnit
        kW = 0
        Kilowatt = 0
        kw_per_m3_s = 0
        Watt = 1
        Watts = 1
        HP = 2
    End Enum

    Public Enum DistanceUnit
        Meter = 0
        Metre = 0
        Metres = 0
        Feet = 1
    End Enum

    Public Enum TemperatureUnit
        Celsius = 0
        Fahrenheit = 1
    End Enum

    Public Enum PressureType
        [Static] = 0
        Total = 1
    End Enum

    Public Enum VelocityUnit
        mps = 0
        fpm = 1
    End Enum

    Public Enum DensityUnit
        kg_m3 = 0
        lb_ft3 = 1
    End Enum

    ''' <summary>Lw sound power, Lp sound pressure at a distance; the A forms are A-weighted. Linear, dBA and
    ''' dBA_Distance are the report names of Lw, LwA and LpA.</summary>
    Public Enum SoundUnit
        Lw = 0
        Linear = 0
        LwA = 1
        dBA = 1
        Lp = 2
        LpA = 3
        dBA_Distance = 3
        Surface = 4
    End Enum

    Public Enum SoundPropagationType
        FreeField = 0
        Duct = 1
        ''' <summary>Every propagation (inlet, outlet and breakout).</summary>
        Everything = 8
    End Enum

    Public Enum OctaveBand
        Octave63 = 0
        Octave125 = 1
        Octave250 = 2
        Octave500 = 3
        Octave1000 = 4
        Octave2000 = 5
        Octave4000 = 6
        Octave8000 = 7
    End Enum

    Public Enum RatingType
        None = 0
        S1 = 1
    End Enum

    Public Enum Hertz
        Hz50 = 50
        Hz60 = 60
    End Enum

    Public Enum FanType
        Axial = 0
        Centrifugal = 1
        MixedFlow = 2
        PlugFan = 3
        PlugForRadialAxialFans = 4
        CentrifugalExplosionProof = 5
    End Enum

    Public Enum ChartType
        BasicPerformance = 0
        Pressure = 1
        Power = 2
        Efficiency = 3
        Combined = 4
        Sound = 5
        SFP = 6
        IsoEfficiency = 7
        CustomisedIso = 8
        InputPower = 9
        ''' <summary>Pressure against volume with the power below (the standard technical sheet chart).</summary>
        PressureVolume = 10
        Standard = 10
        ''' <summary>Pressure (head) against volume for plug fans.</summary>
        HeadVolume = 11
        AxialEfficiency = 12
        ''' <summary>Power coefficient chart (shaft power when no input power is measured).</summary>
        Coefficient = 13
        ''' <summary>The pane of a chart that holds the performance curves and duty points.</summary>
        Performance = 14
    End Enum

    Public Enum ScaleType
        Linear = 0
        Logarithmic = 1
    End Enum

    Public Enum EnergyCalculationPowerType
        Sound_Power_Level = 0
        IERPFan = 1
    End Enum

    ''' <summary>ErP measurement categories: A and C are rated on static pressure, B and D on total pressure.</summary>
    Public Enum InstallationType
        A = 1
        B = 2
        C = 3
        D = 4
    End Enum

    Public Enum ProgramMode
        [Default] = 0
        Advanced = 1
    End Enum

End Namespace

' The FanBuilder names of the same constants; each value equals its Constants counterpart.
Namespace FanBuilder.Constants

    Public Enum SelectionResult
        NotSelected = 0
        Selected = 1
        Rejected = 2
    End Enum

    Public Enum SelectionType
        Simple = 0
        Pitch = 1
        ISW_NB = 2
        ISWR_NB = 3
        ISWR_DB = 4
        UHD = 5
        Motor = 6
        MotorDrive = 7
    End Enum

    Public Enum InterceptionType
        x_at_Design_Static_Pressure = 0
        x_at_Design_Volume = 1
        x_at_Design_Specific_Pressure = 2
        VAV = 3
        CAV = 4
        CAP = 5
    End Enum

    Public Enum InterpolationType
        None = 0
        PitchAngle = 1
        PitchAngleInCurve = 2
        X_At_Design_Volume = 3
        X_At_Specified_Volume = 4
        Polynomial = 5
    End Enum

    Public Enum DriveType
        Direct = 0
        Belt = 1
    End Enum

    Public Enum VolumeUnit
        CubicMetresPerSecond = 0
        CubicMetresPerHour = 1
        LitresPerSecond = 2
        cfm = 3
    End Enum

    Public Enum VolumeType
        None = 0
        Actual = 1
        Standard = 2
    End Enum

    Public Enum PressureUnit
        Pascal = 0
        mmwg = 1
        inwg = 2
        mbar = 3
    End Enum

    Public Enum PowerUnit
        Kilowatt = 0
        Watt = 1
        HP = 2
    End Enum

    Public Enum DistanceUnit
        Metre = 0
        Feet = 1
    End Enum

    Public Enum SoundUnit
        Lw = 0
        LwA = 1
        Lp = 2
        LpA = 3
    End Enum

    Public Enum OctaveBand
        Octave63 = 0
        Octave125 = 1
        Octave250 = 2
        Octave500 = 3
        Octave1000 = 4
        Octave2000 = 5
        Octave4000 = 6
        Octave8000 = 7
    End Enum

    Public Enum RatingType
        None = 0
        S1 = 1
    End Enum

End Namespace
