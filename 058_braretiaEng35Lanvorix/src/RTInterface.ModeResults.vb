' Copies the figures held in moResult into the given IDatasetRT, scaling and rounding each one,
' for one of two modes chosen by a string. Mode "W" fills the properties ending in "w"; any other
' mode fills those ending in "s", with some different roundings and opposite signs. Air-state
' arrays are read at indices 0 to 3, and result.values at fixed positions. After the mode block,
' an annual-energy block runs for mode "W" or when the dataset's IActives flag is set, and it
' derives a class from the efficiency when none was given.
Imports System.Math

Partial Friend Class RTInterface

#Region " Constants "
#End Region

#Region " Variables "
#End Region

#Region " Construction / Destruction "

#End Region


#Region " Private Methods "
#End Region

#Region " EAU support "

#Region " Mode results "

	''' <summary>
	''' Takes the dataset as an argument and fills it in place; moResult has to hold the figures for
	''' the requested mode before this is called.
	''' </summary>
	Private Sub FillResultData(ByVal sMode As String, ByVal oData As IDatasetRT)
        Dim dataset As IDatasetRT = oData
		If sMode = "W" Then
			With dataset
                ' Flow values are multiplied by 3600 and rounded to whole numbers, so 0.25 becomes
                ' 900.
                .OV2w = Math.Round(moResult.air.Vdot_h(2) * 3600, 0)
                .OV1w = Math.Round(moResult.air.Vdot_h(0) * 3600, 0)

                .OM2w = Math.Round(moResult.air.mdot(2) * 3600, 0)
                .OM1w = Math.Round(moResult.air.mdot(0) * 3600, 0)

                ' Array index 0 or 1 goes to a name with first digit 1, and index 2 or 3 to first
                ' digit 2; even indices give second digit 1 and odd indices give 2.
                .OS21w = Math.Round(moResult.air.rho(2), 2)
                .OS11w = Math.Round(moResult.air.rho(0), 2)
                .OS22w = Math.Round(moResult.air.rho(3), 2)
                .OS12w = Math.Round(moResult.air.rho(1), 2)

                ' Fractions are turned into percentages with one decimal, so 0.456 becomes 45.6; x
                ' is multiplied by 1000 in the same way.
                .OF21w = Math.Round(moResult.air.rf(2) * 100, 1)
                .OF11w = Math.Round(moResult.air.rf(0) * 100, 1)

                .OT21w = Math.Round(moResult.air.T(2), 1)
                .OT11w = Math.Round(moResult.air.T(0), 1)

                .OX21w = Math.Round(moResult.air.x(2) * 1000, 1)
                .OX11w = Math.Round(moResult.air.x(0) * 1000, 1)
                .OF22w = Math.Round(moResult.air.rf(3) * 100, 1)
                .OF12w = Math.Round(moResult.air.rf(1) * 100, 1)
                .OT22w = Math.Round(moResult.air.T(3), 1)
                .OT12w = Math.Round(moResult.air.T(1), 1)
                .OX22w = Math.Round(moResult.air.x(3) * 1000, 1)
                .OX12w = Math.Round(moResult.air.x(1) * 1000, 1)

                .OVel2w = Math.Round(moResult.air.v(2), 1)
                .OVel1w = Math.Round(moResult.air.v(0), 1)

                ' Performance
                .OEtaD2w = Math.Round(moResult.result.values(10) * 100, 1)
                .OEtaD1w = Math.Round(moResult.result.values(8) * 100, 1)
                .OEtaH2w = Math.Round(moResult.result.values(21) * 100, 1)
                .OEtaH1w = Math.Round(moResult.result.values(20) * 100, 1)
                .ODP2w = Math.Round(moResult.result.values(1), 2)
                .ODP1w = Math.Round(moResult.result.values(0), 2)
                ' Signs come from Abs and not from the source, so values(11) of 1234.6 or -1234.6
                ' both give OPTot1w = -1235, while side 2 stays positive.
                .OPTot2w = Math.Round(Math.Abs(moResult.result.values(12)), 0)
                .OPTot1w = Math.Round(Math.Abs(moResult.result.values(11)), 0) * -1

                .OPSen2w = Math.Round(Math.Abs(moResult.result.values(37)), 0)
                .OPSen1w = Math.Round(Math.Abs(moResult.result.values(36)), 0) * -1


                ' Reads the rounded properties set just above, so it must follow them; with
                ' OPTot1w -1235 and OPSen1w -900, OPLat1w is -335.
                .OPLat1w = (Math.Abs(.OPTot1w) - Math.Abs(.OPSen1w)) * -1
                .OPLat2w = .OPTot2w - .OPSen2w


                ' Thermal energy
                .OCWat2w = Math.Round(moResult.result.values(17) * 3600, 3)
                .OCWat1w = Math.Round(moResult.result.values(16) * 3600, 3)
                .OEATRw = Math.Round(moResult.result.values(25), 2)
                .OOACFw = Math.Round(moResult.result.values(24), 2)

                ' Copied without rounding, unlike the values around it.
                .OLClass = moResult.result.Values(38)

                ' Purge
                .OPurgeA = Math.Round(moResult.result.values(29), 0)
                .OEtaS2w = Math.Round(moResult.result.values(32) * 100, 1)

                ' Always zero in this mode.
                .OEtaS1w = 0
			End With
		Else
			With dataset
                ' Flows
                .OV2s = Math.Round(moResult.air.Vdot_h(2) * 3600, 0)
                .OV1s = Math.Round(moResult.air.Vdot_h(0) * 3600, 0)

                .OM2s = Math.Round(moResult.air.mdot(2) * 3600, 0)
                .OM1s = Math.Round(moResult.air.mdot(0) * 3600, 0)

                ' Density
                .OS21s = Math.Round(moResult.air.rho(2), 2)
                .OS11s = Math.Round(moResult.air.rho(0), 2)
                .OS22s = Math.Round(moResult.air.rho(3), 2)
                .OS12s = Math.Round(moResult.air.rho(1), 2)

                ' RH
                .OF21s = Math.Round(moResult.air.rf(2) * 100, 0)
                .OF11s = Math.Round(moResult.air.rf(0) * 100, 0)

                ' Temp
                .OT21s = Math.Round(moResult.air.T(2), 2)
                .OT11s = Math.Round(moResult.air.T(0), 2)

                ' Water 
                .OX21s = Math.Round(moResult.air.x(2) * 1000, 1)
                .OX11s = Math.Round(moResult.air.x(0) * 1000, 1)
                .OF22s = Math.Round(moResult.air.rf(3) * 100, 1)
                .OF12s = Math.Round(moResult.air.rf(1) * 100, 1)
                .OT22s = Math.Round(moResult.air.T(3), 1)
                .OT12s = Math.Round(moResult.air.T(1), 1)
                .OX22s = Math.Round(moResult.air.x(3) * 1000, 1)
                .OX12s = Math.Round(moResult.air.x(1) * 1000, 1)

                ' Velocity
                .OVel2s = Math.Round(moResult.air.v(2), 1)
                .OVel1s = Math.Round(moResult.air.v(0), 1)

                ' Performance
                .OEtaD2s = Math.Round(moResult.result.values(10) * 100, 1)
                .OEtaD1s = Math.Round(moResult.result.values(8) * 100, 1)
                .OEtaH2s = Math.Round(moResult.result.values(21) * 100, 1)
                .OEtaH1s = Math.Round(moResult.result.values(20) * 100, 1)
                .ODP2s = Math.Round(moResult.result.values(1), 2)
                .ODP1s = Math.Round(moResult.result.values(0), 2)
                ' The sign convention is the reverse of mode "W": side 2 is negative and side 1
                ' positive.
                .OPSen2s = Math.Round(Math.Abs(moResult.result.values(37)), 0) * -1
                .OPSen1s = Math.Round(Math.Abs(moResult.result.values(36)), 0)
                .OPTot2s = Math.Round(Math.Abs(moResult.result.values(12)), 0) * -1
                .OPTot1s = Math.Round(Math.Abs(moResult.result.values(11)), 0)
                .OPLat2s = (Math.Abs(.OPTot2s) - Math.Abs(.OPSen2s)) * -1
                .OPLat1s = .OPTot1s - .OPSen1s

                ' Thermal energy
                .OCWat2s = Math.Round(moResult.result.values(17) * 3600, 0)
                .OCWat1s = Math.Round(moResult.result.values(16) * 3600, 0)
                .OEATRs = Math.Round(moResult.result.values(25), 2)
                .OOACFs = Math.Round(moResult.result.values(24), 2)
                .OEtaS2s = Math.Round(moResult.result.values(32) * 100, 1)

                .OEtaS1s = 0
                ' When IActivew is set, the purge value and OLClass are left as they were in the
                ' dataset.
                If Not (.IActivew) Then
                    ' Purge
                    .OPurgeA = Math.Round(moResult.result.values(29), 0)
                    .OLClass = moResult.result.Values(38)
                End If
            End With
        End If

        ' Annual Energy
        If sMode = "W" Or dataset.IActives Then
            Dim i As Integer

            ' Or does not short-circuit, so IActives is read even in mode "W"; OEnCoe and both
            ' Eff16/Eff18 figures are always set to zero.
            dataset.OEnCoe = 0
            dataset.OEnHClass = moResult.result.values(15)
            dataset.OEnEff = Math.Round(moResult.result.values(14) * 100, 1)
            dataset.OEnEff16 = 0
            dataset.OEnEff18 = 0
            ' Divided by 1000 and kept to three decimals, so 1523.4 becomes 1.523.
            dataset.OEnPel16 = Math.Round(moResult.result.values(22) / 1000, 3)
            dataset.OEnPel18 = Math.Round(moResult.result.values(23) / 1000, 3)


            ' Class
            If dataset.OEnHClass = 0 And dataset.OEnEff <> 0 Then
                Dim CoP_Classes() As Double = {71, 64, 55, 45, 36, 0.0}
                For i = 0 To 5
                    If CoP_Classes(i) <= dataset.OEnEff Then
                        dataset.OEnHClass = i + 1
                        Exit For
                    End If
                Next
            End If

            dataset.OErP = 0


            ' Rounded to a whole number.
            dataset.ODPNom = Math.Round(moResult.result.values(6), 0)

        End If

        ' Clears only the local reference; the caller's dataset keeps the values written above.
        dataset = Nothing
	End Sub

#End Region

#End Region


End Class
