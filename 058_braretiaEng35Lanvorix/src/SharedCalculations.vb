''' <summary>
''' Air data and result checks of the plate calculation around CYVELIN; the same steps as the
''' rotor's (RTInterface) for the plate dataset. moAir, moCtrl and moResult are the objects that
''' the derived interface hands to CYVELIN.
''' </summary>
Friend MustInherit Class SharedCalculations

    Protected moCtrl As Object
    Protected moAir As Object
    Protected moResult As Object

    ''' <summary>
    ''' The winter inputs (w fields) are used when sMode is "W" and the summer inputs (s fields)
    ''' otherwise. The barometric input is scaled by 100 into both streams' p(0) and p(2), so 1013
    ''' gives 101300, near the 101325 that FillAirDataERG sets.
    ''' </summary>
    Protected Sub FillAirData(ByVal sMode As String, ByVal oData As IDatasetPT)
        ' The air arrays are reset first, so the flow kind left unset (volume or mass) stays zero
        ' instead of keeping an earlier run's values.
        ClearAir()
        With moAir
            .p(0) = oData.IBPres * 100
            .p(2) = oData.IBPres * 100
            If (sMode = "W") Then
                .T(0) = oData.IT11w
                .T(2) = oData.IT21w
                ' Humidity inputs are percentages and become fractions here, e.g. 45 gives 0.45.
                .rf(0) = oData.IF11w / 100
                .rf(2) = oData.IF21w / 100
                ' A zero in control slot 5 means the flows are given as volume per hour; otherwise
                ' mass flows per hour are divided by 3600, so 7200 gives 2 per second.
                If (moCtrl.values(5) = 0) Then
                    .Vdot_h(0) = oData.IV1w
                    .Vdot_h(3) = oData.IV2w
                Else
                    .mdot(0) = oData.IM1w / 3600
                    .mdot(2) = oData.IM2w / 3600
                End If
                moCtrl.values(8) = oData.IPDifw
            Else
                .T(0) = oData.IT11s
                .T(2) = oData.IT21s
                .rf(0) = oData.IF11s / 100
                .rf(2) = oData.IF21s / 100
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

    ''' <summary>
    ''' Fixed rating conditions (25 °C / 15 % against 5 °C / 50 %); the second-stream flow feeds both streams.
    ''' </summary>
    Protected Sub FillAirDataERG(ByVal oData As IDatasetPT)
        ClearAir()
        With moAir
            .T(0) = 25
            .T(2) = 5
            .rf(0) = 0.15
            .rf(2) = 0.5
            .p(0) = 101325.0
            .p(2) = 101325.0
            If (moCtrl.values(5) = 0) Then
                .Vdot_h(0) = oData.IV2w
                .Vdot_h(3) = oData.IV2w
            Else
                .mdot(0) = oData.IM2w / 3600
                .mdot(2) = oData.IM2w / 3600
            End If
            moCtrl.values(8) = oData.IPDifw
        End With
    End Sub

    ''' <summary>
    ''' Each array is replaced by four zeros, so the fill routines must call this before writing any
    ''' element.
    ''' </summary>
    Private Sub ClearAir()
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
        End With
    End Sub

    ''' <summary>
    ''' The first nonzero error code fails the check, e.g. 3 gives ORState "CYVELIN3" and ORArgs
    ''' "3". Str puts a space before positive numbers, which Trim removes. The doubled braces leave
    ''' a literal {0} in ORInfo for ORArgs. Mode "W" is reported as Winter, "E" as ERG and anything
    ''' else as Summer.
    ''' </summary>
    Protected Function CheckResult(ByVal sMode As String, ByVal oData As IDatasetPT) As Boolean
        For Each dValue As Double In moResult.errorcodes.values
            If (dValue <> 0) Then
                oData.ORType = 1
                oData.ORState = "CYVELIN" & dValue
                oData.ORInfo = String.Format("CYVELIN Error on {0}, Code: {{0}}", IIf(sMode = "W", "Winter", IIf(sMode = "E", "ERG", "Summer")))
                oData.ORArgs = Str(dValue).Trim
                oData.OCalc = 0
                Return False
            End If
        Next
        ' When the error codes are clean, a NaN in any result value still fails the check and is
        ' reported as code 99.
        For Each dValue As Double In moResult.result.values
            If (Double.IsNaN(dValue)) Then
                oData.ORType = 1
                oData.ORState = "CYVELIN" & 99
                oData.ORInfo = String.Format("CYVELIN Error on {0}, Code: {{0}}", IIf(sMode = "W", "Winter", IIf(sMode = "E", "ERG", "Summer")))
                oData.ORArgs = Str(99).Trim
                oData.OCalc = 0
                Return False
            End If
        Next
        oData.ORType = 0
        oData.ORState = "OK"
        oData.OCalc = 1
        Return True
    End Function

End Class
