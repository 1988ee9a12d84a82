''' <summary>
''' Energy use of a selected fan (kWh per hour, per year, cost per year) and its compliance with the
''' ErP fan-efficiency targets (EU 327/2011: 2013 and 2015 efficiency grades N by impeller type and
''' measurement category).
''' </summary>
Public Class EnergyCalculation

    Public Enum ErPImpellerType
        NotSet = 0
        Axial = 1
        ForwardCurvedCentrifugal = 2
        ForwardCurvedContraRotatingCentrifugal = 3
        RadvaneCentrifugal = 4
        BackwardCurvedSingleSkin = 5
        BackwardCurvedDoubleSkin = 6
        BackwardCurvedContraRotating = 7
        ConicalWheel = 8
        VerticalMixedFlow = 9
        ''' <summary>No ErP data for the fan.</summary>
        ErPNotAvail = 10
        ''' <summary>Outside the ErP regulation.</summary>
        notErP = 11
    End Enum

    Public Enum ErPMethod
        Default_V1_0 = 0
        ErP2015 = 1
    End Enum

    <Serializable()>
    Public Class clsEnergyOutput
        Public KWh As Double
        Public KWhPerYear As Double
        Public KWhCostPerYear As Double
    End Class

    <Serializable()>
    Public Class clsErPComplianceOutput
        Public ErPComplient2013 As Boolean
        Public ErPComplient2015 As Boolean
        Public ErPExempt As Boolean
        ''' <summary>Overall efficiency in %: air power over electrical input.</summary>
        Public Efficiency As Double
        Public TargetEfficiency2013 As Double
        Public TargetEfficiency2015 As Double
        ''' <summary>The efficiency grade N the fan reaches (0 when not rated).</summary>
        Public FMEGRating As Double
        Public FMEGRatingString As String = ""

        ''' <summary>The compliance figures as text, for the debug view.</summary>
        Public Function ShowDebug(ByVal Fan As Fan) As String
            Return String.Format("{0}{1}Efficiency: {2:0.0} %{1}Target 2013: {3:0.0} % ({4}){1}Target 2015: {5:0.0} % ({6}){1}{7}{1}Exempt: {8}",
                                 Fan.Description, Environment.NewLine, Efficiency, TargetEfficiency2013, If(ErPComplient2013, "compliant", "not compliant"),
                                 TargetEfficiency2015, If(ErPComplient2015, "compliant", "not compliant"), FMEGRatingString, ErPExempt)
        End Function
    End Class

    Public Output As New clsEnergyOutput
    Public ErPOutput As New clsErPComplianceOutput

    Private ReadOnly PowerType As Constants.EnergyCalculationPowerType
    Private ReadOnly Quantity As Integer
    Private ReadOnly IncludeDriveLoss As Boolean
    Private ReadOnly HoursPerYear As Double
    Private ReadOnly EnergyCost As Double
    Private ReadOnly ImpellerType As ErPImpellerType
    Private ReadOnly InstallationType As String
    Private ReadOnly Method As ErPMethod

    Public Sub New(ByVal PowerType As Constants.EnergyCalculationPowerType, ByVal Quantity As Integer, ByVal IncludeDriveLoss As Boolean,
                   ByVal HoursPerYear As Double, ByVal EnergyCost As Decimal, ByVal ImpellerType As ErPImpellerType,
                   ByVal InstallationType As String, ByVal Method As ErPMethod)
        Me.PowerType = PowerType
        Me.Quantity = Quantity
        Me.IncludeDriveLoss = IncludeDriveLoss
        Me.HoursPerYear = HoursPerYear
        Me.EnergyCost = CDbl(EnergyCost)
        Me.ImpellerType = ImpellerType
        Me.InstallationType = If(InstallationType, "")
        Me.Method = Method
    End Sub

    ''' <summary>Electrical input in kW: the input power, or the shaft power over an assumed 0.8 motor efficiency.</summary>
    Private Function ElectricalInput(ByVal Fan As Fan) As Double
        Dim Unit As Constants.PowerUnit = Fan.SelectionInformation.PowerUnit
        If Fan.SelectionInputPower > 0 Then Return Conversion.ChangePowerUnit(Fan.SelectionInputPower, Unit, Constants.PowerUnit.kW)
        Return Conversion.ChangePowerUnit(Fan.SelectionPower, Unit, Constants.PowerUnit.kW) / 0.8
    End Function

    ''' <summary>Energy per hour, per year and its cost; Options is accepted for callers that pass one and is not used.</summary>
    Public Sub CalculateEnergy(ByVal Fan As Fan, Optional ByVal Options As Object = Nothing)
        Output.KWh = ElectricalInput(Fan) * Quantity
        Output.KWhPerYear = Output.KWh * HoursPerYear
        Output.KWhCostPerYear = Output.KWhPerYear * EnergyCost
    End Sub

    ''' <summary>
    ''' Rates the fan against the ErP targets. Smoke-venting fans and inputs outside 0.125..500 kW are
    ''' exempt; a fan without an impeller type is not rated.
    ''' </summary>
    Public Sub CalculateErP(ByVal Fan As Fan, ByVal SmokeVenting As Boolean, ByVal VariableSpeed As Boolean, ByVal IncludeDriveLossInInput As Boolean)
        ErPOutput = New clsErPComplianceOutput
        Dim Pe As Double = ElectricalInput(Fan)
        If SmokeVenting OrElse Pe < 0.125 OrElse Pe > 500 Then
            ErPOutput.ErPExempt = True
            Return
        End If
        If ImpellerType = ErPImpellerType.NotSet Then Return

        Dim Info As SelectionInformation = Fan.SelectionInformation
        Dim Total As Boolean = InstallationType = "2" OrElse InstallationType = "4" OrElse InstallationType.ToUpperInvariant() = "B" OrElse InstallationType.ToUpperInvariant() = "D"
        Dim Pressure As Double = Conversion.ChangePressureUnit(If(Total, Fan.SelectionTotalPressure, Fan.SelectionStaticPressure), Info.PressureUnit, Constants.PressureUnit.Pascal)
        Dim Volume As Double = Conversion.ChangeVolumeUnit(Fan.SelectionVolume, Info.VolumeUnit, Constants.VolumeUnit.cmps)
        ErPOutput.Efficiency = Volume * Pressure / (Pe * 1000) * 100

        Dim N2013, N2015, Base As Double
        Select Case ImpellerType
            Case ErPImpellerType.Axial
                N2013 = If(Total, 50, 36) : N2015 = If(Total, 58, 40)
                Base = If(Pe <= 10, 2.74 * Math.Log(Pe) - 6.33, 0.78 * Math.Log(Pe) - 1.88)
            Case ErPImpellerType.ForwardCurvedCentrifugal, ErPImpellerType.ForwardCurvedContraRotatingCentrifugal, ErPImpellerType.RadvaneCentrifugal
                N2013 = If(Total, 42, 37) : N2015 = If(Total, 49, 44)
                Base = If(Pe <= 10, 2.74 * Math.Log(Pe) - 6.33, 0.78 * Math.Log(Pe) - 1.88)
            Case ErPImpellerType.ConicalWheel, ErPImpellerType.VerticalMixedFlow
                N2013 = If(Total, 58, 47) : N2015 = If(Total, 62, 50)
                Base = If(Pe <= 10, 4.56 * Math.Log(Pe) - 10.5, 1.1 * Math.Log(Pe) - 2.6)
            Case Else
                N2013 = If(Total, 61, 58) : N2015 = If(Total, 64, 62)
                Base = If(Pe <= 10, 4.56 * Math.Log(Pe) - 10.5, 1.1 * Math.Log(Pe) - 2.6)
        End Select
        ErPOutput.TargetEfficiency2013 = Base + N2013
        ErPOutput.TargetEfficiency2015 = Base + N2015
        ErPOutput.FMEGRating = Math.Floor(ErPOutput.Efficiency - Base)
        ErPOutput.FMEGRatingString = "FMEG " & ErPOutput.FMEGRating.ToString("0")
        ErPOutput.ErPComplient2013 = ErPOutput.Efficiency >= ErPOutput.TargetEfficiency2013
        ErPOutput.ErPComplient2015 = ErPOutput.Efficiency >= ErPOutput.TargetEfficiency2015
    End Sub
End Class
