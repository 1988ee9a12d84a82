' Copies one finished calculation held in moResult into a dataset's output fields, rounding and
' scaling each value for display. The single method runs once per mode. "W" fills the w-suffixed
' fields and any other mode fills the s-suffixed fields. Both modes read the same air arrays at
' indices 0 to 3 and the same result.values slots. Fields shared by both modes, such as ODPdifP,
' OBWidth and OLClass, are written in W mode, and in the other mode only when IActivew is 0. The
' energy block runs in W mode or when IActives is -1.
Option Strict Off
Option Explicit On

Imports System.Math
Imports SpreadsheetGear

Partial Friend Class PTInterface
    Inherits SharedCalculations


    ''' <summary>
    ''' Reads the class field moResult, which must already hold a result. oData must not be Nothing,
    ''' since properties are set on it directly.
    ''' </summary>
    Private Sub FillResultData(ByVal sMode As String, ByVal oData As IDatasetPT)


        Dim iIndex As Integer
        Dim odata2 As IDatasetPT
        ' odata2 refers to the same object as oData, so every assignment lands in the caller's
        ' dataset.
        odata2 = oData

        ' Any value other than exactly "W", including an empty string, takes the Else branch.
        If sMode = "W" Then

            'Rated

            'STD C4
            odata2.OV2w = Round(moResult.air.Vdot_h(2) * 3600, 0)
            ' Flows are multiplied by 3600 and rounded to whole numbers, so 0.5 becomes 1800.
            odata2.OV1w = Round(moResult.air.Vdot_h(0) * 3600, 0)
            odata2.OM2w = Round(moResult.air.mdot(2) * 3600, 0)
            odata2.OM1w = Round(moResult.air.mdot(0) * 3600, 0)
            odata2.OS21w = Round(moResult.air.rho(2), 2)
            odata2.OS11w = Round(moResult.air.rho(0), 2)
            odata2.OS22w = Round(moResult.air.rho(3), 2)
            odata2.OS12w = Round(moResult.air.rho(1), 2)
            ' Fractions in rf are shown as percent with one decimal, so 0.456 becomes 45.6.
            odata2.OF21w = Round(moResult.air.rf(2) * 100, 1)
            odata2.OF11w = Round(moResult.air.rf(0) * 100, 1)
            odata2.OT21w = Round(moResult.air.T(2), 1)
            odata2.OT11w = Round(moResult.air.T(0), 1)

            ' Values in x are scaled by 1000, so 0.00834 becomes 8.3.
            odata2.OX21w = Round(moResult.air.x(2) * 1000, 1)
            odata2.OX11w = Round(moResult.air.x(0) * 1000, 1)
            odata2.OX22w = Round(moResult.air.x(3) * 1000, 1)
            odata2.OX12w = Round(moResult.air.x(1) * 1000, 1)
            odata2.OF22w = Round(moResult.air.rf(3) * 100, 1)
            odata2.OF12w = Round(moResult.air.rf(1) * 100, 1)
            odata2.OT22w = Round(moResult.air.T(3), 1)
            odata2.OT12w = Round(moResult.air.T(1), 1)

            ' Velocity is taken only at indices 2 and 0, unlike the other air values, which use
            ' all four.
            odata2.OVel2w = Round(moResult.air.v(2), 1)
            odata2.OVel1w = Round(moResult.air.v(0), 1)

            ' Efficiencies are stored as fractions and shown times 100. OEtaS1w and OEtaH1w read
            ' no slot and are fixed at 0.
            odata2.OEtaD2w = Round(moResult.result.values(10) * 100, 1)
            odata2.OEtaD1w = Round(moResult.result.values(8) * 100, 1)
            odata2.OEtaS2w = Round(moResult.result.values(32) * 100, 1)
            odata2.OEtaS1w = 0
            odata2.OEtaW2w = Round(moResult.result.values(9) * 100, 1)
            odata2.OEtaW1w = Round(moResult.result.values(7) * 100, 1)
            odata2.OEtaH2w = Round(moResult.result.values(35) * 100, 1)
            odata2.OEtaH1w = 0

            odata2.ODPdry2w = Round(moResult.result.values(1), 2)
            odata2.ODPdry1w = Round(moResult.result.values(0), 2)
            odata2.ODPwet2w = Round(moResult.result.values(3), 2)
            odata2.ODPwet1w = Round(moResult.result.values(2), 2)

            odata2.OBdPaw = Round(moResult.result.values(5), 0)
            ' Abs is taken before the sign is set, so the source sign is ignored. In W mode the
            ' index-2 side is positive and the index-1 side is negative, so 3456.4 or -3456.4 in
            ' slot 11 both give -3456.
            odata2.OPTot2w = Round(Abs(moResult.result.values(12)), 0)
            odata2.OPTot1w = Round(Abs(moResult.result.values(11)), 0) * (-1)
            odata2.OPSen2w = Round(Abs(moResult.result.values(37)), 0)
            odata2.OPSen1w = Round(Abs(moResult.result.values(36)), 0) * (-1)
            ' Latent is the difference of the already rounded values. For the negative side,
            ' magnitudes are subtracted and the sign is restored, so -5000 and -3200 give -1800.
            odata2.OPLat2w = odata2.OPTot2w - odata2.OPSen2w
            odata2.OPLat1w = (Abs(odata2.OPTot1w) - Abs(odata2.OPSen1w)) * (-1)

            odata2.OCWat2w = Round(moResult.result.values(17) * 3600, 0)
            odata2.OCWat1w = Round(moResult.result.values(16) * 3600, 0)

            odata2.OEATRw = Round(moResult.result.values(25), 2)
            odata2.OOACFw = Round(moResult.result.values(24), 2)
            odata2.OLClass = moResult.result.Values(38)

            ' -99 in slot 13 is treated as a marker for no value, so OTfrz is set to Nothing
            ' instead of a rounded -99.
            If moResult.result.values(13) = -99 Then
                odata2.OTfrz = Nothing
            Else
                odata2.OTfrz = Round(moResult.result.values(13), 1)
            End If

            odata2.ODPdifP = Round(moResult.result.values(30), 0)
            ' ODPdifR repeats the input IPDifw rather than a calculated slot.
            odata2.ODPdifR = odata2.IPDifw
            odata2.OBWidth = Round(moResult.result.values(28), 0)

        Else

            '-----------------------------------------------------------------------------------
            ' copy stuff for second fan

            ' STD C4
            odata2.OV2s = Round(moResult.air.Vdot_h(2) * 3600, 0)
            odata2.OV1s = Round(moResult.air.Vdot_h(0) * 3600, 0)
            odata2.OM2s = Round(moResult.air.mdot(2) * 3600, 0)
            odata2.OM1s = Round(moResult.air.mdot(0) * 3600, 0)
            odata2.OS21s = Round(moResult.air.rho(2), 2)
            odata2.OS11s = Round(moResult.air.rho(0), 2)
            odata2.OS22s = Round(moResult.air.rho(3), 2)
            odata2.OS12s = Round(moResult.air.rho(1), 2)
            odata2.OF21s = Round(moResult.air.rf(2) * 100, 1)
            odata2.OF11s = Round(moResult.air.rf(0) * 100, 1)
            odata2.OT21s = Round(moResult.air.T(2), 1)
            odata2.OT11s = Round(moResult.air.T(0), 1)

            odata2.OX21s = Round(moResult.air.x(2) * 1000, 1)
            odata2.OX11s = Round(moResult.air.x(0) * 1000, 1)
            odata2.OX22s = Round(moResult.air.x(3) * 1000, 1)
            odata2.OX12s = Round(moResult.air.x(1) * 1000, 1)
            odata2.OF22s = Round(moResult.air.rf(3) * 100, 1)
            odata2.OF12s = Round(moResult.air.rf(1) * 100, 1)
            odata2.OT22s = Round(moResult.air.T(3), 1)
            odata2.OT12s = Round(moResult.air.T(1), 1)

            odata2.OVel2s = Round(moResult.air.v(2), 1)
            odata2.OVel1s = Round(moResult.air.v(0), 1)


            odata2.OEtaD2s = Round(moResult.result.values(10) * 100, 1)
            odata2.OEtaD1s = Round(moResult.result.values(8) * 100, 1)
            odata2.OEtaS2s = Round(moResult.result.values(32) * 100, 1)
            odata2.OEtaS1s = 0
            odata2.OEtaW2s = Round(moResult.result.values(9) * 100, 1)
            odata2.OEtaW1s = Round(moResult.result.values(7) * 100, 1)
            odata2.OEtaH2s = Round(moResult.result.values(35) * 100, 1)
            odata2.OEtaH1s = 0

            odata2.ODPdry2s = Round(moResult.result.values(1), 2)
            odata2.ODPdry1s = Round(moResult.result.values(0), 2)
            odata2.ODPwet2s = Round(moResult.result.values(3), 2)
            odata2.ODPwet1s = Round(moResult.result.values(2), 2)

            odata2.OBdPas = Round(moResult.result.values(5), 0)
            ' The signs are the reverse of W mode: the index-2 side is negative and the index-1
            ' side is positive.
            odata2.OPSen2s = Round(Abs(moResult.result.values(37)), 0) * (-1)
            odata2.OPSen1s = Round(Abs(moResult.result.values(36)), 0)
            odata2.OPTot2s = Round(Abs(moResult.result.values(12)), 0) * (-1)
            odata2.OPTot1s = Round(Abs(moResult.result.values(11)), 0)

            ' This mirrors W mode, so -5000 and -3200 on the index-2 side give -1800.
            odata2.OPLat2s = (Abs(odata2.OPTot2s) - Abs(odata2.OPSen2s)) * (-1)
            odata2.OPLat1s = odata2.OPTot1s - odata2.OPSen1s

            odata2.OCWat2s = Round(moResult.result.values(17) * 3600, 0)
            odata2.OCWat1s = Round(moResult.result.values(16) * 3600, 0)

            odata2.OEATRs = Round(moResult.result.values(25), 2)
            odata2.OOACFs = Round(moResult.result.values(24), 2)

            ' These shared outputs are written here only when IActivew is 0. Otherwise the W-mode
            ' values are kept.
            If odata2.IActivew = 0 Then
                odata2.ODPdifP = Round(moResult.result.values(30), 0)
                odata2.ODPdifR = odata2.IPDifs
                odata2.OBWidth = Round(moResult.result.values(28), 0)
                odata2.OLClass = moResult.result.Values(38)
            End If
        End If


        ' Or evaluates both sides. Every pass, W or not, overwrites the energy fields when its
        ' condition holds.
        If sMode = "W" Or odata2.IActives = -1 Then

            'NEW 18/07/2010
            odata2.OEnCoe = 0
            odata2.OEnHClass = moResult.result.Values(15)

            odata2.OEnEff = Math.Round(moResult.result.values(14) * 100, 1)

            odata2.OEnEff16 = 0
            odata2.OEnEff18 = 0
            ' Values are divided by 1000 and kept to three decimals, so 1234 becomes 1.234.
            odata2.OEnPel16 = Math.Round(moResult.result.Values(22) / 1000, 3)
            odata2.OEnPel18 = Math.Round(moResult.result.Values(23) / 1000, 3)

            'STD C4
            ' Calculation Power Class
            If odata2.OEnHClass = 0 And odata2.OEnEff <> 0 Then
                ' A class is derived only when slot 15 gave 0 and an efficiency exists. Thresholds
                ' are scanned from highest to lowest, and the first one not above OEnEff gives
                ' class index+1. For example, 58.3 passes 71 and 64 and stops at 55, giving 3. Any
                ' non-negative efficiency reaches the 0 threshold and gets at most 6. A negative
                ' one matches nothing, leaving 0.
                Dim aEnCoeVal() As Double = {71, 64, 55, 45, 36, 0}
                For iIndex = 0 To 5
                    If (aEnCoeVal(iIndex) <= (odata2.OEnEff)) Then
                        odata2.OEnHClass = iIndex + 1
                        Exit For
                    End If
                Next
            End If
            'END

            odata2.OErP = 0
            ' ODPNom is filled only within this energy block.
            odata2.ODPNom = Round(moResult.result.Values(6), 0)

        End If


        ' Clears only the local reference; the caller's dataset keeps all written values.
        odata2 = Nothing

    End Sub
End Class
