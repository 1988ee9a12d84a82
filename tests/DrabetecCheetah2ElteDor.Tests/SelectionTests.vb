Imports System.IO
Imports Units = Drabetec.Cheetah2.Constants

''' <summary>Fan selection on the shipped ElteDor database (fans EDA 315, 400 and 500 at 1400 rpm).</summary>
Public Class SelectionTests

    Private ReadOnly Selected As New List(Of ElteDorFan)
    Private ReadOnly Rejected As New List(Of ElteDorFan)
    Private Completed As Integer = -1

    Private Sub FanSelected(ByVal Fan As ElteDorFan, ByRef Cancel As Boolean)
        Selected.Add(Fan)
    End Sub

    Private Sub FanUnSelected(ByVal Fan As ElteDorFan, ByRef Cancel As Boolean)
        Rejected.Add(Fan)
    End Sub

    Private Sub SelectionComplete(ByVal ResultCount As Integer)
        Completed = ResultCount
    End Sub

    Private Function RunSelection(ByVal VolumeM3h As Double, ByVal PressurePa As Double, Optional ByVal ServiceFactor As Double = 0.15, Optional ByVal FanGroups As ArrayList = Nothing,
                                  Optional ByVal PressureType As Units.PressureType = Units.PressureType.Static, Optional ByVal TemperatureC As Double = 20,
                                  Optional ByVal VariableDrive As Boolean = False, Optional ByVal MinimumVolumeM3h As Double = 0) As Selection
        Dim Info As New ElteDorSelectionInformation With {.ServiceFactor = ServiceFactor, .FanGroups = FanGroups, .PressureType = PressureType, .VariableDrive = VariableDrive}
        ' A second (minimum) duty point at the same pressure, as the RT import gives it.
        If MinimumVolumeM3h > 0 Then Info.Advanced.AddDutyPoint(New DutyPoint With {.Volume = MinimumVolumeM3h, .Pressure = PressurePa})
        Info.Conditions.OperatingTemperature = TemperatureC
        Info.VolumeUnit = Units.VolumeUnit.CubicMetresPerHour
        Info.PressureUnit = Units.PressureUnit.Pascal
        Info.PowerUnit = Units.PowerUnit.kW
        Info.Volume = VolumeM3h
        Info.Pressure = PressurePa
        Dim Selection As New Selection
        AddHandler Selection.OnFanSelected, AddressOf FanSelected
        AddHandler Selection.OnFanUnSelected, AddressOf FanUnSelected
        AddHandler Selection.OnFanSelectionComplete, AddressOf SelectionComplete
        Selection.Selection(Info, Nothing)
        Return Selection
    End Function

    <Fact>
    Public Sub SelectsTheFansWhoseCurvesReachTheDutyPoint()
        RunSelection(5000, 150)

        Assert.Equal({"EDA 400/4", "EDA 500/4"}, Selected.Select(Function(f) f.Description).ToArray())
        Assert.Equal(2, Completed)
        Dim Fan400 = Selected(0)
        ' On the system curve through 5000 m3/h and 150 Pa the 400 meets its curve beyond the duty.
        Assert.InRange(Fan400.SelectionVolume, 5000.0, 6000.0)
        Assert.Equal(150 / 5000.0 ^ 2, Fan400.SelectionStaticPressure / Fan400.SelectionVolume ^ 2, 6)
        ' About 490 W shaft power plus 15 % service factor: the 750 W motor is the smallest that fits.
        Assert.Equal(0.75, Fan400.Motors.ActiveMotor.RatedPower)
        ' The data's input power is the shaft power over a motor efficiency of 0.8.
        Assert.Equal(Fan400.SelectionPower / 0.8, Fan400.SelectionInputPower, 6)
        Assert.Equal(76.0, Fan400.BreakoutSpectrum.dB(Units.OctaveBand.Octave63))
        ' About 43 % overall efficiency at about 0.62 kW input: grade N 50 passes the 2015 axial target (N 40).
        Assert.Equal("2015 - FMEG 50", Fan400.ERP)

        Dim Fan315 = Rejected.Single()
        Assert.Equal("EDA 315/4", Fan315.Description)
        Assert.Equal(1000, Fan315.RejectionResult)
    End Sub

    <Fact>
    Public Sub TotalDutyIsMetByStaticPlusDynamicPressure()
        RunSelection(5000, 150, PressureType:=Units.PressureType.Total)

        Dim Fan400 = Selected.Single(Function(f) f.Description = "EDA 400/4")
        ' The total pressure, not the static one, lies on the system curve, and it is what the duty point keeps.
        Assert.Equal(150 / 5000.0 ^ 2, Fan400.SelectionTotalPressure / Fan400.SelectionVolume ^ 2, 6)
        Assert.Equal(Fan400.SelectionTotalPressure, Fan400.SelectionData.SelectionPressure)
    End Sub

    <Fact>
    Public Sub HotAirLowersTheCurvesPressureAndPower()
        RunSelection(5000, 150)
        Dim Cold = Selected.Single(Function(f) f.Description = "EDA 500/4")
        Selected.Clear()
        Rejected.Clear()

        RunSelection(5000, 150, TemperatureC:=150)

        ' At 150 °C (0.83 kg/m³ against the curves' 1.2) the 400 no longer reaches the duty.
        Assert.Equal(1000, Rejected.Single(Function(f) f.Description = "EDA 400/4").RejectionResult)
        Dim Hot = Selected.Single(Function(f) f.Description = "EDA 500/4")
        Assert.InRange(Hot.SelectionPower, 0.1, Cold.SelectionPower * 0.75)
    End Sub

    <Fact>
    Public Sub DutyPointNoFanReachesCompletesWithNoSelection()
        RunSelection(20000, 500)

        Assert.Empty(Selected)
        Assert.Equal(3, Rejected.Count)
        Assert.Equal(0, Completed)
    End Sub

    <Fact>
    Public Sub FanGroupFilterTakesSeveralGroups()
        RunSelection(5000, 150, FanGroups:=New ArrayList From {"OTHER", "EDA"})

        Assert.Equal(2, Completed)
        Assert.Equal(3, Selected.Count + Rejected.Count)
    End Sub

    <Fact>
    Public Sub DrawingAndDimensionsComeFromTheFanDimensionId()
        Dim Fan As New ElteDorFan With {.FanDimensionId = "D400"}
        Using Connection = New Selection().Connection
            Connection.Open()
            Call New DataLayer().GetDrawingAndDimensions(Connection, Fan)
        End Using

        Assert.Equal("eda400.wmf", Fan.DrawingEMF)
        Assert.Equal("eda400.dxf", Fan.DrawingDXF)
        ' Dimension C has no value and is left out.
        Assert.Equal({"A=400", "B=460"}, Fan.DrawingDimensions.Select(Function(d) d.Key & "=" & d.Value).ToArray())
    End Sub

    <Fact>
    Public Sub FanWithoutAMotorLargeEnoughIsRejected()
        ' A service factor of 2 asks for three times the shaft power: the 400 (about 0.49 kW) still gets the
        ' 1.5 kW motor, the 500 (about 1.1 kW) finds no motor that large.
        RunSelection(5000, 150, 2)

        Assert.Equal({"EDA 400/4"}, Selected.Select(Function(f) f.Description).ToArray())
        Dim Fan500 = Rejected.Single(Function(f) f.Description = "EDA 500/4")
        Assert.Equal(7000, Fan500.RejectionResult)
    End Sub

    <Fact>
    Public Sub LargestFanGetsAMotorAboveItsShaftPowerWithTheMargin()
        ' The 500 meets this duty at about 1.38 kW shaft power: with the 15 % margin only the 2.2 kW motor fits.
        RunSelection(10000, 250)

        Dim Fan500 = Selected.Single(Function(f) f.Description = "EDA 500/4")
        Assert.Equal(2.2, Fan500.Motors.ActiveMotor.RatedPower)
    End Sub

    <Fact>
    Public Sub FirstMotorThatPassesTheFiltersBecomesActive()
        ' The smallest motor (180 W) is made a 60 Hz one: a 50 Hz selection skips it and takes the 370 W one.
        Dim File = Path.GetTempFileName()
        Try
            IO.File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ElteDor.db3"), File, True)
            Using Connection As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & File)
                Connection.Open()
                Using Command = Connection.CreateCommand()
                    Command.CommandText = "UPDATE tMotors SET fHz = @Hz WHERE fWatts1 = @Watts"
                    Command.Parameters.AddWithValue("@Hz", 60)
                    Command.Parameters.AddWithValue("@Watts", 180)
                    Command.ExecuteNonQuery()
                End Using
                Dim Fan As New ElteDorFan With {.MotorID = "MOT4", .Poles = 4, .SelectionPower = 0.1}
                Dim Info = CType(Fan.SelectionInformation, ElteDorSelectionInformation)
                Info.PowerUnit = Units.PowerUnit.kW
                Info.Hertz = 50

                Assert.Equal(4, New DataLayer().MotorSelection(Fan, Connection))
                Assert.Equal(0.37, Fan.Motors.ActiveMotor.RatedPower)
            End Using
        Finally
            IO.File.Delete(File)
        End Try
    End Sub

    <Fact>
    Public Sub ChartDrawsTheSelectedPointOnTheSelectedCurve()
        ' A Total duty in hot air: the curves are drawn at the duty's density, in static plus dynamic pressure.
        RunSelection(5000, 150, PressureType:=Units.PressureType.Total, TemperatureC:=150)
        Dim Fan = Selected.Single(Function(f) f.Description = "EDA 500/4")

        Using Chart As New ZedGraph.ZedGraphControl()
            Tools.Charting.CreateGraph(Chart, Fan, Nothing)
            Dim Pane = Chart.MasterPane.PaneList(0)
            Assert.Equal("Total pressure (Pa)", Pane.YAxis.Title.Text)
            Dim Drawn = CType(Pane.CurveList.Single(Function(c) c.Tag Is Fan.Curves.SelectedCurve).Points, ZedGraph.PointPairList)
            Assert.Equal(Fan.SelectionData.SelectionPressure, Drawn.InterpolateX(Fan.SelectionVolume), 0.5)

            Tools.Charting.CreateGraph(Chart, Fan, New ChartOptions With {.ChartType = Units.ChartType.Power})
            Drawn = CType(Chart.MasterPane.PaneList(0).CurveList.Single(Function(c) c.Tag Is Fan.Curves.SelectedCurve).Points, ZedGraph.PointPairList)
            Assert.Equal(Fan.SelectionPower, Drawn.InterpolateX(Fan.SelectionVolume), 0.005)
        End Using
    End Sub

    ''' <summary>The EDA 500 on a variable drive, for Total 5000 m3/h (maximum) and 2500 m3/h (minimum) at 150 Pa.</summary>
    Private Function VariableDriveFan() As ElteDorFan
        RunSelection(5000, 150, PressureType:=Units.PressureType.Total, VariableDrive:=True, MinimumVolumeM3h:=2500)
        Return Selected.Single(Function(f) f.Description = "EDA 500/4")
    End Function

    <Fact>
    Public Sub VariableDriveMeetsEachDutyPointAtItsOwnSpeed()
        Dim Fan = VariableDriveFan()
        Dim MaxPoint = Fan.SelectionInformation.Advanced.ActiveDutyPoint.SelectionData
        Dim MinPoint = Fan.SelectionInformation.Advanced.DutyPoints(1).SelectionData
        ' Each point at its volume, on the lowest drive frequency (0.1 Hz steps below 50 Hz) that gives its Total pressure.
        Assert.Equal(5000.0, MaxPoint.SelectionVolume, 6)
        Assert.Equal(2500.0, MinPoint.SelectionVolume, 6)
        Assert.InRange(MaxPoint.SelectionPressure, 150.0, 152.0)
        Assert.InRange(MinPoint.SelectionPressure, 150.0, 152.0)
        Assert.InRange(MinPoint.SelectionPitchAngle, 25.0, MaxPoint.SelectionPitchAngle - 0.1)
        Assert.InRange(MaxPoint.SelectionPitchAngle, 25.0, 49.9)
        Assert.Equal(Fan.SelectionPitchAngle, MaxPoint.SelectionPitchAngle)
        ' The minimum point takes less power, in the selection's unit (kW), and its SFP follows from it.
        Assert.InRange(MinPoint.SelectionInputPower, 0.01, MaxPoint.SelectionInputPower - 0.01)
        Assert.Equal(MinPoint.SelectionInputPower / (2500 / 3600.0), MinPoint.SelectionSpecificFanPower, 6)
    End Sub

    <Fact>
    Public Sub SpeedControllersOfferTheVariableDriveTheSelectionScreenStartsOn()
        ' The selection screen starts on controller 1 and offers Variable Drive only while it is chosen.
        Using Adapter As New ElteDorDataSetTableAdapters.tSpeedControllerTypeTableAdapter
            Dim Controller = Adapter.GetData().Single(Function(r) r.fSpeedControllerTypeId = 1)
            Assert.True(Controller.fInverter)
        End Using
    End Sub

    <Fact>
    Public Sub ChartDrawsEachVariableDrivePointOnTheCurveOfItsSpeed()
        Dim Fan = VariableDriveFan()

        Using Chart As New ZedGraph.ZedGraphControl()
            Tools.Charting.CreateGraph(Chart, Fan, Nothing)
            Dim Pane = Chart.MasterPane.PaneList(0)
            For Each Point In Fan.SelectionInformation.Advanced.DutyPoints.Select(Function(d) d.SelectionData)
                Dim Drawn = CType(Pane.CurveList.Single(Function(c) c.Label.Text = Point.SelectionPitchAngle.ToString("0.##") & "Hz").Points, ZedGraph.PointPairList)
                Assert.Equal(Point.SelectionPressure, Drawn.InterpolateX(Point.SelectionVolume), 0.5)
                ' Its marker is drawn in front of the requested point at the same place.
                Dim Marker = Pane.CurveList.First(Function(c) c.Points.Count = 1 AndAlso c.Points(0).X = Point.SelectionVolume)
                Assert.Equal(Fan.ChartOptions.ColorDutyPointSelected, CType(Marker, ZedGraph.LineItem).Symbol.Border.Color)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub PerformanceDataIsResampledToThirtyPoints()
        Dim Fan As New ElteDorFan With {.CurveSetId = "CS400", .SelectionSpeed = 1400, .Diameter = 400}
        Using Connection = New Selection().Connection
            Connection.Open()
            Call New DataLayer().GetPerformanceData(Connection, Fan, False)
        End Using

        Dim Curve = Fan.Curves.Curves.Single()
        Assert.Equal(30, Curve.Volume.Length)
        Assert.Equal(0.0, Curve.Volume(0))
        Assert.Equal(8500 / 3600.0, Curve.Volume(29), 9)
        Assert.Equal(300.0, Curve.Pressure(0), 9)
        Assert.Equal(0.0, Curve.Pressure(29), 9)
        Assert.Equal(6, Curve.TestVolume.Length)
        Assert.Equal(540.0, Curve.TestPower(3))
    End Sub

    <Fact>
    Public Sub DriveLossFollowsThePoleTable()
        Dim Fan As New ElteDorFan With {.SelectionPower = 3}
        Fan.SelectionInformation.PowerUnit = Units.PowerUnit.kW

        ' 3 kW: 6 % on the 2-pole table, 9.2 % on the 4-pole one.
        Assert.Equal(0.18, SelectionTools.CalculateDriveLoss(Fan, 2), 9)
        Assert.Equal(0.276, SelectionTools.CalculateDriveLoss(Fan, 4), 9)
    End Sub

    <Fact>
    Public Sub SoundPowerBecomesAWeightedPressureAtADistance()
        Dim Spectrum As New SoundSpectrum(Units.SoundUnit.Lw) With {.Speed = 1400}
        For Band = 0 To 7
            Spectrum.dB(Band) = 80
        Next

        Dim Result = Spectrum.CalculateSpectrum(Units.SoundUnit.LpA, 2800, 2, Units.DistanceUnit.Metre, SoundSpectrum.eDirectivityConstant.Hemispherical)

        ' +50·log10(2) for the doubled speed, 10·log10(2 / (4π·2²)) for 2 m hemispherical, A-weighting per band.
        Dim Expected = 80 + 50 * Math.Log10(2) + 10 * Math.Log10(2 / (4 * Math.PI * 4))
        Assert.Equal(Expected - 26.2, Result.dB(Units.OctaveBand.Octave63), 6)
        Assert.Equal(Expected, Result.dB(Units.OctaveBand.Octave1000), 6)
        Assert.Equal(Units.SoundUnit.LpA, Result.Unit)
    End Sub

    <Fact>
    Public Sub ProjectIsSavedAndReopenedWithOldCodesUpgraded()
        RunSelection(5000, 150)
        Dim Fan = Selected(0)
        CType(Fan.Motors.ActiveMotor, ElteDorMotor).StartTypeId = "1"
        Dim Project As New Project With {.Name = "School"}
        Project.Add(Fan)
        Dim File = Path.GetTempFileName()
        Try
            Helpers.SerializeToFile(Project, File, True, True)
            Dim Reopened As Object = Nothing
            Helpers.DeserializeFromPath(File, Reopened, True)
            Dim Loaded = CType(Reopened, Project)
            Loaded.UpgradeProject()

            Dim LoadedFan = CType(Loaded.FindByGuid(New Guid(Fan.Guid)), ElteDorFan)
            Assert.Equal("School", Loaded.Name)
            Assert.Equal("EDA 400/4", LoadedFan.Description)
            Assert.Equal(Fan.SelectionVolume, LoadedFan.SelectionVolume)
            Assert.Equal("msDOL", CType(LoadedFan.Motors.ActiveMotor, ElteDorMotor).StartTypeId)
        Finally
            IO.File.Delete(File)
        End Try
    End Sub
End Class
