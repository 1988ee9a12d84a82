' Loads fan records from a SQLite database into ElteDorFan objects and fills in their drawings,
' performance curves, breakout sound spectrum, accessories and motor lists. GetData is the entry
' point. It queries tHeader joined with tFanGroups under the selection filters and builds one fan
' per row. For each fan it calls GetAccessories and, if asked, GetPerformanceData, then passes the
' fan to listeners through OnFanData. GetPerformanceData groups tPoints rows into Curve objects
' and smooths them with cubic splines, and for variable drives it may add a scaled virtual curve
' that switches interpolation on. SoundSelection, MotorSelection, GetDrawingAndDimensions and
' CheckMotorCurve are not called from GetData; they work on a fan whose curves and selection
' values are already set.
Imports System.Text

Public Class DataLayer
    ''' <summary>
    ''' Raised once per fan built by GetData, after that fan's data is loaded; setting Cancel to
    ''' True makes GetData stop before it builds the remaining fans, so listeners can collect fans
    ''' one by one or end the search early.
    ''' </summary>
    Public Event OnFanData(ByVal Fan As ElteDorFan, ByRef Cancel As Boolean)

    ''' <summary>
    ''' Sets the fan's screen and CAD drawings from the tDimensionDetails row matching
    ''' FanDimensionId, then rebuilds DrawingDimensions from the key/value table; when no detail row
    ''' matches, the drawings and the existing DrawingDimensions are left untouched.
    ''' </summary>
    Public Sub GetDrawingAndDimensions(ByVal Conn As SqliteConnection, Fan As ElteDorFan)
        Dim SQL As New StringBuilder

        'set fan.DrawingEMF

        Dim dtDim As New ElteDorDataSet.tGetDimensionDetailsDataTable

        SQL.AppendLine("SELECT fScreenWMF, fFullWMF, fCadDXF")
        SQL.AppendLine("FROM tDimensionDetails")
        SQL.AppendLine("WHERE tDimensionDetails.fDimensionID = ?")

        Using oDa As New SqliteDataAdapter(SQL.ToString, Conn)
            ' OLE DB binds the ? placeholder by position, so the drabetecer name has no effect.
            oDa.SelectCommand.Parameters.AddWithValue("@DimensionID", CStr(Fan.FanDimensionId))
            oDa.Fill(dtDim)
        End Using

        ' Only the first matching row is used; any further rows with the same dimension id are
        ' ignored.
        If dtDim.Count > 0 Then
            Fan.DrawingEMF = dtDim(0).fScreenWMF
            Fan.DrawingDXF = dtDim(0).fCadDXF

            'get the drawings dimensions
            Dim oDimensionData As New ElteDorDataSet.tDimensionKeyValueDataTable
            Using ota As New ElteDorDataSetTableAdapters.tDimensionKeyValueTableAdapter()
                ' When Conn is Nothing the adapter keeps its own connection, so the key/value
                ' lookup still runs.
                If Conn IsNot Nothing Then
                    ota.Connection = Conn
                End If
                ota.FillByDimId(oDimensionData, Fan.FanDimensionId)
            End Using

            'Build Dim attributes dictionary
            Fan.DrawingDimensions.Clear()

            ' Cleared only once a detail row exists, so the dictionary ends up holding exactly the
            ' non-null key/value pairs for this dimension id.
            For Each DimensionRow As ElteDorDataSet.tDimensionKeyValueRow In oDimensionData
                ' Rows with a null value are skipped rather than stored as empty, so a missing
                ' dimension is simply absent from the dictionary.
                If DimensionRow.IsfValueNull = False Then
                    Fan.DrawingDimensions.Add(DimensionRow.fKey, DimensionRow.fValue)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Reads every tPoints row for the fan's CurveSetId and groups consecutive rows sharing
    ''' fCurveID into one Curve, keeping the raw points in the Test arrays and the spline-smoothed
    ''' series in Volume, Pressure and the optional outputs. Rows must arrive with each curve's
    ''' points together; a curve id that reappears after another id starts a second Curve.
    ''' </summary>
    Public Sub GetPerformanceData(Connection As SqliteConnection, ByVal Fan As ElteDorFan, ByVal PowerInput As Boolean)
        ' Clearing first means a repeated call replaces the fan's curves instead of appending to
        ' them.
        Fan.Curves.Clear()

        Dim dblPressureArray() As Double
        Dim dblVolArray() As Double
        Dim dblPowerArray() As Double
        Dim dblInputPowerArray() As Double
        Dim dblRPMArray() As Double
        Dim dbldBArray() As Double
        Dim Curve As Curve = Nothing
        Dim Index As Integer = 0
        ' Integer.MaxValue serves as a "no curve yet" marker, so the first real row differs from
        ' it and opens the first curve.
        Dim CurveId As Double = Integer.MaxValue

        Using ota As New ElteDorDataSetTableAdapters.tPointsTableAdapter
            Using oDT As New ElteDorDataSet.tPointsDataTable
                If Connection IsNot Nothing Then
                    ota.Connection = Connection
                End If
                ota.FillByCurveSetId(oDT, Fan.CurveSetId)

                CurveId = Integer.MaxValue
                Curve = Nothing
                Index = 0

                For Each Row As ElteDorDataSet.tPointsRow In oDT
                    ' A change of fCurveID closes the curve being built and opens a new one; the
                    ' same finishing steps are repeated after the loop for the last curve, which
                    ' has no following row to trigger them.
                    If Row.fCurveID <> CurveId Then
                        If Curve IsNot Nothing Then
                            'Finish off this curve.
                            ReDim Preserve Curve.TestVolume(Index - 1)
                            ReDim Preserve Curve.TestPressure(Index - 1)
                            If Curve.PowerCurve Then
                                ReDim Preserve Curve.TestPower(Index - 1)
                            Else
                                Curve.TestPower = Nothing
                            End If

                            If Curve.InputPowerCurve Then
                                ReDim Preserve Curve.TestInputPower(Index - 1)
                            Else
                                Curve.TestInputPower = Nothing
                            End If

                            If Curve.RPMCurve Then
                                ReDim Preserve Curve.TestRPM(Index - 1)
                            Else
                                Curve.TestRPM = Nothing
                            End If

                            If Curve.SoundCurve Then
                                ReDim Preserve Curve.TestdB(Index - 1)
                            Else
                                Curve.TestdB = Nothing
                            End If

                            ' Every output series is splined against TestVolume, so power, input
                            ' power, RPM and dB are all functions of volume; dblVolArray is passed
                            ' to each getValues call and its contents after the last call become
                            ' Curve.Volume.
                            Dim Spline As New CubicSpline(Curve.TestVolume, Curve.TestPressure)
                            Spline.getValues(30, dblVolArray, dblPressureArray, Double.MinValue, Double.MaxValue)

                            If Curve.PowerCurve Then
                                Spline = New CubicSpline(Curve.TestVolume, Curve.TestPower)
                                Spline.getValues(30, dblVolArray, dblPowerArray, Double.MinValue, Double.MaxValue)
                                Curve.Power = dblPowerArray
                            Else
                                Curve.Power = Nothing
                            End If

                            If Curve.InputPowerCurve Then
                                Spline = New CubicSpline(Curve.TestVolume, Curve.TestInputPower)
                                Spline.getValues(30, dblVolArray, dblInputPowerArray, Double.MinValue, Double.MaxValue)
                                Curve.InputPower = dblInputPowerArray
                            Else
                                Curve.InputPower = Nothing
                            End If

                            If Curve.RPMCurve Then
                                Spline = New CubicSpline(Curve.TestVolume, Curve.TestRPM)
                                Spline.getValues(30, dblVolArray, dblRPMArray, Double.MinValue, Double.MaxValue)
                                Curve.RPM = dblRPMArray
                            Else
                                Curve.RPM = Nothing
                            End If

                            If Curve.SoundCurve Then
                                Spline = New CubicSpline(Curve.TestVolume, Curve.TestdB)
                                Spline.getValues(30, dblVolArray, dbldBArray, Double.MinValue, Double.MaxValue)
                                Curve.dB = dbldBArray
                            Else
                                Curve.dB = Nothing
                            End If

                            Curve.Volume = dblVolArray
                            Curve.Pressure = dblPressureArray

                            ' The curve is added only here, after all its arrays are final.
                            Fan.Curves.Add(Curve)
                        End If

                        CurveId = Row.fCurveID

                        ' A fresh Curve per id keeps the arrays of the finished curve separate
                        ' from the next one.
                        Curve = New Curve

                        Curve.Speed = Fan.SelectionSpeed
                        Curve.Diameter = Fan.Diameter
                        Curve.SinglePower = CSng(Fan.SelectionPeakPower)
                        Curve.CurveId = Row.fCurveID
                        ' The pitch angle is taken straight from the curve id, so stored curve ids
                        ' double as angle values; the virtual-curve code below relies on this by
                        ' writing its voltage or frequency into both.
                        Curve.PitchAngle1 = Curve.CurveId

                        'Get the curve colour.
                        Try
                            ' fColour holds a hex colour without the leading '#', e.g. "FF0000"
                            ' becomes "#FF0000"; any value FromHtml rejects is swallowed and the
                            ' curve keeps whatever Colour it already had.
                            If Row.fColour <> "" Then
                                Curve.Colour = System.Drawing.ColorTranslator.FromHtml("#" & Row.fColour)
                            End If
                        Catch Exc As Exception
                        End Try

                        If Row.IsfReferenceNull = False Then
                            Curve.Reference = Row.fReference
                        Else
                            Curve.Reference = ""
                        End If

                        Curve.PowerCurve = False
                        Curve.InputPowerCurve = False
                        Curve.SoundCurve = False

                        ' Buffers cover indexes 0 to 50, so one curve can hold at most 51 points;
                        ' a 52nd row for the same id would index past the end.
                        ReDim Curve.TestVolume(50)
                        ReDim Curve.TestPressure(50)
                        ReDim Curve.TestPower(50)
                        ReDim Curve.TestInputPower(50)
                        ReDim Curve.TestRPM(50)
                        ReDim Curve.TestdB(50)
                        Index = 0
                    End If

                    ' A stored fVolume of 7200 becomes 2 here.
                    Curve.TestVolume(Index) = Row.fVolume / 3600   'converted to m3/s
                    Curve.TestPressure(Index) = Row.fStaticPressure

                    If Index = 0 Then
                        'Check the curves outputs.  We only need to check the first point as (should) be the same for all points all in the profile.
                        Curve.PowerCurve = Row.IsfShaftPowerNull = False AndAlso Row.fShaftPower > 0
                        ' A series counts as present only when the first point has a positive,
                        ' non-null value; a zero there drops the series for the whole curve, even
                        ' if later points are positive.
                        Curve.InputPowerCurve = Row.IsfInputPowerNull = False AndAlso Row.fInputPower > 0
                        Curve.RPMCurve = Row.IsfRPMNull = False AndAlso Row.fRPM > 0
                        Curve.SoundCurve = Row.IsfdBNull = False AndAlso Row.fdB > 0
                    End If

                    ' Once a flag is set, shaft power, input power and RPM are read without a null
                    ' check, while dB falls back to 0 for a null point.
                    If Curve.PowerCurve Then
                        Curve.TestPower(Index) = Row.fShaftPower
                    End If

                    If Curve.InputPowerCurve Then
                        Curve.TestInputPower(Index) = Row.fInputPower
                    End If

                    If Curve.RPMCurve Then
                        Curve.TestRPM(Index) = Row.fRPM
                    End If

                    If Curve.SoundCurve Then
                        Curve.TestdB(Index) = If(Row.IsfdBNull, 0, Row.fdB)
                    End If

                    Index += 1
                Next

                ' Finishes the last curve exactly as inside the loop; skipped when the table had
                ' no rows, which leaves Fan.Curves empty.
                If Curve IsNot Nothing Then
                    ReDim Preserve Curve.TestVolume(Index - 1)
                    ReDim Preserve Curve.TestPressure(Index - 1)

                    If Curve.PowerCurve Then
                        ReDim Preserve Curve.TestPower(Index - 1)
                    Else
                        Curve.TestPower = Nothing
                    End If

                    If Curve.InputPowerCurve Then
                        ReDim Preserve Curve.TestInputPower(Index - 1)
                    Else
                        Curve.TestInputPower = Nothing
                    End If

                    If Curve.RPMCurve Then
                        ReDim Preserve Curve.TestRPM(Index - 1)
                    Else
                        Curve.TestRPM = Nothing
                    End If

                    If Curve.SoundCurve Then
                        ReDim Preserve Curve.TestdB(Index - 1)
                    Else
                        Curve.TestdB = Nothing
                    End If

                    Dim Spline As New CubicSpline(Curve.TestVolume, Curve.TestPressure)
                    Spline.getValues(30, dblVolArray, dblPressureArray, Double.MinValue, Double.MaxValue)

                    If Curve.PowerCurve Then
                        Spline = New CubicSpline(Curve.TestVolume, Curve.TestPower)
                        Spline.getValues(30, dblVolArray, dblPowerArray, Double.MinValue, Double.MaxValue)
                        Curve.Power = dblPowerArray
                    Else
                        Curve.Power = Nothing
                    End If

                    If Curve.InputPowerCurve Then
                        Spline = New CubicSpline(Curve.TestVolume, Curve.TestInputPower)
                        Spline.getValues(30, dblVolArray, dblInputPowerArray, Double.MinValue, Double.MaxValue)
                        Curve.InputPower = dblInputPowerArray
                    Else
                        Curve.InputPower = Nothing
                    End If

                    If Curve.RPMCurve Then
                        Spline = New CubicSpline(Curve.TestVolume, Curve.TestRPM)
                        Spline.getValues(30, dblVolArray, dblRPMArray, Double.MinValue, Double.MaxValue)
                        Curve.RPM = dblRPMArray
                    Else
                        Curve.RPM = Nothing
                    End If

                    If Curve.SoundCurve Then
                        Spline = New CubicSpline(Curve.TestVolume, Curve.TestdB)
                        Spline.getValues(30, dblVolArray, dbldBArray, Double.MinValue, Double.MaxValue)
                        Curve.dB = dbldBArray
                    Else
                        Curve.dB = Nothing
                    End If

                    Curve.Volume = dblVolArray
                    Curve.Pressure = dblPressureArray

                    Fan.Curves.Add(Curve)
                End If

                '**********************************************************************************************
                'Check if we need to add a "virtual" 0.3 pitch angle which will be used in VSD interpolation
                '**********************************************************************************************
                If CType(Fan.SelectionInformation, ElteDorSelectionInformation).VariableDrive And
                    Fan.Curves.Count = 1 AndAlso
                        ((Fan.FanPhase = 1 Or
                        Fan.FanPhase = 3) AndAlso
                            Not Fan.MotorDriveID.ToUpperInvariant() = "MDBELT" AndAlso
                                Not Fan.Interpolation) Then
                    'We will use 230v instead of 0.3 pitch angle. Using this value means charting and fan data screens will not need to be altered.
                    Dim VirtualPitchAngle As Double = If(Fan.FanPhase = 1, 0.1, 0.1)
                    ' This block runs only for a variable drive fan that has exactly one curve,
                    ' phase 1 or 3, no MDBELT drive and interpolation not yet on. Phase 1 labels
                    ' the curves in volts (230 for the real curve, 69 for the added one) and phase
                    ' 3 in hertz (50 and 25); the step is 0.1 for both.
                    Dim VirtualPitchAngleName As String = If(Fan.FanPhase = 1, "langControlVoltage", "langHz")
                    Dim VirtualPitchAngleUnit As String = If(Fan.FanPhase = 1, "V", "Hz")
                    Dim VirtualPitchAngleValue As String = If(Fan.FanPhase = 1, "230", "50")

                    ' Turning Interpolation on here, together with the second curve inserted
                    ' below, is what makes GetData switch the fan to X_At_Specified_Volume
                    ' interpolation.
                    Fan.Interpolation = True
                    Fan.InterpolationStep = VirtualPitchAngle
                    Fan.InterpolationTitle = VirtualPitchAngleName
                    Fan.InterpolationUnit = VirtualPitchAngleUnit

                    'Get the last curve in the selection. This will be the lowest pitch angle curve.
                    Dim DefaultCurve As Curve = Fan.Curves.Curves.Last

                    'Set the curve properties so that we can use this curve for the ineterpolation.
                    DefaultCurve.CurveId = VirtualPitchAngleValue
                    DefaultCurve.Reference = VirtualPitchAngleValue & VirtualPitchAngleUnit
                    DefaultCurve.PitchAngle1 = VirtualPitchAngleValue
                    ' The real curve takes Index 1 because the added curve goes in front of it at
                    ' Index 0.
                    DefaultCurve.Index = 1

                    'Copy the curves data array and then "scale back the performance based on our pitch angle difference
                    Dim VirtualVolume As Double() = DefaultCurve.Volume.Clone()
                    Dim VirtualPressure As Double() = DefaultCurve.Pressure.Clone()

                    ' Input power is preferred: when both power series exist, VirtualPower is
                    ' scaled from InputPower.
                    Dim UsingInputPower As Boolean = DefaultCurve.InputPower IsNot Nothing AndAlso DefaultCurve.InputPower.Length > 0
                    Dim UsingOutputPower As Boolean = DefaultCurve.Power IsNot Nothing AndAlso DefaultCurve.Power.Length > 0
                    Dim UsingPower As Boolean = UsingInputPower Or UsingOutputPower
                    Dim VirtualPower As Double() = Nothing
                    If UsingPower Then
                        VirtualPower = If(UsingInputPower, DefaultCurve.InputPower.Clone(), DefaultCurve.Power.Clone())
                    End If

                    'Apply the 0.3 pitch angle curve offset
                    For i = 0 To VirtualVolume.Length - 1
                        ' Each point is scaled as the fan affinity laws give for a 0.3 speed
                        ' ratio: volume by 0.3, pressure by 0.09 and power by 0.027; a point of 2,
                        ' 500 and 1000 becomes 0.6, 45 and 27.
                        VirtualVolume(i) = VirtualVolume(i) * 0.3
                        VirtualPressure(i) = VirtualPressure(i) * (0.3 * 0.3)
                        If Not IsNothing(VirtualPower) Then VirtualPower(i) = VirtualPower(i) * (0.3 * 0.3 * 0.3)
                    Next

                    ' The label changes only after the real curve has been labelled, so the real
                    ' curve keeps 230 or 50 and the added curve gets 69 or 25.
                    VirtualPitchAngleValue = If(Fan.FanPhase = 1, "69", "25")

                    'Now create the new Curve object.
                    Dim ZeroCurve As New Curve() With
                    {
                        .Index = 0,
                        .Diameter = DefaultCurve.Diameter,
                        .Speed = DefaultCurve.Speed,
                        .Volume = VirtualVolume,
                        .Pressure = VirtualPressure,
                        .PowerCurve = DefaultCurve.PowerCurve,
                        .InputPowerCurve = DefaultCurve.InputPowerCurve,
                        .InletArea = DefaultCurve.InletArea,
                        .PowerInput = DefaultCurve.PowerInput,
                        .InputPower = If(UsingInputPower, VirtualPower, DefaultCurve.InputPower),
                        .Power = If(UsingOutputPower, VirtualPower, DefaultCurve.Power)
                    }
                    ' The single scaled power array is assigned to each power series that the real
                    ' curve has; a series the real curve lacks takes the real curve's own value.
                    With ZeroCurve
                        ' A thin blue dashed line sets the added curve apart from the curves read
                        ' from the database when charted.
                        .ChartOptions = New CurveChartOptions() With
                        {
                            .LineDashGap = 5,
                            .LineDashLength = 5,
                            .LineWidth = 1,
                            .LineColor = System.Drawing.Color.Blue
                        }
                        .Reference = VirtualPitchAngleValue & VirtualPitchAngleUnit
                        .CurveId = VirtualPitchAngleValue
                        .PitchAngle1 = VirtualPitchAngleValue
                        .InputPowerCurve = DefaultCurve.InputPowerCurve
                        .PowerCurve = DefaultCurve.PowerCurve
                    End With

                    'Insert our new 0 pitch angle curve
                    Fan.Curves.Curves.Insert(0, ZeroCurve)
                    'Apply the UsingVFD porperty.
                    Fan.UsingVFD = True
                End If


                ' This check comes after the virtual-curve step, which needs exactly one curve, so
                ' a curve set with no points always ends as rejection 100 with the curve set id in
                ' the text.
                If Fan.Curves.Count = 0 Then
                    Fan.RejectionText = "100 - No Performance Data Found FanTestId :" & Fan.CurveSetId
                    Fan.RejectionResult = 100
                    Fan.SelectionResult = FanBuilder.Constants.SelectionResult.Rejected
                End If
            End Using
        End Using

    End Sub

    ''' <summary>
    ''' Copies the eight octave-band levels from a sound row into Spectrum, writing 0 for any null
    ''' band, and labels the spectrum "Inlet"; unit, speed, distance and diameter are left to the
    ''' callers.
    ''' </summary>
    Private Sub SoundRowToSpectrum(ByVal SoundRow As ElteDorDataSet.tSoundSpectrumRow, ByVal Spectrum As SoundSpectrum)
        Spectrum.Description = "Inlet"

        Spectrum.dB(Constants.OctaveBand.Octave63) = If(SoundRow.Isf63HzNull,
                                                        0,
                                                        SoundRow.f63Hz)

        Spectrum.dB(Constants.OctaveBand.Octave125) = If(SoundRow.Isf125HzNull,
                                                         0,
                                                         SoundRow.f125Hz)

        Spectrum.dB(Constants.OctaveBand.Octave250) = If(SoundRow.Isf250HzNull,
                                                         0,
                                                         SoundRow.f250Hz)

        Spectrum.dB(Constants.OctaveBand.Octave500) = If(SoundRow.Isf500HzNull,
                                                         0,
                                                         SoundRow.f500Hz)

        Spectrum.dB(Constants.OctaveBand.Octave1000) = If(SoundRow.Isf1000HzNull,
                                                          0,
                                                          SoundRow.f1000Hz)

        Spectrum.dB(Constants.OctaveBand.Octave2000) = If(SoundRow.Isf2000HzNull,
                                                          0,
                                                          SoundRow.f2000Hz)

        Spectrum.dB(Constants.OctaveBand.Octave4000) = If(SoundRow.Isf4000HzNull,
                                                          0,
                                                          SoundRow.f4000Hz)

        Spectrum.dB(Constants.OctaveBand.Octave8000) = If(SoundRow.Isf8000HzNull,
                                                          0,
                                                          SoundRow.f8000Hz)
    End Sub

    ''' <summary>
    ''' Fills only BreakoutSpectrum; the inlet and outlet spectra are reset to Nothing and stay that
    ''' way. Pitch-angle fans with several curves take the rows from FillByCurveIdAbove and
    ''' FillByCurveIdBelow and blend them by the selected angle; any other fan takes the row nearest
    ''' its rounded selection speed unchanged. If a needed row is missing, BreakoutSpectrum stays
    ''' Nothing.
    ''' </summary>
    Public Sub SoundSelection(Fan As ElteDorFan, Conn As SqliteConnection)
        Fan.InletSpectrum = Nothing
        Fan.OutletSpectrum = Nothing
        Fan.BreakoutSpectrum = Nothing

        Dim oSound As New ElteDorDataSet.tSoundSpectrumDataTable

        Using ota As New ElteDorDataSetTableAdapters.tSoundSpectrumTableAdapter
            ota.Connection = Conn

            Dim NewRow As ElteDorDataSet.tSoundSpectrumRow
            Dim OldRow As ElteDorDataSet.tSoundSpectrumRow
            Dim Row As ElteDorDataSet.tSoundSpectrumRow

            ' A fan using either pitch-angle interpolation type but holding a single curve falls
            ' through to the nearest-speed lookup.
            If (Fan.SelectionInformation.InterpolationType = FanBuilder.Constants.InterpolationType.PitchAngle Or Fan.SelectionInformation.InterpolationType = Constants.InterpolationType.PitchAngleInCurve) And Fan.Curves.Count > 1 Then
                Dim NewCurveId As Integer
                Dim OldCurveId As Integer

                ota.FillByCurveIdAbove(oSound, Fan.SoundSpectrumId, Fan.SelectionPitchAngle)

                If oSound.Rows.Count = 0 Then
                    Exit Sub
                End If

                NewRow = oSound(0)

                Dim Spectrum As SoundSpectrum
                Dim Unit As FanBuilder.Constants.SoundUnit

                ' A null unit column is passed as an empty string, which ConvertSpectrumUnit maps
                ' to Lw.
                Unit = ConvertSpectrumUnit(If(Not NewRow.IsfSpectrumUnitNull, NewRow.fSpectrumUnit, ""))

                Spectrum = New SoundSpectrum(Unit)
                SoundRowToSpectrum(NewRow, Spectrum)

                Spectrum.Speed = NewRow.fRPM
                Spectrum.Diameter = Fan.Diameter

                ' The stored distance is in metres and is converted to the user's sound distance
                ' unit; a null distance leaves Distance unset.
                If Not NewRow.IsfPressureDistanceNull Then Spectrum.Distance = Conversion.ChangeDistanceUnit(NewRow.fPressureDistance, FanBuilder.Constants.DistanceUnit.Metre, Fan.SelectionInformation.SoundDistanceUnit)
                ' Recalculated through CalculateSpectrum with Lw, the row's own fRPM, 1, metres
                ' and impeller directivity; the second row gets the same call, so both spectra are
                ' blended on equal terms.
                Spectrum = Spectrum.CalculateSpectrum(FanBuilder.Constants.SoundUnit.Lw, NewRow.fRPM, 1, FanBuilder.Constants.DistanceUnit.Metre, SoundSpectrum.eDirectivityConstant.Impeller)

                NewCurveId = NewRow.fCurveId

                ota.FillByCurveIdBelow(oSound, Fan.SoundSpectrumId, Fan.SelectionPitchAngle)
                If oSound.Rows.Count = 0 Then
                    Exit Sub
                End If

                OldRow = oSound(0)
                OldCurveId = OldRow.fCurveId

                ' When both lookups return the same curve, that one spectrum is used without
                ' blending.
                If NewCurveId <> OldCurveId Then
                    Unit = ConvertSpectrumUnit(If(Not OldRow.IsfSpectrumUnitNull, OldRow.fSpectrumUnit, ""))
                    Dim OldSpectrum As New SoundSpectrum(Unit)
                    SoundRowToSpectrum(OldRow, OldSpectrum)
                    OldSpectrum.Speed = OldRow.fRPM
                    OldSpectrum.Diameter = Fan.Diameter

                    If Not OldRow.IsfPressureDistanceNull Then OldSpectrum.Distance = Conversion.ChangeDistanceUnit(OldRow.fPressureDistance, FanBuilder.Constants.DistanceUnit.Metre, Fan.SelectionInformation.SoundDistanceUnit)
                    OldSpectrum = OldSpectrum.CalculateSpectrum(FanBuilder.Constants.SoundUnit.Lw, OldRow.fRPM, 1, FanBuilder.Constants.DistanceUnit.Metre, SoundSpectrum.eDirectivityConstant.Impeller)

                    ' interpolate the setting of the spectral levels
                    Dim Factor As Double = (NewCurveId - Fan.SelectionPitchAngle) / (NewCurveId - OldCurveId)
                    ' Factor is 0 when the selected angle equals the first row's curve id and 1
                    ' when it equals the second's; e.g. ids 20 and 10 with angle 15 give 0.5, so
                    ' bands of 80 and 70 dB blend to 75 dB. The curve ids act as pitch angles
                    ' here.
                    Dim Spectrum1 As New SoundSpectrum(FanBuilder.Constants.SoundUnit.Lw)

                    Spectrum1.dB(FanBuilder.Constants.OctaveBand.Octave63) = Spectrum.dB(FanBuilder.Constants.OctaveBand.Octave63) - (Spectrum.dB(FanBuilder.Constants.OctaveBand.Octave63) - OldSpectrum.dB(FanBuilder.Constants.OctaveBand.Octave63)) * Factor
                    Spectrum1.dB(FanBuilder.Constants.OctaveBand.Octave125) = Spectrum.dB(FanBuilder.Constants.OctaveBand.Octave125) - (Spectrum.dB(FanBuilder.Constants.OctaveBand.Octave125) - OldSpectrum.dB(FanBuilder.Constants.OctaveBand.Octave125)) * Factor
                    Spectrum1.dB(FanBuilder.Constants.OctaveBand.Octave250) = Spectrum.dB(FanBuilder.Constants.OctaveBand.Octave250) - (Spectrum.dB(FanBuilder.Constants.OctaveBand.Octave250) - OldSpectrum.dB(FanBuilder.Constants.OctaveBand.Octave250)) * Factor
                    Spectrum1.dB(FanBuilder.Constants.OctaveBand.Octave500) = Spectrum.dB(FanBuilder.Constants.OctaveBand.Octave500) - (Spectrum.dB(FanBuilder.Constants.OctaveBand.Octave500) - OldSpectrum.dB(FanBuilder.Constants.OctaveBand.Octave500)) * Factor
                    Spectrum1.dB(FanBuilder.Constants.OctaveBand.Octave1000) = Spectrum.dB(FanBuilder.Constants.OctaveBand.Octave1000) - (Spectrum.dB(FanBuilder.Constants.OctaveBand.Octave1000) - OldSpectrum.dB(FanBuilder.Constants.OctaveBand.Octave1000)) * Factor
                    Spectrum1.dB(FanBuilder.Constants.OctaveBand.Octave2000) = Spectrum.dB(FanBuilder.Constants.OctaveBand.Octave2000) - (Spectrum.dB(FanBuilder.Constants.OctaveBand.Octave2000) - OldSpectrum.dB(FanBuilder.Constants.OctaveBand.Octave2000)) * Factor
                    Spectrum1.dB(FanBuilder.Constants.OctaveBand.Octave4000) = Spectrum.dB(FanBuilder.Constants.OctaveBand.Octave4000) - (Spectrum.dB(FanBuilder.Constants.OctaveBand.Octave4000) - OldSpectrum.dB(FanBuilder.Constants.OctaveBand.Octave4000)) * Factor
                    Spectrum1.dB(FanBuilder.Constants.OctaveBand.Octave8000) = Spectrum.dB(FanBuilder.Constants.OctaveBand.Octave8000) - (Spectrum.dB(FanBuilder.Constants.OctaveBand.Octave8000) - OldSpectrum.dB(FanBuilder.Constants.OctaveBand.Octave8000)) * Factor
                    ' The blended spectrum carries only band levels and diameter; speed and
                    ' distance are not copied from either source.
                    Spectrum1.Diameter = Fan.Diameter

                    Fan.BreakoutSpectrum = Spectrum1
                Else
                    Fan.BreakoutSpectrum = Spectrum
                End If
            Else
                ' The selection speed is rounded to a whole number and passed as Decimal, e.g.
                ' 1449.6 becomes 1450.
                ota.FillByNearestSpeed(oSound, Fan.SoundSpectrumId, CDec(Math.Round(Fan.SelectionSpeed)))
                If oSound.Count > 0 Then
                    Row = oSound(0)

                    Dim Unit As FanBuilder.Constants.SoundUnit = ConvertSpectrumUnit(If(Not Row.IsfSpectrumUnitNull, Row.fSpectrumUnit, ""))
                    Fan.BreakoutSpectrum = New SoundSpectrum(Unit)

                    SoundRowToSpectrum(Row, Fan.BreakoutSpectrum)

                    If Not Row.IsfPressureDistanceNull Then Fan.BreakoutSpectrum.Distance = Conversion.ChangeDistanceUnit(Row.fPressureDistance, FanBuilder.Constants.DistanceUnit.Metre, Fan.SelectionInformation.SoundDistanceUnit)
                    ' A stored directivity code is cast straight to eDirectivityConstant; a null
                    ' leaves the spectrum's own setting.
                    If Not Row.IsfDirectivityConstantNull Then Fan.BreakoutSpectrum.DirectivityConstant = CType(Row.fDirectivityConstant, SoundSpectrum.eDirectivityConstant)
                    Fan.BreakoutSpectrum.Speed = Row.fRPM
                    Fan.BreakoutSpectrum.Diameter = Fan.Diameter
                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Matching ignores letter case, so "lwa" and "LwA" both give LwA; callers pass an empty string
    ''' for a null column, and that or any unknown text falls back to Lw.
    ''' </summary>
    Private Function ConvertSpectrumUnit(ByVal Unit As String) As FanBuilder.Constants.SoundUnit
        Select Case Unit.ToUpper()
            Case "LW"
                Return FanBuilder.Constants.SoundUnit.Lw
            Case "LWA"
                Return FanBuilder.Constants.SoundUnit.LwA
            Case "LP"
                Return FanBuilder.Constants.SoundUnit.Lp
            Case "LPA"
                Return FanBuilder.Constants.SoundUnit.LpA
            Case Else
                Return FanBuilder.Constants.SoundUnit.Lw
        End Select
    End Function

    ''' <summary>
    ''' Builds the fan selection query from Info, creates an ElteDorFan for each returned row and
    ''' raises OnFanData for each. The return value is set only when exactly one row comes back;
    ''' with several rows the function returns Nothing and callers receive the fans only through the
    ''' event. The Finally block closes Conn whether the query succeeds, throws or is cancelled.
    ''' </summary>
    Function GetData(ByVal Info As ElteDorSelectionInformation, ByVal Accessories As Accessories, ByVal Conn As SqliteConnection, Optional ByVal GetPerformanceData As Boolean = True) As ElteDorFan
        Try
            'get them from the database
            Dim dt As New ElteDorDataSet.tFanSelectionDataTable

            Dim SQL As New StringBuilder

            SQL.AppendLine("SELECT tHeader.*, tFanGroups.fPowerInput, tFanGroups.fRTControl, tFanGroups.fInterpolation,tFanGroups.fInterpolationStep, tFanGroups.fInterpolationTitle, tFanGroups.fInterpolationUnit, tFanGroups.fSpecificationURL, tFanGroups.fErPFanType")
            SQL.AppendLine("FROM (tHeader INNER JOIN tFanGroups ON tHeader.fFanGroupId = tFanGroups.fFanGroupId)")
            ' Only rows with COMPILE set are ever selected; every later filter is appended with
            ' AND.
            SQL.AppendLine("WHERE (tHeader.COMPILE = True)")

            Dim FanGroupIdFilter As String = Nothing
            Dim FanGroupIds As New List(Of String)

            'Some users wants to be able to block all fans from a fangroup for a specific project
            If Info.FanGroups IsNot Nothing Then
                ' One positional placeholder is written per group. OLE DB binds drabetecers by
                ' position, so the values added later must follow the same order. When FanGroups
                ' is Nothing or empty, fans from all groups are returned.
                For i = 0 To Info.FanGroups.Count - 1
                    If i = 0 Then
                        FanGroupIdFilter = "?"
                    Else
                        FanGroupIdFilter += ",?"
                    End If
                    FanGroupIds.Add(CStr(Info.FanGroups(i)))
                Next
            End If

            If Not String.IsNullOrEmpty(FanGroupIdFilter) Then
                SQL.AppendLine(String.Format(" AND tHeader.fFanGroupId IN ({0})", FanGroupIdFilter))
            End If

            ' Each listed interception type narrows the result to groups flagged for it; any other
            ' type adds no group-flag filter.
            Select Case Info.InterceptionType
                Case FanBuilder.Constants.InterceptionType.VAV
                    SQL.AppendLine(" AND (tFanGroups.fVAV = True)")
                Case FanBuilder.Constants.InterceptionType.CAV
                    SQL.AppendLine(" AND (tFanGroups.fCAV = True)")
                Case FanBuilder.Constants.InterceptionType.CAP
                    SQL.AppendLine(" AND (tFanGroups.fCAP = True)")
            End Select

            If Info IsNot Nothing Then
                If Info.Hertz > 0 Then
                    ' Hertz and phase are written straight into the SQL text; a value of zero or
                    ' less skips the filter, and a header with a null fHz or fPhase matches any
                    ' requested value.
                    SQL.AppendLine(" AND (tHeader.fHz = " & Info.Hertz & " OR tHeader.fHz IS NULL)")
                End If
                If Info.Phase > 0 Then
                    SQL.AppendLine(" AND (tHeader.fPhase = " & Info.Phase & " OR tHeader.fPhase IS NULL)")
                End If
            End If

            Dim oDa As New SqliteDataAdapter(SQL.ToString, Conn)
            For Each FanGroupId As String In FanGroupIds
                ' Unnamed, so that several groups bind in order (same-named parameters clash in SQLite).
                oDa.SelectCommand.Parameters.AddWithValue("", FanGroupId)
            Next
            oDa.Fill(dt)

            'did we get anything back ?
            If dt.Rows.Count > 0 Then
                ' Each row becomes its own fan. The order of steps below matters:
                ' GetPerformanceData reads VariableDrive from the fan's selection information and
                ' can switch on Interpolation and UsingVFD, and the interpolation choice further
                ' down depends on those.
                For Each wk As ElteDorDataSet.tFanSelectionRow In dt
                    'get the data into a ElteDorFan object
                    Dim Fan As New ElteDorFan
                    Fan.FanGroupId = wk.fFanGroupId
                    Fan.MotorID = wk.fMotorID

                    Fan.FanDimensionId = wk.fDimensionID
                    Fan.Description = wk.fOutput
                    Fan.CurveSetId = wk.fCurveSetId
                    Fan.Diameter = wk.fFanDiameter
                    Fan.SelectionSpeed = wk.fSpeed
                    Fan.MinimumTemperature = wk.fMinimumTemperature
                    Fan.MaximumTemperature = wk.fMaximumTemperature
                    Fan.MinimumSpeed = wk.fMinimumSpeed
                    Fan.MaximumSpeed = wk.fMaximumSpeed
                    Fan.Poles = wk.fPoles
                    Fan.SoundSpectrumId = wk.fSoundSpectrumId
                    Fan.PowerInput = wk.fPowerInput
                    Fan.InstallationTypeId = If(wk.IsfInstallationTypeIdNull, -1, wk.fInstallationTypeId)
                    Fan.SpecificationURL = wk.fSpecificationURL
                    Fan.SpecificationURL_PT = wk.fSpecificationURL_PT
                    ' Poles must be set before this line: every "?" in the description is replaced
                    ' with the pole count, e.g. "Fan ? pole" with 4 poles becomes "Fan 4 pole".
                    Fan.Description = Fan.Description.Replace("?", Fan.Poles)
                    Fan.Area = wk.fOutletArea

                    ' These group values are defaults; GetPerformanceData overwrites them when it
                    ' adds a virtual curve.
                    Fan.Interpolation = wk.fInterpolation
                    Fan.InterpolationStep = wk.fInterpolationStep
                    Fan.InterpolationTitle = wk.fInterpolationTitle
                    Fan.InterpolationUnit = wk.fInterpolationUnit

                    ' The tender text key is built from the group id, e.g. group 12 gives
                    ' "TENDER_12".
                    Fan.TenderTextLanguageId = "TENDER_" & Fan.FanGroupId

                    ' A null phase becomes 0 and a null drive id becomes an empty string, so the
                    ' virtual-curve test in GetPerformanceData, which calls ToUpperInvariant on
                    ' MotorDriveID, gets a string from here.
                    Fan.FanPhase = If(wk.IsfPhaseNull, 0, wk.fPhase)
                    Fan.MotorDriveID = If(wk.IsfMotorDriveIdNull, "", wk.fMotorDriveId)

                    Fan.RTControl = If(wk.IsfRTControlNull, False, wk.fRTControl)
                    'Need to add the Interpolation property to the Selection Info as its needed for the filter logic procs. Could have been
                    'done in base obj but that made the logic messy.
                    CType(Fan.SelectionInformation, ElteDorSelectionInformation).VariableDrive = Info.VariableDrive

                    'Set the Fans Energy Realted impeller type.
                    If Not wk.IsfErPFanTypeNull Then
                        ' Negative codes select the three backward-curved variants and 1 to 6 the
                        ' other impeller types; 0, any other value and null give NotSet.
                        Select Case wk.fErPFanType
                            Case -1
                                Fan.ERPFanType = EnergyCalculation.ErPImpellerType.BackwardCurvedSingleSkin
                            Case -2
                                Fan.ERPFanType = EnergyCalculation.ErPImpellerType.BackwardCurvedContraRotating
                            Case -3
                                Fan.ERPFanType = EnergyCalculation.ErPImpellerType.BackwardCurvedDoubleSkin
                            Case 1
                                Fan.ERPFanType = EnergyCalculation.ErPImpellerType.Axial
                            Case 2
                                Fan.ERPFanType = EnergyCalculation.ErPImpellerType.ForwardCurvedCentrifugal
                            Case 3
                                Fan.ERPFanType = EnergyCalculation.ErPImpellerType.ForwardCurvedContraRotatingCentrifugal
                            Case 4
                                Fan.ERPFanType = EnergyCalculation.ErPImpellerType.RadvaneCentrifugal
                            Case 5
                                Fan.ERPFanType = EnergyCalculation.ErPImpellerType.ConicalWheel
                            Case 6
                                Fan.ERPFanType = EnergyCalculation.ErPImpellerType.VerticalMixedFlow
                            Case Else
                                Fan.ERPFanType = EnergyCalculation.ErPImpellerType.NotSet
                        End Select
                    Else
                        Fan.ERPFanType = EnergyCalculation.ErPImpellerType.NotSet
                    End If

                    'get their accessories
                    GetAccessories(Fan, Accessories, Conn)

                    ' The reference is copied only when Info exists.
                    If Info IsNot Nothing Then Fan.Reference = Info.Reference

                    'get their data
                    If GetPerformanceData Then
                        Me.GetPerformanceData(Conn, Fan, wk.fPowerInput)
                    End If

                    ' The result of Helpers.Clone(Info) replaces the selection information object
                    ' that VariableDrive was written to above, and every selection setting below
                    ' is written to this new object.
                    If Info IsNot Nothing Then Fan.SelectionInformation = CType(Helpers.Clone(Info), SelectionInformation)

                    'Do we have more than one curve ?
                    If Fan.Curves.Count > 1 And Fan.Interpolation = True Then
                        'yes - set the pitch angle interpolation flag on (a variable drive interpolates its speed at the specified volume)
                        Fan.SelectionInformation.InterpolationType = If(Fan.UsingVFD, FanBuilder.Constants.InterpolationType.X_At_Specified_Volume, FanBuilder.Constants.InterpolationType.PitchAngleInCurve)
                        ' PitchAngleStepping takes the group's step, or 0.1 when the virtual curve
                        ' was added, and the interpolation unit becomes the chart's curve
                        ' reference suffix.
                        Fan.SelectionInformation.PitchAngleStepping = Fan.InterpolationStep
                        Fan.ChartOptions.CurveReferenceSuffix = Fan.InterpolationUnit
                    Else
                        'no - switch it off
                        Fan.SelectionInformation.InterpolationType = FanBuilder.Constants.InterpolationType.None
                        Fan.SelectionInformation.PitchAngleStepping = 0
                        Fan.ChartOptions.CurveReferenceSuffix = ""
                    End If

                    'Are we selecting a motor drive ?
                    If Not String.IsNullOrEmpty(Fan.MotorDriveID) AndAlso Fan.MotorDriveID.ToUpperInvariant() = "MDBELT" Then
                        ' Only a drive id of MDBELT, in any letter case, selects a belt motor
                        ' drive; MotorSelection reads DriveType to choose poles and the motor
                        ' query.
                        Fan.SelectionInformation.SelectionType = FanBuilder.Constants.SelectionType.MotorDrive
                        Fan.SelectionInformation.DriveType = FanBuilder.Constants.DriveType.Belt
                    Else
                        Fan.SelectionInformation.SelectionType = FanBuilder.Constants.SelectionType.Motor
                        Fan.SelectionInformation.DriveType = FanBuilder.Constants.DriveType.Direct
                    End If

                    ' Set before the event is raised, so a single fan is still returned even if a
                    ' listener cancels.
                    If dt.Rows.Count = 1 Then
                        GetData = Fan
                    End If

                    Dim Cancel As Boolean = False
                    RaiseEvent OnFanData(Fan, Cancel)
                    ' Cancelling leaves the loop through Exit Function; the Finally block still
                    ' closes the connection.
                    If Cancel = True Then
                        Exit Function
                    End If
                Next
            End If
        Finally
            ' The caller's connection is closed after every GetData call, even if it was already
            ' open before the call.
            Conn.Close()
        End Try
    End Function

    ''' <summary>
    ''' For each tAccessory row, adds a copy of the first requested accessory whose DescriptionId
    ''' equals the row's fDescription, tagged with the row's fAccessoryID, with SKU "-" and zeroed
    ''' electrical limits. Passing Nothing for Accessories adds nothing.
    ''' </summary>
    Sub GetAccessories(Fan As ElteDorFan, Accessories As Accessories, ByVal Connection As SqliteConnection)
        If Accessories IsNot Nothing Then
            Using ota As New ElteDorDataSetTableAdapters.tAccessoryTableAdapter()
                Using ods As New ElteDorDataSet.tAccessoryDataTable()
                    ota.Connection = Connection
                    ota.Fill(ods)
                    For Each Row As ElteDorDataSet.tAccessoryRow In ods
                        For Index = 0 To Accessories.Count - 1
                            Dim OriginalAccessory As ElteDorAccessory = CType(Accessories(Index), ElteDorAccessory)
                            If OriginalAccessory.DescriptionId = Row.fDescription Then
                                Dim Accessory As New ElteDorAccessory() With
                                    {
                                        .DescriptionId = OriginalAccessory.DescriptionId,
                                        .SKU = "-",
                                        .Description = OriginalAccessory.Description,
                                        .FanGroup = OriginalAccessory.FanGroup,
                                        .Quantity = OriginalAccessory.Quantity,
                                        .Tag = Row.fAccessoryID,
                                        .Phase = 0,
                                        .MinimumMotorWatts = 0,
                                        .MaximumMotorWatts = 0,
                                        .MinimumAmps = 0,
                                        .MaximumAmps = 0,
                                        .KFactor = 0.0,
                                        .InputPower = 0.0
                                    }

                                Fan.Accessories.Add(Accessory)
                                ' Exit For limits each database row to one added accessory, but
                                ' several rows with the same description each add their own copy.
                                Exit For
                            End If
                        Next
                    Next
                End Using
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Lists motors from tMotors that suit the fan's drive type, poles and loaded power, keeps
    ''' those matching the requested hertz, phase and voltage, makes the first one kept active and
    ''' returns how many were kept. It relies on DriveType set by GetData and on SelectionPower and
    ''' SelectionSpeed.
    ''' </summary>
    Function MotorSelection(ByVal Fan As ElteDorFan, ByVal Connection As SqliteConnection) As Integer
        Fan.Motors.Clear()

        Dim Info As ElteDorSelectionInformation = CType(Fan.SelectionInformation, ElteDorSelectionInformation)

        Dim Power As Double = Conversion.ChangePowerUnit(Fan.SelectionPower, Info.PowerUnit, FanBuilder.Constants.PowerUnit.Kilowatt)
        Dim RPM As Double = Fan.SelectionSpeed

        Dim ServiceFactor As Double = Info.ServiceFactor
        Dim LoadedPower As Double = 0.0
        Dim Hertz As Integer = Info.Hertz
        Dim VFDVolts As Integer = Info.MotorVoltage
        Dim Phase As Integer = Info.Phase

        'calculate the lowest Poles number
        Dim Poles As Integer

        ' With no stored pole count, poles follow selection speed: up to 1000 rpm gives 6, above
        ' 1000 up to 2100 gives 4, and above 2100 gives 2, so 1450 rpm gives 4. Belt drives use
        ' any nonzero stored count, direct drives only a positive one, and any other drive type
        ' leaves Poles at 0.
        Select Case Fan.SelectionInformation.DriveType
            Case FanBuilder.Constants.DriveType.Belt
                If Fan.Poles = 0 Then
                    Poles = 6
                    If RPM > 1000 Then Poles = 4
                    If RPM > 2100 Then Poles = 2
                Else
                    Poles = Fan.Poles
                End If
            Case FanBuilder.Constants.DriveType.Direct
                ' Direct drives are given no drive loss, so the fan's value is reset to 0.
                Fan.DriveLoss = 0.0
                If Fan.Poles > 0 Then
                    Poles = Fan.Poles
                Else
                    Poles = 6
                    If RPM > 1000 Then Poles = 4
                    If RPM > 2100 Then Poles = 2
                End If
        End Select

        ' work out the rated power
        LoadedPower = Power

        Dim DriveLoss As Double = 0.0

        ' Loaded power is the selection power plus ServiceFactor times it, then turned into watts;
        ' e.g. 2 kW with a ServiceFactor of 0.15 gives 2 + 0.3 = 2.3 kW, passed as 2300. DriveLoss
        ' is 0 here.
        LoadedPower += DriveLoss + (ServiceFactor * Power)
        LoadedPower *= 1000

        'get them from the database
        Dim dt As New ElteDorDataSet.tMotorsDataTable

        Dim motor As ElteDorMotor
        Dim wk As ElteDorDataSet.tMotorsRow

        Using ota As New ElteDorDataSetTableAdapters.tMotorsTableAdapter
            ota.Connection = Connection

            ' The drive type, two-speed control (id 8) and PowerInput decide which fill runs.
            ' PowerInput fans use the no-rating queries, which take no loaded power, and the belt
            ' queries take no poles. A drive type other than Direct or Belt runs no query and
            ' yields no motors.
            Select Case Fan.SelectionInformation.DriveType
                Case FanBuilder.Constants.DriveType.Direct
                    If Info.SpeedControlId = 8 Then 'MOTOR_2SPEED
                        If Fan.PowerInput Then
                            ota.FillByDirectNoRatingMotor2SpeedSelection(dt, Fan.MotorID, Poles)
                        Else
                            ota.FillByDirectMotor2SpeedSelection(dt, LoadedPower, Fan.MotorID, Poles)
                        End If
                    Else
                        If Fan.PowerInput Then
                            ota.FillByDirectNoRatingMotorSelection(dt, Fan.MotorID, Poles)
                        Else
                            ota.FillByDirectMotorSelection(dt, LoadedPower, Fan.MotorID, Poles)
                        End If
                    End If
                Case FanBuilder.Constants.DriveType.Belt
                    If Info.SpeedControlId = 8 Then 'MOTOR_2SPEED
                        If Fan.PowerInput Then
                            ota.FillByBeltNoRatingMotor2SpeedSelection(dt, Fan.MotorID)
                        Else
                            ota.FillByBeltMotor2SpeedSelection(dt, Fan.MotorID, LoadedPower)
                        End If
                    Else
                        If Fan.PowerInput Then
                            ota.FillByBeltNoRatingMotorSelection(dt, Fan.MotorID)
                        Else
                            ota.FillByBeltMotorSelection(dt, Fan.MotorID, LoadedPower)
                        End If
                    End If
            End Select
        End Using

        For i = 0 To dt.Count - 1
            wk = dt(i)
            'If the user supplied a motors speed, id and power selection we need to narrow down our returned list of motors.
            If (Hertz <= 0 OrElse Hertz = wk.fHz) AndAlso
                (Phase <= 0 OrElse
                         Phase = wk.fPhase) AndAlso
                        ((VFDVolts <= 0) OrElse
                            Not (VFDVolts > wk.fMaxVoltage Or
                                VFDVolts < wk.fMinVoltage)) Then

                ' A motor is kept when each requested value is zero or less or matches: hertz
                ' equal, phase equal, and voltage inside the motor's minimum-to-maximum range,
                ' ends included; e.g. 400 V passes a 380–415 V motor and 230 V does not.
                motor = New ElteDorMotor

                With motor
                    .Description = wk.fFrame
                    .FrameSize = If(wk.IsfSizeNull, 0, wk.fSize)
                    .EnclosureId = wk.fMotorEnclosureId

                    If wk.IsfFLC1Null = False Then .FullLoadCurrent = wk.fFLC1
                    If wk.IsfFLC2Null = False Then .FullLoadCurrent2 = wk.fFLC2

                    .Phase = wk.fPhase
                    .Poles = wk.fPole1
                    If wk.IsfPole2Null = False Then .Poles2 = wk.fPole2
                    ' Watts become kW, e.g. 1500 becomes 1.5; null second-speed columns leave
                    ' those properties unset.
                    If wk.IsfWatts1Null = False Then .RatedPower = wk.fWatts1 / 1000
                    If wk.IsfWatts2Null = False Then .RatedPower2 = wk.fWatts2 / 1000
                    .RatedSpeed = wk.fSpeed1
                    If wk.IsfSpeed2Null = False Then .RatedSpeed2 = wk.fSpeed2
                    .RatingType = FanBuilder.Constants.RatingType.None
                    .MinimumVoltage = wk.fMinVoltage
                    .MaximumVoltage = wk.fMaxVoltage
                    .RatedHertz = wk.fHz
                    .Hertz = .RatedHertz
                    If wk.IsfCRMCodeNull = False Then .CRM = wk.fCRMCode
                    If wk.IsfFACodeNull = False Then .FACode = wk.fFACode
                    If wk.IsfStartTypeNull = False Then .StartTypeId = wk.fStartType
                    If wk.IsfWindingNull = False Then .WindingId = wk.fWinding
                End With

                Fan.Motors.Add(motor)
                'Set as active motor the first list item.
                If Fan.Motors.Count = 1 Then Fan.Motors.ActiveMotor = motor
            End If
        Next

        ' Returns the number kept; the first kept motor was made active, so a result of 0 means no
        ' active motor was set here.
        MotorSelection = Fan.Motors.Count
    End Function

    ''' <summary>
    ''' Interpolates linearly over an XArray that may run either ascending or descending, judged by
    ''' comparing the first and last x. It returns -1 for fewer than two points or for arrays of
    ''' different lengths, and an X outside the range is extrapolated along the end segment.
    ''' </summary>
    Shared Function LinearInterpolation(XArray() As Double, YArray() As Double, X As Double) As Double
        'deal with errors
        If XArray.Length <= 1 Then Return -1
        If YArray.Length <> XArray.Length Then Return -1

        'find the interval
        Dim High, Low As Integer
        ' Ascending: High is the first x greater than X, or else the last point; with X {1,2,3}, Y
        ' {10,20,30} and X = 2.5 this gives High 2, Low 1, fraction 0.5 and a result of 25.
        If XArray(0) < XArray(XArray.Length - 1) Then

            For i = 0 To XArray.Length - 1
                If XArray(i) > X Or i = XArray.Length - 1 Then
                    High = i
                    Low = i - 1
                    Exit For
                End If
            Next
        Else
            ' Descending: the scan stops at the first x below X; with X {3,2,1}, Y {30,20,10} and
            ' X = 2.5 it stops at i = 1, giving High 0, Low 1 and again 25.
            For i = 0 To XArray.Length - 1
                If XArray(i) < X Or i = XArray.Length - 1 Then
                    High = i - 1
                    Low = i
                    Exit For
                End If
            Next
        End If

        ' Low of -1 means X lies before the first ascending point, so the first segment is used; X
        ' = 0.5 on {1,2,3}/{10,20,30} gives fraction -0.5 and 5.
        If Low = -1 Then
            Low = 0
            High = 1
        End If

        ' High of -1 means X exceeds the first descending point, so points 0 and 1 are used with
        ' their roles swapped.
        If High = -1 Then
            High = 0
            Low = 1
        End If

        Dim Fraction As Double = (X - XArray(Low)) / (XArray(High) - XArray(Low))
        Return YArray(Low) + ((YArray(High) - YArray(Low)) * Fraction)
    End Function

    ''' <summary>
    ''' Checks the selected duty point against the tMotorCurve points of the selected curve: the
    ''' pressure interpolated at the selection volume, converted to m³/s, must be at least the
    ''' selection static pressure in Pa. It returns True, letting the fan pass, when fewer than two
    ''' points exist or the interpolation returns -1.
    ''' </summary>
    Function CheckMotorCurve(ByVal Fan As ElteDorFan, ByVal Connection As SqliteConnection) As Boolean
        Using ota As New ElteDorDataSetTableAdapters.tMotorCurveTableAdapter
            ota.Connection = Connection
            'get their data
            Dim dt As New ElteDorDataSet.tMotorCurveDataTable
            Dim dr As ElteDorDataSet.tMotorCurveRow

            ' The fill's return value, the number of rows loaded, must exceed 1 because
            ' interpolation needs at least two points.
            If ota.FillByCurveSetID(dt, Fan.CurveSetId, Fan.Curves.SelectedCurve.CurveId) > 1 Then
                ' Both arrays are sized to the rows loaded and filled in row order, which
                ' LinearInterpolation needs to run steadily up or down in volume.
                Dim VolArray(dt.Count - 1) As Double
                Dim PresArray(dt.Count - 1) As Double

                'Load DB data into arrays
                For Index = 0 To dt.Count - 1
                    dr = dt(Index)
                    VolArray(Index) = dr.fVolume
                    PresArray(Index) = dr.fPressure
                Next

                'Get Linearintepolation of data.
                Dim PressureAtVolume As Double = LinearInterpolation(VolArray, PresArray, Conversion.ChangeVolumeUnit(Fan.SelectionVolume, CType(Fan.SelectionInformation, ElteDorSelectionInformation).VolumeUnit, FanBuilder.Constants.VolumeUnit.CubicMetresPerSecond, FanBuilder.Constants.VolumeType.Actual, FanBuilder.Constants.VolumeType.Actual, Nothing))

                'If we get -1 , it means data does not meet criteria. Most likely VolArray is not sorted correctly.
                If PressureAtVolume = -1 Then
                    Return True
                Else
                    'Check if the selected fans pressure is above the motors "minimum" pressure at the fans selected volume
                    Return (PressureAtVolume >= Conversion.ChangePressureUnit(Fan.SelectionStaticPressure, CType(Fan.SelectionInformation, ElteDorSelectionInformation).PressureUnit, FanBuilder.Constants.PressureUnit.Pascal))
                End If
            Else
                Return True
            End If
        End Using
    End Function
End Class
