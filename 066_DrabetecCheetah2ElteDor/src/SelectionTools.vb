''' <summary>
''' Estimates the drive loss in kW for a fan's selected power. It converts SelectionPower to kW and
''' builds a cubic spline through fixed power-to-percentage loss tables: the 2-pole table when
''' MatchPole is 2, and the 4-pole table for any other value. It returns PowerKW × factor / 100, so
''' a factor of 6 at 3 kW gives 0.18 kW.
''' </summary>
Public Class SelectionTools

    Public Shared Function CalculateDriveLoss(Fan As ElteDorFan, MatchPole As Integer) As Double

        Dim _TotalDriveLoss As Double
        Dim PowerKW As Double = Conversion.ChangePowerUnit(Fan.SelectionPower, Fan.SelectionInformation.PowerUnit, Constants.PowerUnit.kW)
        Dim power As Double() = {0.2, 0.3, 0.45, 0.6, 0.75, 1.5, 2.2, 3, 4.5, 6, 7.5, 15, 22.5, 30, 45, 60, 75, 150, 225, 300, 450}
        Dim LossFactor4Pole As Double() = {24, 20, 17.5, 15, 14, 11.2, 10, 9.2, 8.4, 7.9, 7.6, 7, 6.6, 6.5, 6.4, 6.3, 6.2, 6, 6, 6, 6}
        Dim LossFactor2Pole As Double() = {15, 13.5, 11.5, 10, 9.2, 7.4, 6.6, 6, 5.6, 5.3, 5.1, 4.6, 4.4, 4.3, 4.2, 4.1, 4, 4, 4, 4, 4}
        Dim Interpolation As CubicSpline
        Dim LossFactor As Double

        If MatchPole = 2 Then
            Interpolation = New CubicSpline(power, LossFactor2Pole)
        Else : Interpolation = New CubicSpline(power, LossFactor4Pole)
        End If

        LossFactor = Interpolation.getValue(PowerKW)
        _TotalDriveLoss = (1 + LossFactor / 100) * PowerKW - PowerKW

        Return _TotalDriveLoss
    End Function

End Class
