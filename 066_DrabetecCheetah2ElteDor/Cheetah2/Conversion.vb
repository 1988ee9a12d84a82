Imports System.IO
Imports System.IO.Compression
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>Unit conversions of the framework; each converts through the SI unit (m³/s, Pa, kW, m).</summary>
Public Class Conversion

    ''' <summary>
    ''' Factor that turns a value in Unit into m³/s. ChangeVolumeUnit multiplies by the source
    ''' factor and divides by the target one, so 3600 m³/h becomes 3600 × (1/3600) = 1 m³/s. Every
    ''' alias of m³/s shares the value 0 and falls to Case Else with factor 1.
    ''' </summary>
    Private Shared Function VolumeFactor(ByVal Unit As Constants.VolumeUnit) As Double
        Select Case Unit
            Case Constants.VolumeUnit.CubicMetresPerHour : Return 1 / 3600.0
            Case Constants.VolumeUnit.LitresPerSecond : Return 0.001
            Case Constants.VolumeUnit.cfm : Return 0.00047194745
            Case Else : Return 1.0
        End Select
    End Function

    ''' <summary>
    ''' Factor that turns a value in Unit into Pa. ChangePressureUnit uses it in the same way, so 10
    ''' mbar gives 10 × 100 = 1000 Pa; Pascal and its alias Pascals fall to Case Else.
    ''' </summary>
    Private Shared Function PressureFactor(ByVal Unit As Constants.PressureUnit) As Double
        Select Case Unit
            Case Constants.PressureUnit.mmwg : Return 9.80665
            Case Constants.PressureUnit.inwg : Return 249.08891
            Case Constants.PressureUnit.mbar : Return 100.0
            Case Else : Return 1.0
        End Select
    End Function

    ''' <summary>
    ''' Factor that turns a value in Unit into kW. kW, Kilowatt and kw_per_m3_s share the value 0
    ''' and take Case Else with factor 1, so 1500 W gives 1500 × 0.001 = 1.5 kW.
    ''' </summary>
    Private Shared Function PowerFactor(ByVal Unit As Constants.PowerUnit) As Double
        Select Case Unit
            Case Constants.PowerUnit.Watt : Return 0.001
            Case Constants.PowerUnit.HP : Return 0.7456999
            Case Else : Return 1.0
        End Select
    End Function

    ''' <summary>
    ''' A volume flow in another unit; between Actual and Standard (1.204 kg/m³) volume the mass flow
    ''' is kept, at the density of the given conditions.
    ''' </summary>
    Public Shared Function ChangeVolumeUnit(ByVal Value As Double, ByVal FromUnit As Constants.VolumeUnit, ByVal ToUnit As Constants.VolumeUnit,
                                            Optional ByVal FromType As Constants.VolumeType = Constants.VolumeType.None,
                                            Optional ByVal ToType As Constants.VolumeType = Constants.VolumeType.None,
                                            Optional ByVal Conditions As Conditions = Nothing) As Double
        ' The value is brought to m³/s first, so the density correction below works in a single
        ' unit.
        Dim SI As Double = Value * VolumeFactor(FromUnit)
        ' The density correction runs only when Conditions is given and both types are named and
        ' differ; otherwise only the unit changes. When converting from Standard,
        ' CalculatedDensity is the divisor and must not be zero.
        If Conditions IsNot Nothing AndAlso FromType <> ToType AndAlso FromType <> Constants.VolumeType.None AndAlso ToType <> Constants.VolumeType.None Then
            If FromType = Constants.VolumeType.Standard Then
                ' Standard to actual keeps the mass flow: 1 m³/s standard at 1.0 kg/m³ gives 1 ×
                ' 1.204 / 1.0 = 1.204 m³/s actual.
                SI = SI * 1.204 / Conditions.CalculatedDensity
            Else
                ' Actual to standard is the inverse of the standard-to-actual step.
                SI = SI * Conditions.CalculatedDensity / 1.204
            End If
        End If
        ' Dividing by the target factor takes m³/s into ToUnit, so 0.5 m³/s in l/s is 0.5 / 0.001
        ' = 500.
        Return SI / VolumeFactor(ToUnit)
    End Function

    Public Shared Function ChangePressureUnit(ByVal Value As Double, ByVal FromUnit As Constants.PressureUnit, ByVal ToUnit As Constants.PressureUnit) As Double
        ' Both factors lead to Pa, so a same-unit call returns Value unchanged. For example, 1
        ' inwg in mmwg is 249.08891 / 9.80665 ≈ 25.4.
        Return Value * PressureFactor(FromUnit) / PressureFactor(ToUnit)
    End Function

    Public Shared Function ChangePowerUnit(ByVal Value As Double, ByVal FromUnit As Constants.PowerUnit, ByVal ToUnit As Constants.PowerUnit) As Double
        ' The same scheme runs through kW, so 1 HP in W is 0.7456999 / 0.001 ≈ 745.7.
        Return Value * PowerFactor(FromUnit) / PowerFactor(ToUnit)
    End Function

    Public Shared Function ChangeDistanceUnit(ByVal Value As Double, ByVal FromUnit As Constants.DistanceUnit, ByVal ToUnit As Constants.DistanceUnit) As Double
        ' Feet is the only non-metre unit, and every metre alias shares the value 0, so metres
        ' pass through unchanged.
        Dim Metres As Double = If(FromUnit = Constants.DistanceUnit.Feet, Value * 0.3048, Value)
        Return If(ToUnit = Constants.DistanceUnit.Feet, Metres / 0.3048, Metres)
    End Function

    Public Shared Function ChangeTemperatureUnit(ByVal Value As Double, ByVal FromUnit As Constants.TemperatureUnit, ByVal ToUnit As Constants.TemperatureUnit) As Double
        ' The conversion runs through Celsius: 212 °F gives (212 − 32) × 5 / 9 = 100 °C, and back
        ' 100 × 9 / 5 + 32 = 212 °F.
        Dim Celsius As Double = If(FromUnit = Constants.TemperatureUnit.Fahrenheit, (Value - 32) * 5 / 9, Value)
        Return If(ToUnit = Constants.TemperatureUnit.Fahrenheit, Celsius * 9 / 5 + 32, Celsius)
    End Function

    ''' <summary>A power rounded to the given number of decimals.</summary>
    Public Shared Function RoundPower(ByVal Value As Double, ByVal Decimals As Integer) As Double
        ' Math.Round with its default mode rounds exact halves to even, so 0.125 to two decimals
        ' gives 0.12. Decimals outside 0 to 15 makes it throw.
        Return Math.Round(Value, Decimals)
    End Function

    ''' <summary>A value as text: with Decimals -1 up to two decimals, followed by the unit text when asked.</summary>
    Private Shared Function Format(ByVal Value As Double, ByVal UnitText As String, ByVal IncludeUnit As Boolean, ByVal Decimals As Integer, ByVal Culture As IFormatProvider) As String
        ' A negative Decimals selects the "0.##" pattern, which drops trailing zeros (2.50 shows
        ' as "2.5" and 3 as "3"); otherwise "F" gives exactly Decimals places. With no Culture,
        ' the current culture chooses the decimal separator.
        Dim Text As String = Value.ToString(If(Decimals < 0, "0.##", "F" & Decimals), If(Culture, Globalization.CultureInfo.CurrentCulture))
        ' The unit text follows one space and is added only when IncludeUnit is set.
        Return If(IncludeUnit, Text & " " & UnitText, Text)
    End Function

    Public Shared Function VolumeUnitToString(ByVal Unit As Constants.VolumeUnit) As String
        ' The labels follow the cases of VolumeFactor, and every m³/s alias lands in Case Else.
        Select Case Unit
            Case Constants.VolumeUnit.CubicMetresPerHour : Return "m³/h"
            Case Constants.VolumeUnit.LitresPerSecond : Return "l/s"
            Case Constants.VolumeUnit.cfm : Return "cfm"
            Case Else : Return "m³/s"
        End Select
    End Function

    Public Shared Function PressureUnitToString(ByVal Unit As Constants.PressureUnit) As String
        Select Case Unit
            Case Constants.PressureUnit.mmwg : Return "mmwg"
            Case Constants.PressureUnit.inwg : Return "inwg"
            Case Constants.PressureUnit.mbar : Return "mbar"
            Case Else : Return "Pa"
        End Select
    End Function

    Public Shared Function PowerUnitToString(ByVal Unit As Constants.PowerUnit) As String
        Select Case Unit
            Case Constants.PowerUnit.Watt : Return "W"
            Case Constants.PowerUnit.HP : Return "hp"
            Case Else : Return "kW"
        End Select
    End Function

    Public Shared Function DistanceUnitToString(ByVal Unit As Constants.DistanceUnit) As String
        Return If(Unit = Constants.DistanceUnit.Feet, "ft", "m")
    End Function

    Public Shared Function TemperatureUnitToString(ByVal Unit As Constants.TemperatureUnit) As String
        Return If(Unit = Constants.TemperatureUnit.Fahrenheit, "°F", "°C")
    End Function

    Public Shared Function PressureTypeToString(ByVal PressureType As Constants.PressureType, Optional ByVal Culture As IFormatProvider = Nothing) As String
        ' Only Total is told apart; Static and any other value give "Static".
        Return If(PressureType = Constants.PressureType.Total, "Total", "Static")
    End Function

    Public Shared Function VolumeToString(ByVal Value As Double, ByVal Unit As Constants.VolumeUnit, Optional ByVal IncludeUnit As Boolean = False,
                                          Optional ByVal VolumeType As Constants.VolumeType = Constants.VolumeType.None, Optional ByVal Culture As IFormatProvider = Nothing) As String
        ' Volumes are always shown with up to two decimals, and the value is printed as given, not
        ' converted into Unit.
        Return Format(Value, VolumeUnitToString(Unit), IncludeUnit, -1, Culture)
    End Function

    Public Shared Function PressureToString(ByVal Value As Double, ByVal Unit As Constants.PressureUnit, Optional ByVal IncludeUnit As Boolean = False, Optional ByVal Culture As IFormatProvider = Nothing) As String
        ' As with volumes, the value is printed as given with up to two decimals; Unit only picks
        ' the label.
        Return Format(Value, PressureUnitToString(Unit), IncludeUnit, -1, Culture)
    End Function

    Public Shared Function PowerToString(ByVal Value As Double, Optional ByVal Unit As Constants.PowerUnit = Constants.PowerUnit.kW, Optional ByVal IncludeUnit As Boolean = False,
                                         Optional ByVal Decimals As Integer = -1, Optional ByVal Culture As IFormatProvider = Nothing) As String
        ' Of the three flow, pressure and power formatters, only this one passes a caller-chosen
        ' Decimals; the default -1 keeps the up-to-two-decimals pattern.
        Return Format(Value, PowerUnitToString(Unit), IncludeUnit, Decimals, Culture)
    End Function

    ''' <summary>Fan velocities are held in m/s.</summary>
    Public Shared Function VelocityToString(ByVal Value As Double, ByVal Unit As Constants.VelocityUnit, Optional ByVal IncludeUnit As Boolean = False, Optional ByVal Decimals As Integer = -1) As String
        ' 196.850394 is the number of feet per minute in 1 m/s (60 / 0.3048), so 2 m/s shows as
        ' about 393.7 fpm.
        Dim Converted As Double = If(Unit = Constants.VelocityUnit.fpm, Value * 196.850394, Value)
        Return Format(Converted, If(Unit = Constants.VelocityUnit.fpm, "fpm", "m/s"), IncludeUnit, Decimals, Nothing)
    End Function

    ''' <summary>Densities are held in kg/m³.</summary>
    Public Shared Function DensityToString(ByVal Value As Double, ByVal Unit As Constants.DensityUnit, Optional ByVal IncludeUnit As Boolean = False) As String
        ' The factor converts kg/m³ to lb/ft³; with the fixed three decimals, 1.204 kg/m³ shows as
        ' 0.075 lb/ft³.
        Dim Converted As Double = If(Unit = Constants.DensityUnit.lb_ft3, Value * 0.0624279606, Value)
        Return Format(Converted, If(Unit = Constants.DensityUnit.lb_ft3, "lb/ft³", "kg/m³"), IncludeUnit, 3, Nothing)
    End Function
End Class

''' <summary>Copies and saves the framework's serializable objects (binary serialization, optionally gzip-compressed).</summary>
Public Class Helpers

    ''' <summary>A deep copy through binary serialization.</summary>
    Public Shared Function Clone(ByVal Source As Object) As Object
        ' Writing Source into memory and reading it back yields a new object graph. Every object
        ' reachable from Source must be marked Serializable, as Curve and Curves are, or Serialize
        ' throws.
        Using Stream As New MemoryStream
            Dim Formatter As New BinaryFormatter
            Formatter.Serialize(Stream, Source)
            ' The stream is rewound so Deserialize reads from the start of what was just written.
            Stream.Position = 0
            Return Formatter.Deserialize(Stream)
        End Using
    End Function

    ''' <summary>Writes the object to a file; an existing file is replaced only when Overwrite is set.</summary>
    Public Shared Sub SerializeToFile(ByVal Source As Object, ByVal Path As String, ByVal Overwrite As Boolean, ByVal Compressed As Boolean)
        ' The check must come before opening, because FileMode.Create would otherwise truncate an
        ' existing file.
        If File.Exists(Path) AndAlso Not Overwrite Then Throw New IOException("File already exists: " & Path)
        ' FileMode.Create creates or truncates the file, so a smaller object leaves no old bytes
        ' behind it.
        Using Stream As New FileStream(Path, FileMode.Create, FileAccess.Write)
            If Compressed Then
                ' The GZip stream is disposed before the file stream, which writes its final block
                ' first.
                Using Zip As New GZipStream(Stream, CompressionMode.Compress)
                    Call New BinaryFormatter().Serialize(Zip, Source)
                End Using
            Else
                Call New BinaryFormatter().Serialize(Stream, Source)
            End If
        End Using
    End Sub

    ''' <summary>Reads back an object that SerializeToFile wrote, into Target.</summary>
    Public Shared Sub DeserializeFromPath(ByVal Path As String, ByRef Target As Object, ByVal Compressed As Boolean)
        ' Compressed must match the flag used by SerializeToFile; reading an uncompressed file
        ' through GZip throws.
        Using Stream As New FileStream(Path, FileMode.Open, FileAccess.Read)
            If Compressed Then
                Using Zip As New GZipStream(Stream, CompressionMode.Decompress)
                    ' Target is ByRef, so the caller's variable receives the new object as Object
                    ' and must be cast to the expected type.
                    Target = New BinaryFormatter().Deserialize(Zip)
                End Using
            Else
                Target = New BinaryFormatter().Deserialize(Stream)
            End If
        End Using
    End Sub

    ''' <summary>The object as XML text.</summary>
    Public Shared Function SerializeToString(ByVal Source As Object) As String
        Using Writer As New StringWriter
            ' Unlike the binary helpers, this writes XML for the runtime type of Source; GetType
            ' is called on Source, so it must not be Nothing.
            Call New Xml.Serialization.XmlSerializer(Source.GetType()).Serialize(Writer, Source)
            Return Writer.ToString()
        End Using
    End Function
End Class
