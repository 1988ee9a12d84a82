''' <summary>
''' An octave-band sound spectrum (63 Hz to 8 kHz) in one unit: sound power Lw or sound pressure Lp
''' at Distance, either A-weighted or not, measured at Speed.
''' </summary>
<Serializable()>
Public Class SoundSpectrum

    ''' <summary>Directivity factor Q of the radiation; Impeller means sound power at the fan itself (Q = 1).</summary>
    Public Enum eDirectivityConstant
        Impeller = 0
        Spherical = 1
        Hemispherical = 2
        QuarterSpherical = 4
        EighthSpherical = 8
        Unknown = 0
        sphere = 1
        FreeField = 2
        Quarter = 4
        eighth = 8
    End Enum

    ''' <summary>A-weighting of the octave bands 63 Hz to 8 kHz.</summary>
    Private Shared ReadOnly AWeighting() As Double = {-26.2, -16.1, -8.6, -3.2, 0.0, 1.2, 1.0, -1.1}

    Public dB(7) As Double
    Public Unit As Constants.SoundUnit
    Public Description As String = ""
    Public Speed As Double
    Public Diameter As Double
    ''' <summary>Distance of a sound pressure spectrum, in SelectionInformation.SoundDistanceUnit (metres by default).</summary>
    Public Distance As Double = 1.0
    Public DistanceUnit As Constants.DistanceUnit = Constants.DistanceUnit.Metre
    Public DirectivityConstant As eDirectivityConstant = eDirectivityConstant.Impeller

    Public Sub New()
    End Sub

    Public Sub New(ByVal Unit As Constants.SoundUnit)
        Me.Unit = Unit
    End Sub

    Private Shared Function IsAWeighted(ByVal Unit As Constants.SoundUnit) As Boolean
        Return Unit = Constants.SoundUnit.LwA OrElse Unit = Constants.SoundUnit.LpA
    End Function

    Private Shared Function IsPressure(ByVal Unit As Constants.SoundUnit) As Boolean
        Return Unit = Constants.SoundUnit.Lp OrElse Unit = Constants.SoundUnit.LpA
    End Function

    ''' <summary>Lp − Lw at a distance for a directivity: 10·log10(Q / 4πr²).</summary>
    Private Shared Function PropagationLoss(ByVal Distance As Double, ByVal DistanceUnit As Constants.DistanceUnit, ByVal Directivity As eDirectivityConstant) As Double
        Dim r As Double = Conversion.ChangeDistanceUnit(Distance, DistanceUnit, Constants.DistanceUnit.Metre)
        Dim Q As Double = If(Directivity = eDirectivityConstant.Impeller, 1, CDbl(Directivity))
        If r <= 0 Then Return 0
        Return 10 * Math.Log10(Q / (4 * Math.PI * r * r))
    End Function

    ''' <summary>
    ''' This spectrum in another unit at another speed: back to unweighted sound power, scaled to the
    ''' speed by the fan law (50·log10 of the speed ratio), then propagated to the distance with the
    ''' directivity and A-weighted as the unit asks.
    ''' </summary>
    Public Function CalculateSpectrum(ByVal ToUnit As Constants.SoundUnit, ByVal ToSpeed As Double, Optional ByVal ToDistance As Double = 1.0, Optional ByVal ToDistanceUnit As Constants.DistanceUnit = Constants.DistanceUnit.Metre, Optional ByVal Directivity As eDirectivityConstant = eDirectivityConstant.Impeller) As SoundSpectrum
        Dim Result As New SoundSpectrum(ToUnit) With {.Description = Description, .Speed = ToSpeed, .Diameter = Diameter,
                                                       .Distance = ToDistance, .DistanceUnit = ToDistanceUnit, .DirectivityConstant = Directivity}
        Dim Offset As Double = 0
        If IsPressure(Unit) Then Offset -= PropagationLoss(Distance, DistanceUnit, DirectivityConstant)
        If ToSpeed > 0 AndAlso Speed > 0 Then Offset += 50 * Math.Log10(ToSpeed / Speed)
        If IsPressure(ToUnit) Then Offset += PropagationLoss(ToDistance, ToDistanceUnit, Directivity)
        For Band As Integer = 0 To 7
            Dim Level As Double = dB(Band) + Offset
            If IsAWeighted(Unit) Then Level -= AWeighting(Band)
            If IsAWeighted(ToUnit) Then Level += AWeighting(Band)
            Result.dB(Band) = Level
        Next
        Return Result
    End Function

    ''' <summary>The bands summed logarithmically, A-weighted when the unit asks and the spectrum is not.</summary>
    Public Function Overall(ByVal AsUnit As Constants.SoundUnit) As Double
        Dim Sum As Double = 0
        For Band As Integer = 0 To 7
            Dim Level As Double = dB(Band)
            If IsAWeighted(AsUnit) AndAlso Not IsAWeighted(Unit) Then Level += AWeighting(Band)
            If Not IsAWeighted(AsUnit) AndAlso IsAWeighted(Unit) Then Level -= AWeighting(Band)
            Sum += 10 ^ (Level / 10)
        Next
        Return If(Sum > 0, 10 * Math.Log10(Sum), 0)
    End Function
End Class
