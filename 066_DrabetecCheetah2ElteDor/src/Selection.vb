' Runs a fan selection against the ElteDor database and screens each candidate fan that DataLayer
' reports through its OnFanData event. Selection opens the shared Connection, zeroes ResultCount,
' calls DataLayer.GetData and closes the connection in a Finally; the handler's motor, curve and
' sound queries reuse that connection, so they only work while it is open. For each fan the
' handler runs the aerodynamic check for one or two duty points, then motor choice, the
' direct-drive motor curve check, accessory pruning, sound, and energy and ErP figures, skipping
' later steps once one rejects the fan. Each fan ends in OnFanSelected or OnFanUnSelected, and
' OnFanSelectionComplete reports how many were selected.
Imports Drabetec.Cheetah2.Constants

Public Class Selection

    ''' <summary>
    ''' Declared WithEvents so that OnFanData below can handle this instance's OnFanData event
    ''' through its Handles clause.
    ''' </summary>
    Private WithEvents DataLayer As New DataLayer
    Public Connection As New SqliteConnection(My.Settings.ElteDorConnectionString)

    ''' <summary>
    ''' Cancel is ByRef, so a subscriber can set it, and the value flows back through OnFanData's
    ''' own ByRef Cancel to the DataLayer event.
    ''' </summary>
    Public Event OnFanSelected(ByVal Fan As ElteDorFan, ByRef Cancel As Boolean)
    Public Event OnFanUnSelected(ByVal Fan As ElteDorFan, ByRef Cancel As Boolean)
    Public Event OnFanSelectionComplete(ByVal ResultCount As Integer)
    ''' <summary>
    ''' Set on each Selection call and read by OnFanData; when it is False, no aerodynamic check
    ''' runs and fans go straight to motor selection.
    ''' </summary>
    Dim AeroDynamic As Boolean

    ''' <summary>
    ''' Counts only the fans that reach OnFanSelected, whether or not a subscriber sets Cancel; it
    ''' is reset at the start of each Selection call.
    ''' </summary>
    Public ResultCount As Integer = 0
    Public Debug As Boolean = False

    Private Sub OnFanData(ByVal Fan As ElteDorFan, ByRef Cancel As Boolean) Handles DataLayer.OnFanData
        Dim SuitableFan = True

        ' Set first, ahead of every selection step below, so the K factor of the fan's accessories
        ' is in place when those steps run.
        Fan.SelectionInformation.DynamicPressureFactor = Fan.Accessories.KFactor 'Pass K Factor

        'Do Aerodynamic Selection, if there is a valid volume and the user has selected the option.
        If AeroDynamic And Fan.SelectionInformation.Volume > 0 Then

            Dim AeroDynamicSelection As New AeroDynamicSelection()

            ' Only counts of one and two are handled; with no duty points or more than two, no
            ' aerodynamic check runs and SuitableFan stays True.
            If Fan.SelectionInformation.Advanced.DutyPoints.Count = 1 Then

                'Single Duty Point\Other
                SuitableFan = AeroDynamicSelection.AerodynamicSelection(Fan, Fan.SelectionInformation) = Constants.SelectionResult.Selected

            ElseIf Fan.SelectionInformation.Advanced.DutyPoints.Count = 2 Then

                ' The active duty point is checked last, and the other of the two points becomes
                ' the primary.
                Dim DutyPointSelect = Fan.SelectionInformation.Advanced.ActiveDutyPoint

                'Main Duty Point
                Dim PrimaryDutyPoint = (From DutyPoint As DutyPoint In Fan.SelectionInformation.Advanced.DutyPoints _
                                        Where Not Equals(DutyPoint, DutyPointSelect) _
                                        Select DutyPoint).First

                PrimaryDutyPoint.PreventRecalculation = True
                DutyPointSelect.PreventRecalculation = True

                ' Not binds tighter than Or, so this reads (not interpolating, or using a VFD) and
                ' not UHD; such fans are then intercepted at constant design volume.
                If (Not Fan.Interpolation Or Fan.UsingVFD) And Not Fan.SelectionInformation.SelectionType = Constants.SelectionType.UHD Then
                    Fan.SelectionInformation.InterceptionType = Constants.InterceptionType.x_at_Design_Volume
                End If

                AeroDynamicSelection = New AeroDynamicSelection()
                SuitableFan = AeroDynamicSelection.AerodynamicSelection(Fan, Fan.SelectionInformation) = Constants.SelectionResult.Selected

                ' Set after the overall selection, so the per-duty-point calls that follow run
                ' with the selected curve locked.
                Fan.SelectionInformation.LockSelectedCurveMultiDuties = True

                If SuitableFan Then
                    If Fan.UsingVFD Then

                        ' DutyPointSelect goes into the primary drabetecer and PrimaryDutyPoint
                        ' into the secondary one. The outcome is read back from
                        ' Fan.SelectionResult.
                        SecondPointTargetCurve(Fan, DutyPointSelect, PrimaryDutyPoint, AeroDynamicSelection)
                        SuitableFan = Fan.SelectionResult = Constants.SelectionResult.Selected

                    Else

                        ' Turning UHD into Pitch, with the pitch the overall selection chose,
                        ' changes the shared SelectionInformation, so the call on DutyPointSelect
                        ' below also runs as a Pitch selection at that angle.
                        If Fan.SelectionInformation.SelectionType = Constants.SelectionType.UHD Then
                            Fan.SelectionInformation.SelectionType = Constants.SelectionType.Pitch
                            Fan.SelectionInformation.PitchSpecified = Fan.SelectionPitchAngle
                        End If

                        SuitableFan = AeroDynamicSelection.AerodynamicSelection(Fan, Fan.SelectionInformation, PrimaryDutyPoint) = Constants.SelectionResult.Selected

                        ' All three conditions must hold; for example, RejectionResult 1000 with
                        ' SelectionPressure 0 leaves the fan rejected.
                        If Not SuitableFan And PrimaryDutyPoint.SelectionData.RejectionResult = 1000 And PrimaryDutyPoint.SelectionData.SelectionPressure > 0 And PrimaryDutyPoint.SelectionData.SelectionVolume > 0 Then
                            ' Speed change Reason form primary duty point, don't reject the fan, because of the secondary duty point.
                            SuitableFan = True
                            Fan.SelectionResult = Constants.SelectionResult.Selected
                        End If

                    End If

                    ' The active point is checked only after the primary passes or is tolerated,
                    ' and this also covers the VFD path after SecondPointTargetCurve.
                    If SuitableFan Then
                        SuitableFan = AeroDynamicSelection.AerodynamicSelection(Fan, Fan.SelectionInformation, DutyPointSelect) = Constants.SelectionResult.Selected
                    End If

                End If

            End If

            ' Bounds are exclusive: a wide-open volume of 30 or 80 gives False and 55 gives True.
            If SuitableFan Then Fan.RecommendedOperatingRange = (Fan.SelectionWideOpenVolume > 30 And Fan.SelectionWideOpenVolume < 80)

        End If

        If SuitableFan Then
            'Find The Motors
            SuitableFan = DataLayer.MotorSelection(Fan, Connection) > 0
            ' Code 7000 is set when the motor query returns zero matches.
            If Not SuitableFan Then
                Fan.RejectionText = "7000 - No Motor Found"
                Fan.RejectionResult = 7000
                SuitableFan = False
            End If

            ' AndAlso skips the curve check once motor selection has already failed; only
            ' direct-drive fans are checked.
            If SuitableFan AndAlso Fan.SelectionInformation.DriveType = Constants.DriveType.Direct_Drive Then
                ' Check Motor Curve
                SuitableFan = DataLayer.CheckMotorCurve(Fan, Connection)
                If Not SuitableFan Then
                    Fan.RejectionText = "7001 - Failed Motor Curve Check"
                    Fan.RejectionResult = 7001
                    SuitableFan = False
                End If
            End If

            If SuitableFan Then
                ' Remove Accessories that do not match with the motors phase or their power range.
                Dim ActiveMotor = CType(Fan.Motors.ActiveMotor, ElteDorMotor)

                ' Walks from the end, so removing index Item never shifts an index still to be
                ' visited.
                For Item = Fan.Accessories.Count - 1 To 0 Step -1
                    Dim Accessory = CType(Fan.Accessories(Item), ElteDorAccessory)

                    ' A phase of 0 means the accessory fits any motor phase; for example, a
                    ' phase-3 accessory on a phase-1 motor is removed.
                    If Accessory.Phase > CType(0, Short) Then
                        If Accessory.Phase = ActiveMotor.Phase Then
                            ' Phase Match'd - So Accessory stays
                        Else
                            ' Phase Dont Match - so Accessory is Removed
                            Fan.Accessories.Accessories.RemoveAt(Item)
                            ' Skips the watt checks, so the same index is never removed twice.
                            Continue For
                        End If
                    End If

                    ' A zero bound means no limit on that side, and ElseIf removes an item at most
                    ' once; for example, a minimum of 750 against a 550 W motor removes it.
                    If (Accessory.MinimumMotorWatts > 0) AndAlso (Accessory.MinimumMotorWatts > ActiveMotor.RatedPower) Then
                        ' Accessory Power is too high for motor
                        Fan.Accessories.Accessories.RemoveAt(Item)
                    ElseIf (Accessory.MaximumMotorWatts > 0) AndAlso (Accessory.MaximumMotorWatts < ActiveMotor.RatedPower) Then
                        ' Accessory Power is too low for motor
                        Fan.Accessories.Accessories.RemoveAt(Item)
                    End If

                Next

            End If

        End If

        If SuitableFan Then
            'Sound 
            DataLayer.SoundSelection(Fan, Connection)
        End If

        'Perform Energy Calculations and assign ERP status
        If SuitableFan Then
            ' Any exception here only sets ERP to "Fail" and leaves the fan suitable, so it is
            ' still raised as selected.
            Try
                Dim selInfo = CType(Fan.SelectionInformation, ElteDorSelectionInformation)

                ' Yearly running hours are hours per day times days per year; for example, 8 x 250
                ' = 2000.
                Dim ECalc = New EnergyCalculation(
                Constants.EnergyCalculationPowerType.Sound_Power_Level,
                1,
                False,
                selInfo.WorkingHoursPerDay * selInfo.WorkingDaysPerYear,
                selInfo.EnergyCost,
                Fan.ERPFanType,
                Fan.InstallationTypeId,
                EnergyCalculation.ErPMethod.Default_V1_0)

                ECalc.CalculateEnergy(Fan)

                With ECalc.Output
                    Fan.KWh = .KWh
                    Fan.KWhCostPerYear = CDec(.KWhCostPerYear)
                    Fan.KWhPerYear = .KWhPerYear
                End With

                'ERPCalculation
                ECalc.CalculateErP(Fan, selInfo.SmokeVentingId = "100", (selInfo.InterpolationType = Constants.InterpolationType.X_At_Design_Volume Or selInfo.InterpolationType = Constants.InterpolationType.X_At_Specified_Volume), False)

                With ECalc.ErPOutput

                    ' The 2015 result wins over 2013, then Exempt; the FMEG text is appended only
                    ' when the rating is positive, giving for example "2015 - " followed by the
                    ' rating string.
                    If .ErPComplient2015 Then
                        Fan.ERP = "2015"
                        If .FMEGRating > 0 Then Fan.ERP += " - " & ECalc.ErPOutput.FMEGRatingString
                    ElseIf .ErPComplient2013 Then
                        Fan.ERP = "2013"
                        If .FMEGRating > 0 Then Fan.ERP += " - " & ECalc.ErPOutput.FMEGRatingString
                    ElseIf .ErPExempt Then
                        Fan.ERP = "Exempt"
                    Else
                        Fan.ERP = "Fail - " & ECalc.ErPOutput.FMEGRatingString
                    End If

                End With

                Fan.ErPOutput = ECalc.ErPOutput

            Catch ex As Exception
                Fan.ERP = "Fail"
            End Try
        End If

        'Return Result
        If SuitableFan Then
            ' The same ByRef Cancel received from DataLayer is passed on, so a subscriber's choice
            ' reaches the event source.
            RaiseEvent OnFanSelected(Fan, Cancel)
            ResultCount += 1
        Else
            RaiseEvent OnFanUnSelected(Fan, Cancel)
        End If

    End Sub


    ''' <summary>
    ''' Sets the pitch, curve index and results of the duty points for the VFD two-point case, and
    ''' marks the fan rejected when the secondary point cannot be intercepted.
    ''' </summary>
    Private Sub SecondPointTargetCurve(ByVal fan As ElteDorFan, ByVal primaryDutyPoint As DutyPoint, ByVal secondaryDutyPoint As DutyPoint, ByVal aeroDynamicSelection As AeroDynamicSelection)

        Dim Info As ElteDorSelectionInformation = CType(fan.SelectionInformation, ElteDorSelectionInformation)
        Dim SelectCurveIndex As Integer = fan.Curves.SelectedCurve.Index
        Dim InterceptCurveIndex As Integer
        Dim Curve1, Curve2, NewCurve As Curve

        ' Pressure is worked in Pa, as the curves hold it, and volume in actual m3/s.
        Dim SelectPressure As Double = ChangePressureUnit(primaryDutyPoint.Pressure, Info.PressureUnit, PressureUnit.Pascal)

        Dim SpeedChangeFirstPoint As Boolean
        Dim SingleCurve = fan.Curves.Curves(SelectCurveIndex)

        ' The primary point's volume is brought to actual m3/s under the selection's conditions,
        ' to match the curve data.
        Dim Volume As Double = ChangeVolumeUnit(primaryDutyPoint.Volume, Info.VolumeUnit, VolumeUnit.m3sec, Info.VolumeType, VolumeType.Actual, Info.Conditions)
        Dim TargetVolume As Double = Volume
        Dim TargetPressure As Double = SelectPressure

        'Point Change
        If primaryDutyPoint.SelectionData.SelectionSpeed > 1 And SingleCurve.Speed > 1 Then
            TargetVolume = TargetVolume * SingleCurve.Speed / primaryDutyPoint.SelectionData.SelectionSpeed
            TargetPressure = TargetPressure * (SingleCurve.Speed / primaryDutyPoint.SelectionData.SelectionSpeed) ^ 2
        End If
        ' The > 1 guards skip a scaling whenever either speed or diameter is 0 or 1.
        If fan.Diameter > 1 And SingleCurve.Diameter > 1 Then
            TargetVolume = TargetVolume * (SingleCurve.Diameter / fan.Diameter) ^ 3
            TargetPressure = TargetPressure * (SingleCurve.Diameter / fan.Diameter) ^ 2
        End If

        Select Case Info.InterpolationType
            Case Constants.InterpolationType.X_At_Design_Volume

                Dim Reject As Boolean = False

                ' InterceptCurveIndex starts at 0, so for any other selection type it stays 0 and
                ' the point is rejected below.
                If Info.SelectionType = Constants.SelectionType.Pitch Or Info.SelectionType = Constants.SelectionType.ISW_NB Or Info.SelectionType = Constants.SelectionType.ISWR_NB Or Info.SelectionType = Constants.SelectionType.ISWR_DB Then
                    InterceptCurveIndex = SelectCurveIndex
                End If

                ' The selected curve is paired with the one below it; an index of 0 has no lower
                ' neighbour and is rejected.
                If InterceptCurveIndex > 0 Then
                    Curve1 = fan.Curves(InterceptCurveIndex)
                    Curve2 = fan.Curves(InterceptCurveIndex - 1)
                ElseIf InterceptCurveIndex > -1 Then
                    Reject = True
                End If

                ' In this case fan.SelectionResult is not written, so the caller's check sees the
                ' value that is already there.
                If Not Reject Then
                    primaryDutyPoint.SelectionData.SelectionCurveInterpolationIndex = InterceptCurveIndex

                    'Work out Pitch Angle

                    If Info.SelectionType = Constants.SelectionType.Pitch Or Info.SelectionType = Constants.SelectionType.ISW_NB Then
                        primaryDutyPoint.SelectionData.SelectionPitchAngle = Info.PitchSpecified
                    ElseIf Info.SelectionType = Constants.SelectionType.ISWR_NB Or Info.SelectionType = Constants.SelectionType.ISWR_DB Then
                        primaryDutyPoint.SelectionData.SelectionPitchAngle = fan.Curves(Info.IndexSpecified).PitchAngle1
                    Else
                        ' The scaled volume's fraction between the two curves' intercept volumes
                        ' sets the pitch; for example, volumes 2 and 4 with 3 give 0.5, and
                        ' pitches 20 and 30 give 25.
                        Dim inPerc As Double = (Volume * (SingleCurve.Speed / primaryDutyPoint.SelectionData.SelectionSpeed) * (SingleCurve.Diameter / fan.Diameter) ^ 3 - Curve2.InterceptVolume) / (Curve1.InterceptVolume - Curve2.InterceptVolume)
                        primaryDutyPoint.SelectionData.SelectionPitchAngle = Curve2.PitchAngle1 + (Curve1.PitchAngle1 - Curve2.PitchAngle1) * inPerc
                        ' Snaps to the step grid with Math.Round's banker's rounding; for example,
                        ' 25 with a step of 2 gives 12.5, rounded to 12, so 24.
                        If Info.PitchAngleStepping > 0 Then primaryDutyPoint.SelectionData.SelectionPitchAngle = Math.Round(primaryDutyPoint.SelectionData.SelectionPitchAngle / Info.PitchAngleStepping) * Info.PitchAngleStepping
                    End If

                End If

            Case Constants.InterpolationType.X_At_Specified_Volume
                Dim Reject As Boolean = False

                Curve1 = fan.Curves(SelectCurveIndex)
                ' A selected curve that meets the duty (100 or more) becomes the upper bound, with
                ' the curve below it; otherwise it becomes the lower bound, with the next curve
                ' up.
                If Curve1.InterceptDuty >= 100 Then
                    If SelectCurveIndex > 0 Then
                        Curve2 = fan.Curves(SelectCurveIndex - 1)
                    Else
                        ' Rejecting here only skips the work and leaves fan.SelectionResult as it
                        ' was.
                        Reject = True
                    End If
                Else
                    Curve2 = Curve1
                    If SelectCurveIndex < fan.Curves.Count - 1 Then
                        Curve1 = fan.Curves(SelectCurveIndex + 1)
                    Else
                        Reject = True
                    End If
                End If

                If Not Reject Then


                    ' The first pitch step that meets the duty sets the primary point's pitch and
                    ' index; if none does, they are not changed here.
                    For Each NewCurve In PitchStepCurves(Curve1, Curve2, Info.PitchAngleStepping)

                        'Intercept Reject
                        Select Case Info.InterceptionType
                            Case Constants.InterceptionType.x_at_Design_Static_Pressure, Constants.InterceptionType.x_at_Design_Specific_Pressure
                                If Info.InterceptionType = Constants.InterceptionType.x_at_Design_Static_Pressure Then
                                    aeroDynamicSelection.InterceptConstantSystem(NewCurve, fan.Curves, TargetVolume, TargetPressure, SpeedChangeFirstPoint)
                                ElseIf Info.InterceptionType = Constants.InterceptionType.x_at_Design_Specific_Pressure Then
                                    aeroDynamicSelection.InterceptConstantPressure(NewCurve, fan.Curves, TargetVolume, TargetPressure, SpeedChangeFirstPoint)
                                End If
                                If NewCurve.InterceptOK Then
                                    ' Pressure-based interception is judged on InterceptDuty, and
                                    ' constant-volume interception below on InterceptPressureDuty.
                                    If NewCurve.InterceptDuty >= 100 Then
                                        primaryDutyPoint.SelectionData.SelectionCurveInterpolationIndex = Curve1.Index
                                        primaryDutyPoint.SelectionData.SelectionPitchAngle = NewCurve.PitchAngle1
                                        Exit For
                                    End If
                                End If

                            Case Constants.InterceptionType.x_at_Design_Volume
                                aeroDynamicSelection.InterceptConstantVolume(NewCurve, fan.Curves, TargetVolume, TargetPressure, SpeedChangeFirstPoint)
                                If NewCurve.InterceptOK Then
                                    If NewCurve.InterceptPressureDuty >= 100 Then
                                        primaryDutyPoint.SelectionData.SelectionCurveInterpolationIndex = Curve1.Index

                                        primaryDutyPoint.SelectionData.SelectionPitchAngle = NewCurve.PitchAngle1
                                        Exit For
                                    End If
                                End If

                        End Select


                    Next

                    'Calculate Secondary Dutypoint
                    Dim DutyVolume2 = ChangeVolumeUnit(secondaryDutyPoint.Volume, Info.VolumeUnit, VolumeUnit.m3sec, Info.VolumeType, VolumeType.Actual, Info.Conditions)
                    Dim DutyPressure2 As Double = ChangePressureUnit(secondaryDutyPoint.Pressure, Info.PressureUnit, PressureUnit.Pascal)
                    ' The secondary point is intercepted at its volume on the lowest pitch (speed) of
                    ' the same steps that meets its pressure, or on the last one tried.
                    For Each NewCurve In PitchStepCurves(Curve1, Curve2, Info.PitchAngleStepping)
                        aeroDynamicSelection.InterceptConstantVolume(NewCurve, fan.Curves, DutyVolume2, DutyPressure2, SpeedChangeFirstPoint)
                        If NewCurve.InterceptOK AndAlso NewCurve.InterceptPressureDuty >= 100 Then Exit For
                    Next

                    ' After the loop, NewCurve holds the curve that met the pressure or the last
                    ' step tried, so a failed final step rejects the fan.
                    If Not NewCurve.InterceptOK OrElse NewCurve.InterceptVolume = 0 Then
                        fan.SelectionResult = Constants.SelectionResult.Rejected
                    Else

                        secondaryDutyPoint.SelectionData.SelectionCurveInterpolationIndex = Curve1.Index
                        secondaryDutyPoint.SelectionData.SelectionPitchAngle = NewCurve.PitchAngle1

                        ' The intercept volume is converted back from m3/s into the user's volume
                        ' unit.
                        secondaryDutyPoint.SelectionData.SelectionVolume = ChangeVolumeUnit(NewCurve.InterceptVolume, VolumeUnit.m3sec, Info.VolumeUnit)
                        ' The pressure of the duty's type (static, or total for a Total duty): its share of the duty's pressure.
                        secondaryDutyPoint.SelectionData.SelectionPressure = ChangePressureUnit(NewCurve.InterceptPressureDuty / 100 * DutyPressure2, PressureUnit.Pascal, Info.PressureUnit)

                        secondaryDutyPoint.SelectionData.SelectionPower = ChangePowerUnit(NewCurve.InterceptPower, PowerUnit.Watt, Info.PowerUnit)
                        secondaryDutyPoint.SelectionData.SelectionInputPower = ChangePowerUnit(NewCurve.InterceptInputPower, PowerUnit.Watt, Info.PowerUnit)

                        ' The speed is taken as the intercept RPM of the chosen step.
                        secondaryDutyPoint.SelectionData.SelectionSpeed = NewCurve.InterceptRPM

                        Dim SpecificFanPower As Double = 0
                        ' Input power in the kW-based unit is divided by the actual m3/s volume;
                        ' for example, 1.5 at 0.75 m3/s gives 2.
                        SpecificFanPower = ChangePowerUnit(secondaryDutyPoint.SelectionData.SelectionInputPower, Info.PowerUnit, PowerUnit.kw_per_m3_s) / NewCurve.InterceptVolume
                        secondaryDutyPoint.SelectionData.SelectionSpecificFanPower = SpecificFanPower

                    End If


                End If

        End Select

    End Sub

    ''' <summary>
    ''' The curves between Curve2 and Curve1 at each pitch (or drive speed) step, in order. Stepping must be positive here.
    ''' Pitches run from Curve2 upward and go one step past Curve1. For example, 20 to 30 with a step of 5 tries 20,
    ''' 25, 30 and 35.
    ''' </summary>
    Private Shared Iterator Function PitchStepCurves(ByVal Curve1 As Curve, ByVal Curve2 As Curve, ByVal Stepping As Double) As IEnumerable(Of Curve)
        For PitchLoaded = 0 To CInt(Math.Floor((Curve1.PitchAngle1 - Curve2.PitchAngle1) / Stepping)) + 1
            ' The loop counter starts from Curve2's pitch, but rounding snaps it to a multiple of
            ' Stepping; for example, a start of 21 with a step of 5 gives 4.2, rounded to 4, so
            ' 20, and 22.5 gives 4.5, rounded to 4, so also 20.
            Dim PitchAngle As Double = Math.Round((Curve2.PitchAngle1 + PitchLoaded * Stepping) / Stepping) * Stepping
            ' Interpolation always uses the design-volume type, whatever the selection's own type
            ' is.
            Yield Interpolation.InterpolateCurve(Curve1, Curve2, PitchAngle, Constants.InterpolationType.X_At_Design_Volume)
        Next
    End Function

    ''' <summary>
    ''' Returns the fan that DataLayer.GetData yields for this search, or Nothing when GetData
    ''' throws, in which case the exception propagates after the connection is closed.
    ''' </summary>
    Public Function Selection(ByVal Info As ElteDorSelectionInformation, ByVal Accessories As Accessories, Optional ByVal DoAeroDynamic As Boolean = True) As ElteDorFan
        Selection = Nothing
        Try
            'Call Selection Aero Dynamic Function
            AeroDynamic = DoAeroDynamic

            ' New selection so reset the result count
            Connection.Open()
            ' Zeroed before GetData because the OnFanData handler adds to it for each selected
            ' fan.
            ResultCount = 0
            Selection = DataLayer.GetData(Info, Accessories, Connection, True)

            ' Not raised if GetData throws, so subscribers only see complete counts.
            RaiseEvent OnFanSelectionComplete(ResultCount)
        Finally
            ' Runs even when Open or GetData fails, so the shared connection is never left open
            ' between calls.
            Connection.Close()
        End Try
    End Function


End Class
