' Loads inlet air conditions into the shared moAir state before a calculation. Afterwards it
' copies moResult's error status into the dataset. FillAirData takes its readings from the dataset
' in either winter or summer form. FillAirDataERG uses fixed conditions with the dataset's flows.
' Both choose volume or mass flow by moCtrl.values(5) and write a pressure difference into
' moCtrl.values(8).
#Region "Import"
Imports System.Math
#End Region

Partial Friend Class RTInterface
#Region "Fields"
#End Region
#Region "Private"
    Private Sub FillAirData(sMode As String, ByVal oData As IDatasetRT)
        With moAir

            ' Every array is recreated as four zeros so no value from an earlier call survives;
            ' only the slots set below become nonzero.
            .Vdot_h = New Double() {0, 0, 0, 0}
            .Vdot = New Double() {0, 0, 0, 0}
            .mdot = New Double() {0, 0, 0, 0}
            .T = New Double() {0, 0, 0, 0}
            .x = New Double() {0, 0, 0, 0}
            .xliquid = New Double() {0, 0, 0, 0}
            .h = New Double() {0, 0, 0, 0}
            .rho = New Double() {0, 0, 0, 0}
            .p = New Double() {0, 0, 0, 0}
            .v = New Double() {0, 0, 0, 0}
            .rf = New Double() {0, 0, 0, 0}

            If (sMode = "W") Then
                .T(0) = oData.IT11w
                .T(2) = oData.IT21w
                ' Percent becomes a fraction, so 45 gives 0.45.
                .rf(0) = oData.IF11w / 100
                .rf(2) = oData.IF21w / 100
                ' Scaling by 100 turns 1013.25 into 101325, the same magnitude FillAirDataERG sets
                ' directly.
                .p(0) = oData.IBPres * 100
                .p(2) = oData.IBPres * 100
                ' Zero selects volume flow, filling Vdot_h slots 0 and 3; any other value selects
                ' mass flow in mdot slots 0 and 2.
                If (moCtrl.values(5) = 0) Then
                    .Vdot_h(0) = oData.IV1w
                    .Vdot_h(3) = oData.IV2w
                Else
                    ' Dividing by 3600 turns an hourly figure into a per-second one, so 7200 gives
                    ' 2.
                    .mdot(0) = oData.IM1w / 3600
                    .mdot(2) = oData.IM2w / 3600
                End If
                moCtrl.values(8) = oData.IPDifw
            Else
                .T(0) = oData.IT11s
                .T(2) = oData.IT21s
                .rf(0) = oData.IF11s / 100
                .rf(2) = oData.IF21s / 100
                .p(0) = oData.IBPres * 100
                .p(2) = oData.IBPres * 100
                If (moCtrl.values(5) = 0) Then
                    .Vdot_h(0) = oData.IV1s
                    .Vdot_h(3) = oData.IV2s
                Else
                    .mdot(0) = oData.IM1s / 3600
                    .mdot(2) = oData.IM2s / 3600
                End If
                moCtrl.values(8) = oData.IPDifs
            End If
        End With
    End Sub
    Private Sub FillAirDataERG(ByVal oData As IDatasetRT)
        With moAir

            .Vdot_h = New Double() {0, 0, 0, 0}
            .Vdot = New Double() {0, 0, 0, 0}
            .mdot = New Double() {0, 0, 0, 0}
            .T = New Double() {0, 0, 0, 0}
            .x = New Double() {0, 0, 0, 0}
            .xliquid = New Double() {0, 0, 0, 0}
            .h = New Double() {0, 0, 0, 0}
            .rho = New Double() {0, 0, 0, 0}
            .p = New Double() {0, 0, 0, 0}
            .v = New Double() {0, 0, 0, 0}
            .rf = New Double() {0, 0, 0, 0}

            ' These conditions are constants and ignore the dataset; only flows and pressure
            ' difference come from it.
            .T(0) = 25
            .T(2) = 5
            .rf(0) = 0.15
            .rf(2) = 0.5
            .rho(0) = 1.2
            .rho(2) = 1.2
            .p(0) = 101325.0
            .p(2) = 101325.0
            If (moCtrl.values(5) = 0) Then
                ' Both streams get the same value.
                .Vdot_h(0) = oData.IV2w
                .Vdot_h(3) = oData.IV2w
            Else
                .mdot(0) = oData.IM2w / 3600
                .mdot(2) = oData.IM2w / 3600
            End If
            moCtrl.values(8) = oData.IPDifw
            ' This overwrites the previous line, so values(8) ends up holding IPDifs.
            moCtrl.values(8) = oData.IPDifs
        End With
    End Sub
    Private Function CheckResult(sMode As String, ByVal oData As IDatasetRT) As Boolean
        ' Error codes are checked before results, and the first nonzero code is the one reported.
        For Each dValue As Double In moResult.errorcodes.values
            If (dValue <> 0) Then
                oData.ORType = 1
                oData.ORState = "CYVELIN" & dValue
                ' The doubled braces leave a literal {0} in ORInfo, while the code itself goes to
                ' ORArgs; "E" reads ERG, anything but "W" or "E" reads Summer.
                oData.ORInfo = String.Format("CYVELIN Error on {0}, Code: {{0}}", IIf(sMode = "W", "Winter", IIf(sMode = "E", "ERG", "Summer")), dValue)
                oData.ORArgs = Str(dValue).Trim
                oData.OCalc = 0
                Return False
            End If
        Next
        For Each dValue As Double In moResult.result.values
            If (Double.IsNaN(dValue)) Then
                oData.ORType = 1
                ' A NaN result is reported under the fixed code 99.
                oData.ORState = "CYVELIN" & 99
                oData.ORInfo = String.Format("CYVELIN Error on {0}, Code: {{0}}", IIf(sMode = "W", "Winter", IIf(sMode = "E", "ERG", "Summer")))
                oData.ORArgs = Str(99).Trim
                oData.OCalc = 0
                Return False
            End If
        Next
        ' Success is reached only when no error code is nonzero and no result is NaN; empty
        ' collections also pass.
        oData.ORType = 0
        oData.ORState = "OK"
        oData.OCalc = 1
        Return True
    End Function
#End Region
End Class
