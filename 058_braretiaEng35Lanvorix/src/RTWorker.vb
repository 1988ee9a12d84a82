''' <summary>
''' Class for calculating the RT products
''' </summary>
''' <remarks></remarks>
Friend Class RTWorker
	
	''' <summary>
	''' Instance of the calculation dll interface for the rotor calculation
	''' </summary>
	''' <remarks></remarks>
	Private moRTInterface As RTInterface = Nothing
	''' <summary>
	''' collection of results
	''' </summary>
	''' <remarks></remarks>
	Public pResults As New List(Of IDatasetRT)
	''' <summary>
	''' Reference to the Singleton Parameters object
	''' </summary>
	''' <remarks></remarks>
	Private moParam As Dictionary(Of String, Object) = Nothing
	''' <summary>
	''' Array of executions defined in configuration
	''' </summary>
	''' <remarks></remarks>
	Private masExecutions() As String = Nothing
	''' <summary>
	''' Array of velocity limits defined in configuration
	''' </summary>
	''' <remarks></remarks>
	Private madVelLimits() As Double = Nothing
	''' <summary>
	''' Array of pressure limits defined in configuration
	''' </summary>
	''' <remarks></remarks>
	Private madPresLimits() As Double = Nothing
	''' <summary>
	''' Array of humidity limits defined in configuration
	''' </summary>
	''' <remarks></remarks>
	Private madHumLimits() As Double = Nothing
	''' <summary>
	''' Array of airflow ratio limits defined in configuration
	''' </summary>
	''' <remarks></remarks>
	Private madRatioLimits() As Double = Nothing
	''' <summary>
	''' Array of rotation speeds defined in configuration
	''' </summary>
	''' <remarks></remarks>
	Private madRotationSpeeds() As Double = Nothing
	''' <summary>
	''' Array of foil thickness defined in configuration
	''' </summary>
	''' <remarks></remarks>
	Private madFoilThickness() As Double = Nothing
	''' <summary>
	''' Version number of the DLL
	''' </summary>
	''' <remarks></remarks>
	Private msVersion As String = ""
	
	''' <summary>
	''' Method to instantiate the Dll-instance and set the parameters needed for calculation
	''' </summary>
	''' <returns>true if everything o.k., else false, error messages in the Messages class</returns>
	''' <remarks></remarks>
	Public Function Startup() As Boolean

		' Setup the Rt-Interface
		moRTInterface = New RTInterface

		' A nonzero DLL startup code aborts and leaves the parameter arrays at Nothing. Calculate
		' needs these arrays, so it must not run after a False return.
		If moRTInterface.Startup(IO.Path.Combine(Singleton.GetInstance.DataPath, "CYVELIN.dll"), "") <> 0 Then
			Return False
		End If

		Dim iExpert As Integer = Singleton.GetInstance.Expert
		msVersion = moRTInterface.GetVersion

		' Init the Product-Parameters
		moParam = Singleton.GetInstance.RTParam

		masExecutions = Helper.GetParam(iExpert, "ExecutionTypes", moParam).ToString.Split(";"c)
		' VelocityLimit is read as [min, max], and PressureLimit needs at least three values.
		' RotationSpeed and FoilThickness hold one value each for A, E and S.
		madVelLimits = CType(Helper.Str2Arr(Helper.GetParam(iExpert, "VelocityLimit", moParam).ToString, "D", ";"), Double())
		madPresLimits = CType(Helper.Str2Arr(Helper.GetParam(iExpert, "PressureLimit", moParam).ToString, "D", ";"), Double())
		madHumLimits = CType(Helper.Str2Arr(Helper.GetParam(iExpert, "HumidityLimit", moParam).ToString, "D", ";"), Double())
		madRatioLimits = CType(Helper.Str2Arr(Helper.GetParam(iExpert, "AirflowRatio", moParam).ToString, "D", ";"), Double())
		madRotationSpeeds = CType(Helper.Str2Arr(Helper.GetParam(iExpert, "RotationSpeed", moParam).ToString, "D", ";"), Double())
		madFoilThickness = CType(Helper.Str2Arr(Helper.GetParam(iExpert, "FoilThickness", moParam).ToString, "D", ";"), Double())

		Return True

	End Function

	''' <summary>
	''' Return the Version Number of the CYVELIN-Dll
	''' </summary>
	''' <returns>Version number of the CYVELIN-dll</returns>
	''' <remarks></remarks>
	Public Function GetVersion() As String
		Return msVersion
	End Function

	''' <summary>
	'''  Calculates rotor product according to given parameters
	''' </summary>
	''' <param name="oData">Input - Object</param>
	''' <returns>False if the input data is not valid, else True; valid Rotor products are in pResults</returns>
	''' <remarks></remarks>
	Public Function Calculate(ByVal oData As IDatasetRT) As Boolean
		' List of calculated rotors
		pResults = New List(Of IDatasetRT)

		Dim returnCodeEta As Boolean
		Dim dMaxD, dMinD, dReqFDist, dMinAirFlow, dMaxAirFlow As Double
		Dim dNSize As Double = CType(oData.INSize, Double)
		Dim dSampleSize As Double = CType(oData.ISizeStep, Double)			' Sample size
		dReqFDist = CType(oData.IFDist, Double)
		Dim iMaxFD As Integer
		Dim sRegion As String = Singleton.GetInstance.Zone.Trim
		dMinD = 0
		dMaxD = 0
		dMaxAirFlow = 99999999
		dMinAirFlow = 0
		iMaxFD = 0
		returnCodeEta = False

		Dim dStdSizeStep As Double
		Dim dLimits() As Double
		Dim dFDist() As Double
		Dim objRow() As DataRow
		Dim objBaseRow As DataRow
		Dim returnCode As Integer
		Dim returnCodeVel As Integer
		Dim returnCodePres As Integer
		Dim bFind As Boolean

		Dim oClone As IDatasetRT

		If CType(oData, IDatasetRT).IActivew = False And CType(oData, IDatasetRT).IActives = False Then
			Messages.GetInstance.Add("ER2001", "TESTAIR", "", "", Nothing)
			Return False
		End If
		If CType(oData, IDatasetRT).IActivew Then
			If LimitTester.TestAirDataWinter(oData, moParam, "RT") = False Then
				Return False
			End If
		End If
		If CType(oData, IDatasetRT).IActives Then
			If LimitTester.TestAirDataSummer(oData, moParam, "RT") = False Then
				Return False
			End If
		End If
		If LimitTester.TestConfigurationRT(oData, moParam) = False Then
			Return False
		End If

		' Determine the size step
		If dSampleSize > 0 Then
			dStdSizeStep = CType(moParam("SizeStep"), Double)
			' Math.Round uses banker's rounding. With standard step 50, a request of 70 gives 50,
			' 75 gives 100 and 125 gives 100. A request below half a step rounds to 0 and falls
			' back to the step.
			dSampleSize = CType(Math.Round(dSampleSize / dStdSizeStep, 0) * dStdSizeStep, Double)
			If dSampleSize = 0 Then dSampleSize = dStdSizeStep
		Else
			dSampleSize = CType(moParam("SizeStepStandard"), Double)
		End If

		' A given nominal size is rounded to the size step
		If dNSize <> 0 Then
			' A given nominal size replaces the sample step with SizeStep and is rounded to it.
			' Example: 812 with step 50 becomes 800.
			dSampleSize = CType(moParam("SizeStep"), Double)
			dNSize = CType(Math.Round(dNSize / dSampleSize) * dSampleSize, Double)
		End If

		' Choose the minimal and maximal diameter
		GetAirFlowLimits(CType(oData, IDatasetRT), dMaxAirFlow, dMinAirFlow)
		' GetAirFlowLimits binds its arguments by position, so dMaxAirFlow holds the smallest
		' nonzero flow and dMinAirFlow the largest. The diameter treats half the rotor face as
		' carrying the flow: d = 2·sqrt(Q/3600/v·2/π)·1000 mm. Example: 3600 m³/h at 4 m/s gives
		' 798 mm, and with step 50 the +0.49 rounds this up to 800.
		dMinD = CType(Math.Round(Math.Sqrt(dMaxAirFlow / 3600 / madVelLimits(1) * 2 / Math.PI) * 2 * 1000 / dSampleSize + 0.49, 0) * dSampleSize, Double)
		' Fix truncates, so the upper diameter is rounded down to a step multiple. Example: 1130
		' with step 50 becomes 1100.
		dMaxD = CType(Fix(Math.Sqrt(dMinAirFlow / 3600 / madVelLimits(0) * 2 / Math.PI) * 2 * 1000 / dSampleSize) * dSampleSize, Double)

		' For DetailTypes e.g: "A", "E" and "S"
		For Each sExecType As String In masExecutions
			' An empty product, "ALL" or "-" selects every execution type.
			If sExecType = CType(oData, IDatasetRT).IProduct Or CType(oData, IDatasetRT).IProduct = "" Or CType(oData, IDatasetRT).IProduct = "ALL" Or CType(oData, IDatasetRT).IProduct = "-" Then
				' Hole die Limits, Standardwerte für diese Subtyp
				dLimits = CType(Helper.Str2Arr(moParam("DLimits_" & sExecType).ToString, "D", ";"), Double())

				' Lade den Wert der Achsenabstände der Standard-Parts
				dFDist = CType(Helper.Str2Arr(moParam("FDist_" & sExecType).ToString, "D", ";"), Double())

				' Check if the distance to the shaft is supported
				If dReqFDist <> 0 Then
					bFind = False
					For Each d As Double In dFDist
						If d = dReqFDist Then
							bFind = True
							Exit For
						End If
					Next
					If bFind = False Then
						Continue For
					End If
					' A requested shaft distance not in the type's list skips the type without a
					' message. A listed distance narrows the list to itself.
					dFDist = New Double() {dReqFDist}
				End If

				' Fill the array with all potential product resulting from a product type using the list of eccentricities
				ReDim objRow(dFDist.Count - 1)
				For i As Integer = 0 To dFDist.Count - 1
					objRow(i) = FindBaseRow(sExecType, dFDist(i), sRegion)
				Next i

				' tmp values of the diameter limits
				Dim tmpMin As Double
				Dim tmpMax As Double
				tmpMin = 0
				tmpMax = 0

				' Bestimme das tmp Intervall in Abhängigkeit der gegebenen Diameter und des Bereichs
				If dNSize <> 0 Then
					tmpMax = dNSize
					tmpMin = dNSize
					' A nominal size outside the type's diameter limits skips the type with
					' ER1003.
					If dLimits(0) > dNSize Or dLimits(1) < dNSize Then
						Messages.GetInstance.Add("ER1003", "CALC", "", "", dLimits)
						Continue For
					End If
				Else
					tmpMin = CType(IIf(dMinD > Val(dLimits(0)), dMinD, Val(dLimits(0))), Double)
					tmpMax = CType(IIf(dMaxD < Val(dLimits(1)), dMaxD, Val(dLimits(1))), Double)

					' Adding 0.49 rounds up unless the fraction is below 0.01. Example: 812/50 =
					' 16.24 gives 17, so 850, while 800 stays 800.
					tmpMin = CType(Math.Round((tmpMin / dSampleSize) + 0.49, 0) * dSampleSize, Double)
					tmpMax = CType(Fix(tmpMax / dSampleSize) * dSampleSize, Double)
				End If

				returnCodeEta = False

				' Sizes run from largest to smallest. When tmpMin exceeds tmpMax the loop runs
				' zero times and this type yields nothing. A smaller size raises velocity for the
				' same flow, and the early exits below rely on that.
				For dAc As Double = tmpMax To tmpMin Step dSampleSize * -1
					For j As Integer = 0 To dFDist.Count - 1

						'reset everything before making the calculations
						oClone = CType(oData, IDatasetRT).Clone
						oClone.OProduct = sExecType
						oClone.ONSize = CType(dAc, Decimal)
						oClone.OFDist = CType(dFDist(j), Decimal)

						' The current BaseRow
						objBaseRow = objRow(j)
						' With no base row for this distance, the clone is dropped.
						If objBaseRow Is Nothing Then
							If iMaxFD = 0 Then iMaxFD = 1
						Else

							' Test dimension
							returnCode = TestBaseRow(objBaseRow, CType(oClone, IDatasetRT))
							If returnCode <> 0 Then
								' Example: TestBaseRow code 2 is reported as ER4102.
								Messages.GetInstance.Add(String.Format("ER{0}", returnCode + 4100), "TEST", "", "", Nothing)
								If iMaxFD = 0 Then
									iMaxFD = 2
								End If
								' Continue with the next base row
								Continue For
							End If

							' Set casing dimension
							If SetCasingDimension(objBaseRow, CType(oClone, IDatasetRT)) = False Then
								Continue For
							End If

							' An inspection failure drops only this distance and stays in the
							' loop.
							If TestInspPort(objBaseRow, CType(oClone, IDatasetRT)) = False Then
								Messages.GetInstance.Add(String.Format("ER{0}", 4100 + 10), "TEST", "", "", Nothing)
							Else

								' Set best sealing system if requested
								If CType(oClone, IDatasetRT).ISealSys = 3 Then
									' Set best sealing system with lowest profile first, then try to put a better one
									SetBestSealSys(objBaseRow, CType(oClone, IDatasetRT))
								Else
									' Test dimension with predefined sealing system
									CType(oClone, IDatasetRT).OSealSys = CType(oClone, IDatasetRT).ISealSys
									If TestSealSys(objBaseRow, CType(oClone, IDatasetRT)) <> 0 Then
										If iMaxFD = 0 Then
											Messages.GetInstance.Add(String.Format("ER{0}", 1039), "TEST", "", "", Nothing)
											iMaxFD = 3
										End If

										' Continue with the next base row
										Continue For
									End If
								End If

								If objRow(j) Is Nothing Then
									' If no RT, we just need to set the casing dimension
									Exit For
								End If

								If moRTInterface.Calculate(CType(oClone, IDatasetRT)) = True Then

									'Test velocity limits
									returnCodeVel = TestVelocity(CType(oClone, IDatasetRT))
									' When velocity is too high, the next shaft distance is tried.
									' After the last distance, all smaller sizes are skipped,
									' because they only raise velocity further.
									If returnCodeVel > 0 Then
										iMaxFD = 2
										If j = dFDist.Count - 1 Then
											returnCodeEta = True
											Messages.GetInstance.Add(String.Format("ER{0}", Math.Abs(returnCodeVel)), "VELO", "", "", Nothing)
											Exit For
										End If
										' Continue with the next Axial distance
										Continue For
									ElseIf returnCodeVel < 0 Then
										' When velocity is too low, the distance loop ends and the
										' next smaller size is tried, which raises velocity.
										iMaxFD = 2
										Messages.GetInstance.Add(String.Format("ER{0}", Math.Abs(returnCodeVel)), "VELO", "", "", Nothing)
										Exit For ' Continue with the next size
									Else
										returnCodePres = TestPressure(CType(oClone, IDatasetRT))
										' This follows the velocity scheme. When the drop is too
										' high, the next distance is tried, and the size loop ends
										' after the last one. When the drop is too low, the next
										' size is tried.
										If returnCodePres > 0 Then
											iMaxFD = 3
											If j = dFDist.Count - 1 Then
												Messages.GetInstance.Add(String.Format("ER{0}", Math.Abs(returnCodePres)), "PRES", "", "", Nothing)
												returnCodeEta = True
												Exit For
											End If

											' Continue with the next Axial distance
											Continue For
										ElseIf returnCodePres < 0 Then
											Messages.GetInstance.Add(String.Format("ER{0}", Math.Abs(returnCodePres)), "PRES", "", "", Nothing)
											Exit For ' Continue with the next size
										Else
											' An efficiency failure ends the size loop for this
											' execution type. An iMaxFD of 5, set by a class
											' failure, is kept.
											If TestEta(CType(oClone, IDatasetRT)) = False Then
												If iMaxFD <> 5 Then
													iMaxFD = 4
													Messages.GetInstance.Add("ER3401", "ETA", "", "", Nothing)
												End If

												returnCodeEta = True
												Exit For ' Continue With calculation
											End If
											' A class failure before the last distance moves on to
											' the next size. Only a failure on the last distance
											' ends the size loop.
											If TestEtaClass(CType(oClone, IDatasetRT)) = False Then
												If j = dFDist.Count - 1 Then
													iMaxFD = 5
													Messages.GetInstance.Add("ER3402", "ETA", "", "", Nothing)
													returnCodeEta = True
													Exit For
												End If

												Exit For
											End If

											' Only products whose code, price and weight lookup
											' succeeds are added.
											If FinalizeData1(CType(oClone, IDatasetRT)) AndAlso FinalizeData2(CType(oClone, IDatasetRT)) Then
												pResults.Add(oClone)

												If CInt(oClone.ISealSys) = 3 AndAlso CInt(oClone.OSealSys) = 2 Then
													' If best sealing system requested, add another product if it exists with the other sealing system
													Dim oSecondClone = CType(oClone, IDatasetRT).Clone
													'set a different sealing sytem
													oSecondClone.OSealSys = 1

													If TestSealSys(objBaseRow, CType(oSecondClone, IDatasetRT)) = 0 Then
														' calculate a second CR with low profile
														' because we start with objRow(j) and not objRow(0), here we find only the required size
														' on the first axial pair and do not need to check the variation is the presentation of result
														If moRTInterface.Calculate(CType(oSecondClone, IDatasetRT)) = True _
															AndAlso TestVelocity(CType(oSecondClone, IDatasetRT)) = 0 _
															AndAlso TestPressure(CType(oSecondClone, IDatasetRT)) = 0 _
															AndAlso TestEta(CType(oSecondClone, IDatasetRT)) _
															AndAlso TestEtaClass(CType(oSecondClone, IDatasetRT)) _
															AndAlso FinalizeData1(CType(oSecondClone, IDatasetRT)) _
															AndAlso FinalizeData2(CType(oSecondClone, IDatasetRT)) Then
															pResults.Add(oSecondClone)
														End If
													End If
												End If

											End If

										End If
									End If
								End If
							End If
						End If
					Next

					'if there's no eta, we don't have to consider any other size in the loop
					If returnCodeEta Then Exit For
				Next
			End If
		Next

		' This returns True even when no product qualifies. The reasons are only in Messages, and
		' pResults is replaced on each call.
		Return True

	End Function

	''' <summary>
	''' Determination of air flow limits for calculation starting point
	''' </summary>
	''' <param name="oData">Dataset with request air data</param>
	''' <param name="dMin">min airflow</param>
	''' <param name="dMax">max airflow</param>
	''' <remarks></remarks>
	Private Sub GetAirFlowLimits(ByVal oData As IDatasetRT, ByRef dMin As Double, ByRef dMax As Double)
		' Zero flows are skipped. If no flow is nonzero, dMin stays 99999999 and dMax stays 0.
		Dim dLim As Double = 99999999
		Dim dLimMax As Double = 0

		If oData.IActivew Then
			If CType(oData.IV1w, Double) < dLim And oData.IV1w <> 0 Then dLim = CType(oData.IV1w, Double)
			If CType(oData.IV1w, Double) > dLimMax And oData.IV1w <> 0 Then dLimMax = CType(oData.IV1w, Double)
			If CType(oData.IV2w, Double) < dLim And oData.IV2w <> 0 Then dLim = CType(oData.IV2w, Double)
			If CType(oData.IV2w, Double) > dLimMax And oData.IV2w <> 0 Then dLimMax = CType(oData.IV2w, Double)
			' Mass flows are divided by a fixed 1.2 so they compare with volume flows. Example:
			' 1200 becomes 1000.
			If oData.IM1w <> 0 AndAlso CType(oData.IM1w, Double) / 1.2 < dLim Then dLim = CType(oData.IM1w, Double) / 1.2
			If oData.IM1w <> 0 AndAlso CType(oData.IM1w, Double) / 1.2 > dLimMax Then dLimMax = CType(oData.IM1w, Double) / 1.2
			If oData.IM2w <> 0 AndAlso CType(oData.IM2w, Double) / 1.2 < dLim Then dLim = CType(oData.IM2w, Double) / 1.2
			If oData.IM2w <> 0 AndAlso CType(oData.IM2w, Double) / 1.2 > dLimMax Then dLimMax = CType(oData.IM2w, Double) / 1.2
		End If
		If oData.IActives Then
			If CType(oData.IV1s, Double) < dLim And oData.IV1s <> 0 Then dLim = CType(oData.IV1s, Double)
			If CType(oData.IV1s, Double) > dLimMax And oData.IV1s <> 0 Then dLimMax = CType(oData.IV1s, Double)
			If CType(oData.IV2s, Double) < dLim And oData.IV2s <> 0 Then dLim = CType(oData.IV2s, Double)
			If CType(oData.IV2s, Double) > dLimMax And oData.IV2s <> 0 Then dLimMax = CType(oData.IV2s, Double)
			If oData.IM1s <> 0 AndAlso CType(oData.IM1s, Double) / 1.2 < dLim Then dLim = CType(oData.IM1s, Double) / 1.2
			If oData.IM1s <> 0 AndAlso CType(oData.IM1s, Double) / 1.2 > dLimMax Then dLimMax = CType(oData.IM1s, Double) / 1.2
			If oData.IM2s <> 0 AndAlso CType(oData.IM2s, Double) / 1.2 < dLim Then dLim = CType(oData.IM2s, Double) / 1.2
			If oData.IM2s <> 0 AndAlso CType(oData.IM2s, Double) / 1.2 > dLimMax Then dLimMax = CType(oData.IM2s, Double) / 1.2
		End If
		dMin = dLim
		dMax = dLimMax
	End Sub

	''' <summary>
	''' Find base row in dataresource depending on parameters
	''' </summary>
	''' <param name="dFDist">Distance to the shaft</param>
	''' <param name="sExecType">Execution type code</param>
	''' <param name="sRegion">Region letter</param>
	''' <returns>Row of the base with the specified parameters</returns>
	''' <remarks>Nothing if no row is found</remarks>
	Private Function FindBaseRow(ByVal sExecType As String, ByVal dFDist As Double, ByVal sRegion As String) As DataRow
		Dim objRow() As DataRow
		Dim objRes As DataRow
		Dim sFilter As String

		' Str always writes a period as decimal separator and puts a leading space before
		' non-negative numbers, hence the Trim. The DataTable filter needs the period. Only the
		' first matching row is used.
		sFilter = String.Format("Exec='{0}' AND FoilH={1}", sExecType, Str(dFDist).Trim)

		objRow = Singleton.GetInstance.RTDataTable.Select(sFilter)
		If objRow.Count = 0 Then
			Return Nothing
		Else
			objRes = objRow(0)
		End If
		Return objRes
	End Function

	''' <summary>
	''' Set final data for part 1
	''' </summary>
	''' <param name="oData">Data of requested product</param>
	''' <returns>True if success</returns>
	''' <remarks></remarks>
	Private Function FinalizeData1(ByVal oData As IDatasetRT) As Boolean
		With oData
			.ONV1s = .IV1s
			.ONV1w = .IV1w
			.ONV2s = .IV2s
			.ONV2w = .IV2w

			If .IActivew Then
				' Wasserbedarf berechnen
				Helper.SetAirWB(CType(.IBPres, Double), CType(.OT12w, Double), .OF12w, .OW12w)
				Helper.SetAirWB(CType(.IBPres, Double), CType(.OT22w, Double), .OF22w, .OW22w)
			End If
			If .IActives Then
				Helper.SetAirWB(CType(.IBPres, Double), CType(.OT12s, Double), .OF12s, .OW12s)
				Helper.SetAirWB(CType(.IBPres, Double), CType(.OT22s, Double), .OF22s, .OW22s)
			End If

			.OFamily = .IFamily
			.OTxKey = String.Format("RT{0}.rtf", .OProduct)
			' The rotation speed and foil thickness lists are ordered A, E, S. InStr gives 1 to 3
			' for these, so the index is 0 to 2. Any other product code gives index -1 and throws.
			.ORotSpeed = CType(madRotationSpeeds(InStr("AES", .OProduct) - 1), Decimal)
			.OFThk = CType(madFoilThickness(InStr("AES", .OProduct) - 1), Decimal)
		End With
		Return True
	End Function

	''' <summary>
	''' Set final data for part 2, pricing and image keys
	''' </summary>
	''' <param name="oData">Data of requested product</param>
	''' <returns>True if success</returns>
	''' <remarks></remarks>
	Private Function FinalizeData2(ByVal oData As IDatasetRT) As Boolean
		Dim dResP As Double = 0							' Rotorpreis
		Dim dResT As Double = 0							' Antriebspreis
		Dim dWeight As Double = 0							' Gewicht
		Dim dCasingD As Double = 0						' Casing depth
		Dim dCtrlP As Double = 0							' Price Control Panel
		Dim dPowerReq As Double = 0						' Max absorbed power
		Dim sValuta As String = ""						' Valutaangabe zum Preis
		Dim sVersion As String = ""
		Dim dWaterFlow As Double = 0
		Dim dAirFlow As Double = 0
		Dim sExecSplt() As String
		Dim sExec As String
		Dim sSplt1 As String
		Dim sSplt2 As String
		Dim sSplt3 As String

		With oData

			' OCODE
			.OCode = CodeBuilder.GetCodeRT(oData)
			.OBCode = String.Format("{0};{1};01", Singleton.GetInstance.CustomerID, .OCode)

			' Calculate selection process, Price and Weight
			Dim r As Integer = PriceBuilder.GetPriceAndWeightRT(.OCode, dResP, sValuta, dWeight, dCasingD, sVersion, dResT, dCtrlP, dWaterFlow, dAirFlow, dPowerReq)
			' A nonzero result from the price lookup rejects the product.
			If r <> 0 Then
				Return False
			End If

			.OPrice = CType(dResP, Decimal)
			' Example: 123.46 becomes 123.5.
			.OWeight = CType(Math.Round(dWeight, 1), Decimal)
			.OCasD = CType(dCasingD, Decimal)
			.OVersion = Helper.GetCalcVersion(sVersion, dWaterFlow, dAirFlow)
			.OValuta = sValuta
			.OCtrlP = CType(dCtrlP, Decimal)
			.ODriveP = CType(dResT, Decimal)
			.ORotD = CType(Helper.Str2Arr(moParam("RotorDepth").ToString, "D", ";")(0), Decimal)

			' ZeichnungsNr.
			sExec = .OCode
			' Order the image filename
			Dim imageFilename As String = "RT_" & sExec.Substring(0, 5)
			' OCode needs at least five "/"-separated parts, and the fifth part needs at least 15
			' characters. Segments equal to "--" are left out. The name uses characters 0-1 first,
			' then 10-11, then 13-14. Example: casing depth 45 ends the name with "_045.png".
			sExecSplt = sExec.Split("/"c)
			sSplt1 = sExecSplt(4).Substring(0, 2)
			If sSplt1 <> "--" Then
				imageFilename = imageFilename & "_" & sSplt1
			End If
			sSplt3 = sExecSplt(4).Substring(10, 2)
			If sSplt3 <> "--" Then
				imageFilename = imageFilename & "_" & sSplt3
			End If
			sSplt2 = sExecSplt(4).Substring(13, 2)
			If sSplt2 <> "--" Then
				imageFilename = imageFilename & "_" & sSplt2
			End If
			imageFilename = imageFilename & String.Format("_{0}.png", Format(.OCasD, "000"))
			.OZnKey = imageFilename
		End With

		Return True
	End Function

	''' <summary>
	''' Check velocity limits
	''' </summary>
	''' <param name="oData">Final dataset</param>
	''' <returns>0 no violation, negative if velocity is too low for one of the application, positive if velocity is too high for one of the application</returns>
	''' <remarks></remarks>
	Private Function TestVelocity(ByVal oData As IDatasetRT) As Integer
		Dim iRes As Integer = 0
		With oData
			If .IActivew Then
				If CType(.OVel1w, Double) < madVelLimits(0) Then
					iRes = -3201
				ElseIf CType(.OVel2w, Double) < madVelLimits(0) Then
					iRes = -3202
				ElseIf CType(.OVel1w, Double) > madVelLimits(1) Then
					iRes = 3203
				ElseIf CType(.OVel2w, Double) > madVelLimits(1) Then
					iRes = 3204
				End If
			End If
			' A summer violation overwrites a winter code, so only one code is returned.
			If .IActives Then
				If CType(.OVel1s, Double) < madVelLimits(0) Then
					iRes = -3205
				ElseIf CType(.OVel2s, Double) < madVelLimits(0) Then
					iRes = -3206
				ElseIf CType(.OVel1s, Double) > madVelLimits(1) Then
					iRes = 3207
				ElseIf CType(.OVel2s, Double) > madVelLimits(1) Then
					iRes = 3208
				End If
			End If
		End With
		Return iRes
	End Function

	''' <summary>
	''' Check pressure drop limits
	''' </summary>
	''' <param name="oData">Final dataset</param>
	''' <returns>0 no violation, negative if pressure drop is too low for one of the application, positive if pressure drop is too high for one of the application</returns>
	''' <remarks></remarks>
	Private Function TestPressure(ByVal oData As IDatasetRT) As Integer
		Dim iRes As Integer = 0
		With oData
			If .IActivew Then
				If CType(.ODP1w, Double) < madPresLimits(0) Then
					iRes = -3301
				ElseIf CType(.ODP2w, Double) < madPresLimits(0) Then
					iRes = -3302
				ElseIf CType(.ODP1w, Double) > madPresLimits(1) + madPresLimits(2) Then
					iRes = 3303
				ElseIf CType(.ODP2w, Double) > madPresLimits(1) + madPresLimits(2) Then
					iRes = 3304
				End If
				' The user maximum is checked only when IPmax1 is nonzero and no configured limit
				' has failed so far.
				If iRes = 0 And .IPmax1 <> 0 Then
					If .ODP1w > .IPmax1 Then
						iRes = 3305
					ElseIf .ODP2w > .IPmax2 Then
						iRes = 3306
					End If
				End If
			End If
			If .IActives Then
				If CType(.ODP1s, Double) < madPresLimits(0) Then
					iRes = -3307
				ElseIf CType(.ODP2s, Double) < madPresLimits(0) Then
					iRes = -3308
				ElseIf CType(.ODP1s, Double) > madPresLimits(1) + madPresLimits(2) Then
					iRes = 3309
				ElseIf CType(.ODP2s, Double) > madPresLimits(1) + madPresLimits(2) Then
					iRes = 3310
				End If
				If iRes = 0 And .IPmax1 <> 0 Then
					If .ODP1s > .IPmax1 Then
						iRes = 3311
					ElseIf .ODP2s > .IPmax2 Then
						iRes = 3312
					End If
				End If
			End If
		End With
		Return iRes
	End Function

	''' <summary>
	''' Check eta value
	''' </summary>
	''' <param name="oData">Final dataset</param>
	''' <returns>True if Requested eta lower Calculated eta, but not 0</returns>
	''' <remarks></remarks>
	Private Function TestEta(ByVal oData As IDatasetRT) As Boolean
		Dim bRes As Boolean = True
		With oData
			If .IActives Then
				' A requested value of 0 means no requirement. A calculated value equal to the
				' request passes.
				If oData.IEtaDs <> 0 AndAlso oData.IEtaDs > oData.OEtaD2s Then bRes = False
				If oData.IEtaWs <> 0 AndAlso oData.IEtaWs > oData.OEtaH2s Then bRes = False
			End If
			If .IActivew Then
				If oData.IEtaDw <> 0 AndAlso oData.IEtaDw > oData.OEtaD2w Then bRes = False
				If oData.IEtaWw <> 0 AndAlso oData.IEtaWw > oData.OEtaH2w Then bRes = False
			End If
		End With
		Return bRes
	End Function

	''' <summary>
	''' Check eta value according to requested class
	''' </summary>
	''' <param name="oData">Final dataset</param>
	''' <returns>False if Requested eta class lower than Calculated eta class</returns>
	''' <remarks></remarks>
	Private Function TestEtaClass(ByVal oData As IDatasetRT) As Boolean
		Dim bRes As Boolean = True

		' Check Eta Heat according to defined class
		If oData.IHClass <> 0 Then
			' The calculated class number must not exceed the requested one. A request of 0 means
			' no class requirement.
			If oData.IHClass < oData.OEnHClass Then bRes = False
		End If

		Return bRes
	End Function

	Private Function TestRotorDimension(ByVal oRow As DataRow, ByVal oData As IDatasetRT, ByRef dLim As Double) As Integer
		Dim dCasA As Double							' Case dimension A
		Dim dCasB As Double							' Case dimension B
		Dim dCasCx As Double							' Case dimension C
		Dim dDiaMin As Double						' Mininmum RT casing diameter allowed

		Dim iFrDpt As Integer
		Dim iPartCt As Integer
		Dim iField As Integer

		Dim iRes As Integer


		iRes = 0
		iPartCt = 0
		iField = 0
		' ODParts 0 and 1 read column suffix 1, and 4 and 8 read suffix 2. Any other value leaves
		' the counters at 0, so columns ending in 0 are read.
		Select Case oData.ODParts
			Case 0
				iFrDpt = 0
				iPartCt = 1
				iField = 1
			Case 1
				iFrDpt = 1
				iPartCt = 1
				iField = 1
			Case 4
				iFrDpt = 4
				iPartCt = 2
				iField = 2
			Case 8
				iFrDpt = 8
				iPartCt = 2
				iField = 2
		End Select

		Dim dCasDMax As Double = CType(oRow("MaxSplt" & CType(iFrDpt, String)), Double)
		dCasCx = CType(oRow("CasDx" & CType(iPartCt, String)), Double)
		dCasA = CType(oRow("CasA" & CType(iField, String)), Double)
		dCasB = CType(oRow("CasB" & CType(iField, String)), Double)
		dDiaMin = CType(Helper.Str2Arr(moParam("DiaMin" & CType(iFrDpt, String)).ToString, "D", ";")(0), Double)

		With oData
			' Select Case True takes the first true case. The diameter bounds (code 1) always
			' apply. With ICasExec 0, the casing checks are skipped: 2 for width or height over
			' A/B, 3 for casing minus Cx below the size, 4 for a casing over the requested one.
			Select Case True
				Case CType(.ONSize, Double) > dCasDMax
					dLim = dCasDMax
					iRes = 1
				Case CType(.ONSize, Double) < dDiaMin
					dLim = dDiaMin
					iRes = 1
				Case .ICasExec = 0
				Case CType(.OCasW, Double) > dCasA
					dLim = dCasA
					iRes = 2
				Case CType(.OCasH, Double) > dCasB
					dLim = dCasB
					iRes = 2
				' Example: casing 920 minus Cx 120 leaves 800, so a size above 800 fails.
				Case (CType(.OCasH, Double) - dCasCx) < CType(.ONSize, Double)
					dLim = dCasCx
					iRes = 3
				Case (CType(.OCasW, Double) - dCasCx) < CType(.ONSize, Double)
					dLim = dCasCx
					iRes = 3
				Case .OCasW > .ICasW And .ICasW <> 0 Or .OCasH > .ICasH And .ICasH <> 0
					iRes = 4
			End Select
		End With

		Return iRes

	End Function

	''' <summary>
	''' Set and check the CasingDimension, return False if size too big
	''' </summary>
	''' <param name="oRow">Base row of Rotor + casing</param>
	''' <param name="oData">Final dataset</param>
	''' <returns>False if size too big</returns>
	''' <remarks></remarks>
	Private Function SetCasingDimension(ByVal oRow As DataRow, ByVal oData As IDatasetRT) As Boolean
		'----------------------------------------------------------------------
		' Keine Gehäuseberechnung erwünscht
		' Die Grössen des Rotors werden gleich übernommen
		'----------------------------------------------------------------------
		Dim itmpDTyp As Integer
		Dim CasDxr2 As Double
		Dim iFrDpt As Integer
		Dim returnCode As Integer
		Dim dLim As Double
		Dim CasDxr3 As Double
		Dim iFrDpt3 As Integer
		Dim returnCode3 As Integer
		Dim dLim3 As Double

		' With no casing, the dimensions are cleared and ODParts is set to 0. ODParts 0 makes
		' TestSealSys read column suffix 2.
		If oData.ICasExec = 0 Then
			With CType(oData, IDatasetRT)
				.OCasH = Nothing
				.OCasW = Nothing
				.OCasD = Nothing
				.ODParts = 0
			End With
			Return True
		Else
			'----------------------------------------------------------------------
			' Bestimme das Gehäuse
			'----------------------------------------------------------------------
			itmpDTyp = oData.IDParts
			' IDParts 0 tries modules 1, 4 and 8 in that order. It stops at the first module that
			' passes the dimension test and returns the edge check result without trying later
			' modules. Codes 1 and 4 add no message before the next module is tried.
			If itmpDTyp = 0 Then

				' If itmpDtyp = 0, we try all 3 modules
				For i As Integer = 1 To 3

					iFrDpt = 0

					Select Case i
						Case 1
							iFrDpt = 1
							itmpDTyp = 1
						Case 2
							iFrDpt = 2
							itmpDTyp = 4
						Case 3
							iFrDpt = 2
							itmpDTyp = 8
					End Select
					' Module 1 reads CasDx1, while modules 4 and 8 share CasDx2.
					CasDxr2 = CType(oRow("CasDx" & iFrDpt), Double)

					With CType(oData, IDatasetRT)
						If .INSize <> 0 Then
							If .ICasH <> 0 Then
								.OCasH = .ICasH
							Else
								' A casing side is the size plus the clearance. Example: 800 + 120
								' = 920. Given casing sides are used only when a nominal size was
								' given.
								.OCasH = CType(CType(.ONSize, Double) + CasDxr2, Decimal)
							End If
							If .ICasW <> 0 Then
								.OCasW = .ICasW
							Else
								.OCasW = CType(CType(.ONSize, Double) + CasDxr2, Decimal)
							End If
						Else
							.OCasH = CType(CType(.ONSize, Double) + CasDxr2, Decimal)
							.OCasW = CType(CType(.ONSize, Double) + CasDxr2, Decimal)
						End If
						.ODParts = itmpDTyp
						dLim = 0

						' Check of size is possible, return 0 if ok, 2 for dimension A,B or 3 for dimension Cx
						returnCode = TestRotorDimension(oRow, oData, dLim)

						If returnCode = 0 Then
							' Test of minimal edge distance
							Return CheckMinRand(oData, CasDxr2)
						ElseIf returnCode = 2 Then
							Messages.GetInstance.Add("ER1037", "", "", "", New Double() {dLim})
						ElseIf returnCode = 3 Then
							Messages.GetInstance.Add("ER1038", "", "", "", New Double() {dLim})
						End If
					End With
				Next

			Else
				iFrDpt3 = 0
				Select Case CType(oData, IDatasetRT).IDParts
					Case 1
						iFrDpt3 = 1
					Case 4
						iFrDpt3 = 2
					Case 8
						iFrDpt3 = 2
				End Select
				CasDxr3 = CType(oRow("CasDx" & iFrDpt3), Double)

				With CType(oData, IDatasetRT)
					If .INSize <> 0 Then
						If .ICasH <> 0 Then
							.OCasH = .ICasH
						Else
							.OCasH = CType(CType(.ONSize, Double) + CasDxr3, Decimal)
						End If
						If .ICasW <> 0 Then
							.OCasW = .ICasW
						Else
							.OCasW = CType(CType(.ONSize, Double) + CasDxr3, Decimal)
						End If
					Else
						.OCasH = CType(CType(.ONSize, Double) + CasDxr3, Decimal)
						.OCasW = CType(CType(.ONSize, Double) + CasDxr3, Decimal)
					End If
					.ODParts = itmpDTyp
					dLim3 = 0
					returnCode3 = TestRotorDimension(oRow, oData, dLim3)

					If returnCode3 = 0 Then
						' Test of minimal edge distance
						Return CheckMinRand(oData, CasDxr3)
					ElseIf returnCode3 = 2 Then
						Messages.GetInstance.Add("ER1037", "", "", "", New Double() {dLim3})
					ElseIf returnCode3 = 3 Then
						Messages.GetInstance.Add("ER1038", "", "", "", New Double() {dLim3})
					End If
				End With

			End If
		End If
		' Nothing found, size is too big
		Return False
	End Function

	''' <summary>
	''' Base row tests.
	''' </summary>
	''' <param name="oRow">Base row of Rotor + casing</param>
	''' <param name="oData">Input parameters</param>
	''' <returns>0: Base ok, >0: Base not suitable.</returns>
	''' <remarks></remarks>
	Private Function TestBaseRow(ByVal oRow As DataRow, ByVal oData As IDatasetRT) As Integer
		Dim sInstall As String

		' The first failing check returns. In Calculate, codes 1 to 12 become ER4101 to ER4112.
		With oData
			' IInstall is read as four digits. The second digit triggers the InstH check when it
			' is "2". The fourth digit is the purge side: 1 reads PurRR, 2 reads PurRL, and 0
			' fails. The first digit is the position used by TestInspPort and CheckMinRand.
			sInstall = Format(oData.IInstall, "0000")
			If sInstall.Substring(1, 1) = "2" AndAlso oRow("InstH") = 0 Then
				Return 1
			' Option codes are 1-based indices into the letter strings. Example: IDriveTp 2 reads
			' DriveTY. A code beyond the string length throws, and an IDriveExec above 3 is caught
			' before its lookup.
			ElseIf .IDriveTp <> 0 AndAlso oRow("DriveT" & "AYE".Substring(.IDriveTp - 1, 1)) = 0 Then
				Return 2
			ElseIf .IDriveExec > 3 Then
				Return 3
			ElseIf .IDriveExec <> 0 AndAlso oRow("DriveE" & "SGC".Substring(.IDriveExec - 1, 1)) = 0 Then
				Return 3
			ElseIf .ICtrlExec <> 0 AndAlso oRow("CtrlE" & "SO".Substring(.ICtrlExec - 1, 1)) = 0 Then
				Return 4
			' A control panel needs ICtrlExec 0 or 1. ICtrlPan 1 reads CtrlBB and 2 reads CtrlBO.
			ElseIf .ICtrlPan <> 0 Then
				If .ICtrlExec > 1 Then
					Return 5
				ElseIf oRow("CtrlB" & "BO".Substring(.ICtrlPan - 1, 1)) = 0 Then
					Return 6
				End If
			End If
			If .ISpeedCtrl <> 0 AndAlso oRow("CtrlRD") = 0 Then
				Return 7
			ElseIf .IPurgeSec <> 0 Then
				If .IPurgeSec = 1 Then
					If sInstall.Substring(3, 1) = "0" Then
						Return 8
					ElseIf oRow("PurR" & "RL".Substring(CInt(Val(sInstall.Substring(3, 1)) - 1), 1)) = False Then
						Return 9
					End If
				ElseIf .IPurgeSec = 2 AndAlso oRow("PurRN") = 0 Then
					Return 9
				End If
			End If
			If .IInsPort <> 0 AndAlso oRow("InspI") = 0 Then
				Return 10
			ElseIf ((.ICasExec = 1) Or (.ICasExec = 2)) AndAlso oRow("CasT" & "CK".Substring(.ICasExec - 1, 1)) = 0 Then
				Return 11
				' Check Shaft Position
			ElseIf (.IShaftX <> 0 Or .IShaftY <> 0) AndAlso oRow("CasAXBX") = 0 Then
				Return 12
			End If
		End With

		Return 0

	End Function

	''' <summary>
	''' Test of sealing system and return error in case of not suitable base
	''' </summary>
	''' <param name="oRow">Base row of Rotor + casing</param>
	''' <param name="oData">Input parameters</param>
	''' <returns>0: Base ok, >0: Base not suitable.</returns>
	''' <remarks></remarks>
	Private Function TestSealSys(ByVal oRow As DataRow, ByVal oData As IDatasetRT) As Integer
		Dim sField As String

		With oData
			If .OSealSys > 0 Then
				' Example: OSealSys 1 with ODParts 1 reads SealS1, and 2 with ODParts 4 reads
				' SealB2. OSealSys 0 always passes.
				sField = String.Format("Seal{0}{1}", IIf(.OSealSys = 1, "S", "B"), IIf(.ODParts = 1, "1", "2"))
				If oRow(sField) = 0 Then
					Return 13
				End If
			End If
		End With

		Return 0

	End Function

	''' <summary>
	''' If best sealing system requested, set with lowest profile first
	''' </summary>
	''' <param name="oRow">Base row of Rotor + casing</param>
	''' <param name="oData">Input parameters</param>
	''' <remarks></remarks>
	Private Sub SetBestSealSys(ByVal oRow As DataRow, ByVal oData As IDatasetRT)
		Dim sField As String
		With oData
			' System 1 is the start value. It is raised to 2 only when the SealB column equals
			' exactly 1.
			.OSealSys = 1
			sField = String.Format("Seal{0}{1}", "B", IIf(.ODParts = 1, "1", "2"))
			If oRow(sField) = 1 Then
				.OSealSys = 2
			End If

		End With
	End Sub

	''' <summary>
	''' Test if inspection passage possible
	''' </summary>
	''' <param name="oRow">Base row of Rotor + casing</param>
	''' <param name="oData">Input parameters</param>
	''' <returns>True if inspection passage possible</returns>
	''' <remarks></remarks>
	Private Function TestInspPort(ByVal oRow As DataRow, ByVal oData As IDatasetRT) As Boolean
		Dim iPos As Integer
		Dim dCasW As Double
		Dim dCasH As Double
		Dim dCasA As Double
		Dim dShX As Double
		Dim dShY As Double
		Dim dBlind As Double
		Dim dMiniBl As Double

		If oData.IInsPort = 0 Then
			Return True
		End If
		' The thousands digit of IInstall is the position. Positions 1 and 2 use width and height
		' as given. Other positions swap width with height and X with Y. A zero shaft coordinate
		' means the shaft is centred.
		iPos = CInt(Fix(oData.IInstall / 1000))
		dCasW = CType(oData.OCasW, Double)
		dCasH = CType(oData.OCasH, Double)
		dCasA = CType(oData.ONSize, Double)
		dShX = CType(oData.IShaftX, Double)
		dShY = CType(oData.IShaftY, Double)

		If dShX = 0 Then dShX = dCasW / 2
		If dShY = 0 Then dShY = dCasH / 2

		dBlind = 0
		dMiniBl = CType(moParam("InspPortCheckVal"), Double)

		If (iPos <= 2) Then
			' Example: casing 1000 x 1000, centred shaft, size 800 gives 1000 - 565.7 - 14.1 - 80
			' - 49.5 ≈ 290.7, rounded to 291. The port is possible only if this is strictly above
			' InspPortCheckVal.
			dBlind = CType(Math.Round(dCasW / 2 + dCasH / 2 - Math.Abs(dShX - dCasW / 2) - Math.Abs(dCasH / 2 - dShY) - _
					dCasA / Math.Sqrt(2) - 10 * Math.Sqrt(2) - 80 - Math.Sqrt(2) * 35, 0), Double)
		Else
			Dim dTmp As Double
			dTmp = dCasW
			dCasW = dCasH
			dCasH = dTmp
			dTmp = dShX
			dShX = dShY
			dShY = dTmp

			dBlind = CType(Math.Round(dCasW / 2 + dCasH / 2 - Math.Abs(dCasW / 2 - dShX) - Math.Abs(dShY - dCasH / 2) - _
					dCasA / Math.Sqrt(2) - 10 * Math.Sqrt(2) - 80 - Math.Sqrt(2) * 35, 0), Double)
		End If
		If dMiniBl >= dBlind Then
			Return False
		Else
			Return True
		End If

	End Function

	''' <summary>
	''' Check if the minimum edge distance is o.k.
	''' </summary>
	''' <param name="oData">Final dataset input-params</param>
	''' <param name="dMinRand">Minimum edge distance</param>
	''' <returns>True if the minimum edge distance is o.k.</returns>
	''' <remarks></remarks>
	Private Function CheckMinRand(ByVal oData As IDatasetRT, ByVal dMinRand As Double) As Boolean
		Dim iPos As Integer

		With oData
			iPos = CInt(Fix(.IInstall / 1000))
			If iPos <= 2 Then   ' x tupel
				' A zero shaft coordinate skips its check. The edge is shaft - size/2 on one side
				' and casing - shaft - size/2 on the other. Example: shaft 500 and size 800 give
				' 100, which fails a minimum of 120.
				If .IShaftX <> 0 AndAlso (CType(.IShaftX - .ONSize / 2, Double) < dMinRand _
					Or CType(.OCasW - .IShaftX - .ONSize / 2, Double) < dMinRand) _
					Then
					Messages.GetInstance.Add("ER1036", "TEST", "", "", Nothing)
					Return False
				Else
					If .IShaftY <> 0 Then
						If CType(.IShaftY - .ONSize / 2, Double) < dMinRand _
							Or CType(.OCasH - .IShaftY - .ONSize / 2, Double) < dMinRand Then
							Messages.GetInstance.Add("ER1036", "TEST", "", "", Nothing)
							Return False
						End If
					End If
				End If
			Else
				' For positions above 2, X is checked against height and Y against width.
				If .IShaftX <> 0 AndAlso (CType(.IShaftX - .ONSize / 2, Double) < dMinRand _
					Or CType(.OCasH - .IShaftX - .ONSize / 2, Double) < dMinRand) Then
					Messages.GetInstance.Add("ER1036", "TEST", "", "", Nothing)
					Return False
				ElseIf .IShaftY <> 0 AndAlso (CType(.IShaftY - .ONSize / 2, Double) < dMinRand _
					Or CType(.OCasW - .IShaftY - .ONSize / 2, Double) < dMinRand) Then
					Messages.GetInstance.Add("ER1036", "TEST", "", "", Nothing)
					Return False
				End If
			End If

		End With

		Return True
	End Function

End Class
